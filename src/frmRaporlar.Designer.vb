<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRaporlar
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
        Me.btnKapat = New System.Windows.Forms.Button
        Me.btnGunSonuSatisRaporu = New System.Windows.Forms.Button
        Me.btnGunSonuStokDurumRaporu = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnKapat
        '
        Me.btnKapat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKapat.Location = New System.Drawing.Point(135, 228)
        Me.btnKapat.Name = "btnKapat"
        Me.btnKapat.Size = New System.Drawing.Size(89, 24)
        Me.btnKapat.TabIndex = 0
        Me.btnKapat.Text = "Kapat"
        '
        'btnGunSonuSatisRaporu
        '
        Me.btnGunSonuSatisRaporu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnGunSonuSatisRaporu.Location = New System.Drawing.Point(13, 13)
        Me.btnGunSonuSatisRaporu.Name = "btnGunSonuSatisRaporu"
        Me.btnGunSonuSatisRaporu.Size = New System.Drawing.Size(211, 24)
        Me.btnGunSonuSatisRaporu.TabIndex = 1
        Me.btnGunSonuSatisRaporu.Text = "Gün sonu satış raporu"
        '
        'btnGunSonuStokDurumRaporu
        '
        Me.btnGunSonuStokDurumRaporu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnGunSonuStokDurumRaporu.Location = New System.Drawing.Point(13, 43)
        Me.btnGunSonuStokDurumRaporu.Name = "btnGunSonuStokDurumRaporu"
        Me.btnGunSonuStokDurumRaporu.Size = New System.Drawing.Size(211, 24)
        Me.btnGunSonuStokDurumRaporu.TabIndex = 2
        Me.btnGunSonuStokDurumRaporu.Text = "Gün sonu stok durum raporu"
        '
        'frmRaporlar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnGunSonuStokDurumRaporu)
        Me.Controls.Add(Me.btnGunSonuSatisRaporu)
        Me.Controls.Add(Me.btnKapat)
        Me.Name = "frmRaporlar"
        Me.Text = "Raporlar"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnKapat As System.Windows.Forms.Button
    Friend WithEvents btnGunSonuSatisRaporu As System.Windows.Forms.Button
    Friend WithEvents btnGunSonuStokDurumRaporu As System.Windows.Forms.Button
End Class
