Partial Class frmStokKartSelect
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnBul As System.Windows.Forms.Button
    Friend WithEvents txtKod As System.Windows.Forms.TextBox
    Friend WithEvents btnVazgec As System.Windows.Forms.Button
    Friend WithEvents btnSec As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Birim As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnYeni As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso InputPanel1 IsNot Nothing Then
            InputPanel1.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents btnKlavye As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents optKod As System.Windows.Forms.RadioButton
    Friend WithEvents optCins As System.Windows.Forms.RadioButton
    Friend WithEvents grList As System.Windows.Forms.DataGrid
    Friend WithEvents cmbOzelKod1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbOzelKod5 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbOzelKod2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbOzelKod3 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbOzelKod4 As System.Windows.Forms.ComboBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnBul = New System.Windows.Forms.Button
        Me.txtKod = New System.Windows.Forms.TextBox
        Me.btnVazgec = New System.Windows.Forms.Button
        Me.btnSec = New System.Windows.Forms.Button
        Me.lwList = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.Birim = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.btnKlavye = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.optCins = New System.Windows.Forms.RadioButton
        Me.optKod = New System.Windows.Forms.RadioButton
        Me.grList = New System.Windows.Forms.DataGrid
        Me.cmbOzelKod1 = New System.Windows.Forms.ComboBox
        Me.cmbOzelKod5 = New System.Windows.Forms.ComboBox
        Me.cmbOzelKod2 = New System.Windows.Forms.ComboBox
        Me.cmbOzelKod3 = New System.Windows.Forms.ComboBox
        Me.cmbOzelKod4 = New System.Windows.Forms.ComboBox
        Me.btnYeni = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnBul
        '
        Me.btnBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnBul.Location = New System.Drawing.Point(179, 80)
        Me.btnBul.Name = "btnBul"
        Me.btnBul.Size = New System.Drawing.Size(49, 19)
        Me.btnBul.TabIndex = 9
        Me.btnBul.Text = "BUL"
        '
        'txtKod
        '
        Me.txtKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKod.Location = New System.Drawing.Point(71, 81)
        Me.txtKod.Name = "txtKod"
        Me.txtKod.Size = New System.Drawing.Size(100, 19)
        Me.txtKod.TabIndex = 10
        '
        'btnVazgec
        '
        Me.btnVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnVazgec.Location = New System.Drawing.Point(177, 246)
        Me.btnVazgec.Name = "btnVazgec"
        Me.btnVazgec.Size = New System.Drawing.Size(54, 24)
        Me.btnVazgec.TabIndex = 11
        Me.btnVazgec.Text = "Vazgeç"
        '
        'btnSec
        '
        Me.btnSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSec.Location = New System.Drawing.Point(117, 246)
        Me.btnSec.Name = "btnSec"
        Me.btnSec.Size = New System.Drawing.Size(54, 24)
        Me.btnSec.TabIndex = 12
        Me.btnSec.Text = "Seç"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.Columns.Add(Me.Birim)
        Me.lwList.Columns.Add(Me.ColumnHeader4)
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader5)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(3, 103)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(225, 36)
        Me.lwList.TabIndex = 13
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Stok Kodu"
        Me.ColumnHeader1.Width = 80
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Cinsi"
        Me.ColumnHeader2.Width = 180
        '
        'Birim
        '
        Me.Birim.Text = "Birim"
        Me.Birim.Width = 50
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Bakiye"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 80
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Sip Mik (+)"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader3.Width = 80
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Sip. Mik (-)"
        Me.ColumnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader5.Width = 80
        '
        'btnKlavye
        '
        Me.btnKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKlavye.Location = New System.Drawing.Point(4, 246)
        Me.btnKlavye.Name = "btnKlavye"
        Me.btnKlavye.Size = New System.Drawing.Size(53, 24)
        Me.btnKlavye.TabIndex = 8
        Me.btnKlavye.Text = "<Klavye>"
        '
        'optCins
        '
        Me.optCins.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.optCins.Location = New System.Drawing.Point(6, 85)
        Me.optCins.Name = "optCins"
        Me.optCins.Size = New System.Drawing.Size(61, 16)
        Me.optCins.TabIndex = 6
        Me.optCins.Text = "Cins"
        '
        'optKod
        '
        Me.optKod.Checked = True
        Me.optKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.optKod.Location = New System.Drawing.Point(6, 65)
        Me.optKod.Name = "optKod"
        Me.optKod.Size = New System.Drawing.Size(60, 16)
        Me.optKod.TabIndex = 7
        Me.optKod.Text = "Kod"
        '
        'grList
        '
        Me.grList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.grList.Location = New System.Drawing.Point(3, 103)
        Me.grList.Name = "grList"
        Me.grList.Size = New System.Drawing.Size(225, 133)
        Me.grList.TabIndex = 5
        '
        'cmbOzelKod1
        '
        Me.cmbOzelKod1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmbOzelKod1.Location = New System.Drawing.Point(8, 4)
        Me.cmbOzelKod1.Name = "cmbOzelKod1"
        Me.cmbOzelKod1.Size = New System.Drawing.Size(106, 19)
        Me.cmbOzelKod1.TabIndex = 4
        '
        'cmbOzelKod5
        '
        Me.cmbOzelKod5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmbOzelKod5.Location = New System.Drawing.Point(125, 54)
        Me.cmbOzelKod5.Name = "cmbOzelKod5"
        Me.cmbOzelKod5.Size = New System.Drawing.Size(105, 19)
        Me.cmbOzelKod5.TabIndex = 3
        '
        'cmbOzelKod2
        '
        Me.cmbOzelKod2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmbOzelKod2.Location = New System.Drawing.Point(8, 30)
        Me.cmbOzelKod2.Name = "cmbOzelKod2"
        Me.cmbOzelKod2.Size = New System.Drawing.Size(106, 19)
        Me.cmbOzelKod2.TabIndex = 2
        '
        'cmbOzelKod3
        '
        Me.cmbOzelKod3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmbOzelKod3.Location = New System.Drawing.Point(125, 4)
        Me.cmbOzelKod3.Name = "cmbOzelKod3"
        Me.cmbOzelKod3.Size = New System.Drawing.Size(105, 19)
        Me.cmbOzelKod3.TabIndex = 1
        '
        'cmbOzelKod4
        '
        Me.cmbOzelKod4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmbOzelKod4.Location = New System.Drawing.Point(125, 30)
        Me.cmbOzelKod4.Name = "cmbOzelKod4"
        Me.cmbOzelKod4.Size = New System.Drawing.Size(105, 19)
        Me.cmbOzelKod4.TabIndex = 0
        '
        'btnYeni
        '
        Me.btnYeni.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnYeni.Location = New System.Drawing.Point(60, 246)
        Me.btnYeni.Name = "btnYeni"
        Me.btnYeni.Size = New System.Drawing.Size(54, 24)
        Me.btnYeni.TabIndex = 14
        Me.btnYeni.Text = "Yeni"
        '
        'frmStokKartSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 273)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnYeni)
        Me.Controls.Add(Me.cmbOzelKod4)
        Me.Controls.Add(Me.cmbOzelKod3)
        Me.Controls.Add(Me.cmbOzelKod2)
        Me.Controls.Add(Me.cmbOzelKod5)
        Me.Controls.Add(Me.cmbOzelKod1)
        Me.Controls.Add(Me.grList)
        Me.Controls.Add(Me.optCins)
        Me.Controls.Add(Me.optKod)
        Me.Controls.Add(Me.btnKlavye)
        Me.Controls.Add(Me.btnBul)
        Me.Controls.Add(Me.txtKod)
        Me.Controls.Add(Me.btnVazgec)
        Me.Controls.Add(Me.btnSec)
        Me.Controls.Add(Me.lwList)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStokKartSelect"
        Me.Text = "Stok Kartları"
        Me.ResumeLayout(False)

    End Sub

End Class
