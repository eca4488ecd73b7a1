<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPartiSelect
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
    Me.dgList = New System.Windows.Forms.DataGrid
    Me.btnVazgec = New System.Windows.Forms.Button
    Me.btnSec = New System.Windows.Forms.Button
    Me.btnYeni = New System.Windows.Forms.Button
    Me.SuspendLayout()
    '
    'dgList
    '
    Me.dgList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.dgList.Location = New System.Drawing.Point(3, 3)
    Me.dgList.Name = "dgList"
    Me.dgList.Size = New System.Drawing.Size(228, 184)
    Me.dgList.TabIndex = 11
    '
    'btnVazgec
    '
    Me.btnVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
    Me.btnVazgec.Location = New System.Drawing.Point(178, 193)
    Me.btnVazgec.Name = "btnVazgec"
    Me.btnVazgec.Size = New System.Drawing.Size(53, 22)
    Me.btnVazgec.TabIndex = 12
    Me.btnVazgec.Text = "Vazgeç"
    '
    'btnSec
    '
    Me.btnSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
    Me.btnSec.Location = New System.Drawing.Point(122, 193)
    Me.btnSec.Name = "btnSec"
    Me.btnSec.Size = New System.Drawing.Size(53, 22)
    Me.btnSec.TabIndex = 13
    Me.btnSec.Text = "Seç"
    '
    'btnYeni
    '
    Me.btnYeni.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
    Me.btnYeni.Location = New System.Drawing.Point(3, 193)
    Me.btnYeni.Name = "btnYeni"
    Me.btnYeni.Size = New System.Drawing.Size(53, 22)
    Me.btnYeni.TabIndex = 14
    Me.btnYeni.Text = "Yeni"
    '
    'frmPartiSelect
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.AutoScroll = True
    Me.ClientSize = New System.Drawing.Size(238, 295)
    Me.ControlBox = False
    Me.Controls.Add(Me.btnYeni)
    Me.Controls.Add(Me.dgList)
    Me.Controls.Add(Me.btnVazgec)
    Me.Controls.Add(Me.btnSec)
    Me.Name = "frmPartiSelect"
    Me.Text = "Parti seç"
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents dgList As System.Windows.Forms.DataGrid
  Friend WithEvents btnVazgec As System.Windows.Forms.Button
  Friend WithEvents btnSec As System.Windows.Forms.Button
  Friend WithEvents btnYeni As System.Windows.Forms.Button
End Class
