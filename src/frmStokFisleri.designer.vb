Partial Class frmStokFisleri
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnSisGonder As System.Windows.Forms.Button
    Friend WithEvents btnKapat As System.Windows.Forms.Button
    Friend WithEvents btnDuzelt As System.Windows.Forms.Button
    Friend WithEvents btnYeni As System.Windows.Forms.Button
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnTemizle As System.Windows.Forms.Button
    Friend WithEvents btnYazdir As System.Windows.Forms.Button
    Friend WithEvents btnSil As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnGonderildiIsaretiKaldir As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnSisGonder = New System.Windows.Forms.Button()
        Me.btnKapat = New System.Windows.Forms.Button()
        Me.btnDuzelt = New System.Windows.Forms.Button()
        Me.btnYeni = New System.Windows.Forms.Button()
        Me.lblWait = New System.Windows.Forms.Label()
        Me.lwList = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader14 = New System.Windows.Forms.ColumnHeader()
        Me.btnTemizle = New System.Windows.Forms.Button()
        Me.btnYazdir = New System.Windows.Forms.Button()
        Me.btnSil = New System.Windows.Forms.Button()
        Me.btnGonderildiIsaretiKaldir = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnSisGonder
        '
        Me.btnSisGonder.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSisGonder.Location = New System.Drawing.Point(6, 228)
        Me.btnSisGonder.Name = "btnSisGonder"
        Me.btnSisGonder.Size = New System.Drawing.Size(52, 24)
        Me.btnSisGonder.TabIndex = 1
        Me.btnSisGonder.Text = "Gönder"
        '
        'btnKapat
        '
        Me.btnKapat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnKapat.Location = New System.Drawing.Point(178, 228)
        Me.btnKapat.Name = "btnKapat"
        Me.btnKapat.Size = New System.Drawing.Size(52, 24)
        Me.btnKapat.TabIndex = 2
        Me.btnKapat.Text = "Çıkış"
        '
        'btnDuzelt
        '
        Me.btnDuzelt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnDuzelt.Location = New System.Drawing.Point(66, 200)
        Me.btnDuzelt.Name = "btnDuzelt"
        Me.btnDuzelt.Size = New System.Drawing.Size(52, 24)
        Me.btnDuzelt.TabIndex = 3
        Me.btnDuzelt.Text = "Düzelt"
        '
        'btnYeni
        '
        Me.btnYeni.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnYeni.Location = New System.Drawing.Point(6, 200)
        Me.btnYeni.Name = "btnYeni"
        Me.btnYeni.Size = New System.Drawing.Size(52, 24)
        Me.btnYeni.TabIndex = 4
        Me.btnYeni.Text = "Yeni"
        '
        'lblWait
        '
        Me.lblWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblWait.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblWait.Location = New System.Drawing.Point(66, 148)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(107, 46)
        Me.lblWait.Text = "Lütfen bekleyiniz.."
        Me.lblWait.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblWait.Visible = False
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader6)
        Me.lwList.Columns.Add(Me.ColumnHeader7)
        Me.lwList.Columns.Add(Me.ColumnHeader4)
        Me.lwList.Columns.Add(Me.ColumnHeader5)
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader14)
        Me.lwList.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(2, 0)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(231, 194)
        Me.lwList.TabIndex = 6
        Me.lwList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "ID"
        Me.ColumnHeader3.Width = 1
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "G"
        Me.ColumnHeader6.Width = 30
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Türü"
        Me.ColumnHeader7.Width = 100
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Tarih"
        Me.ColumnHeader4.Width = 80
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Depo"
        Me.ColumnHeader5.Width = 100
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Karşı Depo"
        Me.ColumnHeader1.Width = 100
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "T.Miktar"
        Me.ColumnHeader14.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader14.Width = 80
        '
        'btnTemizle
        '
        Me.btnTemizle.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnTemizle.Location = New System.Drawing.Point(66, 228)
        Me.btnTemizle.Name = "btnTemizle"
        Me.btnTemizle.Size = New System.Drawing.Size(52, 24)
        Me.btnTemizle.TabIndex = 7
        Me.btnTemizle.Text = "Temizle"
        '
        'btnYazdir
        '
        Me.btnYazdir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnYazdir.Location = New System.Drawing.Point(178, 200)
        Me.btnYazdir.Name = "btnYazdir"
        Me.btnYazdir.Size = New System.Drawing.Size(52, 24)
        Me.btnYazdir.TabIndex = 8
        Me.btnYazdir.Text = "Yazdır"
        '
        'btnSil
        '
        Me.btnSil.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSil.Location = New System.Drawing.Point(122, 200)
        Me.btnSil.Name = "btnSil"
        Me.btnSil.Size = New System.Drawing.Size(52, 24)
        Me.btnSil.TabIndex = 9
        Me.btnSil.Text = "Sil"
        '
        'btnGonderildiIsaretiKaldir
        '
        Me.btnGonderildiIsaretiKaldir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnGonderildiIsaretiKaldir.Location = New System.Drawing.Point(122, 228)
        Me.btnGonderildiIsaretiKaldir.Name = "btnGonderildiIsaretiKaldir"
        Me.btnGonderildiIsaretiKaldir.Size = New System.Drawing.Size(52, 24)
        Me.btnGonderildiIsaretiKaldir.TabIndex = 0
        Me.btnGonderildiIsaretiKaldir.Text = "G.I.K"
        '
        'frmStokFisleri
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(587, 544)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnGonderildiIsaretiKaldir)
        Me.Controls.Add(Me.btnSisGonder)
        Me.Controls.Add(Me.btnKapat)
        Me.Controls.Add(Me.btnDuzelt)
        Me.Controls.Add(Me.btnYeni)
        Me.Controls.Add(Me.lblWait)
        Me.Controls.Add(Me.lwList)
        Me.Controls.Add(Me.btnTemizle)
        Me.Controls.Add(Me.btnYazdir)
        Me.Controls.Add(Me.btnSil)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStokFisleri"
        Me.Text = "Stok Fişleri"
        Me.ResumeLayout(False)

    End Sub
End Class
