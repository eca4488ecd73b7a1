''' <summary>
''' Holds one stock unit record in public fields and copies it between the local SQL Server Compact
''' table tbSTKBIRIM and the remote SQL Server table STKBIRIM. The constructor creates the local
''' table when it is missing, but only while dbConnCE is already open. Every read and write is keyed
''' by STKBIRIMKOD. The Select methods fill the fields from a matching row, while the local Insert,
''' Update and Delete methods and UploadToServer write the current field values out.
''' Download_All_FromServer loads each server row into this same instance in turn and then calls
''' Insert_Local, so that method depends on the fields it has just set.
''' </summary>
Public Class clsSTKBIRIM
    ''' <summary>
    ''' Every lookup, update and delete in both databases matches on this code, and the local column
    ''' holds at most 10 characters.
    ''' </summary>
    Public STKBIRIMKOD As String
    Public STKBIRIMAD As String
    ''' <summary>
    ''' Stored in FLOAT columns; a null server value arrives here as 0 through Select_Online or a
    ''' download.
    ''' </summary>
    Public STKBIRIMCARPAN As Double
    Public STKBIRIMBOLEN As Double
    ''' <summary>
    ''' Only the local table stores this value, and Select_Online and downloads never set it, so a
    ''' downloaded row gets whatever value the instance already holds.
    ''' </summary>
    Public bTransfer As Int64
    ''' <summary>
    ''' The constructor sets this, but neither insert nor update writes it, so local rows keep the
    ''' column default.
    ''' </summary>
    Public dteEditDate As Date

    ''' <summary>
    ''' Runs CREATE TABLE with no existence check; the constructor calls it only after
    ''' INFORMATION_SCHEMA shows the table is absent. MID is the only key, and nothing makes
    ''' STKBIRIMKOD unique.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim dbCmdCE As New SqlServerCe.SqlCeCommand
        ' The body runs once and leaves through the Exit While at its end.
        While (1)
            With dbCmdCE
                .Connection = dbConnCE
                .CommandText = "CREATE TABLE tbSTKBIRIM(MID INT IDENTITY(1,1) PRIMARY KEY " & _
                               ",STKBIRIMKOD nVARCHAR(10)  DEFAULT ''" & _
                               " ,STKBIRIMAD nVARCHAR(80)  DEFAULT ''" & _
                               ",STKBIRIMCARPAN FLOAT DEFAULT 0" & _
                               " ,STKBIRIMBOLEN FLOAT DEFAULT 0" & _
                               " ,bTransfer INT DEFAULT 0" & _
                               ",dteEditDate DATETIME DEFAULT 0" & _
                               ")"
                .ExecuteNonQuery()
            End With
            Exit While
        End While
        dbCmdCE.Dispose()
        dbCmdCE = Nothing
    End Function

    ''' <summary>
    ''' Adds a new local row from the current fields, leaving MID and dteEditDate to the column
    ''' defaults; it adds a duplicate if the code already exists.
    ''' </summary>
    Public Function Insert_Local()
        Dim dbCmdCE As New SqlServerCe.SqlCeCommand
        While (1)
            With dbCmdCE
                .Connection = dbConnCE
                .CommandText = "INSERT INTO tbSTKBIRIM" & _
                               " (STKBIRIMKOD, STKBIRIMAD,STKBIRIMCARPAN,STKBIRIMBOLEN,bTransfer) " & _
                               "VALUES (@STKBIRIMKOD, @STKBIRIMAD, @STKBIRIMCARPAN, @STKBIRIMBOLEN, @bTransfer)"
                ' Trim returns an empty string for Nothing, so a missing code is stored as ''.
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBIRIMKOD", Trim(STKBIRIMKOD)))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBIRIMAD", Trim(STKBIRIMAD)))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBIRIMCARPAN", Me.STKBIRIMCARPAN))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBIRIMBOLEN", Me.STKBIRIMBOLEN))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@bTransfer", Me.bTransfer))
                .ExecuteNonQuery()
            End With
            Exit While
        End While
        dbCmdCE.Dispose()
        dbCmdCE = Nothing

    End Function

    ''' <summary>
    ''' Changes every local row whose code equals the untrimmed field, while the SET clause writes
    ''' the trimmed value. For example, a field of " K1" finds no row that Insert_Local stored as
    ''' "K1".
    ''' </summary>
    Public Function Update_Local()
        Dim dbCmdCE As New SqlServerCe.SqlCeCommand
        While (1)
            With dbCmdCE
                .Connection = dbConnCE
                .CommandText = "UPDATE tbSTKBIRIM SET " & _
                               "STKBIRIMKOD = @STKBIRIMKOD," & _
                               "STKBIRIMAD = @STKBIRIMAD," & _
                               "STKBIRIMCARPAN = @STKBIRIMCARPAN," & _
                               "STKBIRIMBOLEN = @STKBIRIMBOLEN " & _
                               ",bTransfer = @bTransfer" & _
                               " WHERE STKBIRIMKOD = @WHEREKOD"
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBIRIMKOD", Trim(Me.STKBIRIMKOD)))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBIRIMAD", Trim(Me.STKBIRIMAD)))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBIRIMCARPAN", Me.STKBIRIMCARPAN))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBIRIMBOLEN", Me.STKBIRIMBOLEN))
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@bTransfer", Me.bTransfer))
                ' A code of Nothing is sent as '', so the statement still runs and simply matches
                ' rows with an empty code.
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@WHEREKOD", If(Me.STKBIRIMKOD, "")))
                .ExecuteNonQuery()
            End With
            Exit While
        End While
        dbCmdCE.Dispose()
        dbCmdCE = Nothing
    End Function

    ''' <summary>
    ''' Removes every local row with exactly this code; finding no such row raises no error.
    ''' </summary>
    Sub Delete_Local()
        Dim dbCmdCE As New SqlServerCe.SqlCeCommand

        While (1)
            With dbCmdCE
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbSTKBIRIM WHERE STKBIRIMKOD = @STKBIRIMKOD"
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBIRIMKOD", If(Me.STKBIRIMKOD, "")))
                .ExecuteNonQuery()
            End With
            Exit While
        End While
        dbCmdCE.Dispose()
        dbCmdCE = Nothing
    End Sub
    ''' <summary>
    ''' Returns False only when the local connection is closed, and True after the query whether or
    ''' not a row was found. When nothing matches, the fields keep their earlier values, so True
    ''' does not prove the code exists.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim dbCmdCE As New SqlServerCe.SqlCeCommand
        Dim dbReaderCE As SqlServerCe.SqlCeDataReader
        Select_Local = False
        If (dbConnCE.State <> ConnectionState.Open) Then Exit Function
        While (1)
            dbCmdCE.Connection = dbConnCE
            dbCmdCE.CommandText = "SELECT * FROM tbSTKBIRIM WHERE STKBIRIMKOD = @STKBIRIMKOD"
            dbCmdCE.Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBIRIMKOD", If(Me.STKBIRIMKOD, "")))
            dbReaderCE = dbCmdCE.ExecuteReader

            ' Only the first matching row is read; dteEditDate is left as it was.
            If (dbReaderCE.Read) Then
                Me.STKBIRIMKOD = dbReaderCE("STKBIRIMKOD")
                Me.STKBIRIMAD = dbReaderCE("STKBIRIMAD")
                Me.STKBIRIMCARPAN = dbReaderCE("STKBIRIMCARPAN")
                Me.STKBIRIMBOLEN = dbReaderCE("STKBIRIMBOLEN")
                Me.bTransfer = dbReaderCE("bTransfer")
            End If
            dbReaderCE.Close()
            dbReaderCE.Dispose()
            dbCmdCE.Dispose()
            Select_Local = True
            Exit While
        End While
    End Function
    ''' <summary>
    ''' Opens the remote connection through StartDBConn and, if that fails, shows a message and
    ''' returns False. Only the code, name and the two numeric fields are filled.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim dbCmdSQL As New SqlClient.SqlCommand
        Dim dbReaderSQL As SqlClient.SqlDataReader
        Dim bIsAlreadyOnline As Boolean
        Select_Online = False
        bIsAlreadyOnline = False
        If (Not StartDBConn()) Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bIsAlreadyOnline = True
        While (1)
            dbCmdSQL.Connection = dbConn
            dbCmdSQL.CommandText = "SELECT STKBIRIMKOD, STKBIRIMAD,STKBIRIMCARPAN,STKBIRIMBOLEN FROM STKBIRIM WHERE STKBIRIMKOD = @STKBIRIMKOD"
            dbCmdSQL.Parameters.Add(New SqlClient.SqlParameter("@STKBIRIMKOD", If(Me.STKBIRIMKOD, "")))
            dbReaderSQL = dbCmdSQL.ExecuteReader

            If (dbReaderSQL.Read) Then
                ' Apostrophes become spaces, so "A'B" is stored as "A B" with its length
                ' unchanged.
                Me.STKBIRIMKOD = Replace(IfDBNull(dbReaderSQL("STKBIRIMKOD"), ""), "'", " ")
                Me.STKBIRIMAD = Replace(IfDBNull(dbReaderSQL("STKBIRIMAD"), ""), "'", " ")
                Me.STKBIRIMCARPAN = IfDBNull(dbReaderSQL("STKBIRIMCARPAN"), 0)
                Me.STKBIRIMBOLEN = IfDBNull(dbReaderSQL("STKBIRIMBOLEN"), 0)
            End If
            dbReaderSQL.Close()

            Select_Online = True
            Exit While
        End While
        If (bIsAlreadyOnline = False) Then
            Call StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Writes the current record to the server as an insert or an update, depending on whether the
    ''' code already exists there. Any runtime error jumps to Hata, which shows the error number and
    ''' text; the function then returns False, because it is set to True only after the write
    ''' succeeds.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo Hata

        Dim dbCmdSQL As New SqlClient.SqlCommand
        Dim dbReaderSQL As SqlClient.SqlDataReader
        Dim bIsAlreadyOnline As Boolean, bIsInsert As Boolean, bResult As Boolean
        bResult = False

        ' The local connection must be open even though every statement below runs against the
        ' remote server.
        If (dbConnCE.State <> ConnectionState.Open) Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        bIsAlreadyOnline = False
        If (Not StartDBConn()) Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bIsAlreadyOnline = True
        While (1)
            dbCmdSQL.Connection = dbConn
            dbCmdSQL.Connection = dbConn
            'Kontrol et
            'Online geç, ayni kayit var mi?
            dbCmdSQL.CommandText = "SELECT TOP 1 " & _
                                   "STKBIRIMKOD FROM STKBIRIM  " & _
                                   "WHERE STKBIRIMKOD = @WHEREKOD"
            ' This parameter stays on the command after the check, and the UPDATE branch uses it
            ' for its WHERE clause; the INSERT text ignores it.
            dbCmdSQL.Parameters.Add(New SqlClient.SqlParameter("@WHEREKOD", If(Me.STKBIRIMKOD, "")))
            dbReaderSQL = dbCmdSQL.ExecuteReader
            ' Starts by assuming an insert; a single returned row switches to an update.
            bIsInsert = True
            If (dbReaderSQL.Read = True) Then
                bIsInsert = False
            End If
            ' The reader must be closed before the same connection can run another command.
            dbReaderSQL.Close()
            If (bIsInsert = True) Then
                With dbCmdSQL
                    .CommandText = "INSERT INTO STKBIRIM " & _
                                " (STKBIRIMKOD, STKBIRIMAD,STKBIRIMCARPAN,STKBIRIMBOLEN) " & _
                                "VALUES (@STKBIRIMKOD, @STKBIRIMAD, @STKBIRIMCARPAN, @STKBIRIMBOLEN )"
                    .Parameters.Add(New SqlClient.SqlParameter("@STKBIRIMKOD", Trim(Me.STKBIRIMKOD)))
                    .Parameters.Add(New SqlClient.SqlParameter("@STKBIRIMAD", Trim(Me.STKBIRIMAD)))
                    .Parameters.Add(New SqlClient.SqlParameter("@STKBIRIMCARPAN", Me.STKBIRIMCARPAN))
                    .Parameters.Add(New SqlClient.SqlParameter("@STKBIRIMBOLEN", Me.STKBIRIMBOLEN))
                    .ExecuteNonQuery()
                End With
            Else
                With dbCmdSQL
                    .CommandText = "UPDATE STKBIRIM SET " & _
                                   "STKBIRIMKOD = @STKBIRIMKOD," & _
                                   "STKBIRIMAD = @STKBIRIMAD," & _
                                   "STKBIRIMCARPAN = @STKBIRIMCARPAN," & _
                                   "STKBIRIMBOLEN = @STKBIRIMBOLEN" & _
                                   " WHERE STKBIRIMKOD = @WHEREKOD"
                    .Parameters.Add(New SqlClient.SqlParameter("@STKBIRIMKOD", Trim(Me.STKBIRIMKOD)))
                    .Parameters.Add(New SqlClient.SqlParameter("@STKBIRIMAD", Trim(Me.STKBIRIMAD)))
                    .Parameters.Add(New SqlClient.SqlParameter("@STKBIRIMCARPAN", Me.STKBIRIMCARPAN))
                    .Parameters.Add(New SqlClient.SqlParameter("@STKBIRIMBOLEN", Me.STKBIRIMBOLEN))

                    .ExecuteNonQuery()
                End With
            End If
            UploadToServer = True
            Exit While
        End While
        If (bIsAlreadyOnline = False) Then
            Call StopDBConn()
        End If
        Exit Function
Hata:
        bResult = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' With bOnlyModified False, empties the local table and then copies every server row into it.
    ''' The globals report progress while the copy runs. Returns False with a message when the
    ''' remote connection cannot be opened.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim dbCmdSQL As New SqlClient.SqlCommand
        Dim dbCmdCE As SqlServerCe.SqlCeCommand
        Dim dbReaderSQL As SqlClient.SqlDataReader
        Dim dbReaderCE As SqlServerCe.SqlCeDataReader
        Dim bIsAlreadyOnline As Boolean
        Dim sSearchText As String
        Download_All_FromServer = False
        bIsAlreadyOnline = False
        If (Not StartDBConn()) Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        'Silmeleri yapalım
        If (bOnlyModified = False) Then
            ' Because all local rows are deleted before copying starts, an error partway through
            ' leaves only the rows copied so far.
            dbCmdCE = New SqlServerCe.SqlCeCommand
            dbCmdCE.Connection = dbConnCE
            dbCmdCE.CommandText = "DELETE FROM tbSTKBIRIM"
            dbCmdCE.ExecuteNonQuery()
            dbCmdCE.Dispose()
            dbCmdCE = Nothing
        Else
            'Son guncelleme tarihini bulalim
            dbCmdCE = New SqlServerCe.SqlCeCommand
            dbCmdCE.Connection = dbConnCE
            dbCmdCE.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbSTKBIRIM"
            dbReaderCE = dbCmdCE.ExecuteReader
            If (dbReaderCE.Read) Then
            End If
            dbReaderCE.Close()
            dbReaderCE.Dispose()
            dbCmdCE.Dispose()
            dbCmdCE = Nothing
        End If
        While (1)
            dbCmdSQL.Connection = dbConn

            ' The total goes into glb_ProsesMaxRecord before copying begins, so progress has a
            ' known bound. For example, 250 server rows give a maximum of 250, and the active
            ' count then climbs from 1 to 250.
            dbCmdSQL.CommandText = "SELECT COUNT(*) ToplamKayit FROM STKBIRIM WHERE  1=1 " & sSearchText
            dbReaderSQL = dbCmdSQL.ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If (dbReaderSQL.Read) Then
                glb_ProsesMaxRecord = IfDBNull(dbReaderSQL("ToplamKayit"), 0)
            End If
            dbReaderSQL.Close()
            dbCmdSQL.CommandText = "SELECT STKBIRIMKOD, STKBIRIMAD,STKBIRIMCARPAN,STKBIRIMBOLEN FROM STKBIRIM WHERE 1=1 " & sSearchText & " "
            dbReaderSQL = dbCmdSQL.ExecuteReader
            ' Each server row overwrites this instance's fields, so when the loop ends they hold
            ' the last row's values.
            While (dbReaderSQL.Read)
                Me.STKBIRIMKOD = Replace(IfDBNull(dbReaderSQL("STKBIRIMKOD"), ""), "'", " ")
                Me.STKBIRIMAD = Replace(IfDBNull(dbReaderSQL("STKBIRIMAD"), ""), "'", " ")
                Me.STKBIRIMCARPAN = IfDBNull(dbReaderSQL("STKBIRIMCARPAN"), 0)
                Me.STKBIRIMBOLEN = IfDBNull(dbReaderSQL("STKBIRIMBOLEN"), 0)

                'LOKAL'DE VAR MI?
                dbCmdCE = New SqlServerCe.SqlCeCommand
                ' Deleting before inserting keeps a single local row per code even when the row is
                ' already present locally.
                dbCmdCE.Connection = dbConnCE
                'Ayni kayitlar varsa önce sileriz.
                dbCmdCE.CommandText = "DELETE FROM tbSTKBIRIM WHERE STKBIRIMKOD = @STKBIRIMKOD"
                ' Deletes by the code in the form Insert_Local writes it: trimmed, with
                ' apostrophes replaced.
                dbCmdCE.Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBIRIMKOD", Trim(Me.STKBIRIMKOD)))
                dbCmdCE.ExecuteNonQuery()
                dbCmdCE.Dispose()
                ' Insert_Local writes the fields just loaded, together with the unchanged
                ' bTransfer.
                Call Insert_Local()
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                ' Lets pending window messages run between rows so the interface can repaint and
                ' show the progress counters.
                Application.DoEvents()

            End While
            dbReaderSQL.Close()
            Download_All_FromServer = True
            Exit While
        End While
        If (bIsAlreadyOnline = False) Then
            Call StopDBConn()
        End If
    End Function


    ''' <summary>
    ''' With bNoControl True or the local connection closed, this skips the table check and leaves
    ''' dteEditDate at the Date default.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)
        If (bNoControl = True) Then Exit Sub
        Dim bIsExists As Boolean
        Dim dbCmdCE As New SqlServerCe.SqlCeCommand
        Dim dbReaderCE As SqlServerCe.SqlCeDataReader
        If (dbConnCE.State <> ConnectionState.Open) Then
            Exit Sub
        End If
        bIsExists = False
        dbCmdCE.Connection = dbConnCE
        ' Any row returned here means tbSTKBIRIM already exists.
        dbCmdCE.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKBIRIM'"
        dbReaderCE = dbCmdCE.ExecuteReader
        If (dbReaderCE.Read) Then
            bIsExists = True
        End If
        dbReaderCE.Close()
        dbReaderCE.Dispose()
        dbCmdCE.Dispose()
        If (bIsExists = False) Then
            CreateTable_Local()
        End If
        ' The 1900-01-01 date is set only on this path, after the table check.
        dteEditDate = DateSerial(1900, 1, 1)

    End Sub


End Class
