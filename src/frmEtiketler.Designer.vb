<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEtiketler
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.btnFisSisGonder = New System.Windows.Forms.Button
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.lblWait = New System.Windows.Forms.Label
        Me.btnKapat = New System.Windows.Forms.Button
        Me.btnDuzelt = New System.Windows.Forms.Button
        Me.btnYeni = New System.Windows.Forms.Button
        Me.lwList = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.btnYazdir = New System.Windows.Forms.Button
        Me.btnTemizle = New System.Windows.Forms.Button
        Me.btnSil = New System.Windows.Forms.Button
        Me.btnSisGonder = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnFisSisGonder
        '
        Me.btnFisSisGonder.Enabled = False
        Me.btnFisSisGonder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnFisSisGonder.Location = New System.Drawing.Point(61, 209)
        Me.btnFisSisGonder.Name = "btnFisSisGonder"
        Me.btnFisSisGonder.Size = New System.Drawing.Size(60, 24)
        Me.btnFisSisGonder.TabIndex = 20
        Me.btnFisSisGonder.Text = "B.Gönder"
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Stok"
        Me.ColumnHeader1.Width = 200
        '
        'lblWait
        '
        Me.lblWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblWait.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblWait.Location = New System.Drawing.Point(75, 131)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(107, 46)
        Me.lblWait.Text = "Lütfen bekleyiniz.."
        Me.lblWait.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblWait.Visible = False
        '
        'btnKapat
        '
        Me.btnKapat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnKapat.Location = New System.Drawing.Point(179, 209)
        Me.btnKapat.Name = "btnKapat"
        Me.btnKapat.Size = New System.Drawing.Size(52, 24)
        Me.btnKapat.TabIndex = 26
        Me.btnKapat.Text = "Çıkış"
        '
        'btnDuzelt
        '
        Me.btnDuzelt.Enabled = False
        Me.btnDuzelt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnDuzelt.Location = New System.Drawing.Point(61, 181)
        Me.btnDuzelt.Name = "btnDuzelt"
        Me.btnDuzelt.Size = New System.Drawing.Size(60, 24)
        Me.btnDuzelt.TabIndex = 27
        Me.btnDuzelt.Text = "Düzelt"
        '
        'btnYeni
        '
        Me.btnYeni.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnYeni.Location = New System.Drawing.Point(7, 181)
        Me.btnYeni.Name = "btnYeni"
        Me.btnYeni.Size = New System.Drawing.Size(52, 24)
        Me.btnYeni.TabIndex = 28
        Me.btnYeni.Text = "Yeni"
        '
        'lwList
        '
        Me.lwList.Columns.Add(Me.ColumnHeader3)
        Me.lwList.Columns.Add(Me.ColumnHeader6)
        Me.lwList.Columns.Add(Me.ColumnHeader7)
        Me.lwList.Columns.Add(Me.ColumnHeader1)
        Me.lwList.Columns.Add(Me.ColumnHeader2)
        Me.lwList.Columns.Add(Me.ColumnHeader4)
        Me.lwList.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lwList.FullRowSelect = True
        Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lwList.Location = New System.Drawing.Point(3, 3)
        Me.lwList.Name = "lwList"
        Me.lwList.Size = New System.Drawing.Size(231, 168)
        Me.lwList.TabIndex = 29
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
        Me.ColumnHeader7.Text = "Etiket"
        Me.ColumnHeader7.Width = 130
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Fiyat"
        Me.ColumnHeader2.Width = 60
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Fiyat"
        Me.ColumnHeader4.Width = 60
        '
        'btnYazdir
        '
        Me.btnYazdir.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnYazdir.Location = New System.Drawing.Point(179, 181)
        Me.btnYazdir.Name = "btnYazdir"
        Me.btnYazdir.Size = New System.Drawing.Size(52, 24)
        Me.btnYazdir.TabIndex = 23
        Me.btnYazdir.Text = "Yazdır"
        '
        'btnTemizle
        '
        Me.btnTemizle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnTemizle.Location = New System.Drawing.Point(123, 209)
        Me.btnTemizle.Name = "btnTemizle"
        Me.btnTemizle.Size = New System.Drawing.Size(52, 24)
        Me.btnTemizle.TabIndex = 21
        Me.btnTemizle.Text = "Temizle"
        '
        'btnSil
        '
        Me.btnSil.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSil.Location = New System.Drawing.Point(123, 181)
        Me.btnSil.Name = "btnSil"
        Me.btnSil.Size = New System.Drawing.Size(52, 24)
        Me.btnSil.TabIndex = 24
        Me.btnSil.Text = "Sil"
        '
        'btnSisGonder
        '
        Me.btnSisGonder.Enabled = False
        Me.btnSisGonder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSisGonder.Location = New System.Drawing.Point(7, 209)
        Me.btnSisGonder.Name = "btnSisGonder"
        Me.btnSisGonder.Size = New System.Drawing.Size(52, 24)
        Me.btnSisGonder.TabIndex = 25
        Me.btnSisGonder.Text = "Gönder"
        '
        'frmEtiketler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnFisSisGonder)
        Me.Controls.Add(Me.lblWait)
        Me.Controls.Add(Me.btnKapat)
        Me.Controls.Add(Me.btnDuzelt)
        Me.Controls.Add(Me.btnYeni)
        Me.Controls.Add(Me.lwList)
        Me.Controls.Add(Me.btnYazdir)
        Me.Controls.Add(Me.btnTemizle)
        Me.Controls.Add(Me.btnSil)
        Me.Controls.Add(Me.btnSisGonder)
        Me.Name = "frmEtiketler"
        Me.Text = "Etiketler"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnFisSisGonder As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents btnKapat As System.Windows.Forms.Button
    Friend WithEvents btnDuzelt As System.Windows.Forms.Button
    Friend WithEvents btnYeni As System.Windows.Forms.Button
    Friend WithEvents lwList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnYazdir As System.Windows.Forms.Button
    Friend WithEvents btnTemizle As System.Windows.Forms.Button
    Friend WithEvents btnSil As System.Windows.Forms.Button
    Friend WithEvents btnSisGonder As System.Windows.Forms.Button
End Class
