''' <summary>
''' Holds one FATFISTIP record in public fields and moves it between a local SQL Server Compact
''' table, tbFATFISTIP (through dbConnCE), and a server table, FATFISTIP (through dbConn). The
''' constructor first makes sure the local table exists. Callers then either set FATFTMODUL and call
''' a Select method to fill the other fields, or set every field and call Insert_Local,
''' Update_Local, Delete_Local or UploadToServer to write them. Every lookup, update and delete
''' matches rows on FATFTMODUL alone, and the local MID identity column is never read back.
''' Download_All_FromServer uses the same fields as a per-row buffer, so afterwards they hold the
''' last server row copied, and bTransfer exists only on the local side.
''' </summary>
Public Class clsFATFISTIP
    ''' <summary>
    ''' These fields have no declared type, so they are Object and take whatever type the data
    ''' reader returns. The write methods hand them to AddWithValue as they are, which picks the SQL
    ''' parameter type from the runtime value.
    ''' </summary>
    Public FATFTMODUL 
Public FATFTNO 
Public FATFTKOD 
Public FATFTACIKLAMA 
Public FATFTONAY 
Public FATFTEVRAKNO 
Public FATFTSTKFTNO 
Public FATFTCARFTNO 
Public FATFTMUHFTNO 
Public FATFTKASFTNO 
Public FATFTBANFTNO 
Public FATFTKDVDAHIL 
Public FATFTKAPALI 
Public FATFTTEVNO 
Public FATFTISLGRPNO 
Public FATFTCARMUHGRUP 
Public FATFTMAXSATIR 
Public FATFTOTVFLAG 
Public FATFTKDVOTVBLOKAJ 

    ''' <summary>
    ''' bTransfer is written by Insert_Local and Update_Local and read back by Select_Local. No
    ''' server query sends or reads it, so rows copied by Download_All_FromServer get whatever value
    ''' this field already held.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Creates the local table with an identity MID primary key and one column per field; FATFTKOD
    ''' and FATFTCARMUHGRUP are nVARCHAR(40) and FATFTACIKLAMA is nVARCHAR(80). The DEFAULT values
    ''' only apply to columns an INSERT leaves out, and Insert_Local lists them all. The table must
    ''' not exist yet or CREATE TABLE fails, which is why the constructor checks INFORMATION_SCHEMA
    ''' first.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim CMD As New SqlServerCe.SqlCeCommand
        With CMD
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbFATFISTIP(MID INT IDENTITY(1,1) PRIMARY KEY ,FATFTMODUL INT DEFAULT 0  ,FATFTNO INT DEFAULT 0 ,FATFTKOD nVARCHAR(40)  DEFAULT '',FATFTACIKLAMA nVARCHAR(80)  DEFAULT '',FATFTONAY INT DEFAULT 0 ,FATFTEVRAKNO INT DEFAULT 0 ,FATFTSTKFTNO INT DEFAULT 0 ,FATFTCARFTNO INT DEFAULT 0  ,FATFTMUHFTNO INT DEFAULT 0 ,FATFTKASFTNO INT DEFAULT 0 ,FATFTBANFTNO INT DEFAULT 0 ,FATFTKDVDAHIL INT DEFAULT 0 ,FATFTKAPALI INT DEFAULT 0 ,FATFTTEVNO INT DEFAULT 0 ,FATFTISLGRPNO INT DEFAULT 0  ,FATFTCARMUHGRUP nVARCHAR(40)  DEFAULT '',FATFTMAXSATIR INT DEFAULT 0 ,FATFTOTVFLAG INT DEFAULT 0 ,FATFTKDVOTVBLOKAJ INT DEFAULT 0 ,bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Adds the current field values as a new local row. FATFTMODUL is not checked for an existing
    ''' row and has no unique constraint, so two calls with the same value leave two rows. Unlike
    ''' Select_Local, it does not check that dbConnCE is open.
    ''' </summary>
    Public Function Insert_Local()
        Dim CMD As New SqlServerCe.SqlCeCommand
        With CMD
            .Connection = dbConnCE
            .CommandText = "INSERT INTO tbFATFISTIP (FATFTMODUL, FATFTNO,FATFTKOD,FATFTACIKLAMA,FATFTONAY,FATFTEVRAKNO,FATFTSTKFTNO,FATFTCARFTNO, FATFTMUHFTNO,FATFTKASFTNO,FATFTBANFTNO,FATFTKDVDAHIL,FATFTKAPALI,FATFTTEVNO,FATFTISLGRPNO, FATFTCARMUHGRUP,FATFTMAXSATIR,FATFTOTVFLAG,FATFTKDVOTVBLOKAJ,bTransfer) VALUES (@FATFTMODUL,@FATFTNO,@FATFTKOD,@FATFTACIKLAMA,@FATFTONAY,@FATFTEVRAKNO,@FATFTSTKFTNO,@FATFTCARFTNO,@FATFTMUHFTNO,@FATFTKASFTNO,@FATFTBANFTNO,@FATFTKDVDAHIL,@FATFTKAPALI,@FATFTTEVNO,@FATFTISLGRPNO,@FATFTCARMUHGRUP,@FATFTMAXSATIR,@FATFTOTVFLAG,@FATFTKDVOTVBLOKAJ,@bTransfer)"
            .Parameters.AddWithValue("@FATFTMODUL", FATFTMODUL)
            .Parameters.AddWithValue("@FATFTNO", FATFTNO)
            ' Trim removes leading and trailing spaces, so " K01 " is stored as "K01". The same
            ' three text fields are trimmed in every write path, local and server.
            .Parameters.AddWithValue("@FATFTKOD", Trim(FATFTKOD))
            .Parameters.AddWithValue("@FATFTACIKLAMA", Trim(FATFTACIKLAMA))
            .Parameters.AddWithValue("@FATFTONAY", FATFTONAY)
            .Parameters.AddWithValue("@FATFTEVRAKNO", FATFTEVRAKNO)
            .Parameters.AddWithValue("@FATFTSTKFTNO", FATFTSTKFTNO)
            .Parameters.AddWithValue("@FATFTCARFTNO", FATFTCARFTNO)
            .Parameters.AddWithValue("@FATFTMUHFTNO", FATFTMUHFTNO)
            .Parameters.AddWithValue("@FATFTKASFTNO", FATFTKASFTNO)
            .Parameters.AddWithValue("@FATFTBANFTNO", FATFTBANFTNO)
            .Parameters.AddWithValue("@FATFTKDVDAHIL", FATFTKDVDAHIL)
            .Parameters.AddWithValue("@FATFTKAPALI", FATFTKAPALI)
            .Parameters.AddWithValue("@FATFTTEVNO", FATFTTEVNO)
            .Parameters.AddWithValue("@FATFTISLGRPNO", FATFTISLGRPNO)
            .Parameters.AddWithValue("@FATFTCARMUHGRUP", Trim(FATFTCARMUHGRUP))
            .Parameters.AddWithValue("@FATFTMAXSATIR", FATFTMAXSATIR)
            .Parameters.AddWithValue("@FATFTOTVFLAG", FATFTOTVFLAG)
            .Parameters.AddWithValue("@FATFTKDVOTVBLOKAJ", FATFTKDVOTVBLOKAJ)
            .Parameters.AddWithValue("@bTransfer", bTransfer)
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    Public Function Update_Local()
        Dim CMD As New SqlServerCe.SqlCeCommand
        With CMD
            .Connection = dbConnCE
            .CommandText = "UPDATE tbFATFISTIP SET FATFTMODUL = @FATFTMODUL,FATFTNO = @FATFTNO,FATFTKOD = @FATFTKOD,FATFTACIKLAMA = @FATFTACIKLAMA,FATFTONAY = @FATFTONAY,FATFTEVRAKNO = @FATFTEVRAKNO,FATFTSTKFTNO = @FATFTSTKFTNO,FATFTCARFTNO = @FATFTCARFTNO,FATFTMUHFTNO = @FATFTMUHFTNO,FATFTKASFTNO = @FATFTKASFTNO,FATFTBANFTNO = @FATFTBANFTNO,FATFTKDVDAHIL = @FATFTKDVDAHIL,FATFTKAPALI = @FATFTKAPALI,FATFTTEVNO = @FATFTTEVNO,FATFTISLGRPNO = @FATFTISLGRPNO,FATFTCARMUHGRUP = @FATFTCARMUHGRUP,FATFTMAXSATIR = @FATFTMAXSATIR,FATFTOTVFLAG = @FATFTOTVFLAG,FATFTKDVOTVBLOKAJ = @FATFTKDVOTVBLOKAJ ,bTransfer = @bTransfer WHERE FATFTMODUL = @KEYFATFTMODUL"
            .Parameters.AddWithValue("@FATFTMODUL", FATFTMODUL)
            .Parameters.AddWithValue("@FATFTNO", FATFTNO)
            .Parameters.AddWithValue("@FATFTKOD", Trim(FATFTKOD))
            .Parameters.AddWithValue("@FATFTACIKLAMA", Trim(FATFTACIKLAMA))
            .Parameters.AddWithValue("@FATFTONAY", FATFTONAY)
            .Parameters.AddWithValue("@FATFTEVRAKNO", FATFTEVRAKNO)
            .Parameters.AddWithValue("@FATFTSTKFTNO", FATFTSTKFTNO)
            .Parameters.AddWithValue("@FATFTCARFTNO", FATFTCARFTNO)
            .Parameters.AddWithValue("@FATFTMUHFTNO", FATFTMUHFTNO)
            .Parameters.AddWithValue("@FATFTKASFTNO", FATFTKASFTNO)
            .Parameters.AddWithValue("@FATFTBANFTNO", FATFTBANFTNO)
            .Parameters.AddWithValue("@FATFTKDVDAHIL", FATFTKDVDAHIL)
            .Parameters.AddWithValue("@FATFTKAPALI", FATFTKAPALI)
            .Parameters.AddWithValue("@FATFTTEVNO", FATFTTEVNO)
            .Parameters.AddWithValue("@FATFTISLGRPNO", FATFTISLGRPNO)
            .Parameters.AddWithValue("@FATFTCARMUHGRUP", Trim(FATFTCARMUHGRUP))
            .Parameters.AddWithValue("@FATFTMAXSATIR", FATFTMAXSATIR)
            .Parameters.AddWithValue("@FATFTOTVFLAG", FATFTOTVFLAG)
            .Parameters.AddWithValue("@FATFTKDVOTVBLOKAJ", FATFTKDVOTVBLOKAJ)
            .Parameters.AddWithValue("@bTransfer", bTransfer)
            .Parameters.AddWithValue("@KEYFATFTMODUL", FATFTMODUL)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row with the current FATFTMODUL. The other fields are ignored and keep
    ''' their values in the object.
    ''' </summary>
    Public Sub Delete_Local()
        Dim CMD As New SqlServerCe.SqlCeCommand
        With CMD
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbFATFISTIP WHERE FATFTMODUL = @FATFTMODUL"
            .Parameters.AddWithValue("@FATFTMODUL", FATFTMODUL)
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Returns False (the default) without querying when the local connection is not open, and True
    ''' otherwise, whether or not a row matched. On a miss the fields are left untouched; for
    ''' example, FATFTMODUL = 5 with no local row 5 returns True and the other fields keep their
    ''' earlier values.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim CMD As New SqlServerCe.SqlCeCommand
        Dim DR As SqlServerCe.SqlCeDataReader

        ' The early exit leaves the fields unchanged and returns False.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With CMD
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbFATFISTIP WHERE FATFTMODUL = @FATFTMODUL"
            .Parameters.AddWithValue("@FATFTMODUL", FATFTMODUL)
            DR = .ExecuteReader
            ' Only the first matching row is read; any duplicate rows left by repeated
            ' Insert_Local calls are ignored.
            If DR.Read Then
                FATFTMODUL = DR.Item("FATFTMODUL")
                FATFTNO = DR.Item("FATFTNO")
                FATFTKOD = DR.Item("FATFTKOD")
                FATFTACIKLAMA = DR.Item("FATFTACIKLAMA")
                FATFTONAY = DR.Item("FATFTONAY")
                FATFTEVRAKNO = DR.Item("FATFTEVRAKNO")
                FATFTSTKFTNO = DR.Item("FATFTSTKFTNO")
                FATFTCARFTNO = DR.Item("FATFTCARFTNO")
                FATFTMUHFTNO = DR.Item("FATFTMUHFTNO")
                FATFTKASFTNO = DR.Item("FATFTKASFTNO")
                FATFTBANFTNO = DR.Item("FATFTBANFTNO")
                FATFTKDVDAHIL = DR.Item("FATFTKDVDAHIL")
                FATFTKAPALI = DR.Item("FATFTKAPALI")
                FATFTTEVNO = DR.Item("FATFTTEVNO")
                FATFTISLGRPNO = DR.Item("FATFTISLGRPNO")
                FATFTCARMUHGRUP = DR.Item("FATFTCARMUHGRUP")
                FATFTMAXSATIR = DR.Item("FATFTMAXSATIR")
                FATFTOTVFLAG = DR.Item("FATFTOTVFLAG")
                FATFTKDVOTVBLOKAJ = DR.Item("FATFTKDVOTVBLOKAJ")
                bTransfer = DR.Item("bTransfer")
            End If
            ' The reader is closed before the command is disposed because it was produced by that
            ' command.
            DR.Close()
            DR.Dispose()
            .Dispose()
        End With
        Select_Local = True
    End Function

    ''' <summary>
    ''' Performs the same lookup against the server table, without bTransfer. It returns False when
    ''' no server connection could be opened, and True after a query that completes, hit or miss. A
    ''' query error propagates to the caller once Finally has run.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim CMD As New System.Data.SqlClient.SqlCommand
        Dim DR As System.Data.SqlClient.SqlDataReader
        Dim bExistConnection As Boolean

        ' bExistConnection records whether the connection was already open, so that Finally closes
        ' only a connection this call opened.
        If dbConn.State <> ConnectionState.Open Then
            bExistConnection = False
            ' If StartDBConn reports failure, the user sees a message and the function returns
            ' False before the Try, so Finally does not run.
            If StartDBConn() = False Then MsgBox("Uzak sunucu bağlantısı yapılamadı!") : Exit Function
        Else
            bExistConnection = True
        End If

        Try
        With CMD
            .Connection = dbConn
            .CommandText = "SELECT FATFTMODUL, FATFTNO,FATFTKOD,FATFTACIKLAMA,FATFTONAY,FATFTEVRAKNO,FATFTSTKFTNO,FATFTCARFTNO, FATFTMUHFTNO,FATFTKASFTNO,FATFTBANFTNO,FATFTKDVDAHIL,FATFTKAPALI,FATFTTEVNO,FATFTISLGRPNO, FATFTCARMUHGRUP,FATFTMAXSATIR,FATFTOTVFLAG,FATFTKDVOTVBLOKAJ FROM FATFISTIP WHERE FATFTMODUL = @FATFTMODUL"
            .Parameters.AddWithValue("@FATFTMODUL", FATFTMODUL)
            DR = .ExecuteReader
            If DR.Read = True Then
                FATFTMODUL = DR.Item("FATFTMODUL")
                FATFTNO = DR.Item("FATFTNO")
                FATFTKOD = DR.Item("FATFTKOD")
                FATFTACIKLAMA = DR.Item("FATFTACIKLAMA")
                FATFTONAY = DR.Item("FATFTONAY")
                FATFTEVRAKNO = DR.Item("FATFTEVRAKNO")
                FATFTSTKFTNO = DR.Item("FATFTSTKFTNO")
                FATFTCARFTNO = DR.Item("FATFTCARFTNO")
                FATFTMUHFTNO = DR.Item("FATFTMUHFTNO")
                FATFTKASFTNO = DR.Item("FATFTKASFTNO")
                FATFTBANFTNO = DR.Item("FATFTBANFTNO")
                FATFTKDVDAHIL = DR.Item("FATFTKDVDAHIL")
                FATFTKAPALI = DR.Item("FATFTKAPALI")
                FATFTTEVNO = DR.Item("FATFTTEVNO")
                FATFTISLGRPNO = DR.Item("FATFTISLGRPNO")
                FATFTCARMUHGRUP = DR.Item("FATFTCARMUHGRUP")
                FATFTMAXSATIR = DR.Item("FATFTMAXSATIR")
                FATFTOTVFLAG = DR.Item("FATFTOTVFLAG")
                FATFTKDVOTVBLOKAJ = DR.Item("FATFTKDVOTVBLOKAJ")
            End If
            DR.Close()
        End With
        Select_Online = True
        Finally
        ' The reader is closed here if an exception left it open. StopDBConn is called only when
        ' bExistConnection is False, that is, when this call opened the connection itself.
        If DR IsNot Nothing AndAlso Not DR.IsClosed Then DR.Close()
        If bExistConnection = False Then Call StopDBConn()
        End Try
    End Function

    ''' <summary>
    ''' Writes the current fields to the server as an insert or an update, chosen by checking
    ''' whether the server already has this FATFTMODUL. It requires the local connection to be open
    ''' even though it writes nothing locally. Any runtime error jumps to hata through On Error, so
    ''' the function returns False instead of throwing.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo hata
        Dim CMD As System.Data.SqlClient.SqlCommand
        Dim DR As System.Data.SqlClient.SqlDataReader
        Dim InsertMode As Boolean
        Dim bExistConnection As Boolean
        UploadToServer = False

        'Create SQL Command
        CMD = New System.Data.SqlClient.SqlCommand

        ' The local connection is checked before the server connection is opened, so exiting here
        ' never leaves a server connection open behind it.
        If dbConnCE.State <> ConnectionState.Open Then MsgBox("Yerel veri tabanı bağlantısı yok!") : Exit Function

        If dbConn.State <> ConnectionState.Open Then
            bExistConnection = False
            If StartDBConn() = False Then MsgBox("Uzak sunucu bağlantısı yapılamadı!") : Exit Function
        Else
            bExistConnection = True
        End If

        'Check Value is Exist
        CMD.Connection = dbConn
        With CMD
            .Connection = dbConn
            ' Worked case: with FATFTMODUL = 3 and no server row 3, Read returns False, InsertMode
            ' stays True and the INSERT branch runs. If a row 3 exists, the UPDATE branch runs
            ' instead.
            .CommandText = "SELECT TOP 1 FATFTMODUL FROM FATFISTIP " & " WHERE FATFTMODUL = @FATFTMODUL"
            .Parameters.AddWithValue("@FATFTMODUL", FATFTMODUL)
            DR = .ExecuteReader
            InsertMode = True
            If DR.Read = True Then
                InsertMode = False
            End If
            DR.Close()
        End With

        If InsertMode Then
            'Insert New Record
            With CMD
                .CommandText = "INSERT INTO FATFISTIP (FATFTMODUL, FATFTNO,FATFTKOD,FATFTACIKLAMA,FATFTONAY,FATFTEVRAKNO,FATFTSTKFTNO,FATFTCARFTNO, FATFTMUHFTNO,FATFTKASFTNO,FATFTBANFTNO,FATFTKDVDAHIL,FATFTKAPALI,FATFTTEVNO,FATFTISLGRPNO, FATFTCARMUHGRUP,FATFTMAXSATIR,FATFTOTVFLAG,FATFTKDVOTVBLOKAJ) VALUES (@FATFTMODUL,@FATFTNO,@FATFTKOD,@FATFTACIKLAMA,@FATFTONAY,@FATFTEVRAKNO,@FATFTSTKFTNO,@FATFTCARFTNO,@FATFTMUHFTNO,@FATFTKASFTNO,@FATFTBANFTNO,@FATFTKDVDAHIL,@FATFTKAPALI,@FATFTTEVNO,@FATFTISLGRPNO,@FATFTCARMUHGRUP,@FATFTMAXSATIR,@FATFTOTVFLAG,@FATFTKDVOTVBLOKAJ )"
                ' Clear is needed because the command still carries @FATFTMODUL from the existence
                ' check. Adding the parameter again without clearing would leave two parameters
                ' with that name on the command.
                .Parameters.Clear()
                .Parameters.AddWithValue("@FATFTMODUL", FATFTMODUL)
                .Parameters.AddWithValue("@FATFTNO", FATFTNO)
                .Parameters.AddWithValue("@FATFTKOD", Trim(FATFTKOD))
                .Parameters.AddWithValue("@FATFTACIKLAMA", Trim(FATFTACIKLAMA))
                .Parameters.AddWithValue("@FATFTONAY", FATFTONAY)
                .Parameters.AddWithValue("@FATFTEVRAKNO", FATFTEVRAKNO)
                .Parameters.AddWithValue("@FATFTSTKFTNO", FATFTSTKFTNO)
                .Parameters.AddWithValue("@FATFTCARFTNO", FATFTCARFTNO)
                .Parameters.AddWithValue("@FATFTMUHFTNO", FATFTMUHFTNO)
                .Parameters.AddWithValue("@FATFTKASFTNO", FATFTKASFTNO)
                .Parameters.AddWithValue("@FATFTBANFTNO", FATFTBANFTNO)
                .Parameters.AddWithValue("@FATFTKDVDAHIL", FATFTKDVDAHIL)
                .Parameters.AddWithValue("@FATFTKAPALI", FATFTKAPALI)
                .Parameters.AddWithValue("@FATFTTEVNO", FATFTTEVNO)
                .Parameters.AddWithValue("@FATFTISLGRPNO", FATFTISLGRPNO)
                .Parameters.AddWithValue("@FATFTCARMUHGRUP", Trim(FATFTCARMUHGRUP))
                .Parameters.AddWithValue("@FATFTMAXSATIR", FATFTMAXSATIR)
                .Parameters.AddWithValue("@FATFTOTVFLAG", FATFTOTVFLAG)
                .Parameters.AddWithValue("@FATFTKDVOTVBLOKAJ", FATFTKDVOTVBLOKAJ)
                .ExecuteNonQuery()
                .Dispose()
            End With

        Else
            'Update Record
            With CMD
                ' The WHERE and SET values both come from FATFTMODUL, as in Update_Local, so the
                ' key itself is never changed. bTransfer is not part of the server statement.
                .CommandText = "UPDATE FATFISTIP SET FATFTMODUL = @FATFTMODUL,FATFTNO = @FATFTNO,FATFTKOD = @FATFTKOD,FATFTACIKLAMA = @FATFTACIKLAMA,FATFTONAY = @FATFTONAY,FATFTEVRAKNO = @FATFTEVRAKNO,FATFTSTKFTNO = @FATFTSTKFTNO,FATFTCARFTNO = @FATFTCARFTNO,FATFTMUHFTNO = @FATFTMUHFTNO,FATFTKASFTNO = @FATFTKASFTNO,FATFTBANFTNO = @FATFTBANFTNO,FATFTKDVDAHIL = @FATFTKDVDAHIL,FATFTKAPALI = @FATFTKAPALI,FATFTTEVNO = @FATFTTEVNO,FATFTISLGRPNO = @FATFTISLGRPNO,FATFTCARMUHGRUP = @FATFTCARMUHGRUP,FATFTMAXSATIR = @FATFTMAXSATIR,FATFTOTVFLAG = @FATFTOTVFLAG,FATFTKDVOTVBLOKAJ = @FATFTKDVOTVBLOKAJ WHERE FATFTMODUL = @KEYFATFTMODUL"
                .Parameters.Clear()
                .Parameters.AddWithValue("@FATFTMODUL", FATFTMODUL)
                .Parameters.AddWithValue("@FATFTNO", FATFTNO)
                .Parameters.AddWithValue("@FATFTKOD", Trim(FATFTKOD))
                .Parameters.AddWithValue("@FATFTACIKLAMA", Trim(FATFTACIKLAMA))
                .Parameters.AddWithValue("@FATFTONAY", FATFTONAY)
                .Parameters.AddWithValue("@FATFTEVRAKNO", FATFTEVRAKNO)
                .Parameters.AddWithValue("@FATFTSTKFTNO", FATFTSTKFTNO)
                .Parameters.AddWithValue("@FATFTCARFTNO", FATFTCARFTNO)
                .Parameters.AddWithValue("@FATFTMUHFTNO", FATFTMUHFTNO)
                .Parameters.AddWithValue("@FATFTKASFTNO", FATFTKASFTNO)
                .Parameters.AddWithValue("@FATFTBANFTNO", FATFTBANFTNO)
                .Parameters.AddWithValue("@FATFTKDVDAHIL", FATFTKDVDAHIL)
                .Parameters.AddWithValue("@FATFTKAPALI", FATFTKAPALI)
                .Parameters.AddWithValue("@FATFTTEVNO", FATFTTEVNO)
                .Parameters.AddWithValue("@FATFTISLGRPNO", FATFTISLGRPNO)
                .Parameters.AddWithValue("@FATFTCARMUHGRUP", Trim(FATFTCARMUHGRUP))
                .Parameters.AddWithValue("@FATFTMAXSATIR", FATFTMAXSATIR)
                .Parameters.AddWithValue("@FATFTOTVFLAG", FATFTOTVFLAG)
                .Parameters.AddWithValue("@FATFTKDVOTVBLOKAJ", FATFTKDVOTVBLOKAJ)
                ' @KEYFATFTMODUL holds the same value as @FATFTMODUL and selects which server rows
                ' are updated.
                .Parameters.AddWithValue("@KEYFATFTMODUL", FATFTMODUL)
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If

        ' On success, the server connection is closed only if this method opened it.
        If bExistConnection = False Then Call StopDBConn()
        UploadToServer = True
        Exit Function
