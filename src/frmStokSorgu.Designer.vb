Partial Public Class frmStokSorgu
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso InputPanel1 IsNot Nothing Then
            InputPanel1.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnVazgec As System.Windows.Forms.Button
    Friend WithEvents btnYazdir As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents lblStokBirim As System.Windows.Forms.Label
    Friend WithEvents lblTekUrunToplam As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblStokIsmi As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblStokKodu As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnBul As System.Windows.Forms.Button
    Friend WithEvents txtBarcode As System.Windows.Forms.TextBox
    Friend WithEvents btnEkle As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents lwStokFiyat As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboSTKFIYTIP As System.Windows.Forms.ComboBox
    Friend WithEvents btnKlavye As System.Windows.Forms.Button
    Friend WithEvents btnInputPanel As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents optBarkod As System.Windows.Forms.RadioButton
    Friend WithEvents optStokKod As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnVazgec = New System.Windows.Forms.Button
        Me.btnYazdir = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.lwStokFiyat = New System.Windows.Forms.ListView
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.lblStokBirim = New System.Windows.Forms.Label
        Me.lblTekUrunToplam = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblStokIsmi = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblStokKodu = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnBul = New System.Windows.Forms.Button
        Me.txtBarcode = New System.Windows.Forms.TextBox
        Me.btnEkle = New System.Windows.Forms.Button
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.optStokKod = New System.Windows.Forms.RadioButton
        Me.optBarkod = New System.Windows.Forms.RadioButton
        Me.cboSTKFIYTIP = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnKlavye = New System.Windows.Forms.Button
        Me.btnInputPanel = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnVazgec
        '
        Me.btnVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnVazgec.Location = New System.Drawing.Point(168, 232)
        Me.btnVazgec.Name = "btnVazgec"
        Me.btnVazgec.Size = New System.Drawing.Size(58, 22)
        Me.btnVazgec.TabIndex = 2
        Me.btnVazgec.Text = "Kapat"
        '
        'btnYazdir
        '
        Me.btnYazdir.Enabled = False
        Me.btnYazdir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnYazdir.Location = New System.Drawing.Point(105, 232)
        Me.btnYazdir.Name = "btnYazdir"
        Me.btnYazdir.Size = New System.Drawing.Size(58, 22)
        Me.btnYazdir.TabIndex = 3
        Me.btnYazdir.Text = "Yazdır"
        Me.btnYazdir.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(234, 228)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lwStokFiyat)
        Me.TabPage1.Controls.Add(Me.lblStokBirim)
        Me.TabPage1.Controls.Add(Me.lblTekUrunToplam)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.lblStokIsmi)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.lblStokKodu)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.btnBul)
        Me.TabPage1.Controls.Add(Me.txtBarcode)
        Me.TabPage1.Controls.Add(Me.btnEkle)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(226, 202)
        Me.TabPage1.Text = "Tek Ürün"
        '
        'lwStokFiyat
        '
        Me.lwStokFiyat.Columns.Add(Me.ColumnHeader11)
        Me.lwStokFiyat.Columns.Add(Me.ColumnHeader10)
        Me.lwStokFiyat.Columns.Add(Me.ColumnHeader1)
        Me.lwStokFiyat.Columns.Add(Me.ColumnHeader2)
        Me.lwStokFiyat.Columns.Add(Me.ColumnHeader3)
        Me.lwStokFiyat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lwStokFiyat.FullRowSelect = True
        Me.lwStokFiyat.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwStokFiyat.Location = New System.Drawing.Point(3, 85)
        Me.lwStokFiyat.Name = "lwStokFiyat"
        Me.lwStokFiyat.Size = New System.Drawing.Size(220, 97)
        Me.lwStokFiyat.TabIndex = 0
        Me.lwStokFiyat.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Fiyat"
        Me.ColumnHeader11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader11.Width = 70
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Fiyat tipi"
        Me.ColumnHeader10.Width = 130
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "KDV"
        Me.ColumnHeader1.Width = 60
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Döviz"
        Me.ColumnHeader2.Width = 60
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Döviz türü"
        Me.ColumnHeader3.Width = 10
        '
        'lblStokBirim
        '
        Me.lblStokBirim.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblStokBirim.Location = New System.Drawing.Point(156, 185)
        Me.lblStokBirim.Name = "lblStokBirim"
        Me.lblStokBirim.Size = New System.Drawing.Size(64, 17)
        '
        'lblTekUrunToplam
        '
        Me.lblTekUrunToplam.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblTekUrunToplam.Location = New System.Drawing.Point(88, 185)
        Me.lblTekUrunToplam.Name = "lblTekUrunToplam"
        Me.lblTekUrunToplam.Size = New System.Drawing.Size(64, 17)
        Me.lblTekUrunToplam.Text = "0"
        Me.lblTekUrunToplam.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(6, 185)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 17)
        Me.Label3.Text = "Bakiye :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblStokIsmi
        '
        Me.lblStokIsmi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblStokIsmi.Location = New System.Drawing.Point(34, 44)
        Me.lblStokIsmi.Name = "lblStokIsmi"
        Me.lblStokIsmi.Size = New System.Drawing.Size(186, 38)
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(6, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(26, 14)
        Me.Label4.Text = "İsmi"
        '
        'lblStokKodu
        '
        Me.lblStokKodu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblStokKodu.Location = New System.Drawing.Point(34, 28)
        Me.lblStokKodu.Name = "lblStokKodu"
        Me.lblStokKodu.Size = New System.Drawing.Size(186, 14)
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(6, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 14)
        Me.Label1.Text = "Kod"
        '
        'btnBul
        '
        Me.btnBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnBul.Location = New System.Drawing.Point(140, 4)
        Me.btnBul.Name = "btnBul"
        Me.btnBul.Size = New System.Drawing.Size(36, 20)
        Me.btnBul.TabIndex = 8
        Me.btnBul.Text = "Bul"
        '
        'txtBarcode
        '
        Me.txtBarcode.BackColor = System.Drawing.Color.Gray
        Me.txtBarcode.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBarcode.Location = New System.Drawing.Point(4, 4)
        Me.txtBarcode.Name = "txtBarcode"
        Me.txtBarcode.Size = New System.Drawing.Size(128, 19)
        Me.txtBarcode.TabIndex = 9
        '
        'btnEkle
        '
        Me.btnEkle.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnEkle.Location = New System.Drawing.Point(180, 4)
        Me.btnEkle.Name = "btnEkle"
        Me.btnEkle.Size = New System.Drawing.Size(36, 20)
        Me.btnEkle.TabIndex = 10
        Me.btnEkle.Text = "(+)"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Panel1)
        Me.TabPage2.Controls.Add(Me.cboSTKFIYTIP)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(226, 202)
        Me.TabPage2.Text = "Ayarlar"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optStokKod)
        Me.Panel1.Controls.Add(Me.optBarkod)
        Me.Panel1.Location = New System.Drawing.Point(4, 53)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(216, 47)
        '
        'optStokKod
        '
        Me.optStokKod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.optStokKod.Location = New System.Drawing.Point(9, 24)
        Me.optStokKod.Name = "optStokKod"
        Me.optStokKod.Size = New System.Drawing.Size(110, 15)
        Me.optStokKod.TabIndex = 0
        Me.optStokKod.Text = "Stok Kod"
        '
        'optBarkod
        '
        Me.optBarkod.Checked = True
        Me.optBarkod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.optBarkod.Location = New System.Drawing.Point(9, 8)
        Me.optBarkod.Name = "optBarkod"
        Me.optBarkod.Size = New System.Drawing.Size(110, 16)
        Me.optBarkod.TabIndex = 1
        Me.optBarkod.Text = "Barkod"
        '
        'cboSTKFIYTIP
        '
        Me.cboSTKFIYTIP.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboSTKFIYTIP.Location = New System.Drawing.Point(2, 26)
        Me.cboSTKFIYTIP.Name = "cboSTKFIYTIP"
        Me.cboSTKFIYTIP.Size = New System.Drawing.Size(220, 19)
        Me.cboSTKFIYTIP.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(6, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(214, 16)
        Me.Label2.Text = "Fiyat Tipi"
        '
        'btnKlavye
        '
        Me.btnKlavye.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKlavye.Location = New System.Drawing.Point(4, 232)
        Me.btnKlavye.Name = "btnKlavye"
        Me.btnKlavye.Size = New System.Drawing.Size(61, 22)
        Me.btnKlavye.TabIndex = 0
        Me.btnKlavye.Text = "<Klavye>"
        '
        'btnInputPanel
        '
        Me.btnInputPanel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnInputPanel.Location = New System.Drawing.Point(68, 232)
        Me.btnInputPanel.Name = "btnInputPanel"
        Me.btnInputPanel.Size = New System.Drawing.Size(34, 22)
        Me.btnInputPanel.TabIndex = 1
        Me.btnInputPanel.Text = "123"
        '
        'frmStokSorgu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(234, 373)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnKlavye)
        Me.Controls.Add(Me.btnInputPanel)
        Me.Controls.Add(Me.btnVazgec)
        Me.Controls.Add(Me.btnYazdir)
        Me.Controls.Add(Me.TabControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStokSorgu"
        Me.Text = "Stok Sorgu"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
