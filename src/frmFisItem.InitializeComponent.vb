Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnTamam = New System.Windows.Forms.Button
        Me.btnVazgec = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtSTKCINSI = New System.Windows.Forms.TextBox
        Me.lblBakiye2 = New System.Windows.Forms.Label
        Me.lblBakiye3 = New System.Windows.Forms.Label
        Me.btnPartiSelect = New System.Windows.Forms.Button
        Me.txtPARTIKOD = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblDOVIZTURU = New System.Windows.Forms.Label
        Me.lblDOVIZKODU = New System.Windows.Forms.Label
        Me.btnDOVIZLIFIYAT = New System.Windows.Forms.Button
        Me.txtDOVIZLIFIYAT = New System.Windows.Forms.TextBox
        Me.lblAraToplam = New System.Windows.Forms.Label
        Me.lblINDIRIMLIFIYATKDV = New System.Windows.Forms.Label
        Me.btnFiyatListesi = New System.Windows.Forms.Button
        Me.lblINDIRIMLIFIYAT = New System.Windows.Forms.Label
        Me.lblSTKACIKLAMA = New System.Windows.Forms.Label
        Me.btnMiktar2 = New System.Windows.Forms.Button
        Me.lblBirim2 = New System.Windows.Forms.Label
        Me.txtMIKTAR2 = New System.Windows.Forms.TextBox
        Me.lblBakiyeSiparis = New System.Windows.Forms.Label
        Me.lblBakiye1 = New System.Windows.Forms.Label
        Me.cboBEDEN = New System.Windows.Forms.ComboBox
        Me.cboRENK = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.cboSTKBIRIM = New System.Windows.Forms.ComboBox
        Me.btnKDVOranGir = New System.Windows.Forms.Button
        Me.txtKDVORAN = New System.Windows.Forms.TextBox
        Me.btnMiktarGir = New System.Windows.Forms.Button
        Me.txtMIKTAR = New System.Windows.Forms.TextBox
        Me.btnFiyatGir = New System.Windows.Forms.Button
        Me.txtFIYAT = New System.Windows.Forms.TextBox
        Me.btnStokSelect = New System.Windows.Forms.Button
        Me.txtSTKKOD = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblAraTop = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.lblRezerveGirisBakiyeLabel = New System.Windows.Forms.Label
        Me.lblRezerveCikisBakiyeLabel = New System.Windows.Forms.Label
        Me.lblRezerveGirisBakiye = New System.Windows.Forms.Label
        Me.lblRezerveCikisBakiye = New System.Windows.Forms.Label
        Me.txtOZELKOD = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtACIKLAMA3 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtACIKLAMA2 = New System.Windows.Forms.TextBox
        Me.txtSERINO1 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtACIKLAMA1 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtBARKOD = New System.Windows.Forms.TextBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.lblIsk5 = New System.Windows.Forms.Label
        Me.cmdIndirimTutar5 = New System.Windows.Forms.Button
        Me.txtIndirimTutar5 = New System.Windows.Forms.TextBox
        Me.cmdIndirimOran5 = New System.Windows.Forms.Button
        Me.txtIndirimOran5 = New System.Windows.Forms.TextBox
        Me.lblIsk4 = New System.Windows.Forms.Label
        Me.cmdIndirimTutar4 = New System.Windows.Forms.Button
        Me.txtIndirimTutar4 = New System.Windows.Forms.TextBox
        Me.cmdIndirimOran4 = New System.Windows.Forms.Button
        Me.txtIndirimOran4 = New System.Windows.Forms.TextBox
        Me.lblTIndirim = New System.Windows.Forms.Label
        Me.lblTInd = New System.Windows.Forms.Label
        Me.lblAraToplam2 = New System.Windows.Forms.Label
        Me.lblAraTop2 = New System.Windows.Forms.Label
        Me.lblIsk3 = New System.Windows.Forms.Label
        Me.cmdIndirimTutar3 = New System.Windows.Forms.Button
        Me.txtIndirimTutar3 = New System.Windows.Forms.TextBox
        Me.cmdIndirimOran3 = New System.Windows.Forms.Button
        Me.txtIndirimOran3 = New System.Windows.Forms.TextBox
        Me.lblIsk2 = New System.Windows.Forms.Label
        Me.cmdIndirimTutar2 = New System.Windows.Forms.Button
        Me.txtIndirimTutar2 = New System.Windows.Forms.TextBox
        Me.cmdIndirimOran2 = New System.Windows.Forms.Button
        Me.txtIndirimOran2 = New System.Windows.Forms.TextBox
        Me.lblIsk1 = New System.Windows.Forms.Label
        Me.cmdIndirimTutar1 = New System.Windows.Forms.Button
        Me.txtIndirimTutar1 = New System.Windows.Forms.TextBox
        Me.cmdIndirimOran1 = New System.Windows.Forms.Button
        Me.txtIndirimOran1 = New System.Windows.Forms.TextBox
        Me.btnKlavye = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnTamam
        '
        Me.btnTamam.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnTamam.Location = New System.Drawing.Point(92, 238)
        Me.btnTamam.Name = "btnTamam"
        Me.btnTamam.Size = New System.Drawing.Size(64, 24)
        Me.btnTamam.TabIndex = 3
        Me.btnTamam.Text = "Tamam"
        '
        'btnVazgec
        '
        Me.btnVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnVazgec.Location = New System.Drawing.Point(164, 238)
        Me.btnVazgec.Name = "btnVazgec"
        Me.btnVazgec.Size = New System.Drawing.Size(64, 24)
        Me.btnVazgec.TabIndex = 2
        Me.btnVazgec.Text = "Vazgeç"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(3, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(234, 232)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.txtSTKCINSI)
        Me.TabPage1.Controls.Add(Me.lblBakiye2)
        Me.TabPage1.Controls.Add(Me.lblBakiye3)
        Me.TabPage1.Controls.Add(Me.btnPartiSelect)
        Me.TabPage1.Controls.Add(Me.txtPARTIKOD)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.lblDOVIZTURU)
        Me.TabPage1.Controls.Add(Me.lblDOVIZKODU)
        Me.TabPage1.Controls.Add(Me.btnDOVIZLIFIYAT)
        Me.TabPage1.Controls.Add(Me.txtDOVIZLIFIYAT)
        Me.TabPage1.Controls.Add(Me.lblAraToplam)
        Me.TabPage1.Controls.Add(Me.lblINDIRIMLIFIYATKDV)
        Me.TabPage1.Controls.Add(Me.btnFiyatListesi)
        Me.TabPage1.Controls.Add(Me.lblINDIRIMLIFIYAT)
        Me.TabPage1.Controls.Add(Me.lblSTKACIKLAMA)
        Me.TabPage1.Controls.Add(Me.btnMiktar2)
        Me.TabPage1.Controls.Add(Me.lblBirim2)
        Me.TabPage1.Controls.Add(Me.txtMIKTAR2)
        Me.TabPage1.Controls.Add(Me.lblBakiyeSiparis)
        Me.TabPage1.Controls.Add(Me.lblBakiye1)
        Me.TabPage1.Controls.Add(Me.cboBEDEN)
        Me.TabPage1.Controls.Add(Me.cboRENK)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.cboSTKBIRIM)
        Me.TabPage1.Controls.Add(Me.btnKDVOranGir)
        Me.TabPage1.Controls.Add(Me.txtKDVORAN)
        Me.TabPage1.Controls.Add(Me.btnMiktarGir)
        Me.TabPage1.Controls.Add(Me.txtMIKTAR)
        Me.TabPage1.Controls.Add(Me.btnFiyatGir)
        Me.TabPage1.Controls.Add(Me.txtFIYAT)
        Me.TabPage1.Controls.Add(Me.btnStokSelect)
        Me.TabPage1.Controls.Add(Me.txtSTKKOD)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.lblAraTop)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(226, 206)
        Me.TabPage1.Text = "Sayfa 1"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(96, 161)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.Text = "Net fiyat +Kdv:"
        '
        'txtSTKCINSI
        '
        Me.txtSTKCINSI.AcceptsReturn = True
        Me.txtSTKCINSI.BackColor = System.Drawing.SystemColors.Control
        Me.txtSTKCINSI.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKCINSI.Location = New System.Drawing.Point(66, 23)
        Me.txtSTKCINSI.Name = "txtSTKCINSI"
        Me.txtSTKCINSI.ReadOnly = True
        Me.txtSTKCINSI.Size = New System.Drawing.Size(120, 19)
        Me.txtSTKCINSI.TabIndex = 8
        '
        'lblBakiye2
        '
        Me.lblBakiye2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblBakiye2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblBakiye2.Location = New System.Drawing.Point(188, 42)
        Me.lblBakiye2.Name = "lblBakiye2"
        Me.lblBakiye2.Size = New System.Drawing.Size(32, 16)
        Me.lblBakiye2.Text = "0"
        Me.lblBakiye2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBakiye3
        '
        Me.lblBakiye3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblBakiye3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblBakiye3.Location = New System.Drawing.Point(188, 26)
        Me.lblBakiye3.Name = "lblBakiye3"
        Me.lblBakiye3.Size = New System.Drawing.Size(32, 16)
        Me.lblBakiye3.Text = "0"
        Me.lblBakiye3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnPartiSelect
        '
        Me.btnPartiSelect.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnPartiSelect.Location = New System.Drawing.Point(152, 42)
        Me.btnPartiSelect.Name = "btnPartiSelect"
        Me.btnPartiSelect.Size = New System.Drawing.Size(28, 20)
        Me.btnPartiSelect.TabIndex = 69
        Me.btnPartiSelect.Text = "..."
        '
        'txtPARTIKOD
        '
        Me.txtPARTIKOD.AcceptsReturn = True
        Me.txtPARTIKOD.BackColor = System.Drawing.SystemColors.Control
        Me.txtPARTIKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPARTIKOD.Location = New System.Drawing.Point(66, 42)
        Me.txtPARTIKOD.Name = "txtPARTIKOD"
        Me.txtPARTIKOD.ReadOnly = True
        Me.txtPARTIKOD.Size = New System.Drawing.Size(83, 19)
        Me.txtPARTIKOD.TabIndex = 68
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(4, 44)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 16)
        Me.Label9.Text = "Parti kodu"
        '
        'lblDOVIZTURU
        '
        Me.lblDOVIZTURU.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblDOVIZTURU.Location = New System.Drawing.Point(170, 142)
        Me.lblDOVIZTURU.Name = "lblDOVIZTURU"
        Me.lblDOVIZTURU.Size = New System.Drawing.Size(50, 16)
        '
        'lblDOVIZKODU
        '
        Me.lblDOVIZKODU.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblDOVIZKODU.Location = New System.Drawing.Point(117, 142)
        Me.lblDOVIZKODU.Name = "lblDOVIZKODU"
        Me.lblDOVIZKODU.Size = New System.Drawing.Size(50, 16)
        '
        'btnDOVIZLIFIYAT
        '
        Me.btnDOVIZLIFIYAT.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnDOVIZLIFIYAT.Location = New System.Drawing.Point(4, 122)
        Me.btnDOVIZLIFIYAT.Name = "btnDOVIZLIFIYAT"
        Me.btnDOVIZLIFIYAT.Size = New System.Drawing.Size(60, 20)
        Me.btnDOVIZLIFIYAT.TabIndex = 51
        Me.btnDOVIZLIFIYAT.Text = "Döv.Fiyat"
        '
        'txtDOVIZLIFIYAT
        '
        Me.txtDOVIZLIFIYAT.AcceptsReturn = True
        Me.txtDOVIZLIFIYAT.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDOVIZLIFIYAT.Location = New System.Drawing.Point(66, 122)
        Me.txtDOVIZLIFIYAT.Name = "txtDOVIZLIFIYAT"
        Me.txtDOVIZLIFIYAT.Size = New System.Drawing.Size(48, 19)
        Me.txtDOVIZLIFIYAT.TabIndex = 52
        '
        'lblAraToplam
        '
        Me.lblAraToplam.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblAraToplam.Location = New System.Drawing.Point(170, 123)
        Me.lblAraToplam.Name = "lblAraToplam"
        Me.lblAraToplam.Size = New System.Drawing.Size(51, 16)
        Me.lblAraToplam.Text = "0"
        Me.lblAraToplam.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblINDIRIMLIFIYATKDV
        '
        Me.lblINDIRIMLIFIYATKDV.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblINDIRIMLIFIYATKDV.Location = New System.Drawing.Point(169, 161)
        Me.lblINDIRIMLIFIYATKDV.Name = "lblINDIRIMLIFIYATKDV"
        Me.lblINDIRIMLIFIYATKDV.Size = New System.Drawing.Size(52, 16)
        Me.lblINDIRIMLIFIYATKDV.Text = "0"
        Me.lblINDIRIMLIFIYATKDV.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnFiyatListesi
        '
        Me.btnFiyatListesi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnFiyatListesi.Location = New System.Drawing.Point(177, 102)
        Me.btnFiyatListesi.Name = "btnFiyatListesi"
        Me.btnFiyatListesi.Size = New System.Drawing.Size(41, 20)
        Me.btnFiyatListesi.TabIndex = 39
        Me.btnFiyatListesi.Text = "F.List"
        '
        'lblINDIRIMLIFIYAT
        '
        Me.lblINDIRIMLIFIYAT.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblINDIRIMLIFIYAT.Location = New System.Drawing.Point(52, 162)
        Me.lblINDIRIMLIFIYAT.Name = "lblINDIRIMLIFIYAT"
        Me.lblINDIRIMLIFIYAT.Size = New System.Drawing.Size(45, 16)
        Me.lblINDIRIMLIFIYAT.Text = "0"
        Me.lblINDIRIMLIFIYAT.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSTKACIKLAMA
        '
        Me.lblSTKACIKLAMA.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSTKACIKLAMA.Location = New System.Drawing.Point(120, 102)
        Me.lblSTKACIKLAMA.Name = "lblSTKACIKLAMA"
        Me.lblSTKACIKLAMA.Size = New System.Drawing.Size(56, 16)
        '
        'btnMiktar2
        '
        Me.btnMiktar2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnMiktar2.Location = New System.Drawing.Point(4, 82)
        Me.btnMiktar2.Name = "btnMiktar2"
        Me.btnMiktar2.Size = New System.Drawing.Size(60, 20)
        Me.btnMiktar2.TabIndex = 29
        Me.btnMiktar2.Text = "Miktar 2"
        '
        'lblBirim2
        '
        Me.lblBirim2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblBirim2.Location = New System.Drawing.Point(122, 82)
        Me.lblBirim2.Name = "lblBirim2"
        Me.lblBirim2.Size = New System.Drawing.Size(56, 16)
        '
        'txtMIKTAR2
        '
        Me.txtMIKTAR2.AcceptsReturn = True
        Me.txtMIKTAR2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMIKTAR2.Location = New System.Drawing.Point(66, 82)
        Me.txtMIKTAR2.Name = "txtMIKTAR2"
        Me.txtMIKTAR2.Size = New System.Drawing.Size(48, 19)
        Me.txtMIKTAR2.TabIndex = 20
        '
        'lblBakiyeSiparis
        '
        Me.lblBakiyeSiparis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblBakiyeSiparis.ForeColor = System.Drawing.Color.Red
        Me.lblBakiyeSiparis.Location = New System.Drawing.Point(188, 82)
        Me.lblBakiyeSiparis.Name = "lblBakiyeSiparis"
        Me.lblBakiyeSiparis.Size = New System.Drawing.Size(32, 16)
        Me.lblBakiyeSiparis.Text = "0"
        Me.lblBakiyeSiparis.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBakiye1
        '
        Me.lblBakiye1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblBakiye1.ForeColor = System.Drawing.Color.Red
        Me.lblBakiye1.Location = New System.Drawing.Point(188, 62)
        Me.lblBakiye1.Name = "lblBakiye1"
        Me.lblBakiye1.Size = New System.Drawing.Size(32, 16)
        Me.lblBakiye1.Text = "0"
        Me.lblBakiye1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboBEDEN
        '
        Me.cboBEDEN.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboBEDEN.Location = New System.Drawing.Point(137, 180)
        Me.cboBEDEN.Name = "cboBEDEN"
        Me.cboBEDEN.Size = New System.Drawing.Size(83, 19)
        Me.cboBEDEN.TabIndex = 2
        '
        'cboRENK
        '
        Me.cboRENK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboRENK.Location = New System.Drawing.Point(57, 180)
        Me.cboRENK.Name = "cboRENK"
        Me.cboRENK.Size = New System.Drawing.Size(78, 19)
        Me.cboRENK.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(4, 180)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 16)
        Me.Label12.Text = "Renk/Beden"
        '
        'cboSTKBIRIM
        '
        Me.cboSTKBIRIM.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboSTKBIRIM.Location = New System.Drawing.Point(120, 62)
        Me.cboSTKBIRIM.Name = "cboSTKBIRIM"
        Me.cboSTKBIRIM.Size = New System.Drawing.Size(60, 19)
        Me.cboSTKBIRIM.TabIndex = 9
        '
        'btnKDVOranGir
        '
        Me.btnKDVOranGir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKDVOranGir.Location = New System.Drawing.Point(4, 142)
        Me.btnKDVOranGir.Name = "btnKDVOranGir"
        Me.btnKDVOranGir.Size = New System.Drawing.Size(60, 20)
        Me.btnKDVOranGir.TabIndex = 10
        Me.btnKDVOranGir.Text = "Kdv(%)"
        '
        'txtKDVORAN
        '
        Me.txtKDVORAN.AcceptsReturn = True
        Me.txtKDVORAN.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKDVORAN.Location = New System.Drawing.Point(66, 142)
        Me.txtKDVORAN.Name = "txtKDVORAN"
        Me.txtKDVORAN.Size = New System.Drawing.Size(48, 19)
        Me.txtKDVORAN.TabIndex = 11
        '
        'btnMiktarGir
        '
        Me.btnMiktarGir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnMiktarGir.Location = New System.Drawing.Point(4, 62)
        Me.btnMiktarGir.Name = "btnMiktarGir"
        Me.btnMiktarGir.Size = New System.Drawing.Size(60, 20)
        Me.btnMiktarGir.TabIndex = 12
        Me.btnMiktarGir.Text = "Miktar"
        '
        'txtMIKTAR
        '
        Me.txtMIKTAR.AcceptsReturn = True
        Me.txtMIKTAR.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtMIKTAR.Location = New System.Drawing.Point(66, 62)
        Me.txtMIKTAR.Name = "txtMIKTAR"
        Me.txtMIKTAR.Size = New System.Drawing.Size(48, 19)
        Me.txtMIKTAR.TabIndex = 13
        '
        'btnFiyatGir
        '
        Me.btnFiyatGir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnFiyatGir.Location = New System.Drawing.Point(4, 102)
        Me.btnFiyatGir.Name = "btnFiyatGir"
        Me.btnFiyatGir.Size = New System.Drawing.Size(60, 20)
        Me.btnFiyatGir.TabIndex = 14
        Me.btnFiyatGir.Text = "Fiyat"
        '
        'txtFIYAT
        '
        Me.txtFIYAT.AcceptsReturn = True
        Me.txtFIYAT.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFIYAT.Location = New System.Drawing.Point(66, 102)
        Me.txtFIYAT.Name = "txtFIYAT"
        Me.txtFIYAT.Size = New System.Drawing.Size(48, 19)
        Me.txtFIYAT.TabIndex = 15
        '
        'btnStokSelect
        '
        Me.btnStokSelect.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnStokSelect.Location = New System.Drawing.Point(193, 3)
        Me.btnStokSelect.Name = "btnStokSelect"
        Me.btnStokSelect.Size = New System.Drawing.Size(28, 20)
        Me.btnStokSelect.TabIndex = 16
        Me.btnStokSelect.Text = "..."
        '
        'txtSTKKOD
        '
        Me.txtSTKKOD.AcceptsReturn = True
        Me.txtSTKKOD.BackColor = System.Drawing.SystemColors.Control
        Me.txtSTKKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKKOD.Location = New System.Drawing.Point(66, 4)
        Me.txtSTKKOD.Name = "txtSTKKOD"
        Me.txtSTKKOD.ReadOnly = True
        Me.txtSTKKOD.Size = New System.Drawing.Size(120, 19)
        Me.txtSTKKOD.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(4, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.Text = "Stok Kod"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(4, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.Text = "Cinsi"
        '
        'lblAraTop
        '
        Me.lblAraTop.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblAraTop.Location = New System.Drawing.Point(114, 123)
        Me.lblAraTop.Name = "lblAraTop"
        Me.lblAraTop.Size = New System.Drawing.Size(57, 16)
        Me.lblAraTop.Text = "AraToplam:"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(3, 162)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 16)
        Me.Label7.Text = "Net fiyat:"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lblRezerveGirisBakiyeLabel)
        Me.TabPage2.Controls.Add(Me.lblRezerveCikisBakiyeLabel)
        Me.TabPage2.Controls.Add(Me.lblRezerveGirisBakiye)
        Me.TabPage2.Controls.Add(Me.lblRezerveCikisBakiye)
        Me.TabPage2.Controls.Add(Me.txtOZELKOD)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.txtACIKLAMA3)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.txtACIKLAMA2)
        Me.TabPage2.Controls.Add(Me.txtSERINO1)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.txtACIKLAMA1)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.txtBARKOD)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(226, 206)
        Me.TabPage2.Text = "Sayfa 2"
        '
        'lblRezerveGirisBakiyeLabel
        '
        Me.lblRezerveGirisBakiyeLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblRezerveGirisBakiyeLabel.Location = New System.Drawing.Point(6, 182)
        Me.lblRezerveGirisBakiyeLabel.Name = "lblRezerveGirisBakiyeLabel"
        Me.lblRezerveGirisBakiyeLabel.Size = New System.Drawing.Size(109, 16)
        Me.lblRezerveGirisBakiyeLabel.Text = "Rezerve Giriş Bakiye :"
        '
        'lblRezerveCikisBakiyeLabel
        '
        Me.lblRezerveCikisBakiyeLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblRezerveCikisBakiyeLabel.Location = New System.Drawing.Point(6, 157)
        Me.lblRezerveCikisBakiyeLabel.Name = "lblRezerveCikisBakiyeLabel"
        Me.lblRezerveCikisBakiyeLabel.Size = New System.Drawing.Size(122, 16)
        Me.lblRezerveCikisBakiyeLabel.Text = "Rezerve Çıkış Bakiye :"
        '
        'lblRezerveGirisBakiye
        '
        Me.lblRezerveGirisBakiye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblRezerveGirisBakiye.ForeColor = System.Drawing.Color.Red
        Me.lblRezerveGirisBakiye.Location = New System.Drawing.Point(147, 177)
        Me.lblRezerveGirisBakiye.Name = "lblRezerveGirisBakiye"
        Me.lblRezerveGirisBakiye.Size = New System.Drawing.Size(65, 16)
        Me.lblRezerveGirisBakiye.Text = "0"
        Me.lblRezerveGirisBakiye.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRezerveCikisBakiye
        '
        Me.lblRezerveCikisBakiye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblRezerveCikisBakiye.ForeColor = System.Drawing.Color.Red
        Me.lblRezerveCikisBakiye.Location = New System.Drawing.Point(147, 157)
        Me.lblRezerveCikisBakiye.Name = "lblRezerveCikisBakiye"
        Me.lblRezerveCikisBakiye.Size = New System.Drawing.Size(65, 16)
        Me.lblRezerveCikisBakiye.Text = "0"
        Me.lblRezerveCikisBakiye.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtOZELKOD
        '
        Me.txtOZELKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtOZELKOD.Location = New System.Drawing.Point(72, 128)
        Me.txtOZELKOD.Name = "txtOZELKOD"
        Me.txtOZELKOD.Size = New System.Drawing.Size(140, 19)
        Me.txtOZELKOD.TabIndex = 16
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(4, 128)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 16)
        Me.Label10.Text = "Özel kod"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(4, 78)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(57, 16)
        Me.Label6.Text = "Açıklama 3"
        '
        'txtACIKLAMA3
        '
        Me.txtACIKLAMA3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtACIKLAMA3.Location = New System.Drawing.Point(72, 78)
        Me.txtACIKLAMA3.Name = "txtACIKLAMA3"
        Me.txtACIKLAMA3.Size = New System.Drawing.Size(140, 19)
        Me.txtACIKLAMA3.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(4, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 16)
        Me.Label5.Text = "Açıklama 2"
        '
        'txtACIKLAMA2
        '
        Me.txtACIKLAMA2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtACIKLAMA2.Location = New System.Drawing.Point(72, 53)
        Me.txtACIKLAMA2.Name = "txtACIKLAMA2"
        Me.txtACIKLAMA2.Size = New System.Drawing.Size(140, 19)
        Me.txtACIKLAMA2.TabIndex = 7
        '
        'txtSERINO1
        '
        Me.txtSERINO1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSERINO1.Location = New System.Drawing.Point(72, 103)
        Me.txtSERINO1.Name = "txtSERINO1"
        Me.txtSERINO1.Size = New System.Drawing.Size(140, 19)
        Me.txtSERINO1.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(4, 103)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 16)
        Me.Label4.Text = "Seri No 1"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(4, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 16)
        Me.Label3.Text = "Açıklama 1"
        '
        'txtACIKLAMA1
        '
        Me.txtACIKLAMA1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtACIKLAMA1.Location = New System.Drawing.Point(72, 28)
        Me.txtACIKLAMA1.Name = "txtACIKLAMA1"
        Me.txtACIKLAMA1.Size = New System.Drawing.Size(140, 19)
        Me.txtACIKLAMA1.TabIndex = 3
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.Location = New System.Drawing.Point(4, 4)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(57, 16)
        Me.Label14.Text = "Barkod"
        '
        'txtBARKOD
        '
        Me.txtBARKOD.BackColor = System.Drawing.SystemColors.Control
        Me.txtBARKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBARKOD.Location = New System.Drawing.Point(72, 4)
        Me.txtBARKOD.Name = "txtBARKOD"
        Me.txtBARKOD.ReadOnly = True
        Me.txtBARKOD.Size = New System.Drawing.Size(140, 19)
        Me.txtBARKOD.TabIndex = 5
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.lblIsk5)
        Me.TabPage3.Controls.Add(Me.cmdIndirimTutar5)
        Me.TabPage3.Controls.Add(Me.txtIndirimTutar5)
        Me.TabPage3.Controls.Add(Me.cmdIndirimOran5)
        Me.TabPage3.Controls.Add(Me.txtIndirimOran5)
        Me.TabPage3.Controls.Add(Me.lblIsk4)
        Me.TabPage3.Controls.Add(Me.cmdIndirimTutar4)
        Me.TabPage3.Controls.Add(Me.txtIndirimTutar4)
        Me.TabPage3.Controls.Add(Me.cmdIndirimOran4)
        Me.TabPage3.Controls.Add(Me.txtIndirimOran4)
        Me.TabPage3.Controls.Add(Me.lblTIndirim)
        Me.TabPage3.Controls.Add(Me.lblTInd)
        Me.TabPage3.Controls.Add(Me.lblAraToplam2)
        Me.TabPage3.Controls.Add(Me.lblAraTop2)
        Me.TabPage3.Controls.Add(Me.lblIsk3)
        Me.TabPage3.Controls.Add(Me.cmdIndirimTutar3)
        Me.TabPage3.Controls.Add(Me.txtIndirimTutar3)
        Me.TabPage3.Controls.Add(Me.cmdIndirimOran3)
        Me.TabPage3.Controls.Add(Me.txtIndirimOran3)
        Me.TabPage3.Controls.Add(Me.lblIsk2)
        Me.TabPage3.Controls.Add(Me.cmdIndirimTutar2)
        Me.TabPage3.Controls.Add(Me.txtIndirimTutar2)
        Me.TabPage3.Controls.Add(Me.cmdIndirimOran2)
        Me.TabPage3.Controls.Add(Me.txtIndirimOran2)
        Me.TabPage3.Controls.Add(Me.lblIsk1)
        Me.TabPage3.Controls.Add(Me.cmdIndirimTutar1)
        Me.TabPage3.Controls.Add(Me.txtIndirimTutar1)
        Me.TabPage3.Controls.Add(Me.cmdIndirimOran1)
        Me.TabPage3.Controls.Add(Me.txtIndirimOran1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(226, 206)
        Me.TabPage3.Text = "İsk./Toplam"
        '
        'lblIsk5
        '
        Me.lblIsk5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblIsk5.Location = New System.Drawing.Point(4, 95)
        Me.lblIsk5.Name = "lblIsk5"
        Me.lblIsk5.Size = New System.Drawing.Size(16, 16)
        Me.lblIsk5.Text = "5"
        '
        'cmdIndirimTutar5
        '
        Me.cmdIndirimTutar5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdIndirimTutar5.Location = New System.Drawing.Point(120, 91)
        Me.cmdIndirimTutar5.Name = "cmdIndirimTutar5"
        Me.cmdIndirimTutar5.Size = New System.Drawing.Size(48, 20)
        Me.cmdIndirimTutar5.TabIndex = 1
        Me.cmdIndirimTutar5.Text = "İ.Tut"
        '
        'txtIndirimTutar5
        '
        Me.txtIndirimTutar5.AcceptsReturn = True
        Me.txtIndirimTutar5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirimTutar5.Location = New System.Drawing.Point(172, 91)
        Me.txtIndirimTutar5.Name = "txtIndirimTutar5"
        Me.txtIndirimTutar5.Size = New System.Drawing.Size(44, 19)
        Me.txtIndirimTutar5.TabIndex = 2
        '
        'cmdIndirimOran5
        '
        Me.cmdIndirimOran5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdIndirimOran5.Location = New System.Drawing.Point(24, 91)
        Me.cmdIndirimOran5.Name = "cmdIndirimOran5"
        Me.cmdIndirimOran5.Size = New System.Drawing.Size(52, 20)
        Me.cmdIndirimOran5.TabIndex = 3
        Me.cmdIndirimOran5.Text = "İnd (%) "
        '
        'txtIndirimOran5
        '
        Me.txtIndirimOran5.AcceptsReturn = True
        Me.txtIndirimOran5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirimOran5.Location = New System.Drawing.Point(80, 91)
        Me.txtIndirimOran5.Name = "txtIndirimOran5"
        Me.txtIndirimOran5.Size = New System.Drawing.Size(36, 19)
        Me.txtIndirimOran5.TabIndex = 4
        '
        'lblIsk4
        '
        Me.lblIsk4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblIsk4.Location = New System.Drawing.Point(4, 71)
        Me.lblIsk4.Name = "lblIsk4"
        Me.lblIsk4.Size = New System.Drawing.Size(16, 16)
        Me.lblIsk4.Text = "4"
        '
        'cmdIndirimTutar4
        '
        Me.cmdIndirimTutar4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdIndirimTutar4.Location = New System.Drawing.Point(120, 69)
        Me.cmdIndirimTutar4.Name = "cmdIndirimTutar4"
        Me.cmdIndirimTutar4.Size = New System.Drawing.Size(48, 20)
        Me.cmdIndirimTutar4.TabIndex = 6
        Me.cmdIndirimTutar4.Text = "İ.Tut"
        '
        'txtIndirimTutar4
        '
        Me.txtIndirimTutar4.AcceptsReturn = True
        Me.txtIndirimTutar4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirimTutar4.Location = New System.Drawing.Point(172, 69)
        Me.txtIndirimTutar4.Name = "txtIndirimTutar4"
        Me.txtIndirimTutar4.Size = New System.Drawing.Size(44, 19)
        Me.txtIndirimTutar4.TabIndex = 7
        '
        'cmdIndirimOran4
        '
        Me.cmdIndirimOran4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdIndirimOran4.Location = New System.Drawing.Point(24, 69)
        Me.cmdIndirimOran4.Name = "cmdIndirimOran4"
        Me.cmdIndirimOran4.Size = New System.Drawing.Size(52, 20)
        Me.cmdIndirimOran4.TabIndex = 8
        Me.cmdIndirimOran4.Text = "İnd (%) "
        '
        'txtIndirimOran4
        '
        Me.txtIndirimOran4.AcceptsReturn = True
        Me.txtIndirimOran4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirimOran4.Location = New System.Drawing.Point(80, 69)
        Me.txtIndirimOran4.Name = "txtIndirimOran4"
        Me.txtIndirimOran4.Size = New System.Drawing.Size(36, 19)
        Me.txtIndirimOran4.TabIndex = 9
        '
        'lblTIndirim
        '
        Me.lblTIndirim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblTIndirim.Location = New System.Drawing.Point(110, 137)
        Me.lblTIndirim.Name = "lblTIndirim"
        Me.lblTIndirim.Size = New System.Drawing.Size(104, 16)
        Me.lblTIndirim.Text = "0"
        Me.lblTIndirim.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTInd
        '
        Me.lblTInd.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblTInd.Location = New System.Drawing.Point(4, 137)
        Me.lblTInd.Name = "lblTInd"
        Me.lblTInd.Size = New System.Drawing.Size(86, 16)
        Me.lblTInd.Text = "Toplam İndirim"
        Me.lblTInd.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAraToplam2
        '
        Me.lblAraToplam2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblAraToplam2.Location = New System.Drawing.Point(110, 117)
        Me.lblAraToplam2.Name = "lblAraToplam2"
        Me.lblAraToplam2.Size = New System.Drawing.Size(104, 16)
        Me.lblAraToplam2.Text = "0"
        Me.lblAraToplam2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAraTop2
        '
        Me.lblAraTop2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblAraTop2.Location = New System.Drawing.Point(4, 117)
        Me.lblAraTop2.Name = "lblAraTop2"
        Me.lblAraTop2.Size = New System.Drawing.Size(86, 16)
        Me.lblAraTop2.Text = "Ara Toplam"
        Me.lblAraTop2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIsk3
        '
        Me.lblIsk3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblIsk3.Location = New System.Drawing.Point(4, 49)
        Me.lblIsk3.Name = "lblIsk3"
        Me.lblIsk3.Size = New System.Drawing.Size(16, 16)
        Me.lblIsk3.Text = "3"
        '
        'cmdIndirimTutar3
        '
        Me.cmdIndirimTutar3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdIndirimTutar3.Location = New System.Drawing.Point(120, 46)
        Me.cmdIndirimTutar3.Name = "cmdIndirimTutar3"
        Me.cmdIndirimTutar3.Size = New System.Drawing.Size(48, 20)
        Me.cmdIndirimTutar3.TabIndex = 15
        Me.cmdIndirimTutar3.Text = "İ.Tut"
        '
        'txtIndirimTutar3
        '
        Me.txtIndirimTutar3.AcceptsReturn = True
        Me.txtIndirimTutar3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirimTutar3.Location = New System.Drawing.Point(172, 46)
        Me.txtIndirimTutar3.Name = "txtIndirimTutar3"
        Me.txtIndirimTutar3.Size = New System.Drawing.Size(44, 19)
        Me.txtIndirimTutar3.TabIndex = 16
        '
        'cmdIndirimOran3
        '
        Me.cmdIndirimOran3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdIndirimOran3.Location = New System.Drawing.Point(24, 46)
        Me.cmdIndirimOran3.Name = "cmdIndirimOran3"
        Me.cmdIndirimOran3.Size = New System.Drawing.Size(52, 20)
        Me.cmdIndirimOran3.TabIndex = 17
        Me.cmdIndirimOran3.Text = "İnd (%) "
        '
        'txtIndirimOran3
        '
        Me.txtIndirimOran3.AcceptsReturn = True
        Me.txtIndirimOran3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirimOran3.Location = New System.Drawing.Point(80, 46)
        Me.txtIndirimOran3.Name = "txtIndirimOran3"
        Me.txtIndirimOran3.Size = New System.Drawing.Size(36, 19)
        Me.txtIndirimOran3.TabIndex = 18
        '
        'lblIsk2
        '
        Me.lblIsk2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblIsk2.Location = New System.Drawing.Point(4, 26)
        Me.lblIsk2.Name = "lblIsk2"
        Me.lblIsk2.Size = New System.Drawing.Size(16, 16)
        Me.lblIsk2.Text = "2"
        '
        'cmdIndirimTutar2
        '
        Me.cmdIndirimTutar2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdIndirimTutar2.Location = New System.Drawing.Point(120, 24)
        Me.cmdIndirimTutar2.Name = "cmdIndirimTutar2"
        Me.cmdIndirimTutar2.Size = New System.Drawing.Size(48, 20)
        Me.cmdIndirimTutar2.TabIndex = 20
        Me.cmdIndirimTutar2.Text = "İ.Tut"
        '
        'txtIndirimTutar2
        '
        Me.txtIndirimTutar2.AcceptsReturn = True
        Me.txtIndirimTutar2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirimTutar2.Location = New System.Drawing.Point(172, 24)
        Me.txtIndirimTutar2.Name = "txtIndirimTutar2"
        Me.txtIndirimTutar2.Size = New System.Drawing.Size(44, 19)
        Me.txtIndirimTutar2.TabIndex = 21
        '
        'cmdIndirimOran2
        '
        Me.cmdIndirimOran2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdIndirimOran2.Location = New System.Drawing.Point(24, 24)
        Me.cmdIndirimOran2.Name = "cmdIndirimOran2"
        Me.cmdIndirimOran2.Size = New System.Drawing.Size(52, 20)
        Me.cmdIndirimOran2.TabIndex = 22
        Me.cmdIndirimOran2.Text = "İnd (%) "
        '
        'txtIndirimOran2
        '
        Me.txtIndirimOran2.AcceptsReturn = True
        Me.txtIndirimOran2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirimOran2.Location = New System.Drawing.Point(80, 24)
        Me.txtIndirimOran2.Name = "txtIndirimOran2"
        Me.txtIndirimOran2.Size = New System.Drawing.Size(36, 19)
        Me.txtIndirimOran2.TabIndex = 23
        '
        'lblIsk1
        '
        Me.lblIsk1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblIsk1.Location = New System.Drawing.Point(4, 5)
        Me.lblIsk1.Name = "lblIsk1"
        Me.lblIsk1.Size = New System.Drawing.Size(16, 16)
        Me.lblIsk1.Text = "1"
        '
        'cmdIndirimTutar1
        '
        Me.cmdIndirimTutar1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdIndirimTutar1.Location = New System.Drawing.Point(120, 3)
        Me.cmdIndirimTutar1.Name = "cmdIndirimTutar1"
        Me.cmdIndirimTutar1.Size = New System.Drawing.Size(48, 20)
        Me.cmdIndirimTutar1.TabIndex = 25
        Me.cmdIndirimTutar1.Text = "İ.Tut"
        '
        'txtIndirimTutar1
        '
        Me.txtIndirimTutar1.AcceptsReturn = True
        Me.txtIndirimTutar1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirimTutar1.Location = New System.Drawing.Point(172, 3)
        Me.txtIndirimTutar1.Name = "txtIndirimTutar1"
        Me.txtIndirimTutar1.Size = New System.Drawing.Size(44, 19)
        Me.txtIndirimTutar1.TabIndex = 26
        '
        'cmdIndirimOran1
        '
        Me.cmdIndirimOran1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdIndirimOran1.Location = New System.Drawing.Point(24, 3)
        Me.cmdIndirimOran1.Name = "cmdIndirimOran1"
        Me.cmdIndirimOran1.Size = New System.Drawing.Size(52, 20)
        Me.cmdIndirimOran1.TabIndex = 27
        Me.cmdIndirimOran1.Text = "İnd (%) "
        '
        'txtIndirimOran1
        '
        Me.txtIndirimOran1.AcceptsReturn = True
        Me.txtIndirimOran1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIndirimOran1.Location = New System.Drawing.Point(80, 3)
        Me.txtIndirimOran1.Name = "txtIndirimOran1"
        Me.txtIndirimOran1.Size = New System.Drawing.Size(36, 19)
        Me.txtIndirimOran1.TabIndex = 28
        '
        'btnKlavye
        '
        Me.btnKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKlavye.Location = New System.Drawing.Point(8, 238)
        Me.btnKlavye.Name = "btnKlavye"
        Me.btnKlavye.Size = New System.Drawing.Size(61, 24)
        Me.btnKlavye.TabIndex = 0
        Me.btnKlavye.Text = "<Klavye>"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'frmFisItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(673, 405)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnKlavye)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnVazgec)
        Me.Controls.Add(Me.btnTamam)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFisItem"
        Me.Text = "Fiş Satırı"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