' Reached after any runtime error in the method. It reports Err.Number and Err.Description,
' returns False, closes a reader left open, and stops the server connection only if this method
' opened it and it is still open.
hata:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If DR IsNot Nothing AndAlso Not DR.IsClosed Then DR.Close()
        If bExistConnection = False AndAlso dbConn.State = ConnectionState.Open Then Call StopDBConn()
    End Function

    ''' <summary>
    ''' Calls StartDBConn only when the server connection is closed. The StopDBConn step at the end
    ''' closes the connection only if this method opened it.
    ''' </summary>
    Public Function Download_All_FromServer() As Boolean
        ' CMD reads from the server while Insert_Local writes through its own command on dbConnCE.
        ' The open SqlDataReader on dbConn therefore does not block the local inserts.
        Dim CMD As New System.Data.SqlClient.SqlCommand
        Dim CMDCE As New SqlServerCe.SqlCeCommand
        Dim DR As System.Data.SqlClient.SqlDataReader
        Dim bExistConnection As Boolean
        Download_All_FromServer = False

        If dbConn.State <> ConnectionState.Open Then
            bExistConnection = False
            If StartDBConn() = False Then MsgBox("Uzak sunucu bağlantısı yapılamadı!") : Exit Function
        Else
            bExistConnection = True
        End If

        'Delete All Local Data
        With CMDCE
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbFATFISTIP"
            .ExecuteNonQuery()
            .Dispose()
        End With

        Try
        CMD.Connection = dbConn
        With CMD
            .Connection = dbConn
            ' The row count is fetched before copying so that glb_ProsesMaxRecord holds the total
            ' while glb_ProsesActiveRecord counts up from 0. The count and the copy are separate
            ' queries, so rows added on the server in between can push the active count past the
            ' total.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM FATFISTIP"
            DR = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If DR.Read Then
                glb_ProsesMaxRecord = IfDBNull(DR.Item("ToplamKayit"), 0)
            End If
            DR.Close()

            .CommandText = "SELECT FATFTMODUL, FATFTNO,FATFTKOD,FATFTACIKLAMA,FATFTONAY,FATFTEVRAKNO,FATFTSTKFTNO,FATFTCARFTNO, FATFTMUHFTNO,FATFTKASFTNO,FATFTBANFTNO,FATFTKDVDAHIL,FATFTKAPALI,FATFTTEVNO,FATFTISLGRPNO, FATFTCARMUHGRUP,FATFTMAXSATIR,FATFTOTVFLAG,FATFTKDVOTVBLOKAJ FROM FATFISTIP"
            DR = .ExecuteReader
            ' Each server row is loaded into the fields and then stored by Insert_Local, which
            ' reads those same fields. This order matters: calling Insert_Local before the
            ' assignments would store the previous row again.
            While DR.Read
                FATFTMODUL = DR.Item("FATFTMODUL")
                FATFTNO = DR.Item("FATFTNO")
                FATFTKOD = DR.Item("FATFTKOD")
                FATFTACIKLAMA = DR.Item("FATFTACIKLAMA")
                FATFTONAY = DR.Item("FATFTONAY")
                FATFTEVRAKNO = DR.Item("FATFTEVRAKNO")
                FATFTSTKFTNO = DR.Item("FATFTSTKFTNO")
                FATFTCARFTNO = DR.Item("FATFTCARFTNO")
                FATFTMUHFTNO = DR.Item("FATFTMUHFTNO")
                FATFTKASFTNO = DR.Item("FATFTKASFTNO")
                FATFTBANFTNO = DR.Item("FATFTBANFTNO")
                FATFTKDVDAHIL = DR.Item("FATFTKDVDAHIL")
                FATFTKAPALI = DR.Item("FATFTKAPALI")
                FATFTTEVNO = DR.Item("FATFTTEVNO")
                FATFTISLGRPNO = DR.Item("FATFTISLGRPNO")
                FATFTCARMUHGRUP = DR.Item("FATFTCARMUHGRUP")
                FATFTMAXSATIR = DR.Item("FATFTMAXSATIR")
                FATFTOTVFLAG = DR.Item("FATFTOTVFLAG")
                FATFTKDVOTVBLOKAJ = DR.Item("FATFTKDVOTVBLOKAJ")
                Insert_Local()
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                ' DoEvents lets pending window messages run between rows, so the counters can be
                ' shown and the interface responds during a long copy.
                System.Windows.Forms.Application.DoEvents()
            End While
            DR.Close()
        End With
        ' True is set only after every row has been copied. An exception skips this line and
        ' propagates to the caller after Finally runs.
        Download_All_FromServer = True
        Finally
        If DR IsNot Nothing AndAlso Not DR.IsClosed Then DR.Close()
        If bExistConnection = False Then Call StopDBConn()
        End Try

    End Function
