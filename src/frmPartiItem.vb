' Shows a modal dialog that creates a new clsPARTI record tied to the stock code passed to
' FormNew. Saving checks that the entered PARTIKOD is present and unused, querying the local
' compact database or the remote server depending on bOnlineStokKart. It then fills a clsPARTI
' object and stores it locally or uploads it. Result stays Cancel unless a save succeeds, so the
' caller reads it after FormNew returns.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class frmPartiItem
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Only a successful Kaydet sets this to Ok; closing through btnVazgec or the window leaves
    ''' Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel

    Public Sub FormNew(ByVal STKKOD As String)
        On Error GoTo HATA
        txtPARTIKAYKOD.Text = STKKOD
        ' ShowDialog blocks until the form closes, so Result is settled when FormNew returns.
        Me.ShowDialog()
        Exit Sub
HATA:
        MsgBox("HATA(FormNew): ", MsgBoxStyle.Information)
    End Sub

    Private Sub btnVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Me.Close()
    End Sub

    Private Sub btnKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKaydet.Click
        If Kaydet() Then
            Result = MsgBoxResult.Ok
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Kaydet is set False first, so each early Exit Function and each trip through the error
    ''' handler returns False.
    ''' </summary>
    Private Function Kaydet() As Boolean
        On Error GoTo HATA
        Kaydet = False
        Dim PRT As New clsPARTI(True)

        Dim Sayi As Integer
        Dim sqlCmd As SqlClient.SqlCommand
        Dim sqlCmdCE As SqlCeCommand
        Dim bDBOpen As Boolean = True
        If txtPARTIKOD.Text = "" Then
            MsgBox("Lütfen parti kodunu giriniz!", MsgBoxStyle.Information)
            Exit Function
        End If
        If (bOnlineStokKart = 0) Then
            sqlCmdCE = New SqlCeCommand
            sqlCmdCE.Connection = dbConnCE
            sqlCmdCE.CommandText = "SELECT COUNT(*) FROM tbPARTI " & _
                "WHERE PARTIKOD = @PARTIKOD"
            sqlCmdCE.Parameters.Add(New SqlCeParameter("@PARTIKOD", txtPARTIKOD.Text))
            Sayi = IfDBNull(sqlCmdCE.ExecuteScalar(), 0)
        Else
            ' Records whether the server connection was already open, so this method closes it
            ' afterwards only if it opened it.
            bDBOpen = (dbConn IsNot Nothing AndAlso dbConn.State = System.Data.ConnectionState.Open)
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Exit Function
            End If
            sqlCmd = New SqlClient.SqlCommand
            sqlCmd.Connection = dbConn
            sqlCmd.CommandText = "SELECT COUNT(*) FROM PARTI " & _
                "WHERE PARTIKOD = @PARTIKOD"
            sqlCmd.Parameters.Add(New SqlClient.SqlParameter("@PARTIKOD", txtPARTIKOD.Text))
            Sayi = IfDBNull(sqlCmd.ExecuteScalar(), 0)
            If Not bDBOpen Then StopDBConn()
        End If

        ' Any existing row with the same code blocks the save; a count of 1 stops here.
        If Sayi > 0 Then
            MsgBox("Girilen parti koduna ait başka bir kayıt daha mevcut! Lütfen parti kodunu değiştiriniz!", MsgBoxStyle.Information)
            Exit Function
        End If

        With PRT
            .PARTIKOD = txtPARTIKOD.Text
            .PARTIACIKLAMA = txtPARTIACIKLAMA.Text
            .PARTIBASTAR = dtpPARTIBASTAR.Value
            .PARTIBITTAR = dtpPARTIBITTAR.Value
            .PARTIACIKLAMA1 = txtPARTIACIKLAMA1.Text
            .PARTIACIKLAMA2 = txtPARTIACIKLAMA2.Text
            .PARTIACIKLAMA3 = txtPARTIACIKLAMA3.Text
            .PARTIACIKLAMA4 = txtPARTIACIKLAMA4.Text
            .PARTIACIKLAMA5 = txtPARTIACIKLAMA5.Text
            .PARTIOZKOD1 = txtPARTIOZKOD1.Text
            .PARTIOZKOD2 = txtPARTIOZKOD2.Text
            .PARTIOZKOD3 = txtPARTIOZKOD3.Text
            .PARTIOZKOD4 = txtPARTIOZKOD4.Text
            .PARTIOZKOD5 = txtPARTIOZKOD5.Text
            .PARTIKAYKOD = txtPARTIKAYKOD.Text
            ' Non-numeric text makes CLng raise, which jumps to HATA and ends with False.
            .PARTIKAYPROG = CLng(txtPARTIKAYPROG.Text)
            If bOnlineStokKart = 0 Then
                .bTransfer = 2
                .Insert_Local()
            Else
                .UploadToServer()
            End If
        End With

        ' Returning here skips the HATA block, so its message appears only after an error.
        Return True
HATA:
        MsgBox("HATA(Kaydet): " & Err.Number & " " & Err.Description, MsgBoxStyle.OkOnly)
        ' Closes the server connection only if this call opened it and an error left it open.
        If Not bDBOpen AndAlso dbConn IsNot Nothing AndAlso dbConn.State <> System.Data.ConnectionState.Closed Then StopDBConn()
    End Function
End Class
