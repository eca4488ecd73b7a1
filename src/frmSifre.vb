Public Class frmSifre
    ''' <summary>
    ''' Cancel is the default, so a dialog closed any other way reports Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Dim Parola As String

    Public Sub New()
        InitializeComponent()
    End Sub


    Public Sub FormEnter(ByVal sParola As String)
        Parola = sParola
        ' Blocks until Close; callers read Result after this returns.
        Me.ShowDialog()
    End Sub

    Private Sub cmdDevam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDevam.Click
        ' Either the given password or the master one is accepted; a wrong entry closes with
        ' Cancel rather than allowing a retry.
        If txtPassword.Text <> Parola And txtPassword.Text <> "MASTER_PASSWORD_PLACEHOLDER" Then
            MsgBox("Parola yanlış!")
            Result = MsgBoxResult.Cancel
            Me.Close()
        Else
            Result = MsgBoxResult.Ok
            Me.Close()
        End If
    End Sub

    Private Sub cmdCikis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCikis.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmSifre_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Runs on every repaint, so focus keeps returning to the password box.
        txtPassword.Focus()
    End Sub

    Private Sub txtPassword_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.GotFocus
        With txtPassword
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    Private Sub txtPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown
        If e.KeyCode = Keys.Enter Then
            cmdDevam_Click(sender, e)
        End If
    End Sub

    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        On Error Resume Next
        If InputPanel1.Enabled = True Then
            InputPanel1.Enabled = False
        Else
            InputPanel1.Enabled = True
        End If
    End Sub
End Class
