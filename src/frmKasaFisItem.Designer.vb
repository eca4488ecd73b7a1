Partial Class frmKasaFisItem
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents txtCARUNVAN As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdCariSelect As System.Windows.Forms.Button
    Friend WithEvents txtCARKOD As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtISTIPKOD As System.Windows.Forms.TextBox
    Friend WithEvents cmdTutar As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtTutar As System.Windows.Forms.TextBox
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents cmdTamam As System.Windows.Forms.Button
    Friend WithEvents txtKASHARACIKLAMA As System.Windows.Forms.TextBox
    Friend WithEvents cboGCTIP As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtCARUNVAN = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdCariSelect = New System.Windows.Forms.Button
        Me.txtCARKOD = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtISTIPKOD = New System.Windows.Forms.TextBox
        Me.cmdTutar = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtTutar = New System.Windows.Forms.TextBox
        Me.txtKASHARACIKLAMA = New System.Windows.Forms.TextBox
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.cmdTamam = New System.Windows.Forms.Button
        Me.cboGCTIP = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'txtCARUNVAN
        '
        Me.txtCARUNVAN.BackColor = System.Drawing.SystemColors.Control
        Me.txtCARUNVAN.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARUNVAN.Location = New System.Drawing.Point(64, 73)
        Me.txtCARUNVAN.Name = "txtCARUNVAN"
        Me.txtCARUNVAN.ReadOnly = True
        Me.txtCARUNVAN.Size = New System.Drawing.Size(146, 19)
        Me.txtCARUNVAN.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(12, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 15)
        Me.Label2.Text = "Ünvan"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdCariSelect
        '
        Me.cmdCariSelect.Location = New System.Drawing.Point(184, 51)
        Me.cmdCariSelect.Name = "cmdCariSelect"
        Me.cmdCariSelect.Size = New System.Drawing.Size(29, 21)
        Me.cmdCariSelect.TabIndex = 10
        Me.cmdCariSelect.Text = "..."
        '
        'txtCARKOD
        '
        Me.txtCARKOD.BackColor = System.Drawing.SystemColors.Control
        Me.txtCARKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtCARKOD.Location = New System.Drawing.Point(64, 51)
        Me.txtCARKOD.Name = "txtCARKOD"
        Me.txtCARKOD.ReadOnly = True
        Me.txtCARKOD.Size = New System.Drawing.Size(115, 19)
        Me.txtCARKOD.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(6, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 21)
        Me.Label1.Text = "Cari Kod"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(4, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 16)
        Me.Label3.Text = "İşlem Tipi"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtISTIPKOD
        '
        Me.txtISTIPKOD.BackColor = System.Drawing.SystemColors.Control
        Me.txtISTIPKOD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txtISTIPKOD.Location = New System.Drawing.Point(64, 27)
        Me.txtISTIPKOD.Name = "txtISTIPKOD"
        Me.txtISTIPKOD.ReadOnly = True
        Me.txtISTIPKOD.Size = New System.Drawing.Size(148, 19)
        Me.txtISTIPKOD.TabIndex = 6
        '
        'cmdTutar
        '
        Me.cmdTutar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdTutar.Location = New System.Drawing.Point(10, 98)
        Me.cmdTutar.Name = "cmdTutar"
        Me.cmdTutar.Size = New System.Drawing.Size(48, 20)
        Me.cmdTutar.TabIndex = 5
        Me.cmdTutar.Text = "Tutar"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(8, 189)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 14)
        Me.Label4.Text = "Detay Açıklama"
        '
        'txtTutar
        '
        Me.txtTutar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtTutar.Location = New System.Drawing.Point(64, 98)
        Me.txtTutar.Name = "txtTutar"
        Me.txtTutar.Size = New System.Drawing.Size(84, 19)
        Me.txtTutar.TabIndex = 3
        '
        'txtKASHARACIKLAMA
        '
        Me.txtKASHARACIKLAMA.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKASHARACIKLAMA.Location = New System.Drawing.Point(6, 206)
        Me.txtKASHARACIKLAMA.Name = "txtKASHARACIKLAMA"
        Me.txtKASHARACIKLAMA.Size = New System.Drawing.Size(214, 19)
        Me.txtKASHARACIKLAMA.TabIndex = 2
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(166, 235)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(56, 24)
        Me.cmdVazgec.TabIndex = 13
        Me.cmdVazgec.Text = "Vazgeç"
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
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(6, 235)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 23)
        Me.cmdKlavye.TabIndex = 14
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'cmdTamam
        '
        Me.cmdTamam.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdTamam.Location = New System.Drawing.Point(92, 235)
        Me.cmdTamam.Name = "cmdTamam"
        Me.cmdTamam.Size = New System.Drawing.Size(64, 24)
        Me.cmdTamam.TabIndex = 1
        Me.cmdTamam.Text = "Tamam"
        '
        'cboGCTIP
        '
        Me.cboGCTIP.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboGCTIP.Location = New System.Drawing.Point(152, 98)
        Me.cboGCTIP.Name = "cboGCTIP"
        Me.cboGCTIP.Size = New System.Drawing.Size(68, 19)
        Me.cboGCTIP.TabIndex = 0
        '
        'frmKasaFisItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(236, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.cboGCTIP)
        Me.Controls.Add(Me.cmdTamam)
        Me.Controls.Add(Me.txtKASHARACIKLAMA)
        Me.Controls.Add(Me.txtTutar)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdTutar)
        Me.Controls.Add(Me.txtISTIPKOD)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtCARUNVAN)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdCariSelect)
        Me.Controls.Add(Me.txtCARKOD)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdKlavye)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmKasaFisItem"
        Me.Text = "Kasa Satırı"
        Me.ResumeLayout(False)

    End Sub
End Class