''' <summary>
''' Check if table is exist in the data base? 
''' </summary>
''' <param name="bNoControl">If false then table
''' existence will be controlled
''' </param>
''' <remarks></remarks>
Public Sub New(Optional ByVal bNoControl As Boolean = False)

        ' When bNoControl is True, or the local connection is not open, the table check is skipped
        ' and no table is created.
        If bNoControl Then : Exit Sub
        ElseIf dbConnCE.State <> ConnectionState.Open Then : Exit Sub
        End If

        Dim CMD As New SqlServerCe.SqlCeCommand
        Dim bLocalTableExist As Boolean
        bLocalTableExist = False

        'Check Table is exist in Local DB
        With CMD
            .Connection = dbConnCE
            ' Any row returned for this table name counts as proof that the table exists. The
            ' reader and the command are disposed before CreateTable_Local opens its own command.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbFATFISTIP'"
            Dim DR As SqlServerCe.SqlCeDataReader
            DR = .ExecuteReader
            If DR.Read Then : bLocalTableExist = True
            End If
            DR.Close()
            DR.Dispose()
            .Dispose()
        End With

        'Create Local Table 
        If bLocalTableExist = False Then
            ' The table is created only when the check found nothing, which avoids CREATE TABLE
            ' failing on an existing table.
            Call CreateTable_Local()
        End If
    End Sub

End Class
