Partial Class frmCariHareket
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub

    Friend WithEvents cmdKapat As System.Windows.Forms.Button
    Friend WithEvents cmdYazdir As System.Windows.Forms.Button
    Friend WithEvents lblCariBakiye As System.Windows.Forms.Label
    Friend WithEvents lblUnvan As System.Windows.Forms.Label
    Friend WithEvents lblCariKod As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgList As System.Windows.Forms.DataGrid
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblNakliYekun As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdKapat = New System.Windows.Forms.Button
        Me.cmdYazdir = New System.Windows.Forms.Button
        Me.lblCariBakiye = New System.Windows.Forms.Label
        Me.lblUnvan = New System.Windows.Forms.Label
        Me.lblCariKod = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblNakliYekun = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.dgList = New System.Windows.Forms.DataGrid
        Me.SuspendLayout()
        '
        'cmdKapat
        '
        Me.cmdKapat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdKapat.Location = New System.Drawing.Point(4, 238)
        Me.cmdKapat.Name = "cmdKapat"
        Me.cmdKapat.Size = New System.Drawing.Size(46, 24)
        Me.cmdKapat.TabIndex = 1
        Me.cmdKapat.Text = "Kapat"
        '
        'cmdYazdir
        '
        Me.cmdYazdir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdYazdir.Location = New System.Drawing.Point(56, 238)
        Me.cmdYazdir.Name = "cmdYazdir"
        Me.cmdYazdir.Size = New System.Drawing.Size(46, 24)
        Me.cmdYazdir.TabIndex = 2
        Me.cmdYazdir.Text = "Yazdır"
        '
        'lblCariBakiye
        '
        Me.lblCariBakiye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblCariBakiye.Location = New System.Drawing.Point(105, 242)
        Me.lblCariBakiye.Name = "lblCariBakiye"
        Me.lblCariBakiye.Size = New System.Drawing.Size(125, 15)
        Me.lblCariBakiye.Text = "Bakiye: 0"
        '
        'lblUnvan
        '
        Me.lblUnvan.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblUnvan.Location = New System.Drawing.Point(54, 20)
        Me.lblUnvan.Name = "lblUnvan"
        Me.lblUnvan.Size = New System.Drawing.Size(173, 15)
        Me.lblUnvan.Text = "<Ünvan>"
        '
        'lblCariKod
        '
        Me.lblCariKod.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblCariKod.Location = New System.Drawing.Point(54, 2)
        Me.lblCariKod.Name = "lblCariKod"
        Me.lblCariKod.Size = New System.Drawing.Size(173, 15)
        Me.lblCariKod.Text = "<CariKod>"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(2, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 15)
        Me.Label2.Text = "Ünvan"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(2, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 15)
        Me.Label1.Text = "Cari Kod"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNakliYekun
        '
        Me.lblNakliYekun.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblNakliYekun.Location = New System.Drawing.Point(2, 38)
        Me.lblNakliYekun.Name = "lblNakliYekun"
        Me.lblNakliYekun.Size = New System.Drawing.Size(224, 15)
        Me.lblNakliYekun.Text = "...."
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button1.Location = New System.Drawing.Point(180, 27)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(46, 24)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Kapat"
        '
        'dgList
        '
        Me.dgList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgList.Location = New System.Drawing.Point(3, 57)
        Me.dgList.Name = "dgList"
        Me.dgList.Size = New System.Drawing.Size(228, 154)
        Me.dgList.TabIndex = 10
        '
        'frmCariHareket
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.dgList)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblNakliYekun)
        Me.Controls.Add(Me.cmdKapat)
        Me.Controls.Add(Me.cmdYazdir)
        Me.Controls.Add(Me.lblCariBakiye)
        Me.Controls.Add(Me.lblUnvan)
        Me.Controls.Add(Me.lblCariKod)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCariHareket"
        Me.Text = "Cari Hareket"
        Me.ResumeLayout(False)

    End Sub
End Class
