''' <summary>
''' Keeps one record (DEPKOD, DEPADI) in public fields and moves it between the local SQL Server
''' Compact table tbDEPO on dbConnCE and the remote DEPO table on dbConn. The constructor creates
''' the local table on first use, and the local methods insert, update, delete or load by DEPKOD
''' from the fields. The remote methods open dbConn through StartDBConn only when it is not already
''' open, and close it with StopDBConn only in that case. UploadToServer inserts or updates the
''' current record on the server. Download_All_FromServer refills the local table row by row through
''' the fields and Insert_Local while advancing the global progress counters.
''' </summary>
Public Class clsDEPO

    ''' <summary>
    ''' Match key for every select, update, delete and upload, so set it before calling those
    ''' methods.
    ''' </summary>
    Public DEPKOD As String
    Public DEPADI As String
    ''' <summary>
    ''' Stored locally by Insert_Local and Update_Local and read back by Select_Local; the remote
    ''' DEPO queries do not use it.
    ''' </summary>
    Public bTransfer As Long
    Public dteEditDate As Date

    ''' <summary>
    ''' Creates tbDEPO with an identity MID primary key; DEPKOD is not unique. A second run fails
    ''' because the table would already exist, so the constructor checks first.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbDEPO" & _
                "(MID INT IDENTITY(1,1) PRIMARY KEY ,DEPKOD nVARCHAR(40)  DEFAULT '' ,DEPADI nVARCHAR(80)  DEFAULT '',bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing

    End Function


    Public Function Insert_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE
            ' DEPKOD and DEPADI are trimmed into parameters, so " W1 " is stored as "W1".
            ' bTransfer is placed in the SQL text as a number, and dteEditDate takes the column
            ' default.
            .CommandText = "INSERT INTO tbDEPO (DEPKOD, DEPADI,bTransfer) VALUES (@DEPKOD, @DEPADI," & bTransfer & ")"
            .Parameters.AddWithValue("@DEPKOD", Trim(DEPKOD))
            .Parameters.AddWithValue("@DEPADI", Trim(DEPADI))
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing
    End Function

    Public Function Update_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE
            ' Matches the existing row on the current DEPKOD, so only DEPADI and bTransfer can
            ' actually change. When no row has that code, the update affects nothing.
            .CommandText = "UPDATE tbDEPO SET DEPKOD = @DEPKOD,DEPADI = @DEPADI ,bTransfer = " & bTransfer & " WHERE DEPKOD = @KEY"
            .Parameters.AddWithValue("@DEPKOD", Trim(DEPKOD))
            .Parameters.AddWithValue("@DEPADI", Trim(DEPADI))
            .Parameters.AddWithValue("@KEY", If(DEPKOD, ""))
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing
    End Function

    ''' <summary>
    ''' Deletes all local rows with this DEPKOD; a Nothing code is sent as an empty string.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE

            .CommandText = "DELETE FROM tbDEPO WHERE DEPKOD = @DEPKOD"
            .Parameters.AddWithValue("@DEPKOD", If(DEPKOD, ""))
            .ExecuteNonQuery()
            .Dispose()

        End With
        cmd = Nothing

    End Sub

    ''' <summary>
    ''' Returns False only if dbConnCE is closed. Otherwise it returns True even when no row
    ''' matched, and in that case the fields keep their previous values.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim rsSQL As SqlServerCe.SqlCeDataReader
        Dim ret As Boolean = False

        If (dbConnCE.State <> ConnectionState.Open) Then
            Exit Function
        End If

        With cmd
            .Connection = dbConnCE

            .CommandText = "SELECT * FROM tbDEPO WHERE DEPKOD = @DEPKOD"
            .Parameters.AddWithValue("@DEPKOD", If(DEPKOD, ""))
            rsSQL = .ExecuteReader
            If (rsSQL.Read) Then
                DEPKOD = rsSQL("DEPKOD")
                DEPADI = rsSQL("DEPADI")
                bTransfer = rsSQL("bTransfer")
            End If
            rsSQL.Close()
            rsSQL.Dispose()
            .Dispose()
            ret = True
        End With
        cmd = Nothing

        Return ret
    End Function

    ''' <summary>
    ''' Loads DEPADI for DEPKOD from the remote table. Shows a message and returns False when the
    ''' connection cannot be started; otherwise returns True whether or not a row was found.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim rsSQL As SqlClient.SqlDataReader

        Dim ret As Boolean = False
        Dim bBridgeAlive As Boolean


        ' bBridgeAlive records whether dbConn was already open. Only a connection opened here is
        ' closed at the end, so a connection the caller opened stays open.
        If (dbConn.State <> ConnectionState.Open) Then
            bBridgeAlive = False
            If (StartDBConn() = False) Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bBridgeAlive = True
        End If

        With cmd
            .Connection = dbConn

            .CommandText = "SELECT DEPKOD, DEPADI FROM DEPO WHERE DEPKOD = @DEPKOD"
            .Parameters.AddWithValue("@DEPKOD", If(DEPKOD, ""))
            rsSQL = .ExecuteReader
            If (rsSQL.Read) Then
                DEPKOD = rsSQL("DEPKOD")
                DEPADI = rsSQL("DEPADI")
            End If
            rsSQL.Close()

            ret = True

            If (bBridgeAlive = False) Then StopDBConn()
        End With
        cmd = Nothing

        Return ret
    End Function

    ''' <summary>
    ''' Pushes the current fields to the server, choosing INSERT when no row has this DEPKOD and
    ''' UPDATE otherwise, so repeated uploads of one code add no rows. Needs an open local
    ''' connection; errors jump to Err_ and the function returns False.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo Err_


        Dim cmd As New SqlClient.SqlCommand
        Dim rsSQL As SqlClient.SqlDataReader
        Dim bBridgeAlive As Boolean
        Dim bCreate As Boolean


        Dim ret As Boolean = False

        If (dbConnCE.State <> ConnectionState.Open) Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If (dbConn.State <> ConnectionState.Open) Then
            bBridgeAlive = False
            If (StartDBConn() = False) Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bBridgeAlive = True
        End If

        With cmd
            .Connection = dbConn

            .Connection = dbConn

            .CommandText = "SELECT TOP 1 DEPKOD FROM DEPO  WHERE DEPKOD = @KEY"
            .Parameters.AddWithValue("@KEY", If(DEPKOD, ""))
            rsSQL = .ExecuteReader
            ' Assumes a new row until the reader returns one. For example, an existing "W1" on the
            ' server sets bCreate False and takes the UPDATE branch.
            bCreate = True
            If (rsSQL.Read) Then
                bCreate = False
            End If

            rsSQL.Close()

            If (bCreate = True) Then
                With cmd
                    .CommandText = "INSERT INTO DEPO (DEPKOD, DEPADI) VALUES (@DEPKOD, @DEPADI )"
                    ' Removes the @KEY parameter left from the check, so the INSERT sees only its
                    ' own two parameters.
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@DEPKOD", Trim(DEPKOD))
                    .Parameters.AddWithValue("@DEPADI", Trim(DEPADI))
                    .ExecuteNonQuery()
                End With
            Else
                With cmd
                    .CommandText = "UPDATE DEPO SET DEPKOD = @DEPKOD,DEPADI = @DEPADI WHERE DEPKOD = @KEY"
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@DEPKOD", Trim(DEPKOD))
                    .Parameters.AddWithValue("@DEPADI", Trim(DEPADI))
                    .Parameters.AddWithValue("@KEY", If(DEPKOD, ""))
                    .ExecuteNonQuery()
                End With

            End If

            If (bBridgeAlive = False) Then StopDBConn()
        End With

        Return True

