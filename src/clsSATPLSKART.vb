' Keeps one SATPLSKART record in public fields and moves it between the local SQL Server CE table
' tbSATPLSKART on dbConnCE and the server table SATPLSKART on dbConn. The constructor makes sure
' the local table exists. The *_Local methods insert, update, delete or load the record by
' SATPLSKOD, Select_Online loads it from the server, UploadToServer inserts or updates it there,
' and Download_All_FromServer copies server rows into the local table. Every method works on the
' same public fields, so a caller sets SATPLSKOD and the other values before a call and reads the
' fields afterwards. The local connection must already be open, while the server connection is
' opened through StartDBConn and closed with StopDBConn.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Public Class clsSATPLSKART

    ''' <summary>
    ''' Key for every lookup, update and delete, locally and on the server; a Nothing value is sent
    ''' as an empty string in WHERE clauses, while values written to a table are trimmed.
    ''' </summary>
    Public SATPLSKOD As String = ""
    Public SATPLSUNVAN As String = ""
    Public SATPLSUNVAN2 As String = ""
    Public SATPLSUNVAN3 As String = ""
    Public SATPLSOZKOD1 As String = ""
    Public SATPLSOZKOD2 As String = ""
    Public SATPLSOZKOD3 As String = ""
    Public SATPLSOZKOD4 As String = ""
    Public SATPLSOZKOD5 As String = ""
    Public SATPLSACIK1 As String = ""
    Public SATPLSACIK2 As String = ""
    Public SATPLSACIK3 As String = ""
    Public SATPLSACIK4 As String = ""
    Public SATPLSACIK5 As String = ""
    ''' <summary>
    ''' Unlike the text fields, this flag and bTransfer are pasted into the SQL text as numbers
    ''' rather than passed as parameters.
    ''' </summary>
    Public SATPLSCALFLAG As Long = 0
    Public SATPLSBOLUM As String = ""
    Public SATPLSPOZISYON As String = ""
    Public SATPLSPRMGRUP As String = ""
    ''' <summary>
    ''' Stored only locally: no server query reads or writes it, so a downloaded row keeps whatever
    ''' value the object already holds, 0 on a new object.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Set to 1900-01-01 by the constructor unless bNoControl is True; the readers turn a NULL into
    ''' 1899-12-30, and Insert_Local is the only method that writes it.
    ''' </summary>
    Public dteEditDate As Date

    ''' <summary>
    ''' Creates the local table with an identity MID key; SATPLSKOD has no unique constraint, so
    ''' several rows may share one code, and the key-based update and delete then act on all of them
    ''' while Select_Local copies just one.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim sqlCmd As New SqlCeCommand
        With sqlCmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbSATPLSKART(MID INT IDENTITY(1,1) PRIMARY KEY ,SATPLSKOD nVARCHAR(40)  DEFAULT '' ,SATPLSUNVAN nVARCHAR(80)  DEFAULT '',SATPLSUNVAN2 nVARCHAR(80)  DEFAULT '',SATPLSUNVAN3 nVARCHAR(80)  DEFAULT '',SATPLSOZKOD1 nVARCHAR(10)  DEFAULT '',SATPLSOZKOD2 nVARCHAR(10)  DEFAULT '',SATPLSOZKOD3 nVARCHAR(10)  DEFAULT '',SATPLSOZKOD4 nVARCHAR(10)  DEFAULT '' ,SATPLSOZKOD5 nVARCHAR(10)  DEFAULT '',SATPLSACIK1 nVARCHAR(80)  DEFAULT '',SATPLSACIK2 nVARCHAR(80)  DEFAULT '',SATPLSACIK3 nVARCHAR(80)  DEFAULT '',SATPLSACIK4 nVARCHAR(80)  DEFAULT '',SATPLSACIK5 nVARCHAR(80)  DEFAULT '',SATPLSCALFLAG INT DEFAULT 0  ,SATPLSBOLUM nVARCHAR(40)  DEFAULT '',SATPLSPOZISYON nVARCHAR(40)  DEFAULT '',SATPLSPRMGRUP nVARCHAR(40)  DEFAULT '',bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
            ' Runs on dbConnCE, which must already be open; the constructor calls this only after
            ' finding no existing table.
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Adds a new local row from the current fields without looking for an existing row with the
    ''' same SATPLSKOD; Download_All_FromServer deletes the matching row first so that repeated
    ''' downloads do not pile up copies.
    ''' </summary>
    Public Function Insert_Local()
        Dim sqlCmd As New SqlCeCommand
        With sqlCmd
            .Connection = dbConnCE
            ' Text values go in as parameters, while SATPLSCALFLAG, bTransfer and the date
            ' formatted by SQLDateTime are concatenated into the statement text.
            .CommandText = "INSERT INTO tbSATPLSKART (SATPLSKOD, SATPLSUNVAN,SATPLSUNVAN2,SATPLSUNVAN3,SATPLSOZKOD1,SATPLSOZKOD2,SATPLSOZKOD3,SATPLSOZKOD4, SATPLSOZKOD5,SATPLSACIK1,SATPLSACIK2,SATPLSACIK3,SATPLSACIK4,SATPLSACIK5,SATPLSCALFLAG, SATPLSBOLUM,SATPLSPOZISYON,SATPLSPRMGRUP,bTransfer,dteEditDate) VALUES (@SATPLSKOD, @SATPLSUNVAN,@SATPLSUNVAN2,@SATPLSUNVAN3,@SATPLSOZKOD1,@SATPLSOZKOD2,@SATPLSOZKOD3,@SATPLSOZKOD4, @SATPLSOZKOD5,@SATPLSACIK1,@SATPLSACIK2,@SATPLSACIK3,@SATPLSACIK4,@SATPLSACIK5," & SATPLSCALFLAG & ", @SATPLSBOLUM,@SATPLSPOZISYON,@SATPLSPRMGRUP," & bTransfer & "," & SQLDateTime(dteEditDate) & ")"
            ' Each text value is trimmed, so "  A1 " is stored as "A1".
            .Parameters.AddWithValue("@SATPLSKOD", Trim(SATPLSKOD))
            .Parameters.AddWithValue("@SATPLSUNVAN", Trim(SATPLSUNVAN))
            .Parameters.AddWithValue("@SATPLSUNVAN2", Trim(SATPLSUNVAN2))
            .Parameters.AddWithValue("@SATPLSUNVAN3", Trim(SATPLSUNVAN3))
            .Parameters.AddWithValue("@SATPLSOZKOD1", Trim(SATPLSOZKOD1))
            .Parameters.AddWithValue("@SATPLSOZKOD2", Trim(SATPLSOZKOD2))
            .Parameters.AddWithValue("@SATPLSOZKOD3", Trim(SATPLSOZKOD3))
            .Parameters.AddWithValue("@SATPLSOZKOD4", Trim(SATPLSOZKOD4))
            .Parameters.AddWithValue("@SATPLSOZKOD5", Trim(SATPLSOZKOD5))
            .Parameters.AddWithValue("@SATPLSACIK1", Trim(SATPLSACIK1))
            .Parameters.AddWithValue("@SATPLSACIK2", Trim(SATPLSACIK2))
            .Parameters.AddWithValue("@SATPLSACIK3", Trim(SATPLSACIK3))
            .Parameters.AddWithValue("@SATPLSACIK4", Trim(SATPLSACIK4))
            .Parameters.AddWithValue("@SATPLSACIK5", Trim(SATPLSACIK5))
            .Parameters.AddWithValue("@SATPLSBOLUM", Trim(SATPLSBOLUM))
            .Parameters.AddWithValue("@SATPLSPOZISYON", Trim(SATPLSPOZISYON))
            .Parameters.AddWithValue("@SATPLSPRMGRUP", Trim(SATPLSPRMGRUP))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Rewrites every local row whose SATPLSKOD equals the current field, including bTransfer but
    ''' not dteEditDate, which keeps its stored value.
    ''' </summary>
    Public Function Update_Local()
        Dim sqlCmd As New SqlCeCommand
        With sqlCmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbSATPLSKART SET SATPLSKOD = @SATPLSKOD,SATPLSUNVAN = @SATPLSUNVAN,SATPLSUNVAN2 = @SATPLSUNVAN2,SATPLSUNVAN3 = @SATPLSUNVAN3,SATPLSOZKOD1 = @SATPLSOZKOD1,SATPLSOZKOD2 = @SATPLSOZKOD2,SATPLSOZKOD3 = @SATPLSOZKOD3,SATPLSOZKOD4 = @SATPLSOZKOD4,SATPLSOZKOD5 = @SATPLSOZKOD5,SATPLSACIK1 = @SATPLSACIK1,SATPLSACIK2 = @SATPLSACIK2,SATPLSACIK3 = @SATPLSACIK3,SATPLSACIK4 = @SATPLSACIK4,SATPLSACIK5 = @SATPLSACIK5,SATPLSCALFLAG = " & SATPLSCALFLAG & ",SATPLSBOLUM = @SATPLSBOLUM,SATPLSPOZISYON = @SATPLSPOZISYON,SATPLSPRMGRUP = @SATPLSPRMGRUP ,bTransfer = " & bTransfer & " WHERE SATPLSKOD = @KEY"
            .Parameters.AddWithValue("@SATPLSKOD", Trim(SATPLSKOD))
            .Parameters.AddWithValue("@SATPLSUNVAN", Trim(SATPLSUNVAN))
            .Parameters.AddWithValue("@SATPLSUNVAN2", Trim(SATPLSUNVAN2))
            .Parameters.AddWithValue("@SATPLSUNVAN3", Trim(SATPLSUNVAN3))
            .Parameters.AddWithValue("@SATPLSOZKOD1", Trim(SATPLSOZKOD1))
            .Parameters.AddWithValue("@SATPLSOZKOD2", Trim(SATPLSOZKOD2))
            .Parameters.AddWithValue("@SATPLSOZKOD3", Trim(SATPLSOZKOD3))
            .Parameters.AddWithValue("@SATPLSOZKOD4", Trim(SATPLSOZKOD4))
            .Parameters.AddWithValue("@SATPLSOZKOD5", Trim(SATPLSOZKOD5))
            .Parameters.AddWithValue("@SATPLSACIK1", Trim(SATPLSACIK1))
            .Parameters.AddWithValue("@SATPLSACIK2", Trim(SATPLSACIK2))
            .Parameters.AddWithValue("@SATPLSACIK3", Trim(SATPLSACIK3))
            .Parameters.AddWithValue("@SATPLSACIK4", Trim(SATPLSACIK4))
            .Parameters.AddWithValue("@SATPLSACIK5", Trim(SATPLSACIK5))
            .Parameters.AddWithValue("@SATPLSBOLUM", Trim(SATPLSBOLUM))
            .Parameters.AddWithValue("@SATPLSPOZISYON", Trim(SATPLSPOZISYON))
            .Parameters.AddWithValue("@SATPLSPRMGRUP", Trim(SATPLSPRMGRUP))
            ' The key is the untrimmed field, with Nothing sent as an empty string, while the SET
            ' clause writes the trimmed value; when no row matches, nothing changes and no error
            ' is raised.
            .Parameters.AddWithValue("@KEY", If(SATPLSKOD, ""))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes all local rows with the current SATPLSKOD; no other field is used, and the object's
    ''' fields are left as they are.
    ''' </summary>
    Public Sub Delete_Local()
        Dim sqlCmd As New SqlCeCommand
        With sqlCmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSATPLSKART WHERE SATPLSKOD = @KEY"
            .Parameters.AddWithValue("@KEY", If(SATPLSKOD, ""))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is closed; a query that finds no row still
    ''' returns True and leaves every field unchanged, so True does not mean the record exists.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim sqlCmd As New SqlCeCommand
        Dim sqlDr As SqlCeDataReader
        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        Else
            With sqlCmd
                .Connection = dbConnCE
                .CommandText = "SELECT * FROM tbSATPLSKART WHERE SATPLSKOD = @KEY"
                .Parameters.AddWithValue("@KEY", If(SATPLSKOD, ""))
                sqlDr = .ExecuteReader
                ' Only the first returned row is copied, and only dteEditDate is guarded against
                ' NULL; the other columns are assigned straight from the reader.
                If sqlDr.Read Then
                    SATPLSKOD = sqlDr("SATPLSKOD")
                    SATPLSUNVAN = sqlDr("SATPLSUNVAN")
                    SATPLSUNVAN2 = sqlDr("SATPLSUNVAN2")
                    SATPLSUNVAN3 = sqlDr("SATPLSUNVAN3")
                    SATPLSOZKOD1 = sqlDr("SATPLSOZKOD1")
                    SATPLSOZKOD2 = sqlDr("SATPLSOZKOD2")
                    SATPLSOZKOD3 = sqlDr("SATPLSOZKOD3")
                    SATPLSOZKOD4 = sqlDr("SATPLSOZKOD4")
                    SATPLSOZKOD5 = sqlDr("SATPLSOZKOD5")
                    SATPLSACIK1 = sqlDr("SATPLSACIK1")
                    SATPLSACIK2 = sqlDr("SATPLSACIK2")
                    SATPLSACIK3 = sqlDr("SATPLSACIK3")
                    SATPLSACIK4 = sqlDr("SATPLSACIK4")
                    SATPLSACIK5 = sqlDr("SATPLSACIK5")
                    SATPLSCALFLAG = sqlDr("SATPLSCALFLAG")
                    SATPLSBOLUM = sqlDr("SATPLSBOLUM")
                    SATPLSPOZISYON = sqlDr("SATPLSPOZISYON")
                    SATPLSPRMGRUP = sqlDr("SATPLSPRMGRUP")
                    dteEditDate = IfDBNull(sqlDr("dteEditDate"), DateSerial(1899, 12, 30))
                    bTransfer = sqlDr("bTransfer")
                End If
                sqlDr.Close()
                sqlDr.Dispose()
                .Dispose()
                Select_Local = True
            End With

        End If
    End Function

    ''' <summary>
    ''' Loads the record by SATPLSKOD from the server table into the fields; as with Select_Local,
    ''' True only means the query ran, while False means the server could not be reached.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim sqlCmd As New SqlClient.SqlCommand
        Dim sqlDr As SqlDataReader
        ' Records whether dbConn was already open, so the method closes the connection at the end
        ' only if it opened it itself.
        Dim bOnline As Boolean

        Select_Online = False

        If dbConn.State <> ConnectionState.Open Then
            bOnline = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                GoTo ExitFunction
            End If
        Else
            bOnline = True
        End If
        With sqlCmd
            .Connection = dbConn
            ' bTransfer is not selected, so its field keeps its current value.
            .CommandText = "SELECT SATPLSKOD, SATPLSUNVAN,SATPLSUNVAN2,SATPLSUNVAN3,SATPLSOZKOD1,SATPLSOZKOD2,SATPLSOZKOD3,SATPLSOZKOD4, SATPLSOZKOD5,SATPLSACIK1,SATPLSACIK2,SATPLSACIK3,SATPLSACIK4,SATPLSACIK5,SATPLSCALFLAG, SATPLSBOLUM,SATPLSPOZISYON,SATPLSPRMGRUP,dteEditDate FROM SATPLSKART WHERE SATPLSKOD = @KEY"
            .Parameters.AddWithValue("@KEY", If(SATPLSKOD, ""))
            sqlDr = .ExecuteReader
            If sqlDr.Read Then
                ' A NULL text becomes an empty string and each apostrophe becomes a space, so A'B
                ' lands in the field as A B; a NULL flag becomes 0.
                SATPLSKOD = Replace(IfDBNull(sqlDr("SATPLSKOD"), ""), "'", " ")
                SATPLSUNVAN = Replace(IfDBNull(sqlDr("SATPLSUNVAN"), ""), "'", " ")
                SATPLSUNVAN2 = Replace(IfDBNull(sqlDr("SATPLSUNVAN2"), ""), "'", " ")
                SATPLSUNVAN3 = Replace(IfDBNull(sqlDr("SATPLSUNVAN3"), ""), "'", " ")
                SATPLSOZKOD1 = Replace(IfDBNull(sqlDr("SATPLSOZKOD1"), ""), "'", " ")
                SATPLSOZKOD2 = Replace(IfDBNull(sqlDr("SATPLSOZKOD2"), ""), "'", " ")
                SATPLSOZKOD3 = Replace(IfDBNull(sqlDr("SATPLSOZKOD3"), ""), "'", " ")
                SATPLSOZKOD4 = Replace(IfDBNull(sqlDr("SATPLSOZKOD4"), ""), "'", " ")
                SATPLSOZKOD5 = Replace(IfDBNull(sqlDr("SATPLSOZKOD5"), ""), "'", " ")
                SATPLSACIK1 = Replace(IfDBNull(sqlDr("SATPLSACIK1"), ""), "'", " ")
                SATPLSACIK2 = Replace(IfDBNull(sqlDr("SATPLSACIK2"), ""), "'", " ")
                SATPLSACIK3 = Replace(IfDBNull(sqlDr("SATPLSACIK3"), ""), "'", " ")
                SATPLSACIK4 = Replace(IfDBNull(sqlDr("SATPLSACIK4"), ""), "'", " ")
                SATPLSACIK5 = Replace(IfDBNull(sqlDr("SATPLSACIK5"), ""), "'", " ")
                SATPLSCALFLAG = IfDBNull(sqlDr("SATPLSCALFLAG"), 0)
                SATPLSBOLUM = Replace(IfDBNull(sqlDr("SATPLSBOLUM"), ""), "'", " ")
                SATPLSPOZISYON = Replace(IfDBNull(sqlDr("SATPLSPOZISYON"), ""), "'", " ")
                SATPLSPRMGRUP = Replace(IfDBNull(sqlDr("SATPLSPRMGRUP"), ""), "'", " ")
                dteEditDate = IfDBNull(sqlDr("dteEditDate"), DateSerial(1899, 12, 30))
            End If
            sqlDr.Close()
            Select_Online = True
            If bOnline = False Then StopDBConn()
        End With
