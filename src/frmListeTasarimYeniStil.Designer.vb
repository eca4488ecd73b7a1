Partial Public Class frmListeTasarimYeniStil
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdUp As System.Windows.Forms.Button
    Friend WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnChangeColumnWidth As System.Windows.Forms.Button

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents lw1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdUp = New System.Windows.Forms.Button
        Me.cmdDown = New System.Windows.Forms.Button
        Me.cmdKaydet = New System.Windows.Forms.Button
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.lw1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.btnChangeColumnWidth = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdUp
        '
        Me.cmdUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdUp.Location = New System.Drawing.Point(191, 3)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(42, 86)
        Me.cmdUp.TabIndex = 4
        Me.cmdUp.Text = "Up"
        '
        'cmdDown
        '
        Me.cmdDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdDown.Location = New System.Drawing.Point(191, 95)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(42, 92)
        Me.cmdDown.TabIndex = 3
        Me.cmdDown.Text = "Down"
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKaydet.Location = New System.Drawing.Point(6, 220)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(92, 24)
        Me.cmdKaydet.TabIndex = 2
        Me.cmdKaydet.Text = "Kaydet"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(100, 220)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(92, 24)
        Me.cmdVazgec.TabIndex = 1
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'lw1
        '
        Me.lw1.CheckBoxes = True
        Me.lw1.Columns.Add(Me.ColumnHeader1)
        Me.lw1.Columns.Add(Me.ColumnHeader2)
        Me.lw1.Columns.Add(Me.ColumnHeader3)
        Me.lw1.Columns.Add(Me.ColumnHeader4)
        Me.lw1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lw1.FullRowSelect = True
        Me.lw1.Location = New System.Drawing.Point(3, 3)
        Me.lw1.Name = "lw1"
        Me.lw1.Size = New System.Drawing.Size(185, 182)
        Me.lw1.TabIndex = 0
        Me.lw1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 80
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "H.Width"
        Me.ColumnHeader2.Width = 60
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Mapping Name"
        Me.ColumnHeader3.Width = 80
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Type"
        Me.ColumnHeader4.Width = 40
        '
        'btnChangeColumnWidth
        '
        Me.btnChangeColumnWidth.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnChangeColumnWidth.Location = New System.Drawing.Point(6, 190)
        Me.btnChangeColumnWidth.Name = "btnChangeColumnWidth"
        Me.btnChangeColumnWidth.Size = New System.Drawing.Size(186, 24)
        Me.btnChangeColumnWidth.TabIndex = 5
        Me.btnChangeColumnWidth.Text = "Kolon genişliğini değiştir"
        '
        'frmListeTasarim
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.btnChangeColumnWidth)
        Me.Controls.Add(Me.lw1)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Controls.Add(Me.cmdDown)
        Me.Controls.Add(Me.cmdUp)
        Me.Name = "frmListeTasarim"
        Me.Text = "Liste Tasarım"
        Me.ResumeLayout(False)

    End Sub

End Class
