<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStokKartItem
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        If disposing AndAlso InputPanel1 IsNot Nothing Then
            InputPanel1.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnVazgec = New System.Windows.Forms.Button
        Me.btnKaydet = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.btnNEXTSTKKOD = New System.Windows.Forms.Button
        Me.cboSTKBIRIM2 = New System.Windows.Forms.ComboBox
        Me.cboSTKBIRIM = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtSTKOZKOD4 = New System.Windows.Forms.TextBox
        Me.txtSTKOZKOD3 = New System.Windows.Forms.TextBox
        Me.txtSTKOZKOD2 = New System.Windows.Forms.TextBox
        Me.txtSTKOZKOD1 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtSTKCINSI3 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSTKCINSI2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSTKCINSI = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSTKKOD = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.cboSTKGENKDVNO = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtSTKGENISK3 = New System.Windows.Forms.TextBox
        Me.txtSTKGENISK2 = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtSTKGENISK1 = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtSTKACIK5 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtSTKACIK4 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtSTKACIK3 = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtSTKACIK2 = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtSTKACIK1 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.btnKlavye = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.txtSTKBARKOD = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.cboSTKBARBRMNO = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtSTKBARKATSAYI = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.cboSTKBARFIYTIP = New System.Windows.Forms.ComboBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnVazgec
        '
        Me.btnVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnVazgec.Location = New System.Drawing.Point(164, 237)
        Me.btnVazgec.Name = "btnVazgec"
        Me.btnVazgec.Size = New System.Drawing.Size(58, 22)
        Me.btnVazgec.TabIndex = 8
        Me.btnVazgec.Text = "Vazgeç"
        '
        'btnKaydet
        '
        Me.btnKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKaydet.Location = New System.Drawing.Point(100, 237)
        Me.btnKaydet.Name = "btnKaydet"
        Me.btnKaydet.Size = New System.Drawing.Size(58, 22)
        Me.btnKaydet.TabIndex = 9
        Me.btnKaydet.Text = "Kaydet"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(232, 228)
        Me.TabControl1.TabIndex = 10
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.btnNEXTSTKKOD)
        Me.TabPage1.Controls.Add(Me.cboSTKBIRIM2)
        Me.TabPage1.Controls.Add(Me.cboSTKBIRIM)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.txtSTKOZKOD4)
        Me.TabPage1.Controls.Add(Me.txtSTKOZKOD3)
        Me.TabPage1.Controls.Add(Me.txtSTKOZKOD2)
        Me.TabPage1.Controls.Add(Me.txtSTKOZKOD1)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.txtSTKCINSI3)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.txtSTKCINSI2)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.txtSTKCINSI)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtSTKKOD)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(224, 202)
        Me.TabPage1.Text = "Ana sayfa"
        '
        'btnNEXTSTKKOD
        '
        Me.btnNEXTSTKKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnNEXTSTKKOD.Location = New System.Drawing.Point(169, 3)
        Me.btnNEXTSTKKOD.Name = "btnNEXTSTKKOD"
        Me.btnNEXTSTKKOD.Size = New System.Drawing.Size(37, 18)
        Me.btnNEXTSTKKOD.TabIndex = 44
        Me.btnNEXTSTKKOD.Text = ">>>"
        '
        'cboSTKBIRIM2
        '
        Me.cboSTKBIRIM2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboSTKBIRIM2.Location = New System.Drawing.Point(90, 98)
        Me.cboSTKBIRIM2.Name = "cboSTKBIRIM2"
        Me.cboSTKBIRIM2.Size = New System.Drawing.Size(116, 19)
        Me.cboSTKBIRIM2.TabIndex = 33
        '
        'cboSTKBIRIM
        '
        Me.cboSTKBIRIM.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboSTKBIRIM.Location = New System.Drawing.Point(90, 79)
        Me.cboSTKBIRIM.Name = "cboSTKBIRIM"
        Me.cboSTKBIRIM.Size = New System.Drawing.Size(116, 19)
        Me.cboSTKBIRIM.TabIndex = 32
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(3, 136)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(81, 16)
        Me.Label11.Text = "Özel kod 2"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(3, 155)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(81, 16)
        Me.Label10.Text = "Özel kod 3"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(3, 174)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(81, 16)
        Me.Label9.Text = "Özel kod 4"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(3, 117)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(81, 16)
        Me.Label7.Text = "Özel kod 1"
        '
        'txtSTKOZKOD4
        '
        Me.txtSTKOZKOD4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKOZKOD4.Location = New System.Drawing.Point(90, 174)
        Me.txtSTKOZKOD4.Name = "txtSTKOZKOD4"
        Me.txtSTKOZKOD4.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKOZKOD4.TabIndex = 20
        '
        'txtSTKOZKOD3
        '
        Me.txtSTKOZKOD3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKOZKOD3.Location = New System.Drawing.Point(90, 155)
        Me.txtSTKOZKOD3.Name = "txtSTKOZKOD3"
        Me.txtSTKOZKOD3.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKOZKOD3.TabIndex = 19
        '
        'txtSTKOZKOD2
        '
        Me.txtSTKOZKOD2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKOZKOD2.Location = New System.Drawing.Point(90, 136)
        Me.txtSTKOZKOD2.Name = "txtSTKOZKOD2"
        Me.txtSTKOZKOD2.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKOZKOD2.TabIndex = 18
        '
        'txtSTKOZKOD1
        '
        Me.txtSTKOZKOD1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKOZKOD1.Location = New System.Drawing.Point(90, 117)
        Me.txtSTKOZKOD1.Name = "txtSTKOZKOD1"
        Me.txtSTKOZKOD1.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKOZKOD1.TabIndex = 17
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(3, 98)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(81, 16)
        Me.Label6.Text = "Birim 2"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(3, 79)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(81, 16)
        Me.Label5.Text = "Birim 1"
        '
        'txtSTKCINSI3
        '
        Me.txtSTKCINSI3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKCINSI3.Location = New System.Drawing.Point(90, 60)
        Me.txtSTKCINSI3.Name = "txtSTKCINSI3"
        Me.txtSTKCINSI3.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKCINSI3.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(3, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 16)
        Me.Label4.Text = "Cinsi 3"
        '
        'txtSTKCINSI2
        '
        Me.txtSTKCINSI2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKCINSI2.Location = New System.Drawing.Point(90, 41)
        Me.txtSTKCINSI2.Name = "txtSTKCINSI2"
        Me.txtSTKCINSI2.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKCINSI2.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(3, 41)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(81, 16)
        Me.Label3.Text = "Cinsi 2"
        '
        'txtSTKCINSI
        '
        Me.txtSTKCINSI.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKCINSI.Location = New System.Drawing.Point(90, 22)
        Me.txtSTKCINSI.Name = "txtSTKCINSI"
        Me.txtSTKCINSI.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKCINSI.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(3, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 16)
        Me.Label2.Text = "Cinsi 1"
        '
        'txtSTKKOD
        '
        Me.txtSTKKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKKOD.Location = New System.Drawing.Point(90, 3)
        Me.txtSTKKOD.Name = "txtSTKKOD"
        Me.txtSTKKOD.Size = New System.Drawing.Size(80, 19)
        Me.txtSTKKOD.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 16)
        Me.Label1.Text = "Stok kod"
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(224, 202)
        Me.TabPage2.Text = "Fiyat bilgi 1"
        '
        'TabPage3
        '
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(224, 202)
        Me.TabPage3.Text = "Fiyat bilgi 2"
        '
        'TabPage4
        '
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(224, 202)
        Me.TabPage4.Text = "Fiyat bilgi 3"
        '
        'TabPage5
        '
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(224, 202)
        Me.TabPage5.Text = "Fiyat bilgi 4"
        '
        'TabPage6
        '
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(224, 202)
        Me.TabPage6.Text = "Fiyat bilgi 5"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.cboSTKGENKDVNO)
        Me.TabPage7.Controls.Add(Me.Label19)
        Me.TabPage7.Controls.Add(Me.txtSTKGENISK3)
        Me.TabPage7.Controls.Add(Me.txtSTKGENISK2)
        Me.TabPage7.Controls.Add(Me.Label18)
        Me.TabPage7.Controls.Add(Me.txtSTKGENISK1)
        Me.TabPage7.Controls.Add(Me.Label17)
        Me.TabPage7.Controls.Add(Me.Label16)
        Me.TabPage7.Controls.Add(Me.txtSTKACIK5)
        Me.TabPage7.Controls.Add(Me.Label15)
        Me.TabPage7.Controls.Add(Me.txtSTKACIK4)
        Me.TabPage7.Controls.Add(Me.Label14)
        Me.TabPage7.Controls.Add(Me.txtSTKACIK3)
        Me.TabPage7.Controls.Add(Me.Label13)
        Me.TabPage7.Controls.Add(Me.txtSTKACIK2)
        Me.TabPage7.Controls.Add(Me.Label12)
        Me.TabPage7.Controls.Add(Me.txtSTKACIK1)
        Me.TabPage7.Controls.Add(Me.Label8)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(224, 202)
        Me.TabPage7.Text = "Ek bilgiler"
        '
        'cboSTKGENKDVNO
        '
        Me.cboSTKGENKDVNO.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboSTKGENKDVNO.Location = New System.Drawing.Point(93, 108)
        Me.cboSTKGENKDVNO.Name = "cboSTKGENKDVNO"
        Me.cboSTKGENKDVNO.Size = New System.Drawing.Size(116, 19)
        Me.cboSTKGENKDVNO.TabIndex = 30
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label19.Location = New System.Drawing.Point(6, 171)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(81, 16)
        Me.Label19.Text = "isk. 3 %"
        '
        'txtSTKGENISK3
        '
        Me.txtSTKGENISK3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKGENISK3.Location = New System.Drawing.Point(93, 171)
        Me.txtSTKGENISK3.Name = "txtSTKGENISK3"
        Me.txtSTKGENISK3.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKGENISK3.TabIndex = 26
        Me.txtSTKGENISK3.Text = "0"
        '
        'txtSTKGENISK2
        '
        Me.txtSTKGENISK2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKGENISK2.Location = New System.Drawing.Point(93, 150)
        Me.txtSTKGENISK2.Name = "txtSTKGENISK2"
        Me.txtSTKGENISK2.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKGENISK2.TabIndex = 24
        Me.txtSTKGENISK2.Text = "0"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label18.Location = New System.Drawing.Point(6, 150)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(81, 16)
        Me.Label18.Text = "isk. 2 %"
        '
        'txtSTKGENISK1
        '
        Me.txtSTKGENISK1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKGENISK1.Location = New System.Drawing.Point(93, 129)
        Me.txtSTKGENISK1.Name = "txtSTKGENISK1"
        Me.txtSTKGENISK1.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKGENISK1.TabIndex = 21
        Me.txtSTKGENISK1.Text = "0"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label17.Location = New System.Drawing.Point(6, 129)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(81, 16)
        Me.Label17.Text = "isk. 1 %"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label16.Location = New System.Drawing.Point(6, 108)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(81, 16)
        Me.Label16.Text = "Kdv kısım No"
        '
        'txtSTKACIK5
        '
        Me.txtSTKACIK5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKACIK5.Location = New System.Drawing.Point(93, 87)
        Me.txtSTKACIK5.Name = "txtSTKACIK5"
        Me.txtSTKACIK5.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKACIK5.TabIndex = 15
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label15.Location = New System.Drawing.Point(6, 87)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(81, 16)
        Me.Label15.Text = "Açıklama 5"
        '
        'txtSTKACIK4
        '
        Me.txtSTKACIK4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKACIK4.Location = New System.Drawing.Point(93, 66)
        Me.txtSTKACIK4.Name = "txtSTKACIK4"
        Me.txtSTKACIK4.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKACIK4.TabIndex = 12
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.Location = New System.Drawing.Point(6, 66)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(81, 16)
        Me.Label14.Text = "Açıklama 4"
        '
        'txtSTKACIK3
        '
        Me.txtSTKACIK3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKACIK3.Location = New System.Drawing.Point(93, 45)
        Me.txtSTKACIK3.Name = "txtSTKACIK3"
        Me.txtSTKACIK3.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKACIK3.TabIndex = 9
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.Location = New System.Drawing.Point(6, 45)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(81, 16)
        Me.Label13.Text = "Açıklama 3"
        '
        'txtSTKACIK2
        '
        Me.txtSTKACIK2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKACIK2.Location = New System.Drawing.Point(93, 24)
        Me.txtSTKACIK2.Name = "txtSTKACIK2"
        Me.txtSTKACIK2.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKACIK2.TabIndex = 6
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(6, 24)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(81, 16)
        Me.Label12.Text = "Açıklama 2"
        '
        'txtSTKACIK1
        '
        Me.txtSTKACIK1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKACIK1.Location = New System.Drawing.Point(93, 3)
        Me.txtSTKACIK1.Name = "txtSTKACIK1"
        Me.txtSTKACIK1.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKACIK1.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(6, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(81, 16)
        Me.Label8.Text = "Açıklama 1"
        '
        'btnKlavye
        '
        Me.btnKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKlavye.Location = New System.Drawing.Point(3, 237)
        Me.btnKlavye.Name = "btnKlavye"
        Me.btnKlavye.Size = New System.Drawing.Size(61, 23)
        Me.btnKlavye.TabIndex = 11
        Me.btnKlavye.Text = "<Klavye>"
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.cboSTKBARFIYTIP)
        Me.TabPage8.Controls.Add(Me.Label23)
        Me.TabPage8.Controls.Add(Me.txtSTKBARKATSAYI)
        Me.TabPage8.Controls.Add(Me.Label22)
        Me.TabPage8.Controls.Add(Me.cboSTKBARBRMNO)
        Me.TabPage8.Controls.Add(Me.Label21)
        Me.TabPage8.Controls.Add(Me.txtSTKBARKOD)
        Me.TabPage8.Controls.Add(Me.Label20)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(224, 202)
        Me.TabPage8.Text = "Barkod kodları"
        '
        'txtSTKBARKOD
        '
        Me.txtSTKBARKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKBARKOD.Location = New System.Drawing.Point(93, 3)
        Me.txtSTKBARKOD.Name = "txtSTKBARKOD"
        Me.txtSTKBARKOD.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKBARKOD.TabIndex = 5
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label20.Location = New System.Drawing.Point(6, 3)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(81, 16)
        Me.Label20.Text = "Barkod kodu"
        '
        'cboSTKBARBRMNO
        '
        Me.cboSTKBARBRMNO.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboSTKBARBRMNO.Items.Add("1 - 1.Birim")
        Me.cboSTKBARBRMNO.Items.Add("2 - 2.Birim")
        Me.cboSTKBARBRMNO.Items.Add("3 - 3.Birim")
        Me.cboSTKBARBRMNO.Items.Add("4 - 4.Birim")
        Me.cboSTKBARBRMNO.Items.Add("5 - 5.Birim")
        Me.cboSTKBARBRMNO.Location = New System.Drawing.Point(93, 28)
        Me.cboSTKBARBRMNO.Name = "cboSTKBARBRMNO"
        Me.cboSTKBARBRMNO.Size = New System.Drawing.Size(116, 19)
        Me.cboSTKBARBRMNO.TabIndex = 32
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label21.Location = New System.Drawing.Point(6, 28)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(81, 16)
        Me.Label21.Text = "Birim No"
        '
        'txtSTKBARKATSAYI
        '
        Me.txtSTKBARKATSAYI.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKBARKATSAYI.Location = New System.Drawing.Point(93, 53)
        Me.txtSTKBARKATSAYI.Name = "txtSTKBARKATSAYI"
        Me.txtSTKBARKATSAYI.Size = New System.Drawing.Size(116, 19)
        Me.txtSTKBARKATSAYI.TabIndex = 35
        Me.txtSTKBARKATSAYI.Text = "0"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label22.Location = New System.Drawing.Point(6, 53)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(81, 16)
        Me.Label22.Text = "Katsayı"
        '
        'cboSTKBARFIYTIP
        '
        Me.cboSTKBARFIYTIP.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboSTKBARFIYTIP.Location = New System.Drawing.Point(93, 78)
        Me.cboSTKBARFIYTIP.Name = "cboSTKBARFIYTIP"
        Me.cboSTKBARFIYTIP.Size = New System.Drawing.Size(116, 19)
        Me.cboSTKBARFIYTIP.TabIndex = 38
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label23.Location = New System.Drawing.Point(6, 78)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(81, 16)
        Me.Label23.Text = "Fiyat No"
        '
        'frmStokKartItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnKlavye)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnVazgec)
        Me.Controls.Add(Me.btnKaydet)
        Me.Name = "frmStokKartItem"
        Me.Text = "Stok kart - Yeni"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnVazgec As System.Windows.Forms.Button
    Friend WithEvents btnKaydet As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents txtSTKKOD As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents txtSTKOZKOD4 As System.Windows.Forms.TextBox
    Friend WithEvents txtSTKOZKOD3 As System.Windows.Forms.TextBox
    Friend WithEvents txtSTKOZKOD2 As System.Windows.Forms.TextBox
    Friend WithEvents txtSTKOZKOD1 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSTKCINSI3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSTKCINSI2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSTKCINSI As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnKlavye As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents txtSTKACIK5 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtSTKACIK4 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtSTKACIK3 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtSTKACIK2 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtSTKACIK1 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtSTKGENISK3 As System.Windows.Forms.TextBox
    Friend WithEvents txtSTKGENISK2 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtSTKGENISK1 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cboSTKGENKDVNO As System.Windows.Forms.ComboBox
    Friend WithEvents cboSTKBIRIM2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboSTKBIRIM As System.Windows.Forms.ComboBox
    Friend WithEvents btnNEXTSTKKOD As System.Windows.Forms.Button
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents cboSTKBARFIYTIP As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtSTKBARKATSAYI As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboSTKBARBRMNO As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtSTKBARKOD As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
End Class
