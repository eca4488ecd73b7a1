Partial Class frmCariKartSelect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso InputPanel1 IsNot Nothing Then
            InputPanel1.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdSec As System.Windows.Forms.Button
    Friend WithEvents cmdBul As System.Windows.Forms.Button
    Friend WithEvents txtCariKod As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnDetay As System.Windows.Forms.Button
    Friend WithEvents cmdIrsaliyeler As System.Windows.Forms.Button
    Friend WithEvents pnlAdresDetay As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblIl As System.Windows.Forms.Label
    Friend WithEvents lblAdr3 As System.Windows.Forms.Label
    Friend WithEvents lblAdr2 As System.Windows.Forms.Label
    Friend WithEvents lblYetkili As System.Windows.Forms.Label
    Friend WithEvents lblIlce As System.Windows.Forms.Label
    Friend WithEvents lblTel1 As System.Windows.Forms.Label
    Friend WithEvents lblKod As System.Windows.Forms.Label
    Friend WithEvents lblTel2 As System.Windows.Forms.Label
    Friend WithEvents lblAdr1 As System.Windows.Forms.Label
    Friend WithEvents cmdDokum As System.Windows.Forms.Button
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents cmdYeni As System.Windows.Forms.Button
    Friend WithEvents cmdDuzelt As System.Windows.Forms.Button
    Friend WithEvents dgList As System.Windows.Forms.DataGrid

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdSec = New System.Windows.Forms.Button
        Me.cmdBul = New System.Windows.Forms.Button
        Me.txtCariKod = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnDetay = New System.Windows.Forms.Button
        Me.cmdDokum = New System.Windows.Forms.Button
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.cmdYeni = New System.Windows.Forms.Button
        Me.cmdDuzelt = New System.Windows.Forms.Button
        Me.dgList = New System.Windows.Forms.DataGrid
        Me.cmdIrsaliyeler = New System.Windows.Forms.Button
        Me.pnlAdresDetay = New System.Windows.Forms.Panel
        Me.lblIl = New System.Windows.Forms.Label
        Me.lblAdr3 = New System.Windows.Forms.Label
        Me.lblAdr2 = New System.Windows.Forms.Label
        Me.lblYetkili = New System.Windows.Forms.Label
        Me.lblIlce = New System.Windows.Forms.Label
        Me.lblTel1 = New System.Windows.Forms.Label
        Me.lblKod = New System.Windows.Forms.Label
        Me.lblTel2 = New System.Windows.Forms.Label
        Me.lblAdr1 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.pnlAdresDetay.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(178, 192)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(53, 22)
        Me.cmdVazgec.TabIndex = 9
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdSec
        '
        Me.cmdSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSec.Location = New System.Drawing.Point(122, 192)
        Me.cmdSec.Name = "cmdSec"
        Me.cmdSec.Size = New System.Drawing.Size(53, 22)
        Me.cmdSec.TabIndex = 10
        Me.cmdSec.Text = "Seç"
        '
        'cmdBul
        '
        Me.cmdBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdBul.Location = New System.Drawing.Point(178, 8)
        Me.cmdBul.Name = "cmdBul"
        Me.cmdBul.Size = New System.Drawing.Size(49, 19)
        Me.cmdBul.TabIndex = 6
        Me.cmdBul.Text = "BUL"
        '
        'txtCariKod
        '
        Me.txtCariKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCariKod.Location = New System.Drawing.Point(74, 6)
        Me.txtCariKod.Name = "txtCariKod"
        Me.txtCariKod.Size = New System.Drawing.Size(98, 19)
        Me.txtCariKod.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(8, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.Text = "Kod/Ünvan"
        '
        'btnDetay
        '
        Me.btnDetay.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnDetay.Location = New System.Drawing.Point(64, 216)
        Me.btnDetay.Name = "btnDetay"
        Me.btnDetay.Size = New System.Drawing.Size(53, 22)
        Me.btnDetay.TabIndex = 5
        Me.btnDetay.Text = "Detay"
        '
        'cmdDokum
        '
        Me.cmdDokum.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdDokum.Location = New System.Drawing.Point(8, 216)
        Me.cmdDokum.Name = "cmdDokum"
        Me.cmdDokum.Size = New System.Drawing.Size(53, 22)
        Me.cmdDokum.TabIndex = 4
        Me.cmdDokum.Text = "Döküm"
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(171, 216)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 22)
        Me.cmdKlavye.TabIndex = 3
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'cmdYeni
        '
        Me.cmdYeni.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdYeni.Location = New System.Drawing.Point(8, 192)
        Me.cmdYeni.Name = "cmdYeni"
        Me.cmdYeni.Size = New System.Drawing.Size(53, 22)
        Me.cmdYeni.TabIndex = 1
        Me.cmdYeni.Text = "Yeni"
        '
        'cmdDuzelt
        '
        Me.cmdDuzelt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdDuzelt.Location = New System.Drawing.Point(64, 192)
        Me.cmdDuzelt.Name = "cmdDuzelt"
        Me.cmdDuzelt.Size = New System.Drawing.Size(53, 22)
        Me.cmdDuzelt.TabIndex = 2
        Me.cmdDuzelt.Text = "Düzelt"
        '
        'dgList
        '
        Me.dgList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgList.Location = New System.Drawing.Point(3, 32)
        Me.dgList.Name = "dgList"
        Me.dgList.Size = New System.Drawing.Size(228, 154)
        Me.dgList.TabIndex = 0
        '
        'cmdIrsaliyeler
        '
        Me.cmdIrsaliyeler.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdIrsaliyeler.Location = New System.Drawing.Point(121, 216)
        Me.cmdIrsaliyeler.Name = "cmdIrsaliyeler"
        Me.cmdIrsaliyeler.Size = New System.Drawing.Size(53, 22)
        Me.cmdIrsaliyeler.TabIndex = 11
        Me.cmdIrsaliyeler.Text = "İrsaliyeler"
        '
        'pnlAdresDetay
        '
        Me.pnlAdresDetay.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlAdresDetay.Controls.Add(Me.lblIl)
        Me.pnlAdresDetay.Controls.Add(Me.lblAdr3)
        Me.pnlAdresDetay.Controls.Add(Me.lblAdr2)
        Me.pnlAdresDetay.Controls.Add(Me.lblYetkili)
        Me.pnlAdresDetay.Controls.Add(Me.lblIlce)
        Me.pnlAdresDetay.Controls.Add(Me.lblTel1)
        Me.pnlAdresDetay.Controls.Add(Me.lblKod)
        Me.pnlAdresDetay.Controls.Add(Me.lblTel2)
        Me.pnlAdresDetay.Controls.Add(Me.lblAdr1)
        Me.pnlAdresDetay.Controls.Add(Me.Label9)
        Me.pnlAdresDetay.Controls.Add(Me.Label10)
        Me.pnlAdresDetay.Controls.Add(Me.Label8)
        Me.pnlAdresDetay.Controls.Add(Me.Label7)
        Me.pnlAdresDetay.Controls.Add(Me.Label6)
        Me.pnlAdresDetay.Controls.Add(Me.Label5)
        Me.pnlAdresDetay.Controls.Add(Me.Label4)
        Me.pnlAdresDetay.Controls.Add(Me.Label2)
        Me.pnlAdresDetay.Controls.Add(Me.Label1)
        Me.pnlAdresDetay.Controls.Add(Me.Button1)
        Me.pnlAdresDetay.Location = New System.Drawing.Point(238, 8)
        Me.pnlAdresDetay.Name = "pnlAdresDetay"
        Me.pnlAdresDetay.Size = New System.Drawing.Size(207, 265)
        Me.pnlAdresDetay.Visible = False
        '
        'lblIl
        '
        Me.lblIl.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblIl.Location = New System.Drawing.Point(59, 143)
        Me.lblIl.Name = "lblIl"
        Me.lblIl.Size = New System.Drawing.Size(130, 15)
        '
        'lblAdr3
        '
        Me.lblAdr3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblAdr3.Location = New System.Drawing.Point(59, 116)
        Me.lblAdr3.Name = "lblAdr3"
        Me.lblAdr3.Size = New System.Drawing.Size(130, 15)
        '
        'lblAdr2
        '
        Me.lblAdr2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblAdr2.Location = New System.Drawing.Point(59, 89)
        Me.lblAdr2.Name = "lblAdr2"
        Me.lblAdr2.Size = New System.Drawing.Size(130, 15)
        '
        'lblYetkili
        '
        Me.lblYetkili.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblYetkili.Location = New System.Drawing.Point(59, 62)
        Me.lblYetkili.Name = "lblYetkili"
        Me.lblYetkili.Size = New System.Drawing.Size(130, 15)
        '
        'lblIlce
        '
        Me.lblIlce.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblIlce.Location = New System.Drawing.Point(59, 170)
        Me.lblIlce.Name = "lblIlce"
        Me.lblIlce.Size = New System.Drawing.Size(130, 15)
        '
        'lblTel1
        '
        Me.lblTel1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblTel1.Location = New System.Drawing.Point(59, 197)
        Me.lblTel1.Name = "lblTel1"
        Me.lblTel1.Size = New System.Drawing.Size(130, 15)
        '
        'lblKod
        '
        Me.lblKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblKod.Location = New System.Drawing.Point(58, 9)
        Me.lblKod.Name = "lblKod"
        Me.lblKod.Size = New System.Drawing.Size(130, 15)
        '
        'lblTel2
        '
        Me.lblTel2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblTel2.Location = New System.Drawing.Point(59, 224)
        Me.lblTel2.Name = "lblTel2"
        Me.lblTel2.Size = New System.Drawing.Size(130, 15)
        '
        'lblAdr1
        '
        Me.lblAdr1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblAdr1.Location = New System.Drawing.Point(59, 35)
        Me.lblAdr1.Name = "lblAdr1"
        Me.lblAdr1.Size = New System.Drawing.Size(130, 15)
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(12, 143)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 15)
        Me.Label9.Text = "İl :"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(12, 116)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(41, 15)
        Me.Label10.Text = "Adres3 :"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(12, 89)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 15)
        Me.Label8.Text = "Adres 2:"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(12, 62)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 15)
        Me.Label7.Text = "Yetkili :"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(12, 170)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 15)
        Me.Label6.Text = "İlce :"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(12, 197)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 15)
        Me.Label5.Text = "Tel 1:"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(12, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 15)
        Me.Label4.Text = "Kod :"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(12, 224)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 15)
        Me.Label2.Text = "Tel 2 :  "
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(12, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 15)
        Me.Label1.Text = "Adres1 :"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(145, 242)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(43, 20)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "kapat"
        '
        'frmCariKartSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(655, 420)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlAdresDetay)
        Me.Controls.Add(Me.cmdIrsaliyeler)
        Me.Controls.Add(Me.dgList)
        Me.Controls.Add(Me.cmdYeni)
        Me.Controls.Add(Me.cmdDuzelt)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cmdDokum)
        Me.Controls.Add(Me.btnDetay)
        Me.Controls.Add(Me.cmdBul)
        Me.Controls.Add(Me.txtCariKod)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdSec)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCariKartSelect"
        Me.Text = "Cari Kartlar"
        Me.pnlAdresDetay.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
