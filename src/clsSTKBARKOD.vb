''' <summary>
''' Holds one barcode record in public fields and moves it between a local SQL Server CE table,
''' tbSTKBARKOD, and a server table, STKBARKOD, matching rows by the STKBARKOD code. The constructor
''' creates the local table if it is missing; the local insert, update, delete and select methods
''' then work on the shared dbConnCE connection, which must already be open. Select_Online and
''' UploadToServer pull or push a single record over dbConn, opening it through StartDBConn when
''' needed. Download_All_FromServer streams many server rows into the local table, reusing this
''' instance's fields as a per-row buffer and calling Insert_Local for each row.
''' </summary>
Public Class clsSTKBARKOD
    Public STKBARKOD As String
    Public STKBARSTKKOD As String
    ''' <summary>
    ''' Stored in a FLOAT column; every SQL text embeds it through CommaToPoint rather than as a
    ''' parameter.
    ''' </summary>
    Public STKBARKATSAYI As Double
    Public STKBARBOYUT1 As Long
    Public STKBARBOYUT2 As Long
    Public STKBARBOYUT3 As Long
    Public STKBARBOYUT4 As Long
    Public STKBARBOYUT5 As Long
    Public STKBARBRMNO As Long
    Public STKBARTIP As Long
    Public STKBARYAPINO As Long
    Public STKBARFIYTIP As String
    Public STKBARITEMNO As Long
    ''' <summary>
    ''' Written only to the local table; neither UploadToServer nor Download_All_FromServer reads or
    ''' sends it to the server.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Written locally by Insert_Local. During a download it holds the linked tbCHANGE_STKKART edit
    ''' date, which later drives the incremental filter in Download_All_FromServer.
    ''' </summary>
    Public dteEditDate As Date
    Public sFilterX As String


    ''' <summary>
    ''' Builds the local table, with MID as an identity primary key. STKBARKOD has no unique
    ''' constraint, so several local rows can share a code. It fails if the table already exists,
    ''' which is why New checks INFORMATION_SCHEMA.TABLES before calling it.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmdChk As New SqlServerCe.SqlCeCommand, dReader As SqlServerCe.SqlCeDataReader
        With cmdChk
            .Connection = dbConnCE
            ' Column types follow the field types: the Long fields map to INT, STKBARKATSAYI to
            ' FLOAT, and the three text fields to nVARCHAR.
            .CommandText = "CREATE TABLE tbSTKBARKOD(MID INT IDENTITY(1,1) PRIMARY KEY " & _
            ",STKBARKOD nVARCHAR(40)  DEFAULT '' " & _
            ",STKBARSTKKOD nVARCHAR(40)  DEFAULT ''" & _
            ",STKBARKATSAYI FLOAT DEFAULT 0 " & _
            ",STKBARBOYUT1 INT DEFAULT 0 " & _
            ",STKBARBOYUT2 INT DEFAULT 0 " & _
            ",STKBARBOYUT3 INT DEFAULT 0 " & _
            ",STKBARBOYUT4 INT DEFAULT 0 " & _
            ",STKBARBOYUT5 INT DEFAULT 0  " & _
            ",STKBARBRMNO INT DEFAULT 0 " & _
            ",STKBARTIP INT DEFAULT 0 " & _
            ",STKBARYAPINO INT DEFAULT 0 " & _
            ",STKBARFIYTIP nVARCHAR(7)  DEFAULT ''" & _
            ",STKBARITEMNO INT DEFAULT 0 " & _
            ",bTransfer INT DEFAULT 0" & _
            ",dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Appends a new local row from the current field values. It never checks for an existing row
    ''' with the same code, so callers wanting replacement must delete first, as the modified-only
    ''' download does.
    ''' </summary>
    Public Function Insert_Local()
        Dim cmdInsert As New SqlServerCe.SqlCeCommand
        With cmdInsert
            .Connection = dbConnCE
            ' Only the three string fields are bound as parameters. Numbers are concatenated as
            ' literals, for example STKBARBOYUT1 = 12 becomes ",12", and the date goes through
            ' SQLDateTime.
            .CommandText = "INSERT INTO tbSTKBARKOD " & _
            "(STKBARKOD, STKBARSTKKOD,STKBARKATSAYI,STKBARBOYUT1,STKBARBOYUT2,STKBARBOYUT3,STKBARBOYUT4,STKBARBOYUT5, STKBARBRMNO,STKBARTIP,STKBARYAPINO,STKBARFIYTIP,STKBARITEMNO" & _
            ",bTransfer,dteEditDate) " & _
            "VALUES (@STKBARKOD" & _
            ", @STKBARSTKKOD" & _
            "," & (CommaToPoint(Me.STKBARKATSAYI)) & "" & _
            "," & (Me.STKBARBOYUT1) & _
            "," & (Me.STKBARBOYUT2) & _
            "," & (Me.STKBARBOYUT3) & _
            "," & (Me.STKBARBOYUT4) & _
            "," & (Me.STKBARBOYUT5) & _
            ", " & (Me.STKBARBRMNO) & _
            "," & (Me.STKBARTIP) & _
            "," & (Me.STKBARYAPINO) & _
            ",@STKBARFIYTIP" & _
            "," & (Me.STKBARITEMNO) & _
            "," & (Me.bTransfer) & _
            "," & (SQLDateTime(Me.dteEditDate)) & _
            ")"
            ' Text values are trimmed before storing, so " ABC " is saved as "ABC"; a Nothing
            ' field is converted by Trim to an empty string.
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBARKOD", Trim(Me.STKBARKOD)))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBARSTKKOD", Trim(Me.STKBARSTKKOD)))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBARFIYTIP", Trim(Me.STKBARFIYTIP)))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Rewrites every data column of the rows whose code matches. dteEditDate is not in the SET
    ''' list, so a local update keeps the stored edit date.
    ''' </summary>
    Public Function Update_Local()
        Dim cmdInsert As New SqlServerCe.SqlCeCommand
        With cmdInsert
            .Connection = dbConnCE
            .CommandText = "UPDATE tbSTKBARKOD SET " & _
            "STKBARKOD = @STKBARKOD" & _
            ",STKBARSTKKOD = @STKBARSTKKOD" & _
            ",STKBARKATSAYI = " & (CommaToPoint(Me.STKBARKATSAYI)) & _
            ",STKBARBOYUT1 = " & (Me.STKBARBOYUT1) & _
            ",STKBARBOYUT2 = " & (Me.STKBARBOYUT2) & _
            ",STKBARBOYUT3 = " & (Me.STKBARBOYUT3) & _
            ",STKBARBOYUT4 = " & (Me.STKBARBOYUT4) & _
            ",STKBARBOYUT5 = " & (Me.STKBARBOYUT5) & _
            ",STKBARBRMNO = " & (Me.STKBARBRMNO) & _
            ",STKBARTIP = " & (Me.STKBARTIP) & _
            ",STKBARYAPINO = " & (Me.STKBARYAPINO) & _
            ",STKBARFIYTIP = @STKBARFIYTIP" & _
            ",STKBARITEMNO = " & (Me.STKBARITEMNO) & _
            " ,bTransfer = " & (Me.bTransfer) & _
            " WHERE STKBARKOD = @WHERE_STKBARKOD"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBARKOD", Trim(Me.STKBARKOD)))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBARSTKKOD", Trim(Me.STKBARSTKKOD)))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBARFIYTIP", Trim(Me.STKBARFIYTIP)))
            ' The WHERE value is the untrimmed code, with Nothing replaced by an empty string,
            ' while SET stores the trimmed code. A row is found only when its stored text equals
            ' the field exactly.
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@WHERE_STKBARKOD", If(Me.STKBARKOD, "")))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Removes every local row carrying this code, since the code is not a unique key.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmdInsert As New SqlServerCe.SqlCeCommand
        With cmdInsert
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSTKBARKOD WHERE STKBARKOD = @STKBARKOD"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBARKOD", If(Me.STKBARKOD, "")))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Loads the first local row with this code into the fields. It returns False only when
    ''' dbConnCE is closed. Otherwise it returns True whether or not a row was found, leaving the
    ''' fields unchanged when nothing matched.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmdChk As New SqlServerCe.SqlCeCommand, dReader As SqlServerCe.SqlCeDataReader
        Dim bDurum As Boolean = False
        If dbConnCE.State <> ConnectionState.Open Then Exit Function
        With cmdChk
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbSTKBARKOD WHERE STKBARKOD = @STKBARKOD"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBARKOD", If(Me.STKBARKOD, "")))
            dReader = .ExecuteReader
            ' Values are assigned straight from the reader, relying on the column defaults set in
            ' CreateTable_Local to keep them non-null. dteEditDate is not read back.
            If dReader.Read = True Then
                Me.STKBARKOD = dReader.Item("STKBARKOD")
                Me.STKBARSTKKOD = dReader.Item("STKBARSTKKOD")
                Me.STKBARKATSAYI = dReader.Item("STKBARKATSAYI")
                Me.STKBARBOYUT1 = dReader.Item("STKBARBOYUT1")
                Me.STKBARBOYUT2 = dReader.Item("STKBARBOYUT2")
                Me.STKBARBOYUT3 = dReader.Item("STKBARBOYUT3")
                Me.STKBARBOYUT4 = dReader.Item("STKBARBOYUT4")
                Me.STKBARBOYUT5 = dReader.Item("STKBARBOYUT5")
                Me.STKBARBRMNO = dReader.Item("STKBARBRMNO")
                Me.STKBARTIP = dReader.Item("STKBARTIP")
                Me.STKBARYAPINO = dReader.Item("STKBARYAPINO")
                Me.STKBARFIYTIP = dReader.Item("STKBARFIYTIP")
                Me.STKBARITEMNO = dReader.Item("STKBARITEMNO")
                Me.bTransfer = dReader.Item("bTransfer")
            End If
            dReader.Close()
            dReader.Dispose()
            .Dispose()
        End With
        Select_Local = True
    End Function
    ''' <summary>
    ''' Fetches one record from the server by code and overwrites the fields. It returns True once
    ''' the query ran, even if no row matched, and False when no server connection could be made.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmdInsert As New SqlClient.SqlCommand
        Dim dReader As SqlClient.SqlDataReader
        Dim bDurum As Boolean = False
        Dim bOpenConnection As Boolean

        ' bOpenConnection records whether the connection was already open. Only a connection
        ' opened here is closed again at the end, so a caller's open connection stays usable.
        If dbConn.State <> ConnectionState.Open Then
            bOpenConnection = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bOpenConnection = True
        End If
        With cmdInsert
            .Connection = dbConn
            .CommandText = "SELECT STKBARKOD, STKBARSTKKOD,STKBARKATSAYI,STKBARBOYUT1,STKBARBOYUT2,STKBARBOYUT3,STKBARBOYUT4,STKBARBOYUT5, STKBARBRMNO,STKBARTIP,STKBARYAPINO,STKBARFIYTIP,STKBARITEMNO,dteEditDate" & _
                           " FROM STKBARKOD" & _
                            " WHERE STKBARKOD = @STKBARKOD"
            .Parameters.Add(New SqlClient.SqlParameter("@STKBARKOD", If(Me.STKBARKOD, "")))

            dReader = .ExecuteReader
            If dReader.Read = True Then

                ' Null columns become empty strings or zero through IfDBNull, and apostrophes in
                ' text are replaced with spaces, so "A'B" is stored as "A B".
                Me.STKBARKOD = Replace(IfDBNull(dReader.Item("STKBARKOD"), ""), "'", " ")
                Me.STKBARSTKKOD = Replace(IfDBNull(dReader.Item("STKBARSTKKOD"), ""), "'", " ")
                Me.STKBARKATSAYI = IfDBNull(dReader.Item("STKBARKATSAYI"), 0)
                Me.STKBARBOYUT1 = IfDBNull(dReader.Item("STKBARBOYUT1"), 0)
                Me.STKBARBOYUT2 = IfDBNull(dReader.Item("STKBARBOYUT2"), 0)
                Me.STKBARBOYUT3 = IfDBNull(dReader.Item("STKBARBOYUT3"), 0)
                Me.STKBARBOYUT4 = IfDBNull(dReader.Item("STKBARBOYUT4"), 0)
                Me.STKBARBOYUT5 = IfDBNull(dReader.Item("STKBARBOYUT5"), 0)
                Me.STKBARBRMNO = IfDBNull(dReader.Item("STKBARBRMNO"), 0)
                Me.STKBARTIP = IfDBNull(dReader.Item("STKBARTIP"), 0)
                Me.STKBARYAPINO = IfDBNull(dReader.Item("STKBARYAPINO"), 0)
                Me.STKBARFIYTIP = Replace(IfDBNull(dReader.Item("STKBARFIYTIP"), ""), "'", " ")
                Me.STKBARITEMNO = IfDBNull(dReader.Item("STKBARITEMNO"), 0)

            End If
            dReader.Close()
            bDurum = True
        End With
        If bOpenConnection = False Then StopDBConn()

        Select_Online = bDurum
    End Function
    ''' <summary>
    ''' Pushes the current record to the server as an upsert. A probe query decides between INSERT
    ''' and UPDATE. The local connection must be open even though only the server is written.
    ''' </summary>
    Function UploadToServer() As Boolean

        ' Any runtime error jumps to Err_Renang, which shows the error number and text and returns
        ' False. The Return True before the label keeps the success path from reaching the
        ' handler.
        On Error GoTo Err_Renang


        Dim bOpenConnection As Boolean
        Dim cmdInsert As New SqlClient.SqlCommand, dReader As SqlClient.SqlDataReader
        Dim bInsert As Boolean

        UploadToServer = False

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bOpenConnection = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bOpenConnection = True
        End If

        With cmdInsert
            .Connection = dbConn
            .Connection = dbConn
            ' The probe only needs to know whether any server row has this code, so TOP 1 and a
            ' single column are enough.
            .CommandText = "SELECT TOP 1 " & _
                        "STKBARKOD" & _
                           " FROM STKBARKOD " & _
                            " WHERE STKBARKOD = @STKBARKOD"
            .Parameters.Add(New SqlClient.SqlParameter("@STKBARKOD", If(Me.STKBARKOD, "")))
            dReader = .ExecuteReader
            bInsert = True
            If dReader.Read = True Then
                bInsert = False
            End If
            ' The reader must be closed before the same command and connection run the INSERT or
            ' UPDATE below.
            dReader.Close()

            If bInsert = True Then
                With cmdInsert
                    ' The command object is reused, so the probe's parameter is cleared before the
                    ' new statement binds its own set.
                    .Parameters.Clear()
                    ' The server insert leaves out bTransfer and dteEditDate, so those server
                    ' columns take whatever defaults the server table defines.
                    .CommandText = "INSERT INTO STKBARKOD " & _
               "(STKBARKOD, STKBARSTKKOD,STKBARKATSAYI,STKBARBOYUT1,STKBARBOYUT2,STKBARBOYUT3,STKBARBOYUT4,STKBARBOYUT5, STKBARBRMNO,STKBARTIP,STKBARYAPINO,STKBARFIYTIP,STKBARITEMNO" & _
               ") " & _
               "VALUES (@STKBARKOD" & _
               ", @STKBARSTKKOD" & _
               "," & (CommaToPoint(Me.STKBARKATSAYI)) & "" & _
               "," & (Me.STKBARBOYUT1) & _
               "," & (Me.STKBARBOYUT2) & _
               "," & (Me.STKBARBOYUT3) & _
               "," & (Me.STKBARBOYUT4) & _
               "," & (Me.STKBARBOYUT5) & _
               ", " & (Me.STKBARBRMNO) & _
               "," & (Me.STKBARTIP) & _
               "," & (Me.STKBARYAPINO) & _
               ",@STKBARFIYTIP" & _
               "," & (Me.STKBARITEMNO) & _
               " )"
                    .Parameters.Add(New SqlClient.SqlParameter("@STKBARKOD", Trim(Me.STKBARKOD)))
                    .Parameters.Add(New SqlClient.SqlParameter("@STKBARSTKKOD", Trim(Me.STKBARSTKKOD)))
                    .Parameters.Add(New SqlClient.SqlParameter("@STKBARFIYTIP", Trim(Me.STKBARFIYTIP)))
                    .ExecuteNonQuery()
                End With
            Else
                With cmdInsert
                    .Parameters.Clear()
                    ' Like Update_Local, this matches on the untrimmed code and writes the trimmed
                    ' one.
                    .CommandText = "UPDATE STKBARKOD SET " & _
               "STKBARKOD = @STKBARKOD" & _
               ",STKBARSTKKOD = @STKBARSTKKOD" & _
               ",STKBARKATSAYI = " & (CommaToPoint(Me.STKBARKATSAYI)) & _
               ",STKBARBOYUT1 = " & (Me.STKBARBOYUT1) & _
               ",STKBARBOYUT2 = " & (Me.STKBARBOYUT2) & _
               ",STKBARBOYUT3 = " & (Me.STKBARBOYUT3) & _
               ",STKBARBOYUT4 = " & (Me.STKBARBOYUT4) & _
               ",STKBARBOYUT5 = " & (Me.STKBARBOYUT5) & _
               ",STKBARBRMNO = " & (Me.STKBARBRMNO) & _
               ",STKBARTIP = " & (Me.STKBARTIP) & _
               ",STKBARYAPINO = " & (Me.STKBARYAPINO) & _
               ",STKBARFIYTIP = @STKBARFIYTIP" & _
               ",STKBARITEMNO = " & (Me.STKBARITEMNO) & _
               " WHERE STKBARKOD = @WHERE_STKBARKOD"
                    .Parameters.Add(New SqlClient.SqlParameter("@STKBARKOD", Trim(Me.STKBARKOD)))
                    .Parameters.Add(New SqlClient.SqlParameter("@STKBARSTKKOD", Trim(Me.STKBARSTKKOD)))
                    .Parameters.Add(New SqlClient.SqlParameter("@STKBARFIYTIP", Trim(Me.STKBARFIYTIP)))
                    .Parameters.Add(New SqlClient.SqlParameter("@WHERE_STKBARKOD", If(Me.STKBARKOD, "")))
                    .ExecuteNonQuery()
                End With
            End If

        End With

        If bOpenConnection = False Then
            StopDBConn()
        End If
        Return True
