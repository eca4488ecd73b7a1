''' <summary>
''' Keeps one record (DEPTKOD, DEPTADI1, DEPTYETKILI) in public fields and moves it between the
''' local SQL Server Compact table tbDEPARTMAN on the shared connection dbConnCE and the remote
''' DEPARTMAN table on dbConn. Building the object creates the local table when it is missing. The
''' local methods insert, update, delete or load a row matched by DEPTKOD, using the field values.
''' UploadToServer pushes the current fields to the server as an insert or an update.
''' Download_All_FromServer copies server rows into the local table: it loads each row into the
''' fields, writes it with Insert_Local and advances the global progress counters.
''' </summary>
Public Class clsDEPARTMAN

    ''' <summary>
    ''' Match key for every local and remote select, update, delete and upload, so set it before
    ''' calling those methods.
    ''' </summary>
    Public DEPTKOD As String
    Public DEPTADI1 As String
    Public DEPTYETKILI As String
    ''' <summary>
    ''' Written to the local bTransfer column by Insert_Local and Update_Local and read back by
    ''' Select_Local; the remote queries here never use it.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' No insert or update here writes this field, so local rows get the column default; the
    ''' constructor sets it to 1 January 1900.
    ''' </summary>
    Public dteEditDate As Date

    ''' <summary>
    ''' Creates tbDEPARTMAN with an identity MID primary key; DEPTKOD has no unique constraint.
    ''' Running this a second time fails because the table already exists, which is why the
    ''' constructor checks first.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbDEPARTMAN" & _
                "(MID INT IDENTITY(1,1) PRIMARY KEY ,DEPTKOD nVARCHAR(40)  DEFAULT '' ,DEPTADI1 nVARCHAR(80)  DEFAULT '',DEPTYETKILI nVARCHAR(80)  DEFAULT '',bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing

    End Function


    Public Function Insert_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE
            ' The text fields are trimmed into parameters, so " D01 " is stored as "D01".
            ' bTransfer is written into the SQL text as a number, and dteEditDate takes the column
            ' default.
            .CommandText = "INSERT INTO tbDEPARTMAN (DEPTKOD, DEPTADI1,DEPTYETKILI,bTransfer) VALUES (@DEPTKOD, @DEPTADI1,@DEPTYETKILI," & bTransfer & ")"
            .Parameters.AddWithValue("@DEPTKOD", Trim(DEPTKOD))
            .Parameters.AddWithValue("@DEPTADI1", Trim(DEPTADI1))
            .Parameters.AddWithValue("@DEPTYETKILI", Trim(DEPTYETKILI))
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing
    End Function

    Public Function Update_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE
            ' The row is found by the current DEPTKOD through @KEY, so this rewrites DEPTADI1,
            ' DEPTYETKILI and bTransfer of an existing code but cannot change the code itself. If
            ' no row matches, nothing changes.
            .CommandText = "UPDATE tbDEPARTMAN SET DEPTKOD = @DEPTKOD,DEPTADI1 = @DEPTADI1,DEPTYETKILI = @DEPTYETKILI ,bTransfer = " & bTransfer & " WHERE DEPTKOD = @KEY"
            .Parameters.AddWithValue("@DEPTKOD", Trim(DEPTKOD))
            .Parameters.AddWithValue("@DEPTADI1", Trim(DEPTADI1))
            .Parameters.AddWithValue("@DEPTYETKILI", Trim(DEPTYETKILI))
            .Parameters.AddWithValue("@KEY", If(DEPTKOD, ""))
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing
    End Function

    ''' <summary>
    ''' Removes every local row whose code equals DEPTKOD; a Nothing code is sent as an empty
    ''' string.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE

            .CommandText = "DELETE FROM tbDEPARTMAN WHERE DEPTKOD = @DEPTKOD"
            .Parameters.AddWithValue("@DEPTKOD", If(DEPTKOD, ""))
            .ExecuteNonQuery()
            .Dispose()

        End With
        cmd = Nothing

    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is closed. A missing row still returns True and
    ''' leaves the fields as they were, so the result does not tell found from not found.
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

            .CommandText = "SELECT * FROM tbDEPARTMAN WHERE DEPTKOD = @DEPTKOD"
            .Parameters.AddWithValue("@DEPTKOD", If(DEPTKOD, ""))
            rsSQL = .ExecuteReader
            If (rsSQL.Read) Then
                DEPTKOD = rsSQL("DEPTKOD")
                DEPTADI1 = rsSQL("DEPTADI1")
                DEPTYETKILI = rsSQL("DEPTYETKILI")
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
    ''' Loads DEPTADI1 and DEPTYETKILI for DEPTKOD from the remote table and leaves bTransfer and
    ''' dteEditDate untouched. Shows a message and returns False when StartDBConn fails; otherwise
    ''' returns True whether or not a row matched.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim rsSQL As SqlClient.SqlDataReader

        Dim ret As Boolean = False
        Dim bBridgeAlive As Boolean
        bBridgeAlive = False

        If (StartDBConn() = False) Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        Else
            bBridgeAlive = True
        End If
        With cmd
            .Connection = dbConn

            .CommandText = "SELECT DEPTKOD, DEPTADI1,DEPTYETKILI FROM DEPARTMAN WHERE DEPTKOD = @DEPTKOD"
            .Parameters.AddWithValue("@DEPTKOD", If(DEPTKOD, ""))
            rsSQL = .ExecuteReader
            If (rsSQL.Read) Then
                DEPTKOD = rsSQL("DEPTKOD")
                DEPTADI1 = rsSQL("DEPTADI1")
                DEPTYETKILI = rsSQL("DEPTYETKILI")
            End If
            rsSQL.Close()

            ret = True

            If (bBridgeAlive = False) Then StopDBConn()
        End With
        cmd = Nothing

        Return ret
    End Function

    ''' <summary>
    ''' Sends the current fields to the remote table. An existence check on DEPTKOD chooses between
    ''' INSERT and UPDATE, so uploading the same code twice updates the row instead of inserting it
    ''' again. Any runtime error jumps to Err_.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo Err_


        Dim cmd As New SqlClient.SqlCommand
        Dim rsSQL As SqlClient.SqlDataReader
        Dim bBridgeAlive As Boolean
        Dim bCreate As Boolean


        Dim ret As Boolean = False

        ' The local connection must be open even though only the remote one is queried below.
        If (dbConnCE.State <> ConnectionState.Open) Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If


        bBridgeAlive = False

        If (StartDBConn() = False) Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        Else
            bBridgeAlive = True
        End If

        With cmd
            .Connection = dbConn

            .Connection = dbConn

            .CommandText = "SELECT TOP 1 DEPTKOD FROM DEPARTMAN  WHERE DEPTKOD = @KEY"
            .Parameters.AddWithValue("@KEY", If(DEPTKOD, ""))
            rsSQL = .ExecuteReader
            bCreate = True
            If (rsSQL.Read) Then
                bCreate = False
            End If

            rsSQL.Close()

            ' bCreate stays True only when the check returned no row. For example, a code "D05"
            ' absent on the server takes the INSERT branch.
            If (bCreate = True) Then
                With cmd
                    .CommandText = "INSERT INTO DEPARTMAN (DEPTKOD, DEPTADI1,DEPTYETKILI) VALUES (@DEPTKOD, @DEPTADI1,@DEPTYETKILI )"
                    ' Clear drops the @KEY parameter of the existence check, so each statement
                    ' carries only the parameters it names.
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@DEPTKOD", Trim(DEPTKOD))
                    .Parameters.AddWithValue("@DEPTADI1", Trim(DEPTADI1))
                    .Parameters.AddWithValue("@DEPTYETKILI", Trim(DEPTYETKILI))
                    .ExecuteNonQuery()
                End With
            Else
                With cmd
                    .CommandText = "UPDATE DEPARTMAN SET DEPTKOD = @DEPTKOD,DEPTADI1 = @DEPTADI1,DEPTYETKILI = @DEPTYETKILI WHERE DEPTKOD = @KEY"
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@DEPTKOD", Trim(DEPTKOD))
                    .Parameters.AddWithValue("@DEPTADI1", Trim(DEPTADI1))
                    .Parameters.AddWithValue("@DEPTYETKILI", Trim(DEPTYETKILI))
                    .Parameters.AddWithValue("@KEY", If(DEPTKOD, ""))
                    .ExecuteNonQuery()
                End With

            End If

            If (bBridgeAlive = False) Then StopDBConn()
        End With

        Return True

' Reached only through On Error. It shows the error number and description, and the function ends
' without a Return, so it yields False.
Err_:
        ret = False
        MsgBox("Hata:" & Err().Number & "-" & Err().Description)

    End Function

    ''' <summary>
    ''' Copies server rows into tbDEPARTMAN. With bOnlyModified False the local table is emptied
    ''' first. In both modes each server row replaces any local row with the same code by a delete
    ''' followed by Insert_Local. Returns True after the loop, or False with a message when the
    ''' remote connection cannot be started.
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

        If (StartDBConn() = False) Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        '1- Clear Local

        If (bOnlyModified = False) Then
            cmdLOCAL = New SqlServerCe.SqlCeCommand
            cmdLOCAL.Connection = dbConnCE
            cmdLOCAL.CommandText = "DELETE FROM tbDEPARTMAN"
            cmdLOCAL.ExecuteNonQuery()
            cmdLOCAL.Dispose()
        Else
            'get control datetime
            cmdLOCAL = New SqlServerCe.SqlCeCommand
            cmdLOCAL.Connection = dbConnCE
            cmdLOCAL.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbDEPARTMAN"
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
            ' Counts the rows to copy into glb_ProsesMaxRecord and resets glb_ProsesActiveRecord,
            ' so progress read from these globals runs from 0 up to the total, for example 0 to 3
            ' for three server rows.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM DEPARTMAN WHERE  1=1 " & szDateCriter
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
            .CommandText = "SELECT DEPTKOD, DEPTADI1,DEPTYETKILI FROM DEPARTMAN WHERE 1=1 " & szDateCriter & " "
            rsSQL = .ExecuteReader
            While rsSQL.Read()
                ' The values must go into the fields first because Insert_Local reads them from
                ' there. Every inserted row also takes this object's current bTransfer, and after
                ' the loop the fields hold the last row read.
                DEPTKOD = rsSQL("DEPTKOD")
                DEPTADI1 = rsSQL("DEPTADI1")
                DEPTYETKILI = rsSQL("DEPTYETKILI")

                cmdLOCAL = New SqlServerCe.SqlCeCommand
                cmdLOCAL.Connection = dbConnCE
                cmdLOCAL.CommandText = "DELETE FROM tbDEPARTMAN WHERE DEPTKOD = @DEPTKOD"
                cmdLOCAL.Parameters.AddWithValue("@DEPTKOD", rsSQL("DEPTKOD"))
                cmdLOCAL.ExecuteNonQuery()
                cmdLOCAL.Dispose()
                Insert_Local()
                ' Lets the UI process pending events between rows, so the form stays responsive
                ' and can redraw progress during a long copy.
                Application.DoEvents()
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

            End While
            rsSQL.Close()


            ret = True

            ' bBridgeAlive is never set True in this method, so StopDBConn always closes the
            ' remote connection once the copy ends.
            If (bBridgeAlive = False) Then StopDBConn()
        End With
        cmd = Nothing

        Return ret
    End Function


    ''' <summary>
    ''' Passing True skips the table check. The check is also skipped when dbConnCE is not open, and
    ''' in both cases dteEditDate keeps the Date default.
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
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbDEPARTMAN'"
            Dim rsSQL As SqlServerCe.SqlCeDataReader
            rsSQL = .ExecuteReader

            ' Any returned row means tbDEPARTMAN exists, so bCreate marks existence and
            ' CreateTable_Local runs only when the table is absent.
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
