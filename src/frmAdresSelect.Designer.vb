Partial Public Class frmAdresSelect
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grList = New System.Windows.Forms.DataGrid
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.cmdSec = New System.Windows.Forms.Button
        Me.btnBul = New System.Windows.Forms.Button
        Me.txtBul = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'grList
        '
        Me.grList.BackgroundColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(128, Byte), CType(128, Byte))
        Me.grList.Location = New System.Drawing.Point(-4, 27)
        Me.grList.Name = "grList"
        Me.grList.Size = New System.Drawing.Size(239, 162)
        Me.grList.TabIndex = 5
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(171, 220)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(61, 22)
        Me.cmdKlavye.TabIndex = 2
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdVazgec.Location = New System.Drawing.Point(129, 196)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(96, 22)
        Me.cmdVazgec.TabIndex = 3
        Me.cmdVazgec.Text = "Vazgeç"
        '
        'cmdSec
        '
        Me.cmdSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSec.Location = New System.Drawing.Point(11, 196)
        Me.cmdSec.Name = "cmdSec"
        Me.cmdSec.Size = New System.Drawing.Size(96, 22)
        Me.cmdSec.TabIndex = 4
        Me.cmdSec.Text = "Seç"
        '
        'btnBul
        '
        Me.btnBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnBul.Location = New System.Drawing.Point(169, 2)
        Me.btnBul.Name = "btnBul"
        Me.btnBul.Size = New System.Drawing.Size(66, 22)
        Me.btnBul.TabIndex = 1
        Me.btnBul.Text = "BUL"
        '
        'txtBul
        '
        Me.txtBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBul.Location = New System.Drawing.Point(42, 2)
        Me.txtBul.Name = "txtBul"
        Me.txtBul.Size = New System.Drawing.Size(124, 19)
        Me.txtBul.TabIndex = 0
        '
        'frmAdresSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(333, 455)
        Me.Controls.Add(Me.txtBul)
        Me.Controls.Add(Me.btnBul)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdSec)
        Me.Controls.Add(Me.grList)
        Me.Name = "frmAdresSelect"
        Me.Text = " Adres seç"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button
    Friend WithEvents cmdSec As System.Windows.Forms.Button

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents grList As System.Windows.Forms.DataGrid
    Friend WithEvents btnBul As System.Windows.Forms.Button
    Friend WithEvents txtBul As System.Windows.Forms.TextBox

#End Region
End Class
