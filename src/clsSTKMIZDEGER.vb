' Keeps one stock record in public fields and moves it between a local SQL Server Compact table,
' tbSTKMIZDEGER on dbConnCE, and a remote SQL Server table, STKMIZDEGER on dbConn. Select_Local,
' Select_Online and each downloaded row fill the fields, while Insert_Local, Update_Local and
' UploadToServer read them, so a caller must set or load the fields before writing. Every local
' statement matches rows by STKKOD alone. Download_All_FromServer uses the same fields as a row
' buffer and calls Insert_Local once per server row, so afterwards the fields hold the last row
' read. The constructor creates the local table when it is missing.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class clsStkMiz
    Public yil As Integer
    Public ay As Integer
    Public raktip As Integer
    Public borc As Double
    Public alacak As Double
    Public depo As String
End Class
Public Class clsSTKMIZDEGER
    ''' <summary>
    ''' STKKOD is the key that every local and remote query filters on; writes store it trimmed, and
    ''' WHERE clauses send Nothing as an empty string.
    ''' </summary>
    Public STKKOD   As String
    ''' <summary>
    ''' STKYIL, STKAY and STKRAKTIP are Longs held in INT columns and are spliced into the SQL text
    ''' as literals, not passed as parameters.
    ''' </summary>
    Public STKYIL As Long
    Public STKAY As Long
    Public STKRAKTIP As Long
    Public STKDOVKOD As String
    ''' <summary>
    ''' STKBORC and STKALACAK are put into the SQL text through CommaToPoint and read back from
    ''' FLOAT columns.
    ''' </summary>
    Public STKBORC As Double
    Public STKALACAK As Double
    Public STKDEPO As String
    ''' <summary>
    ''' bTransfer is written by Insert_Local and Update_Local and read by Select_Local.
    ''' Select_Online, UploadToServer and the download neither read nor set it, so a downloaded row
    ''' is stored with whatever value the field held before.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' dteEditDate matches a local column, but no insert, update or select here touches it; only
    ''' the constructor sets the field.
    ''' </summary>
    Public dteEditDate As Date
    ''' <summary>
    ''' Runs CREATE TABLE without checking first, so it raises an error when tbSTKMIZDEGER already
    ''' exists; the constructor calls it only after finding no such table. MID is the identity key
    ''' and nothing here addresses rows by it, so several rows may share one STKKOD.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim mySqlCmd As New SqlServerCe.SqlCeCommand
        With mySqlCmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbSTKMIZDEGER(MID INT IDENTITY(1,1) PRIMARY KEY ,STKKOD nVARCHAR(40)  DEFAULT '' ,STKYIL INT DEFAULT 0 ,STKAY INT DEFAULT 0 ,STKRAKTIP INT DEFAULT 0 ,STKDOVKOD nVARCHAR(10)  DEFAULT '',STKBORC FLOAT DEFAULT 0 ,STKALACAK FLOAT DEFAULT 0 ,STKDEPO nVARCHAR(40)  DEFAULT '' ,bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Adds a new row even when the STKKOD already exists. Text values are trimmed and passed as
    ''' parameters, numbers are embedded in the statement, and dteEditDate takes its column default.
    ''' </summary>
    Public Function Insert_Local()
        Dim mySqlCmd As New SqlServerCe.SqlCeCommand
        With mySqlCmd
            .Connection = dbConnCE
            .CommandText = "INSERT INTO tbSTKMIZDEGER (" & _
                "STKKOD, " & _
                "STKYIL," & _
                "STKAY," & _
                "STKRAKTIP," & _
                "STKDOVKOD," & _
                "STKBORC," & _
                "STKALACAK," & _
                "STKDEPO ," & _
                        "bTransfer" & _
                        ") VALUES (" & _
            "@STKKOD, " & _
            STKYIL & "," & _
            STKAY & "," & _
            STKRAKTIP & "," & _
            "@STKDOVKOD," & _
            CommaToPoint(STKBORC) & "," & _
            CommaToPoint(STKALACAK) & "," & _
            "@STKDEPO ," & _
            bTransfer & _
            ")"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKKOD", Trim(STKKOD)))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKDOVKOD", Trim(STKDOVKOD)))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKDEPO", Trim(STKDEPO)))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    Public Function Update_Local()
        Dim mySqlCmd As New SqlServerCe.SqlCeCommand
        With mySqlCmd
            .Connection = dbConnCE
            ' Rewrites all columns of every local row whose STKKOD equals the current code; when
            ' no row matches, nothing changes and no row is added.
            .CommandText = "UPDATE tbSTKMIZDEGER SET " & _
            "STKKOD = @STKKOD," & _
            "STKYIL = " & STKYIL & "," & _
            "STKAY = " & STKAY & "," & _
            "STKRAKTIP = " & STKRAKTIP & "," & _
            "STKDOVKOD = @STKDOVKOD," & _
            "STKBORC = " & CommaToPoint(STKBORC) & "," & _
            "STKALACAK = " & CommaToPoint(STKALACAK) & "," & _
            "STKDEPO = @STKDEPO ," & _
                "bTransfer = " & bTransfer & " " & _
                            "WHERE STKKOD = @WHERE_STKKOD"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKKOD", Trim(STKKOD)))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKDOVKOD", Trim(STKDOVKOD)))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKDEPO", Trim(STKDEPO)))
            ' The WHERE value is the untrimmed field, with Nothing mapped to an empty string,
            ' while the SET value is the trimmed one.
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@WHERE_STKKOD", If(STKKOD, "")))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Removes every local row with the current STKKOD; when STKKOD is Nothing, the rows with an
    ''' empty code are the ones removed.
    ''' </summary>
    Public Sub Delete_Local()
        Dim mySqlCmd As New SqlServerCe.SqlCeCommand
        With mySqlCmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSTKMIZDEGER WHERE STKKOD = @STKKOD"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKKOD", If(STKKOD, "")))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Returns False without querying when dbConnCE is not open. Otherwise it returns True even
    ''' when no row matches, and the fields then keep their earlier values, so True means the query
    ''' ran, not that a record was found. When several rows share the code, only the first one read
    ''' is loaded.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim mySqlCmd As New SqlServerCe.SqlCeCommand
        Dim myDataRead As SqlServerCe.SqlCeDataReader
        Select_Local = False
        If Not dbConnCE.State = ConnectionState.Open Then
            Exit Function
        End If
        With mySqlCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbSTKMIZDEGER WHERE STKKOD = @STKKOD"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKKOD", If(STKKOD, "")))
            myDataRead = .ExecuteReader()
            If myDataRead.Read Then
                STKKOD = myDataRead("STKKOD")
                STKYIL = myDataRead("STKYIL")
                STKAY = myDataRead("STKAY")
                STKRAKTIP = myDataRead("STKRAKTIP")
                STKDOVKOD = myDataRead("STKDOVKOD")
                STKBORC = myDataRead("STKBORC")
                STKALACAK = myDataRead("STKALACAK")
                STKDEPO = myDataRead("STKDEPO")
                bTransfer = myDataRead("bTransfer")
            End If
            myDataRead.Close()
            myDataRead.Dispose()
            .Dispose()
            Select_Local = True
        End With
    End Function

    ''' <summary>
    ''' Opens the remote connection only if it is closed, and in that case closes it again at the
    ''' end; a connection that was already open stays open, and bOpened is True exactly then. As in
    ''' Select_Local, True means the query ran, and bTransfer is not read.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim mySqlCmd As New SqlClient.SqlCommand
        Dim myDataRead As SqlClient.SqlDataReader
        Dim bOpened As Boolean

        Select_Online = False
        If Not dbConn.State = ConnectionState.Open Then
            bOpened = False
            If Not StartDBConn() Then
                ' When the connection cannot be made, the user sees a message and the function
                ' returns False.
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function

            End If
        Else
            bOpened = True
        End If
        mySqlCmd.Connection = dbConn
        mySqlCmd.CommandText = "SELECT STKKOD, " & _
        "STKYIL," & _
        "STKAY," & _
        "STKRAKTIP," & _
        "STKDOVKOD," & _
        "STKBORC," & _
        "STKALACAK," & _
        "STKDEPO  FROM STKMIZDEGER WHERE STKKOD = @STKKOD"
        mySqlCmd.Parameters.Add(New SqlClient.SqlParameter("@STKKOD", If(STKKOD, "")))
        myDataRead = mySqlCmd.ExecuteReader()
        If myDataRead.Read Then
            STKKOD = myDataRead("STKKOD")
            STKYIL = myDataRead("STKYIL")
            STKAY = myDataRead("STKAY")
            STKRAKTIP = myDataRead("STKRAKTIP")
            STKDOVKOD = myDataRead("STKDOVKOD")
            STKBORC = myDataRead("STKBORC")
            STKALACAK = myDataRead("STKALACAK")
            STKDEPO = myDataRead("STKDEPO")

        End If
        myDataRead.Close()

        Select_Online = True
        If Not bOpened Then
            StopDBConn()
        End If
    End Function
    ''' <summary>
    ''' Always opens the remote connection itself and always inserts a new STKMIZDEGER row, so two
    ''' calls for the same record give two server rows. A closed local connection stops it before
    ''' any remote work. A runtime error jumps to PROC_ERR, which closes the connection if it was
    ''' opened, shows the error and returns False.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        Dim bOpened As Boolean
        Dim mySqlCmd As New SqlClient.SqlCommand
        UploadToServer = False
        On Error GoTo PROC_ERR

       
        If Not dbConnCE.State = ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        bOpened = False
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bOpened = True
        mySqlCmd.Connection = dbConn
        With mySqlCmd
            .CommandText = "INSERT INTO STKMIZDEGER (" & _
            "STKKOD, " & _
            "STKYIL," & _
            "STKAY," & _
            "STKRAKTIP," & _
            "STKDOVKOD," & _
            "STKBORC," & _
            "STKALACAK," & _
            "STKDEPO " & _
            ") VALUES (" & _
            "@STKKOD, " & _
            STKYIL & "," & _
            STKAY & "," & _
            STKRAKTIP & "," & _
            "@STKDOVKOD," & _
            CommaToPoint(STKBORC) & "," & _
            CommaToPoint(STKALACAK) & "," & _
            "@STKDEPO  )"
            .Parameters.Add(New SqlClient.SqlParameter("@STKKOD", Trim(STKKOD)))
            .Parameters.Add(New SqlClient.SqlParameter("@STKDOVKOD", Trim(STKDOVKOD)))
            .Parameters.Add(New SqlClient.SqlParameter("@STKDEPO", Trim(STKDEPO)))
            .ExecuteNonQuery()
            .Dispose()
        End With
        If bOpened Then
            StopDBConn()
        End If
        ' Return leaves the function before PROC_ERR, so the success path does not run into the
        ' error handler.
        Return True
