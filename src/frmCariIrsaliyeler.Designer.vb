<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCariIrsaliyeler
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
        Me.btnKapat = New System.Windows.Forms.Button
        Me.dgList = New System.Windows.Forms.DataGrid
        Me.btnDetay = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnKapat
        '
        Me.btnKapat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKapat.Location = New System.Drawing.Point(178, 231)
        Me.btnKapat.Name = "btnKapat"
        Me.btnKapat.Size = New System.Drawing.Size(53, 22)
        Me.btnKapat.TabIndex = 10
        Me.btnKapat.Text = "Kapat"
        '
        'dgList
        '
        Me.dgList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgList.Location = New System.Drawing.Point(3, 3)
        Me.dgList.Name = "dgList"
        Me.dgList.Size = New System.Drawing.Size(228, 222)
        Me.dgList.TabIndex = 11
        '
        'btnDetay
        '
        Me.btnDetay.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnDetay.Location = New System.Drawing.Point(119, 231)
        Me.btnDetay.Name = "btnDetay"
        Me.btnDetay.Size = New System.Drawing.Size(53, 22)
        Me.btnDetay.TabIndex = 12
        Me.btnDetay.Text = "Detay"
        '
        'frmCariIrsaliyeler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.Controls.Add(Me.btnDetay)
        Me.Controls.Add(Me.dgList)
        Me.Controls.Add(Me.btnKapat)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCariIrsaliyeler"
        Me.Text = "Cari İrsaliyeler"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnKapat As System.Windows.Forms.Button
    Friend WithEvents dgList As System.Windows.Forms.DataGrid
    Friend WithEvents btnDetay As System.Windows.Forms.Button
End Class
