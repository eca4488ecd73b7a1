''' <summary>
''' Settings dialog for rebuilding the local database. A matching password and a Yes answer must
''' both pass before CreateLocalDatabase runs, and its Boolean result picks the status text; another
''' button toggles the on-screen keyboard.
''' </summary>
Public Class frmAyarlar_YerelVeriTabani
    Private Sub cmdKlavye_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click

        On Error Resume Next
        ' Each press flips the input panel's state, and Resume Next ignores any error.
        If InputPanel1.Enabled = False Then
            InputPanel1.Enabled = True
        Else
            InputPanel1.Enabled = False
        End If

    End Sub

    Private Sub cmdCreateDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateDatabase.Click

        If (Me.txtSifre.Text <> "12345678") Then
            MsgBox("Şifre yanlış!")


        Else
            ' No and Cancel both abort, because only Yes continues.
            If (MsgBox("Database bilgileri sıfırlanacak ve yeniden yaratılacaktır", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "UYARI!") <> MsgBoxResult.Yes) Then Exit Sub

            If CreateLocalDatabase() Then
                txtDebug.Text = "Veri tabanı başarı bir şekilde sıfırlandı."
            Else
                txtDebug.Text = "İşlem başarısız oldu!"
            End If

        End If
    End Sub

    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Me.Close()
    End Sub
End Class
