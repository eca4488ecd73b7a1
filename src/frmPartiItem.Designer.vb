<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPartiItem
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
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.txtPARTIACIKLAMA5 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtPARTIACIKLAMA1 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtPARTIACIKLAMA4 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtPARTIACIKLAMA3 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtPARTIACIKLAMA2 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.dtpPARTIBITTAR = New System.Windows.Forms.DateTimePicker
        Me.dtpPARTIBASTAR = New System.Windows.Forms.DateTimePicker
        Me.txtPARTIACIKLAMA = New System.Windows.Forms.TextBox
        Me.txtPARTIKOD = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.btnKaydet = New System.Windows.Forms.Button
        Me.btnVazgec = New System.Windows.Forms.Button
        Me.txtPARTIKAYPROG = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtPARTIKAYKOD = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtPARTIOZKOD2 = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtPARTIOZKOD3 = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtPARTIOZKOD5 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtPARTIOZKOD4 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtPARTIOZKOD1 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(0, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(230, 234)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtPARTIACIKLAMA5)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.txtPARTIACIKLAMA1)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.txtPARTIACIKLAMA4)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.txtPARTIACIKLAMA3)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.txtPARTIACIKLAMA2)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.dtpPARTIBITTAR)
        Me.TabPage1.Controls.Add(Me.dtpPARTIBASTAR)
        Me.TabPage1.Controls.Add(Me.txtPARTIACIKLAMA)
        Me.TabPage1.Controls.Add(Me.txtPARTIKOD)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(222, 208)
        Me.TabPage1.Text = "Genel 1"
        '
        'txtPARTIACIKLAMA5
        '
        Me.txtPARTIACIKLAMA5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPARTIACIKLAMA5.Location = New System.Drawing.Point(101, 186)
        Me.txtPARTIACIKLAMA5.Name = "txtPARTIACIKLAMA5"
        Me.txtPARTIACIKLAMA5.Size = New System.Drawing.Size(106, 19)
        Me.txtPARTIACIKLAMA5.TabIndex = 24
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(2, 190)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(82, 17)
        Me.Label9.Text = "Açıklama 5"
        '
        'txtPARTIACIKLAMA1
        '
        Me.txtPARTIACIKLAMA1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPARTIACIKLAMA1.Location = New System.Drawing.Point(101, 96)
        Me.txtPARTIACIKLAMA1.Name = "txtPARTIACIKLAMA1"
        Me.txtPARTIACIKLAMA1.Size = New System.Drawing.Size(106, 19)
        Me.txtPARTIACIKLAMA1.TabIndex = 21
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(1, 100)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 17)
        Me.Label8.Text = "Açıklama 1"
        '
        'txtPARTIACIKLAMA4
        '
        Me.txtPARTIACIKLAMA4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPARTIACIKLAMA4.Location = New System.Drawing.Point(101, 164)
        Me.txtPARTIACIKLAMA4.Name = "txtPARTIACIKLAMA4"
        Me.txtPARTIACIKLAMA4.Size = New System.Drawing.Size(106, 19)
        Me.txtPARTIACIKLAMA4.TabIndex = 18
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(2, 168)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 17)
        Me.Label7.Text = "Açıklama 4"
        '
        'txtPARTIACIKLAMA3
        '
        Me.txtPARTIACIKLAMA3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPARTIACIKLAMA3.Location = New System.Drawing.Point(101, 142)
        Me.txtPARTIACIKLAMA3.Name = "txtPARTIACIKLAMA3"
        Me.txtPARTIACIKLAMA3.Size = New System.Drawing.Size(106, 19)
        Me.txtPARTIACIKLAMA3.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(2, 146)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 17)
        Me.Label6.Text = "Açıklama 3"
        '
        'txtPARTIACIKLAMA2
        '
        Me.txtPARTIACIKLAMA2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPARTIACIKLAMA2.Location = New System.Drawing.Point(101, 118)
        Me.txtPARTIACIKLAMA2.Name = "txtPARTIACIKLAMA2"
        Me.txtPARTIACIKLAMA2.Size = New System.Drawing.Size(106, 19)
        Me.txtPARTIACIKLAMA2.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(2, 122)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 17)
        Me.Label5.Text = "Açıklama 2"
        '
        'dtpPARTIBITTAR
        '
        Me.dtpPARTIBITTAR.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.dtpPARTIBITTAR.Location = New System.Drawing.Point(71, 73)
        Me.dtpPARTIBITTAR.Name = "dtpPARTIBITTAR"
        Me.dtpPARTIBITTAR.Size = New System.Drawing.Size(136, 20)
        Me.dtpPARTIBITTAR.TabIndex = 10
        '
        'dtpPARTIBASTAR
        '
        Me.dtpPARTIBASTAR.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.dtpPARTIBASTAR.Location = New System.Drawing.Point(71, 49)
        Me.dtpPARTIBASTAR.Name = "dtpPARTIBASTAR"
        Me.dtpPARTIBASTAR.Size = New System.Drawing.Size(136, 20)
        Me.dtpPARTIBASTAR.TabIndex = 9
        '
        'txtPARTIACIKLAMA
        '
        Me.txtPARTIACIKLAMA.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPARTIACIKLAMA.Location = New System.Drawing.Point(101, 27)
        Me.txtPARTIACIKLAMA.Name = "txtPARTIACIKLAMA"
        Me.txtPARTIACIKLAMA.Size = New System.Drawing.Size(106, 19)
        Me.txtPARTIACIKLAMA.TabIndex = 8
        '
        'txtPARTIKOD
        '
        Me.txtPARTIKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPARTIKOD.Location = New System.Drawing.Point(101, 7)
        Me.txtPARTIKOD.Name = "txtPARTIKOD"
        Me.txtPARTIKOD.Size = New System.Drawing.Size(106, 19)
        Me.txtPARTIKOD.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(1, 73)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 17)
        Me.Label4.Text = "Bit.Tarihi"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(1, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 17)
        Me.Label3.Text = "Baş.Tarihi"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(1, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 17)
        Me.Label2.Text = "Parti açıklama"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(1, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 17)
        Me.Label1.Text = "Parti kod"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txtPARTIOZKOD1)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.txtPARTIOZKOD4)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.txtPARTIOZKOD5)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.txtPARTIOZKOD3)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.txtPARTIOZKOD2)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.txtPARTIKAYKOD)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.txtPARTIKAYPROG)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(222, 208)
        Me.TabPage2.Text = "Genel 2"
        '
        'btnKaydet
        '
        Me.btnKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKaydet.Location = New System.Drawing.Point(4, 239)
        Me.btnKaydet.Name = "btnKaydet"
        Me.btnKaydet.Size = New System.Drawing.Size(106, 25)
        Me.btnKaydet.TabIndex = 1
        Me.btnKaydet.Text = "Kaydet"
        '
        'btnVazgec
        '
        Me.btnVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnVazgec.Location = New System.Drawing.Point(126, 239)
        Me.btnVazgec.Name = "btnVazgec"
        Me.btnVazgec.Size = New System.Drawing.Size(104, 25)
        Me.btnVazgec.TabIndex = 2
        Me.btnVazgec.Text = "Vazgeç"
        '
        'txtPARTIKAYPROG
        '
        Me.txtPARTIKAYPROG.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPARTIKAYPROG.Location = New System.Drawing.Point(103, 3)
        Me.txtPARTIKAYPROG.Name = "txtPARTIKAYPROG"
        Me.txtPARTIKAYPROG.ReadOnly = True
        Me.txtPARTIKAYPROG.Size = New System.Drawing.Size(106, 19)
        Me.txtPARTIKAYPROG.TabIndex = 23
        Me.txtPARTIKAYPROG.Text = "1"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(3, 7)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(82, 17)
        Me.Label10.Text = "Program"
        '
        'txtPARTIKAYKOD
        '
        Me.txtPARTIKAYKOD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPARTIKAYKOD.Location = New System.Drawing.Point(103, 28)
        Me.txtPARTIKAYKOD.Name = "txtPARTIKAYKOD"
        Me.txtPARTIKAYKOD.ReadOnly = True
        Me.txtPARTIKAYKOD.Size = New System.Drawing.Size(106, 19)
        Me.txtPARTIKAYKOD.TabIndex = 26
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(3, 32)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(82, 17)
        Me.Label11.Text = "Kart kodu"
        '
        'txtPARTIOZKOD2
        '
        Me.txtPARTIOZKOD2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPARTIOZKOD2.Location = New System.Drawing.Point(103, 78)
        Me.txtPARTIOZKOD2.Name = "txtPARTIOZKOD2"
        Me.txtPARTIOZKOD2.Size = New System.Drawing.Size(106, 19)
        Me.txtPARTIOZKOD2.TabIndex = 29
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(3, 82)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(82, 17)
        Me.Label12.Text = "Özel kod 2"
        '
        'txtPARTIOZKOD3
        '
        Me.txtPARTIOZKOD3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPARTIOZKOD3.Location = New System.Drawing.Point(103, 103)
        Me.txtPARTIOZKOD3.Name = "txtPARTIOZKOD3"
        Me.txtPARTIOZKOD3.Size = New System.Drawing.Size(106, 19)
        Me.txtPARTIOZKOD3.TabIndex = 32
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.Location = New System.Drawing.Point(3, 107)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(82, 17)
        Me.Label13.Text = "Özel kod 3"
        '
        'txtPARTIOZKOD5
        '
        Me.txtPARTIOZKOD5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPARTIOZKOD5.Location = New System.Drawing.Point(103, 153)
        Me.txtPARTIOZKOD5.Name = "txtPARTIOZKOD5"
        Me.txtPARTIOZKOD5.Size = New System.Drawing.Size(106, 19)
        Me.txtPARTIOZKOD5.TabIndex = 35
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.Location = New System.Drawing.Point(3, 157)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(82, 17)
        Me.Label14.Text = "Özel kod 5"
        '
        'txtPARTIOZKOD4
        '
        Me.txtPARTIOZKOD4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPARTIOZKOD4.Location = New System.Drawing.Point(103, 128)
        Me.txtPARTIOZKOD4.Name = "txtPARTIOZKOD4"
        Me.txtPARTIOZKOD4.Size = New System.Drawing.Size(106, 19)
        Me.txtPARTIOZKOD4.TabIndex = 38
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label15.Location = New System.Drawing.Point(3, 132)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(82, 17)
        Me.Label15.Text = "Özel kod 4"
        '
        'txtPARTIOZKOD1
        '
        Me.txtPARTIOZKOD1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPARTIOZKOD1.Location = New System.Drawing.Point(103, 53)
        Me.txtPARTIOZKOD1.Name = "txtPARTIOZKOD1"
        Me.txtPARTIOZKOD1.Size = New System.Drawing.Size(106, 19)
        Me.txtPARTIOZKOD1.TabIndex = 41
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label16.Location = New System.Drawing.Point(3, 57)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(82, 17)
        Me.Label16.Text = "Özel kod 1"
        '
        'frmPartiItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnVazgec)
        Me.Controls.Add(Me.btnKaydet)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "frmPartiItem"
        Me.Text = "Yeni parti"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btnKaydet As System.Windows.Forms.Button
    Friend WithEvents btnVazgec As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpPARTIBITTAR As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpPARTIBASTAR As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtPARTIACIKLAMA As System.Windows.Forms.TextBox
    Friend WithEvents txtPARTIKOD As System.Windows.Forms.TextBox
    Friend WithEvents txtPARTIACIKLAMA5 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtPARTIACIKLAMA1 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtPARTIACIKLAMA4 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPARTIACIKLAMA3 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPARTIACIKLAMA2 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtPARTIOZKOD1 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtPARTIOZKOD4 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtPARTIOZKOD5 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtPARTIOZKOD3 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtPARTIOZKOD2 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtPARTIKAYKOD As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtPARTIKAYPROG As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label

End Class
