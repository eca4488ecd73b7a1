Option Strict Off
Option Explicit On
Partial Class frmShortcutSelect
    Inherits System.Windows.Forms.Form
#Region "Windows Desktop - Form & Controls Generated Code "
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub
    Friend WithEvents cmdFatura As System.Windows.Forms.Button
    Friend WithEvents cmdSiparis As System.Windows.Forms.Button
    Friend WithEvents cmdKasaFis As System.Windows.Forms.Button
    Friend WithEvents cmdIrsaliye As System.Windows.Forms.Button
    Friend WithEvents cmdStokFis As System.Windows.Forms.Button
    Friend WithEvents btnDiger As System.Windows.Forms.Button
    Friend WithEvents cmdKapat As System.Windows.Forms.Button
    Friend WithEvents cmdIptalEt As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdFatura = New System.Windows.Forms.Button()
        Me.cmdSiparis = New System.Windows.Forms.Button()
        Me.cmdKasaFis = New System.Windows.Forms.Button()
        Me.cmdIrsaliye = New System.Windows.Forms.Button()
        Me.cmdStokFis = New System.Windows.Forms.Button()
        Me.cmdKapat = New System.Windows.Forms.Button()
        Me.cmdIptalEt = New System.Windows.Forms.Button()
        Me.btnDiger = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdFatura
        '
        Me.cmdFatura.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdFatura.Location = New System.Drawing.Point(8, 8)
        Me.cmdFatura.Name = "cmdFatura"
        Me.cmdFatura.Size = New System.Drawing.Size(214, 24)
        Me.cmdFatura.TabIndex = 6
        Me.cmdFatura.Text = "Fatura"
        '
        'cmdSiparis
        '
        Me.cmdSiparis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSiparis.Location = New System.Drawing.Point(8, 38)
        Me.cmdSiparis.Name = "cmdSiparis"
        Me.cmdSiparis.Size = New System.Drawing.Size(214, 24)
        Me.cmdSiparis.TabIndex = 5
        Me.cmdSiparis.Text = "Sipariş"
        '
        'cmdKasaFis
        '
        Me.cmdKasaFis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKasaFis.Location = New System.Drawing.Point(8, 68)
        Me.cmdKasaFis.Name = "cmdKasaFis"
        Me.cmdKasaFis.Size = New System.Drawing.Size(214, 24)
        Me.cmdKasaFis.TabIndex = 4
        Me.cmdKasaFis.Text = "Kasa Fiş"
        '
        'cmdIrsaliye
        '
        Me.cmdIrsaliye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdIrsaliye.Location = New System.Drawing.Point(8, 98)
        Me.cmdIrsaliye.Name = "cmdIrsaliye"
        Me.cmdIrsaliye.Size = New System.Drawing.Size(214, 24)
        Me.cmdIrsaliye.TabIndex = 3
        Me.cmdIrsaliye.Text = "Irsaliye"
        '
        'cmdStokFis
        '
        Me.cmdStokFis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdStokFis.Location = New System.Drawing.Point(8, 128)
        Me.cmdStokFis.Name = "cmdStokFis"
        Me.cmdStokFis.Size = New System.Drawing.Size(214, 24)
        Me.cmdStokFis.TabIndex = 2
        Me.cmdStokFis.Text = "Stok Fişi"
        '
        'cmdKapat
        '
        Me.cmdKapat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKapat.Location = New System.Drawing.Point(140, 196)
        Me.cmdKapat.Name = "cmdKapat"
        Me.cmdKapat.Size = New System.Drawing.Size(78, 22)
        Me.cmdKapat.TabIndex = 1
        Me.cmdKapat.Text = "Kapat"
        '
        'cmdIptalEt
        '
        Me.cmdIptalEt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdIptalEt.Location = New System.Drawing.Point(44, 196)
        Me.cmdIptalEt.Name = "cmdIptalEt"
        Me.cmdIptalEt.Size = New System.Drawing.Size(78, 22)
        Me.cmdIptalEt.TabIndex = 0
        Me.cmdIptalEt.Text = "İptal Et"
        '
        'btnDiger
        '
        Me.btnDiger.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnDiger.Location = New System.Drawing.Point(8, 158)
        Me.btnDiger.Name = "btnDiger"
        Me.btnDiger.Size = New System.Drawing.Size(214, 24)
        Me.btnDiger.TabIndex = 7
        Me.btnDiger.Text = "Diğer"
        '
        'frmShortcutSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 268)
        Me.Controls.Add(Me.btnDiger)
        Me.Controls.Add(Me.cmdIptalEt)
        Me.Controls.Add(Me.cmdKapat)
        Me.Controls.Add(Me.cmdStokFis)
        Me.Controls.Add(Me.cmdIrsaliye)
        Me.Controls.Add(Me.cmdKasaFis)
        Me.Controls.Add(Me.cmdSiparis)
        Me.Controls.Add(Me.cmdFatura)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmShortcutSelect"
        Me.Text = "Kısayol seç"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
