Partial Class frmFisTipSelect
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents cmdCikis As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdDevam As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lwList = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.cmdCikis = New System.Windows.Forms.Button()
        Me.cmdDevam = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lwList.FullRowSelect = True
        Me.lwList.Location = New System.Drawing.Point(0, 0)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(232, 222)
        Me.lwList.TabIndex = 2
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "FTNO"
        Me.ColumnHeader1.Width = 50
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "FİŞ TÜRÜ"
        Me.ColumnHeader2.Width = 250
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Evrak No"
        Me.ColumnHeader3.Width = 1
        '
        'cmdCikis
        '
        Me.cmdCikis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdCikis.Location = New System.Drawing.Point(4, 228)
        Me.cmdCikis.Name = "cmdCikis"
        Me.cmdCikis.Size = New System.Drawing.Size(72, 22)
        Me.cmdCikis.TabIndex = 1
        Me.cmdCikis.Text = "<< Çıkış"
        '
        'cmdDevam
        '
        Me.cmdDevam.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdDevam.Location = New System.Drawing.Point(156, 228)
        Me.cmdDevam.Name = "cmdDevam"
        Me.cmdDevam.Size = New System.Drawing.Size(72, 22)
        Me.cmdDevam.TabIndex = 0
        Me.cmdDevam.Text = "Devam >>"
        '
        'frmFisTipSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.cmdDevam)
        Me.Controls.Add(Me.cmdCikis)
        Me.Controls.Add(Me.lwList)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFisTipSelect"
        Me.Text = "Fiş Türü"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
