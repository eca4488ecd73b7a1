Partial Public Class frmSiparisSelect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso InputPanel1 IsNot Nothing Then
            InputPanel1.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents grList As System.Windows.Forms.DataGrid
    Friend WithEvents btnSec As System.Windows.Forms.Button
    Friend WithEvents txtBul As System.Windows.Forms.TextBox
    Friend WithEvents btnBul As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents btnKlavye As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents txtEvrakNoBul As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnVazgec As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grList = New System.Windows.Forms.DataGrid
        Me.btnSec = New System.Windows.Forms.Button
        Me.btnVazgec = New System.Windows.Forms.Button
        Me.txtBul = New System.Windows.Forms.TextBox
        Me.btnBul = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblCount = New System.Windows.Forms.Label
        Me.btnKlavye = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.txtEvrakNoBul = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'grList
        '
        Me.grList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.grList.Location = New System.Drawing.Point(0, 66)
        Me.grList.Name = "grList"
        Me.grList.Size = New System.Drawing.Size(232, 142)
        Me.grList.TabIndex = 3
        '
        'btnSec
        '
        Me.btnSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSec.Location = New System.Drawing.Point(88, 216)
        Me.btnSec.Name = "btnSec"
        Me.btnSec.Size = New System.Drawing.Size(64, 24)
        Me.btnSec.TabIndex = 2
        Me.btnSec.Text = "Seç"
        '
        'btnVazgec
        '
        Me.btnVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnVazgec.Location = New System.Drawing.Point(160, 216)
        Me.btnVazgec.Name = "btnVazgec"
        Me.btnVazgec.Size = New System.Drawing.Size(64, 24)
        Me.btnVazgec.TabIndex = 1
        Me.btnVazgec.Text = "Vazgeç"
        '
        'txtBul
        '
        Me.txtBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBul.Location = New System.Drawing.Point(3, 22)
        Me.txtBul.Name = "txtBul"
        Me.txtBul.Size = New System.Drawing.Size(158, 19)
        Me.txtBul.TabIndex = 4
        '
        'btnBul
        '
        Me.btnBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnBul.Location = New System.Drawing.Point(167, 22)
        Me.btnBul.Name = "btnBul"
        Me.btnBul.Size = New System.Drawing.Size(64, 44)
        Me.btnBul.TabIndex = 5
        Me.btnBul.Text = "BUL"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 16)
        Me.Label1.Text = "Cari kod/Ünvan:"
        '
        'lblCount
        '
        Me.lblCount.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblCount.Location = New System.Drawing.Point(167, 3)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(64, 14)
        Me.lblCount.Text = "0"
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnKlavye
        '
        Me.btnKlavye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKlavye.Location = New System.Drawing.Point(3, 216)
        Me.btnKlavye.Name = "btnKlavye"
        Me.btnKlavye.Size = New System.Drawing.Size(64, 24)
        Me.btnKlavye.TabIndex = 6
        Me.btnKlavye.Text = "<Klavye>"
        '
        'txtEvrakNoBul
        '
        Me.txtEvrakNoBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEvrakNoBul.Location = New System.Drawing.Point(65, 47)
        Me.txtEvrakNoBul.Name = "txtEvrakNoBul"
        Me.txtEvrakNoBul.Size = New System.Drawing.Size(96, 19)
        Me.txtEvrakNoBul.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(3, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.Text = "Evrak No:"
        '
        'frmSiparisSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtEvrakNoBul)
        Me.Controls.Add(Me.btnKlavye)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnBul)
        Me.Controls.Add(Me.txtBul)
        Me.Controls.Add(Me.btnVazgec)
        Me.Controls.Add(Me.btnSec)
        Me.Controls.Add(Me.grList)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSiparisSelect"
        Me.Text = "Sipariş Seç"
        Me.ResumeLayout(False)

    End Sub

End Class