ExitFunction:
    End Function

    ''' <summary>
    ''' Writes the current fields to the server: it inserts when no row has this SATPLSKOD and
    ''' otherwise updates the matching rows; bTransfer and dteEditDate are not sent.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' Any runtime error after this point jumps to ErrHandler, which returns False and shows
        ' the error number and description.
        On Error GoTo ErrHandler

        Dim sqlDr As SqlDataReader
        Dim bOnline As Boolean
        Dim bInsert As Boolean

        UploadToServer = False
        Dim sqlCmdOnline As New SqlClient.SqlCommand

        ' Stops with a message when the local connection is closed, before anything touches the
        ' server.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bOnline = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bOnline = True
        End If
        sqlCmdOnline.Connection = dbConn

        With sqlCmdOnline
            .Connection = dbConn
            .CommandText = "SELECT TOP 1 SATPLSKOD FROM SATPLSKART  WHERE SATPLSKOD = @KEY"
            .Parameters.AddWithValue("@KEY", If(SATPLSKOD, ""))
            sqlDr = .ExecuteReader
            ' bInsert starts True and turns False as soon as one row with the key exists, which
            ' chooses between the INSERT and the UPDATE below.
            bInsert = True
            If sqlDr.Read Then bInsert = False
            sqlDr.Close()

            If bInsert = True Then
                With sqlCmdOnline
                    ' The command object is reused, so its Parameters collection still holds @KEY
                    ' from the existence check, and this statement leaves it unused.
                    .CommandText = "INSERT INTO SATPLSKART (SATPLSKOD, SATPLSUNVAN,SATPLSUNVAN2,SATPLSUNVAN3,SATPLSOZKOD1,SATPLSOZKOD2,SATPLSOZKOD3,SATPLSOZKOD4, SATPLSOZKOD5,SATPLSACIK1,SATPLSACIK2,SATPLSACIK3,SATPLSACIK4,SATPLSACIK5,SATPLSCALFLAG, SATPLSBOLUM,SATPLSPOZISYON,SATPLSPRMGRUP) VALUES (@SATPLSKOD, @SATPLSUNVAN,@SATPLSUNVAN2,@SATPLSUNVAN3,@SATPLSOZKOD1,@SATPLSOZKOD2,@SATPLSOZKOD3,@SATPLSOZKOD4, @SATPLSOZKOD5,@SATPLSACIK1,@SATPLSACIK2,@SATPLSACIK3,@SATPLSACIK4,@SATPLSACIK5," & SATPLSCALFLAG & ", @SATPLSBOLUM,@SATPLSPOZISYON,@SATPLSPRMGRUP )"
                    .Parameters.AddWithValue("@SATPLSKOD", Trim(SATPLSKOD))
                    .Parameters.AddWithValue("@SATPLSUNVAN", Trim(SATPLSUNVAN))
                    .Parameters.AddWithValue("@SATPLSUNVAN2", Trim(SATPLSUNVAN2))
                    .Parameters.AddWithValue("@SATPLSUNVAN3", Trim(SATPLSUNVAN3))
                    .Parameters.AddWithValue("@SATPLSOZKOD1", Trim(SATPLSOZKOD1))
                    .Parameters.AddWithValue("@SATPLSOZKOD2", Trim(SATPLSOZKOD2))
                    .Parameters.AddWithValue("@SATPLSOZKOD3", Trim(SATPLSOZKOD3))
                    .Parameters.AddWithValue("@SATPLSOZKOD4", Trim(SATPLSOZKOD4))
                    .Parameters.AddWithValue("@SATPLSOZKOD5", Trim(SATPLSOZKOD5))
                    .Parameters.AddWithValue("@SATPLSACIK1", Trim(SATPLSACIK1))
                    .Parameters.AddWithValue("@SATPLSACIK2", Trim(SATPLSACIK2))
                    .Parameters.AddWithValue("@SATPLSACIK3", Trim(SATPLSACIK3))
                    .Parameters.AddWithValue("@SATPLSACIK4", Trim(SATPLSACIK4))
                    .Parameters.AddWithValue("@SATPLSACIK5", Trim(SATPLSACIK5))
                    .Parameters.AddWithValue("@SATPLSBOLUM", Trim(SATPLSBOLUM))
                    .Parameters.AddWithValue("@SATPLSPOZISYON", Trim(SATPLSPOZISYON))
                    .Parameters.AddWithValue("@SATPLSPRMGRUP", Trim(SATPLSPRMGRUP))
                    .ExecuteNonQuery()
                End With
            Else
                With sqlCmdOnline
                    ' The WHERE clause is served by the @KEY parameter that is still attached from
                    ' the existence check, holding the untrimmed code; clearing the parameters
                    ' between the two statements would leave @KEY undefined.
                    .CommandText = "UPDATE SATPLSKART SET SATPLSKOD = @SATPLSKOD,SATPLSUNVAN = @SATPLSUNVAN,SATPLSUNVAN2 = @SATPLSUNVAN2,SATPLSUNVAN3 = @SATPLSUNVAN3,SATPLSOZKOD1 = @SATPLSOZKOD1,SATPLSOZKOD2 = @SATPLSOZKOD2,SATPLSOZKOD3 = @SATPLSOZKOD3,SATPLSOZKOD4 = @SATPLSOZKOD4,SATPLSOZKOD5 = @SATPLSOZKOD5,SATPLSACIK1 = @SATPLSACIK1,SATPLSACIK2 = @SATPLSACIK2,SATPLSACIK3 = @SATPLSACIK3,SATPLSACIK4 = @SATPLSACIK4,SATPLSACIK5 = @SATPLSACIK5,SATPLSCALFLAG = " & SATPLSCALFLAG & ",SATPLSBOLUM = @SATPLSBOLUM,SATPLSPOZISYON = @SATPLSPOZISYON,SATPLSPRMGRUP = @SATPLSPRMGRUP WHERE SATPLSKOD = @KEY"
                    .Parameters.AddWithValue("@SATPLSKOD", Trim(SATPLSKOD))
                    .Parameters.AddWithValue("@SATPLSUNVAN", Trim(SATPLSUNVAN))
                    .Parameters.AddWithValue("@SATPLSUNVAN2", Trim(SATPLSUNVAN2))
                    .Parameters.AddWithValue("@SATPLSUNVAN3", Trim(SATPLSUNVAN3))
                    .Parameters.AddWithValue("@SATPLSOZKOD1", Trim(SATPLSOZKOD1))
                    .Parameters.AddWithValue("@SATPLSOZKOD2", Trim(SATPLSOZKOD2))
                    .Parameters.AddWithValue("@SATPLSOZKOD3", Trim(SATPLSOZKOD3))
                    .Parameters.AddWithValue("@SATPLSOZKOD4", Trim(SATPLSOZKOD4))
                    .Parameters.AddWithValue("@SATPLSOZKOD5", Trim(SATPLSOZKOD5))
                    .Parameters.AddWithValue("@SATPLSACIK1", Trim(SATPLSACIK1))
                    .Parameters.AddWithValue("@SATPLSACIK2", Trim(SATPLSACIK2))
                    .Parameters.AddWithValue("@SATPLSACIK3", Trim(SATPLSACIK3))
                    .Parameters.AddWithValue("@SATPLSACIK4", Trim(SATPLSACIK4))
                    .Parameters.AddWithValue("@SATPLSACIK5", Trim(SATPLSACIK5))
                    .Parameters.AddWithValue("@SATPLSBOLUM", Trim(SATPLSBOLUM))
                    .Parameters.AddWithValue("@SATPLSPOZISYON", Trim(SATPLSPOZISYON))
                    .Parameters.AddWithValue("@SATPLSPRMGRUP", Trim(SATPLSPRMGRUP))
                    .ExecuteNonQuery()
                End With
            End If

            ' Closes the server connection only when this method opened it; the error path skips
            ' this step.
            If bOnline = False Then StopDBConn()
            UploadToServer = True
        End With
        Exit Function
ErrHandler:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server rows into the local table: with bOnlyModified False it empties the local table
    ''' and fetches every row, otherwise it fetches only rows edited at or after the newest local
    ''' dteEditDate.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim sqlCmdOnline As New SqlClient.SqlCommand
        Dim sqlCmdCE As SqlCeCommand
        Dim sqlDrOnline As SqlDataReader
        Dim sqlDrCE As SqlCeDataReader
        Dim bOnline As Boolean
        Dim OnlyModified As String

        Download_All_FromServer = False
        ' bOnline is never set to True, so the final StopDBConn always runs after a completed
        ' download.
        bOnline = False

        ' Opens the server connection whatever its current state, and closes it at the end.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        ' A full download empties the local table first, so local rows that are not on the server
        ' are removed.
        If bOnlyModified = False Then
            sqlCmdCE = New SqlCeCommand
            sqlCmdCE.Connection = dbConnCE
            sqlCmdCE.CommandText = "DELETE FROM tbSATPLSKART"
            sqlCmdCE.ExecuteNonQuery()
            sqlCmdCE.Dispose()
        Else
            sqlCmdCE = New SqlCeCommand
            sqlCmdCE.Connection = dbConnCE
            ' MAX over an empty table yields one row holding NULL.
            sqlCmdCE.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbSATPLSKART"
            sqlDrCE = sqlCmdCE.ExecuteReader

            If sqlDrCE.Read Then
                ' A NULL becomes 1899-12-30, which matches every server row dated on or after it;
                ' the >= fetches again the rows stamped with exactly the newest date, and each of
                ' them is deleted locally before it is inserted.
                OnlyModified = " AND dteEditDate>= " & SQLDateTime(IfDBNull(sqlDrCE("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & " "
            End If
            sqlDrCE.Close()
            sqlCmdCE.Dispose()
        End If

        sqlCmdOnline.Connection = dbConn
        ' WHERE 1=1 lets the optional AND clause be appended as it is; when bOnlyModified is
        ' False, OnlyModified is Nothing, which VB concatenates as an empty string.
        sqlCmdOnline.CommandText = "SELECT COUNT(*) ToplamKayit FROM SATPLSKART WHERE 1=1 " & OnlyModified

        sqlDrOnline = sqlCmdOnline.ExecuteReader
        ' Both progress counters are reset before counting; for 250 matching rows the maximum
        ' becomes 250 and the active counter climbs from 1 to 250 in the loop.
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0

        If sqlDrOnline.Read Then
            glb_ProsesMaxRecord = IfDBNull(sqlDrOnline("ToplamKayit"), 0)
        End If
        ' The count reader must be closed before the next ExecuteReader on dbConn, because a
        ' SqlConnection without MARS allows only one open reader.
        sqlDrOnline.Close()

        ' This select has no bTransfer, so each inserted row takes whatever value that field
        ' already holds on this object. It carries the server's dteEditDate onto the local row.
        sqlCmdOnline.CommandText = "SELECT SATPLSKOD, SATPLSUNVAN,SATPLSUNVAN2,SATPLSUNVAN3,SATPLSOZKOD1,SATPLSOZKOD2,SATPLSOZKOD3,SATPLSOZKOD4, SATPLSOZKOD5,SATPLSACIK1,SATPLSACIK2,SATPLSACIK3,SATPLSACIK4,SATPLSACIK5,SATPLSCALFLAG, SATPLSBOLUM,SATPLSPOZISYON,SATPLSPRMGRUP,dteEditDate FROM SATPLSKART WHERE 1=1 " & OnlyModified & " "
        sqlDrOnline = sqlCmdOnline.ExecuteReader

        Do While sqlDrOnline.Read
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            ' Each row overwrites the object's fields, so after the loop they hold the last row
            ' copied.
            SATPLSKOD = Replace(IfDBNull(sqlDrOnline("SATPLSKOD"), ""), "'", " ")
            SATPLSUNVAN = Replace(IfDBNull(sqlDrOnline("SATPLSUNVAN"), ""), "'", " ")
            SATPLSUNVAN2 = Replace(IfDBNull(sqlDrOnline("SATPLSUNVAN2"), ""), "'", " ")
            SATPLSUNVAN3 = Replace(IfDBNull(sqlDrOnline("SATPLSUNVAN3"), ""), "'", " ")
            SATPLSOZKOD1 = Replace(IfDBNull(sqlDrOnline("SATPLSOZKOD1"), ""), "'", " ")
            SATPLSOZKOD2 = Replace(IfDBNull(sqlDrOnline("SATPLSOZKOD2"), ""), "'", " ")
            SATPLSOZKOD3 = Replace(IfDBNull(sqlDrOnline("SATPLSOZKOD3"), ""), "'", " ")
            SATPLSOZKOD4 = Replace(IfDBNull(sqlDrOnline("SATPLSOZKOD4"), ""), "'", " ")
            SATPLSOZKOD5 = Replace(IfDBNull(sqlDrOnline("SATPLSOZKOD5"), ""), "'", " ")
            SATPLSACIK1 = Replace(IfDBNull(sqlDrOnline("SATPLSACIK1"), ""), "'", " ")
            SATPLSACIK2 = Replace(IfDBNull(sqlDrOnline("SATPLSACIK2"), ""), "'", " ")
            SATPLSACIK3 = Replace(IfDBNull(sqlDrOnline("SATPLSACIK3"), ""), "'", " ")
            SATPLSACIK4 = Replace(IfDBNull(sqlDrOnline("SATPLSACIK4"), ""), "'", " ")
            SATPLSACIK5 = Replace(IfDBNull(sqlDrOnline("SATPLSACIK5"), ""), "'", " ")
            SATPLSCALFLAG = IfDBNull(sqlDrOnline("SATPLSCALFLAG"), 0)
            SATPLSBOLUM = Replace(IfDBNull(sqlDrOnline("SATPLSBOLUM"), ""), "'", " ")
            SATPLSPOZISYON = Replace(IfDBNull(sqlDrOnline("SATPLSPOZISYON"), ""), "'", " ")
            SATPLSPRMGRUP = Replace(IfDBNull(sqlDrOnline("SATPLSPRMGRUP"), ""), "'", " ")
            dteEditDate = IfDBNull(sqlDrOnline("dteEditDate"), DateSerial(1899, 12, 30))

            sqlCmdCE = New SqlCeCommand
            sqlCmdCE.Connection = dbConnCE
            sqlCmdCE.CommandText = "DELETE FROM tbSATPLSKART WHERE SATPLSKOD =@KEY"
            ' The delete key is read straight from the reader, with NULL as an empty string,
            ' rather than from the cleaned SATPLSKOD field.
            sqlCmdCE.Parameters.AddWithValue("@KEY", IfDBNull(sqlDrOnline("SATPLSKOD"), ""))
            sqlCmdCE.ExecuteNonQuery()
            sqlCmdCE.Dispose()

            ' Writes the fields just loaded as a fresh local row, after the delete above has
            ' cleared any row with the same code.
            Insert_Local()
            ' Lets the window process pending messages between rows, so the interface keeps
            ' responding during a long download.
            Application.DoEvents()
        Loop
        sqlDrOnline.Close()

        Download_All_FromServer = True
        If bOnline = False Then StopDBConn()

    End Function

    ''' <summary>
    ''' With bNoControl True, or when the local connection is closed, the constructor leaves every
    ''' field at its default, and dteEditDate stays at the Date default instead of 1900-01-01.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        If bNoControl = True Then Exit Sub
        If Not dbConnCE.State = ConnectionState.Open Then
            Exit Sub
        End If

        Dim sqlCommand As New SqlCeCommand
        Dim bCreateTable As Boolean
        bCreateTable = False
        sqlCommand.Connection = dbConnCE
        sqlCommand.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSATPLSKART'"
        Dim sqlDr As SqlCeDataReader = sqlCommand.ExecuteReader

        ' bCreateTable becomes True when the table already exists, so CreateTable_Local runs only
        ' when this lookup returns no row.
        If sqlDr.Read = True Then
            bCreateTable = True
        End If
        sqlDr.Close()
        sqlDr.Dispose()
        sqlCommand.Dispose()

        If bCreateTable = False Then
            CreateTable_Local()
        End If
        ' Reached only after the table check, so a record that is inserted without setting
        ' dteEditDate is stamped 1900-01-01.
        dteEditDate = DateSerial(1900, 1, 1)
    End Sub
End Class
