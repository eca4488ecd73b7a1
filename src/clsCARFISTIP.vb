''' <summary>
''' Holds one CARFISTIP record in public fields and moves it between a local SQL Server CE table,
''' tbCARFISTIP, reached over the shared dbConnCE connection, and a server table, CARFISTIP, reached
''' over dbConn. Every single-record select, update, delete and upload finds rows by CARFTMODUL, so
''' that field must be set before calling them. Constructing the class with the default argument
''' creates the local table when it is missing. Download_All_FromServer refills that table by
''' loading each server row into these same fields and calling Insert_Local. The bTransfer column
''' exists only locally and is never sent to or read from the server.
''' </summary>
Public Class clsCARFISTIP
    ''' <summary>
    ''' Key used in every WHERE clause here. Updates and deletes hit all rows sharing the value,
    ''' while selects load only the first row read.
    ''' </summary>
    Public CARFTMODUL As Long
    Public CARFTNO As Long
    Public CARFTKOD As String
    Public CARFTACIKLAMA As String
    Public CARFTONAY As Long
    Public CARFTEVRAKNO As Long
    Public CARFTMUHFTNO As Long
    Public CARFTMUHGRUP As String
    Public CARFTKARFTNO As Long
    ''' <summary>
    ''' Kept only in the local table; no server query reads or writes it.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Creates the table with an identity MID key that no field of this class maps to, so MID is
    ''' assigned by the database and never read back. Numeric columns are INT and text columns are
    ''' limited to 40 or 80 characters, with 0 and '' as defaults. The constructor calls this only
    ''' when the table is absent; running CREATE TABLE on an existing table makes ExecuteNonQuery
    ''' throw.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim Insert_Local_Command As New SqlCe.SqlCeCommand

        With Insert_Local_Command
            .Connection = dbConnCE

            .CommandText = "CREATE TABLE tbCARFISTIP(MID INT IDENTITY(1,1) PRIMARY KEY " _
                 & ",CARFTMODUL INT DEFAULT 0 " _
                  & " ,CARFTNO INT DEFAULT 0 " _
                  & ",CARFTKOD nVARCHAR(40)  DEFAULT ''" _
                  & ",CARFTACIKLAMA nVARCHAR(80)  DEFAULT ''," _
                  & "CARFTONAY INT DEFAULT 0 " _
                  & ",CARFTEVRAKNO INT DEFAULT 0 ," _
                  & "CARFTMUHFTNO INT DEFAULT 0 ," _
                  & "CARFTMUHGRUP nVARCHAR(40)  DEFAULT '' " _
                  & ",CARFTKARFTNO INT DEFAULT 0 ," _
                  & "bTransfer INT DEFAULT 0" _
                  & ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Numeric fields are written straight into the SQL text, while the three string fields go
    ''' through parameters after Trim. Each call adds a new row with a new MID even when a row with
    ''' the same CARFTMODUL already exists, which is why Download_All_FromServer empties the table
    ''' before calling this once per row.
    ''' </summary>
    Public Function Insert_Local()
        Dim Insert_Local_Command As New SqlCe.SqlCeCommand

        With Insert_Local_Command
            .Connection = dbConnCE

            .CommandText = "INSERT INTO tbCARFISTIP (CARFTMODUL, CARFTNO,CARFTKOD,CARFTACIKLAMA" _
                 & ",CARFTONAY,CARFTEVRAKNO,CARFTMUHFTNO,CARFTMUHGRUP, CARFTKARFTNO,bTransfer" _
                 & ") VALUES (" _
                 & CARFTMODUL & ", " _
                 & CARFTNO _
                 & ",@CARFTKOD" _
                 & ",@CARFTACIKLAMA" _
                & "," & CARFTONAY _
                & "," & CARFTEVRAKNO _
                 & "," & CARFTMUHFTNO _
                & ",@CARFTMUHGRUP" _
                 & ", " & CARFTKARFTNO _
                  & "," & bTransfer _
                 & ")"
            ' Trim returns an empty string for Nothing, so an unset string field is stored as ''
            ' rather than NULL, and later direct reads of these columns get a string.
            .Parameters.AddWithValue("@CARFTKOD", Trim(CARFTKOD))
            .Parameters.AddWithValue("@CARFTACIKLAMA", Trim(CARFTACIKLAMA))
            .Parameters.AddWithValue("@CARFTMUHGRUP", Trim(CARFTMUHGRUP))

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' The WHERE clause uses the same CARFTMODUL value that SET writes, so this cannot change a
    ''' record's key, and it rewrites every local row carrying that value. When no row matches,
    ''' nothing is inserted and nothing reports the zero row count.
    ''' </summary>
    Public Function Update_Local()
        Dim Update_Local_Command As New SqlCe.SqlCeCommand

        With Update_Local_Command
            .Connection = dbConnCE

            .CommandText = "UPDATE tbCARFISTIP SET" & _
                " CARFTMODUL = " & CARFTMODUL & _
                ",CARFTNO = " & CARFTNO & _
                ",CARFTKOD = @CARFTKOD" & _
                ",CARFTACIKLAMA = @CARFTACIKLAMA" & _
                ",CARFTONAY = " & CARFTONAY & _
                ",CARFTEVRAKNO = " & CARFTEVRAKNO & _
                ",CARFTMUHFTNO = " & CARFTMUHFTNO & _
                ",CARFTMUHGRUP = @CARFTMUHGRUP" & _
                ",CARFTKARFTNO = " & CARFTKARFTNO & _
                " ,bTransfer = " & bTransfer & _
                " WHERE CARFTMODUL = " & CARFTMODUL
            .Parameters.AddWithValue("@CARFTKOD", Trim(CARFTKOD))
            .Parameters.AddWithValue("@CARFTACIKLAMA", Trim(CARFTACIKLAMA))
            .Parameters.AddWithValue("@CARFTMUHGRUP", Trim(CARFTMUHGRUP))

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row whose CARFTMODUL equals the field, and leaves the fields themselves
    ''' unchanged.
    ''' </summary>
    Public Sub Delete_Local()
        Dim Delete_Local_Command As New SqlCe.SqlCeCommand

        With Delete_Local_Command
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbCARFISTIP WHERE CARFTMODUL = " & CARFTMODUL
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub


    ''' <summary>
    ''' Returns False only when the local connection is not open. Once the query runs it returns
    ''' True whether or not a row matched, so True does not mean the record exists. With no match
    ''' the fields keep their earlier values, for example a CARFTKOD left from a previous lookup.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim Select_Local_Command As New SqlCe.SqlCeCommand
        Dim Select_Local_DR As SqlCe.SqlCeDataReader
        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With Select_Local_Command
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbCARFISTIP WHERE CARFTMODUL = " & CARFTMODUL
            Select_Local_DR = .ExecuteReader()
            ' Values are assigned without NULL checks. Rows written by Insert_Local always carry a
            ' value in every column, because the numbers are literals and the strings pass through
            ' Trim.
            If Select_Local_DR.Read Then
                CARFTMODUL = Select_Local_DR("CARFTMODUL")
                CARFTNO = Select_Local_DR("CARFTNO")
                CARFTKOD = Select_Local_DR("CARFTKOD")
                CARFTACIKLAMA = Select_Local_DR("CARFTACIKLAMA")
                CARFTONAY = Select_Local_DR("CARFTONAY")
                CARFTEVRAKNO = Select_Local_DR("CARFTEVRAKNO")
                CARFTMUHFTNO = Select_Local_DR("CARFTMUHFTNO")
                CARFTMUHGRUP = Select_Local_DR("CARFTMUHGRUP")
                CARFTKARFTNO = Select_Local_DR("CARFTKARFTNO")
                bTransfer = Select_Local_DR("bTransfer")
            End If
            Select_Local_DR.Close()
            Select_Local_DR.Dispose()
            .Dispose()
            Select_Local = True
        End With
    End Function

    ''' <summary>
    ''' Opens the server connection only if it was closed, and the Finally block closes it only in
    ''' that case, so a caller that already had dbConn open keeps it open. A failed StartDBConn
    ''' shows a message and returns False. A query exception still runs the cleanup and then
    ''' propagates. As with Select_Local, True means the query ran, not that a row was found, and
    ''' bTransfer is never touched.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim Select_Online_Command As New SqlClient.SqlCommand
        Dim Select_Online_DR As SqlClient.SqlDataReader
        Dim bConnectionOpenedBefore As Boolean
        Select_Online = False

        If dbConn.State <> ConnectionState.Open Then
            bConnectionOpenedBefore = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnectionOpenedBefore = True
        End If

        Try
        With Select_Online_Command
            .Connection = dbConn
            .CommandText = "SELECT CARFTMODUL, CARFTNO,CARFTKOD,CARFTACIKLAMA" _
                & ",CARFTONAY,CARFTEVRAKNO,CARFTMUHFTNO,CARFTMUHGRUP," _
              & " CARFTKARFTNO" _
                & " FROM CARFISTIP" _
                & " WHERE CARFTMODUL = " & CARFTMODUL


            Select_Online_DR = .ExecuteReader()

            If Select_Online_DR.Read Then
                CARFTMODUL = Select_Online_DR("CARFTMODUL")
                CARFTNO = Select_Online_DR("CARFTNO")
                CARFTKOD = Select_Online_DR("CARFTKOD")
                CARFTACIKLAMA = Select_Online_DR("CARFTACIKLAMA")
                CARFTONAY = Select_Online_DR("CARFTONAY")
                CARFTEVRAKNO = Select_Online_DR("CARFTEVRAKNO")
                CARFTMUHFTNO = Select_Online_DR("CARFTMUHFTNO")
                CARFTMUHGRUP = Select_Online_DR("CARFTMUHGRUP")
                CARFTKARFTNO = Select_Online_DR("CARFTKARFTNO")
            End If

            Select_Online_DR.Close()

            Select_Online = True
        End With
        Finally
        ' The reader is still open here only when a read or field conversion threw before the
        ' Close inside the Try, and it is still Nothing if ExecuteReader itself threw.
        If Select_Online_DR IsNot Nothing AndAlso Not Select_Online_DR.IsClosed Then Select_Online_DR.Close()
        If bConnectionOpenedBefore = False Then
            StopDBConn()
        End If
        End Try
    End Function

    ''' <summary>
    ''' Requires an open local connection even though only the server is queried here. It probes the
    ''' server for a row with this CARFTMODUL, then inserts when none exists and updates otherwise,
    ''' so uploading the same record twice does not add a second server row. Any runtime error jumps
    ''' to ERROR_HANDLER through On Error.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo ERROR_HANDLER
        Dim bConnectionOpenedBefore As Boolean
        Dim bUpload_Insert As Boolean
        Dim Temp_Command As New SqlClient.SqlCommand
        Dim Temp_DR As SqlClient.SqlDataReader
        UploadToServer = False

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bConnectionOpenedBefore = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnectionOpenedBefore = True
        End If
        With Temp_Command
            .Connection = dbConn


            .Connection = dbConn
            .CommandText = "SELECT TOP 1 CARFTMODUL FROM CARFISTIP " _
                & " WHERE CARFTMODUL = " & CARFTMODUL
            Temp_DR = .ExecuteReader()
            ' Insert is the default, and a single row returned by the probe switches to update.
            ' For example, with CARFTMODUL 5 absent on the server, Read returns False and the
            ' INSERT is built with 5.
            bUpload_Insert = True
            If Temp_DR.Read() Then
                bUpload_Insert = False
            End If

            Temp_DR.Close()

            ' The same command object is reused after the probe, and parameters are added in only
            ' one branch, so its collection holds each parameter name once.
            If bUpload_Insert Then
                With Temp_Command
                    'Server' a INSERT yapıyoruz
                    .CommandText = "INSERT INTO CARFISTIP (CARFTMODUL, CARFTNO,CARFTKOD,CARFTACIKLAMA" _
                        & ",CARFTONAY,CARFTEVRAKNO,CARFTMUHFTNO,CARFTMUHGRUP, CARFTKARFTNO" _
                        & ") VALUES (" _
                        & CARFTMODUL & ", " _
                        & CARFTNO _
                        & ",@CARFTKOD" _
                        & ",@CARFTACIKLAMA" _
                       & "," & CARFTONAY _
                       & "," & CARFTEVRAKNO _
                        & "," & CARFTMUHFTNO _
                       & ",@CARFTMUHGRUP" _
                       & ", " & CARFTKARFTNO & " )"
                    .Parameters.AddWithValue("@CARFTKOD", Trim(CARFTKOD))
                    .Parameters.AddWithValue("@CARFTACIKLAMA", Trim(CARFTACIKLAMA))
                    .Parameters.AddWithValue("@CARFTMUHGRUP", Trim(CARFTMUHGRUP))
                    .ExecuteNonQuery()
                End With
            Else
                With Temp_Command
                    'Server' a UPDATE yapıyoruz
                    .CommandText = "UPDATE CARFISTIP SET" & _
                    " CARFTMODUL = " & CARFTMODUL & _
                    ",CARFTNO = " & CARFTNO & _
                    ",CARFTKOD = @CARFTKOD" & _
                    ",CARFTACIKLAMA = @CARFTACIKLAMA" & _
                    ",CARFTONAY = " & CARFTONAY & _
                    ",CARFTEVRAKNO = " & CARFTEVRAKNO & _
                    ",CARFTMUHFTNO = " & CARFTMUHFTNO & _
                    ",CARFTMUHGRUP = @CARFTMUHGRUP" & _
                    ",CARFTKARFTNO = " & CARFTKARFTNO & _
                    " WHERE CARFTMODUL = " & CARFTMODUL
                    .Parameters.AddWithValue("@CARFTKOD", Trim(CARFTKOD))
                    .Parameters.AddWithValue("@CARFTACIKLAMA", Trim(CARFTACIKLAMA))
                    .Parameters.AddWithValue("@CARFTMUHGRUP", Trim(CARFTMUHGRUP))
                    .ExecuteNonQuery()
                End With
            End If


        End With


        ' Closes the server connection only if this call opened it, then returns before the
        ' handler label so success never runs the error path.
        If bConnectionOpenedBefore = False Then
            StopDBConn()
        End If
        Return True
' Reached only through On Error. Temp_DR may be Nothing if the error came before ExecuteReader.
' The connection is closed only when this call opened it and it is still open, and the function
' returns False after showing the error number and description.
ERROR_HANDLER:
        UploadToServer = False
        If Temp_DR IsNot Nothing AndAlso Not Temp_DR.IsClosed Then Temp_DR.Close()
        If bConnectionOpenedBefore = False AndAlso dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Replaces the whole local table with the server table. It deletes all local rows, counts the
    ''' server rows for progress, then reads every row into the fields and calls Insert_Local.
    ''' Afterwards the fields hold the last downloaded row. It returns True only after every row is
    ''' inserted, and exceptions inside the Try run the cleanup and then propagate.
    ''' </summary>
    Public Function Download_All_FromServer() As Boolean
        Dim Temp_Command As New SqlClient.SqlCommand
        Dim LocalTemp_Command As New SqlCe.SqlCeCommand
        Dim Temp_DR As SqlClient.SqlDataReader
        Dim bConnectionOpenedBefore As Boolean
        Download_All_FromServer = False
        bConnectionOpenedBefore = False

        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnectionOpenedBefore = True
        End If
        LocalTemp_Command.Connection = dbConnCE
        ' This delete runs before any server read, so if a later step fails the local table is
        ' left empty or only partly refilled.
        LocalTemp_Command.CommandText = "DELETE FROM tbCARFISTIP"
        LocalTemp_Command.ExecuteNonQuery()
        LocalTemp_Command.Dispose()
        With Temp_Command
            .Connection = dbConn

            .Connection = dbConn


            .CommandText = "SELECT COUNT(*) ToplamKayit FROM CARFISTIP"

            Try
            Temp_DR = .ExecuteReader()

            ' Both progress counters are reset here, then the maximum is set from the count and
            ' the active counter rises by one per row. For example, 250 and 1000 mean a quarter of
            ' the rows are done.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0

            If Temp_DR.Read Then
                glb_ProsesMaxRecord = IfDBNull(Temp_DR("ToplamKayit"), 0)
            End If

            Temp_DR.Close()

            .CommandText = "SELECT CARFTMODUL, CARFTNO,CARFTKOD,CARFTACIKLAMA" _
                & ",CARFTONAY,CARFTEVRAKNO,CARFTMUHFTNO,CARFTMUHGRUP," _
              & " CARFTKARFTNO" _
                & " FROM CARFISTIP"

            Temp_DR = .ExecuteReader()


            ' bTransfer is not set in this loop, so every inserted row gets whatever value
            ' bTransfer held when the method was called.
            Do Until (Temp_DR.Read = False)

                CARFTMODUL = Temp_DR("CARFTMODUL")
                CARFTNO = Temp_DR("CARFTNO")
                CARFTKOD = Temp_DR("CARFTKOD")
                CARFTACIKLAMA = Temp_DR("CARFTACIKLAMA")
                CARFTONAY = Temp_DR("CARFTONAY")
                CARFTEVRAKNO = Temp_DR("CARFTEVRAKNO")
                CARFTMUHFTNO = Temp_DR("CARFTMUHFTNO")
                CARFTMUHGRUP = Temp_DR("CARFTMUHGRUP")
                CARFTKARFTNO = Temp_DR("CARFTKARFTNO")
                Me.Insert_Local()


                glb_ProsesActiveRecord += 1
                ' Lets the UI process pending messages between rows, so the progress display can
                ' repaint during a long download.
                Application.DoEvents()
            Loop
            Temp_DR.Close()
            Download_All_FromServer = True
            Finally
            If Temp_DR IsNot Nothing AndAlso Not Temp_DR.IsClosed Then Temp_DR.Close()
            If bConnectionOpenedBefore = False Then
                StopDBConn()
            End If
            End Try
        End With
    End Function

    ''' <summary>
    ''' Passing True skips the table check entirely. Otherwise, when the local connection is open,
    ''' it looks up tbCARFISTIP in INFORMATION_SCHEMA.TABLES and calls CreateTable_Local only if no
    ''' row comes back. When the connection is closed it does nothing, so the table may still be
    ''' missing afterwards.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)

        If bNoControl Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim IsTableExists_Command As New SqlCe.SqlCeCommand
        Dim IsTableExists_DR As SqlCe.SqlCeDataReader
        Dim bTableExists As Boolean

        bTableExists = False
        With IsTableExists_Command
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & "tbCARFISTIP" & "'"
            IsTableExists_DR = .ExecuteReader
            If IsTableExists_DR.Read Then
                bTableExists = True
            End If
            IsTableExists_DR.Close()
            IsTableExists_DR.Dispose()
            .Dispose()
        End With

        If bTableExists = False Then
            CreateTable_Local()
        End If

    End Sub
End Class