PROC_ERR:
        UploadToServer = False
        If bOpened Then
            StopDBConn()
        End If
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Opens the remote connection without checking whether it is open and closes it when done. In
    ''' full mode, with bOnlyModified False, the whole local table is emptied first and then every
    ''' server row is copied in.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim mySqlCmd As New SqlClient.SqlCommand
        Dim mySqlCeCmd As SqlServerCe.SqlCeCommand
        Dim myDataRead As SqlClient.SqlDataReader
        Dim myDataReadCe As SqlServerCe.SqlCeDataReader
        Download_All_FromServer = False
        Dim bOpened As Boolean = False
        Dim sSQL As String
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bOpened = True
        If bOnlyModified = False Then
            mySqlCeCmd = New SqlServerCe.SqlCeCommand
            mySqlCeCmd.Connection = dbConnCE
            mySqlCeCmd.CommandText = "DELETE FROM tbSTKMIZDEGER"
            mySqlCeCmd.ExecuteNonQuery()
            mySqlCeCmd.Dispose()
        Else
            mySqlCeCmd = New SqlServerCe.SqlCeCommand
            mySqlCeCmd.Connection = dbConnCE
            mySqlCeCmd.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbSTKMIZDEGER"
            myDataReadCe = mySqlCeCmd.ExecuteReader
            If myDataReadCe.Read Then
            End If
            myDataReadCe.Close()
            myDataReadCe.Dispose()
            mySqlCeCmd.Dispose()


        End If
        mySqlCmd.Connection = dbConn
        mySqlCmd.CommandText = "SELECT STKKOD, " & _
        "STKYIL," & _
        "STKAY," & _
        "STKRAKTIP," & _
        "STKDOVKOD," & _
        "STKBORC," & _
        "STKALACAK," & _
        "STKDEPO " & _
         " FROM STKMIZDEGER WHERE 1=1 " & sSQL & " "
        myDataRead = mySqlCmd.ExecuteReader()
        While myDataRead.Read
            ' Each server row is loaded into the instance fields so that Insert_Local can write
            ' it; bTransfer and dteEditDate are not refreshed per row.
            STKKOD = myDataRead("STKKOD")
            STKYIL = myDataRead("STKYIL")
            STKAY = myDataRead("STKAY")
            STKRAKTIP = myDataRead("STKRAKTIP")
            STKDOVKOD = myDataRead("STKDOVKOD")
            STKBORC = myDataRead("STKBORC")
            STKALACAK = myDataRead("STKALACAK")
            STKDEPO = myDataRead("STKDEPO")


            ' Deleting local rows with the same code before inserting leaves at most one local row
            ' per code from this pass. If the server holds two rows for one code, inserting the
            ' second deletes the first, so only the last one remains.
            mySqlCeCmd = New SqlServerCe.SqlCeCommand
            mySqlCeCmd.Connection = dbConnCE
            mySqlCeCmd.CommandText = "DELETE FROM tbSTKMIZDEGER WHERE STKKOD = @STKKOD"
            mySqlCeCmd.Parameters.Add(New SqlServerCe.SqlCeParameter("@STKKOD", myDataRead("STKKOD")))
            mySqlCeCmd.ExecuteNonQuery()
            mySqlCeCmd.Dispose()

            Insert_Local()
        End While
        myDataRead.Close()
        Download_All_FromServer = True
        If bOpened Then
            StopDBConn()
        End If
    End Function
    ''' <summary>
    ''' With bNoControl True, or with dbConnCE closed, it returns at once: the table check is
    ''' skipped and dteEditDate keeps its Date default. Otherwise it looks up tbSTKMIZDEGER in
    ''' INFORMATION_SCHEMA.TABLES and creates the table when no row comes back.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        Dim bFileExists As Boolean
        If bNoControl = True Then

            Exit Sub
        End If
        If Not dbConnCE.State = ConnectionState.Open Then
            Exit Sub
        End If
        Dim mySqlCmd As New SqlServerCe.SqlCeCommand
        bFileExists = False
        With mySqlCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKMIZDEGER'"
            Dim myDataRead As SqlServerCe.SqlCeDataReader
            myDataRead = .ExecuteReader
            If myDataRead.Read Then
                bFileExists = True
            End If
            myDataRead.Close()
            myDataRead.Dispose()
            .Dispose()
        End With
        If bFileExists = False Then
            CreateTable_Local()
        End If
        dteEditDate = DateSerial(1900, 1, 1)
    End Sub
End Class
