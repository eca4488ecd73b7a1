<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAraclarAyarlar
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
        Me.Label66 = New System.Windows.Forms.Label
        Me.txtFisGenelAciklama3SabitDeger = New System.Windows.Forms.TextBox
        Me.Label65 = New System.Windows.Forms.Label
        Me.txtFisGenelAciklama2SabitDeger = New System.Windows.Forms.TextBox
        Me.Label64 = New System.Windows.Forms.Label
        Me.txtFisGenelAciklama1SabitDeger = New System.Windows.Forms.TextBox
        Me.btnKaydet = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnKapat
        '
        Me.btnKapat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKapat.Location = New System.Drawing.Point(145, 222)
        Me.btnKapat.Name = "btnKapat"
        Me.btnKapat.Size = New System.Drawing.Size(71, 20)
        Me.btnKapat.TabIndex = 0
        Me.btnKapat.Text = "Kapat"
        '
        'Label66
        '
        Me.Label66.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label66.Location = New System.Drawing.Point(16, 52)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(126, 16)
        Me.Label66.Text = "Fiş genel açıklama3 sabit"
        '
        'txtFisGenelAciklama3SabitDeger
        '
        Me.txtFisGenelAciklama3SabitDeger.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFisGenelAciklama3SabitDeger.Location = New System.Drawing.Point(145, 51)
        Me.txtFisGenelAciklama3SabitDeger.Name = "txtFisGenelAciklama3SabitDeger"
        Me.txtFisGenelAciklama3SabitDeger.Size = New System.Drawing.Size(65, 19)
        Me.txtFisGenelAciklama3SabitDeger.TabIndex = 98
        '
        'Label65
        '
        Me.Label65.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label65.Location = New System.Drawing.Point(16, 27)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(126, 16)
        Me.Label65.Text = "Fiş genel açıklama2 sabit"
        '
        'txtFisGenelAciklama2SabitDeger
        '
        Me.txtFisGenelAciklama2SabitDeger.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFisGenelAciklama2SabitDeger.Location = New System.Drawing.Point(145, 26)
        Me.txtFisGenelAciklama2SabitDeger.Name = "txtFisGenelAciklama2SabitDeger"
        Me.txtFisGenelAciklama2SabitDeger.Size = New System.Drawing.Size(65, 19)
        Me.txtFisGenelAciklama2SabitDeger.TabIndex = 97
        '
        'Label64
        '
        Me.Label64.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label64.Location = New System.Drawing.Point(16, 4)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(126, 16)
        Me.Label64.Text = "Fiş genel açıklama1 sabit"
        '
        'txtFisGenelAciklama1SabitDeger
        '
        Me.txtFisGenelAciklama1SabitDeger.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFisGenelAciklama1SabitDeger.Location = New System.Drawing.Point(145, 3)
        Me.txtFisGenelAciklama1SabitDeger.Name = "txtFisGenelAciklama1SabitDeger"
        Me.txtFisGenelAciklama1SabitDeger.Size = New System.Drawing.Size(65, 19)
        Me.txtFisGenelAciklama1SabitDeger.TabIndex = 96
        '
        'btnKaydet
        '
        Me.btnKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKaydet.Location = New System.Drawing.Point(16, 222)
        Me.btnKaydet.Name = "btnKaydet"
        Me.btnKaydet.Size = New System.Drawing.Size(71, 20)
        Me.btnKaydet.TabIndex = 101
        Me.btnKaydet.Text = "Kaydet"
        '
        'frmAraclarAyarlar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnKaydet)
        Me.Controls.Add(Me.Label66)
        Me.Controls.Add(Me.txtFisGenelAciklama3SabitDeger)
        Me.Controls.Add(Me.Label65)
        Me.Controls.Add(Me.txtFisGenelAciklama2SabitDeger)
        Me.Controls.Add(Me.Label64)
        Me.Controls.Add(Me.txtFisGenelAciklama1SabitDeger)
        Me.Controls.Add(Me.btnKapat)
        Me.Name = "frmAraclarAyarlar"
        Me.Text = "Ayarlar"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnKapat As System.Windows.Forms.Button
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents txtFisGenelAciklama3SabitDeger As System.Windows.Forms.TextBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents txtFisGenelAciklama2SabitDeger As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents txtFisGenelAciklama1SabitDeger As System.Windows.Forms.TextBox
    Friend WithEvents btnKaydet As System.Windows.Forms.Button
End Class
