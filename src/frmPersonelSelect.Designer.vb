<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPersonelSelect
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
    Me.btnVazgec = New System.Windows.Forms.Button
    Me.btnSec = New System.Windows.Forms.Button
    Me.lwList = New System.Windows.Forms.ListView
    Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
    Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
    Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
    Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
    Me.SuspendLayout()
    '
    'btnVazgec
    '
    Me.btnVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
    Me.btnVazgec.Location = New System.Drawing.Point(176, 231)
    Me.btnVazgec.Name = "btnVazgec"
    Me.btnVazgec.Size = New System.Drawing.Size(57, 24)
    Me.btnVazgec.TabIndex = 3
    Me.btnVazgec.Text = "Vazgeç"
    '
    'btnSec
    '
    Me.btnSec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
    Me.btnSec.Location = New System.Drawing.Point(124, 231)
    Me.btnSec.Name = "btnSec"
    Me.btnSec.Size = New System.Drawing.Size(49, 24)
    Me.btnSec.TabIndex = 4
    Me.btnSec.Text = "Seç"
    '
    'lwList
    '
    Me.lwList.Columns.Add(Me.ColumnHeader3)
    Me.lwList.Columns.Add(Me.ColumnHeader2)
    Me.lwList.Columns.Add(Me.ColumnHeader1)
    Me.lwList.Columns.Add(Me.ColumnHeader4)
    Me.lwList.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
    Me.lwList.FullRowSelect = True
    Me.lwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
    Me.lwList.Location = New System.Drawing.Point(4, 3)
    Me.lwList.Name = "lwList"
    Me.lwList.Size = New System.Drawing.Size(231, 220)
    Me.lwList.TabIndex = 5
    Me.lwList.View = System.Windows.Forms.View.Details
    '
    'ColumnHeader3
    '
    Me.ColumnHeader3.Text = "nID"
    Me.ColumnHeader3.Width = 0
    '
    'ColumnHeader2
    '
    Me.ColumnHeader2.Text = "Prs. Kod"
    Me.ColumnHeader2.Width = 80
    '
    'ColumnHeader1
    '
    Me.ColumnHeader1.Text = "Adı"
    Me.ColumnHeader1.Width = 80
    '
    'ColumnHeader4
    '
    Me.ColumnHeader4.Text = "Soyadı"
    Me.ColumnHeader4.Width = 80
    '
    'frmPersonelSelect
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.AutoScroll = True
    Me.ClientSize = New System.Drawing.Size(238, 295)
    Me.ControlBox = False
    Me.Controls.Add(Me.btnVazgec)
    Me.Controls.Add(Me.btnSec)
    Me.Controls.Add(Me.lwList)
    Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
    Me.Name = "frmPersonelSelect"
    Me.Text = "Personel seçim"
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents btnVazgec As System.Windows.Forms.Button
  Friend WithEvents btnSec As System.Windows.Forms.Button
  Friend WithEvents lwList As System.Windows.Forms.ListView
  Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
  Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
  Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
  Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
End Class
