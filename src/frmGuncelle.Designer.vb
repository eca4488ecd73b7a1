<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGuncelle
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnKapat As System.Windows.Forms.Button
    Friend WithEvents btnDURDUR As System.Windows.Forms.Button
    Friend WithEvents btnDegisenleriIndir As System.Windows.Forms.Button
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents btnDBCompact As System.Windows.Forms.Button
    Friend WithEvents btnCariKartIndir As System.Windows.Forms.Button
    Friend WithEvents lblKalan As System.Windows.Forms.Label
    Friend WithEvents btnDovizKuruIndir As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSipSevkIndir As System.Windows.Forms.Button
    Friend WithEvents btnCariHarIndir As System.Windows.Forms.Button
    Friend WithEvents btnTumunuIndir As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnDepoStoguIndir As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPercent = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.btnKapat = New System.Windows.Forms.Button
        Me.btnDURDUR = New System.Windows.Forms.Button
        Me.btnDegisenleriIndir = New System.Windows.Forms.Button
        Me.txtState = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnSipSevkIndir = New System.Windows.Forms.Button
        Me.btnCariHarIndir = New System.Windows.Forms.Button
        Me.btnTumunuIndir = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.btnDepoStoguIndir = New System.Windows.Forms.Button
        Me.btnDBCompact = New System.Windows.Forms.Button
        Me.btnCariKartIndir = New System.Windows.Forms.Button
        Me.lblKalan = New System.Windows.Forms.Label
        Me.btnDovizKuruIndir = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblPercent
        '
        Me.lblPercent.Location = New System.Drawing.Point(170, 93)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(56, 14)
        Me.lblPercent.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(4, 89)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(163, 14)
        '
        'btnKapat
        '
        Me.btnKapat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKapat.Location = New System.Drawing.Point(4, 228)
        Me.btnKapat.Name = "btnKapat"
        Me.btnKapat.Size = New System.Drawing.Size(76, 24)
        Me.btnKapat.TabIndex = 5
        Me.btnKapat.Text = "KAPAT"
        '
        'btnDURDUR
        '
        Me.btnDURDUR.Enabled = False
        Me.btnDURDUR.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnDURDUR.Location = New System.Drawing.Point(121, 205)
        Me.btnDURDUR.Name = "btnDURDUR"
        Me.btnDURDUR.Size = New System.Drawing.Size(107, 22)
        Me.btnDURDUR.TabIndex = 6
        Me.btnDURDUR.Text = "DURDUR"
        '
        'btnDegisenleriIndir
        '
        Me.btnDegisenleriIndir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnDegisenleriIndir.Location = New System.Drawing.Point(4, 107)
        Me.btnDegisenleriIndir.Name = "btnDegisenleriIndir"
        Me.btnDegisenleriIndir.Size = New System.Drawing.Size(224, 23)
        Me.btnDegisenleriIndir.TabIndex = 7
        Me.btnDegisenleriIndir.Text = "Değişenleri İndir"
        '
        'txtState
        '
        Me.txtState.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtState.Location = New System.Drawing.Point(4, 15)
        Me.txtState.Multiline = True
        Me.txtState.Name = "txtState"
        Me.txtState.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtState.Size = New System.Drawing.Size(221, 74)
        Me.txtState.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 12)
        Me.Label1.Text = "Durum"
        '
        'btnSipSevkIndir
        '
        Me.btnSipSevkIndir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSipSevkIndir.Location = New System.Drawing.Point(4, 183)
        Me.btnSipSevkIndir.Name = "btnSipSevkIndir"
        Me.btnSipSevkIndir.Size = New System.Drawing.Size(107, 20)
        Me.btnSipSevkIndir.TabIndex = 2
        Me.btnSipSevkIndir.Text = "Sip. Sevk İndir"
        '
        'btnCariHarIndir
        '
        Me.btnCariHarIndir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnCariHarIndir.Location = New System.Drawing.Point(121, 157)
        Me.btnCariHarIndir.Name = "btnCariHarIndir"
        Me.btnCariHarIndir.Size = New System.Drawing.Size(107, 23)
        Me.btnCariHarIndir.TabIndex = 1
        Me.btnCariHarIndir.Text = "Cari Har. Indir"
        '
        'btnTumunuIndir
        '
        Me.btnTumunuIndir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnTumunuIndir.Location = New System.Drawing.Point(4, 131)
        Me.btnTumunuIndir.Name = "btnTumunuIndir"
        Me.btnTumunuIndir.Size = New System.Drawing.Size(107, 23)
        Me.btnTumunuIndir.TabIndex = 8
        Me.btnTumunuIndir.Text = "Tümünü İndir"
        Me.btnTumunuIndir.Visible = False
        '
        'Timer1
        '
        '
        'btnDepoStoguIndir
        '
        Me.btnDepoStoguIndir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnDepoStoguIndir.Location = New System.Drawing.Point(121, 131)
        Me.btnDepoStoguIndir.Name = "btnDepoStoguIndir"
        Me.btnDepoStoguIndir.Size = New System.Drawing.Size(107, 23)
        Me.btnDepoStoguIndir.TabIndex = 0
        Me.btnDepoStoguIndir.Text = "Depo stoğu indir"
        '
        'btnDBCompact
        '
        Me.btnDBCompact.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnDBCompact.Location = New System.Drawing.Point(121, 183)
        Me.btnDBCompact.Name = "btnDBCompact"
        Me.btnDBCompact.Size = New System.Drawing.Size(107, 20)
        Me.btnDBCompact.TabIndex = 11
        Me.btnDBCompact.Text = "Database optimize"
        '
        'btnCariKartIndir
        '
        Me.btnCariKartIndir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnCariKartIndir.Location = New System.Drawing.Point(4, 157)
        Me.btnCariKartIndir.Name = "btnCariKartIndir"
        Me.btnCariKartIndir.Size = New System.Drawing.Size(107, 23)
        Me.btnCariKartIndir.TabIndex = 15
        Me.btnCariKartIndir.Text = "Cari Bak. Indir"
        '
        'lblKalan
        '
        Me.lblKalan.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblKalan.Location = New System.Drawing.Point(121, 0)
        Me.lblKalan.Name = "lblKalan"
        Me.lblKalan.Size = New System.Drawing.Size(104, 14)
        Me.lblKalan.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnDovizKuruIndir
        '
        Me.btnDovizKuruIndir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnDovizKuruIndir.Location = New System.Drawing.Point(4, 204)
        Me.btnDovizKuruIndir.Name = "btnDovizKuruIndir"
        Me.btnDovizKuruIndir.Size = New System.Drawing.Size(107, 23)
        Me.btnDovizKuruIndir.TabIndex = 19
        Me.btnDovizKuruIndir.Text = "Döviz kuru indir"
        Me.btnDovizKuruIndir.Visible = False
        '
        'frmGuncelle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnDovizKuruIndir)
        Me.Controls.Add(Me.lblKalan)
        Me.Controls.Add(Me.btnCariKartIndir)
        Me.Controls.Add(Me.btnDBCompact)
        Me.Controls.Add(Me.btnDepoStoguIndir)
        Me.Controls.Add(Me.btnCariHarIndir)
        Me.Controls.Add(Me.btnSipSevkIndir)
        Me.Controls.Add(Me.lblPercent)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnKapat)
        Me.Controls.Add(Me.btnDURDUR)
        Me.Controls.Add(Me.btnDegisenleriIndir)
        Me.Controls.Add(Me.btnTumunuIndir)
        Me.Controls.Add(Me.txtState)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGuncelle"
        Me.Text = "Güncelle"
        Me.ResumeLayout(False)

    End Sub

End Class
