<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAraclar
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAraclar))
        Me.btnAnaMenu = New prbbutton2.prbbutton()
        Me.btnStokFiyatSorgu = New prbbutton2.prbbutton()
        Me.brnAyarlar = New prbbutton2.prbbutton()
        Me.btnEtiketler = New prbbutton2.prbbutton()
        Me.brnRaporlar = New prbbutton2.prbbutton()
        Me.SuspendLayout()
        '
        'btnAnaMenu
        '
        Me.btnAnaMenu.ActResim = CType(resources.GetObject("btnAnaMenu.ActResim"), System.Drawing.Image)
        Me.btnAnaMenu.Caption = "Ana Menü"
        Me.btnAnaMenu.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAnaMenu.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnAnaMenu.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnAnaMenu.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnAnaMenu.Location = New System.Drawing.Point(149, 162)
        Me.btnAnaMenu.Name = "btnAnaMenu"
        Me.btnAnaMenu.Size = New System.Drawing.Size(56, 65)
        Me.btnAnaMenu.TabIndex = 46
        '
        'btnStokFiyatSorgu
        '
        Me.btnStokFiyatSorgu.ActResim = CType(resources.GetObject("btnStokFiyatSorgu.ActResim"), System.Drawing.Image)
        Me.btnStokFiyatSorgu.Caption = "Stok sorgu"
        Me.btnStokFiyatSorgu.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnStokFiyatSorgu.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnStokFiyatSorgu.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnStokFiyatSorgu.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnStokFiyatSorgu.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnStokFiyatSorgu.Location = New System.Drawing.Point(14, 32)
        Me.btnStokFiyatSorgu.Name = "btnStokFiyatSorgu"
        Me.btnStokFiyatSorgu.Size = New System.Drawing.Size(56, 65)
        Me.btnStokFiyatSorgu.TabIndex = 83
        '
        'brnAyarlar
        '
        Me.brnAyarlar.ActResim = CType(resources.GetObject("brnAyarlar.ActResim"), System.Drawing.Image)
        Me.brnAyarlar.Caption = "Ayarlar"
        Me.brnAyarlar.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.brnAyarlar.CaptionBackColor = System.Drawing.Color.Transparent
        Me.brnAyarlar.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.brnAyarlar.CaptionForeColor = System.Drawing.Color.Navy
        Me.brnAyarlar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.brnAyarlar.Location = New System.Drawing.Point(86, 32)
        Me.brnAyarlar.Name = "brnAyarlar"
        Me.brnAyarlar.Size = New System.Drawing.Size(56, 65)
        Me.brnAyarlar.TabIndex = 84
        '
        'btnEtiketler
        '
        Me.btnEtiketler.ActResim = CType(resources.GetObject("btnEtiketler.ActResim"), System.Drawing.Image)
        Me.btnEtiketler.Caption = "Etiketler"
        Me.btnEtiketler.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEtiketler.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnEtiketler.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnEtiketler.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnEtiketler.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnEtiketler.Location = New System.Drawing.Point(149, 32)
        Me.btnEtiketler.Name = "btnEtiketler"
        Me.btnEtiketler.Size = New System.Drawing.Size(56, 65)
        Me.btnEtiketler.TabIndex = 85
        '
        'brnRaporlar
        '
        Me.brnRaporlar.ActResim = CType(resources.GetObject("brnRaporlar.ActResim"), System.Drawing.Image)
        Me.brnRaporlar.Caption = "Raporlar"
        Me.brnRaporlar.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.brnRaporlar.CaptionBackColor = System.Drawing.Color.Transparent
        Me.brnRaporlar.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.brnRaporlar.CaptionForeColor = System.Drawing.Color.Navy
        Me.brnRaporlar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.brnRaporlar.Location = New System.Drawing.Point(14, 103)
        Me.brnRaporlar.Name = "brnRaporlar"
        Me.brnRaporlar.Size = New System.Drawing.Size(56, 65)
        Me.brnRaporlar.TabIndex = 86
        '
        'frmAraclar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(238, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.brnRaporlar)
        Me.Controls.Add(Me.btnEtiketler)
        Me.Controls.Add(Me.brnAyarlar)
        Me.Controls.Add(Me.btnStokFiyatSorgu)
        Me.Controls.Add(Me.btnAnaMenu)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAraclar"
        Me.Text = "Etiketler"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAnaMenu As prbbutton2.prbbutton
    Friend WithEvents btnStokFiyatSorgu As prbbutton2.prbbutton
    Friend WithEvents brnAyarlar As prbbutton2.prbbutton
    Friend WithEvents btnEtiketler As prbbutton2.prbbutton
    Friend WithEvents brnRaporlar As prbbutton2.prbbutton
End Class
