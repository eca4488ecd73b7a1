<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFaturaSelect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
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
        Me.lblOnline = New System.Windows.Forms.Label
        Me.btnVazgec = New System.Windows.Forms.Button
        Me.btnSec = New System.Windows.Forms.Button
        Me.grList = New System.Windows.Forms.DataGrid
        Me.btnBul = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtBul = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lblOnline
        '
        Me.lblOnline.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblOnline.Location = New System.Drawing.Point(7, 219)
        Me.lblOnline.Name = "lblOnline"
        Me.lblOnline.Size = New System.Drawing.Size(78, 14)
        Me.lblOnline.Text = "Çevrim içi"
        '
        'btnVazgec
        '
        Me.btnVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnVazgec.Location = New System.Drawing.Point(163, 219)
        Me.btnVazgec.Name = "btnVazgec"
        Me.btnVazgec.Size = New System.Drawing.Size(64, 24)
        Me.btnVazgec.TabIndex = 5
        Me.btnVazgec.Text = "Vazgeç"
        '
        'btnSec
        '
        Me.btnSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSec.Location = New System.Drawing.Point(91, 219)
        Me.btnSec.Name = "btnSec"
        Me.btnSec.Size = New System.Drawing.Size(64, 24)
        Me.btnSec.TabIndex = 6
        Me.btnSec.Text = "Seç"
        '
        'grList
        '
        Me.grList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.grList.Location = New System.Drawing.Point(3, 44)
        Me.grList.Name = "grList"
        Me.grList.Size = New System.Drawing.Size(232, 167)
        Me.grList.TabIndex = 7
        '
        'btnBul
        '
        Me.btnBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnBul.Location = New System.Drawing.Point(171, 19)
        Me.btnBul.Name = "btnBul"
        Me.btnBul.Size = New System.Drawing.Size(64, 19)
        Me.btnBul.TabIndex = 8
        Me.btnBul.Text = "BUL"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(7, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 16)
        Me.Label2.Text = "Cari kod/Ünvan"
        '
        'txtBul
        '
        Me.txtBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBul.Location = New System.Drawing.Point(7, 19)
        Me.txtBul.Name = "txtBul"
        Me.txtBul.Size = New System.Drawing.Size(158, 19)
        Me.txtBul.TabIndex = 12
        '
        'frmFaturaSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(243, 455)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtBul)
        Me.Controls.Add(Me.btnBul)
        Me.Controls.Add(Me.lblOnline)
        Me.Controls.Add(Me.btnVazgec)
        Me.Controls.Add(Me.btnSec)
        Me.Controls.Add(Me.grList)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFaturaSelect"
        Me.Text = "Fatura Seç"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblOnline As System.Windows.Forms.Label
    Friend WithEvents btnVazgec As System.Windows.Forms.Button
    Friend WithEvents btnSec As System.Windows.Forms.Button
    Friend WithEvents grList As System.Windows.Forms.DataGrid
    Friend WithEvents btnBul As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtBul As System.Windows.Forms.TextBox

End Class
