<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFiyatSelect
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
    Friend WithEvents dgList As System.Windows.Forms.DataGrid
    Friend WithEvents btnKlavye As System.Windows.Forms.Button
    Friend WithEvents btnVazgec As System.Windows.Forms.Button
    Friend WithEvents btnSec As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSonAlisFiyati As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.dgList = New System.Windows.Forms.DataGrid
        Me.btnKlavye = New System.Windows.Forms.Button
        Me.btnVazgec = New System.Windows.Forms.Button
        Me.btnSec = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblSonAlisFiyati = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'dgList
        '
        Me.dgList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgList.Location = New System.Drawing.Point(3, 3)
        Me.dgList.Name = "dgList"
        Me.dgList.Size = New System.Drawing.Size(228, 189)
        Me.dgList.TabIndex = 13
        '
        'btnKlavye
        '
        Me.btnKlavye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKlavye.Location = New System.Drawing.Point(3, 215)
        Me.btnKlavye.Name = "btnKlavye"
        Me.btnKlavye.Size = New System.Drawing.Size(61, 22)
        Me.btnKlavye.TabIndex = 16
        Me.btnKlavye.Text = "<Klavye>"
        '
        'btnVazgec
        '
        Me.btnVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnVazgec.Location = New System.Drawing.Point(178, 215)
        Me.btnVazgec.Name = "btnVazgec"
        Me.btnVazgec.Size = New System.Drawing.Size(53, 22)
        Me.btnVazgec.TabIndex = 21
        Me.btnVazgec.Text = "Vazgeç"
        '
        'btnSec
        '
        Me.btnSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSec.Location = New System.Drawing.Point(122, 215)
        Me.btnSec.Name = "btnSec"
        Me.btnSec.Size = New System.Drawing.Size(53, 22)
        Me.btnSec.TabIndex = 22
        Me.btnSec.Text = "Seç"
        '
        'InputPanel1
        '
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(3, 195)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 17)
        Me.Label1.Text = "Son net alış fiyatı (Online):"
        '
        'lblSonAlisFiyati
        '
        Me.lblSonAlisFiyati.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSonAlisFiyati.Location = New System.Drawing.Point(148, 195)
        Me.lblSonAlisFiyati.Name = "lblSonAlisFiyati"
        Me.lblSonAlisFiyati.Size = New System.Drawing.Size(83, 17)
        Me.lblSonAlisFiyati.Text = "[Son alış fiyatı]"
        '
        'frmFiyatSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblSonAlisFiyati)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgList)
        Me.Controls.Add(Me.btnKlavye)
        Me.Controls.Add(Me.btnVazgec)
        Me.Controls.Add(Me.btnSec)
        Me.Name = "frmFiyatSelect"
        Me.Text = "Stok fiyatları"
        Me.ResumeLayout(False)

    End Sub

End Class
