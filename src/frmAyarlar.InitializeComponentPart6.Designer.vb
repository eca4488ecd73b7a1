Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart6()
        Me.chkRptKasaFisiSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptKasaFisiSorulsun.TabIndex = 38
        Me.btnRptKasaFisi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnRptKasaFisi.Location = New System.Drawing.Point(159, 76)
        Me.btnRptKasaFisi.Name = "btnRptKasaFisi"
        Me.btnRptKasaFisi.Size = New System.Drawing.Size(20, 20)
        Me.btnRptKasaFisi.TabIndex = 39
        Me.btnRptKasaFisi.Text = "..."
        Me.chkRptSiparisSorulsun.Location = New System.Drawing.Point(183, 57)
        Me.chkRptSiparisSorulsun.Name = "chkRptSiparisSorulsun"
        Me.chkRptSiparisSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptSiparisSorulsun.TabIndex = 36
        Me.btnRptSiparis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnRptSiparis.Location = New System.Drawing.Point(159, 57)
        Me.btnRptSiparis.Name = "btnRptSiparis"
        Me.btnRptSiparis.Size = New System.Drawing.Size(20, 20)
        Me.btnRptSiparis.TabIndex = 37
        Me.btnRptSiparis.Text = "..."
        Me.chkRptAmbarFisiSorulsun.Location = New System.Drawing.Point(183, 38)
        Me.chkRptAmbarFisiSorulsun.Name = "chkRptAmbarFisiSorulsun"
        Me.chkRptAmbarFisiSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptAmbarFisiSorulsun.TabIndex = 34
        Me.btnRptAmbarFisi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnRptAmbarFisi.Location = New System.Drawing.Point(159, 38)
        Me.btnRptAmbarFisi.Name = "btnRptAmbarFisi"
        Me.btnRptAmbarFisi.Size = New System.Drawing.Size(20, 20)
        Me.btnRptAmbarFisi.TabIndex = 35
        Me.btnRptAmbarFisi.Text = "..."
        Me.chkRptIrsaliyeSorulsun.Location = New System.Drawing.Point(183, 19)
        Me.chkRptIrsaliyeSorulsun.Name = "chkRptIrsaliyeSorulsun"
        Me.chkRptIrsaliyeSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptIrsaliyeSorulsun.TabIndex = 32
        Me.btnRptIrsaliye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnRptIrsaliye.Location = New System.Drawing.Point(159, 19)
        Me.btnRptIrsaliye.Name = "btnRptIrsaliye"
        Me.btnRptIrsaliye.Size = New System.Drawing.Size(20, 20)
        Me.btnRptIrsaliye.TabIndex = 33
        Me.btnRptIrsaliye.Text = "..."
        Me.chkRptFaturaSorulsun.Location = New System.Drawing.Point(183, 0)
        Me.chkRptFaturaSorulsun.Name = "chkRptFaturaSorulsun"
        Me.chkRptFaturaSorulsun.Size = New System.Drawing.Size(17, 17)
        Me.chkRptFaturaSorulsun.TabIndex = 30
        Me.btnRptFatura.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnRptFatura.Location = New System.Drawing.Point(159, 0)
        Me.btnRptFatura.Name = "btnRptFatura"
        Me.btnRptFatura.Size = New System.Drawing.Size(20, 20)
        Me.btnRptFatura.TabIndex = 31
        Me.btnRptFatura.Text = "..."
        Me.txtPrnKoliEtiket.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPrnKoliEtiket.Location = New System.Drawing.Point(94, 133)
        Me.txtPrnKoliEtiket.Name = "txtPrnKoliEtiket"
        Me.txtPrnKoliEtiket.ReadOnly = True
        Me.txtPrnKoliEtiket.Size = New System.Drawing.Size(60, 19)
        Me.txtPrnKoliEtiket.TabIndex = 19
        Me.Label47.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label47.Location = New System.Drawing.Point(4, 133)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(100, 16)
        Me.Label47.Text = "Koli Etiket prn ismi"
        Me.txtRptCariDokum.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRptCariDokum.Location = New System.Drawing.Point(94, 95)
        Me.txtRptCariDokum.Name = "txtRptCariDokum"
        Me.txtRptCariDokum.ReadOnly = True
        Me.txtRptCariDokum.Size = New System.Drawing.Size(60, 19)
        Me.txtRptCariDokum.TabIndex = 11
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label29.Location = New System.Drawing.Point(3, 95)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(85, 16)
        Me.Label29.Text = "Cari Döküm"
        Me.txtRptKasaTahsilatFisi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRptKasaTahsilatFisi.Location = New System.Drawing.Point(94, 76)
        Me.txtRptKasaTahsilatFisi.Name = "txtRptKasaTahsilatFisi"
        Me.txtRptKasaTahsilatFisi.ReadOnly = True
        Me.txtRptKasaTahsilatFisi.Size = New System.Drawing.Size(60, 19)
        Me.txtRptKasaTahsilatFisi.TabIndex = 0
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label24.Location = New System.Drawing.Point(3, 76)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(85, 16)
        Me.Label24.Text = "Kasa Fişi"
        Me.txtRptSiparis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRptSiparis.Location = New System.Drawing.Point(94, 57)
        Me.txtRptSiparis.Name = "txtRptSiparis"
        Me.txtRptSiparis.ReadOnly = True
        Me.txtRptSiparis.Size = New System.Drawing.Size(60, 19)
        Me.txtRptSiparis.TabIndex = 2
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label17.Location = New System.Drawing.Point(3, 57)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(85, 16)
        Me.Label17.Text = "Sipariş"
        Me.txtRptIrsaliye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRptIrsaliye.Location = New System.Drawing.Point(94, 19)
        Me.txtRptIrsaliye.Name = "txtRptIrsaliye"
        Me.txtRptIrsaliye.ReadOnly = True
        Me.txtRptIrsaliye.Size = New System.Drawing.Size(60, 19)
        Me.txtRptIrsaliye.TabIndex = 4
        Me.txtRptAmbarFisi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRptAmbarFisi.Location = New System.Drawing.Point(94, 38)
        Me.txtRptAmbarFisi.Name = "txtRptAmbarFisi"
        Me.txtRptAmbarFisi.ReadOnly = True
        Me.txtRptAmbarFisi.Size = New System.Drawing.Size(60, 19)
        Me.txtRptAmbarFisi.TabIndex = 5
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label16.Location = New System.Drawing.Point(3, 38)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(85, 16)
        Me.Label16.Text = "Ambar Fişi"
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label22.Location = New System.Drawing.Point(3, 19)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(85, 16)
        Me.Label22.Text = "İrsaliye"
        Me.txtRptFatura.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRptFatura.Location = New System.Drawing.Point(94, 0)
        Me.txtRptFatura.Name = "txtRptFatura"
        Me.txtRptFatura.ReadOnly = True
        Me.txtRptFatura.Size = New System.Drawing.Size(60, 19)
        Me.txtRptFatura.TabIndex = 8
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label23.Location = New System.Drawing.Point(3, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(85, 16)
        Me.Label23.Text = "Fatura"
        Me.TabPage9.Controls.Add(Me.cmdStok)
        Me.TabPage9.Controls.Add(Me.cmdSiparis)
        Me.TabPage9.Controls.Add(Me.cmdAmbarFis)
        Me.TabPage9.Controls.Add(Me.cmdIrsaliye)
        Me.TabPage9.Controls.Add(Me.cmdFatura)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(227, 215)
        Me.TabPage9.Text = "Liste Tasarımı"
        Me.cmdStok.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdStok.Location = New System.Drawing.Point(7, 102)
        Me.cmdStok.Name = "cmdStok"
        Me.cmdStok.Size = New System.Drawing.Size(210, 20)
        Me.cmdStok.TabIndex = 0
        Me.cmdStok.Text = "Stok"
        Me.cmdSiparis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSiparis.Location = New System.Drawing.Point(7, 77)
        Me.cmdSiparis.Name = "cmdSiparis"
        Me.cmdSiparis.Size = New System.Drawing.Size(210, 20)
        Me.cmdSiparis.TabIndex = 1
        Me.cmdSiparis.Text = "Sipariş"
        Me.cmdAmbarFis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdAmbarFis.Location = New System.Drawing.Point(7, 53)
        Me.cmdAmbarFis.Name = "cmdAmbarFis"
        Me.cmdAmbarFis.Size = New System.Drawing.Size(210, 20)
        Me.cmdAmbarFis.TabIndex = 2
        Me.cmdAmbarFis.Text = "Ambar Fişi"
        Me.cmdIrsaliye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdIrsaliye.Location = New System.Drawing.Point(7, 30)
        Me.cmdIrsaliye.Name = "cmdIrsaliye"
        Me.cmdIrsaliye.Size = New System.Drawing.Size(210, 20)
        Me.cmdIrsaliye.TabIndex = 3
        Me.cmdIrsaliye.Text = "İrsaliye"
        Me.cmdFatura.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdFatura.Location = New System.Drawing.Point(8, 6)
        Me.cmdFatura.Name = "cmdFatura"
        Me.cmdFatura.Size = New System.Drawing.Size(210, 20)
        Me.cmdFatura.TabIndex = 4
        Me.cmdFatura.Text = "Fatura"
        Me.TabPage11.Controls.Add(Me.TabControl2)
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(227, 215)
        Me.TabPage11.Text = "Yetki/Kısıt"
        Me.TabControl2.Controls.Add(Me.TabPage12)
        Me.TabControl2.Controls.Add(Me.TabPage13)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl2.Location = New System.Drawing.Point(-2, 1)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(228, 211)
        Me.TabControl2.TabIndex = 0
        Me.TabPage12.Controls.Add(Me.Label89)
        Me.TabPage12.Controls.Add(Me.txtUpgradeUrl)
        Me.TabPage12.Controls.Add(Me.txtAyarlarGirisParolasi)
        Me.TabPage12.Controls.Add(Me.Label26)
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(220, 185)
        Me.TabPage12.Text = "Giriş Parolası"
        Me.Label89.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label89.Location = New System.Drawing.Point(1, 49)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(77, 18)
        Me.Label89.Text = "Upgrade URL"
        Me.txtUpgradeUrl.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtUpgradeUrl.Location = New System.Drawing.Point(83, 49)
        Me.txtUpgradeUrl.Name = "txtUpgradeUrl"
        Me.txtUpgradeUrl.Size = New System.Drawing.Size(103, 19)
        Me.txtUpgradeUrl.TabIndex = 58
        Me.txtUpgradeUrl.Text = "www.updates.example"
        Me.txtAyarlarGirisParolasi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtAyarlarGirisParolasi.Location = New System.Drawing.Point(8, 24)
        Me.txtAyarlarGirisParolasi.Name = "txtAyarlarGirisParolasi"
        Me.txtAyarlarGirisParolasi.Size = New System.Drawing.Size(178, 19)
        Me.txtAyarlarGirisParolasi.TabIndex = 0
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label26.Location = New System.Drawing.Point(8, 8)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(192, 14)
        Me.Label26.Text = "Ayarlar Menüsüne Giriş Parolası"
        Me.TabPage13.Controls.Add(Me.cmdKisit_Hayir)
        Me.TabPage13.Controls.Add(Me.cmdKisit_Evet)
        Me.TabPage13.Controls.Add(Me.TreeView1)
        Me.TabPage13.Location = New System.Drawing.Point(4, 22)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Size = New System.Drawing.Size(220, 185)
        Me.TabPage13.Text = "Modül Yetkileri"
        Me.cmdKisit_Hayir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKisit_Hayir.Location = New System.Drawing.Point(50, 133)
        Me.cmdKisit_Hayir.Name = "cmdKisit_Hayir"
        Me.cmdKisit_Hayir.Size = New System.Drawing.Size(28, 20)
        Me.cmdKisit_Hayir.TabIndex = 0
        Me.cmdKisit_Hayir.Text = "H"
        Me.cmdKisit_Evet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKisit_Evet.Location = New System.Drawing.Point(12, 133)
        Me.cmdKisit_Evet.Name = "cmdKisit_Evet"
        Me.cmdKisit_Evet.Size = New System.Drawing.Size(28, 20)
        Me.cmdKisit_Evet.TabIndex = 1
        Me.cmdKisit_Evet.Text = "E"
        Me.TreeView1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TreeView1.Location = New System.Drawing.Point(8, 3)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(204, 126)
        Me.TreeView1.TabIndex = 2
        Me.TabPage5.Controls.Add(Me.pnlKodKisitlari)
        Me.TabPage5.Controls.Add(Me.vsBar_KodKisitlari)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(220, 185)
        Me.TabPage5.Text = "Kod Kısıtları"
        Me.pnlKodKisitlari.Controls.Add(Me.txtCAROZKOD5)
        Me.pnlKodKisitlari.Controls.Add(Me.Label110)
        Me.pnlKodKisitlari.Controls.Add(Me.txtCAROZKOD4)
        Me.pnlKodKisitlari.Controls.Add(Me.Label109)
        Me.pnlKodKisitlari.Controls.Add(Me.txtCAROZKOD3)
        Me.pnlKodKisitlari.Controls.Add(Me.Label108)
        Me.pnlKodKisitlari.Controls.Add(Me.txtCAROZKOD2)
        Me.pnlKodKisitlari.Controls.Add(Me.Label107)
        Me.pnlKodKisitlari.Controls.Add(Me.Label86)
        Me.pnlKodKisitlari.Controls.Add(Me.txtFisAcilistaFiyatTipiKisitListesi)
        Me.pnlKodKisitlari.Controls.Add(Me.Label76)
        Me.pnlKodKisitlari.Controls.Add(Me.txtCalismaYili)
        Me.pnlKodKisitlari.Controls.Add(Me.Label122)
        Me.pnlKodKisitlari.Controls.Add(Me.txtDepoKodKisit)
        Me.pnlKodKisitlari.Controls.Add(Me.Label66)
        Me.pnlKodKisitlari.Controls.Add(Me.txtFisGenelAciklama3SabitDeger)
        Me.pnlKodKisitlari.Controls.Add(Me.Label65)
        Me.pnlKodKisitlari.Controls.Add(Me.txtFisGenelAciklama2SabitDeger)
        Me.pnlKodKisitlari.Controls.Add(Me.Label64)
        Me.pnlKodKisitlari.Controls.Add(Me.txtFisGenelAciklama1SabitDeger)
        Me.pnlKodKisitlari.Controls.Add(Me.txtFisSatirindaGozukecekKalemSayisi)
        Me.pnlKodKisitlari.Controls.Add(Me.Label58)
        Me.pnlKodKisitlari.Controls.Add(Me.txtStokMiktarMaximumUzunluk)
        Me.pnlKodKisitlari.Controls.Add(Me.Label57)
        Me.pnlKodKisitlari.Controls.Add(Me.Label7)
        Me.pnlKodKisitlari.Controls.Add(Me.txtMaxSatirGiris)
        Me.pnlKodKisitlari.Controls.Add(Me.Label9)
        Me.pnlKodKisitlari.Controls.Add(Me.Label49)
        Me.pnlKodKisitlari.Controls.Add(Me.txtStartCariKod)
        Me.pnlKodKisitlari.Controls.Add(Me.txtSTKOZKOD1)
        Me.pnlKodKisitlari.Controls.Add(Me.txtEndCariKod)
        Me.pnlKodKisitlari.Controls.Add(Me.Label36)
        Me.pnlKodKisitlari.Controls.Add(Me.Label18)
        Me.pnlKodKisitlari.Controls.Add(Me.txtIndirilecekMaximunCariHareketSayisi)
        Me.pnlKodKisitlari.Controls.Add(Me.Label13)
        Me.pnlKodKisitlari.Controls.Add(Me.Label35)
        Me.pnlKodKisitlari.Controls.Add(Me.txtStartStokKod)
        Me.pnlKodKisitlari.Controls.Add(Me.txtCAROZKOD1)
        Me.pnlKodKisitlari.Controls.Add(Me.txtEndStokKod)
        Me.pnlKodKisitlari.Controls.Add(Me.Label33)
        Me.pnlKodKisitlari.Controls.Add(Me.Label10)
        Me.pnlKodKisitlari.Controls.Add(Me.txtBarkodLength)
        Me.pnlKodKisitlari.Controls.Add(Me.txtStartBarkod)
        Me.pnlKodKisitlari.Controls.Add(Me.Label11)
        Me.pnlKodKisitlari.Location = New System.Drawing.Point(0, 3)
        Me.pnlKodKisitlari.Name = "pnlKodKisitlari"
        Me.pnlKodKisitlari.Size = New System.Drawing.Size(200, 522)
        Me.txtCAROZKOD5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCAROZKOD5.Location = New System.Drawing.Point(132, 122)
        Me.txtCAROZKOD5.Name = "txtCAROZKOD5"
        Me.txtCAROZKOD5.Size = New System.Drawing.Size(65, 19)
        Me.txtCAROZKOD5.TabIndex = 4735
        Me.Label110.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label110.Location = New System.Drawing.Point(3, 123)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(121, 16)
        Me.Label110.Text = "Cari Özel Kod 5"
        Me.txtCAROZKOD4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCAROZKOD4.Location = New System.Drawing.Point(132, 103)
        Me.txtCAROZKOD4.Name = "txtCAROZKOD4"
        Me.txtCAROZKOD4.Size = New System.Drawing.Size(65, 19)
        Me.txtCAROZKOD4.TabIndex = 4732
        Me.Label109.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label109.Location = New System.Drawing.Point(3, 104)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(121, 16)
        Me.Label109.Text = "Cari Özel Kod 4 "
        Me.txtCAROZKOD3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCAROZKOD3.Location = New System.Drawing.Point(132, 84)
        Me.txtCAROZKOD3.Name = "txtCAROZKOD3"
        Me.txtCAROZKOD3.Size = New System.Drawing.Size(65, 19)
        Me.txtCAROZKOD3.TabIndex = 4729
        Me.Label108.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label108.Location = New System.Drawing.Point(3, 85)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(121, 16)
        Me.Label108.Text = "Cari Özel Kod 3"
        Me.txtCAROZKOD2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCAROZKOD2.Location = New System.Drawing.Point(132, 65)
        Me.txtCAROZKOD2.Name = "txtCAROZKOD2"
        Me.txtCAROZKOD2.Size = New System.Drawing.Size(65, 19)
        Me.txtCAROZKOD2.TabIndex = 4726
        Me.Label107.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label107.Location = New System.Drawing.Point(3, 66)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(121, 16)
        Me.Label107.Text = "Cari Özel Kod 2 "
        Me.Label86.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label86.Location = New System.Drawing.Point(3, 453)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(194, 14)
        Me.Label86.Text = "Fiş acılışta fiyat tipi kısıt listesi örn:(1,3,5)"
        Me.txtFisAcilistaFiyatTipiKisitListesi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFisAcilistaFiyatTipiKisitListesi.Location = New System.Drawing.Point(3, 470)
        Me.txtFisAcilistaFiyatTipiKisitListesi.Name = "txtFisAcilistaFiyatTipiKisitListesi"
        Me.txtFisAcilistaFiyatTipiKisitListesi.Size = New System.Drawing.Size(194, 19)
        Me.txtFisAcilistaFiyatTipiKisitListesi.TabIndex = 4707
        Me.Label76.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label76.Location = New System.Drawing.Point(3, 434)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(121, 16)
        Me.Label76.Text = "Çalışma Yılı"
        Me.txtCalismaYili.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCalismaYili.Location = New System.Drawing.Point(132, 433)
        Me.txtCalismaYili.Name = "txtCalismaYili"
        Me.txtCalismaYili.Size = New System.Drawing.Size(65, 19)
        Me.txtCalismaYili.TabIndex = 4689
        Me.Label122.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label122.Location = New System.Drawing.Point(3, 393)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(194, 14)
        Me.Label122.Text = "Depo kod kısıt Listesi örn:(1,3)"
        Me.txtDepoKodKisit.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDepoKodKisit.Location = New System.Drawing.Point(3, 410)
        Me.txtDepoKodKisit.Name = "txtDepoKodKisit"
        Me.txtDepoKodKisit.Size = New System.Drawing.Size(194, 19)
        Me.txtDepoKodKisit.TabIndex = 4672
        Me.Label66.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label66.Location = New System.Drawing.Point(3, 368)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(126, 16)
        Me.Label66.Text = "Fiş genel açıklama3 sabit"
        Me.txtFisGenelAciklama3SabitDeger.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFisGenelAciklama3SabitDeger.Location = New System.Drawing.Point(132, 367)
        Me.txtFisGenelAciklama3SabitDeger.Name = "txtFisGenelAciklama3SabitDeger"
        Me.txtFisGenelAciklama3SabitDeger.Size = New System.Drawing.Size(65, 19)
        Me.txtFisGenelAciklama3SabitDeger.TabIndex = 92
        Me.Label65.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label65.Location = New System.Drawing.Point(3, 343)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(126, 16)
        Me.Label65.Text = "Fiş genel açıklama2 sabit"
        Me.txtFisGenelAciklama2SabitDeger.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFisGenelAciklama2SabitDeger.Location = New System.Drawing.Point(132, 342)
        Me.txtFisGenelAciklama2SabitDeger.Name = "txtFisGenelAciklama2SabitDeger"
        Me.txtFisGenelAciklama2SabitDeger.Size = New System.Drawing.Size(65, 19)
        Me.txtFisGenelAciklama2SabitDeger.TabIndex = 89
        Me.Label64.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label64.Location = New System.Drawing.Point(3, 320)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(126, 16)
        Me.Label64.Text = "Fiş genel açıklama1 sabit"
        Me.txtFisGenelAciklama1SabitDeger.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFisGenelAciklama1SabitDeger.Location = New System.Drawing.Point(132, 319)
        Me.txtFisGenelAciklama1SabitDeger.Name = "txtFisGenelAciklama1SabitDeger"
        Me.txtFisGenelAciklama1SabitDeger.Size = New System.Drawing.Size(65, 19)
        Me.txtFisGenelAciklama1SabitDeger.TabIndex = 86
        Me.txtFisSatirindaGozukecekKalemSayisi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFisSatirindaGozukecekKalemSayisi.Location = New System.Drawing.Point(161, 299)
        Me.txtFisSatirindaGozukecekKalemSayisi.Name = "txtFisSatirindaGozukecekKalemSayisi"
        Me.txtFisSatirindaGozukecekKalemSayisi.Size = New System.Drawing.Size(36, 19)
        Me.txtFisSatirindaGozukecekKalemSayisi.TabIndex = 72
        Me.txtFisSatirindaGozukecekKalemSayisi.Text = "0"
        Me.Label58.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label58.Location = New System.Drawing.Point(3, 300)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(178, 16)
        Me.Label58.Text = "Fiş satırında gözük.kalem sayısı"
        Me.txtStokMiktarMaximumUzunluk.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStokMiktarMaximumUzunluk.Location = New System.Drawing.Point(154, 278)
        Me.txtStokMiktarMaximumUzunluk.Name = "txtStokMiktarMaximumUzunluk"
        Me.txtStokMiktarMaximumUzunluk.Size = New System.Drawing.Size(43, 19)
        Me.txtStokMiktarMaximumUzunluk.TabIndex = 55
        Me.txtStokMiktarMaximumUzunluk.Text = "6"
        Me.Label57.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label57.Location = New System.Drawing.Point(3, 279)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(140, 16)
        Me.Label57.Text = "Stok miktar max. uzunluk"
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(3, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(121, 16)
        Me.Label7.Text = "Cari Kod Başlangıç"
        Me.txtMaxSatirGiris.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMaxSatirGiris.Location = New System.Drawing.Point(154, 257)
        Me.txtMaxSatirGiris.Name = "txtMaxSatirGiris"
        Me.txtMaxSatirGiris.Size = New System.Drawing.Size(43, 19)
        Me.txtMaxSatirGiris.TabIndex = 43
        Me.txtMaxSatirGiris.Text = "250"
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(3, 28)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(121, 16)
        Me.Label9.Text = "Cari Kod Bitiş"
        Me.Label49.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label49.Location = New System.Drawing.Point(3, 257)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(109, 18)
        Me.Label49.Text = "Fişlerdeki Max Satır"
        Me.txtStartCariKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtStartCariKod.Location = New System.Drawing.Point(132, 8)
        Me.txtStartCariKod.Name = "txtStartCariKod"
        Me.txtStartCariKod.Size = New System.Drawing.Size(65, 19)
        Me.txtStartCariKod.TabIndex = 9
        Me.txtSTKOZKOD1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKOZKOD1.Location = New System.Drawing.Point(132, 142)
        Me.txtSTKOZKOD1.Name = "txtSTKOZKOD1"
        Me.txtSTKOZKOD1.Size = New System.Drawing.Size(65, 19)
        Me.txtSTKOZKOD1.TabIndex = 32
        Me.txtEndCariKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
    End Sub
End Class
