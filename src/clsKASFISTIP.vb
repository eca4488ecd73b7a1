''' <summary>
''' Represents one KASFISTIP record as public fields and moves it between a local SQL Server Compact
''' table (tbKASFISTIP) and a remote SQL Server table (KASFISTIP), always matching rows by KASFTNO.
''' The constructor resets the fields and creates the local table if it is missing, so the other
''' local methods can assume it exists. Select and upload methods work on the single record held in
''' the fields. Download_All_FromServer instead reuses those same fields as a cursor: it loads each
''' remote row into them and calls Insert_Local, all inside the shared trnLocal transaction. Each
''' remote method remembers whether dbConn was already open and closes it afterwards only if it
''' opened it.
''' </summary>
Public Class clsKASFISTIP

    ''' <summary>
    ''' Long fields map to INT columns and String fields to nVARCHAR columns of the same name in
    ''' both tables.
    ''' </summary>
    Public KASFTMODUL As Long
    Public KASFTNO As Long
    Public KASFTKOD As String
    Public KASFTACIKLAMA As String
    Public KASFTONAY As Long
    Public KASFTEVRAKNO As Long
    Public KASFTDIZDOS As String
    Public KASFTKARFTNO As Long
    Public KASFTCARFTNO As Long
    Public KASFTMUHFTNO As Long
    Public KASFTMUHGRUP As String
    ''' <summary>
    ''' Only the local table has this column. The remote SELECT, INSERT and UPDATE statements leave
    ''' it out.
    ''' </summary>
    Public bTransfer As Long

    Public dteEditDate As Date

    ''' <summary>
    ''' Set only while Download_All_FromServer runs and reset to Nothing afterwards. At any other
    ''' time Insert_Local attaches Nothing, so its insert runs outside any transaction.
    ''' </summary>
    Private trnLocal As SqlServerCe.SqlCeTransaction

    ''' <summary>
    ''' Runs a CREATE TABLE with no existence check. The constructor calls it only after
    ''' INFORMATION_SCHEMA shows the table is absent.
    ''' </summary>
    Function CreateTable_Local()
        Dim ChkCmd As New SqlServerCe.SqlCeCommand
        With ChkCmd
            .Connection = dbConnCE
            ' MID is the identity key. KASFTNO has no unique constraint, so several local rows can
            ' share one KASFTNO.
            .CommandText = "CREATE TABLE tbKASFISTIP" _
                           & "(MID INT IDENTITY(1,1) PRIMARY KEY " _
                                 & ",KASFTMODUL INT DEFAULT 0  " _
                                 & ",KASFTNO INT DEFAULT 0 " _
                                 & ",KASFTKOD nVARCHAR(40)  DEFAULT ''" _
                                 & ",KASFTACIKLAMA nVARCHAR(80)  DEFAULT ''" _
                                 & ",KASFTONAY INT DEFAULT 0 " _
                                 & ",KASFTEVRAKNO INT DEFAULT 0 " _
                                 & ",KASFTDIZDOS nVARCHAR(40)  DEFAULT ''" _
                                 & ",KASFTKARFTNO INT DEFAULT 0  " _
                                 & ",KASFTCARFTNO INT DEFAULT 0 " _
                                 & ",KASFTMUHFTNO INT DEFAULT 0 " _
                                 & ",KASFTMUHGRUP nVARCHAR(40)  DEFAULT ''" _
                                 & ",bTransfer INT DEFAULT 0" _
                                 & ",dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Builds the statement by concatenating the numeric fields and binding the four string fields
    ''' as parameters. For example, KASFTNO = 15 puts the literal 15 in the VALUES list. Quotes in
    ''' text therefore cannot break the SQL. dteEditDate is not listed, so it gets the column
    ''' default.
    ''' </summary>
    Function Insert_Local()
        Dim ChkCmd As New SqlServerCe.SqlCeCommand
        With ChkCmd
            .Connection = dbConnCE
            ' During a download this joins the insert to the open transaction, so all inserted
            ' rows commit or roll back with the preceding DELETE.
            .Transaction = trnLocal
            .CommandText = "INSERT INTO tbKASFISTIP (KASFTMODUL, KASFTNO," _
                             & "KASFTKOD,KASFTACIKLAMA,KASFTONAY,KASFTEVRAKNO,KASFTDIZDOS,KASFTKARFTNO, " _
                             & "KASFTCARFTNO,KASFTMUHFTNO,KASFTMUHGRUP,bTransfer) VALUES (" _
                             & KASFTMODUL & ", " & KASFTNO & ",@KASFTKOD,@KASFTACIKLAMA," & KASFTONAY & "," _
                             & KASFTEVRAKNO & ",@KASFTDIZDOS," & KASFTKARFTNO & ", " & KASFTCARFTNO & "," _
                             & KASFTMUHFTNO & ",@KASFTMUHGRUP," & bTransfer & ")"
            ' Strings are trimmed on every write. Leading and trailing spaces never reach the
            ' table.
            .Parameters.AddWithValue("@KASFTKOD", Trim(KASFTKOD))
            .Parameters.AddWithValue("@KASFTACIKLAMA", Trim(KASFTACIKLAMA))
            .Parameters.AddWithValue("@KASFTDIZDOS", Trim(KASFTDIZDOS))
            .Parameters.AddWithValue("@KASFTMUHGRUP", Trim(KASFTMUHGRUP))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Rewrites every local row whose KASFTNO equals the field, including KASFTNO itself, which is
    ''' set to the value it already has.
    ''' </summary>
    Function Update_Local()
        Dim ChkCmd As New SqlServerCe.SqlCeCommand
        With ChkCmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbKASFISTIP SET KASFTMODUL = " & KASFTMODUL & ",KASFTNO = " & KASFTNO _
                             & ",KASFTKOD = @KASFTKOD" _
                             & ",KASFTACIKLAMA = @KASFTACIKLAMA" _
                             & ",KASFTONAY = " & KASFTONAY & ",KASFTEVRAKNO = " & KASFTEVRAKNO _
                             & ",KASFTDIZDOS = @KASFTDIZDOS" _
                             & ",KASFTKARFTNO = " & KASFTKARFTNO & ",KASFTCARFTNO = " & KASFTCARFTNO _
                             & ",KASFTMUHFTNO = " & KASFTMUHFTNO _
                             & ",KASFTMUHGRUP = @KASFTMUHGRUP ,bTransfer = " & bTransfer & " WHERE KASFTNO = " & KASFTNO
            .Parameters.AddWithValue("@KASFTKOD", Trim(KASFTKOD))
            .Parameters.AddWithValue("@KASFTACIKLAMA", Trim(KASFTACIKLAMA))
            .Parameters.AddWithValue("@KASFTDIZDOS", Trim(KASFTDIZDOS))
            .Parameters.AddWithValue("@KASFTMUHGRUP", Trim(KASFTMUHGRUP))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row with this KASFTNO, not just one.
    ''' </summary>
    Sub Delete_Local()
        Dim ChkCmd As New SqlServerCe.SqlCeCommand
        With ChkCmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbKASFISTIP WHERE KASFTNO = " & KASFTNO
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is not open. It returns True after the query
    ''' even when no row matched; in that case the fields keep their previous values.
    ''' </summary>
    Function Select_Local() As Boolean
        Dim ChkCmd As New SqlServerCe.SqlCeCommand
        Dim ChkRd As SqlServerCe.SqlCeDataReader

        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then Exit Function
        With ChkCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbKASFISTIP WHERE KASFTNO = " & KASFTNO
            ChkRd = .ExecuteReader
            ' Only the first matching row is read. Any other rows with the same KASFTNO are
            ' ignored.
            If ChkRd.Read Then
                KASFTMODUL = ChkRd.Item("KASFTMODUL")
                KASFTNO = ChkRd.Item("KASFTNO")
                KASFTKOD = ChkRd.Item("KASFTKOD")
                KASFTACIKLAMA = ChkRd.Item("KASFTACIKLAMA")
                KASFTONAY = ChkRd.Item("KASFTONAY")
                KASFTEVRAKNO = ChkRd.Item("KASFTEVRAKNO")
                KASFTDIZDOS = ChkRd.Item("KASFTDIZDOS")
                KASFTKARFTNO = ChkRd.Item("KASFTKARFTNO")
                KASFTCARFTNO = ChkRd.Item("KASFTCARFTNO")
                KASFTMUHFTNO = ChkRd.Item("KASFTMUHFTNO")
                KASFTMUHGRUP = ChkRd.Item("KASFTMUHGRUP")
                bTransfer = ChkRd.Item("bTransfer")

            End If
            ChkRd.Close()
            ChkRd.Dispose()
            .Dispose()

            Select_Local = True
        End With

    End Function

    ''' <summary>
    ''' Loads the remote row for the current KASFTNO into the fields. bTransfer is left untouched
    ''' because the remote query does not return it.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim ChkCmd As New SqlClient.SqlCommand
        Dim ChkRd As SqlClient.SqlDataReader

        Select_Online = False
        Dim bWasOpen As Boolean = False
        ' Recorded before StartDBConn so the Finally block closes the connection only if this call
        ' opened it.
        bWasOpen = dbConn IsNot Nothing AndAlso dbConn.State = ConnectionState.Open
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        With ChkCmd
            .Connection = dbConn
            .CommandText = "SELECT KASFTMODUL, KASFTNO," _
                             & "KASFTKOD,KASFTACIKLAMA,KASFTONAY,KASFTEVRAKNO,KASFTDIZDOS,KASFTKARFTNO, " _
                             & "KASFTCARFTNO,KASFTMUHFTNO,KASFTMUHGRUP FROM KASFISTIP WHERE KASFTNO = " & KASFTNO
            Try
            ChkRd = .ExecuteReader
            If ChkRd.Read Then
                KASFTMODUL = IfDBNull(ChkRd.Item("KASFTMODUL"), 0)
                KASFTNO = IfDBNull(ChkRd.Item("KASFTNO"), 0)
                ' NULL becomes an empty string, and each single quote becomes a space. For
                ' example, "a'b" is stored as "a b".
                KASFTKOD = Replace(IfDBNull(ChkRd.Item("KASFTKOD"), ""), "'", " ")
                KASFTACIKLAMA = Replace(IfDBNull(ChkRd.Item("KASFTACIKLAMA"), ""), "'", " ")
                KASFTONAY = IfDBNull(ChkRd.Item("KASFTONAY"), 0)
                KASFTEVRAKNO = IfDBNull(ChkRd.Item("KASFTEVRAKNO"), 0)
                KASFTDIZDOS = Replace(IfDBNull(ChkRd.Item("KASFTDIZDOS"), ""), "'", " ")
                KASFTKARFTNO = IfDBNull(ChkRd.Item("KASFTKARFTNO"), 0)
                KASFTCARFTNO = IfDBNull(ChkRd.Item("KASFTCARFTNO"), 0)
                KASFTMUHFTNO = IfDBNull(ChkRd.Item("KASFTMUHFTNO"), 0)
                KASFTMUHGRUP = Replace(IfDBNull(ChkRd.Item("KASFTMUHGRUP"), ""), "'", " ")

            End If
            ChkRd.Close()

            Select_Online = True
            Finally
            ' Finally has no Catch, so a query exception still reaches the caller after the reader
            ' and connection are cleaned up. Select_Online stays False in that case.
            If ChkRd IsNot Nothing AndAlso Not ChkRd.IsClosed Then ChkRd.Close()
            If Not bWasOpen Then 'İşlem öncesi açık değilse kapat
                StopDBConn()
            End If
            End Try

        End With

    End Function

    ''' <summary>
    ''' Upserts the current record to the server. It first checks whether a row with this KASFTNO
    ''' exists, then runs either an INSERT or an UPDATE. Any runtime error jumps to hTAta.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo hTAta
        Dim ChkCmd As New SqlClient.SqlCommand
        Dim ChkRd As SqlClient.SqlDataReader

        Dim bRecordNew As Boolean

        UploadToServer = False
        ' The local connection is checked even though only the remote one is used below. Without
        ' it the upload stops with a message.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        Dim bWasOpen As Boolean = False
        bWasOpen = dbConn IsNot Nothing AndAlso dbConn.State = ConnectionState.Open
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        ChkCmd.Connection = dbConn
        ChkCmd.Connection = dbConn
        ' TOP 1 is enough because only the existence of a row matters, not how many rows share the
        ' KASFTNO.
        ChkCmd.CommandText = "SELECT TOP 1 KASFTMODUL FROM KASFISTIP " _
                                    & " WHERE KASFTNO = " & KASFTNO
        ChkRd = ChkCmd.ExecuteReader
        bRecordNew = True
        If ChkRd.Read Then
            bRecordNew = False
        End If
        ' The reader must be closed before the same command and connection run the INSERT or
        ' UPDATE.
        ChkRd.Close()

        ' The command object is reused, and its Parameters collection is empty at this point, so
        ' the four AddWithValue calls do not clash with earlier ones.
        If bRecordNew Then
            With ChkCmd
                .CommandText = "INSERT INTO KASFISTIP (KASFTMODUL, KASFTNO," _
                             & "KASFTKOD,KASFTACIKLAMA,KASFTONAY,KASFTEVRAKNO,KASFTDIZDOS,KASFTKARFTNO, " _
                             & "KASFTCARFTNO,KASFTMUHFTNO,KASFTMUHGRUP) VALUES (" _
                             & KASFTMODUL & ", " & KASFTNO & ",@KASFTKOD,@KASFTACIKLAMA," & KASFTONAY & "," _
                             & KASFTEVRAKNO & ",@KASFTDIZDOS," & KASFTKARFTNO & ", " & KASFTCARFTNO & "," _
                             & KASFTMUHFTNO & ",@KASFTMUHGRUP )"
                .Parameters.AddWithValue("@KASFTKOD", Trim(KASFTKOD))
                .Parameters.AddWithValue("@KASFTACIKLAMA", Trim(KASFTACIKLAMA))
                .Parameters.AddWithValue("@KASFTDIZDOS", Trim(KASFTDIZDOS))
                .Parameters.AddWithValue("@KASFTMUHGRUP", Trim(KASFTMUHGRUP))
                .ExecuteNonQuery()
            End With
        Else
            With ChkCmd
                ' As with Update_Local, every remote row with this KASFTNO is overwritten.
                .CommandText = "UPDATE KASFISTIP SET KASFTMODUL = " & KASFTMODUL & ",KASFTNO = " & KASFTNO _
                                 & ",KASFTKOD = @KASFTKOD" _
                                 & ",KASFTACIKLAMA = @KASFTACIKLAMA" _
                                 & ",KASFTONAY = " & KASFTONAY & ",KASFTEVRAKNO = " & KASFTEVRAKNO _
                                 & ",KASFTDIZDOS = @KASFTDIZDOS" _
                                 & ",KASFTKARFTNO = " & KASFTKARFTNO & ",KASFTCARFTNO = " & KASFTCARFTNO _
                                 & ",KASFTMUHFTNO = " & KASFTMUHFTNO _
                                 & ",KASFTMUHGRUP = @KASFTMUHGRUP WHERE KASFTNO = " & KASFTNO
                .Parameters.AddWithValue("@KASFTKOD", Trim(KASFTKOD))
                .Parameters.AddWithValue("@KASFTACIKLAMA", Trim(KASFTACIKLAMA))
                .Parameters.AddWithValue("@KASFTDIZDOS", Trim(KASFTDIZDOS))
                .Parameters.AddWithValue("@KASFTMUHGRUP", Trim(KASFTMUHGRUP))
                .ExecuteNonQuery()
            End With
        End If

        If Not bWasOpen Then 'İşlem öncesi açık değilse kapat
            StopDBConn()
        End If

        ' Returning here skips the error block, so hTAta runs only after a raised error.
        Return True

' Reached only through On Error. It returns False, closes any open reader, closes the remote
' connection if this call opened it, and shows the error number and description.
hTAta:
        UploadToServer = False
        If ChkRd IsNot Nothing AndAlso Not ChkRd.IsClosed Then ChkRd.Close()
        If Not bWasOpen Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Replaces the whole local table with the remote rows. The DELETE and every insert share
    ''' trnLocal, so a failure partway leaves the old local data in place.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim ChkCmd As New SqlClient.SqlCommand
        Dim ChkRd As SqlClient.SqlDataReader


        Download_All_FromServer = False
        Dim bWasOpen As Boolean = False
        bWasOpen = dbConn IsNot Nothing AndAlso dbConn.State = ConnectionState.Open
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        Dim ChkCmdLocal As New SqlServerCe.SqlCeCommand
        ' The transaction starts before the DELETE. That is why the emptying of the table is also
        ' undone on rollback.
        trnLocal = dbConnCE.BeginTransaction()
        Try
        With ChkCmdLocal
            .Connection = dbConnCE
            .Transaction = trnLocal
            .CommandText = "DELETE FROM tbKASFISTIP"
            .ExecuteNonQuery()
            .Dispose()
        End With

        Dim strTarihFilter As String

        ChkCmd.Connection = dbConn

        ChkCmd.Connection = dbConn
        ' The count uses the same WHERE clause as the row query below. glb_ProsesMaxRecord
        ' therefore matches the number of rows the loop will insert, for use as a progress total.
        ChkCmd.CommandText = "SELECT COUNT(*) ToplamKayit FROM KASFISTIP" _
                                     & " WHERE 1=1 " & strTarihFilter & ""
        ChkRd = ChkCmd.ExecuteReader
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If ChkRd.Read Then
            glb_ProsesMaxRecord = modUtility.IfDBNull(ChkRd.Item("ToplamKayit"), 0)
        End If
        ChkRd.Close()
        ChkCmd.CommandText = "SELECT KASFTMODUL, KASFTNO," _
                             & "KASFTKOD,KASFTACIKLAMA,KASFTONAY,KASFTEVRAKNO,KASFTDIZDOS,KASFTKARFTNO, " _
                             & "KASFTCARFTNO,KASFTMUHFTNO,KASFTMUHGRUP FROM KASFISTIP" _
                             & " WHERE 1=1 " & strTarihFilter & " "

        ChkRd = ChkCmd.ExecuteReader
        ' Each row overwrites this object's fields before Insert_Local writes them. After the loop
        ' the fields hold the last row downloaded.
        Do While ChkRd.Read

            KASFTMODUL = IfDBNull(ChkRd.Item("KASFTMODUL"), 0)
            KASFTNO = IfDBNull(ChkRd.Item("KASFTNO"), 0)
            KASFTKOD = Replace(IfDBNull(ChkRd.Item("KASFTKOD"), ""), "'", " ")
            KASFTACIKLAMA = Replace(IfDBNull(ChkRd.Item("KASFTACIKLAMA"), ""), "'", " ")
            KASFTONAY = IfDBNull(ChkRd.Item("KASFTONAY"), 0)
            KASFTEVRAKNO = IfDBNull(ChkRd.Item("KASFTEVRAKNO"), 0)
            KASFTDIZDOS = Replace(IfDBNull(ChkRd.Item("KASFTDIZDOS"), ""), "'", " ")
            KASFTKARFTNO = IfDBNull(ChkRd.Item("KASFTKARFTNO"), 0)
            KASFTCARFTNO = IfDBNull(ChkRd.Item("KASFTCARFTNO"), 0)
            KASFTMUHFTNO = IfDBNull(ChkRd.Item("KASFTMUHFTNO"), 0)
            KASFTMUHGRUP = Replace(IfDBNull(ChkRd.Item("KASFTMUHGRUP"), ""), "'", " ")

            Insert_Local()
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            ' Lets pending window messages run between rows so progress from
            ' glb_ProsesActiveRecord can be shown during long downloads.
            System.Windows.Forms.Application.DoEvents()
        Loop
        ChkRd.Close()
        ' Commit happens only after every row is inserted. The function flag is set after the
        ' commit, so the Finally block can use it as a success marker.
        trnLocal.Commit()
        Download_All_FromServer = True
        Finally
            If ChkRd IsNot Nothing AndAlso Not ChkRd.IsClosed Then ChkRd.Close()
            ' The flag is still False only when an exception occurred before the commit. In that
            ' case the DELETE and any partial inserts are undone, and the exception then
            ' propagates.
            If Not Download_All_FromServer Then trnLocal.Rollback()
            trnLocal.Dispose()
            trnLocal = Nothing
            If Not bWasOpen Then 'İşlem öncesi açık değilse kapat
                StopDBConn()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Resets all record fields. Passing bNoControl = True, or having a closed local connection,
    ''' skips the table check and leaves dteEditDate at its default Date value.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)
        KASFTMODUL = 0
        KASFTNO = 0
        KASFTKOD = ""
        KASFTACIKLAMA = ""
        KASFTONAY = 0
        KASFTEVRAKNO = 0
        KASFTDIZDOS = ""
        KASFTKARFTNO = 0
        KASFTCARFTNO = 0
        KASFTMUHFTNO = 0
        KASFTMUHGRUP = ""

        If bNoControl Then Exit Sub
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim bVar As Boolean
        Dim ChkCmd As New SqlServerCe.SqlCeCommand
        bVar = False
        With ChkCmd
            .Connection = dbConnCE
            ' A row from INFORMATION_SCHEMA.TABLES means the table exists. No row leads to
            ' CreateTable_Local.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbKASFISTIP'"
            Dim ChkRd As SqlServerCe.SqlCeDataReader
            ChkRd = .ExecuteReader
            If ChkRd.Read Then
                bVar = True
            End If
            ChkRd.Close()
            ChkRd.Dispose()
            .Dispose()
        End With
        If bVar = False Then
            CreateTable_Local()
        End If

        ' Reached only when the table check ran, so only that path sets dteEditDate to 1 January
        ' 1900.
        dteEditDate = DateSerial(1900, 1, 1)
    End Sub

End Class
