<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBarkodTanimla
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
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
        Me.btnStokSelect = New System.Windows.Forms.Button
        Me.txtSTKCINSI = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSTKKOD = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtSTKBARKOD = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnVazgec = New System.Windows.Forms.Button
        Me.btnKaydet = New System.Windows.Forms.Button
        Me.cboSTKBIRIM = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSTKBARKATSAYI = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnKlavye = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.cboSTKBARTIP = New System.Windows.Forms.ComboBox
        Me.cboSTKBARFIYTIP = New System.Windows.Forms.ComboBox
        Me.btnSiradakiBarkod = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnStokSelect
        '
        Me.btnStokSelect.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnStokSelect.Location = New System.Drawing.Point(193, 28)
        Me.btnStokSelect.Name = "btnStokSelect"
        Me.btnStokSelect.Size = New System.Drawing.Size(28, 20)
        Me.btnStokSelect.TabIndex = 4641
        Me.btnStokSelect.Text = "..."
        '
        'txtSTKCINSI
        '
        Me.txtSTKCINSI.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKCINSI.Location = New System.Drawing.Point(57, 52)
        Me.txtSTKCINSI.Name = "txtSTKCINSI"
        Me.txtSTKCINSI.ReadOnly = True
        Me.txtSTKCINSI.Size = New System.Drawing.Size(163, 19)
        Me.txtSTKCINSI.TabIndex = 4642
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(4, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 16)
        Me.Label4.Text = "Ismi"
        '
        'txtSTKKOD
        '
        Me.txtSTKKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKKOD.Location = New System.Drawing.Point(57, 28)
        Me.txtSTKKOD.Name = "txtSTKKOD"
        Me.txtSTKKOD.ReadOnly = True
        Me.txtSTKKOD.Size = New System.Drawing.Size(131, 19)
        Me.txtSTKKOD.TabIndex = 4643
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(4, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 16)
        Me.Label5.Text = "Kod"
        '
        'txtSTKBARKOD
        '
        Me.txtSTKBARKOD.BackColor = System.Drawing.Color.White
        Me.txtSTKBARKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKBARKOD.Location = New System.Drawing.Point(57, 3)
        Me.txtSTKBARKOD.Name = "txtSTKBARKOD"
        Me.txtSTKBARKOD.ReadOnly = True
        Me.txtSTKBARKOD.Size = New System.Drawing.Size(131, 19)
        Me.txtSTKBARKOD.TabIndex = 4644
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 16)
        Me.Label1.Text = "Barkod"
        '
        'btnVazgec
        '
        Me.btnVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnVazgec.Location = New System.Drawing.Point(163, 249)
        Me.btnVazgec.Name = "btnVazgec"
        Me.btnVazgec.Size = New System.Drawing.Size(58, 21)
        Me.btnVazgec.TabIndex = 4649
        Me.btnVazgec.Text = "&Vazgeç"
        '
        'btnKaydet
        '
        Me.btnKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKaydet.Location = New System.Drawing.Point(96, 249)
        Me.btnKaydet.Name = "btnKaydet"
        Me.btnKaydet.Size = New System.Drawing.Size(58, 21)
        Me.btnKaydet.TabIndex = 4650
        Me.btnKaydet.Text = "Kaydet"
        '
        'cboSTKBIRIM
        '
        Me.cboSTKBIRIM.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboSTKBIRIM.Location = New System.Drawing.Point(69, 77)
        Me.cboSTKBIRIM.Name = "cboSTKBIRIM"
        Me.cboSTKBIRIM.Size = New System.Drawing.Size(151, 19)
        Me.cboSTKBIRIM.TabIndex = 4657
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(4, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 16)
        Me.Label2.Text = "Birim"
        '
        'txtSTKBARKATSAYI
        '
        Me.txtSTKBARKATSAYI.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKBARKATSAYI.Location = New System.Drawing.Point(130, 102)
        Me.txtSTKBARKATSAYI.Name = "txtSTKBARKATSAYI"
        Me.txtSTKBARKATSAYI.Size = New System.Drawing.Size(90, 19)
        Me.txtSTKBARKATSAYI.TabIndex = 4664
        Me.txtSTKBARKATSAYI.Text = "0"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(4, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 16)
        Me.Label3.Text = "Katsayı"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(5, 129)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(99, 16)
        Me.Label6.Text = "Fiyat tipi"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(5, 154)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 16)
        Me.Label7.Text = "Barkod tipi"
        '
        'btnKlavye
        '
        Me.btnKlavye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKlavye.Location = New System.Drawing.Point(5, 249)
        Me.btnKlavye.Name = "btnKlavye"
        Me.btnKlavye.Size = New System.Drawing.Size(58, 21)
        Me.btnKlavye.TabIndex = 4672
        Me.btnKlavye.Text = "<Klavye>"
        '
        'cboSTKBARTIP
        '
        Me.cboSTKBARTIP.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboSTKBARTIP.Items.Add("0,Diğer")
        Me.cboSTKBARTIP.Items.Add("1,EAN-8")
        Me.cboSTKBARTIP.Items.Add("2,EAN-13")
        Me.cboSTKBARTIP.Items.Add("3,UPC-A")
        Me.cboSTKBARTIP.Items.Add("4,UPC-E")
        Me.cboSTKBARTIP.Items.Add("5,CODE-39")
        Me.cboSTKBARTIP.Items.Add("6,CODE-128")
        Me.cboSTKBARTIP.Items.Add("7,CODEBAR")
        Me.cboSTKBARTIP.Items.Add("8,INTERLEAVED")
        Me.cboSTKBARTIP.Items.Add("9,FULL-ASCII")
        Me.cboSTKBARTIP.Location = New System.Drawing.Point(69, 154)
        Me.cboSTKBARTIP.Name = "cboSTKBARTIP"
        Me.cboSTKBARTIP.Size = New System.Drawing.Size(151, 19)
        Me.cboSTKBARTIP.TabIndex = 4680
        '
        'cboSTKBARFIYTIP
        '
        Me.cboSTKBARFIYTIP.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboSTKBARFIYTIP.Items.Add("YOA,Yıllık ortalama alış")
        Me.cboSTKBARFIYTIP.Items.Add("YOS,Yıllık ortalama satış")
        Me.cboSTKBARFIYTIP.Items.Add("YAO,Yürüyen ağırlıklı ortalama")
        Me.cboSTKBARFIYTIP.Items.Add("SA,Son alış")
        Me.cboSTKBARFIYTIP.Items.Add("SS,Son satış")
        Me.cboSTKBARFIYTIP.Items.Add("SAB,Son alış brüt")
        Me.cboSTKBARFIYTIP.Items.Add("SSB,Son satış brüt")
        Me.cboSTKBARFIYTIP.Items.Add("FIFO,İlk girin ilk çıkış")
        Me.cboSTKBARFIYTIP.Items.Add("LIFO,Son giren ilk çıkar")
        Me.cboSTKBARFIYTIP.Items.Add("EUA,En ucuz alış")
        Me.cboSTKBARFIYTIP.Items.Add("EPA,En pahalı alış")
        Me.cboSTKBARFIYTIP.Items.Add("EUS,En ucuz satış")
        Me.cboSTKBARFIYTIP.Items.Add("EPS,En pahalı satış")
        Me.cboSTKBARFIYTIP.Items.Add("YOAD,Depo yıllık ortalama alış")
        Me.cboSTKBARFIYTIP.Items.Add("YOSD,Depo yıllık ortalama satış")
        Me.cboSTKBARFIYTIP.Items.Add("YAOD,Depo yürüyen ağırlıklı ortalama")
        Me.cboSTKBARFIYTIP.Items.Add("SAD,Depo son alış")
        Me.cboSTKBARFIYTIP.Items.Add("SSD,Depo son satış")
        Me.cboSTKBARFIYTIP.Items.Add("SADB,Depo son alış brüt")
        Me.cboSTKBARFIYTIP.Items.Add("SSDB,Depo son satış brüt")
        Me.cboSTKBARFIYTIP.Items.Add("FIFOD,Depo ilk giren ilk çıkar")
        Me.cboSTKBARFIYTIP.Items.Add("FIFOE,İlk giren ilk çıkar eşlemeli")
        Me.cboSTKBARFIYTIP.Items.Add("LIFOE,Son giren ilk çıkar eşlemeli")
        Me.cboSTKBARFIYTIP.Items.Add("FIFODE,Depo ilk giren ilk çıkar eşlemeli")
        Me.cboSTKBARFIYTIP.Items.Add("LIFODE,Depo son giren ilk çıkar eşlemeli")
        Me.cboSTKBARFIYTIP.Location = New System.Drawing.Point(69, 127)
        Me.cboSTKBARFIYTIP.Name = "cboSTKBARFIYTIP"
        Me.cboSTKBARFIYTIP.Size = New System.Drawing.Size(152, 19)
        Me.cboSTKBARFIYTIP.TabIndex = 4681
        '
        'btnSiradakiBarkod
        '
        Me.btnSiradakiBarkod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSiradakiBarkod.Location = New System.Drawing.Point(193, 2)
        Me.btnSiradakiBarkod.Name = "btnSiradakiBarkod"
        Me.btnSiradakiBarkod.Size = New System.Drawing.Size(28, 20)
        Me.btnSiradakiBarkod.TabIndex = 4689
        Me.btnSiradakiBarkod.Text = ">>"
        '
        'frmBarkodTanimla
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnSiradakiBarkod)
        Me.Controls.Add(Me.cboSTKBARFIYTIP)
        Me.Controls.Add(Me.cboSTKBARTIP)
        Me.Controls.Add(Me.btnKlavye)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtSTKBARKATSAYI)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboSTKBIRIM)
        Me.Controls.Add(Me.btnVazgec)
        Me.Controls.Add(Me.btnKaydet)
        Me.Controls.Add(Me.btnStokSelect)
        Me.Controls.Add(Me.txtSTKCINSI)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtSTKKOD)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtSTKBARKOD)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Name = "frmBarkodTanimla"
        Me.Text = "Yeni Barkod Tanimla"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnStokSelect As System.Windows.Forms.Button
    Friend WithEvents txtSTKCINSI As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSTKKOD As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSTKBARKOD As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnVazgec As System.Windows.Forms.Button
    Friend WithEvents btnKaydet As System.Windows.Forms.Button
    Friend WithEvents cboSTKBIRIM As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSTKBARKATSAYI As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnKlavye As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents cboSTKBARTIP As System.Windows.Forms.ComboBox
    Friend WithEvents cboSTKBARFIYTIP As System.Windows.Forms.ComboBox
    Friend WithEvents btnSiradakiBarkod As System.Windows.Forms.Button
End Class
