Partial Class frmTurkceKlavye
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtEdit As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btn1 = New System.Windows.Forms.Button
        Me.btn2 = New System.Windows.Forms.Button
        Me.btn3 = New System.Windows.Forms.Button
        Me.btn4 = New System.Windows.Forms.Button
        Me.btn5 = New System.Windows.Forms.Button
        Me.btn6 = New System.Windows.Forms.Button
        Me.btn7 = New System.Windows.Forms.Button
        Me.btn8 = New System.Windows.Forms.Button
        Me.btn9 = New System.Windows.Forms.Button
        Me.btn0 = New System.Windows.Forms.Button
        Me.btnEksi = New System.Windows.Forms.Button
        Me.btn123 = New System.Windows.Forms.Button
        Me.btnTab = New System.Windows.Forms.Button
        Me.btngt = New System.Windows.Forms.Button
        Me.btnp = New System.Windows.Forms.Button
        Me.btno = New System.Windows.Forms.Button
        Me.btnit = New System.Windows.Forms.Button
        Me.btnu = New System.Windows.Forms.Button
        Me.btny = New System.Windows.Forms.Button
        Me.btnt = New System.Windows.Forms.Button
        Me.btnr = New System.Windows.Forms.Button
        Me.btne = New System.Windows.Forms.Button
        Me.btnw = New System.Windows.Forms.Button
        Me.btnq = New System.Windows.Forms.Button
        Me.btnEsit = New System.Windows.Forms.Button
        Me.btnut = New System.Windows.Forms.Button
        Me.btnEnter = New System.Windows.Forms.Button
        Me.btnCap = New System.Windows.Forms.Button
        Me.btni = New System.Windows.Forms.Button
        Me.btnst = New System.Windows.Forms.Button
        Me.btnl = New System.Windows.Forms.Button
        Me.btnk = New System.Windows.Forms.Button
        Me.btnj = New System.Windows.Forms.Button
        Me.btnh = New System.Windows.Forms.Button
        Me.btng = New System.Windows.Forms.Button
        Me.btnf = New System.Windows.Forms.Button
        Me.btnd = New System.Windows.Forms.Button
        Me.btns = New System.Windows.Forms.Button
        Me.btna = New System.Windows.Forms.Button
        Me.btnShift = New System.Windows.Forms.Button
        Me.btnVirgul = New System.Windows.Forms.Button
        Me.btnNokta = New System.Windows.Forms.Button
        Me.btnct = New System.Windows.Forms.Button
        Me.btnot = New System.Windows.Forms.Button
        Me.btnm = New System.Windows.Forms.Button
        Me.btnn = New System.Windows.Forms.Button
        Me.btnb = New System.Windows.Forms.Button
        Me.btnv = New System.Windows.Forms.Button
        Me.btnc = New System.Windows.Forms.Button
        Me.btnx = New System.Windows.Forms.Button
        Me.btnz = New System.Windows.Forms.Button
        Me.btnBackSpace = New System.Windows.Forms.Button
        Me.btnSpace = New System.Windows.Forms.Button
        Me.txtEdit = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'btn1
        '
        Me.btn1.Location = New System.Drawing.Point(31, 19)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(17, 18)
        Me.btn1.TabIndex = 53
        Me.btn1.Text = "1"
        '
        'btn2
        '
        Me.btn2.Location = New System.Drawing.Point(48, 19)
        Me.btn2.Name = "btn2"
        Me.btn2.Size = New System.Drawing.Size(17, 18)
        Me.btn2.TabIndex = 52
        Me.btn2.Text = "2"
        '
        'btn3
        '
        Me.btn3.Location = New System.Drawing.Point(65, 19)
        Me.btn3.Name = "btn3"
        Me.btn3.Size = New System.Drawing.Size(17, 18)
        Me.btn3.TabIndex = 51
        Me.btn3.Text = "3"
        '
        'btn4
        '
        Me.btn4.Location = New System.Drawing.Point(82, 19)
        Me.btn4.Name = "btn4"
        Me.btn4.Size = New System.Drawing.Size(17, 18)
        Me.btn4.TabIndex = 50
        Me.btn4.Text = "4"
        '
        'btn5
        '
        Me.btn5.Location = New System.Drawing.Point(99, 19)
        Me.btn5.Name = "btn5"
        Me.btn5.Size = New System.Drawing.Size(17, 18)
        Me.btn5.TabIndex = 49
        Me.btn5.Text = "5"
        '
        'btn6
        '
        Me.btn6.Location = New System.Drawing.Point(116, 19)
        Me.btn6.Name = "btn6"
        Me.btn6.Size = New System.Drawing.Size(17, 18)
        Me.btn6.TabIndex = 48
        Me.btn6.Text = "6"
        '
        'btn7
        '
        Me.btn7.Location = New System.Drawing.Point(133, 19)
        Me.btn7.Name = "btn7"
        Me.btn7.Size = New System.Drawing.Size(17, 18)
        Me.btn7.TabIndex = 47
        Me.btn7.Text = "7"
        '
        'btn8
        '
        Me.btn8.Location = New System.Drawing.Point(150, 19)
        Me.btn8.Name = "btn8"
        Me.btn8.Size = New System.Drawing.Size(17, 18)
        Me.btn8.TabIndex = 46
        Me.btn8.Text = "8"
        '
        'btn9
        '
        Me.btn9.Location = New System.Drawing.Point(167, 19)
        Me.btn9.Name = "btn9"
        Me.btn9.Size = New System.Drawing.Size(17, 18)
        Me.btn9.TabIndex = 45
        Me.btn9.Text = "9"
        '
        'btn0
        '
        Me.btn0.Location = New System.Drawing.Point(184, 19)
        Me.btn0.Name = "btn0"
        Me.btn0.Size = New System.Drawing.Size(17, 18)
        Me.btn0.TabIndex = 44
        Me.btn0.Text = "0"
        '
        'btnEksi
        '
        Me.btnEksi.Location = New System.Drawing.Point(201, 19)
        Me.btnEksi.Name = "btnEksi"
        Me.btnEksi.Size = New System.Drawing.Size(19, 18)
        Me.btnEksi.TabIndex = 43
        Me.btnEksi.Text = "-"
        '
        'btn123
        '
        Me.btn123.Location = New System.Drawing.Point(0, 19)
        Me.btn123.Name = "btn123"
        Me.btn123.Size = New System.Drawing.Size(32, 18)
        Me.btn123.TabIndex = 42
        Me.btn123.Text = "123"
        '
        'btnTab
        '
        Me.btnTab.Location = New System.Drawing.Point(0, 37)
        Me.btnTab.Name = "btnTab"
        Me.btnTab.Size = New System.Drawing.Size(36, 18)
        Me.btnTab.TabIndex = 30
        Me.btnTab.Text = "TAB"
        '
        'btngt
        '
        Me.btngt.Location = New System.Drawing.Point(206, 37)
        Me.btngt.Name = "btngt"
        Me.btngt.Size = New System.Drawing.Size(17, 18)
        Me.btngt.TabIndex = 31
        Me.btngt.Text = "ğ"
        '
        'btnp
        '
        Me.btnp.Location = New System.Drawing.Point(189, 37)
        Me.btnp.Name = "btnp"
        Me.btnp.Size = New System.Drawing.Size(17, 18)
        Me.btnp.TabIndex = 32
        Me.btnp.Text = "p"
        '
        'btno
        '
        Me.btno.Location = New System.Drawing.Point(172, 37)
        Me.btno.Name = "btno"
        Me.btno.Size = New System.Drawing.Size(17, 18)
        Me.btno.TabIndex = 33
        Me.btno.Text = "o"
        '
        'btnit
        '
        Me.btnit.Location = New System.Drawing.Point(155, 37)
        Me.btnit.Name = "btnit"
        Me.btnit.Size = New System.Drawing.Size(17, 18)
        Me.btnit.TabIndex = 34
        Me.btnit.Text = "ı"
        '
        'btnu
        '
        Me.btnu.Location = New System.Drawing.Point(138, 37)
        Me.btnu.Name = "btnu"
        Me.btnu.Size = New System.Drawing.Size(17, 18)
        Me.btnu.TabIndex = 35
        Me.btnu.Text = "u"
        '
        'btny
        '
        Me.btny.Location = New System.Drawing.Point(121, 37)
        Me.btny.Name = "btny"
        Me.btny.Size = New System.Drawing.Size(17, 18)
        Me.btny.TabIndex = 36
        Me.btny.Text = "y"
        '
        'btnt
        '
        Me.btnt.Location = New System.Drawing.Point(104, 37)
        Me.btnt.Name = "btnt"
        Me.btnt.Size = New System.Drawing.Size(17, 18)
        Me.btnt.TabIndex = 37
        Me.btnt.Text = "t"
        '
        'btnr
        '
        Me.btnr.Location = New System.Drawing.Point(87, 37)
        Me.btnr.Name = "btnr"
        Me.btnr.Size = New System.Drawing.Size(17, 18)
        Me.btnr.TabIndex = 38
        Me.btnr.Text = "r"
        '
        'btne
        '
        Me.btne.Location = New System.Drawing.Point(70, 37)
        Me.btne.Name = "btne"
        Me.btne.Size = New System.Drawing.Size(17, 18)
        Me.btne.TabIndex = 39
        Me.btne.Text = "e"
        '
        'btnw
        '
        Me.btnw.Location = New System.Drawing.Point(53, 37)
        Me.btnw.Name = "btnw"
        Me.btnw.Size = New System.Drawing.Size(17, 18)
        Me.btnw.TabIndex = 40
        Me.btnw.Text = "w"
        '
        'btnq
        '
        Me.btnq.Location = New System.Drawing.Point(36, 37)
        Me.btnq.Name = "btnq"
        Me.btnq.Size = New System.Drawing.Size(17, 18)
        Me.btnq.TabIndex = 41
        Me.btnq.Text = "q"
        '
        'btnEsit
        '
        Me.btnEsit.Location = New System.Drawing.Point(220, 19)
        Me.btnEsit.Name = "btnEsit"
        Me.btnEsit.Size = New System.Drawing.Size(18, 18)
        Me.btnEsit.TabIndex = 29
        Me.btnEsit.Text = "="
        '
        'btnut
        '
        Me.btnut.Location = New System.Drawing.Point(223, 37)
        Me.btnut.Name = "btnut"
        Me.btnut.Size = New System.Drawing.Size(17, 18)
        Me.btnut.TabIndex = 28
        Me.btnut.Text = "ü"
        '
        'btnEnter
        '
        Me.btnEnter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnEnter.Location = New System.Drawing.Point(223, 55)
        Me.btnEnter.Name = "btnEnter"
        Me.btnEnter.Size = New System.Drawing.Size(27, 36)
        Me.btnEnter.TabIndex = 15
        Me.btnEnter.Text = "E"
        '
        'btnCap
        '
        Me.btnCap.Location = New System.Drawing.Point(0, 55)
        Me.btnCap.Name = "btnCap"
        Me.btnCap.Size = New System.Drawing.Size(36, 18)
        Me.btnCap.TabIndex = 16
        Me.btnCap.Text = "CAP"
        '
        'btni
        '
        Me.btni.Location = New System.Drawing.Point(206, 55)
        Me.btni.Name = "btni"
        Me.btni.Size = New System.Drawing.Size(17, 18)
        Me.btni.TabIndex = 17
        Me.btni.Text = "i"
        '
        'btnst
        '
        Me.btnst.Location = New System.Drawing.Point(189, 55)
        Me.btnst.Name = "btnst"
        Me.btnst.Size = New System.Drawing.Size(17, 18)
        Me.btnst.TabIndex = 18
        Me.btnst.Text = "ş"
        '
        'btnl
        '
        Me.btnl.Location = New System.Drawing.Point(172, 55)
        Me.btnl.Name = "btnl"
        Me.btnl.Size = New System.Drawing.Size(17, 18)
        Me.btnl.TabIndex = 19
        Me.btnl.Text = "l"
        '
        'btnk
        '
        Me.btnk.Location = New System.Drawing.Point(155, 55)
        Me.btnk.Name = "btnk"
        Me.btnk.Size = New System.Drawing.Size(17, 18)
        Me.btnk.TabIndex = 20
        Me.btnk.Text = "k"
        '
        'btnj
        '
        Me.btnj.Location = New System.Drawing.Point(138, 55)
        Me.btnj.Name = "btnj"
        Me.btnj.Size = New System.Drawing.Size(17, 18)
        Me.btnj.TabIndex = 21
        Me.btnj.Text = "j"
        '
        'btnh
        '
        Me.btnh.Location = New System.Drawing.Point(121, 55)
        Me.btnh.Name = "btnh"
        Me.btnh.Size = New System.Drawing.Size(17, 18)
        Me.btnh.TabIndex = 22
        Me.btnh.Text = "h"
        '
        'btng
        '
        Me.btng.Location = New System.Drawing.Point(104, 55)
        Me.btng.Name = "btng"
        Me.btng.Size = New System.Drawing.Size(17, 18)
        Me.btng.TabIndex = 23
        Me.btng.Text = "g"
        '
        'btnf
        '
        Me.btnf.Location = New System.Drawing.Point(87, 55)
        Me.btnf.Name = "btnf"
        Me.btnf.Size = New System.Drawing.Size(17, 18)
        Me.btnf.TabIndex = 24
        Me.btnf.Text = "f"
        '
        'btnd
        '
        Me.btnd.Location = New System.Drawing.Point(70, 55)
        Me.btnd.Name = "btnd"
        Me.btnd.Size = New System.Drawing.Size(17, 18)
        Me.btnd.TabIndex = 25
        Me.btnd.Text = "d"
        '
        'btns
        '
        Me.btns.Location = New System.Drawing.Point(53, 55)
        Me.btns.Name = "btns"
        Me.btns.Size = New System.Drawing.Size(17, 18)
        Me.btns.TabIndex = 26
        Me.btns.Text = "s"
        '
        'btna
        '
        Me.btna.Location = New System.Drawing.Point(36, 55)
        Me.btna.Name = "btna"
        Me.btna.Size = New System.Drawing.Size(17, 18)
        Me.btna.TabIndex = 27
        Me.btna.Text = "a"
        '
        'btnShift
        '
        Me.btnShift.Location = New System.Drawing.Point(0, 73)
        Me.btnShift.Name = "btnShift"
        Me.btnShift.Size = New System.Drawing.Size(36, 18)
        Me.btnShift.TabIndex = 3
        Me.btnShift.Text = "Shift"
        '
        'btnVirgul
        '
        Me.btnVirgul.Location = New System.Drawing.Point(206, 73)
        Me.btnVirgul.Name = "btnVirgul"
        Me.btnVirgul.Size = New System.Drawing.Size(17, 18)
        Me.btnVirgul.TabIndex = 4
        Me.btnVirgul.Text = ","
        '
        'btnNokta
        '
        Me.btnNokta.Location = New System.Drawing.Point(189, 73)
        Me.btnNokta.Name = "btnNokta"
        Me.btnNokta.Size = New System.Drawing.Size(17, 18)
        Me.btnNokta.TabIndex = 5
        Me.btnNokta.Text = "."
        '
        'btnct
        '
        Me.btnct.Location = New System.Drawing.Point(172, 73)
        Me.btnct.Name = "btnct"
        Me.btnct.Size = New System.Drawing.Size(17, 18)
        Me.btnct.TabIndex = 6
        Me.btnct.Text = "ç"
        '
        'btnot
        '
        Me.btnot.Location = New System.Drawing.Point(155, 73)
        Me.btnot.Name = "btnot"
        Me.btnot.Size = New System.Drawing.Size(17, 18)
        Me.btnot.TabIndex = 7
        Me.btnot.Text = "ö"
        '
        'btnm
        '
        Me.btnm.Location = New System.Drawing.Point(138, 73)
        Me.btnm.Name = "btnm"
        Me.btnm.Size = New System.Drawing.Size(17, 18)
        Me.btnm.TabIndex = 8
        Me.btnm.Text = "m"
        '
        'btnn
        '
        Me.btnn.Location = New System.Drawing.Point(121, 73)
        Me.btnn.Name = "btnn"
        Me.btnn.Size = New System.Drawing.Size(17, 18)
        Me.btnn.TabIndex = 9
        Me.btnn.Text = "n"
        '
        'btnb
        '
        Me.btnb.Location = New System.Drawing.Point(104, 73)
        Me.btnb.Name = "btnb"
        Me.btnb.Size = New System.Drawing.Size(17, 18)
        Me.btnb.TabIndex = 10
        Me.btnb.Text = "b"
        '
        'btnv
        '
        Me.btnv.Location = New System.Drawing.Point(87, 73)
        Me.btnv.Name = "btnv"
        Me.btnv.Size = New System.Drawing.Size(17, 18)
        Me.btnv.TabIndex = 11
        Me.btnv.Text = "v"
        '
        'btnc
        '
        Me.btnc.Location = New System.Drawing.Point(70, 73)
        Me.btnc.Name = "btnc"
        Me.btnc.Size = New System.Drawing.Size(17, 18)
        Me.btnc.TabIndex = 12
        Me.btnc.Text = "c"
        '
        'btnx
        '
        Me.btnx.Location = New System.Drawing.Point(53, 73)
        Me.btnx.Name = "btnx"
        Me.btnx.Size = New System.Drawing.Size(17, 18)
        Me.btnx.TabIndex = 13
        Me.btnx.Text = "x"
        '
        'btnz
        '
        Me.btnz.Location = New System.Drawing.Point(36, 73)
        Me.btnz.Name = "btnz"
        Me.btnz.Size = New System.Drawing.Size(17, 18)
        Me.btnz.TabIndex = 14
        Me.btnz.Text = "z"
        '
        'btnBackSpace
        '
        Me.btnBackSpace.Location = New System.Drawing.Point(213, 1)
        Me.btnBackSpace.Name = "btnBackSpace"
        Me.btnBackSpace.Size = New System.Drawing.Size(37, 18)
        Me.btnBackSpace.TabIndex = 2
        Me.btnBackSpace.Text = "back"
        '
        'btnSpace
        '
        Me.btnSpace.Location = New System.Drawing.Point(0, 91)
        Me.btnSpace.Name = "btnSpace"
        Me.btnSpace.Size = New System.Drawing.Size(250, 18)
        Me.btnSpace.TabIndex = 1
        Me.btnSpace.Text = " "
        '
        'txtEdit
        '
        Me.txtEdit.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtEdit.Location = New System.Drawing.Point(0, -1)
        Me.txtEdit.Name = "txtEdit"
        Me.txtEdit.Size = New System.Drawing.Size(208, 19)
        Me.txtEdit.TabIndex = 0
        '
        'frmTurkceKlavye
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(250, 109)
        Me.Controls.Add(Me.txtEdit)
        Me.Controls.Add(Me.btnSpace)
        Me.Controls.Add(Me.btnBackSpace)
        Me.Controls.Add(Me.btnShift)
        Me.Controls.Add(Me.btnVirgul)
        Me.Controls.Add(Me.btnNokta)
        Me.Controls.Add(Me.btnct)
        Me.Controls.Add(Me.btnot)
        Me.Controls.Add(Me.btnm)
        Me.Controls.Add(Me.btnn)
        Me.Controls.Add(Me.btnb)
        Me.Controls.Add(Me.btnv)
        Me.Controls.Add(Me.btnc)
        Me.Controls.Add(Me.btnx)
        Me.Controls.Add(Me.btnz)
        Me.Controls.Add(Me.btnEnter)
        Me.Controls.Add(Me.btnCap)
        Me.Controls.Add(Me.btni)
        Me.Controls.Add(Me.btnst)
        Me.Controls.Add(Me.btnl)
        Me.Controls.Add(Me.btnk)
        Me.Controls.Add(Me.btnj)
        Me.Controls.Add(Me.btnh)
        Me.Controls.Add(Me.btng)
        Me.Controls.Add(Me.btnf)
        Me.Controls.Add(Me.btnd)
        Me.Controls.Add(Me.btns)
        Me.Controls.Add(Me.btna)
        Me.Controls.Add(Me.btnut)
        Me.Controls.Add(Me.btnEsit)
        Me.Controls.Add(Me.btnTab)
        Me.Controls.Add(Me.btngt)
        Me.Controls.Add(Me.btnp)
        Me.Controls.Add(Me.btno)
        Me.Controls.Add(Me.btnit)
        Me.Controls.Add(Me.btnu)
        Me.Controls.Add(Me.btny)
        Me.Controls.Add(Me.btnt)
        Me.Controls.Add(Me.btnr)
        Me.Controls.Add(Me.btne)
        Me.Controls.Add(Me.btnw)
        Me.Controls.Add(Me.btnq)
        Me.Controls.Add(Me.btn123)
        Me.Controls.Add(Me.btnEksi)
        Me.Controls.Add(Me.btn0)
        Me.Controls.Add(Me.btn9)
        Me.Controls.Add(Me.btn8)
        Me.Controls.Add(Me.btn7)
        Me.Controls.Add(Me.btn6)
        Me.Controls.Add(Me.btn5)
        Me.Controls.Add(Me.btn4)
        Me.Controls.Add(Me.btn3)
        Me.Controls.Add(Me.btn2)
        Me.Controls.Add(Me.btn1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTurkceKlavye"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btn1 As System.Windows.Forms.Button
    Friend WithEvents btn2 As System.Windows.Forms.Button
    Friend WithEvents btn3 As System.Windows.Forms.Button
    Friend WithEvents btn4 As System.Windows.Forms.Button
    Friend WithEvents btn5 As System.Windows.Forms.Button
    Friend WithEvents btn6 As System.Windows.Forms.Button
    Friend WithEvents btn7 As System.Windows.Forms.Button
    Friend WithEvents btn8 As System.Windows.Forms.Button
    Friend WithEvents btn9 As System.Windows.Forms.Button
    Friend WithEvents btn0 As System.Windows.Forms.Button
    Friend WithEvents btnEksi As System.Windows.Forms.Button
    Friend WithEvents btn123 As System.Windows.Forms.Button
    Friend WithEvents btnTab As System.Windows.Forms.Button
    Friend WithEvents btngt As System.Windows.Forms.Button
    Friend WithEvents btnp As System.Windows.Forms.Button
    Friend WithEvents btno As System.Windows.Forms.Button
    Friend WithEvents btnit As System.Windows.Forms.Button
    Friend WithEvents btnu As System.Windows.Forms.Button
    Friend WithEvents btny As System.Windows.Forms.Button
    Friend WithEvents btnt As System.Windows.Forms.Button
    Friend WithEvents btnr As System.Windows.Forms.Button
    Friend WithEvents btne As System.Windows.Forms.Button
    Friend WithEvents btnw As System.Windows.Forms.Button
    Friend WithEvents btnq As System.Windows.Forms.Button
    Friend WithEvents btnEsit As System.Windows.Forms.Button
    Friend WithEvents btnut As System.Windows.Forms.Button
    Friend WithEvents btnEnter As System.Windows.Forms.Button
    Friend WithEvents btnCap As System.Windows.Forms.Button
    Friend WithEvents btni As System.Windows.Forms.Button
    Friend WithEvents btnst As System.Windows.Forms.Button
    Friend WithEvents btnl As System.Windows.Forms.Button
    Friend WithEvents btnk As System.Windows.Forms.Button
    Friend WithEvents btnj As System.Windows.Forms.Button
    Friend WithEvents btnh As System.Windows.Forms.Button
    Friend WithEvents btng As System.Windows.Forms.Button
    Friend WithEvents btnf As System.Windows.Forms.Button
    Friend WithEvents btnd As System.Windows.Forms.Button
    Friend WithEvents btns As System.Windows.Forms.Button
    Friend WithEvents btna As System.Windows.Forms.Button
    Friend WithEvents btnShift As System.Windows.Forms.Button
    Friend WithEvents btnVirgul As System.Windows.Forms.Button
    Friend WithEvents btnNokta As System.Windows.Forms.Button
    Friend WithEvents btnct As System.Windows.Forms.Button
    Friend WithEvents btnot As System.Windows.Forms.Button
    Friend WithEvents btnm As System.Windows.Forms.Button
    Friend WithEvents btnn As System.Windows.Forms.Button
    Friend WithEvents btnb As System.Windows.Forms.Button
    Friend WithEvents btnv As System.Windows.Forms.Button
    Friend WithEvents btnc As System.Windows.Forms.Button
    Friend WithEvents btnx As System.Windows.Forms.Button
    Friend WithEvents btnz As System.Windows.Forms.Button
    Friend WithEvents btnBackSpace As System.Windows.Forms.Button
    Friend WithEvents btnSpace As System.Windows.Forms.Button
End Class
