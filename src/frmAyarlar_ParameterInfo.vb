''' <summary>
''' Modal dialog that shows a parameter name: FormShow writes it into txtInfo, then blocks in
''' ShowDialog until the dialog is closed.
''' </summary>
Public Class frmAyarlar_ParameterInfo

    Public Sub FormShow(ByVal ParamName As String)
        LoadParam(ParamName)
        ShowDialog()
    End Sub

    Private Sub LoadParam(ByVal ParamName As String)
        On Error GoTo HataVar
        Dim sTmp As String

        sTmp = ParamName

        Select Case ParamName
            Case ""

        End Select


        txtInfo.Text = sTmp

        Exit Sub
HataVar:
        ' Errors are reported here instead of being raised, so the dialog still opens.
        MsgBox("(LoadParam) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdKapat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        Me.Close()
    End Sub
End Class
