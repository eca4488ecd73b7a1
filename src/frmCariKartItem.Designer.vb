Partial Class frmCariKartItem
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso InputPanel1 IsNot Nothing Then
            InputPanel1.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCariKartItem))
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.btnKlavye = New System.Windows.Forms.Button
        Me.btnKaydet = New System.Windows.Forms.Button
        Me.btnVazgec = New System.Windows.Forms.Button
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.btnNEXTCARKOD = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtCARYETKILI3 = New System.Windows.Forms.TextBox
        Me.txtCARYETKILI2 = New System.Windows.Forms.TextBox
        Me.txtCARYETKILI = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtCARUNVAN3 = New System.Windows.Forms.TextBox
        Me.txtCARUNVAN2 = New System.Windows.Forms.TextBox
        Me.txtCARUNVAN = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtCARKOD = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtCARACIK5 = New System.Windows.Forms.TextBox
        Me.txtCARACIK4 = New System.Windows.Forms.TextBox
        Me.txtCARACIK3 = New System.Windows.Forms.TextBox
        Me.txtCARACIK2 = New System.Windows.Forms.TextBox
        Me.txtCARACIK1 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.cboCARSTKALISFIYNO = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cboCARSTKSATISFIYNO = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.txtCARVERHESNO = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtCARVERDAIRE = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.txtADRFAX3 = New System.Windows.Forms.TextBox
        Me.txtADRFAX2 = New System.Windows.Forms.TextBox
        Me.txtADRFAX1 = New System.Windows.Forms.TextBox
        Me.txtADRTEL3 = New System.Windows.Forms.TextBox
        Me.txtADRTEL2 = New System.Windows.Forms.TextBox
        Me.txtADRTEL1 = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.txtADRILCE = New System.Windows.Forms.TextBox
        Me.txtADRIL = New System.Windows.Forms.TextBox
        Me.txtADRULKE = New System.Windows.Forms.TextBox
        Me.txtADRPOSTAKOD = New System.Windows.Forms.TextBox
        Me.txtADRADRES3 = New System.Windows.Forms.TextBox
        Me.txtADRADRES2 = New System.Windows.Forms.TextBox
        Me.txtADRADRES1 = New System.Windows.Forms.TextBox
        Me.txtADRYETKILI = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.txtADRFAX3SEVK = New System.Windows.Forms.TextBox
        Me.txtADRFAX2SEVK = New System.Windows.Forms.TextBox
        Me.txtADRFAX1SEVK = New System.Windows.Forms.TextBox
        Me.txtADRTEL3SEVK = New System.Windows.Forms.TextBox
        Me.txtADRTEL2SEVK = New System.Windows.Forms.TextBox
        Me.txtADRTEL1SEVK = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.txtADRILCESEVK = New System.Windows.Forms.TextBox
        Me.txtADRILSEVK = New System.Windows.Forms.TextBox
        Me.txtADRULKESEVK = New System.Windows.Forms.TextBox
        Me.txtADRPOSTAKODSEVK = New System.Windows.Forms.TextBox
        Me.txtADRADRES3SEVK = New System.Windows.Forms.TextBox
        Me.txtADRADRES2SEVK = New System.Windows.Forms.TextBox
        Me.txtADRADRES1SEVK = New System.Windows.Forms.TextBox
        Me.txtADRYETKILISEVK = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.cboCARDOVKOD1 = New System.Windows.Forms.ComboBox
        Me.TabControl.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnKlavye
        '
        Me.btnKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKlavye.Location = New System.Drawing.Point(10, 226)
        Me.btnKlavye.Name = "btnKlavye"
        Me.btnKlavye.Size = New System.Drawing.Size(61, 23)
        Me.btnKlavye.TabIndex = 3
        Me.btnKlavye.Text = "<Klavye>"
        '
        'btnKaydet
        '
        Me.btnKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKaydet.Location = New System.Drawing.Point(104, 226)
        Me.btnKaydet.Name = "btnKaydet"
        Me.btnKaydet.Size = New System.Drawing.Size(57, 24)
        Me.btnKaydet.TabIndex = 0
        Me.btnKaydet.Text = "Kaydet"
        '
        'btnVazgec
        '
        Me.btnVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnVazgec.Location = New System.Drawing.Point(168, 226)
        Me.btnVazgec.Name = "btnVazgec"
        Me.btnVazgec.Size = New System.Drawing.Size(57, 24)
        Me.btnVazgec.TabIndex = 1
        Me.btnVazgec.Text = "Vazgeç"
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.TabPage1)
        Me.TabControl.Controls.Add(Me.TabPage5)
        Me.TabControl.Controls.Add(Me.TabPage2)
        Me.TabControl.Controls.Add(Me.TabPage6)
        Me.TabControl.Controls.Add(Me.TabPage4)
        Me.TabControl.Controls.Add(Me.TabPage3)
        Me.TabControl.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl.Location = New System.Drawing.Point(1, 1)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(227, 223)
        Me.TabControl.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cboCARDOVKOD1)
        Me.TabPage1.Controls.Add(Me.Label47)
        Me.TabPage1.Controls.Add(Me.btnNEXTCARKOD)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.txtCARYETKILI3)
        Me.TabPage1.Controls.Add(Me.txtCARYETKILI2)
        Me.TabPage1.Controls.Add(Me.txtCARYETKILI)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label20)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.txtCARUNVAN3)
        Me.TabPage1.Controls.Add(Me.txtCARUNVAN2)
        Me.TabPage1.Controls.Add(Me.txtCARUNVAN)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtCARKOD)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(219, 197)
        Me.TabPage1.Text = "Cari Bilgiler"
        '
        'btnNEXTCARKOD
        '
        Me.btnNEXTCARKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnNEXTCARKOD.Location = New System.Drawing.Point(177, 3)
        Me.btnNEXTCARKOD.Name = "btnNEXTCARKOD"
        Me.btnNEXTCARKOD.Size = New System.Drawing.Size(37, 18)
        Me.btnNEXTCARKOD.TabIndex = 14
        Me.btnNEXTCARKOD.Text = ">>>"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(4, 139)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 16)
        Me.Label6.Text = "Yetkili 3"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(4, 115)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(54, 16)
        Me.Label7.Text = "Yetkili 2"
        '
        'txtCARYETKILI3
        '
        Me.txtCARYETKILI3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARYETKILI3.Location = New System.Drawing.Point(61, 140)
        Me.txtCARYETKILI3.MaxLength = 50
        Me.txtCARYETKILI3.Name = "txtCARYETKILI3"
        Me.txtCARYETKILI3.Size = New System.Drawing.Size(153, 19)
        Me.txtCARYETKILI3.TabIndex = 2
        '
        'txtCARYETKILI2
        '
        Me.txtCARYETKILI2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARYETKILI2.Location = New System.Drawing.Point(61, 117)
        Me.txtCARYETKILI2.MaxLength = 50
        Me.txtCARYETKILI2.Name = "txtCARYETKILI2"
        Me.txtCARYETKILI2.Size = New System.Drawing.Size(153, 19)
        Me.txtCARYETKILI2.TabIndex = 3
        '
        'txtCARYETKILI
        '
        Me.txtCARYETKILI.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARYETKILI.Location = New System.Drawing.Point(61, 94)
        Me.txtCARYETKILI.MaxLength = 30
        Me.txtCARYETKILI.Name = "txtCARYETKILI"
        Me.txtCARYETKILI.Size = New System.Drawing.Size(153, 19)
        Me.txtCARYETKILI.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(4, 95)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(54, 16)
        Me.Label8.Text = "Yetkili 1"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label20.Location = New System.Drawing.Point(4, 72)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(54, 16)
        Me.Label20.Text = "Ünvan 3"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label19.Location = New System.Drawing.Point(4, 48)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(54, 16)
        Me.Label19.Text = "Ünvan 2"
        '
        'txtCARUNVAN3
        '
        Me.txtCARUNVAN3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARUNVAN3.Location = New System.Drawing.Point(61, 71)
        Me.txtCARUNVAN3.MaxLength = 50
        Me.txtCARUNVAN3.Name = "txtCARUNVAN3"
        Me.txtCARUNVAN3.Size = New System.Drawing.Size(153, 19)
        Me.txtCARUNVAN3.TabIndex = 8
        '
        'txtCARUNVAN2
        '
        Me.txtCARUNVAN2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARUNVAN2.Location = New System.Drawing.Point(61, 48)
        Me.txtCARUNVAN2.MaxLength = 50
        Me.txtCARUNVAN2.Name = "txtCARUNVAN2"
        Me.txtCARUNVAN2.Size = New System.Drawing.Size(153, 19)
        Me.txtCARUNVAN2.TabIndex = 9
        '
        'txtCARUNVAN
        '
        Me.txtCARUNVAN.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARUNVAN.Location = New System.Drawing.Point(61, 25)
        Me.txtCARUNVAN.MaxLength = 30
        Me.txtCARUNVAN.Name = "txtCARUNVAN"
        Me.txtCARUNVAN.Size = New System.Drawing.Size(153, 19)
        Me.txtCARUNVAN.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(4, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 16)
        Me.Label2.Text = "Ünvan 1"
        '
        'txtCARKOD
        '
        Me.txtCARKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARKOD.Location = New System.Drawing.Point(61, 2)
        Me.txtCARKOD.Name = "txtCARKOD"
        Me.txtCARKOD.Size = New System.Drawing.Size(110, 19)
        Me.txtCARKOD.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(4, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 16)
        Me.Label1.Text = "Cari Kod"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label12)
        Me.TabPage5.Controls.Add(Me.Label11)
        Me.TabPage5.Controls.Add(Me.Label10)
        Me.TabPage5.Controls.Add(Me.Label9)
        Me.TabPage5.Controls.Add(Me.txtCARACIK5)
        Me.TabPage5.Controls.Add(Me.txtCARACIK4)
        Me.TabPage5.Controls.Add(Me.txtCARACIK3)
        Me.TabPage5.Controls.Add(Me.txtCARACIK2)
        Me.TabPage5.Controls.Add(Me.txtCARACIK1)
        Me.TabPage5.Controls.Add(Me.Label15)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(219, 197)
        Me.TabPage5.Text = "Ek Bilgiler"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(4, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 16)
        Me.Label12.Text = "Açıklama 1"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(4, 32)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 16)
        Me.Label11.Text = "Açıklama 2"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(4, 54)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 16)
        Me.Label10.Text = "Açıklama 3"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(4, 74)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 16)
        Me.Label9.Text = "Açıklama 4"
        '
        'txtCARACIK5
        '
        Me.txtCARACIK5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARACIK5.Location = New System.Drawing.Point(72, 94)
        Me.txtCARACIK5.MaxLength = 50
        Me.txtCARACIK5.Name = "txtCARACIK5"
        Me.txtCARACIK5.Size = New System.Drawing.Size(146, 19)
        Me.txtCARACIK5.TabIndex = 4
        '
        'txtCARACIK4
        '
        Me.txtCARACIK4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARACIK4.Location = New System.Drawing.Point(72, 72)
        Me.txtCARACIK4.MaxLength = 30
        Me.txtCARACIK4.Name = "txtCARACIK4"
        Me.txtCARACIK4.Size = New System.Drawing.Size(146, 19)
        Me.txtCARACIK4.TabIndex = 5
        '
        'txtCARACIK3
        '
        Me.txtCARACIK3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARACIK3.Location = New System.Drawing.Point(72, 50)
        Me.txtCARACIK3.MaxLength = 50
        Me.txtCARACIK3.Name = "txtCARACIK3"
        Me.txtCARACIK3.Size = New System.Drawing.Size(146, 19)
        Me.txtCARACIK3.TabIndex = 6
        '
        'txtCARACIK2
        '
        Me.txtCARACIK2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARACIK2.Location = New System.Drawing.Point(72, 28)
        Me.txtCARACIK2.MaxLength = 50
        Me.txtCARACIK2.Name = "txtCARACIK2"
        Me.txtCARACIK2.Size = New System.Drawing.Size(146, 19)
        Me.txtCARACIK2.TabIndex = 7
        '
        'txtCARACIK1
        '
        Me.txtCARACIK1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARACIK1.Location = New System.Drawing.Point(72, 6)
        Me.txtCARACIK1.MaxLength = 30
        Me.txtCARACIK1.Name = "txtCARACIK1"
        Me.txtCARACIK1.Size = New System.Drawing.Size(146, 19)
        Me.txtCARACIK1.TabIndex = 8
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label15.Location = New System.Drawing.Point(4, 97)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 16)
        Me.Label15.Text = "Açıklama 5"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cboCARSTKALISFIYNO)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.cboCARSTKSATISFIYNO)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(219, 197)
        Me.TabPage2.Text = "Bağlantılar"
        '
        'cboCARSTKALISFIYNO
        '
        Me.cboCARSTKALISFIYNO.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboCARSTKALISFIYNO.Location = New System.Drawing.Point(70, 6)
        Me.cboCARSTKALISFIYNO.Name = "cboCARSTKALISFIYNO"
        Me.cboCARSTKALISFIYNO.Size = New System.Drawing.Size(144, 19)
        Me.cboCARSTKALISFIYNO.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(4, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 13)
        Me.Label5.Text = "Alış Fiyatı"
        '
        'cboCARSTKSATISFIYNO
        '
        Me.cboCARSTKSATISFIYNO.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboCARSTKSATISFIYNO.Location = New System.Drawing.Point(70, 28)
        Me.cboCARSTKSATISFIYNO.Name = "cboCARSTKSATISFIYNO"
        Me.cboCARSTKSATISFIYNO.Size = New System.Drawing.Size(144, 19)
        Me.cboCARSTKSATISFIYNO.TabIndex = 2
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label17.Location = New System.Drawing.Point(4, 32)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(61, 13)
        Me.Label17.Text = "Satış Fiyatı"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.txtCARVERHESNO)
        Me.TabPage6.Controls.Add(Me.Label4)
        Me.TabPage6.Controls.Add(Me.txtCARVERDAIRE)
        Me.TabPage6.Controls.Add(Me.Label3)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(219, 197)
        Me.TabPage6.Text = "Kimlik Bilgileri"
        '
        'txtCARVERHESNO
        '
        Me.txtCARVERHESNO.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARVERHESNO.Location = New System.Drawing.Point(71, 32)
        Me.txtCARVERHESNO.MaxLength = 15
        Me.txtCARVERHESNO.Name = "txtCARVERHESNO"
        Me.txtCARVERHESNO.Size = New System.Drawing.Size(144, 19)
        Me.txtCARVERHESNO.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(7, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 16)
        Me.Label4.Text = "Vergi No"
        '
        'txtCARVERDAIRE
        '
        Me.txtCARVERDAIRE.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARVERDAIRE.Location = New System.Drawing.Point(71, 8)
        Me.txtCARVERDAIRE.MaxLength = 20
        Me.txtCARVERDAIRE.Name = "txtCARVERDAIRE"
        Me.txtCARVERDAIRE.Size = New System.Drawing.Size(144, 19)
        Me.txtCARVERDAIRE.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(7, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 16)
        Me.Label3.Text = "Vergi D."
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.txtADRFAX3)
        Me.TabPage4.Controls.Add(Me.txtADRFAX2)
        Me.TabPage4.Controls.Add(Me.txtADRFAX1)
        Me.TabPage4.Controls.Add(Me.txtADRTEL3)
        Me.TabPage4.Controls.Add(Me.txtADRTEL2)
        Me.TabPage4.Controls.Add(Me.txtADRTEL1)
        Me.TabPage4.Controls.Add(Me.Label26)
        Me.TabPage4.Controls.Add(Me.Label27)
        Me.TabPage4.Controls.Add(Me.Label28)
        Me.TabPage4.Controls.Add(Me.Label29)
        Me.TabPage4.Controls.Add(Me.Label30)
        Me.TabPage4.Controls.Add(Me.Label31)
        Me.TabPage4.Controls.Add(Me.txtADRILCE)
        Me.TabPage4.Controls.Add(Me.txtADRIL)
        Me.TabPage4.Controls.Add(Me.txtADRULKE)
        Me.TabPage4.Controls.Add(Me.txtADRPOSTAKOD)
        Me.TabPage4.Controls.Add(Me.txtADRADRES3)
        Me.TabPage4.Controls.Add(Me.txtADRADRES2)
        Me.TabPage4.Controls.Add(Me.txtADRADRES1)
        Me.TabPage4.Controls.Add(Me.txtADRYETKILI)
        Me.TabPage4.Controls.Add(Me.Label25)
        Me.TabPage4.Controls.Add(Me.Label24)
        Me.TabPage4.Controls.Add(Me.Label13)
        Me.TabPage4.Controls.Add(Me.Label14)
        Me.TabPage4.Controls.Add(Me.Label16)
        Me.TabPage4.Controls.Add(Me.Label18)
        Me.TabPage4.Controls.Add(Me.Label21)
        Me.TabPage4.Controls.Add(Me.Label22)
        Me.TabPage4.Controls.Add(Me.Label23)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(219, 197)
        Me.TabPage4.Text = "Adres 1"
        '
        'txtADRFAX3
        '
        Me.txtADRFAX3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRFAX3.Location = New System.Drawing.Point(151, 130)
        Me.txtADRFAX3.MaxLength = 50
        Me.txtADRFAX3.Name = "txtADRFAX3"
        Me.txtADRFAX3.Size = New System.Drawing.Size(69, 19)
        Me.txtADRFAX3.TabIndex = 39
        '
        'txtADRFAX2
        '
        Me.txtADRFAX2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRFAX2.Location = New System.Drawing.Point(151, 108)
        Me.txtADRFAX2.MaxLength = 30
        Me.txtADRFAX2.Name = "txtADRFAX2"
        Me.txtADRFAX2.Size = New System.Drawing.Size(69, 19)
        Me.txtADRFAX2.TabIndex = 40
        '
        'txtADRFAX1
        '
        Me.txtADRFAX1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRFAX1.Location = New System.Drawing.Point(151, 86)
        Me.txtADRFAX1.MaxLength = 50
        Me.txtADRFAX1.Name = "txtADRFAX1"
        Me.txtADRFAX1.Size = New System.Drawing.Size(69, 19)
        Me.txtADRFAX1.TabIndex = 41
        '
        'txtADRTEL3
        '
        Me.txtADRTEL3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRTEL3.Location = New System.Drawing.Point(151, 64)
        Me.txtADRTEL3.MaxLength = 50
        Me.txtADRTEL3.Name = "txtADRTEL3"
        Me.txtADRTEL3.Size = New System.Drawing.Size(69, 19)
        Me.txtADRTEL3.TabIndex = 42
        '
        'txtADRTEL2
        '
        Me.txtADRTEL2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRTEL2.Location = New System.Drawing.Point(151, 42)
        Me.txtADRTEL2.MaxLength = 30
        Me.txtADRTEL2.Name = "txtADRTEL2"
        Me.txtADRTEL2.Size = New System.Drawing.Size(69, 19)
        Me.txtADRTEL2.TabIndex = 43
        '
        'txtADRTEL1
        '
        Me.txtADRTEL1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRTEL1.Location = New System.Drawing.Point(151, 20)
        Me.txtADRTEL1.Name = "txtADRTEL1"
        Me.txtADRTEL1.Size = New System.Drawing.Size(69, 19)
        Me.txtADRTEL1.TabIndex = 44
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label26.Location = New System.Drawing.Point(110, 128)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(54, 16)
        Me.Label26.Text = "Fax 3"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label27.Location = New System.Drawing.Point(110, 107)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(54, 16)
        Me.Label27.Text = "Fax 2"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label28.Location = New System.Drawing.Point(110, 86)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(54, 16)
        Me.Label28.Text = "Fax 1"
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label29.Location = New System.Drawing.Point(110, 65)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(54, 16)
        Me.Label29.Text = "Tel 3"
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label30.Location = New System.Drawing.Point(110, 44)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(54, 16)
        Me.Label30.Text = "Tel 2"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label31.Location = New System.Drawing.Point(110, 23)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(54, 16)
        Me.Label31.Text = "Tel 1"
        '
        'txtADRILCE
        '
        Me.txtADRILCE.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRILCE.Location = New System.Drawing.Point(41, 174)
        Me.txtADRILCE.MaxLength = 50
        Me.txtADRILCE.Name = "txtADRILCE"
        Me.txtADRILCE.Size = New System.Drawing.Size(69, 19)
        Me.txtADRILCE.TabIndex = 31
        '
        'txtADRIL
        '
        Me.txtADRIL.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRIL.Location = New System.Drawing.Point(41, 152)
        Me.txtADRIL.MaxLength = 50
        Me.txtADRIL.Name = "txtADRIL"
        Me.txtADRIL.Size = New System.Drawing.Size(69, 19)
        Me.txtADRIL.TabIndex = 16
        '
        'txtADRULKE
        '
        Me.txtADRULKE.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRULKE.Location = New System.Drawing.Point(41, 130)
        Me.txtADRULKE.MaxLength = 50
        Me.txtADRULKE.Name = "txtADRULKE"
        Me.txtADRULKE.Size = New System.Drawing.Size(69, 19)
        Me.txtADRULKE.TabIndex = 17
        '
        'txtADRPOSTAKOD
        '
        Me.txtADRPOSTAKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRPOSTAKOD.Location = New System.Drawing.Point(41, 108)
        Me.txtADRPOSTAKOD.MaxLength = 30
        Me.txtADRPOSTAKOD.Name = "txtADRPOSTAKOD"
        Me.txtADRPOSTAKOD.Size = New System.Drawing.Size(69, 19)
        Me.txtADRPOSTAKOD.TabIndex = 18
        '
        'txtADRADRES3
        '
        Me.txtADRADRES3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRADRES3.Location = New System.Drawing.Point(41, 86)
        Me.txtADRADRES3.MaxLength = 50
        Me.txtADRADRES3.Name = "txtADRADRES3"
        Me.txtADRADRES3.Size = New System.Drawing.Size(69, 19)
        Me.txtADRADRES3.TabIndex = 22
        '
        'txtADRADRES2
        '
        Me.txtADRADRES2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRADRES2.Location = New System.Drawing.Point(41, 64)
        Me.txtADRADRES2.MaxLength = 50
        Me.txtADRADRES2.Name = "txtADRADRES2"
        Me.txtADRADRES2.Size = New System.Drawing.Size(69, 19)
        Me.txtADRADRES2.TabIndex = 23
        '
        'txtADRADRES1
        '
        Me.txtADRADRES1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRADRES1.Location = New System.Drawing.Point(41, 42)
        Me.txtADRADRES1.MaxLength = 30
        Me.txtADRADRES1.Name = "txtADRADRES1"
        Me.txtADRADRES1.Size = New System.Drawing.Size(69, 19)
        Me.txtADRADRES1.TabIndex = 24
        '
        'txtADRYETKILI
        '
        Me.txtADRYETKILI.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRYETKILI.Location = New System.Drawing.Point(41, 20)
        Me.txtADRYETKILI.Name = "txtADRYETKILI"
        Me.txtADRYETKILI.Size = New System.Drawing.Size(69, 19)
        Me.txtADRYETKILI.TabIndex = 26
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label25.Location = New System.Drawing.Point(0, 170)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(54, 16)
        Me.Label25.Text = "İlçe"
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label24.Location = New System.Drawing.Point(0, 5)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(54, 16)
        Me.Label24.Text = "İşyeri"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.Location = New System.Drawing.Point(0, 149)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(54, 16)
        Me.Label13.Text = "İl"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.Location = New System.Drawing.Point(0, 128)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(54, 16)
        Me.Label14.Text = "Ülke"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label16.Location = New System.Drawing.Point(0, 107)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(54, 16)
        Me.Label16.Text = "P.Kodu"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label18.Location = New System.Drawing.Point(0, 86)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(54, 16)
        Me.Label18.Text = "Adres 3"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label21.Location = New System.Drawing.Point(0, 65)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(54, 16)
        Me.Label21.Text = "Adres 2"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label22.Location = New System.Drawing.Point(0, 44)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(54, 16)
        Me.Label22.Text = "Adres 1"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label23.Location = New System.Drawing.Point(0, 23)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(54, 16)
        Me.Label23.Text = "Yetkili"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.txtADRFAX3SEVK)
        Me.TabPage3.Controls.Add(Me.txtADRFAX2SEVK)
        Me.TabPage3.Controls.Add(Me.txtADRFAX1SEVK)
        Me.TabPage3.Controls.Add(Me.txtADRTEL3SEVK)
        Me.TabPage3.Controls.Add(Me.txtADRTEL2SEVK)
        Me.TabPage3.Controls.Add(Me.txtADRTEL1SEVK)
        Me.TabPage3.Controls.Add(Me.Label32)
        Me.TabPage3.Controls.Add(Me.Label33)
        Me.TabPage3.Controls.Add(Me.Label34)
        Me.TabPage3.Controls.Add(Me.Label35)
        Me.TabPage3.Controls.Add(Me.Label36)
        Me.TabPage3.Controls.Add(Me.Label37)
        Me.TabPage3.Controls.Add(Me.txtADRILCESEVK)
        Me.TabPage3.Controls.Add(Me.txtADRILSEVK)
        Me.TabPage3.Controls.Add(Me.txtADRULKESEVK)
        Me.TabPage3.Controls.Add(Me.txtADRPOSTAKODSEVK)
        Me.TabPage3.Controls.Add(Me.txtADRADRES3SEVK)
        Me.TabPage3.Controls.Add(Me.txtADRADRES2SEVK)
        Me.TabPage3.Controls.Add(Me.txtADRADRES1SEVK)
        Me.TabPage3.Controls.Add(Me.txtADRYETKILISEVK)
        Me.TabPage3.Controls.Add(Me.Label38)
        Me.TabPage3.Controls.Add(Me.Label39)
        Me.TabPage3.Controls.Add(Me.Label40)
        Me.TabPage3.Controls.Add(Me.Label41)
        Me.TabPage3.Controls.Add(Me.Label42)
        Me.TabPage3.Controls.Add(Me.Label43)
        Me.TabPage3.Controls.Add(Me.Label44)
        Me.TabPage3.Controls.Add(Me.Label45)
        Me.TabPage3.Controls.Add(Me.Label46)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(219, 197)
        Me.TabPage3.Text = "Adres 2"
        '
        'txtADRFAX3SEVK
        '
        Me.txtADRFAX3SEVK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRFAX3SEVK.Location = New System.Drawing.Point(144, 131)
        Me.txtADRFAX3SEVK.MaxLength = 50
        Me.txtADRFAX3SEVK.Name = "txtADRFAX3SEVK"
        Me.txtADRFAX3SEVK.Size = New System.Drawing.Size(69, 19)
        Me.txtADRFAX3SEVK.TabIndex = 68
        '
        'txtADRFAX2SEVK
        '
        Me.txtADRFAX2SEVK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRFAX2SEVK.Location = New System.Drawing.Point(144, 109)
        Me.txtADRFAX2SEVK.MaxLength = 30
        Me.txtADRFAX2SEVK.Name = "txtADRFAX2SEVK"
        Me.txtADRFAX2SEVK.Size = New System.Drawing.Size(69, 19)
        Me.txtADRFAX2SEVK.TabIndex = 69
        '
        'txtADRFAX1SEVK
        '
        Me.txtADRFAX1SEVK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRFAX1SEVK.Location = New System.Drawing.Point(144, 87)
        Me.txtADRFAX1SEVK.MaxLength = 50
        Me.txtADRFAX1SEVK.Name = "txtADRFAX1SEVK"
        Me.txtADRFAX1SEVK.Size = New System.Drawing.Size(69, 19)
        Me.txtADRFAX1SEVK.TabIndex = 70
        '
        'txtADRTEL3SEVK
        '
        Me.txtADRTEL3SEVK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRTEL3SEVK.Location = New System.Drawing.Point(144, 65)
        Me.txtADRTEL3SEVK.MaxLength = 50
        Me.txtADRTEL3SEVK.Name = "txtADRTEL3SEVK"
        Me.txtADRTEL3SEVK.Size = New System.Drawing.Size(69, 19)
        Me.txtADRTEL3SEVK.TabIndex = 71
        '
        'txtADRTEL2SEVK
        '
        Me.txtADRTEL2SEVK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRTEL2SEVK.Location = New System.Drawing.Point(144, 43)
        Me.txtADRTEL2SEVK.MaxLength = 30
        Me.txtADRTEL2SEVK.Name = "txtADRTEL2SEVK"
        Me.txtADRTEL2SEVK.Size = New System.Drawing.Size(69, 19)
        Me.txtADRTEL2SEVK.TabIndex = 72
        '
        'txtADRTEL1SEVK
        '
        Me.txtADRTEL1SEVK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRTEL1SEVK.Location = New System.Drawing.Point(144, 21)
        Me.txtADRTEL1SEVK.Name = "txtADRTEL1SEVK"
        Me.txtADRTEL1SEVK.Size = New System.Drawing.Size(69, 19)
        Me.txtADRTEL1SEVK.TabIndex = 73
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label32.Location = New System.Drawing.Point(111, 129)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(54, 16)
        Me.Label32.Text = "Fax 3"
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label33.Location = New System.Drawing.Point(111, 108)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(54, 16)
        Me.Label33.Text = "Fax 2"
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label34.Location = New System.Drawing.Point(111, 87)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(54, 16)
        Me.Label34.Text = "Fax 1"
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label35.Location = New System.Drawing.Point(111, 66)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(54, 16)
        Me.Label35.Text = "Tel 3"
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label36.Location = New System.Drawing.Point(111, 45)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(54, 16)
        Me.Label36.Text = "Tel 2"
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label37.Location = New System.Drawing.Point(111, 24)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(54, 16)
        Me.Label37.Text = "Tel 1"
        '
        'txtADRILCESEVK
        '
        Me.txtADRILCESEVK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRILCESEVK.Location = New System.Drawing.Point(42, 175)
        Me.txtADRILCESEVK.MaxLength = 50
        Me.txtADRILCESEVK.Name = "txtADRILCESEVK"
        Me.txtADRILCESEVK.Size = New System.Drawing.Size(69, 19)
        Me.txtADRILCESEVK.TabIndex = 67
        '
        'txtADRILSEVK
        '
        Me.txtADRILSEVK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRILSEVK.Location = New System.Drawing.Point(42, 153)
        Me.txtADRILSEVK.MaxLength = 50
        Me.txtADRILSEVK.Name = "txtADRILSEVK"
        Me.txtADRILSEVK.Size = New System.Drawing.Size(69, 19)
        Me.txtADRILSEVK.TabIndex = 60
        '
        'txtADRULKESEVK
        '
        Me.txtADRULKESEVK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRULKESEVK.Location = New System.Drawing.Point(42, 131)
        Me.txtADRULKESEVK.MaxLength = 50
        Me.txtADRULKESEVK.Name = "txtADRULKESEVK"
        Me.txtADRULKESEVK.Size = New System.Drawing.Size(69, 19)
        Me.txtADRULKESEVK.TabIndex = 61
        '
        'txtADRPOSTAKODSEVK
        '
        Me.txtADRPOSTAKODSEVK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRPOSTAKODSEVK.Location = New System.Drawing.Point(42, 109)
        Me.txtADRPOSTAKODSEVK.MaxLength = 30
        Me.txtADRPOSTAKODSEVK.Name = "txtADRPOSTAKODSEVK"
        Me.txtADRPOSTAKODSEVK.Size = New System.Drawing.Size(69, 19)
        Me.txtADRPOSTAKODSEVK.TabIndex = 62
        '
        'txtADRADRES3SEVK
        '
        Me.txtADRADRES3SEVK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRADRES3SEVK.Location = New System.Drawing.Point(42, 87)
        Me.txtADRADRES3SEVK.MaxLength = 50
        Me.txtADRADRES3SEVK.Name = "txtADRADRES3SEVK"
        Me.txtADRADRES3SEVK.Size = New System.Drawing.Size(69, 19)
        Me.txtADRADRES3SEVK.TabIndex = 63
        '
        'txtADRADRES2SEVK
        '
        Me.txtADRADRES2SEVK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRADRES2SEVK.Location = New System.Drawing.Point(42, 65)
        Me.txtADRADRES2SEVK.MaxLength = 50
        Me.txtADRADRES2SEVK.Name = "txtADRADRES2SEVK"
        Me.txtADRADRES2SEVK.Size = New System.Drawing.Size(69, 19)
        Me.txtADRADRES2SEVK.TabIndex = 64
        '
        'txtADRADRES1SEVK
        '
        Me.txtADRADRES1SEVK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRADRES1SEVK.Location = New System.Drawing.Point(42, 43)
        Me.txtADRADRES1SEVK.MaxLength = 30
        Me.txtADRADRES1SEVK.Name = "txtADRADRES1SEVK"
        Me.txtADRADRES1SEVK.Size = New System.Drawing.Size(69, 19)
        Me.txtADRADRES1SEVK.TabIndex = 65
        '
        'txtADRYETKILISEVK
        '
        Me.txtADRYETKILISEVK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtADRYETKILISEVK.Location = New System.Drawing.Point(42, 21)
        Me.txtADRYETKILISEVK.Name = "txtADRYETKILISEVK"
        Me.txtADRYETKILISEVK.Size = New System.Drawing.Size(69, 19)
        Me.txtADRYETKILISEVK.TabIndex = 66
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label38.Location = New System.Drawing.Point(1, 171)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(54, 16)
        Me.Label38.Text = "İlçe"
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label39.Location = New System.Drawing.Point(1, 2)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(86, 16)
        Me.Label39.Text = "Sevk adresi"
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label40.Location = New System.Drawing.Point(1, 150)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(54, 16)
        Me.Label40.Text = "İl"
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label41.Location = New System.Drawing.Point(1, 129)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(54, 16)
        Me.Label41.Text = "Ülke"
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label42.Location = New System.Drawing.Point(1, 108)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(54, 16)
        Me.Label42.Text = "P.Kodu"
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label43.Location = New System.Drawing.Point(1, 87)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(54, 16)
        Me.Label43.Text = "Adres 3"
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label44.Location = New System.Drawing.Point(1, 66)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(54, 16)
        Me.Label44.Text = "Adres 2"
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label45.Location = New System.Drawing.Point(1, 45)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(54, 16)
        Me.Label45.Text = "Adres 1"
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label46.Location = New System.Drawing.Point(1, 24)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(54, 16)
        Me.Label46.Text = "Yetkili"
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label47.Location = New System.Drawing.Point(5, 162)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(54, 16)
        Me.Label47.Text = "Doviz 1"
        '
        'cboCARDOVKOD1
        '
        Me.cboCARDOVKOD1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboCARDOVKOD1.Items.Add("USD")
        Me.cboCARDOVKOD1.Items.Add("EUR")
        Me.cboCARDOVKOD1.Items.Add("GBP")
        Me.cboCARDOVKOD1.Items.Add("JPY")
        Me.cboCARDOVKOD1.Items.Add("AUD")
        Me.cboCARDOVKOD1.Items.Add("DKK")
        Me.cboCARDOVKOD1.Items.Add("CHF")
        Me.cboCARDOVKOD1.Items.Add("SEK")
        Me.cboCARDOVKOD1.Items.Add("CAD")
        Me.cboCARDOVKOD1.Items.Add("KWD")
        Me.cboCARDOVKOD1.Items.Add("NOK")
        Me.cboCARDOVKOD1.Items.Add("SAR")
        Me.cboCARDOVKOD1.Items.Add("BGL")
        Me.cboCARDOVKOD1.Items.Add("SYP")
        Me.cboCARDOVKOD1.Items.Add("JOD")
        Me.cboCARDOVKOD1.Items.Add("ILS")
        Me.cboCARDOVKOD1.Items.Add("RON")
        Me.cboCARDOVKOD1.Items.Add("IRR")
        Me.cboCARDOVKOD1.Location = New System.Drawing.Point(61, 162)
        Me.cboCARDOVKOD1.Name = "cboCARDOVKOD1"
        Me.cboCARDOVKOD1.Size = New System.Drawing.Size(153, 19)
        Me.cboCARDOVKOD1.TabIndex = 24
        '
        'frmCariKartItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(231, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnKaydet)
        Me.Controls.Add(Me.btnVazgec)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.btnKlavye)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCariKartItem"
        Me.Text = "Yeni - Cari Kart"
        Me.TabControl.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents btnKlavye As System.Windows.Forms.Button
    Friend WithEvents btnKaydet As System.Windows.Forms.Button
    Friend WithEvents btnVazgec As System.Windows.Forms.Button
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents txtCARUNVAN2 As System.Windows.Forms.TextBox
    Friend WithEvents txtCARUNVAN As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCARKOD As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents txtCARUNVAN3 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents txtCARVERHESNO As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCARVERDAIRE As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtCARYETKILI3 As System.Windows.Forms.TextBox
    Friend WithEvents txtCARYETKILI2 As System.Windows.Forms.TextBox
    Friend WithEvents txtCARYETKILI As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtCARACIK5 As System.Windows.Forms.TextBox
    Friend WithEvents txtCARACIK4 As System.Windows.Forms.TextBox
    Friend WithEvents txtCARACIK3 As System.Windows.Forms.TextBox
    Friend WithEvents txtCARACIK2 As System.Windows.Forms.TextBox
    Friend WithEvents txtCARACIK1 As System.Windows.Forms.TextBox
    Friend WithEvents cboCARSTKALISFIYNO As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtADRIL As System.Windows.Forms.TextBox
    Friend WithEvents txtADRULKE As System.Windows.Forms.TextBox
    Friend WithEvents txtADRPOSTAKOD As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtADRADRES3 As System.Windows.Forms.TextBox
    Friend WithEvents txtADRADRES2 As System.Windows.Forms.TextBox
    Friend WithEvents txtADRADRES1 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtADRYETKILI As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtADRILCE As System.Windows.Forms.TextBox
    Friend WithEvents txtADRFAX3 As System.Windows.Forms.TextBox
    Friend WithEvents txtADRFAX2 As System.Windows.Forms.TextBox
    Friend WithEvents txtADRFAX1 As System.Windows.Forms.TextBox
    Friend WithEvents txtADRTEL3 As System.Windows.Forms.TextBox
    Friend WithEvents txtADRTEL2 As System.Windows.Forms.TextBox
    Friend WithEvents txtADRTEL1 As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtADRFAX3SEVK As System.Windows.Forms.TextBox
    Friend WithEvents txtADRFAX2SEVK As System.Windows.Forms.TextBox
    Friend WithEvents txtADRFAX1SEVK As System.Windows.Forms.TextBox
    Friend WithEvents txtADRTEL3SEVK As System.Windows.Forms.TextBox
    Friend WithEvents txtADRTEL2SEVK As System.Windows.Forms.TextBox
    Friend WithEvents txtADRTEL1SEVK As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents txtADRILCESEVK As System.Windows.Forms.TextBox
    Friend WithEvents txtADRILSEVK As System.Windows.Forms.TextBox
    Friend WithEvents txtADRULKESEVK As System.Windows.Forms.TextBox
    Friend WithEvents txtADRPOSTAKODSEVK As System.Windows.Forms.TextBox
    Friend WithEvents txtADRADRES3SEVK As System.Windows.Forms.TextBox
    Friend WithEvents txtADRADRES2SEVK As System.Windows.Forms.TextBox
    Friend WithEvents txtADRADRES1SEVK As System.Windows.Forms.TextBox
    Friend WithEvents txtADRYETKILISEVK As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents btnNEXTCARKOD As System.Windows.Forms.Button
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents cboCARDOVKOD1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboCARSTKSATISFIYNO As System.Windows.Forms.ComboBox
End Class
