<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEtiketPrint
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        If disposing AndAlso InputPanel1 IsNot Nothing Then
            InputPanel1.Dispose()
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
        Me.Label11 = New System.Windows.Forms.Label
        Me.btnKaydet = New System.Windows.Forms.Button
        Me.lblWait = New System.Windows.Forms.Label
        Me.btnKlavye = New System.Windows.Forms.Button
        Me.btnKapat = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.cboBarkod = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtSTKACIK2 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtSTKACIK1 = New System.Windows.Forms.TextBox
        Me.cboFIYAT = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSTKCINSI = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSTKKOD = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnStokSec = New System.Windows.Forms.Button
        Me.btnBul = New System.Windows.Forms.Button
        Me.txtBarkod = New System.Windows.Forms.TextBox
        Me.cboBEDEN = New System.Windows.Forms.ComboBox
        Me.cboRENK = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtKDVORAN = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.txtSTKBIRIM = New System.Windows.Forms.TextBox
        Me.txtSTKBIRIM2 = New System.Windows.Forms.TextBox
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.btnInputPanel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(3, 153)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 16)
        Me.Label11.Text = "Birim 1/2"
        '
        'btnKaydet
        '
        Me.btnKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKaydet.Location = New System.Drawing.Point(115, 221)
        Me.btnKaydet.Name = "btnKaydet"
        Me.btnKaydet.Size = New System.Drawing.Size(48, 20)
        Me.btnKaydet.TabIndex = 149
        Me.btnKaydet.Text = "Kaydet"
        '
        'lblWait
        '
        Me.lblWait.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblWait.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
        Me.lblWait.Location = New System.Drawing.Point(49, 189)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(102, 32)
        Me.lblWait.Text = "Lütfen bekleyiniz.."
        Me.lblWait.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblWait.Visible = False
        '
        'btnKlavye
        '
        Me.btnKlavye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKlavye.Location = New System.Drawing.Point(3, 221)
        Me.btnKlavye.Name = "btnKlavye"
        Me.btnKlavye.Size = New System.Drawing.Size(48, 20)
        Me.btnKlavye.TabIndex = 150
        Me.btnKlavye.Text = "Klavye"
        '
        'btnKapat
        '
        Me.btnKapat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKapat.Location = New System.Drawing.Point(167, 221)
        Me.btnKapat.Name = "btnKapat"
        Me.btnKapat.Size = New System.Drawing.Size(60, 20)
        Me.btnKapat.TabIndex = 151
        Me.btnKapat.Text = "Kapat"
        '
        'btnPrint
        '
        Me.btnPrint.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnPrint.Location = New System.Drawing.Point(115, 249)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(48, 20)
        Me.btnPrint.TabIndex = 152
        Me.btnPrint.Text = "Yazdır"
        Me.btnPrint.Visible = False
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.NumericUpDown1.Location = New System.Drawing.Point(55, 221)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(48, 20)
        Me.NumericUpDown1.TabIndex = 153
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cboBarkod
        '
        Me.cboBarkod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboBarkod.Location = New System.Drawing.Point(69, 129)
        Me.cboBarkod.Name = "cboBarkod"
        Me.cboBarkod.Size = New System.Drawing.Size(155, 19)
        Me.cboBarkod.TabIndex = 154
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(3, 130)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 16)
        Me.Label8.Text = "Barkod"
        '
        'txtSTKACIK2
        '
        Me.txtSTKACIK2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKACIK2.Location = New System.Drawing.Point(147, 108)
        Me.txtSTKACIK2.Name = "txtSTKACIK2"
        Me.txtSTKACIK2.Size = New System.Drawing.Size(77, 19)
        Me.txtSTKACIK2.TabIndex = 155
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(3, 108)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(68, 16)
        Me.Label7.Text = "Açıklama 1/2"
        '
        'txtSTKACIK1
        '
        Me.txtSTKACIK1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKACIK1.Location = New System.Drawing.Point(69, 108)
        Me.txtSTKACIK1.Name = "txtSTKACIK1"
        Me.txtSTKACIK1.Size = New System.Drawing.Size(77, 19)
        Me.txtSTKACIK1.TabIndex = 156
        '
        'cboFIYAT
        '
        Me.cboFIYAT.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboFIYAT.Location = New System.Drawing.Point(69, 66)
        Me.cboFIYAT.Name = "cboFIYAT"
        Me.cboFIYAT.Size = New System.Drawing.Size(92, 19)
        Me.cboFIYAT.TabIndex = 157
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(3, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.Text = "Fiyat 1"
        '
        'txtSTKCINSI
        '
        Me.txtSTKCINSI.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKCINSI.Location = New System.Drawing.Point(69, 47)
        Me.txtSTKCINSI.Name = "txtSTKCINSI"
        Me.txtSTKCINSI.Size = New System.Drawing.Size(123, 19)
        Me.txtSTKCINSI.TabIndex = 158
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(3, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 16)
        Me.Label2.Text = "İsmi"
        '
        'txtSTKKOD
        '
        Me.txtSTKKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKKOD.Location = New System.Drawing.Point(69, 27)
        Me.txtSTKKOD.Name = "txtSTKKOD"
        Me.txtSTKKOD.Size = New System.Drawing.Size(123, 19)
        Me.txtSTKKOD.TabIndex = 159
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(3, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 16)
        Me.Label1.Text = "Stok Kodu"
        '
        'btnStokSec
        '
        Me.btnStokSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnStokSec.Location = New System.Drawing.Point(195, 4)
        Me.btnStokSec.Name = "btnStokSec"
        Me.btnStokSec.Size = New System.Drawing.Size(36, 20)
        Me.btnStokSec.TabIndex = 160
        Me.btnStokSec.Text = "..."
        '
        'btnBul
        '
        Me.btnBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnBul.Location = New System.Drawing.Point(155, 4)
        Me.btnBul.Name = "btnBul"
        Me.btnBul.Size = New System.Drawing.Size(36, 20)
        Me.btnBul.TabIndex = 161
        Me.btnBul.Text = "BUL"
        '
        'txtBarkod
        '
        Me.txtBarkod.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBarkod.Location = New System.Drawing.Point(3, 3)
        Me.txtBarkod.Name = "txtBarkod"
        Me.txtBarkod.Size = New System.Drawing.Size(148, 19)
        Me.txtBarkod.TabIndex = 162
        '
        'cboBEDEN
        '
        Me.cboBEDEN.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboBEDEN.Location = New System.Drawing.Point(69, 197)
        Me.cboBEDEN.Name = "cboBEDEN"
        Me.cboBEDEN.Size = New System.Drawing.Size(136, 19)
        Me.cboBEDEN.TabIndex = 176
        '
        'cboRENK
        '
        Me.cboRENK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboRENK.Location = New System.Drawing.Point(69, 175)
        Me.cboRENK.Name = "cboRENK"
        Me.cboRENK.Size = New System.Drawing.Size(136, 19)
        Me.cboRENK.TabIndex = 177
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.Location = New System.Drawing.Point(3, 201)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(57, 16)
        Me.Label13.Text = "Beden"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(3, 179)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(57, 16)
        Me.Label12.Text = "Renk"
        '
        'txtKDVORAN
        '
        Me.txtKDVORAN.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKDVORAN.Location = New System.Drawing.Point(69, 87)
        Me.txtKDVORAN.Name = "txtKDVORAN"
        Me.txtKDVORAN.Size = New System.Drawing.Size(123, 19)
        Me.txtKDVORAN.TabIndex = 180
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(3, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.Text = "Kdv oran"
        '
        'Timer1
        '
        Me.Timer1.Interval = 800
        '
        'txtSTKBIRIM
        '
        Me.txtSTKBIRIM.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKBIRIM.Location = New System.Drawing.Point(69, 154)
        Me.txtSTKBIRIM.Name = "txtSTKBIRIM"
        Me.txtSTKBIRIM.Size = New System.Drawing.Size(76, 19)
        Me.txtSTKBIRIM.TabIndex = 190
        '
        'txtSTKBIRIM2
        '
        Me.txtSTKBIRIM2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSTKBIRIM2.Location = New System.Drawing.Point(147, 154)
        Me.txtSTKBIRIM2.Name = "txtSTKBIRIM2"
        Me.txtSTKBIRIM2.Size = New System.Drawing.Size(76, 19)
        Me.txtSTKBIRIM2.TabIndex = 191
        '
        'btnInputPanel
        '
        Me.btnInputPanel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnInputPanel.Location = New System.Drawing.Point(3, 247)
        Me.btnInputPanel.Name = "btnInputPanel"
        Me.btnInputPanel.Size = New System.Drawing.Size(34, 22)
        Me.btnInputPanel.TabIndex = 202
        Me.btnInputPanel.Text = "123"
        '
        'frmEtiketPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(484, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnInputPanel)
        Me.Controls.Add(Me.txtSTKBIRIM2)
        Me.Controls.Add(Me.txtSTKBIRIM)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtSTKACIK1)
        Me.Controls.Add(Me.txtKDVORAN)
        Me.Controls.Add(Me.lblWait)
        Me.Controls.Add(Me.cboBEDEN)
        Me.Controls.Add(Me.cboRENK)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.btnKaydet)
        Me.Controls.Add(Me.btnKlavye)
        Me.Controls.Add(Me.btnKapat)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.cboBarkod)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtSTKACIK2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cboFIYAT)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSTKCINSI)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSTKKOD)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnStokSec)
        Me.Controls.Add(Me.btnBul)
        Me.Controls.Add(Me.txtBarkod)
        Me.Name = "frmEtiketPrint"
        Me.Text = "Etiket Print"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnKaydet As System.Windows.Forms.Button
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents btnKlavye As System.Windows.Forms.Button
    Friend WithEvents btnKapat As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboBarkod As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtSTKACIK2 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSTKACIK1 As System.Windows.Forms.TextBox
    Friend WithEvents cboFIYAT As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSTKCINSI As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSTKKOD As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnStokSec As System.Windows.Forms.Button
    Friend WithEvents btnBul As System.Windows.Forms.Button
    Friend WithEvents txtBarkod As System.Windows.Forms.TextBox
    Friend WithEvents cboBEDEN As System.Windows.Forms.ComboBox
    Friend WithEvents cboRENK As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtKDVORAN As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents txtSTKBIRIM As System.Windows.Forms.TextBox
    Friend WithEvents txtSTKBIRIM2 As System.Windows.Forms.TextBox
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents btnInputPanel As System.Windows.Forms.Button
End Class
