Partial Class frmKasaFis
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso InputPanel1 IsNot Nothing Then
            InputPanel1.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents dtAy As System.Windows.Forms.NumericUpDown
    Friend WithEvents dtGun As System.Windows.Forms.NumericUpDown
    Friend WithEvents dtYil As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtEVRAKNO3 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtEVRAKNO2 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtEVRAKNO1 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboKarsiKasa As System.Windows.Forms.ComboBox
    Friend WithEvents cboKasa As System.Windows.Forms.ComboBox
    Friend WithEvents lblDepo As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdEkle As System.Windows.Forms.Button
    Friend WithEvents cmdSatirSil As System.Windows.Forms.Button
    Friend WithEvents cboISLEMTIP As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtACIKLAMA1 As System.Windows.Forms.TextBox
    Friend WithEvents lblKarsiKasa As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblTBorc As System.Windows.Forms.Label
    Friend WithEvents lblTAlacak As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdSatirDuzelt As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.cmdKaydet = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.txtACIKLAMA1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.dtAy = New System.Windows.Forms.NumericUpDown
        Me.dtGun = New System.Windows.Forms.NumericUpDown
        Me.dtYil = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtEVRAKNO3 = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtEVRAKNO2 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtEVRAKNO1 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboKarsiKasa = New System.Windows.Forms.ComboBox
        Me.lblKarsiKasa = New System.Windows.Forms.Label
        Me.cboKasa = New System.Windows.Forms.ComboBox
        Me.lblDepo = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.cmdSatirDuzelt = New System.Windows.Forms.Button
        Me.lblTAlacak = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblTBorc = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdSatirSil = New System.Windows.Forms.Button
        Me.cmdEkle = New System.Windows.Forms.Button
        Me.cboISLEMTIP = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lwList = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(4, 240)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 23)
        Me.cmdKlavye.TabIndex = 2
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKaydet.Location = New System.Drawing.Point(89, 240)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(64, 24)
        Me.cmdKaydet.TabIndex = 3
        Me.cmdKaydet.Text = "Kaydet"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem1.Text = "MENÜ"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "Kaydet"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "-"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "Vazgeç"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(164, 240)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(56, 24)
        Me.cmdVazgec.TabIndex = 1
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(1, 26)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(233, 210)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtACIKLAMA1)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.dtAy)
        Me.TabPage1.Controls.Add(Me.dtGun)
        Me.TabPage1.Controls.Add(Me.dtYil)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.txtEVRAKNO3)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.txtEVRAKNO2)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.txtEVRAKNO1)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.cboKarsiKasa)
        Me.TabPage1.Controls.Add(Me.lblKarsiKasa)
        Me.TabPage1.Controls.Add(Me.cboKasa)
        Me.TabPage1.Controls.Add(Me.lblDepo)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(225, 184)
        Me.TabPage1.Text = "Fiş Bilgi"
        '
        'txtACIKLAMA1
        '
        Me.txtACIKLAMA1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtACIKLAMA1.Location = New System.Drawing.Point(66, 152)
        Me.txtACIKLAMA1.Name = "txtACIKLAMA1"
        Me.txtACIKLAMA1.Size = New System.Drawing.Size(156, 19)
        Me.txtACIKLAMA1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(10, 157)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 14)
        Me.Label2.Text = "Açıklama"
        '
        'dtAy
        '
        Me.dtAy.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.dtAy.Location = New System.Drawing.Point(118, 7)
        Me.dtAy.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.dtAy.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.dtAy.Name = "dtAy"
        Me.dtAy.Size = New System.Drawing.Size(40, 20)
        Me.dtAy.TabIndex = 2
        Me.dtAy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'dtGun
        '
        Me.dtGun.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.dtGun.Location = New System.Drawing.Point(66, 7)
        Me.dtGun.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.dtGun.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.dtGun.Name = "dtGun"
        Me.dtGun.Size = New System.Drawing.Size(44, 20)
        Me.dtGun.TabIndex = 3
        Me.dtGun.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'dtYil
        '
        Me.dtYil.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.dtYil.Location = New System.Drawing.Point(162, 7)
        Me.dtYil.Maximum = New Decimal(New Integer() {2099, 0, 0, 0})
        Me.dtYil.Minimum = New Decimal(New Integer() {2006, 0, 0, 0})
        Me.dtYil.Name = "dtYil"
        Me.dtYil.Size = New System.Drawing.Size(56, 20)
        Me.dtYil.TabIndex = 4
        Me.dtYil.Value = New Decimal(New Integer() {2006, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(10, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 17)
        Me.Label5.Text = "Fiş Tarihi"
        '
        'txtEVRAKNO3
        '
        Me.txtEVRAKNO3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEVRAKNO3.Location = New System.Drawing.Point(65, 128)
        Me.txtEVRAKNO3.Name = "txtEVRAKNO3"
        Me.txtEVRAKNO3.Size = New System.Drawing.Size(142, 19)
        Me.txtEVRAKNO3.TabIndex = 6
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.Location = New System.Drawing.Point(3, 132)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 14)
        Me.Label13.Text = "Evrak No 3"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEVRAKNO2
        '
        Me.txtEVRAKNO2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEVRAKNO2.Location = New System.Drawing.Point(65, 106)
        Me.txtEVRAKNO2.Name = "txtEVRAKNO2"
        Me.txtEVRAKNO2.Size = New System.Drawing.Size(142, 19)
        Me.txtEVRAKNO2.TabIndex = 8
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(3, 108)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 14)
        Me.Label11.Text = "Evrak No 2"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEVRAKNO1
        '
        Me.txtEVRAKNO1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEVRAKNO1.Location = New System.Drawing.Point(65, 84)
        Me.txtEVRAKNO1.Name = "txtEVRAKNO1"
        Me.txtEVRAKNO1.Size = New System.Drawing.Size(142, 19)
        Me.txtEVRAKNO1.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(3, 88)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 14)
        Me.Label6.Text = "Evrak No 1"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboKarsiKasa
        '
        Me.cboKarsiKasa.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboKarsiKasa.Location = New System.Drawing.Point(65, 58)
        Me.cboKarsiKasa.Name = "cboKarsiKasa"
        Me.cboKarsiKasa.Size = New System.Drawing.Size(142, 19)
        Me.cboKarsiKasa.TabIndex = 12
        '
        'lblKarsiKasa
        '
        Me.lblKarsiKasa.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblKarsiKasa.Location = New System.Drawing.Point(3, 60)
        Me.lblKarsiKasa.Name = "lblKarsiKasa"
        Me.lblKarsiKasa.Size = New System.Drawing.Size(60, 20)
        Me.lblKarsiKasa.Text = "Karşı Kasa"
        Me.lblKarsiKasa.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboKasa
        '
        Me.cboKasa.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboKasa.Location = New System.Drawing.Point(65, 32)
        Me.cboKasa.Name = "cboKasa"
        Me.cboKasa.Size = New System.Drawing.Size(142, 19)
        Me.cboKasa.TabIndex = 14
        '
        'lblDepo
        '
        Me.lblDepo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblDepo.Location = New System.Drawing.Point(16, 36)
        Me.lblDepo.Name = "lblDepo"
        Me.lblDepo.Size = New System.Drawing.Size(47, 14)
        Me.lblDepo.Text = "Kasa"
        Me.lblDepo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cmdSatirDuzelt)
        Me.TabPage2.Controls.Add(Me.lblTAlacak)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.lblTBorc)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.cmdSatirSil)
        Me.TabPage2.Controls.Add(Me.cmdEkle)
        Me.TabPage2.Controls.Add(Me.cboISLEMTIP)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.lwList)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(225, 184)
        Me.TabPage2.Text = "Fiş Detay"
        '
        'cmdSatirDuzelt
        '
        Me.cmdSatirDuzelt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSatirDuzelt.Location = New System.Drawing.Point(8, 138)
        Me.cmdSatirDuzelt.Name = "cmdSatirDuzelt"
        Me.cmdSatirDuzelt.Size = New System.Drawing.Size(60, 22)
        Me.cmdSatirDuzelt.TabIndex = 0
        Me.cmdSatirDuzelt.Text = "Düzelt"
        '
        'lblTAlacak
        '
        Me.lblTAlacak.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblTAlacak.Location = New System.Drawing.Point(143, 157)
        Me.lblTAlacak.Name = "lblTAlacak"
        Me.lblTAlacak.Size = New System.Drawing.Size(72, 16)
        Me.lblTAlacak.Text = "0"
        Me.lblTAlacak.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(79, 157)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 16)
        Me.Label7.Text = "T.Alacak"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTBorc
        '
        Me.lblTBorc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblTBorc.Location = New System.Drawing.Point(143, 138)
        Me.lblTBorc.Name = "lblTBorc"
        Me.lblTBorc.Size = New System.Drawing.Size(72, 18)
        Me.lblTBorc.Text = "0"
        Me.lblTBorc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(79, 138)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 18)
        Me.Label4.Text = "T.Borç"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdSatirSil
        '
        Me.cmdSatirSil.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSatirSil.Location = New System.Drawing.Point(8, 161)
        Me.cmdSatirSil.Name = "cmdSatirSil"
        Me.cmdSatirSil.Size = New System.Drawing.Size(60, 22)
        Me.cmdSatirSil.TabIndex = 5
        Me.cmdSatirSil.Text = "Satır Sil"
        '
        'cmdEkle
        '
        Me.cmdEkle.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdEkle.Location = New System.Drawing.Point(180, 2)
        Me.cmdEkle.Name = "cmdEkle"
        Me.cmdEkle.Size = New System.Drawing.Size(42, 21)
        Me.cmdEkle.TabIndex = 6
        Me.cmdEkle.Text = "(+)"
        '
        'cboISLEMTIP
        '
        Me.cboISLEMTIP.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboISLEMTIP.Location = New System.Drawing.Point(46, 2)
        Me.cboISLEMTIP.Name = "cboISLEMTIP"
        Me.cboISLEMTIP.Size = New System.Drawing.Size(132, 19)
        Me.cboISLEMTIP.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(4, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.Text = "İş.Tipi"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader8)
        Me.lwList.Columns.Add(Me.ColumnHeader9)
        Me.lwList.Columns.Add(Me.ColumnHeader10)
        Me.lwList.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(2, 26)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(222, 110)
        Me.lwList.TabIndex = 9
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "SN"
        Me.ColumnHeader1.Width = 35
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Tutar"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader2.Width = 80
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "B/A"
        Me.ColumnHeader3.Width = 35
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "TIPI"
        Me.ColumnHeader8.Width = 80
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Cari Kod"
        Me.ColumnHeader9.Width = 80
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Cari Unvan"
        Me.ColumnHeader10.Width = 100
        '
        'frmKasaFis
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(234, 301)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cmdKaydet)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmKasaFis"
        Me.Text = "Kasa Fişi"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
