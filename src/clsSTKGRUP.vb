''' <summary>
''' Holds one stock group (code and name) in public fields and moves it between the local SQL Server
''' Compact table tbSTKGRUP (through dbConnCE) and the server table STKGRUP (through dbConn). The
''' constructor makes sure the local table exists. The local methods insert, update, delete and read
''' by the code field, and the online methods read from or write to the server using the same
''' fields. Download_All_FromServer fills the fields from each server row and calls Insert_Local, so
''' after it runs the fields hold the last row read. Server methods open dbConn with StartDBConn
''' only when it is closed, and close it with StopDBConn only in that case; they also feed the
''' shared progress counters glb_ProsesMaxRecord and glb_ProsesActiveRecord.
''' </summary>
Public Class clsSTKGRUP
    Public STKGRPKOD As String 'nvarchar(40)
    Public STKGRPADI As String 'nvarchar(80)
    ''' <summary>
    ''' Written into the SQL text as a number by Insert_Local and Update_Local, and stored in an INT
    ''' column.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' No insert or update writes this field; only the constructor sets it.
    ''' </summary>
    Public dteEditDate As Date

    ''' <summary>
    ''' MID is the only key, and STKGRPKOD has no unique constraint, so one code can appear in
    ''' several rows. The constructor calls this only when the table is missing, because CREATE
    ''' TABLE fails if the table already exists.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbSTKGRUP(" & _
                           "MID INT IDENTITY(1,1) PRIMARY KEY " & _
                           ",STKGRPKOD nVARCHAR(40) " & _
                           " DEFAULT '' " & _
                           ",STKGRPADI nVARCHAR(80) " & _
                           " DEFAULT ''" & _
                           ",bTransfer INT DEFAULT 0" & _
                           ",dteEditDate DATETIME DEFAULT 0" & _
            ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Code and name are trimmed parameters, and Trim turns Nothing into an empty string.
    ''' dteEditDate is not written, so the new row gets the column default.
    ''' </summary>
    Public Function Insert_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "INSERT INTO tbSTKGRUP (STKGRPKOD, STKGRPADI,bTransfer) VALUES (@KOD, @ADI," & bTransfer & ")"
            .Parameters.AddWithValue("@KOD", Trim(STKGRPKOD))
            .Parameters.AddWithValue("@ADI", Trim(STKGRPADI))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' The new values are trimmed, but the WHERE key is the untrimmed field, with Nothing turned
    ''' into an empty string. Every row whose stored code matches that key is changed, and bTransfer
    ''' goes into the SQL text as a number.
    ''' </summary>
    Public Function Update_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbSTKGRUP SET " & _
                           "STKGRPKOD = @TKOD," & _
                           "STKGRPADI = @ADI " & _
                           ",bTransfer = " & bTransfer & _
                           " WHERE STKGRPKOD = @KOD"
            .Parameters.AddWithValue("@TKOD", Trim(STKGRPKOD))
            .Parameters.AddWithValue("@ADI", Trim(STKGRPADI))
            .Parameters.AddWithValue("@KOD", If(STKGRPKOD, ""))

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Removes every local row with this code, including duplicates; a Nothing code matches rows
    ''' whose code is empty.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSTKGRUP WHERE STKGRPKOD = @KOD"
            .Parameters.AddWithValue("@KOD", If(STKGRPKOD, ""))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Returns False only when the local connection is closed. Once the query runs it returns True
    ''' even if no row matched, and then the fields keep their earlier values.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim rs As SqlServerCe.SqlCeDataReader

        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then Exit Function
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbSTKGRUP WHERE STKGRPKOD = @KOD"
            .Parameters.AddWithValue("@KOD", If(STKGRPKOD, ""))
            rs = .ExecuteReader
            If rs.Read Then
                STKGRPKOD = rs("STKGRPKOD")
                STKGRPADI = rs("STKGRPADI")
                ' dteEditDate is not loaded from the row.
                bTransfer = rs("bTransfer")
            End If
            rs.Close()
            rs.Dispose()
            .Dispose()

            Select_Local = True
        End With

    End Function
    ''' <summary>
    ''' Reads only code and name from the server, returns True whether or not a row was found, and
    ''' closes dbConn afterward only if this method opened it.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim rs As SqlClient.SqlDataReader
        Dim bNeedClose As Boolean
        Select_Online = False
        If dbConn.State <> ConnectionState.Open Then
            bNeedClose = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bNeedClose = True
        End If
        With cmd
            .Connection = dbConn
            .CommandText = "SELECT STKGRPKOD, STKGRPADI FROM STKGRUP WHERE STKGRPKOD = @KOD"
            .Parameters.AddWithValue("@KOD", If(STKGRPKOD, ""))
            rs = .ExecuteReader
            If rs.Read() Then
                STKGRPKOD = rs("STKGRPKOD")
                STKGRPADI = rs("STKGRPADI")
            End If
            rs.Close()
            Select_Online = True
            If bNeedClose = False Then StopDBConn()
        End With

    End Function
    ''' <summary>
    ''' Checks whether the code already exists on the server, then inserts or updates the row there,
    ''' returning True on success. On any runtime error, control jumps to hata, which closes a
    ''' connection this method opened, shows the error number and description, and returns False.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo hata
        Dim bNeedClose As Boolean = True
        Dim cmd As New SqlClient.SqlCommand
        Dim rs As SqlClient.SqlDataReader
        Dim bCanInsert As Boolean
        UploadToServer = False
        With cmd
            ' The local connection must be open even though only dbConn is used below.
            If dbConnCE.State <> ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantısı yok!")
                Exit Function
            End If
            If dbConn.State <> ConnectionState.Open Then
                bNeedClose = False
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                    Exit Function
                End If
            Else
                bNeedClose = True
            End If
            .Connection = dbConn
            .Connection = dbConn
            ' @KOD stays in the command's parameter collection, so the UPDATE below can still use
            ' it as its WHERE key.
            .CommandText = "SELECT TOP 1 STKGRPKOD FROM STKGRUP  WHERE STKGRPKOD = @KOD"
            .Parameters.AddWithValue("@KOD", If(STKGRPKOD, ""))
            rs = .ExecuteReader
            bCanInsert = True
            If rs.Read Then
                bCanInsert = False
            End If
            rs.Close()
            If bCanInsert Then
                With cmd
                    .CommandText = "INSERT INTO STKGRUP (STKGRPKOD, STKGRPADI) VALUES (@TKOD, @ADI )"
                    .Parameters.AddWithValue("@TKOD", Trim(STKGRPKOD))
                    .Parameters.AddWithValue("@ADI", Trim(STKGRPADI))
                    .ExecuteNonQuery()
                End With
            Else
                With cmd
                    .CommandText = "UPDATE STKGRUP SET " & _
                                   "STKGRPKOD = @TKOD," & _
                                   "STKGRPADI = @ADI " & _
                                   "WHERE STKGRPKOD = @KOD"
                    .Parameters.AddWithValue("@TKOD", Trim(STKGRPKOD))
                    .Parameters.AddWithValue("@ADI", Trim(STKGRPADI))
                    .ExecuteNonQuery()
                End With
            End If
            If bNeedClose = False Then StopDBConn()
        End With
        ' Returning here keeps a successful run from falling into the error block.
        Return True
hata:
        UploadToServer = False
        If bNeedClose = False Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Copies every server row into the local table. When bOnlyModified is False, the local table
    ''' is emptied first.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim cmdCE As SqlServerCe.SqlCeCommand
        Dim rs As SqlClient.SqlDataReader
        Dim rsCE As SqlServerCe.SqlCeDataReader
        Dim SQL As String
        Dim DEVICEID As String
        Dim bNeedClose As Boolean
        Download_All_FromServer = False
        ' Opens the server connection only if it is not already open.
        If dbConn.State <> ConnectionState.Open Then
            bNeedClose = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bNeedClose = True
        End If
        ' A full download clears the whole local table first.
        If bOnlyModified = False Then
            cmdCE = New SqlServerCe.SqlCeCommand
            cmdCE.Connection = dbConnCE
            cmdCE.CommandText = "DELETE FROM tbSTKGRUP"
            cmdCE.ExecuteNonQuery()
            cmdCE.Dispose()
        Else
            cmdCE = New SqlServerCe.SqlCeCommand
            cmdCE.Connection = dbConnCE
            cmdCE.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbSTKGRUP"
            rsCE = cmdCE.ExecuteReader
            If rsCE.Read Then
            End If
            rsCE.Close()
            rsCE.Dispose()
            cmdCE.Dispose()
        End If
        With cmd
            ' SQL is a filter suffix added to both queries, so the count and the rows read cover
            ' the same set.
            SQL = ""
            .Connection = dbConn
            'Kac kayit indirecek?
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM STKGRUP WHERE  1=1 " & SQL
            rs = .ExecuteReader
            ' Both counters are reset before the count, so a progress display reads zero total and
            ' zero done until the count returns.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If rs.Read Then
                ' IfDBNull maps a null count to 0.
                glb_ProsesMaxRecord = IfDBNull(rs("ToplamKayit"), 0)
            End If
            rs.Close()

            'Simdi kayitlari indir
            .CommandText = "SELECT STKGRPKOD, STKGRPADI FROM STKGRUP WHERE 1=1 " & SQL & " "
            rs = .ExecuteReader
            Do While rs.Read()
                Me.STKGRPKOD = rs("STKGRPKOD")
                Me.STKGRPADI = rs("STKGRPADI")
                ' Deleting by code before Insert_Local keeps one local row per server code, since
                ' the table has no unique constraint. Example: if the local table has two rows
                ' with code A and the server has one, both are deleted and one is inserted.
                cmdCE = New SqlServerCe.SqlCeCommand
                cmdCE.Connection = dbConnCE
                cmdCE.CommandText = "DELETE FROM tbSTKGRUP WHERE STKGRPKOD = @KOD"
                cmdCE.Parameters.AddWithValue("@KOD", rs("STKGRPKOD"))
                cmdCE.ExecuteNonQuery()
                cmdCE.Dispose()
                ' Insert_Local also writes the instance's current bTransfer value into every row
                ' and trims the values, while the delete above used the untrimmed server code.
                Insert_Local()
                ' DoEvents lets the UI repaint and read glb_ProsesActiveRecord between rows.
                System.Windows.Forms.Application.DoEvents()
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            Loop
            rs.Close()
        End With
        Download_All_FromServer = True
        If bNeedClose = False Then StopDBConn()
    End Function


    ''' <summary>
    ''' bNoControl skips the table check and also leaves dteEditDate unset, as does a closed local
    ''' connection.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        Dim cmd As SqlServerCe.SqlCeCommand
        Dim rs As SqlServerCe.SqlCeDataReader
        Dim bIsTableExists As Boolean
        If bNoControl = True Then
            Exit Sub
        End If
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        cmd = New SqlServerCe.SqlCeCommand
        bIsTableExists = False
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKGRUP'"
            rs = .ExecuteReader
            ' Any returned row means the table exists.
            If rs.Read() Then
                bIsTableExists = True
            End If
            rs.Close()
            rs.Dispose()
            .Dispose()
        End With

        If Not bIsTableExists Then CreateTable_Local()
        ' Set only after a successful table check.
        dteEditDate = DateSerial(1900, 1, 1)
    End Sub
End Class
