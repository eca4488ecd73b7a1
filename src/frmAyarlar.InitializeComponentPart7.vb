Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        '
        'txtEndCariKod
        '
        Me.txtEndCariKod.Location = New System.Drawing.Point(132, 27)
        Me.txtEndCariKod.Name = "txtEndCariKod"
        Me.txtEndCariKod.Size = New System.Drawing.Size(65, 19)
        Me.txtEndCariKod.TabIndex = 8
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label36.Location = New System.Drawing.Point(3, 143)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(121, 16)
        Me.Label36.Text = "Stok Özel Kod 1 "
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label18.Location = New System.Drawing.Point(3, 162)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(121, 16)
        Me.Label18.Text = "Stok Kod Başlangıç"
        '
        'txtIndirilecekMaximunCariHareketSayisi
        '
        Me.txtIndirilecekMaximunCariHareketSayisi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirilecekMaximunCariHareketSayisi.Location = New System.Drawing.Point(154, 237)
        Me.txtIndirilecekMaximunCariHareketSayisi.Name = "txtIndirilecekMaximunCariHareketSayisi"
        Me.txtIndirilecekMaximunCariHareketSayisi.Size = New System.Drawing.Size(43, 19)
        Me.txtIndirilecekMaximunCariHareketSayisi.TabIndex = 22
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.Location = New System.Drawing.Point(3, 181)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(121, 16)
        Me.Label13.Text = "Stok Kod Bitiş"
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label35.Location = New System.Drawing.Point(3, 238)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(140, 16)
        Me.Label35.Text = "İndirilecek max. cari hareket"
        '
        'txtStartStokKod
        '
        Me.txtStartStokKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStartStokKod.Location = New System.Drawing.Point(132, 161)
        Me.txtStartStokKod.Name = "txtStartStokKod"
        Me.txtStartStokKod.Size = New System.Drawing.Size(65, 19)
        Me.txtStartStokKod.TabIndex = 5
        '
        'txtCAROZKOD1
        '
        Me.txtCAROZKOD1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCAROZKOD1.Location = New System.Drawing.Point(132, 46)
        Me.txtCAROZKOD1.Name = "txtCAROZKOD1"
        Me.txtCAROZKOD1.Size = New System.Drawing.Size(65, 19)
        Me.txtCAROZKOD1.TabIndex = 13
        '
        'txtEndStokKod
        '
        Me.txtEndStokKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEndStokKod.Location = New System.Drawing.Point(132, 180)
        Me.txtEndStokKod.Name = "txtEndStokKod"
        Me.txtEndStokKod.Size = New System.Drawing.Size(65, 19)
        Me.txtEndStokKod.TabIndex = 4
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label33.Location = New System.Drawing.Point(3, 47)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(121, 16)
        Me.Label33.Text = "Cari Özel Kod 1 "
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(3, 200)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(121, 16)
        Me.Label10.Text = "Barkod Başlangıcı"
        '
        'txtBarkodLength
        '
        Me.txtBarkodLength.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBarkodLength.Location = New System.Drawing.Point(132, 218)
        Me.txtBarkodLength.Name = "txtBarkodLength"
        Me.txtBarkodLength.Size = New System.Drawing.Size(65, 19)
        Me.txtBarkodLength.TabIndex = 0
        '
        'txtStartBarkod
        '
        Me.txtStartBarkod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStartBarkod.Location = New System.Drawing.Point(132, 199)
        Me.txtStartBarkod.Name = "txtStartBarkod"
        Me.txtStartBarkod.Size = New System.Drawing.Size(65, 19)
        Me.txtStartBarkod.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(3, 219)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(121, 16)
        Me.Label11.Text = "Barkod Kaç Hane"
        '
        'vsBar_KodKisitlari
        '
        Me.vsBar_KodKisitlari.LargeChange = 20
        Me.vsBar_KodKisitlari.Location = New System.Drawing.Point(204, 1)
        Me.vsBar_KodKisitlari.Maximum = 800
        Me.vsBar_KodKisitlari.Name = "vsBar_KodKisitlari"
        Me.vsBar_KodKisitlari.Size = New System.Drawing.Size(16, 181)
        Me.vsBar_KodKisitlari.SmallChange = 10
        Me.vsBar_KodKisitlari.TabIndex = 54
        '
        'btnKlavye
        '
        Me.btnKlavye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKlavye.Location = New System.Drawing.Point(5, 240)
        Me.btnKlavye.Name = "btnKlavye"
        Me.btnKlavye.Size = New System.Drawing.Size(61, 23)
        Me.btnKlavye.TabIndex = 0
        Me.btnKlavye.Text = "<Klavye>"
        '
        'Label113
        '
        Me.Label113.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label113.Location = New System.Drawing.Point(24, 2325)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(144, 39)
        Me.Label113.Text = "085.Fis detayda yeni ürun seciminde miktar 2 bos ise 1 olarak gelsin"
        '
        'chkFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin
        '
        Me.chkFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin.Location = New System.Drawing.Point(3, 2323)
        Me.chkFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin.Name = "chkFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin"
        Me.chkFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin.Size = New System.Drawing.Size(22, 19)
        Me.chkFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin.TabIndex = 1802
        '
        'btnParam_FisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin
        '
        Me.btnParam_FisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin.Location = New System.Drawing.Point(172, 2324)
        Me.btnParam_FisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin.Name = "btnParam_FisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin"
        Me.btnParam_FisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_FisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin.TabIndex = 1801
        Me.btnParam_FisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin.Text = "?"
        '
        'frmAyarlar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(596, 547)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnKlavye)
        Me.Controls.Add(Me.btnVazgec)
        Me.Controls.Add(Me.btnKaydet)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAyarlar"
        Me.Text = "Ayarlar"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage14.ResumeLayout(False)
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage15.ResumeLayout(False)
        Me.TabPage16.ResumeLayout(False)
        Me.panelParametreler.ResumeLayout(False)
        Me.TabPage17.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabControl4.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        Me.TabPage13.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.pnlKodKisitlari.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
