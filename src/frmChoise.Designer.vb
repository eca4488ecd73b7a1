Partial Public Class frmChoise
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents btnVadeli As System.Windows.Forms.Button
    Friend WithEvents btnTahsilat As System.Windows.Forms.Button
    Friend WithEvents btnKredili As System.Windows.Forms.Button
    Friend WithEvents btnPesin As System.Windows.Forms.Button
    Friend WithEvents btnIptal As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnVadeli = New System.Windows.Forms.Button()
        Me.btnPesin = New System.Windows.Forms.Button()
        Me.btnIptal = New System.Windows.Forms.Button()
        Me.btnTahsilat = New System.Windows.Forms.Button()
        Me.btnKredili = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnVadeli
        '
        Me.btnVadeli.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold)
        Me.btnVadeli.Location = New System.Drawing.Point(13, 65)
        Me.btnVadeli.Name = "btnVadeli"
        Me.btnVadeli.Size = New System.Drawing.Size(215, 42)
        Me.btnVadeli.TabIndex = 1
        Me.btnVadeli.Text = "Vadeli Satış"
        '
        'btnPesin
        '
        Me.btnPesin.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold)
        Me.btnPesin.Location = New System.Drawing.Point(13, 13)
        Me.btnPesin.Name = "btnPesin"
        Me.btnPesin.Size = New System.Drawing.Size(215, 42)
        Me.btnPesin.TabIndex = 2
        Me.btnPesin.Text = "Peşin Satış"
        '
        'btnIptal
        '
        Me.btnIptal.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold)
        Me.btnIptal.Location = New System.Drawing.Point(13, 218)
        Me.btnIptal.Name = "btnIptal"
        Me.btnIptal.Size = New System.Drawing.Size(215, 42)
        Me.btnIptal.TabIndex = 0
        Me.btnIptal.Text = "İptal"
        '
        'btnTahsilat
        '
        Me.btnTahsilat.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold)
        Me.btnTahsilat.Location = New System.Drawing.Point(13, 170)
        Me.btnTahsilat.Name = "btnTahsilat"
        Me.btnTahsilat.Size = New System.Drawing.Size(215, 42)
        Me.btnTahsilat.TabIndex = 4
        Me.btnTahsilat.Text = "Açık Tahsilat"
        Me.btnTahsilat.Visible = False
        '
        'btnKredili
        '
        Me.btnKredili.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold)
        Me.btnKredili.Location = New System.Drawing.Point(13, 118)
        Me.btnKredili.Name = "btnKredili"
        Me.btnKredili.Size = New System.Drawing.Size(215, 42)
        Me.btnKredili.TabIndex = 3
        Me.btnKredili.Text = "Kredili Satış"
        Me.btnKredili.Visible = False
        '
        'frmChoise
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(242, 330)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnTahsilat)
        Me.Controls.Add(Me.btnKredili)
        Me.Controls.Add(Me.btnIptal)
        Me.Controls.Add(Me.btnVadeli)
        Me.Controls.Add(Me.btnPesin)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChoise"
        Me.ResumeLayout(False)

    End Sub

End Class
