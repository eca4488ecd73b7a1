' Opens the update form from the update menu item, and provides an empty handler for warehouse
' combo selection changes.
Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region "MENU - UPDATE"

    Private Sub mnuGuncelle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGuncelle.Click
        On Error GoTo hata
        ' When DemoCounter returns False, the handler exits before any update form is created.
        If Not DemoCounter(False, True) Then Exit Sub
        Dim fguncel As New frmGuncelle
        With fguncel
            .FormShow(False)
            ' Each click builds a new form that is disposed once FormShow returns.
            .Dispose()
        End With
        Exit Sub
Hata:
        ' Any runtime error jumps here and is reported with its number and description.
        MsgBox("Hata(mnuGuncelle_Click):" & Err.Number & "-" & Err.Description)
    End Sub

#End Region

#Region "DEPO ROTASI"

    Private Sub cboDepo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDepo.SelectedIndexChanged
    End Sub

#End Region

End Class
