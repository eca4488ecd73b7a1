Partial Class frmPrintDesigners
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso InputPanel1 IsNot Nothing Then
            InputPanel1.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdKaydet As System.Windows.Forms.Button
    Friend WithEvents cmdCikar As System.Windows.Forms.Button
    Friend WithEvents cmdEkle As System.Windows.Forms.Button
    Friend WithEvents txtEkle As System.Windows.Forms.TextBox
    Friend WithEvents cmdGeri As System.Windows.Forms.Button
    Friend WithEvents cmdSec As System.Windows.Forms.Button
    Friend WithEvents cmdKlavye As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lwList = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.cmdEkle = New System.Windows.Forms.Button
        Me.txtEkle = New System.Windows.Forms.TextBox
        Me.cmdKaydet = New System.Windows.Forms.Button
        Me.cmdCikar = New System.Windows.Forms.Button
        Me.cmdGeri = New System.Windows.Forms.Button
        Me.cmdSec = New System.Windows.Forms.Button
        Me.cmdKlavye = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.SuspendLayout()
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader6)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(12, 35)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(204, 147)
        Me.lwList.TabIndex = 7
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "ID"
        Me.ColumnHeader3.Width = 1
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Dizayn ismi"
        Me.ColumnHeader6.Width = 200
        '
        'cmdEkle
        '
        Me.cmdEkle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.cmdEkle.Location = New System.Drawing.Point(131, 8)
        Me.cmdEkle.Name = "cmdEkle"
        Me.cmdEkle.Size = New System.Drawing.Size(38, 20)
        Me.cmdEkle.TabIndex = 6
        Me.cmdEkle.Text = "(+)"
        '
        'txtEkle
        '
        Me.txtEkle.Location = New System.Drawing.Point(15, 8)
        Me.txtEkle.Name = "txtEkle"
        Me.txtEkle.Size = New System.Drawing.Size(112, 23)
        Me.txtEkle.TabIndex = 5
        '
        'cmdKaydet
        '
        Me.cmdKaydet.Location = New System.Drawing.Point(168, 185)
        Me.cmdKaydet.Name = "cmdKaydet"
        Me.cmdKaydet.Size = New System.Drawing.Size(48, 22)
        Me.cmdKaydet.TabIndex = 4
        Me.cmdKaydet.Text = "Kaydet"
        '
        'cmdCikar
        '
        Me.cmdCikar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.cmdCikar.Location = New System.Drawing.Point(178, 8)
        Me.cmdCikar.Name = "cmdCikar"
        Me.cmdCikar.Size = New System.Drawing.Size(38, 20)
        Me.cmdCikar.TabIndex = 3
        Me.cmdCikar.Text = "(-)"
        '
        'cmdGeri
        '
        Me.cmdGeri.Location = New System.Drawing.Point(12, 185)
        Me.cmdGeri.Name = "cmdGeri"
        Me.cmdGeri.Size = New System.Drawing.Size(44, 22)
        Me.cmdGeri.TabIndex = 2
        Me.cmdGeri.Text = "<<<"
        '
        'cmdSec
        '
        Me.cmdSec.Location = New System.Drawing.Point(121, 185)
        Me.cmdSec.Name = "cmdSec"
        Me.cmdSec.Size = New System.Drawing.Size(44, 22)
        Me.cmdSec.TabIndex = 1
        Me.cmdSec.Text = "Seç"
        '
        'cmdKlavye
        '
        Me.cmdKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cmdKlavye.Location = New System.Drawing.Point(58, 185)
        Me.cmdKlavye.Name = "cmdKlavye"
        Me.cmdKlavye.Size = New System.Drawing.Size(60, 22)
        Me.cmdKlavye.TabIndex = 0
        Me.cmdKlavye.Text = "<Klavye>"
        '
        'frmPrintDesigners
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(238, 418)
        Me.Controls.Add(Me.cmdKlavye)
        Me.Controls.Add(Me.cmdSec)
        Me.Controls.Add(Me.cmdGeri)
        Me.Controls.Add(Me.cmdCikar)
        Me.Controls.Add(Me.cmdKaydet)
        Me.Controls.Add(Me.txtEkle)
        Me.Controls.Add(Me.cmdEkle)
        Me.Controls.Add(Me.lwList)
        Me.Name = "frmPrintDesigners"
        Me.Text = "Print Designers"
        Me.ResumeLayout(False)

    End Sub

End Class