Err_Renang:
        ' Assigning Nothing to the Boolean result makes it False.
        UploadToServer = Nothing

        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

    End Function

    ''' <summary>
    ''' Copies server barcode rows into the local table. By default every row is copied, or, with
    ''' bKaldigiYerdenDevanEt, only rows whose code sorts after the highest local code. With
    ''' bOnlyModified, only rows whose linked change date is at or after the newest local
    ''' dteEditDate are copied, and each of them replaces its local copy.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        Dim cmdSelect As New SqlClient.SqlCommand
        Dim cmdLocal As SqlServerCe.SqlCeCommand
        Dim bOpenConnection As Boolean = False

        Dim sFilterEDT As String

        ' StartDBConn is called unconditionally, and the connection it opens is closed at the end.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        If bOnlyModified = False Then
            cmdLocal = New SqlServerCe.SqlCeCommand
            cmdLocal.Connection = dbConnCE
            Dim dReLocal As SqlServerCe.SqlCeDataReader
            ' Resume mode: the local maximum code becomes a lower bound, and because the full
            ' download is ordered by code, rows already copied before an interruption are skipped.
            If bKaldigiYerdenDevanEt = True Then

                cmdLocal.CommandText = "SELECT MAX(STKBARKOD) as MAX_STKBARKOD FROM tbSTKBARKOD WHERE 1=1 "
                dReLocal = cmdLocal.ExecuteReader
                ' MAX over a table always returns one row, NULL when the table is empty, so Read
                ' succeeds and IfDBNull supplies the fallback.
                If dReLocal.Read Then
                    sFilterEDT = "AND STKBARKOD.STKBARKOD > @MAX_STKBARKOD"
                    cmdSelect.Parameters.Add(New SqlClient.SqlParameter("@MAX_STKBARKOD", IfDBNull(dReLocal.Item("MAX_STKBARKOD"), "")))
                End If
                dReLocal.Close()
                dReLocal.Dispose()
            End If
            cmdLocal.Dispose()
        Else

            cmdLocal = New SqlServerCe.SqlCeCommand
            cmdLocal.Connection = dbConnCE
            Dim dReLocal As SqlServerCe.SqlCeDataReader

            ' The newest local edit date marks how far earlier incremental downloads have got,
            ' because downloaded rows store the tbCHANGE_STKKART date in dteEditDate.
            cmdLocal.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbSTKBARKOD"
            dReLocal = cmdLocal.ExecuteReader
            If dReLocal.Read Then
                ' The filter uses >= so that server changes sharing the last seen timestamp are
                ' fetched again. The delete-before-insert in the loop keeps those repeats from
                ' doubling local rows. An empty local table falls back to the #12/30/1899#
                ' literal, which then selects every changed row.
                sFilterEDT = " AND dteEditDate >= " & SQLDateTime(IfDBNull(dReLocal.Item("MAX_EDITDATE"), #12/30/1899#)) & ""
            End If
            dReLocal.Close()
            cmdLocal.Dispose()
        End If


        With cmdSelect
            .Connection = dbConn
            ' The count uses the same join and filter as the data query, so glb_ProsesMaxRecord
            ' matches the rows the loop will read. The resume parameter was added to cmdSelect
            ' earlier, so it serves both queries. In the modified branch, however, the count uses
            ' an INNER join and the full branch a LEFT join, so in full mode the count covers only
            ' barcodes that have a change row.
            .CommandText = "SELECT COUNT(*) ToplamKayit " & _
                                 " FROM STKBARKOD INNER JOIN " & _
                                " tbCHANGE_STKKART ON tbCHANGE_STKKART.STKKOD =STKBARKOD.STKBARSTKKOD " & _
                                "WHERE 1=1 " & sFilterEDT & ""

            glb_ProsesMaxRecord = IfDBNull(.ExecuteScalar(), 0)
            glb_ProsesActiveRecord = 0
            ' The modified-only query uses an INNER JOIN and orders by change date, so only
            ' barcodes whose stock code has a change row are returned, oldest change first.
            If bOnlyModified = True Then
                .CommandText = "SELECT STKBARKOD.STKBARKOD, STKBARKOD.STKBARSTKKOD,STKBARKOD.STKBARKATSAYI,STKBARKOD.STKBARBOYUT1,STKBARKOD.STKBARBOYUT2,STKBARKOD.STKBARBOYUT3,STKBARKOD.STKBARBOYUT4,STKBARKOD.STKBARBOYUT5, STKBARKOD.STKBARBRMNO,STKBARKOD.STKBARTIP,STKBARKOD.STKBARYAPINO,STKBARKOD.STKBARFIYTIP,STKBARKOD.STKBARITEMNO" & _
                               "  ,tbCHANGE_STKKART.dteEditDate" & _
                               " FROM STKBARKOD" & _
                               " INNER JOIN " & _
                                " tbCHANGE_STKKART ON tbCHANGE_STKKART.STKKOD =STKBARKOD.STKBARSTKKOD " & _
                               "WHERE 1=1 " & _
                               sFilterEDT & " " & _
                               " ORDER BY tbCHANGE_STKKART.dteEditDate,STKBARKOD.STKBARKOD "

            Else
                ' The full query uses a LEFT JOIN, so barcodes with no change row are still
                ' returned, with ISNULL supplying a 1900 date. Ordering by code is what makes
                ' resume mode's maximum-code bound valid.
                .CommandText = "SELECT STKBARKOD.STKBARKOD, STKBARKOD.STKBARSTKKOD,STKBARKOD.STKBARKATSAYI,STKBARKOD.STKBARBOYUT1,STKBARKOD.STKBARBOYUT2,STKBARKOD.STKBARBOYUT3,STKBARKOD.STKBARBOYUT4,STKBARKOD.STKBARBOYUT5, " & _
                " STKBARKOD.STKBARBRMNO,STKBARKOD.STKBARTIP,STKBARKOD.STKBARYAPINO,STKBARKOD.STKBARFIYTIP,STKBARKOD.STKBARITEMNO,ISNULL(tbCHANGE_STKKART.dteEditDate, CONVERT(datetime, '1900.01.01', 102)) as dteEditDate " & _
                " FROM STKBARKOD LEFT OUTER JOIN " & _
                " tbCHANGE_STKKART ON tbCHANGE_STKKART.STKKOD =STKBARKOD.STKBARSTKKOD " & _
                "WHERE 1=1 " & _
                        sFilterEDT & " " & _
                        " ORDER BY STKBARKOD.STKBARKOD"

            End If

            Dim dReader As SqlClient.SqlDataReader
            dReader = .ExecuteReader

            ' Each row overwrites this instance's fields and is then written by Insert_Local.
            ' After the loop the fields hold the last row read.
            While dReader.Read
                ' glb_ProsesActiveRecord counts up toward glb_ProsesMaxRecord, for example 40 of
                ' 120 after forty rows, so other code can show progress.
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                STKBARKOD = Replace(IfDBNull(dReader.Item("STKBARKOD"), ""), "'", " ")
                STKBARSTKKOD = Replace(IfDBNull(dReader.Item("STKBARSTKKOD"), ""), "'", " ")
                STKBARKATSAYI = IfDBNull(dReader.Item("STKBARKATSAYI"), 0)
                STKBARBOYUT1 = IfDBNull(dReader.Item("STKBARBOYUT1"), 0)
                STKBARBOYUT2 = IfDBNull(dReader.Item("STKBARBOYUT2"), 0)
                STKBARBOYUT3 = IfDBNull(dReader.Item("STKBARBOYUT3"), 0)
                STKBARBOYUT4 = IfDBNull(dReader.Item("STKBARBOYUT4"), 0)
                STKBARBOYUT5 = IfDBNull(dReader.Item("STKBARBOYUT5"), 0)
                STKBARBRMNO = IfDBNull(dReader.Item("STKBARBRMNO"), 0)
                STKBARTIP = IfDBNull(dReader.Item("STKBARTIP"), 0)
                STKBARYAPINO = IfDBNull(dReader.Item("STKBARYAPINO"), 0)
                STKBARFIYTIP = Replace(IfDBNull(dReader.Item("STKBARFIYTIP"), ""), "'", " ")
                STKBARITEMNO = IfDBNull(dReader.Item("STKBARITEMNO"), 0)
                dteEditDate = IfDBNull(dReader.Item("dteEditDate"), #1/1/1900#)

                ' In modified mode, any local rows with this code are removed before the insert,
                ' turning the insert into a replacement. Full mode only appends.
                If bOnlyModified = True Then
                    cmdLocal = New SqlServerCe.SqlCeCommand
                    cmdLocal.Connection = dbConnCE
                    cmdLocal.CommandText = "DELETE FROM tbSTKBARKOD WHERE STKBARKOD =@STKBARKOD"
                    cmdLocal.Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBARKOD", IfDBNull(dReader.Item("STKBARKOD"), "")))
                    cmdLocal.ExecuteNonQuery()
                    cmdLocal.Dispose()
                End If

                Me.Insert_Local()

                ' Lets the message loop run between rows so the UI stays responsive during a long
                ' download.
                Application.DoEvents()
            End While

            dReader.Close()
            Download_All_FromServer = True
        End With

        If bOpenConnection = False Then StopDBConn()
    End Function

    ''' <summary>
    ''' Sets default field values. Unless bNoControl is True, it also creates the local table when
    ''' dbConnCE is open and the table is missing. With bNoControl, or when the connection is
    ''' closed, no database work happens.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)

        Me.STKBARKOD = ""
        Me.STKBARSTKKOD = ""
        Me.STKBARKATSAYI = 0
        Me.STKBARBOYUT1 = 0
        Me.STKBARBOYUT2 = 0
        Me.STKBARBOYUT3 = 0
        Me.STKBARBOYUT4 = 0
        Me.STKBARBOYUT5 = 0
        Me.STKBARBRMNO = 0
        Me.STKBARTIP = 0
        Me.STKBARYAPINO = 0
        Me.STKBARFIYTIP = ""
        Me.STKBARITEMNO = 0
        Me.dteEditDate = #1/1/1900#

        If bNoControl = True Then
            Exit Sub
        Else
            If dbConnCE.State <> ConnectionState.Open Then
                Exit Sub
            End If

            Dim cmdChk As New SqlServerCe.SqlCeCommand, dReader As SqlServerCe.SqlCeDataReader
            Dim bTableExits As Boolean = False
            With cmdChk
                .Connection = dbConnCE
                ' The existence check looks the table up by name in INFORMATION_SCHEMA.TABLES; any
                ' returned row means the table exists.
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKBARKOD'"
                dReader = .ExecuteReader
                If dReader.Read = True Then
                    bTableExits = True
                End If
                dReader.Close()
                dReader.Dispose()
                .Dispose()
            End With
            If bTableExits = False Then
                Me.CreateTable_Local()
            End If


            Me.dteEditDate = #1/1/1900#
        End If
    End Sub
    ''' <summary>
    ''' Drops the local table only after confirming it exists, so calling this on a database without
    ''' the table does nothing instead of raising an error. It also does nothing when dbConnCE is
    ''' closed.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim cmdChk As New SqlServerCe.SqlCeCommand, dReader As SqlServerCe.SqlCeDataReader
        Dim bTableExits As Boolean = False
        With cmdChk
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKBARKOD'"
            dReader = .ExecuteReader
            If dReader.Read = True Then
                bTableExits = True
            End If
            dReader.Close()
            dReader.Dispose()
            .Dispose()
        End With
        If bTableExits = True Then
            cmdChk = New SqlServerCe.SqlCeCommand
            With cmdChk
                .Connection = dbConnCE
                .CommandText = "DROP TABLE tbSTKBARKOD"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If

    End Sub
End Class
