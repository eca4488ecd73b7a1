<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKisayollar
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKisayollar))
        Me.btnAnaMenu = New prbbutton2.prbbutton
        Me.btnShortcut2 = New prbbutton2.prbbutton
        Me.btnShortcut3 = New prbbutton2.prbbutton
        Me.btnShortcut4 = New prbbutton2.prbbutton
        Me.btnShortcut5 = New prbbutton2.prbbutton
        Me.btnShortcut6 = New prbbutton2.prbbutton
        Me.btnShortcut7 = New prbbutton2.prbbutton
        Me.btnShortcut8 = New prbbutton2.prbbutton
        Me.btnShortcut1 = New prbbutton2.prbbutton
        Me.btnShortcut9 = New prbbutton2.prbbutton
        Me.lblWait = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer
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
        Me.btnAnaMenu.Location = New System.Drawing.Point(152, 203)
        Me.btnAnaMenu.Name = "btnAnaMenu"
        Me.btnAnaMenu.Size = New System.Drawing.Size(56, 65)
        Me.btnAnaMenu.TabIndex = 47
        '
        'btnShortcut2
        '
        Me.btnShortcut2.ActResim = CType(resources.GetObject("btnShortcut2.ActResim"), System.Drawing.Image)
        Me.btnShortcut2.Caption = "*****"
        Me.btnShortcut2.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnShortcut2.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnShortcut2.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnShortcut2.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnShortcut2.Location = New System.Drawing.Point(90, 2)
        Me.btnShortcut2.Name = "btnShortcut2"
        Me.btnShortcut2.Size = New System.Drawing.Size(56, 65)
        Me.btnShortcut2.TabIndex = 48
        '
        'btnShortcut3
        '
        Me.btnShortcut3.ActResim = CType(resources.GetObject("btnShortcut3.ActResim"), System.Drawing.Image)
        Me.btnShortcut3.Caption = "*****"
        Me.btnShortcut3.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnShortcut3.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnShortcut3.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnShortcut3.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnShortcut3.Location = New System.Drawing.Point(152, 2)
        Me.btnShortcut3.Name = "btnShortcut3"
        Me.btnShortcut3.Size = New System.Drawing.Size(56, 65)
        Me.btnShortcut3.TabIndex = 49
        '
        'btnShortcut4
        '
        Me.btnShortcut4.ActResim = CType(resources.GetObject("btnShortcut4.ActResim"), System.Drawing.Image)
        Me.btnShortcut4.Caption = "*****"
        Me.btnShortcut4.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnShortcut4.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnShortcut4.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnShortcut4.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnShortcut4.Location = New System.Drawing.Point(28, 69)
        Me.btnShortcut4.Name = "btnShortcut4"
        Me.btnShortcut4.Size = New System.Drawing.Size(56, 65)
        Me.btnShortcut4.TabIndex = 50
        '
        'btnShortcut5
        '
        Me.btnShortcut5.ActResim = CType(resources.GetObject("btnShortcut5.ActResim"), System.Drawing.Image)
        Me.btnShortcut5.Caption = "*****"
        Me.btnShortcut5.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnShortcut5.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnShortcut5.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnShortcut5.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnShortcut5.Location = New System.Drawing.Point(90, 69)
        Me.btnShortcut5.Name = "btnShortcut5"
        Me.btnShortcut5.Size = New System.Drawing.Size(56, 65)
        Me.btnShortcut5.TabIndex = 51
        '
        'btnShortcut6
        '
        Me.btnShortcut6.ActResim = CType(resources.GetObject("btnShortcut6.ActResim"), System.Drawing.Image)
        Me.btnShortcut6.Caption = "*****"
        Me.btnShortcut6.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnShortcut6.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnShortcut6.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnShortcut6.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnShortcut6.Location = New System.Drawing.Point(152, 69)
        Me.btnShortcut6.Name = "btnShortcut6"
        Me.btnShortcut6.Size = New System.Drawing.Size(56, 65)
        Me.btnShortcut6.TabIndex = 52
        '
        'btnShortcut7
        '
        Me.btnShortcut7.ActResim = CType(resources.GetObject("btnShortcut7.ActResim"), System.Drawing.Image)
        Me.btnShortcut7.Caption = "*****"
        Me.btnShortcut7.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnShortcut7.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnShortcut7.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnShortcut7.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnShortcut7.Location = New System.Drawing.Point(28, 136)
        Me.btnShortcut7.Name = "btnShortcut7"
        Me.btnShortcut7.Size = New System.Drawing.Size(56, 65)
        Me.btnShortcut7.TabIndex = 53
        '
        'btnShortcut8
        '
        Me.btnShortcut8.ActResim = CType(resources.GetObject("btnShortcut8.ActResim"), System.Drawing.Image)
        Me.btnShortcut8.Caption = "*****"
        Me.btnShortcut8.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnShortcut8.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnShortcut8.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnShortcut8.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnShortcut8.Location = New System.Drawing.Point(90, 136)
        Me.btnShortcut8.Name = "btnShortcut8"
        Me.btnShortcut8.Size = New System.Drawing.Size(56, 65)
        Me.btnShortcut8.TabIndex = 54
        '
        'btnShortcut1
        '
        Me.btnShortcut1.ActResim = CType(resources.GetObject("btnShortcut1.ActResim"), System.Drawing.Image)
        Me.btnShortcut1.Caption = "*****"
        Me.btnShortcut1.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnShortcut1.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnShortcut1.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnShortcut1.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnShortcut1.Location = New System.Drawing.Point(28, 2)
        Me.btnShortcut1.Name = "btnShortcut1"
        Me.btnShortcut1.Size = New System.Drawing.Size(56, 65)
        Me.btnShortcut1.TabIndex = 55
        '
        'btnShortcut9
        '
        Me.btnShortcut9.ActResim = CType(resources.GetObject("btnShortcut9.ActResim"), System.Drawing.Image)
        Me.btnShortcut9.Caption = "*****"
        Me.btnShortcut9.CaptionAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnShortcut9.CaptionBackColor = System.Drawing.Color.Transparent
        Me.btnShortcut9.CaptionFont = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btnShortcut9.CaptionForeColor = System.Drawing.Color.Navy
        Me.btnShortcut9.Location = New System.Drawing.Point(152, 136)
        Me.btnShortcut9.Name = "btnShortcut9"
        Me.btnShortcut9.Size = New System.Drawing.Size(56, 65)
        Me.btnShortcut9.TabIndex = 56
        '
        'lblWait
        '
        Me.lblWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblWait.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblWait.Location = New System.Drawing.Point(68, 79)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(102, 34)
        Me.lblWait.Text = "Lütfen bekleyiniz.."
        Me.lblWait.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblWait.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'frmKisayollar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(238, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblWait)
        Me.Controls.Add(Me.btnShortcut9)
        Me.Controls.Add(Me.btnShortcut1)
        Me.Controls.Add(Me.btnShortcut8)
        Me.Controls.Add(Me.btnShortcut7)
        Me.Controls.Add(Me.btnShortcut6)
        Me.Controls.Add(Me.btnShortcut5)
        Me.Controls.Add(Me.btnShortcut4)
        Me.Controls.Add(Me.btnShortcut3)
        Me.Controls.Add(Me.btnShortcut2)
        Me.Controls.Add(Me.btnAnaMenu)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKisayollar"
        Me.Text = "Kısayollar"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAnaMenu As prbbutton2.prbbutton
    Friend WithEvents btnShortcut2 As prbbutton2.prbbutton
    Friend WithEvents btnShortcut3 As prbbutton2.prbbutton
    Friend WithEvents btnShortcut4 As prbbutton2.prbbutton
    Friend WithEvents btnShortcut5 As prbbutton2.prbbutton
    Friend WithEvents btnShortcut6 As prbbutton2.prbbutton
    Friend WithEvents btnShortcut7 As prbbutton2.prbbutton
    Friend WithEvents btnShortcut8 As prbbutton2.prbbutton
    Friend WithEvents btnShortcut1 As prbbutton2.prbbutton
    Friend WithEvents btnShortcut9 As prbbutton2.prbbutton
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
