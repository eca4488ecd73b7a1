<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRapor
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
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblToplam = New System.Windows.Forms.Label
        Me.btnYazdir = New System.Windows.Forms.Button
        Me.btnKapat = New System.Windows.Forms.Button
        Me.dgList = New System.Windows.Forms.DataGrid
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(12, 209)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 14)
        Me.Label2.Text = "Toplam :"
        '
        'lblToplam
        '
        Me.lblToplam.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblToplam.Location = New System.Drawing.Point(98, 209)
        Me.lblToplam.Name = "lblToplam"
        Me.lblToplam.Size = New System.Drawing.Size(134, 14)
        Me.lblToplam.Text = "0.00"
        '
        'btnYazdir
        '
        Me.btnYazdir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnYazdir.Location = New System.Drawing.Point(12, 228)
        Me.btnYazdir.Name = "btnYazdir"
        Me.btnYazdir.Size = New System.Drawing.Size(57, 24)
        Me.btnYazdir.TabIndex = 16
        Me.btnYazdir.Text = "Yazdır"
        '
        'btnKapat
        '
        Me.btnKapat.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKapat.Location = New System.Drawing.Point(175, 228)
        Me.btnKapat.Name = "btnKapat"
        Me.btnKapat.Size = New System.Drawing.Size(57, 24)
        Me.btnKapat.TabIndex = 14
        Me.btnKapat.Text = "Kapat"
        '
        'dgList
        '
        Me.dgList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.dgList.Location = New System.Drawing.Point(3, 3)
        Me.dgList.Name = "dgList"
        Me.dgList.Size = New System.Drawing.Size(232, 203)
        Me.dgList.TabIndex = 15
        '
        'frmRapor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(238, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblToplam)
        Me.Controls.Add(Me.btnYazdir)
        Me.Controls.Add(Me.btnKapat)
        Me.Controls.Add(Me.dgList)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Name = "frmRapor"
        Me.Text = "Rapor"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblToplam As System.Windows.Forms.Label
    Friend WithEvents btnYazdir As System.Windows.Forms.Button
    Friend WithEvents btnKapat As System.Windows.Forms.Button
    Friend WithEvents dgList As System.Windows.Forms.DataGrid
End Class
