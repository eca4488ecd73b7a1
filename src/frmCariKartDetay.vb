''' <summary>
''' Sizes the form to the primary screen's working area, then shows it modally.
''' </summary>
Public Class frmCariKartDetay

    Public Sub FormShow()
        Me.Width = Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
        Me.ShowDialog()
    End Sub

End Class
