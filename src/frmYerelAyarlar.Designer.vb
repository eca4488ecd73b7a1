Partial Class frmYerelAyarlar
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso InputPanel1 IsNot Nothing Then
            InputPanel1.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cboKasa As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboKarsiDepo As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboDepo As System.Windows.Forms.ComboBox
    Friend WithEvents lblDepo As System.Windows.Forms.Label
    Friend WithEvents cmdShortcut9 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut7 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut4 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut5 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut6 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut2 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut8 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut3 As System.Windows.Forms.Button
    Friend WithEvents cmdShortcut1 As System.Windows.Forms.Button
    Friend WithEvents txtShortcut9 As System.Windows.Forms.TextBox
    Friend WithEvents txtShortcut8 As System.Windows.Forms.TextBox
    Friend WithEvents txtShortcut7 As System.Windows.Forms.TextBox
    Friend WithEvents txtShortcut6 As System.Windows.Forms.TextBox
    Friend WithEvents txtShortcut5 As System.Windows.Forms.TextBox
    Friend WithEvents txtShortcut4 As System.Windows.Forms.TextBox
    Friend WithEvents txtShortcut3 As System.Windows.Forms.TextBox
    Friend WithEvents txtShortcut2 As System.Windows.Forms.TextBox
    Friend WithEvents txtShortcut1 As System.Windows.Forms.TextBox
    Friend WithEvents cmdCariSelect As System.Windows.Forms.Button
    Friend WithEvents lblCariHesap As System.Windows.Forms.Label
    Friend WithEvents chkUseDefaultCari As System.Windows.Forms.CheckBox
    Friend WithEvents chkCariKartSecimiZorunlu As System.Windows.Forms.CheckBox
    Friend WithEvents txtCARUNVAN As System.Windows.Forms.TextBox
    Friend WithEvents txtCARKOD As System.Windows.Forms.TextBox
    Friend WithEvents chkCariAdresSecimiZorunlu As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents txtEvrakNoIrsaliye3 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtEvrakNoSiparis3 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtEvrakNoStokFis3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtEvrakNoFatura3 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents cboSATPLSKART As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboVarsayilanFiyatTipi As System.Windows.Forms.ComboBox
    Friend WithEvents txtEvrakNoIrsaliye2 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtEvrakNoSiparis2 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtEvrakNoStokFis2 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtEvrakNoFatura2 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtEvrakNoSiparisKapama2 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtEvrakNoSiparisKapama3 As System.Windows.Forms.TextBox
    Friend WithEvents txtPARA_FORMAT As System.Windows.Forms.TextBox
    Friend WithEvents txtMIKTAR_FORMAT As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtYeniBarkodOnek As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtEvrakNoSiparisKapama1 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtEvrakNoSiparisAcma1 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtEvrakNoIrsaliye1 As System.Windows.Forms.TextBox
    Friend WithEvents txtEvrakNoFatura1 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtEvrakNoStokFis1 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents chkPersonelSecimiZorunlu As System.Windows.Forms.CheckBox
    Friend WithEvents chkCariAdresSorulsun As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdKaydet = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.chkCariAdresSorulsun = New System.Windows.Forms.CheckBox
        Me.chkCariAdresSecimiZorunlu = New System.Windows.Forms.CheckBox
        Me.chkCariKartSecimiZorunlu = New System.Windows.Forms.CheckBox
        Me.txtCARUNVAN = New System.Windows.Forms.TextBox
        Me.txtCARKOD = New System.Windows.Forms.TextBox
        Me.cmdCariSelect = New System.Windows.Forms.Button
        Me.lblCariHesap = New System.Windows.Forms.Label
        Me.chkUseDefaultCari = New System.Windows.Forms.CheckBox
        Me.cboKasa = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboKarsiDepo = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboDepo = New System.Windows.Forms.ComboBox
        Me.lblDepo = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.cmdShortcut9 = New System.Windows.Forms.Button
        Me.cmdShortcut7 = New System.Windows.Forms.Button
        Me.cmdShortcut4 = New System.Windows.Forms.Button
        Me.cmdShortcut5 = New System.Windows.Forms.Button
        Me.cmdShortcut6 = New System.Windows.Forms.Button
        Me.cmdShortcut2 = New System.Windows.Forms.Button
        Me.cmdShortcut8 = New System.Windows.Forms.Button
        Me.cmdShortcut3 = New System.Windows.Forms.Button
        Me.cmdShortcut1 = New System.Windows.Forms.Button
        Me.txtShortcut9 = New System.Windows.Forms.TextBox
        Me.txtShortcut8 = New System.Windows.Forms.TextBox
        Me.txtShortcut7 = New System.Windows.Forms.TextBox
        Me.txtShortcut6 = New System.Windows.Forms.TextBox
        Me.txtShortcut5 = New System.Windows.Forms.TextBox
        Me.txtShortcut4 = New System.Windows.Forms.TextBox
        Me.txtShortcut3 = New System.Windows.Forms.TextBox
        Me.txtShortcut2 = New System.Windows.Forms.TextBox
        Me.txtShortcut1 = New System.Windows.Forms.TextBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtEvrakNoIrsaliye1 = New System.Windows.Forms.TextBox
        Me.txtEvrakNoFatura1 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtEvrakNoStokFis1 = New System.Windows.Forms.TextBox
        Me.txtEvrakNoSiparisKapama1 = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtEvrakNoSiparisAcma1 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.txtEvrakNoSiparisKapama3 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtEvrakNoSiparisKapama2 = New System.Windows.Forms.TextBox
        Me.txtEvrakNoSiparis3 = New System.Windows.Forms.TextBox
        Me.txtEvrakNoIrsaliye3 = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtEvrakNoStokFis3 = New System.Windows.Forms.TextBox
        Me.txtEvrakNoIrsaliye2 = New System.Windows.Forms.TextBox
        Me.txtEvrakNoFatura2 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtEvrakNoFatura3 = New System.Windows.Forms.TextBox
        Me.txtEvrakNoSiparis2 = New System.Windows.Forms.TextBox
        Me.txtEvrakNoStokFis2 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.chkPersonelSecimiZorunlu = New System.Windows.Forms.CheckBox
        Me.txtYeniBarkodOnek = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtPARA_FORMAT = New System.Windows.Forms.TextBox
        Me.txtMIKTAR_FORMAT = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboVarsayilanFiyatTipi = New System.Windows.Forms.ComboBox
        Me.cboSATPLSKART = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(10, 240)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 23)
        Me.cmdKlavye.TabIndex = 3
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(168, 240)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(56, 24)
        Me.cmdVazgec.TabIndex = 1
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKaydet.Location = New System.Drawing.Point(96, 240)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(64, 24)
        Me.cmdKaydet.TabIndex = 2
        Me.cmdKaydet.Text = "Kaydet"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(2, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(230, 234)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkCariAdresSorulsun)
        Me.TabPage1.Controls.Add(Me.chkCariAdresSecimiZorunlu)
        Me.TabPage1.Controls.Add(Me.chkCariKartSecimiZorunlu)
        Me.TabPage1.Controls.Add(Me.txtCARUNVAN)
        Me.TabPage1.Controls.Add(Me.txtCARKOD)
        Me.TabPage1.Controls.Add(Me.cmdCariSelect)
        Me.TabPage1.Controls.Add(Me.lblCariHesap)
        Me.TabPage1.Controls.Add(Me.chkUseDefaultCari)
        Me.TabPage1.Controls.Add(Me.cboKasa)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.cboKarsiDepo)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.cboDepo)
        Me.TabPage1.Controls.Add(Me.lblDepo)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(222, 208)
        Me.TabPage1.Text = "Depo/Kasa"
        '
        'chkCariAdresSorulsun
        '
        Me.chkCariAdresSorulsun.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkCariAdresSorulsun.Location = New System.Drawing.Point(5, 172)
        Me.chkCariAdresSorulsun.Name = "chkCariAdresSorulsun"
        Me.chkCariAdresSorulsun.Size = New System.Drawing.Size(210, 14)
        Me.chkCariAdresSorulsun.TabIndex = 0
        Me.chkCariAdresSorulsun.Text = "Cari Adres Sorulsun"
        '
        'chkCariAdresSecimiZorunlu
        '
        Me.chkCariAdresSecimiZorunlu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkCariAdresSecimiZorunlu.Location = New System.Drawing.Point(5, 187)
        Me.chkCariAdresSecimiZorunlu.Name = "chkCariAdresSecimiZorunlu"
        Me.chkCariAdresSecimiZorunlu.Size = New System.Drawing.Size(210, 14)
        Me.chkCariAdresSecimiZorunlu.TabIndex = 1
        Me.chkCariAdresSecimiZorunlu.Text = "Cari Adres Seçmi Zorunlu"
        '
        'chkCariKartSecimiZorunlu
        '
        Me.chkCariKartSecimiZorunlu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkCariKartSecimiZorunlu.Location = New System.Drawing.Point(5, 155)
        Me.chkCariKartSecimiZorunlu.Name = "chkCariKartSecimiZorunlu"
        Me.chkCariKartSecimiZorunlu.Size = New System.Drawing.Size(209, 14)
        Me.chkCariKartSecimiZorunlu.TabIndex = 2
        Me.chkCariKartSecimiZorunlu.Text = "Cari Kart Seçmi Zorunlu"
        '
        'txtCARUNVAN
        '
        Me.txtCARUNVAN.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARUNVAN.Location = New System.Drawing.Point(4, 131)
        Me.txtCARUNVAN.Name = "txtCARUNVAN"
        Me.txtCARUNVAN.ReadOnly = True
        Me.txtCARUNVAN.Size = New System.Drawing.Size(213, 19)
        Me.txtCARUNVAN.TabIndex = 3
        '
        'txtCARKOD
        '
        Me.txtCARKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARKOD.Location = New System.Drawing.Point(4, 107)
        Me.txtCARKOD.Name = "txtCARKOD"
        Me.txtCARKOD.ReadOnly = True
        Me.txtCARKOD.Size = New System.Drawing.Size(185, 19)
        Me.txtCARKOD.TabIndex = 4
        '
        'cmdCariSelect
        '
        Me.cmdCariSelect.Enabled = False
        Me.cmdCariSelect.Location = New System.Drawing.Point(195, 107)
        Me.cmdCariSelect.Name = "cmdCariSelect"
        Me.cmdCariSelect.Size = New System.Drawing.Size(23, 20)
        Me.cmdCariSelect.TabIndex = 5
        Me.cmdCariSelect.Text = "..."
        '
        'lblCariHesap
        '
        Me.lblCariHesap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.lblCariHesap.Location = New System.Drawing.Point(4, 93)
        Me.lblCariHesap.Name = "lblCariHesap"
        Me.lblCariHesap.Size = New System.Drawing.Size(111, 16)
        Me.lblCariHesap.Text = "Cari Hesap :"
        '
        'chkUseDefaultCari
        '
        Me.chkUseDefaultCari.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkUseDefaultCari.Location = New System.Drawing.Point(5, 75)
        Me.chkUseDefaultCari.Name = "chkUseDefaultCari"
        Me.chkUseDefaultCari.Size = New System.Drawing.Size(142, 14)
        Me.chkUseDefaultCari.TabIndex = 7
        Me.chkUseDefaultCari.Text = "Varsayılan Cari Kullan"
        '
        'cboKasa
        '
        Me.cboKasa.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboKasa.Location = New System.Drawing.Point(71, 50)
        Me.cboKasa.Name = "cboKasa"
        Me.cboKasa.Size = New System.Drawing.Size(142, 19)
        Me.cboKasa.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(9, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.Text = "Kasa"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboKarsiDepo
        '
        Me.cboKarsiDepo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboKarsiDepo.Location = New System.Drawing.Point(71, 26)
        Me.cboKarsiDepo.Name = "cboKarsiDepo"
        Me.cboKarsiDepo.Size = New System.Drawing.Size(142, 19)
        Me.cboKarsiDepo.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(9, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 20)
        Me.Label3.Text = "Karşı Depo"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboDepo
        '
        Me.cboDepo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboDepo.Location = New System.Drawing.Point(71, 2)
        Me.cboDepo.Name = "cboDepo"
        Me.cboDepo.Size = New System.Drawing.Size(142, 19)
        Me.cboDepo.TabIndex = 12
        '
        'lblDepo
        '
        Me.lblDepo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblDepo.Location = New System.Drawing.Point(21, 2)
        Me.lblDepo.Name = "lblDepo"
        Me.lblDepo.Size = New System.Drawing.Size(47, 14)
        Me.lblDepo.Text = "Depo"
        Me.lblDepo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cmdShortcut9)
        Me.TabPage2.Controls.Add(Me.cmdShortcut7)
        Me.TabPage2.Controls.Add(Me.cmdShortcut4)
        Me.TabPage2.Controls.Add(Me.cmdShortcut5)
        Me.TabPage2.Controls.Add(Me.cmdShortcut6)
        Me.TabPage2.Controls.Add(Me.cmdShortcut2)
        Me.TabPage2.Controls.Add(Me.cmdShortcut8)
        Me.TabPage2.Controls.Add(Me.cmdShortcut3)
        Me.TabPage2.Controls.Add(Me.cmdShortcut1)
        Me.TabPage2.Controls.Add(Me.txtShortcut9)
        Me.TabPage2.Controls.Add(Me.txtShortcut8)
        Me.TabPage2.Controls.Add(Me.txtShortcut7)
        Me.TabPage2.Controls.Add(Me.txtShortcut6)
        Me.TabPage2.Controls.Add(Me.txtShortcut5)
        Me.TabPage2.Controls.Add(Me.txtShortcut4)
        Me.TabPage2.Controls.Add(Me.txtShortcut3)
        Me.TabPage2.Controls.Add(Me.txtShortcut2)
        Me.TabPage2.Controls.Add(Me.txtShortcut1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(222, 208)
        Me.TabPage2.Text = "Kısa Yollar"
        '
        'cmdShortcut9
        '
        Me.cmdShortcut9.Location = New System.Drawing.Point(188, 180)
        Me.cmdShortcut9.Name = "cmdShortcut9"
        Me.cmdShortcut9.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut9.TabIndex = 0
        Me.cmdShortcut9.Text = "...9"
        '
        'cmdShortcut7
        '
        Me.cmdShortcut7.Location = New System.Drawing.Point(188, 136)
        Me.cmdShortcut7.Name = "cmdShortcut7"
        Me.cmdShortcut7.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut7.TabIndex = 1
        Me.cmdShortcut7.Text = "...7"
        '
        'cmdShortcut4
        '
        Me.cmdShortcut4.Location = New System.Drawing.Point(188, 70)
        Me.cmdShortcut4.Name = "cmdShortcut4"
        Me.cmdShortcut4.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut4.TabIndex = 2
        Me.cmdShortcut4.Text = "...4"
        '
        'cmdShortcut5
        '
        Me.cmdShortcut5.Location = New System.Drawing.Point(188, 92)
        Me.cmdShortcut5.Name = "cmdShortcut5"
        Me.cmdShortcut5.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut5.TabIndex = 3
        Me.cmdShortcut5.Text = "...5"
        '
        'cmdShortcut6
        '
        Me.cmdShortcut6.Location = New System.Drawing.Point(188, 114)
        Me.cmdShortcut6.Name = "cmdShortcut6"
        Me.cmdShortcut6.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut6.TabIndex = 4
        Me.cmdShortcut6.Text = "...6"
        '
        'cmdShortcut2
        '
        Me.cmdShortcut2.Location = New System.Drawing.Point(188, 26)
        Me.cmdShortcut2.Name = "cmdShortcut2"
        Me.cmdShortcut2.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut2.TabIndex = 5
        Me.cmdShortcut2.Text = "...2"
        '
        'cmdShortcut8
        '
        Me.cmdShortcut8.Location = New System.Drawing.Point(188, 158)
        Me.cmdShortcut8.Name = "cmdShortcut8"
        Me.cmdShortcut8.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut8.TabIndex = 6
        Me.cmdShortcut8.Text = "...8"
        '
        'cmdShortcut3
        '
        Me.cmdShortcut3.Location = New System.Drawing.Point(188, 48)
        Me.cmdShortcut3.Name = "cmdShortcut3"
        Me.cmdShortcut3.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut3.TabIndex = 7
        Me.cmdShortcut3.Text = "...3"
        '
        'cmdShortcut1
        '
        Me.cmdShortcut1.Location = New System.Drawing.Point(188, 4)
        Me.cmdShortcut1.Name = "cmdShortcut1"
        Me.cmdShortcut1.Size = New System.Drawing.Size(31, 18)
        Me.cmdShortcut1.TabIndex = 8
        Me.cmdShortcut1.Text = "...1"
        '
        'txtShortcut9
        '
        Me.txtShortcut9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut9.Location = New System.Drawing.Point(4, 180)
        Me.txtShortcut9.Name = "txtShortcut9"
        Me.txtShortcut9.ReadOnly = True
        Me.txtShortcut9.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut9.TabIndex = 9
        '
        'txtShortcut8
        '
        Me.txtShortcut8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut8.Location = New System.Drawing.Point(4, 158)
        Me.txtShortcut8.Name = "txtShortcut8"
        Me.txtShortcut8.ReadOnly = True
        Me.txtShortcut8.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut8.TabIndex = 10
        '
        'txtShortcut7
        '
        Me.txtShortcut7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut7.Location = New System.Drawing.Point(4, 136)
        Me.txtShortcut7.Name = "txtShortcut7"
        Me.txtShortcut7.ReadOnly = True
        Me.txtShortcut7.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut7.TabIndex = 11
        '
        'txtShortcut6
        '
        Me.txtShortcut6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut6.Location = New System.Drawing.Point(4, 114)
        Me.txtShortcut6.Name = "txtShortcut6"
        Me.txtShortcut6.ReadOnly = True
        Me.txtShortcut6.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut6.TabIndex = 12
        '
        'txtShortcut5
        '
        Me.txtShortcut5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut5.Location = New System.Drawing.Point(4, 92)
        Me.txtShortcut5.Name = "txtShortcut5"
        Me.txtShortcut5.ReadOnly = True
        Me.txtShortcut5.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut5.TabIndex = 13
        '
        'txtShortcut4
        '
        Me.txtShortcut4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut4.Location = New System.Drawing.Point(4, 70)
        Me.txtShortcut4.Name = "txtShortcut4"
        Me.txtShortcut4.ReadOnly = True
        Me.txtShortcut4.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut4.TabIndex = 14
        '
        'txtShortcut3
        '
        Me.txtShortcut3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut3.Location = New System.Drawing.Point(4, 48)
        Me.txtShortcut3.Name = "txtShortcut3"
        Me.txtShortcut3.ReadOnly = True
        Me.txtShortcut3.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut3.TabIndex = 15
        '
        'txtShortcut2
        '
        Me.txtShortcut2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut2.Location = New System.Drawing.Point(4, 26)
        Me.txtShortcut2.Name = "txtShortcut2"
        Me.txtShortcut2.ReadOnly = True
        Me.txtShortcut2.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut2.TabIndex = 16
        '
        'txtShortcut1
        '
        Me.txtShortcut1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtShortcut1.Location = New System.Drawing.Point(4, 4)
        Me.txtShortcut1.Name = "txtShortcut1"
        Me.txtShortcut1.ReadOnly = True
        Me.txtShortcut1.Size = New System.Drawing.Size(182, 19)
        Me.txtShortcut1.TabIndex = 17
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label18)
        Me.TabPage3.Controls.Add(Me.txtEvrakNoIrsaliye1)
        Me.TabPage3.Controls.Add(Me.txtEvrakNoFatura1)
        Me.TabPage3.Controls.Add(Me.Label19)
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.TabPage3.Controls.Add(Me.txtEvrakNoStokFis1)
        Me.TabPage3.Controls.Add(Me.txtEvrakNoSiparisKapama1)
        Me.TabPage3.Controls.Add(Me.Label17)
        Me.TabPage3.Controls.Add(Me.txtEvrakNoSiparisAcma1)
        Me.TabPage3.Controls.Add(Me.Label16)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(222, 208)
        Me.TabPage3.Text = "Evrak No 1"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label18.Location = New System.Drawing.Point(5, 5)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(80, 17)
        Me.Label18.Text = "Fatura 1"
        '
        'txtEvrakNoIrsaliye1
        '
        Me.txtEvrakNoIrsaliye1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakNoIrsaliye1.Location = New System.Drawing.Point(99, 24)
        Me.txtEvrakNoIrsaliye1.Name = "txtEvrakNoIrsaliye1"
        Me.txtEvrakNoIrsaliye1.Size = New System.Drawing.Size(117, 19)
        Me.txtEvrakNoIrsaliye1.TabIndex = 52
        '
        'txtEvrakNoFatura1
        '
        Me.txtEvrakNoFatura1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakNoFatura1.Location = New System.Drawing.Point(99, 5)
        Me.txtEvrakNoFatura1.Name = "txtEvrakNoFatura1"
        Me.txtEvrakNoFatura1.Size = New System.Drawing.Size(117, 19)
        Me.txtEvrakNoFatura1.TabIndex = 50
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label19.Location = New System.Drawing.Point(5, 24)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(80, 17)
        Me.Label19.Text = "İrsaliye 1"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label20.Location = New System.Drawing.Point(5, 81)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(80, 17)
        Me.Label20.Text = "Stok Fişi 1"
        '
        'txtEvrakNoStokFis1
        '
        Me.txtEvrakNoStokFis1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakNoStokFis1.Location = New System.Drawing.Point(99, 81)
        Me.txtEvrakNoStokFis1.Name = "txtEvrakNoStokFis1"
        Me.txtEvrakNoStokFis1.Size = New System.Drawing.Size(117, 19)
        Me.txtEvrakNoStokFis1.TabIndex = 51
        '
        'txtEvrakNoSiparisKapama1
        '
        Me.txtEvrakNoSiparisKapama1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakNoSiparisKapama1.Location = New System.Drawing.Point(99, 62)
        Me.txtEvrakNoSiparisKapama1.Name = "txtEvrakNoSiparisKapama1"
        Me.txtEvrakNoSiparisKapama1.Size = New System.Drawing.Size(117, 19)
        Me.txtEvrakNoSiparisKapama1.TabIndex = 44
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label17.Location = New System.Drawing.Point(5, 43)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(80, 17)
        Me.Label17.Text = "Sipariş Açma 1"
        '
        'txtEvrakNoSiparisAcma1
        '
        Me.txtEvrakNoSiparisAcma1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakNoSiparisAcma1.Location = New System.Drawing.Point(99, 43)
        Me.txtEvrakNoSiparisAcma1.Name = "txtEvrakNoSiparisAcma1"
        Me.txtEvrakNoSiparisAcma1.Size = New System.Drawing.Size(117, 19)
        Me.txtEvrakNoSiparisAcma1.TabIndex = 43
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label16.Location = New System.Drawing.Point(5, 62)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(88, 17)
        Me.Label16.Text = "Sipariş Kapama 1"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.txtEvrakNoSiparisKapama3)
        Me.TabPage5.Controls.Add(Me.Label11)
        Me.TabPage5.Controls.Add(Me.Label6)
        Me.TabPage5.Controls.Add(Me.txtEvrakNoSiparisKapama2)
        Me.TabPage5.Controls.Add(Me.txtEvrakNoSiparis3)
        Me.TabPage5.Controls.Add(Me.txtEvrakNoIrsaliye3)
        Me.TabPage5.Controls.Add(Me.Label13)
        Me.TabPage5.Controls.Add(Me.Label5)
        Me.TabPage5.Controls.Add(Me.txtEvrakNoStokFis3)
        Me.TabPage5.Controls.Add(Me.txtEvrakNoIrsaliye2)
        Me.TabPage5.Controls.Add(Me.txtEvrakNoFatura2)
        Me.TabPage5.Controls.Add(Me.Label4)
        Me.TabPage5.Controls.Add(Me.Label8)
        Me.TabPage5.Controls.Add(Me.Label10)
        Me.TabPage5.Controls.Add(Me.txtEvrakNoFatura3)
        Me.TabPage5.Controls.Add(Me.txtEvrakNoSiparis2)
        Me.TabPage5.Controls.Add(Me.txtEvrakNoStokFis2)
        Me.TabPage5.Controls.Add(Me.Label14)
        Me.TabPage5.Controls.Add(Me.Label2)
        Me.TabPage5.Controls.Add(Me.Label9)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(222, 208)
        Me.TabPage5.Text = "Evrak No 2"
        '
        'txtEvrakNoSiparisKapama3
        '
        Me.txtEvrakNoSiparisKapama3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakNoSiparisKapama3.Location = New System.Drawing.Point(98, 167)
        Me.txtEvrakNoSiparisKapama3.Name = "txtEvrakNoSiparisKapama3"
        Me.txtEvrakNoSiparisKapama3.Size = New System.Drawing.Size(117, 19)
        Me.txtEvrakNoSiparisKapama3.TabIndex = 33
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(4, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 17)
        Me.Label11.Text = "Fatura 2"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(4, 129)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 14)
        Me.Label6.Text = "İrsaliye 3"
        '
        'txtEvrakNoSiparisKapama2
        '
        Me.txtEvrakNoSiparisKapama2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakNoSiparisKapama2.Location = New System.Drawing.Point(98, 66)
        Me.txtEvrakNoSiparisKapama2.Name = "txtEvrakNoSiparisKapama2"
        Me.txtEvrakNoSiparisKapama2.Size = New System.Drawing.Size(117, 19)
        Me.txtEvrakNoSiparisKapama2.TabIndex = 31
        '
        'txtEvrakNoSiparis3
        '
        Me.txtEvrakNoSiparis3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakNoSiparis3.Location = New System.Drawing.Point(98, 148)
        Me.txtEvrakNoSiparis3.Name = "txtEvrakNoSiparis3"
        Me.txtEvrakNoSiparis3.Size = New System.Drawing.Size(117, 19)
        Me.txtEvrakNoSiparis3.TabIndex = 6
        '
        'txtEvrakNoIrsaliye3
        '
        Me.txtEvrakNoIrsaliye3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakNoIrsaliye3.Location = New System.Drawing.Point(98, 129)
        Me.txtEvrakNoIrsaliye3.Name = "txtEvrakNoIrsaliye3"
        Me.txtEvrakNoIrsaliye3.Size = New System.Drawing.Size(117, 19)
        Me.txtEvrakNoIrsaliye3.TabIndex = 9
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.Location = New System.Drawing.Point(4, 66)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(88, 17)
        Me.Label13.Text = "Sipariş Kapama 2"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(4, 148)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 14)
        Me.Label5.Text = "Sipariş Açma 3 "
        '
        'txtEvrakNoStokFis3
        '
        Me.txtEvrakNoStokFis3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakNoStokFis3.Location = New System.Drawing.Point(98, 186)
        Me.txtEvrakNoStokFis3.Name = "txtEvrakNoStokFis3"
        Me.txtEvrakNoStokFis3.Size = New System.Drawing.Size(117, 19)
        Me.txtEvrakNoStokFis3.TabIndex = 3
        '
        'txtEvrakNoIrsaliye2
        '
        Me.txtEvrakNoIrsaliye2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakNoIrsaliye2.Location = New System.Drawing.Point(98, 28)
        Me.txtEvrakNoIrsaliye2.Name = "txtEvrakNoIrsaliye2"
        Me.txtEvrakNoIrsaliye2.Size = New System.Drawing.Size(117, 19)
        Me.txtEvrakNoIrsaliye2.TabIndex = 21
        '
        'txtEvrakNoFatura2
        '
        Me.txtEvrakNoFatura2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakNoFatura2.Location = New System.Drawing.Point(98, 9)
        Me.txtEvrakNoFatura2.Name = "txtEvrakNoFatura2"
        Me.txtEvrakNoFatura2.Size = New System.Drawing.Size(117, 19)
        Me.txtEvrakNoFatura2.TabIndex = 18
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(4, 186)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 19)
        Me.Label4.Text = "Stok Fişi 3"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(4, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 17)
        Me.Label8.Text = "İrsaliye 2"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(4, 85)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 17)
        Me.Label10.Text = "Stok Fişi 2"
        '
        'txtEvrakNoFatura3
        '
        Me.txtEvrakNoFatura3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakNoFatura3.Location = New System.Drawing.Point(98, 110)
        Me.txtEvrakNoFatura3.Name = "txtEvrakNoFatura3"
        Me.txtEvrakNoFatura3.Size = New System.Drawing.Size(117, 19)
        Me.txtEvrakNoFatura3.TabIndex = 1
        '
        'txtEvrakNoSiparis2
        '
        Me.txtEvrakNoSiparis2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakNoSiparis2.Location = New System.Drawing.Point(98, 47)
        Me.txtEvrakNoSiparis2.Name = "txtEvrakNoSiparis2"
        Me.txtEvrakNoSiparis2.Size = New System.Drawing.Size(117, 19)
        Me.txtEvrakNoSiparis2.TabIndex = 20
        '
        'txtEvrakNoStokFis2
        '
        Me.txtEvrakNoStokFis2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakNoStokFis2.Location = New System.Drawing.Point(98, 85)
        Me.txtEvrakNoStokFis2.Name = "txtEvrakNoStokFis2"
        Me.txtEvrakNoStokFis2.Size = New System.Drawing.Size(117, 19)
        Me.txtEvrakNoStokFis2.TabIndex = 19
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.Location = New System.Drawing.Point(4, 167)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(88, 14)
        Me.Label14.Text = "Sipariş Kapama 3 "
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(4, 110)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 14)
        Me.Label2.Text = "Fatura 3"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(4, 47)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 17)
        Me.Label9.Text = "Sipariş Açma 2"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.chkPersonelSecimiZorunlu)
        Me.TabPage4.Controls.Add(Me.txtYeniBarkodOnek)
        Me.TabPage4.Controls.Add(Me.Label15)
        Me.TabPage4.Controls.Add(Me.txtPARA_FORMAT)
        Me.TabPage4.Controls.Add(Me.txtMIKTAR_FORMAT)
        Me.TabPage4.Controls.Add(Me.Label26)
        Me.TabPage4.Controls.Add(Me.Label25)
        Me.TabPage4.Controls.Add(Me.Label7)
        Me.TabPage4.Controls.Add(Me.cboVarsayilanFiyatTipi)
        Me.TabPage4.Controls.Add(Me.cboSATPLSKART)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(222, 208)
        Me.TabPage4.Text = "Diğer"
        '
        'chkPersonelSecimiZorunlu
        '
        Me.chkPersonelSecimiZorunlu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkPersonelSecimiZorunlu.Location = New System.Drawing.Point(4, 3)
        Me.chkPersonelSecimiZorunlu.Name = "chkPersonelSecimiZorunlu"
        Me.chkPersonelSecimiZorunlu.Size = New System.Drawing.Size(193, 18)
        Me.chkPersonelSecimiZorunlu.TabIndex = 41
        Me.chkPersonelSecimiZorunlu.Text = "Personel seçimi zorunlu"
        '
        'txtYeniBarkodOnek
        '
        Me.txtYeniBarkodOnek.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtYeniBarkodOnek.Location = New System.Drawing.Point(79, 116)
        Me.txtYeniBarkodOnek.Name = "txtYeniBarkodOnek"
        Me.txtYeniBarkodOnek.Size = New System.Drawing.Size(92, 19)
        Me.txtYeniBarkodOnek.TabIndex = 35
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label15.Location = New System.Drawing.Point(1, 117)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(86, 16)
        Me.Label15.Text = "Yeni barkod önek"
        '
        'txtPARA_FORMAT
        '
        Me.txtPARA_FORMAT.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPARA_FORMAT.Location = New System.Drawing.Point(79, 91)
        Me.txtPARA_FORMAT.Name = "txtPARA_FORMAT"
        Me.txtPARA_FORMAT.Size = New System.Drawing.Size(92, 19)
        Me.txtPARA_FORMAT.TabIndex = 28
        Me.txtPARA_FORMAT.Text = "#,##0.00"
        '
        'txtMIKTAR_FORMAT
        '
        Me.txtMIKTAR_FORMAT.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMIKTAR_FORMAT.Location = New System.Drawing.Point(79, 72)
        Me.txtMIKTAR_FORMAT.Name = "txtMIKTAR_FORMAT"
        Me.txtMIKTAR_FORMAT.Size = New System.Drawing.Size(92, 19)
        Me.txtMIKTAR_FORMAT.TabIndex = 29
        Me.txtMIKTAR_FORMAT.Text = "#,##0.00"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label26.Location = New System.Drawing.Point(1, 91)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(76, 16)
        Me.Label26.Text = "Para Format"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label25.Location = New System.Drawing.Point(1, 74)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(76, 16)
        Me.Label25.Text = "Miktar Format"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(3, 47)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 14)
        Me.Label7.Text = "Fiyat Tipi"
        '
        'cboVarsayilanFiyatTipi
        '
        Me.cboVarsayilanFiyatTipi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboVarsayilanFiyatTipi.Location = New System.Drawing.Point(59, 47)
        Me.cboVarsayilanFiyatTipi.Name = "cboVarsayilanFiyatTipi"
        Me.cboVarsayilanFiyatTipi.Size = New System.Drawing.Size(159, 19)
        Me.cboVarsayilanFiyatTipi.TabIndex = 24
        '
        'cboSATPLSKART
        '
        Me.cboSATPLSKART.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboSATPLSKART.Location = New System.Drawing.Point(59, 22)
        Me.cboSATPLSKART.Name = "cboSATPLSKART"
        Me.cboSATPLSKART.Size = New System.Drawing.Size(159, 19)
        Me.cboSATPLSKART.TabIndex = 21
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(3, 25)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(50, 16)
        Me.Label12.Text = "Personel"
        '
        'frmYerelAyarlar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(533, 492)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Controls.Add(Me.cmdKlavye)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmYerelAyarlar"
        Me.Text = "Yerel Ayarlar"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
