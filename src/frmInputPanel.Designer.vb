Partial Public Class frmInputPanel
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents cmd1 As System.Windows.Forms.Button
    Friend WithEvents cmd2 As System.Windows.Forms.Button
    Friend WithEvents cmd3 As System.Windows.Forms.Button
    Friend WithEvents cmdSil As System.Windows.Forms.Button
    Friend WithEvents cmd6 As System.Windows.Forms.Button
    Friend WithEvents cmd5 As System.Windows.Forms.Button
    Friend WithEvents cmd4 As System.Windows.Forms.Button
    Friend WithEvents cmd9 As System.Windows.Forms.Button
    Friend WithEvents cmd8 As System.Windows.Forms.Button
    Friend WithEvents cmd7 As System.Windows.Forms.Button
    Friend WithEvents cmdTamam As System.Windows.Forms.Button
    Friend WithEvents cmdNokta As System.Windows.Forms.Button
    Friend WithEvents cmd0 As System.Windows.Forms.Button
    Friend WithEvents cmdVazgec As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.cmd1 = New System.Windows.Forms.Button
        Me.cmd2 = New System.Windows.Forms.Button
        Me.cmd3 = New System.Windows.Forms.Button
        Me.cmdSil = New System.Windows.Forms.Button
        Me.cmd6 = New System.Windows.Forms.Button
        Me.cmd5 = New System.Windows.Forms.Button
        Me.cmd4 = New System.Windows.Forms.Button
        Me.cmd9 = New System.Windows.Forms.Button
        Me.cmd8 = New System.Windows.Forms.Button
        Me.cmd7 = New System.Windows.Forms.Button
        Me.cmdTamam = New System.Windows.Forms.Button
        Me.cmdNokta = New System.Windows.Forms.Button
        Me.cmd0 = New System.Windows.Forms.Button
        Me.cmdVazgec = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtValue
        '
        Me.txtValue.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtValue.Location = New System.Drawing.Point(8, 8)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(164, 28)
        Me.txtValue.TabIndex = 14
        Me.txtValue.Text = "0"
        '
        'cmd1
        '
        Me.cmd1.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.cmd1.Location = New System.Drawing.Point(8, 43)
        Me.cmd1.Name = "cmd1"
        Me.cmd1.Size = New System.Drawing.Size(48, 40)
        Me.cmd1.TabIndex = 13
        Me.cmd1.Text = "1"
        '
        'cmd2
        '
        Me.cmd2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.cmd2.Location = New System.Drawing.Point(65, 43)
        Me.cmd2.Name = "cmd2"
        Me.cmd2.Size = New System.Drawing.Size(48, 40)
        Me.cmd2.TabIndex = 12
        Me.cmd2.Text = "2"
        '
        'cmd3
        '
        Me.cmd3.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.cmd3.Location = New System.Drawing.Point(123, 43)
        Me.cmd3.Name = "cmd3"
        Me.cmd3.Size = New System.Drawing.Size(48, 40)
        Me.cmd3.TabIndex = 11
        Me.cmd3.Text = "3"
        '
        'cmdSil
        '
        Me.cmdSil.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.cmdSil.Location = New System.Drawing.Point(176, 9)
        Me.cmdSil.Name = "cmdSil"
        Me.cmdSil.Size = New System.Drawing.Size(48, 28)
        Me.cmdSil.TabIndex = 10
        Me.cmdSil.Text = "<<<"
        '
        'cmd6
        '
        Me.cmd6.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.cmd6.Location = New System.Drawing.Point(123, 88)
        Me.cmd6.Name = "cmd6"
        Me.cmd6.Size = New System.Drawing.Size(48, 40)
        Me.cmd6.TabIndex = 7
        Me.cmd6.Text = "6"
        '
        'cmd5
        '
        Me.cmd5.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.cmd5.Location = New System.Drawing.Point(65, 88)
        Me.cmd5.Name = "cmd5"
        Me.cmd5.Size = New System.Drawing.Size(48, 40)
        Me.cmd5.TabIndex = 8
        Me.cmd5.Text = "5"
        '
        'cmd4
        '
        Me.cmd4.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.cmd4.Location = New System.Drawing.Point(8, 88)
        Me.cmd4.Name = "cmd4"
        Me.cmd4.Size = New System.Drawing.Size(48, 40)
        Me.cmd4.TabIndex = 9
        Me.cmd4.Text = "4"
        '
        'cmd9
        '
        Me.cmd9.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.cmd9.Location = New System.Drawing.Point(123, 134)
        Me.cmd9.Name = "cmd9"
        Me.cmd9.Size = New System.Drawing.Size(48, 40)
        Me.cmd9.TabIndex = 4
        Me.cmd9.Text = "9"
        '
        'cmd8
        '
        Me.cmd8.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.cmd8.Location = New System.Drawing.Point(65, 134)
        Me.cmd8.Name = "cmd8"
        Me.cmd8.Size = New System.Drawing.Size(48, 40)
        Me.cmd8.TabIndex = 5
        Me.cmd8.Text = "8"
        '
        'cmd7
        '
        Me.cmd7.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.cmd7.Location = New System.Drawing.Point(8, 134)
        Me.cmd7.Name = "cmd7"
        Me.cmd7.Size = New System.Drawing.Size(48, 40)
        Me.cmd7.TabIndex = 6
        Me.cmd7.Text = "7"
        '
        'cmdTamam
        '
        Me.cmdTamam.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.cmdTamam.Location = New System.Drawing.Point(179, 104)
        Me.cmdTamam.Name = "cmdTamam"
        Me.cmdTamam.Size = New System.Drawing.Size(48, 116)
        Me.cmdTamam.TabIndex = 1
        Me.cmdTamam.Text = "="
        '
        'cmdNokta
        '
        Me.cmdNokta.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.cmdNokta.Location = New System.Drawing.Point(123, 180)
        Me.cmdNokta.Name = "cmdNokta"
        Me.cmdNokta.Size = New System.Drawing.Size(48, 40)
        Me.cmdNokta.TabIndex = 2
        Me.cmdNokta.Text = "."
        '
        'cmd0
        '
        Me.cmd0.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.cmd0.Location = New System.Drawing.Point(8, 180)
        Me.cmd0.Name = "cmd0"
        Me.cmd0.Size = New System.Drawing.Size(104, 40)
        Me.cmd0.TabIndex = 3
        Me.cmd0.Text = "0"
        '
        'cmdVazgec
        '
        Me.cmdVazgec.Location = New System.Drawing.Point(8, 228)
        Me.cmdVazgec.Name = "cmdVazgec"
        Me.cmdVazgec.Size = New System.Drawing.Size(36, 24)
        Me.cmdVazgec.TabIndex = 0
        Me.cmdVazgec.Text = "X"
        '
        'frmInputPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(234, 275)
        Me.Controls.Add(Me.cmdVazgec)
        Me.Controls.Add(Me.cmdTamam)
        Me.Controls.Add(Me.cmdNokta)
        Me.Controls.Add(Me.cmd0)
        Me.Controls.Add(Me.cmd9)
        Me.Controls.Add(Me.cmd8)
        Me.Controls.Add(Me.cmd7)
        Me.Controls.Add(Me.cmd6)
        Me.Controls.Add(Me.cmd5)
        Me.Controls.Add(Me.cmd4)
        Me.Controls.Add(Me.cmdSil)
        Me.Controls.Add(Me.cmd3)
        Me.Controls.Add(Me.cmd2)
        Me.Controls.Add(Me.cmd1)
        Me.Controls.Add(Me.txtValue)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInputPanel"
        Me.Text = "Giriş"
        Me.ResumeLayout(False)

    End Sub

End Class
