Partial Public Class frmInputPanel2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnVazgec As System.Windows.Forms.Button
    Friend WithEvents btnTamam As System.Windows.Forms.Button
    Friend WithEvents btnNokta As System.Windows.Forms.Button
    Friend WithEvents btn0 As System.Windows.Forms.Button
    Friend WithEvents btn9 As System.Windows.Forms.Button
    Friend WithEvents btn8 As System.Windows.Forms.Button
    Friend WithEvents btn7 As System.Windows.Forms.Button
    Friend WithEvents btn6 As System.Windows.Forms.Button
    Friend WithEvents btn5 As System.Windows.Forms.Button
    Friend WithEvents btn4 As System.Windows.Forms.Button
    Friend WithEvents btnSil As System.Windows.Forms.Button
    Friend WithEvents btn3 As System.Windows.Forms.Button
    Friend WithEvents btn2 As System.Windows.Forms.Button
    Friend WithEvents btn1 As System.Windows.Forms.Button
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents btnVirgul As System.Windows.Forms.Button
    Friend WithEvents btnTire As System.Windows.Forms.Button
    Friend WithEvents btnBosluk As System.Windows.Forms.Button
    Friend WithEvents btnArti As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnVazgec = New System.Windows.Forms.Button()
        Me.btnTamam = New System.Windows.Forms.Button()
        Me.btnNokta = New System.Windows.Forms.Button()
        Me.btn0 = New System.Windows.Forms.Button()
        Me.btn9 = New System.Windows.Forms.Button()
        Me.btn8 = New System.Windows.Forms.Button()
        Me.btn7 = New System.Windows.Forms.Button()
        Me.btn6 = New System.Windows.Forms.Button()
        Me.btn5 = New System.Windows.Forms.Button()
        Me.btn4 = New System.Windows.Forms.Button()
        Me.btnSil = New System.Windows.Forms.Button()
        Me.btn3 = New System.Windows.Forms.Button()
        Me.btn2 = New System.Windows.Forms.Button()
        Me.btn1 = New System.Windows.Forms.Button()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.btnVirgul = New System.Windows.Forms.Button()
        Me.btnTire = New System.Windows.Forms.Button()
        Me.btnBosluk = New System.Windows.Forms.Button()
        Me.btnArti = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnVazgec
        '
        Me.btnVazgec.Location = New System.Drawing.Point(8, 260)
        Me.btnVazgec.Name = "btnVazgec"
        Me.btnVazgec.Size = New System.Drawing.Size(36, 24)
        Me.btnVazgec.TabIndex = 4
        Me.btnVazgec.Text = "X"
        '
        'btnTamam
        '
        Me.btnTamam.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btnTamam.Location = New System.Drawing.Point(176, 144)
        Me.btnTamam.Name = "btnTamam"
        Me.btnTamam.Size = New System.Drawing.Size(48, 116)
        Me.btnTamam.TabIndex = 5
        Me.btnTamam.Text = "="
        '
        'btnNokta
        '
        Me.btnNokta.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btnNokta.Location = New System.Drawing.Point(120, 176)
        Me.btnNokta.Name = "btnNokta"
        Me.btnNokta.Size = New System.Drawing.Size(48, 40)
        Me.btnNokta.TabIndex = 6
        Me.btnNokta.Text = "."
        '
        'btn0
        '
        Me.btn0.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btn0.Location = New System.Drawing.Point(8, 176)
        Me.btn0.Name = "btn0"
        Me.btn0.Size = New System.Drawing.Size(48, 40)
        Me.btn0.TabIndex = 7
        Me.btn0.Text = "0"
        '
        'btn9
        '
        Me.btn9.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btn9.Location = New System.Drawing.Point(120, 130)
        Me.btn9.Name = "btn9"
        Me.btn9.Size = New System.Drawing.Size(48, 40)
        Me.btn9.TabIndex = 8
        Me.btn9.Text = "9"
        '
        'btn8
        '
        Me.btn8.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btn8.Location = New System.Drawing.Point(64, 130)
        Me.btn8.Name = "btn8"
        Me.btn8.Size = New System.Drawing.Size(48, 40)
        Me.btn8.TabIndex = 9
        Me.btn8.Text = "8"
        '
        'btn7
        '
        Me.btn7.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btn7.Location = New System.Drawing.Point(8, 130)
        Me.btn7.Name = "btn7"
        Me.btn7.Size = New System.Drawing.Size(48, 40)
        Me.btn7.TabIndex = 10
        Me.btn7.Text = "7"
        '
        'btn6
        '
        Me.btn6.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btn6.Location = New System.Drawing.Point(120, 86)
        Me.btn6.Name = "btn6"
        Me.btn6.Size = New System.Drawing.Size(48, 40)
        Me.btn6.TabIndex = 11
        Me.btn6.Text = "6"
        '
        'btn5
        '
        Me.btn5.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btn5.Location = New System.Drawing.Point(64, 86)
        Me.btn5.Name = "btn5"
        Me.btn5.Size = New System.Drawing.Size(48, 40)
        Me.btn5.TabIndex = 12
        Me.btn5.Text = "5"
        '
        'btn4
        '
        Me.btn4.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btn4.Location = New System.Drawing.Point(8, 86)
        Me.btn4.Name = "btn4"
        Me.btn4.Size = New System.Drawing.Size(48, 40)
        Me.btn4.TabIndex = 13
        Me.btn4.Text = "4"
        '
        'btnSil
        '
        Me.btnSil.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnSil.Location = New System.Drawing.Point(176, 8)
        Me.btnSil.Name = "btnSil"
        Me.btnSil.Size = New System.Drawing.Size(48, 28)
        Me.btnSil.TabIndex = 14
        Me.btnSil.Text = "<<<"
        '
        'btn3
        '
        Me.btn3.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btn3.Location = New System.Drawing.Point(120, 40)
        Me.btn3.Name = "btn3"
        Me.btn3.Size = New System.Drawing.Size(48, 40)
        Me.btn3.TabIndex = 15
        Me.btn3.Text = "3"
        '
        'btn2
        '
        Me.btn2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btn2.Location = New System.Drawing.Point(64, 40)
        Me.btn2.Name = "btn2"
        Me.btn2.Size = New System.Drawing.Size(48, 40)
        Me.btn2.TabIndex = 16
        Me.btn2.Text = "2"
        '
        'btn1
        '
        Me.btn1.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btn1.Location = New System.Drawing.Point(8, 40)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(48, 40)
        Me.btn1.TabIndex = 17
        Me.btn1.Text = "1"
        '
        'txtValue
        '
        Me.txtValue.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtValue.Location = New System.Drawing.Point(8, 8)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(160, 28)
        Me.txtValue.TabIndex = 18
        Me.txtValue.Text = "0"
        '
        'btnVirgul
        '
        Me.btnVirgul.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btnVirgul.Location = New System.Drawing.Point(64, 176)
        Me.btnVirgul.Name = "btnVirgul"
        Me.btnVirgul.Size = New System.Drawing.Size(48, 40)
        Me.btnVirgul.TabIndex = 1
        Me.btnVirgul.Text = ","
        '
        'btnTire
        '
        Me.btnTire.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btnTire.Location = New System.Drawing.Point(64, 219)
        Me.btnTire.Name = "btnTire"
        Me.btnTire.Size = New System.Drawing.Size(48, 40)
        Me.btnTire.TabIndex = 2
        Me.btnTire.Text = "-"
        '
        'btnBosluk
        '
        Me.btnBosluk.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnBosluk.Location = New System.Drawing.Point(8, 219)
        Me.btnBosluk.Name = "btnBosluk"
        Me.btnBosluk.Size = New System.Drawing.Size(48, 40)
        Me.btnBosluk.TabIndex = 3
        '
        'btnArti
        '
        Me.btnArti.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.btnArti.Location = New System.Drawing.Point(120, 219)
        Me.btnArti.Name = "btnArti"
        Me.btnArti.Size = New System.Drawing.Size(48, 40)
        Me.btnArti.TabIndex = 0
        Me.btnArti.Text = "+"
        '
        'frmInputPanel2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(234, 287)
        Me.Controls.Add(Me.btnArti)
        Me.Controls.Add(Me.btnVirgul)
        Me.Controls.Add(Me.btnTire)
        Me.Controls.Add(Me.btnBosluk)
        Me.Controls.Add(Me.btnVazgec)
        Me.Controls.Add(Me.btnTamam)
        Me.Controls.Add(Me.btnNokta)
        Me.Controls.Add(Me.btn0)
        Me.Controls.Add(Me.btn9)
        Me.Controls.Add(Me.btn8)
        Me.Controls.Add(Me.btn7)
        Me.Controls.Add(Me.btn6)
        Me.Controls.Add(Me.btn5)
        Me.Controls.Add(Me.btn4)
        Me.Controls.Add(Me.btnSil)
        Me.Controls.Add(Me.btn3)
        Me.Controls.Add(Me.btn2)
        Me.Controls.Add(Me.btn1)
        Me.Controls.Add(Me.txtValue)
        Me.Name = "frmInputPanel2"
        Me.Text = "Giriş"
        Me.ResumeLayout(False)

    End Sub

End Class
