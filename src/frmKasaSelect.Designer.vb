<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKasaSelect
#Region " Windows Form Designer generated code "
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.dgList = New System.Windows.Forms.DataGrid
        Me.btnKlavye = New System.Windows.Forms.Button
        Me.btnBul = New System.Windows.Forms.Button
        Me.txtFiltre = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnVazgec = New System.Windows.Forms.Button
        Me.btnSec = New System.Windows.Forms.Button
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.SuspendLayout()
        '
        'dgList
        '
        Me.dgList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgList.Location = New System.Drawing.Point(3, 32)
        Me.dgList.Name = "dgList"
        Me.dgList.Size = New System.Drawing.Size(228, 154)
        Me.dgList.TabIndex = 13
        Me.dgList.TableStyles.Add(Me.DataGridTableStyle1)
        '
        'btnKlavye
        '
        Me.btnKlavye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKlavye.Location = New System.Drawing.Point(170, 220)
        Me.btnKlavye.Name = "btnKlavye"
        Me.btnKlavye.Size = New System.Drawing.Size(61, 22)
        Me.btnKlavye.TabIndex = 16
        Me.btnKlavye.Text = "<Klavye>"
        '
        'btnBul
        '
        Me.btnBul.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnBul.Location = New System.Drawing.Point(182, 7)
        Me.btnBul.Name = "btnBul"
        Me.btnBul.Size = New System.Drawing.Size(49, 19)
        Me.btnBul.TabIndex = 19
        Me.btnBul.Text = "BUL"
        '
        'txtFiltre
        '
        Me.txtFiltre.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtFiltre.Location = New System.Drawing.Point(74, 6)
        Me.txtFiltre.Name = "txtFiltre"
        Me.txtFiltre.Size = New System.Drawing.Size(98, 19)
        Me.txtFiltre.TabIndex = 20
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.Text = "Kod/Adı"
        '
        'btnVazgec
        '
        Me.btnVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnVazgec.Location = New System.Drawing.Point(178, 192)
        Me.btnVazgec.Name = "btnVazgec"
        Me.btnVazgec.Size = New System.Drawing.Size(53, 22)
        Me.btnVazgec.TabIndex = 21
        Me.btnVazgec.Text = "Vazgeç"
        '
        'btnSec
        '
        Me.btnSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSec.Location = New System.Drawing.Point(122, 192)
        Me.btnSec.Name = "btnSec"
        Me.btnSec.Size = New System.Drawing.Size(53, 22)
        Me.btnSec.TabIndex = 22
        Me.btnSec.Text = "Seç"
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn1)
        Me.DataGridTableStyle1.GridColumnStyles.Add(Me.DataGridTextBoxColumn2)
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        Me.DataGridTextBoxColumn1.HeaderText = "Kasa kodu"
        Me.DataGridTextBoxColumn1.MappingName = "KASKOD"
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        Me.DataGridTextBoxColumn2.HeaderText = "Kasa adı"
        Me.DataGridTextBoxColumn2.MappingName = "KASADI"
        Me.DataGridTextBoxColumn2.Width = 100
        '
        'frmKasaSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.dgList)
        Me.Controls.Add(Me.btnKlavye)
        Me.Controls.Add(Me.btnBul)
        Me.Controls.Add(Me.txtFiltre)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnVazgec)
        Me.Controls.Add(Me.btnSec)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Name = "frmKasaSelect"
        Me.Text = "Kasa Seç"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgList As System.Windows.Forms.DataGrid
    Friend WithEvents btnKlavye As System.Windows.Forms.Button
    Friend WithEvents btnBul As System.Windows.Forms.Button
    Friend WithEvents txtFiltre As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnVazgec As System.Windows.Forms.Button
    Friend WithEvents btnSec As System.Windows.Forms.Button
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
#End Region

End Class
