''' <summary>
''' Keeps one record, found by BARBOYNO, in step between a local SQL Server Compact table
''' tbBARKODBOY and a server table BARKODBOY. The public fields hold that record, and every method
''' either reads them to build SQL or fills them from a reader. The constructor creates the local
''' table if it is missing. Select_Local and Select_Online load the fields, Insert_Local,
''' Update_Local, Delete_Local and UploadToServer write them, and DropTable removes the local table.
''' Download_All_FromServer streams server rows through the same fields and calls Insert_Local for
''' each, so afterwards the fields hold the last row read. The server methods open the shared dbConn
''' only when it is closed, and they call StopDBConn only in that case.
''' </summary>
Public Class clsBARKODBOY

    ''' <summary>
    ''' The record's key. Every WHERE clause on both databases matches on this value, and it is
    ''' joined into the SQL text as a number instead of being sent as a parameter.
    ''' </summary>
    Public BARBOYNO As Int64 = 0
    ''' <summary>
    ''' The only value sent as a SQL parameter. Writes pass it through Trim, and the local column
    ''' holds at most 80 characters.
    ''' </summary>
    Public BARBOYACIKLAMA As String = ""
    Public BARBOYSKBAS As Int64 = 0
    Public BARBOYSKBOY As Int64 = 0
    Public BARBOY1BAS As Int64 = 0
    Public BARBOY1BOY As Int64 = 0
    Public BARBOY2BAS As Int64 = 0
    Public BARBOY2BOY As Int64 = 0
    Public BARBOY3BAS As Int64 = 0
    Public BARBOY3BOY As Int64 = 0
    Public BARBOY4BAS As Int64 = 0
    Public BARBOY4BOY As Int64 = 0
    Public BARBOY5BAS As Int64 = 0
    Public BARBOY5BOY As Int64 = 0
    ''' <summary>
    ''' Stored only in the local table. No server method reads or writes it, so a downloaded row
    ''' takes whatever value the object already had, which is 0 for a new instance.
    ''' </summary>
    Public bTransfer As Int64
    ''' <summary>
    ''' Written by Insert_Local but absent from Update_Local's SET list, so an update keeps the
    ''' stored date. Download_All_FromServer sets it from the server row before each insert.
    ''' </summary>
    Public dteEditDate As Date = DateSerial(1900, 1, 1)


    ''' <summary>
    ''' Makes the local table with an identity MID as primary key. BARBOYNO has no unique
    ''' constraint, so one row per key holds only while callers delete before inserting. Running it
    ''' when the table already exists makes ExecuteNonQuery throw, which is why the constructor
    ''' checks first.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim SQLCmd = New SqlServerCe.SqlCeCommand
        With SQLCmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbBARKODBOY" & _
            "(" & _
            "MID INT IDENTITY(1,1) PRIMARY KEY " & _
            ",BARBOYNO INT DEFAULT 0  " & _
            ",BARBOYACIKLAMA nVARCHAR(80)  DEFAULT ''" & _
            ",BARBOYSKBAS INT DEFAULT 0 " & _
            ",BARBOYSKBOY INT DEFAULT 0 " & _
            ",BARBOY1BAS INT DEFAULT 0 " & _
            ",BARBOY1BOY INT DEFAULT 0 " & _
            ",BARBOY2BAS INT DEFAULT 0 " & _
            ",BARBOY2BOY INT DEFAULT 0  " & _
            ",BARBOY3BAS INT DEFAULT 0 " & _
            ",BARBOY3BOY INT DEFAULT 0 " & _
            ",BARBOY4BAS INT DEFAULT 0 " & _
            ",BARBOY4BOY INT DEFAULT 0 " & _
            ",BARBOY5BAS INT DEFAULT 0 " & _
            ",BARBOY5BOY INT DEFAULT 0 " & _
            ",bTransfer INT DEFAULT 0" & _
            ",dteEditDate DATETIME DEFAULT 0" & _
            ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Adds a row built from the current field values, with the numbers joined into the text and
    ''' the date formatted by SQLDateTime. It does not check for an existing row, so two calls with
    ''' the same BARBOYNO leave two rows. It returns no value.
    ''' </summary>
    Public Function Insert_Local()
        Dim SQLCmd = New SqlServerCe.SqlCeCommand
        With SQLCmd
            .Connection = dbConnCE
            .CommandText = "INSERT INTO tbBARKODBOY " & _
                           "(BARBOYNO, BARBOYACIKLAMA,BARBOYSKBAS,BARBOYSKBOY,BARBOY1BAS,BARBOY1BOY,BARBOY2BAS,BARBOY2BOY, BARBOY3BAS,BARBOY3BOY,BARBOY4BAS,BARBOY4BOY,BARBOY5BAS,BARBOY5BOY,bTransfer,dteEditDate) " & _
                           "VALUES (" & BARBOYNO & ", " & _
                           "@BARBOYACIKLAMA," & _
                           BARBOYSKBAS & "," & _
                           BARBOYSKBOY & "," & _
                           BARBOY1BAS & "," & _
                           BARBOY1BOY & "," & _
                           BARBOY2BAS & "," & _
                           BARBOY2BOY & ", " & _
                           BARBOY3BAS & "," & _
                           BARBOY3BOY & "," & _
                           BARBOY4BAS & "," & _
                           BARBOY4BOY & "," & _
                           BARBOY5BAS & "," & _
                           BARBOY5BOY & "," & _
                           bTransfer & "," & _
                           SQLDateTime(dteEditDate) & _
                           ")"
            ' Leading and trailing spaces are stripped, so "  AB " is stored as "AB".
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@BARBOYACIKLAMA", Trim(BARBOYACIKLAMA)))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Rewrites every local row whose BARBOYNO matches, setting BARBOYNO to its own value. If no
    ''' row matches, zero rows change and no error is raised, so this cannot stand in for
    ''' Insert_Local.
    ''' </summary>
    Public Function Update_Local()
        Dim SQLCmd = New SqlServerCe.SqlCeCommand
        With SQLCmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbBARKODBOY " & _
                     "SET " & _
                     "BARBOYNO = " & BARBOYNO & "," & _
                     "BARBOYACIKLAMA = @BARBOYACIKLAMA," & _
                     "BARBOYSKBAS = " & BARBOYSKBAS & "," & _
                     "BARBOYSKBOY = " & BARBOYSKBOY & "," & _
                     "BARBOY1BAS = " & BARBOY1BAS & "," & _
                     "BARBOY1BOY = " & BARBOY1BOY & "," & _
                     "BARBOY2BAS = " & BARBOY2BAS & "," & _
                     "BARBOY2BOY = " & BARBOY2BOY & "," & _
                     "BARBOY3BAS = " & BARBOY3BAS & "," & _
                     "BARBOY3BOY = " & BARBOY3BOY & "," & _
                     "BARBOY4BAS = " & BARBOY4BAS & "," & _
                     "BARBOY4BOY = " & BARBOY4BOY & "," & _
                     "BARBOY5BAS = " & BARBOY5BAS & "," & _
                     "BARBOY5BOY = " & BARBOY5BOY & " " & _
                     ",bTransfer = " & bTransfer & " " & _
                     "WHERE BARBOYNO = " & BARBOYNO
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@BARBOYACIKLAMA", Trim(BARBOYACIKLAMA)))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row with this BARBOYNO, including duplicates.
    ''' </summary>
    Public Sub Delete_Local()
        Dim SQLCmd = New SqlServerCe.SqlCeCommand
        With SQLCmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbBARKODBOY WHERE BARBOYNO = " & BARBOYNO
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is not open. A lookup that finds no row still
    ''' returns True and leaves the fields unchanged, so a caller cannot tell "found" from "not
    ''' found" by the result.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim SQLCmd = New SqlServerCe.SqlCeCommand
        Dim SQLReader As SqlServerCe.SqlCeDataReader
        Dim result As Boolean = False

        If dbConnCE.State <> ConnectionState.Open Then
            Return result
        End If

        With SQLCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbBARKODBOY WHERE BARBOYNO = " & BARBOYNO
            SQLReader = .ExecuteReader
            If SQLReader.Read Then
                BARBOYNO = SQLReader("BARBOYNO")
                BARBOYACIKLAMA = SQLReader("BARBOYACIKLAMA")
                BARBOYSKBAS = SQLReader("BARBOYSKBAS")
                BARBOYSKBOY = SQLReader("BARBOYSKBOY")
                BARBOY1BAS = SQLReader("BARBOY1BAS")
                BARBOY1BOY = SQLReader("BARBOY1BOY")
                BARBOY2BAS = SQLReader("BARBOY2BAS")
                BARBOY2BOY = SQLReader("BARBOY2BOY")
                BARBOY3BAS = SQLReader("BARBOY3BAS")
                BARBOY3BOY = SQLReader("BARBOY3BOY")
                BARBOY4BAS = SQLReader("BARBOY4BAS")
                BARBOY4BOY = SQLReader("BARBOY4BOY")
                BARBOY5BAS = SQLReader("BARBOY5BAS")
                BARBOY5BOY = SQLReader("BARBOY5BOY")
                ' A NULL date is replaced with 1899-12-30. No such fallback is applied to the
                ' other columns read here.
                dteEditDate = IfDBNull(SQLReader("dteEditDate"), DateSerial(1899, 12, 30))
                bTransfer = SQLReader("bTransfer")
            End If
            SQLReader.Close()
            SQLReader.Dispose()
            .Dispose()
            result = True
        End With
        Return result
    End Function

    ''' <summary>
    ''' Fills the fields from the server row with this BARBOYNO. bTransfer and dteEditDate are not
    ''' selected and keep their current values. It returns False only when the connection cannot be
    ''' opened, after showing a message, and True whether or not a row was found.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim SQLCmd = New SqlClient.SqlCommand
        Dim SQLReader As SqlClient.SqlDataReader
        Dim bWasOnline As Boolean
        Dim result As Boolean = False

        If dbConn.State <> ConnectionState.Open Then
            bWasOnline = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return result
            End If
        Else
            bWasOnline = True
        End If

        SQLCmd.Connection = dbConn
        SQLCmd.CommandText = "SELECT BARBOYNO, BARBOYACIKLAMA,BARBOYSKBAS,BARBOYSKBOY,BARBOY1BAS,BARBOY1BOY,BARBOY2BAS,BARBOY2BOY, BARBOY3BAS,BARBOY3BOY,BARBOY4BAS,BARBOY4BOY,BARBOY5BAS,BARBOY5BOY " & _
                            "FROM BARKODBOY " & _
                            "WHERE BARBOYNO = " & BARBOYNO
        SQLReader = SQLCmd.ExecuteReader
        If SQLReader.Read() Then
            BARBOYNO = IfDBNull(SQLReader("BARBOYNO"), 0)
            ' Single quotes become spaces, so "A'B" is stored in the field as "A B".
            BARBOYACIKLAMA = Replace(IfDBNull(SQLReader("BARBOYACIKLAMA"), ""), "'", " ")
            BARBOYSKBAS = IfDBNull(SQLReader("BARBOYSKBAS"), 0)
            BARBOYSKBOY = IfDBNull(SQLReader("BARBOYSKBOY"), 0)
            BARBOY1BAS = IfDBNull(SQLReader("BARBOY1BAS"), 0)
            BARBOY1BOY = IfDBNull(SQLReader("BARBOY1BOY"), 0)
            BARBOY2BAS = IfDBNull(SQLReader("BARBOY2BAS"), 0)
            BARBOY2BOY = IfDBNull(SQLReader("BARBOY2BOY"), 0)
            BARBOY3BAS = IfDBNull(SQLReader("BARBOY3BAS"), 0)
            BARBOY3BOY = IfDBNull(SQLReader("BARBOY3BOY"), 0)
            BARBOY4BAS = IfDBNull(SQLReader("BARBOY4BAS"), 0)
            BARBOY4BOY = IfDBNull(SQLReader("BARBOY4BOY"), 0)
            BARBOY5BAS = IfDBNull(SQLReader("BARBOY5BAS"), 0)
            BARBOY5BOY = IfDBNull(SQLReader("BARBOY5BOY"), 0)
        End If
        SQLReader.Close()

        result = True
        ' The connection is closed only if this call opened it, so a caller that already held
        ' dbConn open keeps it open.
        If Not bWasOnline Then StopDBConn()
        Return result
    End Function

    ''' <summary>
    ''' Pushes the fields to the server as an upsert. A probe query picks INSERT when no row has
    ''' this BARBOYNO and UPDATE otherwise. bTransfer and dteEditDate are never sent. The local
    ''' connection must be open even though only the server is written. Any runtime error jumps to
    ''' HataVar.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo HataVar

        Dim SQLCmdR = New SqlClient.SqlCommand
        Dim bWasOnline As Boolean
        Dim SQLReader As SqlClient.SqlDataReader
        Dim bIsNewRow As Boolean
        UploadToServer = False

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bWasOnline = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWasOnline = True
        End If
        SQLCmdR.Connection = dbConn

        SQLCmdR.Connection = dbConn
        ' TOP 1 is enough because only existence matters. The reader is closed before the same
        ' command and connection run the write.
        SQLCmdR.CommandText = "SELECT TOP 1 BARBOYNO FROM BARKODBOY  WHERE BARBOYNO = " & BARBOYNO
        SQLReader = SQLCmdR.ExecuteReader
        bIsNewRow = True
        If SQLReader.Read Then
            bIsNewRow = False
        End If
        SQLReader.Close()

        With SQLCmdR
            If bIsNewRow Then
                .CommandText = "INSERT INTO BARKODBOY " & _
                           "(BARBOYNO, BARBOYACIKLAMA,BARBOYSKBAS,BARBOYSKBOY,BARBOY1BAS,BARBOY1BOY,BARBOY2BAS,BARBOY2BOY, BARBOY3BAS,BARBOY3BOY,BARBOY4BAS,BARBOY4BOY,BARBOY5BAS,BARBOY5BOY) " & _
                           "VALUES (" & BARBOYNO & ", " & _
                           "@BARBOYACIKLAMA," & _
                           BARBOYSKBAS & "," & _
                           BARBOYSKBOY & "," & _
                           BARBOY1BAS & "," & _
                           BARBOY1BOY & "," & _
                           BARBOY2BAS & "," & _
                           BARBOY2BOY & ", " & _
                           BARBOY3BAS & "," & _
                           BARBOY3BOY & "," & _
                           BARBOY4BAS & "," & _
                           BARBOY4BOY & "," & _
                           BARBOY5BAS & "," & _
                           BARBOY5BOY & " )"
                .Parameters.Add(New SqlClient.SqlParameter("@BARBOYACIKLAMA", Trim(BARBOYACIKLAMA)))
                .ExecuteNonQuery()
            Else
                .CommandText = "UPDATE BARKODBOY " & _
                    "SET " & _
                    "BARBOYNO = " & BARBOYNO & "," & _
                    "BARBOYACIKLAMA = @BARBOYACIKLAMA," & _
                    "BARBOYSKBAS = " & BARBOYSKBAS & "," & _
                    "BARBOYSKBOY = " & BARBOYSKBOY & "," & _
                    "BARBOY1BAS = " & BARBOY1BAS & "," & _
                    "BARBOY1BOY = " & BARBOY1BOY & "," & _
                    "BARBOY2BAS = " & BARBOY2BAS & "," & _
                    "BARBOY2BOY = " & BARBOY2BOY & "," & _
                    "BARBOY3BAS = " & BARBOY3BAS & "," & _
                    "BARBOY3BOY = " & BARBOY3BOY & "," & _
                    "BARBOY4BAS = " & BARBOY4BAS & "," & _
                    "BARBOY4BOY = " & BARBOY4BOY & "," & _
                    "BARBOY5BAS = " & BARBOY5BAS & "," & _
                    "BARBOY5BOY = " & BARBOY5BOY & " " & _
                    "WHERE BARBOYNO = " & BARBOYNO
                .Parameters.Add(New SqlClient.SqlParameter("@BARBOYACIKLAMA", Trim(BARBOYACIKLAMA)))
                .ExecuteNonQuery()
            End If
        End With
        If Not bWasOnline Then StopDBConn()

        ' Leaving here keeps the success path from falling into HataVar, so the handler runs only
        ' after an error.
        Return True
' Error handler: shows the error number and text, closes the reader if it is still open (it may be
' Nothing if the error came earlier), and closes the connection only if this call opened it. The
' result is False.
HataVar:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If SQLReader IsNot Nothing AndAlso Not SQLReader.IsClosed Then SQLReader.Close()
        If Not bWasOnline Then StopDBConn()
    End Function

    ''' <summary>
    ''' With bOnlyModified False, the method empties the local table and copies every server row.
    ''' With True, it finds the newest local dteEditDate, say D, and fetches only server rows with
    ''' dteEditDate &gt;= D. The comparison is inclusive, so rows stamped exactly D come down again,
    ''' and the delete before each insert stops them from duplicating.
    ''' </summary>
    Public Function Download_All_FromServer( _
        Optional ByVal bOnlyModified As Boolean = False) As Boolean

        Dim CommandR As SqlClient.SqlCommand
        Dim CommandL As SqlServerCe.SqlCeCommand
        Dim bWasOnline As Boolean
        Dim readerR As SqlClient.SqlDataReader
        Dim readerL As SqlServerCe.SqlCeDataReader
        Dim strADDCMD As String
        Dim result As Boolean = False

        CommandR = New SqlClient.SqlCommand

        If dbConn.State <> ConnectionState.Open Then
            bWasOnline = False
            ' The server connection is opened here only when it is closed.
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return result
            End If
        Else
            bWasOnline = True
        End If

        '====>Yerel veri tabanına request yap
        If Not bOnlyModified Then
            'Tüm kayıtları istiyorsa mevcut tüm kayıtları sil
            CommandL = New SqlServerCe.SqlCeCommand
            With CommandL
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbBARKODBOY"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            'Sadecce son gün tarih itibari ile eklenmiş/silinmiş kayıtları güncelleyecekse
            'Parametreye göre sorguyu güncelle
            CommandL = New SqlServerCe.SqlCeCommand
            With CommandL
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbBARKODBOY"
                readerL = .ExecuteReader()
                If readerL.Read Then
                    ' On an empty local table MAX returns NULL, so the filter falls back to
                    ' 1899-12-30 and takes every server row dated on or after it.
                    strADDCMD = " AND dteEditDate>= " & SQLDateTime(IfDBNull(readerL("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & " "
                End If
                readerL.Close()
                readerL.Dispose()
                .Dispose()
            End With
        End If

        With CommandR
            .Connection = dbConn
            ' In full mode strADDCMD is never assigned, and VB's & treats Nothing as an empty
            ' string, so WHERE 1=1 lets the same text serve both modes. The count comes from a
            ' separate query from the row fetch, so it can differ from the rows actually read if
            ' the server changes in between.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM BARKODBOY WHERE 1=1 " & strADDCMD & ""
            readerR = .ExecuteReader
            ' These globals are reset before counting. They are then set to the total and
            ' increased once per row, which lets other code show progress.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If readerR.Read Then
                glb_ProsesMaxRecord = IfDBNull(readerR("ToplamKayit"), 0)
            End If
            readerR.Close()

            .CommandText = "SELECT BARBOYNO, BARBOYACIKLAMA,BARBOYSKBAS,BARBOYSKBOY,BARBOY1BAS,BARBOY1BOY,BARBOY2BAS,BARBOY2BOY, BARBOY3BAS,BARBOY3BOY,BARBOY4BAS,BARBOY4BOY,BARBOY5BAS,BARBOY5BOY, dteEditDate FROM BARKODBOY WHERE 1=1 " & strADDCMD & " "
            readerR = .ExecuteReader

            While readerR.Read
                glb_ProsesActiveRecord += 1
                BARBOYNO = IfDBNull(readerR("BARBOYNO"), 0)
                BARBOYACIKLAMA = Replace(IfDBNull(readerR("BARBOYACIKLAMA"), ""), "'", " ")
                BARBOYSKBAS = IfDBNull(readerR("BARBOYSKBAS"), 0)
                BARBOYSKBOY = IfDBNull(readerR("BARBOYSKBOY"), 0)
                BARBOY1BAS = IfDBNull(readerR("BARBOY1BAS"), 0)
                BARBOY1BOY = IfDBNull(readerR("BARBOY1BOY"), 0)
                BARBOY2BAS = IfDBNull(readerR("BARBOY2BAS"), 0)
                BARBOY2BOY = IfDBNull(readerR("BARBOY2BOY"), 0)
                BARBOY3BAS = IfDBNull(readerR("BARBOY3BAS"), 0)
                BARBOY3BOY = IfDBNull(readerR("BARBOY3BOY"), 0)
                BARBOY4BAS = IfDBNull(readerR("BARBOY4BAS"), 0)
                BARBOY4BOY = IfDBNull(readerR("BARBOY4BOY"), 0)
                BARBOY5BAS = IfDBNull(readerR("BARBOY5BAS"), 0)
                BARBOY5BOY = IfDBNull(readerR("BARBOY5BOY"), 0)

                ' Each downloaded row keeps the server's edit date, so MAX(dteEditDate) over
                ' downloaded rows tracks the newest server change.
                dteEditDate = IfDBNull(readerR("dteEditDate"), DateSerial(1899, 12, 30))

                'Varsa Delete et (Clustered server'dan geldiği için 1-to-1 olmak zorunda)
                CommandL = New SqlServerCe.SqlCeCommand
                CommandL.Connection = dbConnCE
                ' The key is wrapped in quotes, so the local INT column is compared with a text
                ' literal. Removing any existing copy before Insert_Local keeps one local row per
                ' BARBOYNO as the download proceeds.
                CommandL.CommandText = "DELETE FROM tbBARKODBOY WHERE BARBOYNO ='" & Replace(IfDBNull(readerR("BARBOYNO"), ""), "'", " ") & "'"
                CommandL.ExecuteNonQuery()
                CommandL.Dispose()

                ' Insert_Local reads the fields just filled from readerR, plus bTransfer, which
                ' this loop never sets.
                Insert_Local()
                ' Lets the window process pending messages during a long loop so the UI does not
                ' freeze between rows.
                Application.DoEvents()
            End While
            readerR.Close()
        End With

        result = True
        ' As in the other server methods, dbConn is closed only if this call opened it.
        If Not bWasOnline Then StopDBConn()

        Return result
    End Function

    ''' <summary>
    ''' Passing True skips all database work. Otherwise, when the local connection is open, it looks
    ''' up tbBARKODBOY in INFORMATION_SCHEMA.TABLES and creates the table if absent. With the
    ''' connection closed, the object is built without any table check.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        If bNoControl Then
            Exit Sub
        End If

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim SQLCmd = New SqlServerCe.SqlCeCommand
        Dim reader As SqlServerCe.SqlCeDataReader
        Dim bTableExist As Boolean = False

        'Tablonun varlığını kontrol et
        With SQLCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * " & _
                           "FROM INFORMATION_SCHEMA.TABLES " & _
                           "WHERE TABLE_NAME ='tbBARKODBOY'"
            reader = .ExecuteReader
            If reader.Read Then
                bTableExist = True
            End If
            reader.Close()
            reader.Dispose()
            .Dispose()
        End With

        'Yoksa oluştur
        If bTableExist = False Then
            Me.CreateTable_Local()
        End If
    End Sub

    ''' <summary>
    ''' Runs the same existence check as the constructor, so DROP TABLE is sent only when the table
    ''' is present. Dropping a missing table would make ExecuteNonQuery throw.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim SQLCmd = New SqlServerCe.SqlCeCommand
        Dim reader As SqlServerCe.SqlCeDataReader
        Dim bTableExist As Boolean = False

        'Tablonun varlığını kontrol et
        With SQLCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * " & _
                           "FROM INFORMATION_SCHEMA.TABLES " & _
                           "WHERE TABLE_NAME ='tbBARKODBOY'"
            reader = .ExecuteReader
            If reader.Read Then
                bTableExist = True
            End If
            reader.Close()
            reader.Dispose()
            .Dispose()
        End With

        If bTableExist = True Then
            ' A new command object is needed because the one used for the check was disposed
            ' above.
            SQLCmd = New SqlServerCe.SqlCeCommand
            With SQLCmd
                .Connection = dbConnCE
                .CommandText = "DROP TABLE tbBARKODBOY"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub


End Class
