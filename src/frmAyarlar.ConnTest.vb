Imports System.Data.SqlClient
Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens a connection through ConnectSQL with the entered settings and reports the result in a
    ''' message box.
    ''' </summary>
    Private Sub cmdConnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConnTest.Click
        ' Any runtime error below, such as a failed port conversion or connection attempt, jumps
        ' to the hata label.
        On Error GoTo hata


        ' Rejecting non-numeric text here keeps the Long conversion below from failing.
        If Not IsNumeric(txtPort.Text) Then
            MsgBox("Port numarası sayısal bir ifade olmak zorundadır!", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim sqlConnTest As SqlConnection
        Dim strServer As String
        ' If rbIcIp is checked, txtServer is used; otherwise txtServer2 is used.
        If rbIcIp.Checked = True Then strServer = txtServer.Text Else strServer = txtServer2.Text
        sqlConnTest = ConnectSQL(strServer, CType(txtPort.Text, Long), txtDatabase.Text, txtDBUserName.Text, txtDBPassword.Text)
        ' Success is reported only when the returned connection is Open.
        If sqlConnTest.State <> ConnectionState.Open Then
            MsgBox("Uzak server a bağlanılamadı!")
        Else
            MsgBox("Bağlantı başarılı : )")
        End If

        sqlConnTest.Close()
        sqlConnTest = Nothing

        Exit Sub
' Shows the number and description from Err.
hata:
        MsgBox("Bağlantı hatası! :(" & vbCrLf & "Hata:" & Err.Number & "-" & Err.Description)
    End Sub


End Class
