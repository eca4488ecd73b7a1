''' <summary>
''' Keeps one row of the tbCSNFISTIP table in public fields and moves it between a local SQL Server
''' Compact database (dbConnCE) and a remote SQL Server database (dbConn, table CSNFISTIP). The
''' local methods insert, update, delete or read that row, and Select_Online and UploadToServer read
''' or write it on the server; all of them match rows by CSNFTMODUL. Download_All_FromServer empties
''' the local table and refills it by loading each server row into the fields and calling
''' Insert_Local, reporting progress through glb_ProsesMaxRecord and glb_ProsesActiveRecord. The
''' constructor creates the local table when it is missing. Parameters for both providers are built
''' through the shared AddParameter helpers.
''' </summary>
Public Class clsCSNFISTIP
    ''' <summary>
    ''' The fields have no declared type, so each holds whatever value was assigned or read from a
    ''' reader. CSNFTMODUL doubles as the row key for every WHERE clause in this class.
    ''' </summary>
    Public CSNFTMODUL
    Public CSNFTNO
    Public CSNFTKOD
    Public CSNFTACIKLAMA
    Public CSNFTONAY
    Public CSNFTEVRAKNO
    Public CSNFTENTTABLO
    Public CSNFTCARFT
    Public CSNFTMUHFT
    Public CSNFTKASFT
    Public CSNFTBANFT
    Public CSNFTISLGRPNO
    Public CSNFTPOZ
    Public CSNFTCARVIRFT
    Public CSNFTBANVIRFT

    ''' <summary>
    ''' Exists only in the local table; the server statements neither read nor write it.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Uses cmd.CreateParameter rather than a provider-specific parameter type, so the same helper
    ''' serves both SqlCeCommand and SqlCommand.
    ''' </summary>
    Private Sub AddParameter(ByVal cmd As Common.DbCommand, ByVal sName As String, ByVal oValue As Object)
        Dim prm As Common.DbParameter = cmd.CreateParameter()
        prm.ParameterName = sName
        prm.Value = oValue
        cmd.Parameters.Add(prm)
    End Sub

    Private Sub AddFieldParameters(ByVal cmd As Common.DbCommand)
        AddParameter(cmd, "@CSNFTMODUL", CSNFTMODUL)
        AddParameter(cmd, "@CSNFTNO", CSNFTNO)
        ' Trim is applied only to the four text columns, so for example "  AB " is stored as "AB";
        ' numeric fields pass through unchanged.
        AddParameter(cmd, "@CSNFTKOD", Trim(CSNFTKOD))
        AddParameter(cmd, "@CSNFTACIKLAMA", Trim(CSNFTACIKLAMA))
        AddParameter(cmd, "@CSNFTONAY", CSNFTONAY)
        AddParameter(cmd, "@CSNFTEVRAKNO", CSNFTEVRAKNO)
        AddParameter(cmd, "@CSNFTENTTABLO", Trim(CSNFTENTTABLO))
        AddParameter(cmd, "@CSNFTCARFT", CSNFTCARFT)
        AddParameter(cmd, "@CSNFTMUHFT", CSNFTMUHFT)
        AddParameter(cmd, "@CSNFTKASFT", CSNFTKASFT)
        AddParameter(cmd, "@CSNFTBANFT", CSNFTBANFT)
        AddParameter(cmd, "@CSNFTISLGRPNO", CSNFTISLGRPNO)
        AddParameter(cmd, "@CSNFTPOZ", Trim(CSNFTPOZ))
        AddParameter(cmd, "@CSNFTCARVIRFT", CSNFTCARVIRFT)
        AddParameter(cmd, "@CSNFTBANVIRFT", CSNFTBANVIRFT)
    End Sub

    ''' <summary>
    ''' Called by the constructor when the table is absent; running it again on an existing table
    ''' makes ExecuteNonQuery throw.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE
            ' MID is an identity key filled in by the database, so no method here ever sets it.
            ' Text widths are 40, except CSNFTACIKLAMA at 80.
            .CommandText = "CREATE TABLE tbCSNFISTIP(MID INT IDENTITY(1,1) PRIMARY KEY ,CSNFTMODUL INT DEFAULT 0  ,CSNFTNO INT DEFAULT 0 ,CSNFTKOD nVARCHAR(40)  DEFAULT '',CSNFTACIKLAMA nVARCHAR(80)  DEFAULT '',CSNFTONAY INT DEFAULT 0 ,CSNFTEVRAKNO INT DEFAULT 0 ,CSNFTENTTABLO nVARCHAR(40)  DEFAULT '',CSNFTCARFT INT DEFAULT 0  ,CSNFTMUHFT INT DEFAULT 0 ,CSNFTKASFT INT DEFAULT 0 ,CSNFTBANFT INT DEFAULT 0 ,CSNFTISLGRPNO INT DEFAULT 0 ,CSNFTPOZ nVARCHAR(40)  DEFAULT '',CSNFTCARVIRFT INT DEFAULT 0 ,CSNFTBANVIRFT INT DEFAULT 0  ,bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing
    End Function

    ''' <summary>
    ''' Always adds a new row, even if one with the same CSNFTMODUL already exists, because MID
    ''' alone is the primary key.
    ''' </summary>
    Public Function Insert_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE
            .CommandText = "INSERT INTO tbCSNFISTIP (CSNFTMODUL, CSNFTNO,CSNFTKOD,CSNFTACIKLAMA,CSNFTONAY,CSNFTEVRAKNO,CSNFTENTTABLO,CSNFTCARFT, CSNFTMUHFT,CSNFTKASFT,CSNFTBANFT,CSNFTISLGRPNO,CSNFTPOZ,CSNFTCARVIRFT,CSNFTBANVIRFT " _
                          & ",bTransfer) VALUES (@CSNFTMODUL, @CSNFTNO,@CSNFTKOD,@CSNFTACIKLAMA,@CSNFTONAY,@CSNFTEVRAKNO,@CSNFTENTTABLO,@CSNFTCARFT, @CSNFTMUHFT,@CSNFTKASFT,@CSNFTBANFT,@CSNFTISLGRPNO,@CSNFTPOZ,@CSNFTCARVIRFT,@CSNFTBANVIRFT " _
                          & ",@bTransfer)"
            AddFieldParameters(cmd)
            ' Whatever bTransfer holds at call time is stored; Download_All_FromServer never sets
            ' it, so every downloaded row gets the current value.
            AddParameter(cmd, "@bTransfer", bTransfer)
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing
    End Function

    Public Function Update_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbCSNFISTIP SET CSNFTMODUL = @CSNFTMODUL," & _
                                                        "CSNFTNO = @CSNFTNO," & _
                                                        "CSNFTKOD = @CSNFTKOD," & _
                                                        "CSNFTACIKLAMA = @CSNFTACIKLAMA," & _
                                                        "CSNFTONAY = @CSNFTONAY," & _
                                                        "CSNFTEVRAKNO = @CSNFTEVRAKNO," & _
                                                        "CSNFTENTTABLO = @CSNFTENTTABLO," & _
                                                        "CSNFTCARFT = @CSNFTCARFT," & _
                                                        "CSNFTMUHFT = @CSNFTMUHFT," & _
                                                        "CSNFTKASFT = @CSNFTKASFT," & _
                                                        "CSNFTBANFT = @CSNFTBANFT," & _
                                                        "CSNFTISLGRPNO = @CSNFTISLGRPNO," & _
                                                        "CSNFTPOZ = @CSNFTPOZ," & _
                                                        "CSNFTCARVIRFT = @CSNFTCARVIRFT," & _
                                                        "CSNFTBANVIRFT = @CSNFTBANVIRFT" & _
                                                        " ,bTransfer = @bTransfer WHERE CSNFTMODUL = @WhereMODUL"
            AddFieldParameters(cmd)
            AddParameter(cmd, "@bTransfer", bTransfer)
            AddParameter(cmd, "@WhereMODUL", CSNFTMODUL)
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing
    End Function

    ''' <summary>
    ''' Removes every local row whose CSNFTMODUL equals the field, not just one.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbCSNFISTIP WHERE CSNFTMODUL = @WhereMODUL"
            AddParameter(cmd, "@WhereMODUL", CSNFTMODUL)
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing
    End Sub

    ''' <summary>
    ''' Set CSNFTMODUL before calling. True means only that the query ran: with no matching row the
    ''' fields keep their previous values, and False is returned only when the local connection is
    ''' closed.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim rs As SqlServerCe.SqlCeDataReader
        Dim bRet As Boolean = False

        If Not dbConnCE.State = ConnectionState.Open Then Return bRet

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbCSNFISTIP WHERE CSNFTMODUL = @WhereMODUL"
            AddParameter(cmd, "@WhereMODUL", CSNFTMODUL)
            rs = .ExecuteReader
            ' Only the first matching row is read.
            If rs.Read Then
                CSNFTMODUL = rs.Item("CSNFTMODUL")
                CSNFTNO = rs.Item("CSNFTNO")
                CSNFTKOD = rs.Item("CSNFTKOD")
                CSNFTACIKLAMA = rs.Item("CSNFTACIKLAMA")
                CSNFTONAY = rs.Item("CSNFTONAY")
                CSNFTEVRAKNO = rs.Item("CSNFTEVRAKNO")
                CSNFTENTTABLO = rs.Item("CSNFTENTTABLO")
                CSNFTCARFT = rs.Item("CSNFTCARFT")
                CSNFTMUHFT = rs.Item("CSNFTMUHFT")
                CSNFTKASFT = rs.Item("CSNFTKASFT")
                CSNFTBANFT = rs.Item("CSNFTBANFT")
                CSNFTISLGRPNO = rs.Item("CSNFTISLGRPNO")
                CSNFTPOZ = rs.Item("CSNFTPOZ")
                CSNFTCARVIRFT = rs.Item("CSNFTCARVIRFT")
                CSNFTBANVIRFT = rs.Item("CSNFTBANVIRFT")
                bTransfer = CLng(rs.Item("bTransfer"))
            End If
            rs.Close()
            rs.Dispose()
            .Dispose()
            bRet = True
        End With
        cmd = Nothing
        Return bRet
    End Function

    ''' <summary>
    ''' Loads the server row matching CSNFTMODUL into the fields, leaving bTransfer untouched. As in
    ''' Select_Local, True does not mean a row was found.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim rs As SqlClient.SqlDataReader
        Dim bRet As Boolean = False
        Dim bOpenedConn As Boolean

        ' bOpenedConn is True when the connection was already open on entry; only a connection
        ' opened here is closed in the Finally block.
        If Not dbConn.State = ConnectionState.Open Then
            bOpenedConn = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                ' Exit Function returns the default False.
                Exit Function
            End If
        Else
            bOpenedConn = True
        End If

        With cmd
            .Connection = dbConn
            .CommandText = "SELECT CSNFTMODUL, CSNFTNO,CSNFTKOD,CSNFTACIKLAMA,CSNFTONAY,CSNFTEVRAKNO,CSNFTENTTABLO,CSNFTCARFT, CSNFTMUHFT,CSNFTKASFT,CSNFTBANFT,CSNFTISLGRPNO,CSNFTPOZ,CSNFTCARVIRFT,CSNFTBANVIRFT  " _
                          & "FROM CSNFISTIP " _
                          & "WHERE CSNFTMODUL = @WhereMODUL"
            AddParameter(cmd, "@WhereMODUL", CSNFTMODUL)
            ' The Finally runs even if ExecuteReader or a column read throws, so the reader is
            ' closed and a connection opened here is stopped.
            Try
            rs = .ExecuteReader
            If rs.Read Then
                CSNFTMODUL = rs.Item("CSNFTMODUL")
                CSNFTNO = rs.Item("CSNFTNO")
                CSNFTKOD = rs.Item("CSNFTKOD")
                CSNFTACIKLAMA = rs.Item("CSNFTACIKLAMA")
                CSNFTONAY = rs.Item("CSNFTONAY")
                CSNFTEVRAKNO = rs.Item("CSNFTEVRAKNO")
                CSNFTENTTABLO = rs.Item("CSNFTENTTABLO")
                CSNFTCARFT = rs.Item("CSNFTCARFT")
                CSNFTMUHFT = rs.Item("CSNFTMUHFT")
                CSNFTKASFT = rs.Item("CSNFTKASFT")
                CSNFTBANFT = rs.Item("CSNFTBANFT")
                CSNFTISLGRPNO = rs.Item("CSNFTISLGRPNO")
                CSNFTPOZ = rs.Item("CSNFTPOZ")
                CSNFTCARVIRFT = rs.Item("CSNFTCARVIRFT")
                CSNFTBANVIRFT = rs.Item("CSNFTBANVIRFT")
            End If
            rs.Close()
            bRet = True
            Finally
            If rs IsNot Nothing AndAlso Not rs.IsClosed Then rs.Close()
            If Not bOpenedConn Then
                StopDBConn()
            End If
            End Try
        End With
        cmd = Nothing
        Return bRet
    End Function

    ''' <summary>
    ''' Writes the fields to the server, inserting or updating depending on whether a row with this
    ''' CSNFTMODUL already exists. bTransfer is not sent.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' Any runtime error jumps to ErrH, which reports it and cleans up instead of throwing to
        ' the caller.
        On Error GoTo ErrH
        Dim bRet As Boolean = False
        Dim cmd As New SqlClient.SqlCommand
        Dim rs As SqlClient.SqlDataReader
        Dim bNew As Boolean
        Dim bOpenedConn As Boolean

        ' The local connection is not used below, but its being closed still stops the upload.
        If Not dbConnCE.State = ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Return bRet
        End If

        ' bOpenedConn is True when dbConn was already open, in which case it is left open
        ' afterwards.
        If Not dbConn.State = ConnectionState.Open Then
            bOpenedConn = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return bRet
            End If
        Else
            bOpenedConn = True
        End If

        With cmd
            .Connection = dbConn

            .Connection = dbConn

            ' An existence probe; only whether a row comes back matters.
            .CommandText = "SELECT TOP 1 CSNFTMODUL " _
                           & "FROM CSNFISTIP  WHERE CSNFTMODUL = @WhereMODUL"
            AddParameter(cmd, "@WhereMODUL", CSNFTMODUL)
            rs = .ExecuteReader

            bNew = True

            If rs.Read Then
                bNew = False
            End If
            rs.Close()

            ' The command keeps its @WhereMODUL parameter, and the field parameters are appended,
            ' so one parameter set serves both the INSERT and the UPDATE below.
            AddFieldParameters(cmd)
            If bNew Then
                ' The INSERT does not reference @WhereMODUL, so that extra parameter is simply
                ' ignored.
                .CommandText = "INSERT INTO CSNFISTIP (CSNFTMODUL, CSNFTNO,CSNFTKOD,CSNFTACIKLAMA,CSNFTONAY,CSNFTEVRAKNO,CSNFTENTTABLO,CSNFTCARFT, CSNFTMUHFT,CSNFTKASFT,CSNFTBANFT,CSNFTISLGRPNO,CSNFTPOZ,CSNFTCARVIRFT,CSNFTBANVIRFT ) VALUES (@CSNFTMODUL, @CSNFTNO,@CSNFTKOD,@CSNFTACIKLAMA,@CSNFTONAY,@CSNFTEVRAKNO,@CSNFTENTTABLO,@CSNFTCARFT, @CSNFTMUHFT,@CSNFTKASFT,@CSNFTBANFT,@CSNFTISLGRPNO,@CSNFTPOZ,@CSNFTCARVIRFT,@CSNFTBANVIRFT  )"
                .ExecuteNonQuery()
            Else
                .CommandText = "UPDATE CSNFISTIP SET CSNFTMODUL = @CSNFTMODUL," & _
                                                        "CSNFTNO = @CSNFTNO," & _
                                                        "CSNFTKOD = @CSNFTKOD," & _
                                                        "CSNFTACIKLAMA = @CSNFTACIKLAMA," & _
                                                        "CSNFTONAY = @CSNFTONAY," & _
                                                        "CSNFTEVRAKNO = @CSNFTEVRAKNO," & _
                                                        "CSNFTENTTABLO = @CSNFTENTTABLO," & _
                                                        "CSNFTCARFT = @CSNFTCARFT," & _
                                                        "CSNFTMUHFT = @CSNFTMUHFT," & _
                                                        "CSNFTKASFT = @CSNFTKASFT," & _
                                                        "CSNFTBANFT = @CSNFTBANFT," & _
                                                        "CSNFTISLGRPNO = @CSNFTISLGRPNO," & _
                                                        "CSNFTPOZ = @CSNFTPOZ," & _
                                                        "CSNFTCARVIRFT = @CSNFTCARVIRFT," & _
                                                        "CSNFTBANVIRFT = @CSNFTBANVIRFT" & _
                                               " WHERE CSNFTMODUL = @WhereMODUL"
                .ExecuteNonQuery()
            End If
            .Dispose()
        End With
        cmd = Nothing
        ' Reached only on success; the error path does its own cleanup at ErrH.
        If Not bOpenedConn Then
            StopDBConn()
        End If
        ' Returns before falling into the ErrH block.
        Return True
' Closes the reader if an error left it open, and stops dbConn only if this call opened it and it
' is still open.
ErrH:
        bRet = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If rs IsNot Nothing AndAlso Not rs.IsClosed Then rs.Close()
        If Not bOpenedConn AndAlso dbConn.State = ConnectionState.Open Then StopDBConn()
        Return bRet

    End Function

    ''' <summary>
    ''' Replaces the whole local table with the server's CSNFISTIP rows. The fields end up holding
    ''' the last row read, and False is returned if the server connection cannot be started.
    ''' </summary>
    Public Function Download_All_FromServer() As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim cmdCE As New SqlServerCe.SqlCeCommand
        Dim rs As SqlClient.SqlDataReader
        Dim bRet As Boolean = False
        Dim bOpenedConn As Boolean

        ' Stays False when StartDBConn opens the connection here, so the Finally block stops it.
        bOpenedConn = False

        If Not dbConn.State = ConnectionState.Open Then
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bOpenedConn = True
        End If

        With cmdCE
            .Connection = dbConnCE

            ' Local rows are deleted before the server is queried, so if a later step fails the
            ' local table is left empty or partly refilled.
            .CommandText = "DELETE FROM tbCSNFISTIP"
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd.Connection = dbConn
        ' For example, if the server has 250 rows, glb_ProsesMaxRecord becomes 250 and
        ' glb_ProsesActiveRecord climbs from 0 to 250 as rows are copied.
        cmd.CommandText = "SELECT COUNT(*) ToplamKayit FROM CSNFISTIP"
        Try
        rs = cmd.ExecuteReader
        ' Both counters are reset before each run so that progress shown elsewhere starts from
        ' zero.
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0

        If rs.Read Then
            glb_ProsesMaxRecord = IfDBNull(rs.Item("ToplamKayit"), 0)
        End If
        rs.Close()
        ' The count is taken first by a separate query; rows added or removed on the server
        ' between the two queries make the totals disagree.
        cmd.CommandText = "SELECT CSNFTMODUL, CSNFTNO,CSNFTKOD,CSNFTACIKLAMA,CSNFTONAY,CSNFTEVRAKNO,CSNFTENTTABLO,CSNFTCARFT, CSNFTMUHFT,CSNFTKASFT,CSNFTBANFT,CSNFTISLGRPNO,CSNFTPOZ,CSNFTCARVIRFT,CSNFTBANVIRFT  " _
                          & "FROM CSNFISTIP"
        rs = cmd.ExecuteReader

        Do While rs.Read
            CSNFTMODUL = rs.Item("CSNFTMODUL")
            CSNFTNO = rs.Item("CSNFTNO")
            CSNFTKOD = rs.Item("CSNFTKOD")
            CSNFTACIKLAMA = rs.Item("CSNFTACIKLAMA")
            CSNFTONAY = rs.Item("CSNFTONAY")
            CSNFTEVRAKNO = rs.Item("CSNFTEVRAKNO")
            CSNFTENTTABLO = rs.Item("CSNFTENTTABLO")
            CSNFTCARFT = rs.Item("CSNFTCARFT")
            CSNFTMUHFT = rs.Item("CSNFTMUHFT")
            CSNFTKASFT = rs.Item("CSNFTKASFT")
            CSNFTBANFT = rs.Item("CSNFTBANFT")
            CSNFTISLGRPNO = rs.Item("CSNFTISLGRPNO")
            CSNFTPOZ = rs.Item("CSNFTPOZ")
            CSNFTCARVIRFT = rs.Item("CSNFTCARVIRFT")
            CSNFTBANVIRFT = rs.Item("CSNFTBANVIRFT")

            ' Insert_Local uses the fields just loaded, plus the current bTransfer, to create the
            ' local copy.
            Insert_Local()

            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            ' Lets the UI process pending messages, such as repainting progress, during a long
            ' copy on the UI thread.
            System.Windows.Forms.Application.DoEvents()
        Loop
        rs.Close()
        bRet = True
        Finally
        ' Runs on both success and exception, so the reader is always closed and a connection
        ' opened here is always stopped.
        If rs IsNot Nothing AndAlso Not rs.IsClosed Then rs.Close()
        If Not bOpenedConn Then
            StopDBConn()
        End If
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Unless bNoControl is True, checks the local database for tbCSNFISTIP and creates it if
    ''' absent. If the local connection is closed, nothing is checked or created.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim rs As SqlServerCe.SqlCeDataReader
        Dim bExist As Boolean

        ' Lets callers skip the schema query when many instances are made or the table is known to
        ' exist.
        If bNoControl = True Then Exit Sub

        If Not dbConnCE.State = ConnectionState.Open Then Exit Sub

        bExist = False
        With cmd
            .Connection = dbConnCE
            ' One returned row means the table exists; an empty result means it must be created.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbCSNFISTIP'"
            rs = .ExecuteReader
            If rs.Read Then
                bExist = True
            End If
            rs.Close()
            rs.Dispose()
            .Dispose()
        End With
        cmd = Nothing

        If Not bExist Then
            Call CreateTable_Local()
        End If
    End Sub
End Class
