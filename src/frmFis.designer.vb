Partial Class frmFis
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnKaydet = New System.Windows.Forms.Button
        Me.btnVazgec = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.dtVadeTarihi = New System.Windows.Forms.DateTimePicker
        Me.Label47 = New System.Windows.Forms.Label
        Me.txtCARDOVKOD1 = New System.Windows.Forms.TextBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.dtTarih = New System.Windows.Forms.DateTimePicker
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtEVRAKNO3 = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtEVRAKNO2 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtEVRAKNO1 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboKarsiDepo = New System.Windows.Forms.ComboBox
        Me.lblKarsiDepo = New System.Windows.Forms.Label
        Me.cboDepo = New System.Windows.Forms.ComboBox
        Me.lblDepo = New System.Windows.Forms.Label
        Me.txtCARUNVAN = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnCariSelect = New System.Windows.Forms.Button
        Me.txtCARKOD = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.txtVERGIHESAPNO = New System.Windows.Forms.TextBox
        Me.txtVERGIDAIRE = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.txtAdresKod = New System.Windows.Forms.TextBox
        Me.btnAdresSelect = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtADRADRES1 = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtADRILCE = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtADRITEMNO = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtADRIL = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtADRADRES3 = New System.Windows.Forms.TextBox
        Me.txtADRULKE = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtADRPOSTAKOD = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtADRADRES2 = New System.Windows.Forms.TextBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.chkSIPFISKESINFLAG = New System.Windows.Forms.CheckBox
        Me.chkSIPFISKARSILAFLAG = New System.Windows.Forms.CheckBox
        Me.chkSIPFISREZERVFLAG = New System.Windows.Forms.CheckBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.lblKdvOncesiAraToplam = New System.Windows.Forms.Label
        Me.lblToplamMasraf = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.txtKDVORAN = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.panelGenelIskonto = New System.Windows.Forms.Panel
        Me.btnMasrafTutar1 = New System.Windows.Forms.Button
        Me.txtMasrafTutar1 = New System.Windows.Forms.TextBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.btnMasrafOran1 = New System.Windows.Forms.Button
        Me.txtMasrafOran1 = New System.Windows.Forms.TextBox
        Me.lblInd3 = New System.Windows.Forms.Label
        Me.btnIndirimTutar3 = New System.Windows.Forms.Button
        Me.txtIndirimTutar3 = New System.Windows.Forms.TextBox
        Me.btnIndirimOran3 = New System.Windows.Forms.Button
        Me.txtIndirimOran3 = New System.Windows.Forms.TextBox
        Me.lblInd2 = New System.Windows.Forms.Label
        Me.btnIndirimTutar2 = New System.Windows.Forms.Button
        Me.txtIndirimTutar2 = New System.Windows.Forms.TextBox
        Me.btnIndirimOran2 = New System.Windows.Forms.Button
        Me.txtIndirimOran2 = New System.Windows.Forms.TextBox
        Me.lblInd1 = New System.Windows.Forms.Label
        Me.btnIndirimTutar1 = New System.Windows.Forms.Button
        Me.txtIndirimTutar1 = New System.Windows.Forms.TextBox
        Me.btnIndirimOran1 = New System.Windows.Forms.Button
        Me.txtIndirimOran1 = New System.Windows.Forms.TextBox
        Me.chkKDVDahil = New System.Windows.Forms.CheckBox
        Me.lblGenelToplam = New System.Windows.Forms.Label
        Me.lblGenTop = New System.Windows.Forms.Label
        Me.lblKDVTutar = New System.Windows.Forms.Label
        Me.lblKdvTut = New System.Windows.Forms.Label
        Me.lblAraToplam = New System.Windows.Forms.Label
        Me.lblTopTut = New System.Windows.Forms.Label
        Me.lblToplamIndirim = New System.Windows.Forms.Label
        Me.lblTopInd = New System.Windows.Forms.Label
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.dgDetay = New System.Windows.Forms.DataGrid
        Me.chkCikar = New System.Windows.Forms.CheckBox
        Me.btnFaturaSec = New System.Windows.Forms.Button
        Me.lblKoliNo = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.lblAraToplam2 = New System.Windows.Forms.Label
        Me.lblTopTut2 = New System.Windows.Forms.Label
        Me.btnSatirDuzelt = New System.Windows.Forms.Button
        Me.lblGenelToplam2 = New System.Windows.Forms.Label
        Me.lblNetTut = New System.Windows.Forms.Label
        Me.lblToplamMiktar = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnSiparisSec = New System.Windows.Forms.Button
        Me.btnSec = New System.Windows.Forms.Button
        Me.btnBul = New System.Windows.Forms.Button
        Me.txtBarkod = New System.Windows.Forms.TextBox
        Me.btnKalemSil = New System.Windows.Forms.Button
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.lblToplamMiktar2 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.lblToplamMiktar3 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.txtACIKLAMA3 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtACIKLAMA2 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtACIKLAMA1 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.txtEdit = New System.Windows.Forms.TextBox
        Me.btnListeyeAktar = New System.Windows.Forms.Button
        Me.cmbOzelKod4 = New System.Windows.Forms.ComboBox
        Me.cmbOzelKod3 = New System.Windows.Forms.ComboBox
        Me.cmbOzelKod2 = New System.Windows.Forms.ComboBox
        Me.cmbOzelKod5 = New System.Windows.Forms.ComboBox
        Me.cmbOzelKod1 = New System.Windows.Forms.ComboBox
        Me.grList = New System.Windows.Forms.DataGrid
        Me.optCins = New System.Windows.Forms.RadioButton
        Me.optKod = New System.Windows.Forms.RadioButton
        Me.btnListele = New System.Windows.Forms.Button
        Me.txtKod = New System.Windows.Forms.TextBox
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblPersonel = New System.Windows.Forms.Label
        Me.lblPersonelX = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label45 = New System.Windows.Forms.Label
        Me.chkKasaKapali = New System.Windows.Forms.CheckBox
        Me.txtKASKOD = New System.Windows.Forms.TextBox
        Me.txtKASADI = New System.Windows.Forms.TextBox
        Me.btnKasaSelect = New System.Windows.Forms.Button
        Me.Label44 = New System.Windows.Forms.Label
        Me.cboFISOZELKOD3 = New System.Windows.Forms.ComboBox
        Me.cboFISOZELKOD2 = New System.Windows.Forms.ComboBox
        Me.cboFISOZELKOD1 = New System.Windows.Forms.ComboBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.btnInputPanel = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.btnKlavye = New System.Windows.Forms.Button
        Me.pnlStokDetay = New System.Windows.Forms.Panel
        Me.cmdKapat = New System.Windows.Forms.Button
        Me.lblSeriNo1 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.lblAciklama1 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.lblBarkod = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.lblStok = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.lblSiparisArti = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.lblIskontoDetay = New System.Windows.Forms.Label
        Me.Iskonto = New System.Windows.Forms.Label
        Me.lblTarih = New System.Windows.Forms.Label
        Me.lblRenkBeden = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.lblBakiye = New System.Windows.Forms.Label
        Me.lblSiparisEksi = New System.Windows.Forms.Label
        Me.lblTutar = New System.Windows.Forms.Label
        Me.lblBirimFiyat = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.lblSatirIndirimi = New System.Windows.Forms.Label
        Me.lblKdv = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.lblKodu = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.pnlWait = New System.Windows.Forms.Panel
        Me.Label19 = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuVazgec = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuKoliNoVer = New System.Windows.Forms.MenuItem
        Me.mnuDetay = New System.Windows.Forms.MenuItem
        Me.mnuEtiketYazdir = New System.Windows.Forms.MenuItem
        Me.mnuTopluEtiketYazdir = New System.Windows.Forms.MenuItem
        Me.mnuKoliNoArttir = New System.Windows.Forms.MenuItem
        Me.mnuTumSatirlariListele = New System.Windows.Forms.MenuItem
        Me.mnuGuncelle = New System.Windows.Forms.MenuItem
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.panelGenelIskonto.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlStokDetay.SuspendLayout()
        Me.pnlWait.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnKaydet
        '
        Me.btnKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKaydet.Location = New System.Drawing.Point(106, 229)
        Me.btnKaydet.Name = "btnKaydet"
        Me.btnKaydet.Size = New System.Drawing.Size(59, 24)
        Me.btnKaydet.TabIndex = 4
        Me.btnKaydet.Text = "Kaydet"
        '
        'btnVazgec
        '
        Me.btnVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnVazgec.Location = New System.Drawing.Point(172, 229)
        Me.btnVazgec.Name = "btnVazgec"
        Me.btnVazgec.Size = New System.Drawing.Size(59, 24)
        Me.btnVazgec.TabIndex = 3
        Me.btnVazgec.Text = "Vazgeç"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(0, 24)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(231, 206)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.dtVadeTarihi)
        Me.TabPage2.Controls.Add(Me.Label47)
        Me.TabPage2.Controls.Add(Me.txtCARDOVKOD1)
        Me.TabPage2.Controls.Add(Me.Label46)
        Me.TabPage2.Controls.Add(Me.dtTarih)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.txtEVRAKNO3)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.txtEVRAKNO2)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.txtEVRAKNO1)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.cboKarsiDepo)
        Me.TabPage2.Controls.Add(Me.lblKarsiDepo)
        Me.TabPage2.Controls.Add(Me.cboDepo)
        Me.TabPage2.Controls.Add(Me.lblDepo)
        Me.TabPage2.Controls.Add(Me.txtCARUNVAN)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.btnCariSelect)
        Me.TabPage2.Controls.Add(Me.txtCARKOD)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(223, 180)
        Me.TabPage2.Text = "Baslik Bilgi"
        '
        'dtVadeTarihi
        '
        Me.dtVadeTarihi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.dtVadeTarihi.Location = New System.Drawing.Point(64, 20)
        Me.dtVadeTarihi.Name = "dtVadeTarihi"
        Me.dtVadeTarihi.Size = New System.Drawing.Size(156, 20)
        Me.dtVadeTarihi.TabIndex = 48
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label47.Location = New System.Drawing.Point(2, 23)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(59, 17)
        Me.Label47.Text = "Vade Tarihi"
        '
        'txtCARDOVKOD1
        '
        Me.txtCARDOVKOD1.BackColor = System.Drawing.SystemColors.Control
        Me.txtCARDOVKOD1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARDOVKOD1.Location = New System.Drawing.Point(187, 158)
        Me.txtCARDOVKOD1.Name = "txtCARDOVKOD1"
        Me.txtCARDOVKOD1.ReadOnly = True
        Me.txtCARDOVKOD1.Size = New System.Drawing.Size(33, 19)
        Me.txtCARDOVKOD1.TabIndex = 37
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label46.Location = New System.Drawing.Point(187, 141)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(31, 14)
        Me.Label46.Text = "Döviz"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtTarih
        '
        Me.dtTarih.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.dtTarih.Location = New System.Drawing.Point(64, 0)
        Me.dtTarih.Name = "dtTarih"
        Me.dtTarih.Size = New System.Drawing.Size(156, 20)
        Me.dtTarih.TabIndex = 26
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(27, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 17)
        Me.Label5.Text = "Tarih"
        '
        'txtEVRAKNO3
        '
        Me.txtEVRAKNO3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEVRAKNO3.Location = New System.Drawing.Point(64, 158)
        Me.txtEVRAKNO3.Name = "txtEVRAKNO3"
        Me.txtEVRAKNO3.Size = New System.Drawing.Size(120, 19)
        Me.txtEVRAKNO3.TabIndex = 4
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.Location = New System.Drawing.Point(4, 159)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(57, 14)
        Me.Label13.Text = "Evrak No 3"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEVRAKNO2
        '
        Me.txtEVRAKNO2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEVRAKNO2.Location = New System.Drawing.Point(64, 138)
        Me.txtEVRAKNO2.Name = "txtEVRAKNO2"
        Me.txtEVRAKNO2.Size = New System.Drawing.Size(120, 19)
        Me.txtEVRAKNO2.TabIndex = 6
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(4, 140)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(57, 14)
        Me.Label11.Text = "Evrak No 2"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEVRAKNO1
        '
        Me.txtEVRAKNO1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEVRAKNO1.Location = New System.Drawing.Point(64, 118)
        Me.txtEVRAKNO1.Name = "txtEVRAKNO1"
        Me.txtEVRAKNO1.Size = New System.Drawing.Size(120, 19)
        Me.txtEVRAKNO1.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(4, 121)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(57, 14)
        Me.Label6.Text = "Evrak No 1"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboKarsiDepo
        '
        Me.cboKarsiDepo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboKarsiDepo.Location = New System.Drawing.Point(64, 98)
        Me.cboKarsiDepo.Name = "cboKarsiDepo"
        Me.cboKarsiDepo.Size = New System.Drawing.Size(156, 19)
        Me.cboKarsiDepo.TabIndex = 10
        Me.cboKarsiDepo.Visible = False
        '
        'lblKarsiDepo
        '
        Me.lblKarsiDepo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblKarsiDepo.Location = New System.Drawing.Point(4, 100)
        Me.lblKarsiDepo.Name = "lblKarsiDepo"
        Me.lblKarsiDepo.Size = New System.Drawing.Size(57, 17)
        Me.lblKarsiDepo.Text = "Karşı Depo"
        Me.lblKarsiDepo.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblKarsiDepo.Visible = False
        '
        'cboDepo
        '
        Me.cboDepo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboDepo.Location = New System.Drawing.Point(64, 78)
        Me.cboDepo.Name = "cboDepo"
        Me.cboDepo.Size = New System.Drawing.Size(156, 19)
        Me.cboDepo.TabIndex = 12
        '
        'lblDepo
        '
        Me.lblDepo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblDepo.Location = New System.Drawing.Point(4, 81)
        Me.lblDepo.Name = "lblDepo"
        Me.lblDepo.Size = New System.Drawing.Size(57, 14)
        Me.lblDepo.Text = "Depo"
        Me.lblDepo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCARUNVAN
        '
        Me.txtCARUNVAN.BackColor = System.Drawing.SystemColors.Control
        Me.txtCARUNVAN.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARUNVAN.Location = New System.Drawing.Point(64, 59)
        Me.txtCARUNVAN.Name = "txtCARUNVAN"
        Me.txtCARUNVAN.ReadOnly = True
        Me.txtCARUNVAN.Size = New System.Drawing.Size(156, 19)
        Me.txtCARUNVAN.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(20, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 15)
        Me.Label2.Text = "Ünvan"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnCariSelect
        '
        Me.btnCariSelect.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnCariSelect.Location = New System.Drawing.Point(189, 38)
        Me.btnCariSelect.Name = "btnCariSelect"
        Me.btnCariSelect.Size = New System.Drawing.Size(29, 21)
        Me.btnCariSelect.TabIndex = 16
        Me.btnCariSelect.Text = "..."
        '
        'txtCARKOD
        '
        Me.txtCARKOD.BackColor = System.Drawing.SystemColors.Control
        Me.txtCARKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARKOD.Location = New System.Drawing.Point(64, 40)
        Me.txtCARKOD.Name = "txtCARKOD"
        Me.txtCARKOD.ReadOnly = True
        Me.txtCARKOD.Size = New System.Drawing.Size(120, 19)
        Me.txtCARKOD.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(14, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 14)
        Me.Label1.Text = "Cari Kod"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.txtVERGIHESAPNO)
        Me.TabPage6.Controls.Add(Me.txtVERGIDAIRE)
        Me.TabPage6.Controls.Add(Me.Label10)
        Me.TabPage6.Controls.Add(Me.Label34)
        Me.TabPage6.Controls.Add(Me.txtAdresKod)
        Me.TabPage6.Controls.Add(Me.btnAdresSelect)
        Me.TabPage6.Controls.Add(Me.Label18)
        Me.TabPage6.Controls.Add(Me.txtADRADRES1)
        Me.TabPage6.Controls.Add(Me.Label17)
        Me.TabPage6.Controls.Add(Me.txtADRILCE)
        Me.TabPage6.Controls.Add(Me.Label16)
        Me.TabPage6.Controls.Add(Me.txtADRITEMNO)
        Me.TabPage6.Controls.Add(Me.Label14)
        Me.TabPage6.Controls.Add(Me.txtADRIL)
        Me.TabPage6.Controls.Add(Me.Label12)
        Me.TabPage6.Controls.Add(Me.txtADRADRES3)
        Me.TabPage6.Controls.Add(Me.txtADRULKE)
        Me.TabPage6.Controls.Add(Me.Label9)
        Me.TabPage6.Controls.Add(Me.txtADRPOSTAKOD)
        Me.TabPage6.Controls.Add(Me.Label7)
        Me.TabPage6.Controls.Add(Me.txtADRADRES2)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(223, 180)
        Me.TabPage6.Text = "Adr.Bilgi"
        '
        'txtVERGIHESAPNO
        '
        Me.txtVERGIHESAPNO.BackColor = System.Drawing.SystemColors.Control
        Me.txtVERGIHESAPNO.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtVERGIHESAPNO.Location = New System.Drawing.Point(77, 157)
        Me.txtVERGIHESAPNO.Name = "txtVERGIHESAPNO"
        Me.txtVERGIHESAPNO.ReadOnly = True
        Me.txtVERGIHESAPNO.Size = New System.Drawing.Size(142, 19)
        Me.txtVERGIHESAPNO.TabIndex = 30
        '
        'txtVERGIDAIRE
        '
        Me.txtVERGIDAIRE.BackColor = System.Drawing.SystemColors.Control
        Me.txtVERGIDAIRE.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtVERGIDAIRE.Location = New System.Drawing.Point(77, 138)
        Me.txtVERGIDAIRE.Name = "txtVERGIDAIRE"
        Me.txtVERGIDAIRE.ReadOnly = True
        Me.txtVERGIDAIRE.Size = New System.Drawing.Size(142, 19)
        Me.txtVERGIDAIRE.TabIndex = 29
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(3, 158)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(74, 15)
        Me.Label10.Text = "Vergi No"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label34.Location = New System.Drawing.Point(3, 21)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(71, 15)
        Me.Label34.Text = "Kod"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAdresKod
        '
        Me.txtAdresKod.BackColor = System.Drawing.SystemColors.Control
        Me.txtAdresKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtAdresKod.Location = New System.Drawing.Point(77, 21)
        Me.txtAdresKod.Name = "txtAdresKod"
        Me.txtAdresKod.ReadOnly = True
        Me.txtAdresKod.Size = New System.Drawing.Size(142, 19)
        Me.txtAdresKod.TabIndex = 18
        '
        'btnAdresSelect
        '
        Me.btnAdresSelect.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnAdresSelect.Location = New System.Drawing.Point(192, 2)
        Me.btnAdresSelect.Name = "btnAdresSelect"
        Me.btnAdresSelect.Size = New System.Drawing.Size(26, 20)
        Me.btnAdresSelect.TabIndex = 0
        Me.btnAdresSelect.Text = "..."
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label18.Location = New System.Drawing.Point(3, 40)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(71, 15)
        Me.Label18.Text = "Adres1"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtADRADRES1
        '
        Me.txtADRADRES1.BackColor = System.Drawing.SystemColors.Control
        Me.txtADRADRES1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRADRES1.Location = New System.Drawing.Point(77, 40)
        Me.txtADRADRES1.Name = "txtADRADRES1"
        Me.txtADRADRES1.ReadOnly = True
        Me.txtADRADRES1.Size = New System.Drawing.Size(142, 19)
        Me.txtADRADRES1.TabIndex = 2
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label17.Location = New System.Drawing.Point(0, 139)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(74, 15)
        Me.Label17.Text = "Vergi Dairesi"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtADRILCE
        '
        Me.txtADRILCE.BackColor = System.Drawing.SystemColors.Control
        Me.txtADRILCE.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRILCE.Location = New System.Drawing.Point(77, 116)
        Me.txtADRILCE.Name = "txtADRILCE"
        Me.txtADRILCE.ReadOnly = True
        Me.txtADRILCE.Size = New System.Drawing.Size(75, 19)
        Me.txtADRILCE.TabIndex = 4
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label16.Location = New System.Drawing.Point(3, 4)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(71, 15)
        Me.Label16.Text = "Adres Tipi"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtADRITEMNO
        '
        Me.txtADRITEMNO.BackColor = System.Drawing.SystemColors.Control
        Me.txtADRITEMNO.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRITEMNO.Location = New System.Drawing.Point(77, 2)
        Me.txtADRITEMNO.Name = "txtADRITEMNO"
        Me.txtADRITEMNO.ReadOnly = True
        Me.txtADRITEMNO.Size = New System.Drawing.Size(111, 19)
        Me.txtADRITEMNO.TabIndex = 6
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.Location = New System.Drawing.Point(3, 116)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(71, 15)
        Me.Label14.Text = "İlçe/İl"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtADRIL
        '
        Me.txtADRIL.BackColor = System.Drawing.SystemColors.Control
        Me.txtADRIL.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRIL.Location = New System.Drawing.Point(152, 116)
        Me.txtADRIL.Name = "txtADRIL"
        Me.txtADRIL.ReadOnly = True
        Me.txtADRIL.Size = New System.Drawing.Size(67, 19)
        Me.txtADRIL.TabIndex = 8
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(3, 78)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(71, 15)
        Me.Label12.Text = "Adres3"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtADRADRES3
        '
        Me.txtADRADRES3.BackColor = System.Drawing.SystemColors.Control
        Me.txtADRADRES3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRADRES3.Location = New System.Drawing.Point(77, 78)
        Me.txtADRADRES3.Name = "txtADRADRES3"
        Me.txtADRADRES3.ReadOnly = True
        Me.txtADRADRES3.Size = New System.Drawing.Size(142, 19)
        Me.txtADRADRES3.TabIndex = 10
        '
        'txtADRULKE
        '
        Me.txtADRULKE.BackColor = System.Drawing.SystemColors.Control
        Me.txtADRULKE.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRULKE.Location = New System.Drawing.Point(152, 97)
        Me.txtADRULKE.Name = "txtADRULKE"
        Me.txtADRULKE.ReadOnly = True
        Me.txtADRULKE.Size = New System.Drawing.Size(67, 19)
        Me.txtADRULKE.TabIndex = 12
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(0, 98)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(75, 15)
        Me.Label9.Text = "Pos.Kodu/Ülke"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtADRPOSTAKOD
        '
        Me.txtADRPOSTAKOD.BackColor = System.Drawing.SystemColors.Control
        Me.txtADRPOSTAKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRPOSTAKOD.Location = New System.Drawing.Point(77, 97)
        Me.txtADRPOSTAKOD.Name = "txtADRPOSTAKOD"
        Me.txtADRPOSTAKOD.ReadOnly = True
        Me.txtADRPOSTAKOD.Size = New System.Drawing.Size(75, 19)
        Me.txtADRPOSTAKOD.TabIndex = 14
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(3, 59)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 15)
        Me.Label7.Text = "Adres2"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtADRADRES2
        '
        Me.txtADRADRES2.BackColor = System.Drawing.SystemColors.Control
        Me.txtADRADRES2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRADRES2.Location = New System.Drawing.Point(77, 59)
        Me.txtADRADRES2.Name = "txtADRADRES2"
        Me.txtADRADRES2.ReadOnly = True
        Me.txtADRADRES2.Size = New System.Drawing.Size(142, 19)
        Me.txtADRADRES2.TabIndex = 16
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.chkSIPFISKESINFLAG)
        Me.TabPage4.Controls.Add(Me.chkSIPFISKARSILAFLAG)
        Me.TabPage4.Controls.Add(Me.chkSIPFISREZERVFLAG)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(223, 180)
        Me.TabPage4.Text = "Sip. Bilgi"
        '
        'chkSIPFISKESINFLAG
        '
        Me.chkSIPFISKESINFLAG.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSIPFISKESINFLAG.Location = New System.Drawing.Point(12, 48)
        Me.chkSIPFISKESINFLAG.Name = "chkSIPFISKESINFLAG"
        Me.chkSIPFISKESINFLAG.Size = New System.Drawing.Size(152, 16)
        Me.chkSIPFISKESINFLAG.TabIndex = 0
        Me.chkSIPFISKESINFLAG.Text = "Kesin Sipariş"
        '
        'chkSIPFISKARSILAFLAG
        '
        Me.chkSIPFISKARSILAFLAG.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSIPFISKARSILAFLAG.Location = New System.Drawing.Point(12, 28)
        Me.chkSIPFISKARSILAFLAG.Name = "chkSIPFISKARSILAFLAG"
        Me.chkSIPFISKARSILAFLAG.Size = New System.Drawing.Size(152, 16)
        Me.chkSIPFISKARSILAFLAG.TabIndex = 1
        Me.chkSIPFISKARSILAFLAG.Text = "Teslimatta Karşıla"
        '
        'chkSIPFISREZERVFLAG
        '
        Me.chkSIPFISREZERVFLAG.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSIPFISREZERVFLAG.Location = New System.Drawing.Point(12, 8)
        Me.chkSIPFISREZERVFLAG.Name = "chkSIPFISREZERVFLAG"
        Me.chkSIPFISREZERVFLAG.Size = New System.Drawing.Size(152, 16)
        Me.chkSIPFISREZERVFLAG.TabIndex = 2
        Me.chkSIPFISREZERVFLAG.Text = "Rezerve Ayırma"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.lblKdvOncesiAraToplam)
        Me.TabPage3.Controls.Add(Me.lblToplamMasraf)
        Me.TabPage3.Controls.Add(Me.Label49)
        Me.TabPage3.Controls.Add(Me.Label39)
        Me.TabPage3.Controls.Add(Me.txtKDVORAN)
        Me.TabPage3.Controls.Add(Me.Label35)
        Me.TabPage3.Controls.Add(Me.panelGenelIskonto)
        Me.TabPage3.Controls.Add(Me.chkKDVDahil)
        Me.TabPage3.Controls.Add(Me.lblGenelToplam)
        Me.TabPage3.Controls.Add(Me.lblGenTop)
        Me.TabPage3.Controls.Add(Me.lblKDVTutar)
        Me.TabPage3.Controls.Add(Me.lblKdvTut)
        Me.TabPage3.Controls.Add(Me.lblAraToplam)
        Me.TabPage3.Controls.Add(Me.lblTopTut)
        Me.TabPage3.Controls.Add(Me.lblToplamIndirim)
        Me.TabPage3.Controls.Add(Me.lblTopInd)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(223, 180)
        Me.TabPage3.Text = "Dip Toplamlar"
        '
        'lblKdvOncesiAraToplam
        '
        Me.lblKdvOncesiAraToplam.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblKdvOncesiAraToplam.Location = New System.Drawing.Point(95, 139)
        Me.lblKdvOncesiAraToplam.Name = "lblKdvOncesiAraToplam"
        Me.lblKdvOncesiAraToplam.Size = New System.Drawing.Size(125, 15)
        Me.lblKdvOncesiAraToplam.Text = "0"
        Me.lblKdvOncesiAraToplam.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblToplamMasraf
        '
        Me.lblToplamMasraf.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblToplamMasraf.Location = New System.Drawing.Point(95, 127)
        Me.lblToplamMasraf.Name = "lblToplamMasraf"
        Me.lblToplamMasraf.Size = New System.Drawing.Size(125, 15)
        Me.lblToplamMasraf.Text = "0"
        Me.lblToplamMasraf.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label49.Location = New System.Drawing.Point(4, 139)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(88, 15)
        Me.Label49.Text = "Ara Toplam"
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label39.Location = New System.Drawing.Point(4, 127)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(88, 15)
        Me.Label39.Text = "Toplam Masraf"
        '
        'txtKDVORAN
        '
        Me.txtKDVORAN.AcceptsReturn = True
        Me.txtKDVORAN.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKDVORAN.Location = New System.Drawing.Point(173, 0)
        Me.txtKDVORAN.Name = "txtKDVORAN"
        Me.txtKDVORAN.Size = New System.Drawing.Size(44, 19)
        Me.txtKDVORAN.TabIndex = 13
        Me.txtKDVORAN.Text = "0"
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label35.Location = New System.Drawing.Point(103, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(68, 16)
        Me.Label35.Text = "KDV oran"
        '
        'panelGenelIskonto
        '
        Me.panelGenelIskonto.Controls.Add(Me.btnMasrafTutar1)
        Me.panelGenelIskonto.Controls.Add(Me.txtMasrafTutar1)
        Me.panelGenelIskonto.Controls.Add(Me.Label37)
        Me.panelGenelIskonto.Controls.Add(Me.btnMasrafOran1)
        Me.panelGenelIskonto.Controls.Add(Me.txtMasrafOran1)
        Me.panelGenelIskonto.Controls.Add(Me.lblInd3)
        Me.panelGenelIskonto.Controls.Add(Me.btnIndirimTutar3)
        Me.panelGenelIskonto.Controls.Add(Me.txtIndirimTutar3)
        Me.panelGenelIskonto.Controls.Add(Me.btnIndirimOran3)
        Me.panelGenelIskonto.Controls.Add(Me.txtIndirimOran3)
        Me.panelGenelIskonto.Controls.Add(Me.lblInd2)
        Me.panelGenelIskonto.Controls.Add(Me.btnIndirimTutar2)
        Me.panelGenelIskonto.Controls.Add(Me.txtIndirimTutar2)
        Me.panelGenelIskonto.Controls.Add(Me.btnIndirimOran2)
        Me.panelGenelIskonto.Controls.Add(Me.txtIndirimOran2)
        Me.panelGenelIskonto.Controls.Add(Me.lblInd1)
        Me.panelGenelIskonto.Controls.Add(Me.btnIndirimTutar1)
        Me.panelGenelIskonto.Controls.Add(Me.txtIndirimTutar1)
        Me.panelGenelIskonto.Controls.Add(Me.btnIndirimOran1)
        Me.panelGenelIskonto.Controls.Add(Me.txtIndirimOran1)
        Me.panelGenelIskonto.Location = New System.Drawing.Point(3, 19)
        Me.panelGenelIskonto.Name = "panelGenelIskonto"
        Me.panelGenelIskonto.Size = New System.Drawing.Size(219, 78)
        '
        'btnMasrafTutar1
        '
        Me.btnMasrafTutar1.Enabled = False
        Me.btnMasrafTutar1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnMasrafTutar1.Location = New System.Drawing.Point(118, 57)
        Me.btnMasrafTutar1.Name = "btnMasrafTutar1"
        Me.btnMasrafTutar1.Size = New System.Drawing.Size(48, 20)
        Me.btnMasrafTutar1.TabIndex = 19
        Me.btnMasrafTutar1.Text = "M.Tut"
        '
        'txtMasrafTutar1
        '
        Me.txtMasrafTutar1.AcceptsReturn = True
        Me.txtMasrafTutar1.Enabled = False
        Me.txtMasrafTutar1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMasrafTutar1.Location = New System.Drawing.Point(170, 57)
        Me.txtMasrafTutar1.Name = "txtMasrafTutar1"
        Me.txtMasrafTutar1.Size = New System.Drawing.Size(44, 19)
        Me.txtMasrafTutar1.TabIndex = 20
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label37.Location = New System.Drawing.Point(2, 57)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(16, 16)
        Me.Label37.Text = "1"
        '
        'btnMasrafOran1
        '
        Me.btnMasrafOran1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnMasrafOran1.Location = New System.Drawing.Point(22, 57)
        Me.btnMasrafOran1.Name = "btnMasrafOran1"
        Me.btnMasrafOran1.Size = New System.Drawing.Size(52, 20)
        Me.btnMasrafOran1.TabIndex = 16
        Me.btnMasrafOran1.Text = "Mas (%) "
        '
        'txtMasrafOran1
        '
        Me.txtMasrafOran1.AcceptsReturn = True
        Me.txtMasrafOran1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMasrafOran1.Location = New System.Drawing.Point(78, 57)
        Me.txtMasrafOran1.Name = "txtMasrafOran1"
        Me.txtMasrafOran1.Size = New System.Drawing.Size(36, 19)
        Me.txtMasrafOran1.TabIndex = 17
        '
        'lblInd3
        '
        Me.lblInd3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblInd3.Location = New System.Drawing.Point(2, 38)
        Me.lblInd3.Name = "lblInd3"
        Me.lblInd3.Size = New System.Drawing.Size(16, 16)
        Me.lblInd3.Text = "3"
        '
        'btnIndirimTutar3
        '
        Me.btnIndirimTutar3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnIndirimTutar3.Location = New System.Drawing.Point(118, 38)
        Me.btnIndirimTutar3.Name = "btnIndirimTutar3"
        Me.btnIndirimTutar3.Size = New System.Drawing.Size(48, 20)
        Me.btnIndirimTutar3.TabIndex = 1
        Me.btnIndirimTutar3.Text = "İ.Tut"
        '
        'txtIndirimTutar3
        '
        Me.txtIndirimTutar3.AcceptsReturn = True
        Me.txtIndirimTutar3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirimTutar3.Location = New System.Drawing.Point(170, 38)
        Me.txtIndirimTutar3.Name = "txtIndirimTutar3"
        Me.txtIndirimTutar3.Size = New System.Drawing.Size(44, 19)
        Me.txtIndirimTutar3.TabIndex = 2
        '
        'btnIndirimOran3
        '
        Me.btnIndirimOran3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnIndirimOran3.Location = New System.Drawing.Point(22, 38)
        Me.btnIndirimOran3.Name = "btnIndirimOran3"
        Me.btnIndirimOran3.Size = New System.Drawing.Size(52, 20)
        Me.btnIndirimOran3.TabIndex = 3
        Me.btnIndirimOran3.Text = "İnd (%) "
        '
        'txtIndirimOran3
        '
        Me.txtIndirimOran3.AcceptsReturn = True
        Me.txtIndirimOran3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirimOran3.Location = New System.Drawing.Point(78, 38)
        Me.txtIndirimOran3.Name = "txtIndirimOran3"
        Me.txtIndirimOran3.Size = New System.Drawing.Size(36, 19)
        Me.txtIndirimOran3.TabIndex = 4
        '
        'lblInd2
        '
        Me.lblInd2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblInd2.Location = New System.Drawing.Point(2, 22)
        Me.lblInd2.Name = "lblInd2"
        Me.lblInd2.Size = New System.Drawing.Size(16, 16)
        Me.lblInd2.Text = "2"
        '
        'btnIndirimTutar2
        '
        Me.btnIndirimTutar2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnIndirimTutar2.Location = New System.Drawing.Point(118, 19)
        Me.btnIndirimTutar2.Name = "btnIndirimTutar2"
        Me.btnIndirimTutar2.Size = New System.Drawing.Size(48, 20)
        Me.btnIndirimTutar2.TabIndex = 6
        Me.btnIndirimTutar2.Text = "İ.Tut"
        '
        'txtIndirimTutar2
        '
        Me.txtIndirimTutar2.AcceptsReturn = True
        Me.txtIndirimTutar2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirimTutar2.Location = New System.Drawing.Point(170, 19)
        Me.txtIndirimTutar2.Name = "txtIndirimTutar2"
        Me.txtIndirimTutar2.Size = New System.Drawing.Size(44, 19)
        Me.txtIndirimTutar2.TabIndex = 7
        '
        'btnIndirimOran2
        '
        Me.btnIndirimOran2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnIndirimOran2.Location = New System.Drawing.Point(22, 19)
        Me.btnIndirimOran2.Name = "btnIndirimOran2"
        Me.btnIndirimOran2.Size = New System.Drawing.Size(52, 20)
        Me.btnIndirimOran2.TabIndex = 8
        Me.btnIndirimOran2.Text = "İnd (%) "
        '
        'txtIndirimOran2
        '
        Me.txtIndirimOran2.AcceptsReturn = True
        Me.txtIndirimOran2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirimOran2.Location = New System.Drawing.Point(78, 19)
        Me.txtIndirimOran2.Name = "txtIndirimOran2"
        Me.txtIndirimOran2.Size = New System.Drawing.Size(36, 19)
        Me.txtIndirimOran2.TabIndex = 9
        '
        'lblInd1
        '
        Me.lblInd1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblInd1.Location = New System.Drawing.Point(2, 6)
        Me.lblInd1.Name = "lblInd1"
        Me.lblInd1.Size = New System.Drawing.Size(16, 16)
        Me.lblInd1.Text = "1"
        '
        'btnIndirimTutar1
        '
        Me.btnIndirimTutar1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnIndirimTutar1.Location = New System.Drawing.Point(118, 0)
        Me.btnIndirimTutar1.Name = "btnIndirimTutar1"
        Me.btnIndirimTutar1.Size = New System.Drawing.Size(48, 20)
        Me.btnIndirimTutar1.TabIndex = 11
        Me.btnIndirimTutar1.Text = "İ.Tut"
        '
        'txtIndirimTutar1
        '
        Me.txtIndirimTutar1.AcceptsReturn = True
        Me.txtIndirimTutar1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirimTutar1.Location = New System.Drawing.Point(170, 0)
        Me.txtIndirimTutar1.Name = "txtIndirimTutar1"
        Me.txtIndirimTutar1.Size = New System.Drawing.Size(44, 19)
        Me.txtIndirimTutar1.TabIndex = 12
        '
        'btnIndirimOran1
        '
        Me.btnIndirimOran1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnIndirimOran1.Location = New System.Drawing.Point(22, 0)
        Me.btnIndirimOran1.Name = "btnIndirimOran1"
        Me.btnIndirimOran1.Size = New System.Drawing.Size(52, 20)
        Me.btnIndirimOran1.TabIndex = 13
        Me.btnIndirimOran1.Text = "İnd (%) "
        '
        'txtIndirimOran1
        '
        Me.txtIndirimOran1.AcceptsReturn = True
        Me.txtIndirimOran1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirimOran1.Location = New System.Drawing.Point(78, 0)
        Me.txtIndirimOran1.Name = "txtIndirimOran1"
        Me.txtIndirimOran1.Size = New System.Drawing.Size(36, 19)
        Me.txtIndirimOran1.TabIndex = 14
        '
        'chkKDVDahil
        '
        Me.chkKDVDahil.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkKDVDahil.Location = New System.Drawing.Point(5, 0)
        Me.chkKDVDahil.Name = "chkKDVDahil"
        Me.chkKDVDahil.Size = New System.Drawing.Size(92, 16)
        Me.chkKDVDahil.TabIndex = 1
        Me.chkKDVDahil.Text = "KDV Dahil"
        '
        'lblGenelToplam
        '
        Me.lblGenelToplam.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblGenelToplam.Location = New System.Drawing.Point(95, 167)
        Me.lblGenelToplam.Name = "lblGenelToplam"
        Me.lblGenelToplam.Size = New System.Drawing.Size(125, 15)
        Me.lblGenelToplam.Text = "0"
        Me.lblGenelToplam.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblGenTop
        '
        Me.lblGenTop.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblGenTop.Location = New System.Drawing.Point(4, 167)
        Me.lblGenTop.Name = "lblGenTop"
        Me.lblGenTop.Size = New System.Drawing.Size(88, 15)
        Me.lblGenTop.Text = "Genel Toplam"
        '
        'lblKDVTutar
        '
        Me.lblKDVTutar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblKDVTutar.Location = New System.Drawing.Point(95, 152)
        Me.lblKDVTutar.Name = "lblKDVTutar"
        Me.lblKDVTutar.Size = New System.Drawing.Size(125, 15)
        Me.lblKDVTutar.Text = "0"
        Me.lblKDVTutar.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblKdvTut
        '
        Me.lblKdvTut.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblKdvTut.Location = New System.Drawing.Point(4, 152)
        Me.lblKdvTut.Name = "lblKdvTut"
        Me.lblKdvTut.Size = New System.Drawing.Size(88, 15)
        Me.lblKdvTut.Text = "KDV Tutar"
        '
        'lblAraToplam
        '
        Me.lblAraToplam.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblAraToplam.Location = New System.Drawing.Point(95, 99)
        Me.lblAraToplam.Name = "lblAraToplam"
        Me.lblAraToplam.Size = New System.Drawing.Size(125, 15)
        Me.lblAraToplam.Text = "0"
        Me.lblAraToplam.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTopTut
        '
        Me.lblTopTut.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblTopTut.Location = New System.Drawing.Point(4, 99)
        Me.lblTopTut.Name = "lblTopTut"
        Me.lblTopTut.Size = New System.Drawing.Size(88, 15)
        Me.lblTopTut.Text = "Toplam Tutar"
        '
        'lblToplamIndirim
        '
        Me.lblToplamIndirim.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblToplamIndirim.Location = New System.Drawing.Point(95, 114)
        Me.lblToplamIndirim.Name = "lblToplamIndirim"
        Me.lblToplamIndirim.Size = New System.Drawing.Size(125, 15)
        Me.lblToplamIndirim.Text = "0"
        Me.lblToplamIndirim.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTopInd
        '
        Me.lblTopInd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblTopInd.Location = New System.Drawing.Point(4, 114)
        Me.lblTopInd.Name = "lblTopInd"
        Me.lblTopInd.Size = New System.Drawing.Size(88, 15)
        Me.lblTopInd.Text = "Toplam İndirim"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.dgDetay)
        Me.TabPage1.Controls.Add(Me.chkCikar)
        Me.TabPage1.Controls.Add(Me.btnFaturaSec)
        Me.TabPage1.Controls.Add(Me.lblKoliNo)
        Me.TabPage1.Controls.Add(Me.Label36)
        Me.TabPage1.Controls.Add(Me.lblAraToplam2)
        Me.TabPage1.Controls.Add(Me.lblTopTut2)
        Me.TabPage1.Controls.Add(Me.btnSatirDuzelt)
        Me.TabPage1.Controls.Add(Me.lblGenelToplam2)
        Me.TabPage1.Controls.Add(Me.lblNetTut)
        Me.TabPage1.Controls.Add(Me.lblToplamMiktar)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.btnSiparisSec)
        Me.TabPage1.Controls.Add(Me.btnSec)
        Me.TabPage1.Controls.Add(Me.btnBul)
        Me.TabPage1.Controls.Add(Me.txtBarkod)
        Me.TabPage1.Controls.Add(Me.btnKalemSil)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(223, 180)
        Me.TabPage1.Text = "Hareket"
        '
        'dgDetay
        '
        Me.dgDetay.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgDetay.Location = New System.Drawing.Point(0, 26)
        Me.dgDetay.Name = "dgDetay"
        Me.dgDetay.Size = New System.Drawing.Size(222, 89)
        Me.dgDetay.TabIndex = 99
        '
        'chkCikar
        '
        Me.chkCikar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkCikar.Location = New System.Drawing.Point(2, 159)
        Me.chkCikar.Name = "chkCikar"
        Me.chkCikar.Size = New System.Drawing.Size(51, 16)
        Me.chkCikar.TabIndex = 23
        Me.chkCikar.Text = "Çıkar"
        Me.chkCikar.Visible = False
        '
        'btnFaturaSec
        '
        Me.btnFaturaSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnFaturaSec.Location = New System.Drawing.Point(2, 157)
        Me.btnFaturaSec.Name = "btnFaturaSec"
        Me.btnFaturaSec.Size = New System.Drawing.Size(47, 20)
        Me.btnFaturaSec.TabIndex = 14
        Me.btnFaturaSec.Text = "F.Seç"
        Me.btnFaturaSec.Visible = False
        '
        'lblKoliNo
        '
        Me.lblKoliNo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblKoliNo.Location = New System.Drawing.Point(92, 161)
        Me.lblKoliNo.Name = "lblKoliNo"
        Me.lblKoliNo.Size = New System.Drawing.Size(20, 16)
        Me.lblKoliNo.Text = "12"
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label36.Location = New System.Drawing.Point(53, 161)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(40, 16)
        Me.Label36.Text = "Koli No:"
        '
        'lblAraToplam2
        '
        Me.lblAraToplam2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblAraToplam2.Location = New System.Drawing.Point(146, 122)
        Me.lblAraToplam2.Name = "lblAraToplam2"
        Me.lblAraToplam2.Size = New System.Drawing.Size(72, 15)
        Me.lblAraToplam2.Text = "0"
        Me.lblAraToplam2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTopTut2
        '
        Me.lblTopTut2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblTopTut2.Location = New System.Drawing.Point(102, 122)
        Me.lblTopTut2.Name = "lblTopTut2"
        Me.lblTopTut2.Size = New System.Drawing.Size(45, 15)
        Me.lblTopTut2.Text = "Top Tut."
        '
        'btnSatirDuzelt
        '
        Me.btnSatirDuzelt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSatirDuzelt.Location = New System.Drawing.Point(53, 117)
        Me.btnSatirDuzelt.Name = "btnSatirDuzelt"
        Me.btnSatirDuzelt.Size = New System.Drawing.Size(44, 20)
        Me.btnSatirDuzelt.TabIndex = 3
        Me.btnSatirDuzelt.Text = "Düzelt"
        '
        'lblGenelToplam2
        '
        Me.lblGenelToplam2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblGenelToplam2.Location = New System.Drawing.Point(146, 142)
        Me.lblGenelToplam2.Name = "lblGenelToplam2"
        Me.lblGenelToplam2.Size = New System.Drawing.Size(72, 15)
        Me.lblGenelToplam2.Text = "0"
        Me.lblGenelToplam2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNetTut
        '
        Me.lblNetTut.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblNetTut.Location = New System.Drawing.Point(102, 141)
        Me.lblNetTut.Name = "lblNetTut"
        Me.lblNetTut.Size = New System.Drawing.Size(45, 15)
        Me.lblNetTut.Text = "Net Tut."
        '
        'lblToplamMiktar
        '
        Me.lblToplamMiktar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblToplamMiktar.Location = New System.Drawing.Point(168, 162)
        Me.lblToplamMiktar.Name = "lblToplamMiktar"
        Me.lblToplamMiktar.Size = New System.Drawing.Size(50, 15)
        Me.lblToplamMiktar.Text = "0"
        Me.lblToplamMiktar.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(117, 160)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 15)
        Me.Label4.Text = "T. Miktar"
        '
        'btnSiparisSec
        '
        Me.btnSiparisSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSiparisSec.Location = New System.Drawing.Point(2, 136)
        Me.btnSiparisSec.Name = "btnSiparisSec"
        Me.btnSiparisSec.Size = New System.Drawing.Size(95, 20)
        Me.btnSiparisSec.TabIndex = 8
        Me.btnSiparisSec.Text = "(+)Sipariş Seç"
        Me.btnSiparisSec.Visible = False
        '
        'btnSec
        '
        Me.btnSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSec.Location = New System.Drawing.Point(184, 2)
        Me.btnSec.Name = "btnSec"
        Me.btnSec.Size = New System.Drawing.Size(34, 20)
        Me.btnSec.TabIndex = 9
        Me.btnSec.Text = "(+)"
        '
        'btnBul
        '
        Me.btnBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnBul.Location = New System.Drawing.Point(138, 2)
        Me.btnBul.Name = "btnBul"
        Me.btnBul.Size = New System.Drawing.Size(40, 20)
        Me.btnBul.TabIndex = 10
        Me.btnBul.Text = "Bul"
        '
        'txtBarkod
        '
        Me.txtBarkod.Location = New System.Drawing.Point(3, 2)
        Me.txtBarkod.Name = "txtBarkod"
        Me.txtBarkod.Size = New System.Drawing.Size(126, 23)
        Me.txtBarkod.TabIndex = 11
        '
        'btnKalemSil
        '
        Me.btnKalemSil.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKalemSil.Location = New System.Drawing.Point(2, 117)
        Me.btnKalemSil.Name = "btnKalemSil"
        Me.btnKalemSil.Size = New System.Drawing.Size(47, 20)
        Me.btnKalemSil.TabIndex = 13
        Me.btnKalemSil.Text = "Satır Sil"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.lblToplamMiktar2)
        Me.TabPage5.Controls.Add(Me.Label41)
        Me.TabPage5.Controls.Add(Me.lblToplamMiktar3)
        Me.TabPage5.Controls.Add(Me.Label40)
        Me.TabPage5.Controls.Add(Me.txtACIKLAMA3)
        Me.TabPage5.Controls.Add(Me.Label3)
        Me.TabPage5.Controls.Add(Me.txtACIKLAMA2)
        Me.TabPage5.Controls.Add(Me.Label8)
        Me.TabPage5.Controls.Add(Me.txtACIKLAMA1)
        Me.TabPage5.Controls.Add(Me.Label15)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(223, 180)
        Me.TabPage5.Text = "Açıklama"
        '
        'lblToplamMiktar2
        '
        Me.lblToplamMiktar2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblToplamMiktar2.Location = New System.Drawing.Point(73, 83)
        Me.lblToplamMiktar2.Name = "lblToplamMiktar2"
        Me.lblToplamMiktar2.Size = New System.Drawing.Size(144, 15)
        Me.lblToplamMiktar2.Text = "0"
        Me.lblToplamMiktar2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label41.Location = New System.Drawing.Point(13, 83)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(56, 15)
        Me.Label41.Text = "T. Miktar 2"
        '
        'lblToplamMiktar3
        '
        Me.lblToplamMiktar3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblToplamMiktar3.Location = New System.Drawing.Point(73, 106)
        Me.lblToplamMiktar3.Name = "lblToplamMiktar3"
        Me.lblToplamMiktar3.Size = New System.Drawing.Size(144, 15)
        Me.lblToplamMiktar3.Text = "0"
        Me.lblToplamMiktar3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label40.Location = New System.Drawing.Point(13, 106)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(56, 15)
        Me.Label40.Text = "T. Miktar 3"
        '
        'txtACIKLAMA3
        '
        Me.txtACIKLAMA3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtACIKLAMA3.Location = New System.Drawing.Point(73, 56)
        Me.txtACIKLAMA3.MaxLength = 80
        Me.txtACIKLAMA3.Name = "txtACIKLAMA3"
        Me.txtACIKLAMA3.Size = New System.Drawing.Size(144, 19)
        Me.txtACIKLAMA3.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(5, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 14)
        Me.Label3.Text = "Açıklama 3"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtACIKLAMA2
        '
        Me.txtACIKLAMA2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtACIKLAMA2.Location = New System.Drawing.Point(73, 32)
        Me.txtACIKLAMA2.MaxLength = 80
        Me.txtACIKLAMA2.Name = "txtACIKLAMA2"
        Me.txtACIKLAMA2.Size = New System.Drawing.Size(144, 19)
        Me.txtACIKLAMA2.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(5, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 14)
        Me.Label8.Text = "Açıklama 2"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtACIKLAMA1
        '
        Me.txtACIKLAMA1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtACIKLAMA1.Location = New System.Drawing.Point(73, 8)
        Me.txtACIKLAMA1.MaxLength = 80
        Me.txtACIKLAMA1.Name = "txtACIKLAMA1"
        Me.txtACIKLAMA1.Size = New System.Drawing.Size(144, 19)
        Me.txtACIKLAMA1.TabIndex = 4
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label15.Location = New System.Drawing.Point(5, 8)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 14)
        Me.Label15.Text = "Açıklama 1"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.txtEdit)
        Me.TabPage7.Controls.Add(Me.btnListeyeAktar)
        Me.TabPage7.Controls.Add(Me.cmbOzelKod4)
        Me.TabPage7.Controls.Add(Me.cmbOzelKod3)
        Me.TabPage7.Controls.Add(Me.cmbOzelKod2)
        Me.TabPage7.Controls.Add(Me.cmbOzelKod5)
        Me.TabPage7.Controls.Add(Me.cmbOzelKod1)
        Me.TabPage7.Controls.Add(Me.grList)
        Me.TabPage7.Controls.Add(Me.optCins)
        Me.TabPage7.Controls.Add(Me.optKod)
        Me.TabPage7.Controls.Add(Me.btnListele)
        Me.TabPage7.Controls.Add(Me.txtKod)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(223, 180)
        Me.TabPage7.Text = "Liste"
        '
        'txtEdit
        '
        Me.txtEdit.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEdit.Location = New System.Drawing.Point(61, 89)
        Me.txtEdit.Name = "txtEdit"
        Me.txtEdit.Size = New System.Drawing.Size(100, 19)
        Me.txtEdit.TabIndex = 22
        Me.txtEdit.Visible = False
        '
        'btnListeyeAktar
        '
        Me.btnListeyeAktar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnListeyeAktar.Location = New System.Drawing.Point(2, 162)
        Me.btnListeyeAktar.Name = "btnListeyeAktar"
        Me.btnListeyeAktar.Size = New System.Drawing.Size(221, 19)
        Me.btnListeyeAktar.TabIndex = 21
        Me.btnListeyeAktar.Text = "Listeye Aktar >>>"
        '
        'cmbOzelKod4
        '
        Me.cmbOzelKod4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmbOzelKod4.Location = New System.Drawing.Point(118, 24)
        Me.cmbOzelKod4.Name = "cmbOzelKod4"
        Me.cmbOzelKod4.Size = New System.Drawing.Size(105, 19)
        Me.cmbOzelKod4.TabIndex = 11
        '
        'cmbOzelKod3
        '
        Me.cmbOzelKod3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmbOzelKod3.Location = New System.Drawing.Point(118, 3)
        Me.cmbOzelKod3.Name = "cmbOzelKod3"
        Me.cmbOzelKod3.Size = New System.Drawing.Size(105, 19)
        Me.cmbOzelKod3.TabIndex = 12
        '
        'cmbOzelKod2
        '
        Me.cmbOzelKod2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmbOzelKod2.Location = New System.Drawing.Point(4, 24)
        Me.cmbOzelKod2.Name = "cmbOzelKod2"
        Me.cmbOzelKod2.Size = New System.Drawing.Size(106, 19)
        Me.cmbOzelKod2.TabIndex = 13
        '
        'cmbOzelKod5
        '
        Me.cmbOzelKod5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmbOzelKod5.Location = New System.Drawing.Point(118, 45)
        Me.cmbOzelKod5.Name = "cmbOzelKod5"
        Me.cmbOzelKod5.Size = New System.Drawing.Size(105, 19)
        Me.cmbOzelKod5.TabIndex = 14
        '
        'cmbOzelKod1
        '
        Me.cmbOzelKod1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmbOzelKod1.Location = New System.Drawing.Point(4, 3)
        Me.cmbOzelKod1.Name = "cmbOzelKod1"
        Me.cmbOzelKod1.Size = New System.Drawing.Size(106, 19)
        Me.cmbOzelKod1.TabIndex = 15
        '
        'grList
        '
        Me.grList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.grList.Location = New System.Drawing.Point(2, 89)
        Me.grList.Name = "grList"
        Me.grList.Size = New System.Drawing.Size(221, 73)
        Me.grList.TabIndex = 16
        '
        'optCins
        '
        Me.optCins.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.optCins.Location = New System.Drawing.Point(2, 69)
        Me.optCins.Name = "optCins"
        Me.optCins.Size = New System.Drawing.Size(61, 16)
        Me.optCins.TabIndex = 17
        Me.optCins.Text = "Cins"
        '
        'optKod
        '
        Me.optKod.Checked = True
        Me.optKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.optKod.Location = New System.Drawing.Point(2, 49)
        Me.optKod.Name = "optKod"
        Me.optKod.Size = New System.Drawing.Size(60, 16)
        Me.optKod.TabIndex = 18
        Me.optKod.Text = "Kod"
        '
        'btnListele
        '
        Me.btnListele.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnListele.Location = New System.Drawing.Point(174, 68)
        Me.btnListele.Name = "btnListele"
        Me.btnListele.Size = New System.Drawing.Size(49, 19)
        Me.btnListele.TabIndex = 19
        Me.btnListele.Text = "BUL"
        '
        'txtKod
        '
        Me.txtKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKod.Location = New System.Drawing.Point(68, 68)
        Me.txtKod.Name = "txtKod"
        Me.txtKod.Size = New System.Drawing.Size(100, 19)
        Me.txtKod.TabIndex = 20
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.Panel2)
        Me.TabPage8.Controls.Add(Me.Panel1)
        Me.TabPage8.Controls.Add(Me.cboFISOZELKOD3)
        Me.TabPage8.Controls.Add(Me.cboFISOZELKOD2)
        Me.TabPage8.Controls.Add(Me.cboFISOZELKOD1)
        Me.TabPage8.Controls.Add(Me.Label38)
        Me.TabPage8.Controls.Add(Me.Label42)
        Me.TabPage8.Controls.Add(Me.Label43)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(223, 180)
        Me.TabPage8.Text = "Ek Bilgiler"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblPersonel)
        Me.Panel2.Controls.Add(Me.lblPersonelX)
        Me.Panel2.Location = New System.Drawing.Point(0, 148)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(222, 24)
        '
        'lblPersonel
        '
        Me.lblPersonel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblPersonel.Location = New System.Drawing.Point(66, 5)
        Me.lblPersonel.Name = "lblPersonel"
        Me.lblPersonel.Size = New System.Drawing.Size(149, 16)
        '
        'lblPersonelX
        '
        Me.lblPersonelX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.lblPersonelX.Location = New System.Drawing.Point(5, 5)
        Me.lblPersonelX.Name = "lblPersonelX"
        Me.lblPersonelX.Size = New System.Drawing.Size(57, 16)
        Me.lblPersonelX.Text = "Personel :"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label45)
        Me.Panel1.Controls.Add(Me.chkKasaKapali)
        Me.Panel1.Controls.Add(Me.txtKASKOD)
        Me.Panel1.Controls.Add(Me.txtKASADI)
        Me.Panel1.Controls.Add(Me.btnKasaSelect)
        Me.Panel1.Controls.Add(Me.Label44)
        Me.Panel1.Location = New System.Drawing.Point(0, 74)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(223, 68)
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label45.Location = New System.Drawing.Point(3, 3)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(58, 14)
        Me.Label45.Text = "Kasa Kod"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkKasaKapali
        '
        Me.chkKasaKapali.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkKasaKapali.Location = New System.Drawing.Point(13, 45)
        Me.chkKasaKapali.Name = "chkKasaKapali"
        Me.chkKasaKapali.Size = New System.Drawing.Size(152, 16)
        Me.chkKasaKapali.TabIndex = 24
        Me.chkKasaKapali.Text = "Kasa Kapalı"
        '
        'txtKASKOD
        '
        Me.txtKASKOD.BackColor = System.Drawing.SystemColors.Control
        Me.txtKASKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKASKOD.Location = New System.Drawing.Point(67, 3)
        Me.txtKASKOD.Name = "txtKASKOD"
        Me.txtKASKOD.ReadOnly = True
        Me.txtKASKOD.Size = New System.Drawing.Size(114, 19)
        Me.txtKASKOD.TabIndex = 22
        '
        'txtKASADI
        '
        Me.txtKASADI.BackColor = System.Drawing.SystemColors.Control
        Me.txtKASADI.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKASADI.Location = New System.Drawing.Point(67, 24)
        Me.txtKASADI.Name = "txtKASADI"
        Me.txtKASADI.ReadOnly = True
        Me.txtKASADI.Size = New System.Drawing.Size(154, 19)
        Me.txtKASADI.TabIndex = 19
        '
        'btnKasaSelect
        '
        Me.btnKasaSelect.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKasaSelect.Location = New System.Drawing.Point(191, 3)
        Me.btnKasaSelect.Name = "btnKasaSelect"
        Me.btnKasaSelect.Size = New System.Drawing.Size(29, 21)
        Me.btnKasaSelect.TabIndex = 21
        Me.btnKasaSelect.Text = "..."
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label44.Location = New System.Drawing.Point(6, 24)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(55, 15)
        Me.Label44.Text = "Ünvan"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboFISOZELKOD3
        '
        Me.cboFISOZELKOD3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboFISOZELKOD3.Location = New System.Drawing.Point(114, 51)
        Me.cboFISOZELKOD3.Name = "cboFISOZELKOD3"
        Me.cboFISOZELKOD3.Size = New System.Drawing.Size(105, 19)
        Me.cboFISOZELKOD3.TabIndex = 16
        '
        'cboFISOZELKOD2
        '
        Me.cboFISOZELKOD2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboFISOZELKOD2.Location = New System.Drawing.Point(114, 27)
        Me.cboFISOZELKOD2.Name = "cboFISOZELKOD2"
        Me.cboFISOZELKOD2.Size = New System.Drawing.Size(106, 19)
        Me.cboFISOZELKOD2.TabIndex = 17
        '
        'cboFISOZELKOD1
        '
        Me.cboFISOZELKOD1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboFISOZELKOD1.Location = New System.Drawing.Point(114, 3)
        Me.cboFISOZELKOD1.Name = "cboFISOZELKOD1"
        Me.cboFISOZELKOD1.Size = New System.Drawing.Size(106, 19)
        Me.cboFISOZELKOD1.TabIndex = 18
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label38.Location = New System.Drawing.Point(3, 51)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(64, 14)
        Me.Label38.Text = "Özel Kod 3"
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label42.Location = New System.Drawing.Point(3, 27)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(64, 14)
        Me.Label42.Text = "Özel Kod 2"
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label43.Location = New System.Drawing.Point(3, 3)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(64, 14)
        Me.Label43.Text = "Özel Kod 1"
        '
        'btnInputPanel
        '
        Me.btnInputPanel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnInputPanel.Location = New System.Drawing.Point(68, 229)
        Me.btnInputPanel.Name = "btnInputPanel"
        Me.btnInputPanel.Size = New System.Drawing.Size(34, 24)
        Me.btnInputPanel.TabIndex = 5
        Me.btnInputPanel.Text = "123"
        '
        'btnKlavye
        '
        Me.btnKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKlavye.Location = New System.Drawing.Point(4, 229)
        Me.btnKlavye.Name = "btnKlavye"
        Me.btnKlavye.Size = New System.Drawing.Size(61, 24)
        Me.btnKlavye.TabIndex = 1
        Me.btnKlavye.Text = "<Klavye>"
        '
        'pnlStokDetay
        '
        Me.pnlStokDetay.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlStokDetay.Controls.Add(Me.cmdKapat)
        Me.pnlStokDetay.Controls.Add(Me.lblSeriNo1)
        Me.pnlStokDetay.Controls.Add(Me.Label33)
        Me.pnlStokDetay.Controls.Add(Me.lblAciklama1)
        Me.pnlStokDetay.Controls.Add(Me.Label30)
        Me.pnlStokDetay.Controls.Add(Me.lblBarkod)
        Me.pnlStokDetay.Controls.Add(Me.Label26)
        Me.pnlStokDetay.Controls.Add(Me.lblStok)
        Me.pnlStokDetay.Controls.Add(Me.Label29)
        Me.pnlStokDetay.Controls.Add(Me.lblSiparisArti)
        Me.pnlStokDetay.Controls.Add(Me.Label21)
        Me.pnlStokDetay.Controls.Add(Me.lblIskontoDetay)
        Me.pnlStokDetay.Controls.Add(Me.Iskonto)
        Me.pnlStokDetay.Controls.Add(Me.lblTarih)
        Me.pnlStokDetay.Controls.Add(Me.lblRenkBeden)
        Me.pnlStokDetay.Controls.Add(Me.Label31)
        Me.pnlStokDetay.Controls.Add(Me.Label32)
        Me.pnlStokDetay.Controls.Add(Me.lblBakiye)
        Me.pnlStokDetay.Controls.Add(Me.lblSiparisEksi)
        Me.pnlStokDetay.Controls.Add(Me.lblTutar)
        Me.pnlStokDetay.Controls.Add(Me.lblBirimFiyat)
        Me.pnlStokDetay.Controls.Add(Me.Label20)
        Me.pnlStokDetay.Controls.Add(Me.lblSatirIndirimi)
        Me.pnlStokDetay.Controls.Add(Me.lblKdv)
        Me.pnlStokDetay.Controls.Add(Me.Label28)
        Me.pnlStokDetay.Controls.Add(Me.Label27)
        Me.pnlStokDetay.Controls.Add(Me.Label25)
        Me.pnlStokDetay.Controls.Add(Me.Label24)
        Me.pnlStokDetay.Controls.Add(Me.Label23)
        Me.pnlStokDetay.Controls.Add(Me.Label22)
        Me.pnlStokDetay.Controls.Add(Me.lblKodu)
        Me.pnlStokDetay.Location = New System.Drawing.Point(250, 6)
        Me.pnlStokDetay.Name = "pnlStokDetay"
        Me.pnlStokDetay.Size = New System.Drawing.Size(228, 267)
        Me.pnlStokDetay.Visible = False
        '
        'cmdKapat
        '
        Me.cmdKapat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKapat.Location = New System.Drawing.Point(160, 223)
        Me.cmdKapat.Name = "cmdKapat"
        Me.cmdKapat.Size = New System.Drawing.Size(56, 20)
        Me.cmdKapat.TabIndex = 30
        Me.cmdKapat.Text = "Kapat"
        '
        'lblSeriNo1
        '
        Me.lblSeriNo1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSeriNo1.Location = New System.Drawing.Point(110, 236)
        Me.lblSeriNo1.Name = "lblSeriNo1"
        Me.lblSeriNo1.Size = New System.Drawing.Size(112, 16)
        Me.lblSeriNo1.Visible = False
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label33.Location = New System.Drawing.Point(6, 236)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(80, 16)
        Me.Label33.Text = "Seri No 1"
        Me.Label33.Visible = False
        '
        'lblAciklama1
        '
        Me.lblAciklama1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblAciklama1.Location = New System.Drawing.Point(103, 130)
        Me.lblAciklama1.Name = "lblAciklama1"
        Me.lblAciklama1.Size = New System.Drawing.Size(117, 16)
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label30.Location = New System.Drawing.Point(4, 130)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(89, 16)
        Me.Label30.Text = "Açıklama 1"
        '
        'lblBarkod
        '
        Me.lblBarkod.Location = New System.Drawing.Point(103, 114)
        Me.lblBarkod.Name = "lblBarkod"
        Me.lblBarkod.Size = New System.Drawing.Size(117, 16)
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label26.Location = New System.Drawing.Point(4, 114)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(89, 16)
        Me.Label26.Text = "Barkod"
        '
        'lblStok
        '
        Me.lblStok.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblStok.Location = New System.Drawing.Point(103, 146)
        Me.lblStok.Name = "lblStok"
        Me.lblStok.Size = New System.Drawing.Size(117, 16)
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label29.Location = New System.Drawing.Point(4, 146)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(89, 16)
        Me.Label29.Text = "Stok"
        '
        'lblSiparisArti
        '
        Me.lblSiparisArti.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSiparisArti.Location = New System.Drawing.Point(103, 162)
        Me.lblSiparisArti.Name = "lblSiparisArti"
        Me.lblSiparisArti.Size = New System.Drawing.Size(117, 16)
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label21.Location = New System.Drawing.Point(4, 162)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(89, 16)
        Me.Label21.Text = "Sipariş (+)"
        '
        'lblIskontoDetay
        '
        Me.lblIskontoDetay.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblIskontoDetay.Location = New System.Drawing.Point(103, 210)
        Me.lblIskontoDetay.Name = "lblIskontoDetay"
        Me.lblIskontoDetay.Size = New System.Drawing.Size(117, 16)
        '
        'Iskonto
        '
        Me.Iskonto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Iskonto.Location = New System.Drawing.Point(4, 210)
        Me.Iskonto.Name = "Iskonto"
        Me.Iskonto.Size = New System.Drawing.Size(93, 16)
        Me.Iskonto.Text = "İskonto detay(%)"
        '
        'lblTarih
        '
        Me.lblTarih.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblTarih.Location = New System.Drawing.Point(103, 34)
        Me.lblTarih.Name = "lblTarih"
        Me.lblTarih.Size = New System.Drawing.Size(117, 16)
        '
        'lblRenkBeden
        '
        Me.lblRenkBeden.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblRenkBeden.Location = New System.Drawing.Point(103, 18)
        Me.lblRenkBeden.Name = "lblRenkBeden"
        Me.lblRenkBeden.Size = New System.Drawing.Size(117, 16)
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label31.Location = New System.Drawing.Point(4, 34)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(89, 16)
        Me.Label31.Text = "Tarih"
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label32.Location = New System.Drawing.Point(4, 18)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(89, 16)
        Me.Label32.Text = "Renk/Beden"
        '
        'lblBakiye
        '
        Me.lblBakiye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblBakiye.Location = New System.Drawing.Point(103, 194)
        Me.lblBakiye.Name = "lblBakiye"
        Me.lblBakiye.Size = New System.Drawing.Size(117, 16)
        '
        'lblSiparisEksi
        '
        Me.lblSiparisEksi.Location = New System.Drawing.Point(103, 178)
        Me.lblSiparisEksi.Name = "lblSiparisEksi"
        Me.lblSiparisEksi.Size = New System.Drawing.Size(117, 16)
        '
        'lblTutar
        '
        Me.lblTutar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblTutar.Location = New System.Drawing.Point(103, 66)
        Me.lblTutar.Name = "lblTutar"
        Me.lblTutar.Size = New System.Drawing.Size(117, 16)
        '
        'lblBirimFiyat
        '
        Me.lblBirimFiyat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblBirimFiyat.Location = New System.Drawing.Point(103, 50)
        Me.lblBirimFiyat.Name = "lblBirimFiyat"
        Me.lblBirimFiyat.Size = New System.Drawing.Size(117, 16)
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label20.Location = New System.Drawing.Point(4, 194)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(89, 16)
        Me.Label20.Text = "Bakiye"
        '
        'lblSatirIndirimi
        '
        Me.lblSatirIndirimi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSatirIndirimi.Location = New System.Drawing.Point(103, 82)
        Me.lblSatirIndirimi.Name = "lblSatirIndirimi"
        Me.lblSatirIndirimi.Size = New System.Drawing.Size(117, 16)
        '
        'lblKdv
        '
        Me.lblKdv.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblKdv.Location = New System.Drawing.Point(103, 98)
        Me.lblKdv.Name = "lblKdv"
        Me.lblKdv.Size = New System.Drawing.Size(117, 16)
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label28.Location = New System.Drawing.Point(4, 50)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(89, 16)
        Me.Label28.Text = "Birim Fiyat"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label27.Location = New System.Drawing.Point(4, 2)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(89, 16)
        Me.Label27.Text = "Kodu"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label25.Location = New System.Drawing.Point(4, 82)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(89, 16)
        Me.Label25.Text = "Satır İnd."
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label24.Location = New System.Drawing.Point(4, 98)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(89, 16)
        Me.Label24.Text = "Kdv (%)"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label23.Location = New System.Drawing.Point(4, 66)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(89, 16)
        Me.Label23.Text = "Tutar"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label22.Location = New System.Drawing.Point(4, 178)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(89, 16)
        Me.Label22.Text = "Sipariş (-)"
        '
        'lblKodu
        '
        Me.lblKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblKodu.Location = New System.Drawing.Point(103, 3)
        Me.lblKodu.Name = "lblKodu"
        Me.lblKodu.Size = New System.Drawing.Size(117, 16)
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 500
        '
        'pnlWait
        '
        Me.pnlWait.BackColor = System.Drawing.Color.White
        Me.pnlWait.Controls.Add(Me.Label19)
        Me.pnlWait.Controls.Add(Me.ProgressBar1)
        Me.pnlWait.Location = New System.Drawing.Point(484, 6)
        Me.pnlWait.Name = "pnlWait"
        Me.pnlWait.Size = New System.Drawing.Size(228, 267)
        Me.pnlWait.Visible = False
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Regular)
        Me.Label19.ForeColor = System.Drawing.Color.Red
        Me.Label19.Location = New System.Drawing.Point(37, 34)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(159, 84)
        Me.Label19.Text = "Stoklar listeye aktarılıyor lütfen bekleyiniz !"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(3, 133)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(222, 29)
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem1.MenuItems.Add(Me.mnuVazgec)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem5)
        Me.MenuItem1.MenuItems.Add(Me.mnuKoliNoVer)
        Me.MenuItem1.MenuItems.Add(Me.mnuDetay)
        Me.MenuItem1.MenuItems.Add(Me.mnuEtiketYazdir)
        Me.MenuItem1.MenuItems.Add(Me.mnuTopluEtiketYazdir)
        Me.MenuItem1.MenuItems.Add(Me.mnuKoliNoArttir)
        Me.MenuItem1.MenuItems.Add(Me.mnuTumSatirlariListele)
        Me.MenuItem1.MenuItems.Add(Me.mnuGuncelle)
        Me.MenuItem1.Text = "Menü"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "-"
        '
        'mnuVazgec
        '
        Me.mnuVazgec.Text = "Vazgeç"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "-"
        '
        'mnuKoliNoVer
        '
        Me.mnuKoliNoVer.Text = "Koli no ver"
        '
        'mnuDetay
        '
        Me.mnuDetay.Text = "Detay"
        '
        'mnuEtiketYazdir
        '
        Me.mnuEtiketYazdir.Text = "Etiket Yazdır"
        '
        'mnuTopluEtiketYazdir
        '
        Me.mnuTopluEtiketYazdir.Text = "Toplu etiket yazdır"
        '
        'mnuKoliNoArttir
        '
        Me.mnuKoliNoArttir.Text = "Koli no arttır"
        '
        'mnuTumSatirlariListele
        '
        Me.mnuTumSatirlariListele.Text = "Tüm satırları listele"
        '
        'mnuGuncelle
        '
        Me.mnuGuncelle.Text = "Güncelle"
        '
        'frmFis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(729, 498)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlWait)
        Me.Controls.Add(Me.pnlStokDetay)
        Me.Controls.Add(Me.btnKlavye)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnVazgec)
        Me.Controls.Add(Me.btnKaydet)
        Me.Controls.Add(Me.btnInputPanel)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmFis"
        Me.Text = "Fiş"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.panelGenelIskonto.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlStokDetay.ResumeLayout(False)
        Me.pnlWait.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