' Closes a reader left open by the failed step and stops the remote connection if this call opened
' it, then reports the error. With no Return reached, the result is False.
Err_:
        ret = False
        If (rsSQL IsNot Nothing) AndAlso (Not rsSQL.IsClosed) Then rsSQL.Close()
        If (bBridgeAlive = False) Then StopDBConn()
        MsgBox("Hata:" & Err().Number & "-" & Err().Description)

    End Function

    ''' <summary>
    ''' Copies DEPO rows from the server into tbDEPO. A full run (bOnlyModified False) empties the
    ''' local table first. In either mode each server row is deleted locally by code and then
    ''' re-inserted. Returns False with a message if the server cannot be reached, otherwise True.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim cmdLOCAL As SqlServerCe.SqlCeCommand
        Dim rsSQL As SqlClient.SqlDataReader
        Dim rsLocalSQL As SqlServerCe.SqlCeDataReader

        Dim bBridgeAlive As Boolean
        Dim ret As Boolean = False

        Dim szDateCriter As String
        bBridgeAlive = False

        ' An open dbConn is reused and marked so it stays open at the end; otherwise StartDBConn
        ' opens it and StopDBConn closes it after the copy.
        If (dbConn.State = ConnectionState.Open) Then
            bBridgeAlive = True
        ElseIf (StartDBConn() = False) Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        '1- Clear Local

        If (bOnlyModified = False) Then
            cmdLOCAL = New SqlServerCe.SqlCeCommand
            cmdLOCAL.Connection = dbConnCE
            cmdLOCAL.CommandText = "DELETE FROM tbDEPO"
            cmdLOCAL.ExecuteNonQuery()
            cmdLOCAL.Dispose()
        Else
            'get control datetime
            cmdLOCAL = New SqlServerCe.SqlCeCommand
            cmdLOCAL.Connection = dbConnCE
            cmdLOCAL.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbDEPO"
            rsLocalSQL = cmdLOCAL.ExecuteReader
            If (rsLocalSQL.Read) Then
            End If
            rsLocalSQL.Close()
            rsLocalSQL.Dispose()
            cmdLOCAL.Dispose()
        End If
        '--------------------------ToplamKayit------------------------------------

        With cmd
            .Connection = dbConn
            ' Sets glb_ProsesMaxRecord to the server row count and zeroes glb_ProsesActiveRecord,
            ' so progress runs from 0 up to the count, for example 0 to 5 for five rows.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM DEPO WHERE  1=1 " & szDateCriter
            rsSQL = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If (rsSQL.Read) Then
                glb_ProsesMaxRecord = IfDBNull(rsSQL("ToplamKayit"), 0)
            End If
            rsSQL.Close()
        End With
        '--------------------------
        With cmd
            .CommandText = "SELECT DEPKOD, DEPADI FROM DEPO WHERE 1=1 " & szDateCriter & " "
            rsSQL = .ExecuteReader
            While rsSQL.Read()
                ' The fields must be loaded before Insert_Local because it reads them. Every
                ' inserted row also takes this object's current bTransfer, and the fields end up
                ' holding the last row.
                DEPKOD = rsSQL("DEPKOD")
                DEPADI = rsSQL("DEPADI")

                cmdLOCAL = New SqlServerCe.SqlCeCommand
                cmdLOCAL.Connection = dbConnCE
                cmdLOCAL.CommandText = "DELETE FROM tbDEPO WHERE DEPKOD = @DEPKOD"
                cmdLOCAL.Parameters.AddWithValue("@DEPKOD", rsSQL("DEPKOD"))
                cmdLOCAL.ExecuteNonQuery()
                cmdLOCAL.Dispose()
                Insert_Local()
                ' Yields to the UI message loop between rows, so the form stays responsive and can
                ' show the progress counter.
                Application.DoEvents()
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

            End While
            rsSQL.Close()


            ret = True

            If (bBridgeAlive = False) Then StopDBConn()
        End With
        cmd = Nothing

        Return ret
    End Function


    ''' <summary>
    ''' With bNoControl True, or when dbConnCE is not open, nothing is checked or created and
    ''' dteEditDate keeps the Date default.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        If (bNoControl = True) Then Exit Sub
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim cmd As SqlServerCe.SqlCeCommand

        Dim bCreate As Boolean

        ' Create local tabs if not exist

        cmd = New SqlServerCe.SqlCeCommand
        bCreate = False

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbDEPO'"
            Dim rsSQL As SqlServerCe.SqlCeDataReader
            rsSQL = .ExecuteReader

            ' bCreate is set True when tbDEPO is found, so CreateTable_Local runs only when the
            ' query returns no row.
            If (rsSQL.Read) Then
                bCreate = True
            End If
            rsSQL.Close()
            rsSQL.Dispose()

            .Dispose()

        End With

        If (bCreate = False) Then CreateTable_Local()

        dteEditDate = DateSerial(1900, 1, 1)

    End Sub

End Class
