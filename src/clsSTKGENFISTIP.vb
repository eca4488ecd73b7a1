' Keeps one record in public fields and moves it between a local SQL Server Compact table and the
' server table, using the shared connections dbConnCE (local) and dbConn (server). The constructor
' checks the local schema and calls CreateTable_Local when the table is missing. Select_Local and
' Select_Online fill the fields from the row matching STKGENFTNO, while Insert_Local, Update_Local
' and Delete_Local write or remove local rows by that same number. UploadToServer sends the fields
' to the server as an insert or an update, depending on whether the number already exists there.
' Download_All_FromServer empties the local table and refills it through Insert_Local, one server
' row at a time.
Option Strict Off
Option Explicit On
''' <summary>
''' Holds one stock voucher type record and copies it between the local SQL Server Compact table
''' tbSTKGENFISTIP and STKGENFISTIP in the sZENDARIA_MASTER database on the server.
''' </summary>
Public Class clsSTKGENFISTIP

    ''' <summary>
    ''' The record fields are typed Object so that values read from a data reader can be stored
    ''' without conversion; STKGENFTNO is the lookup key used by every select, update, delete and
    ''' upload.
    ''' </summary>
    Public STKGENFTNO As Object
    Public STKGENFTKOD As Object
    Public STKGENFTACIKLAMA As Object
    Public STKGENFTKAYONC As Object
    Public STKGENFTOZELFIS As Object
    Public STKGENFTDEPO As Object
    Public STKGENFTIADE As Object
    Public STKGENFTTIP As Object

    ''' <summary>
    ''' Written only to the local table; no server query in this class reads or writes this column.
    ''' </summary>
    Public bTransfer As Int64

    ''' <summary>
    ''' Fails if the table already exists, so the constructor calls it only after the schema lookup
    ''' finds no tbSTKGENFISTIP.
    ''' </summary>
    Public Function CreateTable_Local() 'Yerel DB create table yapmak için kullanılır
        Dim dbCmd As SqlServerCe.SqlCeCommand

        dbCmd = New SqlServerCe.SqlCeCommand
        With dbCmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbSTKGENFISTIP("
            ' MID is the only key, so STKGENFTNO is not unique locally: inserting the same number
            ' twice gives two rows, and Update_Local and Delete_Local then affect both.
            .CommandText += "MID INT IDENTITY(1,1) PRIMARY KEY "
            .CommandText += ",STKGENFTNO INT DEFAULT 0  "
            .CommandText += ",STKGENFTKOD nVARCHAR(40)  DEFAULT ''"
            .CommandText += ",STKGENFTACIKLAMA nVARCHAR(80)  DEFAULT ''"
            .CommandText += ",STKGENFTKAYONC INT DEFAULT 0 "
            .CommandText += ",STKGENFTOZELFIS INT DEFAULT 0 "
            .CommandText += ",STKGENFTDEPO INT DEFAULT 0 "
            .CommandText += ",STKGENFTIADE INT DEFAULT 0 "
            .CommandText += ",STKGENFTTIP INT DEFAULT 0 "
            .CommandText += " ,bTransfer INT DEFAULT 0"
            .CommandText += ")"
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function


    ''' <summary>
    ''' Inserts the current field values as a new local row; callers must have filled the fields
    ''' first, as Download_All_FromServer does for each server row.
    ''' </summary>
    Public Function Insert_Local() 'Yerel DB' e yapılan insert işlemlerini yapar
        Dim dbCmd As SqlServerCe.SqlCeCommand

        dbCmd = New SqlServerCe.SqlCeCommand
        With dbCmd
            .Connection = dbConnCE
            .CommandText = "INSERT INTO tbSTKGENFISTIP ("
            .CommandText += "STKGENFTNO, "
            .CommandText += "STKGENFTKOD,STKGENFTACIKLAMA,STKGENFTKAYONC,STKGENFTOZELFIS,STKGENFTDEPO,STKGENFTIADE,STKGENFTTIP "
            .CommandText += ",bTransfer"
            .CommandText += ") VALUES ("
            .CommandText += "@STKGENFTNO"
            .CommandText += ", "
            .CommandText += "@STKGENFTKOD,@STKGENFTACIKLAMA,@STKGENFTKAYONC,@STKGENFTOZELFIS,@STKGENFTDEPO,@STKGENFTIADE,@STKGENFTTIP "
            .CommandText += ",@bTransfer"
            .CommandText += ")"
            .Parameters.AddWithValue("@STKGENFTNO", STKGENFTNO)
            ' Only the code and description are trimmed; the numeric fields pass through
            ' unchanged.
            .Parameters.AddWithValue("@STKGENFTKOD", Trim(STKGENFTKOD))
            .Parameters.AddWithValue("@STKGENFTACIKLAMA", Trim(STKGENFTACIKLAMA))
            .Parameters.AddWithValue("@STKGENFTKAYONC", STKGENFTKAYONC)
            .Parameters.AddWithValue("@STKGENFTOZELFIS", STKGENFTOZELFIS)
            .Parameters.AddWithValue("@STKGENFTDEPO", STKGENFTDEPO)
            .Parameters.AddWithValue("@STKGENFTIADE", STKGENFTIADE)
            .Parameters.AddWithValue("@STKGENFTTIP", STKGENFTTIP)
            ' bTransfer is sent as whatever value the object holds at the time of the call.
            .Parameters.AddWithValue("@bTransfer", bTransfer)
            .ExecuteNonQuery()
            .Dispose()
        End With


    End Function

    ''' <summary>
    ''' Overwrites every local row whose STKGENFTNO equals the field value; if no row matches,
    ''' nothing changes and no error is raised.
    ''' </summary>
    Public Function Update_Local() 'Yerel DB' de update işlemlerini yapar
        Dim dbCmd As SqlServerCe.SqlCeCommand

        dbCmd = New SqlServerCe.SqlCeCommand
        With dbCmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbSTKGENFISTIP SET "
            .CommandText += "STKGENFTNO = @STKGENFTNO,"
            .CommandText += "STKGENFTKOD = @STKGENFTKOD,"
            .CommandText += "STKGENFTACIKLAMA = @STKGENFTACIKLAMA,"
            .CommandText += "STKGENFTKAYONC = @STKGENFTKAYONC,"
            .CommandText += "STKGENFTOZELFIS = @STKGENFTOZELFIS,"
            .CommandText += "STKGENFTDEPO = @STKGENFTDEPO,"
            .CommandText += "STKGENFTIADE = @STKGENFTIADE,"
            .CommandText += "STKGENFTTIP = @STKGENFTTIP"
            .CommandText += " ,bTransfer = @bTransfer"
            ' The key is also in the SET list, but it is given the same parameter value, so it
            ' stays unchanged.
            .CommandText += " WHERE STKGENFTNO = @STKGENFTNO"
            .Parameters.AddWithValue("@STKGENFTNO", STKGENFTNO)
            .Parameters.AddWithValue("@STKGENFTKOD", Trim(STKGENFTKOD))
            .Parameters.AddWithValue("@STKGENFTACIKLAMA", Trim(STKGENFTACIKLAMA))
            .Parameters.AddWithValue("@STKGENFTKAYONC", STKGENFTKAYONC)
            .Parameters.AddWithValue("@STKGENFTOZELFIS", STKGENFTOZELFIS)
            .Parameters.AddWithValue("@STKGENFTDEPO", STKGENFTDEPO)
            .Parameters.AddWithValue("@STKGENFTIADE", STKGENFTIADE)
            .Parameters.AddWithValue("@STKGENFTTIP", STKGENFTTIP)
            .Parameters.AddWithValue("@bTransfer", bTransfer)
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Removes every local row whose STKGENFTNO matches the field.
    ''' </summary>
    Public Sub Delete_Local()  'Yerel DB' den kayıt silmek için kullanılır
        Dim dbCmd As SqlServerCe.SqlCeCommand

        dbCmd = New SqlServerCe.SqlCeCommand
        With dbCmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSTKGENFISTIP WHERE STKGENFTNO = @STKGENFTNO"
            .Parameters.AddWithValue("@STKGENFTNO", STKGENFTNO)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is closed; otherwise it returns True whether or
    ''' not a row matched.
    ''' </summary>
    Public Function Select_Local() As Boolean 'Yerel Db' den kayıt okumak için kullanılır
        Dim dbCmd As SqlServerCe.SqlCeCommand
        Dim dbRead As SqlServerCe.SqlCeDataReader
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        dbCmd = New SqlServerCe.SqlCeCommand
        dbCmd.Connection = dbConnCE
        dbCmd.CommandText = "SELECT * FROM tbSTKGENFISTIP WHERE STKGENFTNO = @STKGENFTNO"
        dbCmd.Parameters.AddWithValue("@STKGENFTNO", STKGENFTNO)
        dbRead = dbCmd.ExecuteReader
        ' When no row matches, the fields keep their earlier values, so a caller cannot tell a
        ' miss from a hit by the return value alone.
        If dbRead.Read Then
            STKGENFTNO = dbRead.Item("STKGENFTNO")
            STKGENFTKOD = dbRead.Item("STKGENFTKOD")
            STKGENFTACIKLAMA = dbRead.Item("STKGENFTACIKLAMA")
            STKGENFTKAYONC = dbRead.Item("STKGENFTKAYONC")
            STKGENFTOZELFIS = dbRead.Item("STKGENFTOZELFIS")
            STKGENFTDEPO = dbRead.Item("STKGENFTDEPO")
            STKGENFTIADE = dbRead.Item("STKGENFTIADE")
            STKGENFTTIP = dbRead.Item("STKGENFTTIP")
            bTransfer = dbRead.Item("bTransfer")
        End If
        dbRead.Close()
        dbRead.Dispose()
        dbCmd.Dispose()

        Select_Local = True
    End Function

    ''' <summary>
    ''' Loads the server row for STKGENFTNO into the fields. It does not touch bTransfer, because
    ''' the server table has no such column in these queries.
    ''' </summary>
    Public Function Select_Online() As Boolean 'Ana DB' deki master detail kayıtlarını okur
        Dim dbCmd As SqlClient.SqlCommand
        Dim dbRead As SqlClient.SqlDataReader
        Dim bBaglanti As Boolean

        Select_Online = False

        ' bBaglanti records whether the connection was already open; only a connection opened here
        ' is closed in the Finally block.
        If dbConn.State <> ConnectionState.Open Then
            bBaglanti = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bBaglanti = True
        End If

        dbCmd = New SqlClient.SqlCommand
        dbCmd.Connection = dbConn
        dbCmd.CommandText = "SELECT STKGENFTNO, STKGENFTKOD,STKGENFTACIKLAMA,STKGENFTKAYONC,STKGENFTOZELFIS,STKGENFTDEPO,STKGENFTIADE,STKGENFTTIP " & _
                            " FROM  " & sZENDARIA_MASTER & "..STKGENFISTIP" & _
                            " WHERE STKGENFTNO = @STKGENFTNO"
        dbCmd.Parameters.AddWithValue("@STKGENFTNO", STKGENFTNO)
        ' There is no Catch, so a query error still reaches the caller, but only after the Finally
        ' block has closed the reader and any connection opened here.
        Try
        dbRead = dbCmd.ExecuteReader
        If dbRead.Read Then
            STKGENFTNO = dbRead.Item("STKGENFTNO")
            STKGENFTKOD = dbRead.Item("STKGENFTKOD")
            STKGENFTACIKLAMA = dbRead.Item("STKGENFTACIKLAMA")
            STKGENFTKAYONC = dbRead.Item("STKGENFTKAYONC")
            STKGENFTOZELFIS = dbRead.Item("STKGENFTOZELFIS")
            STKGENFTDEPO = dbRead.Item("STKGENFTDEPO")
            STKGENFTIADE = dbRead.Item("STKGENFTIADE")
            STKGENFTTIP = dbRead.Item("STKGENFTTIP")

        End If
        dbRead.Close()

        ' Reached only if the read finishes without an exception; as with Select_Local, a missing
        ' row still returns True.
        Select_Online = True
        Finally
        If dbRead IsNot Nothing AndAlso Not dbRead.IsClosed Then dbRead.Close()
        If bBaglanti = False Then
            StopDBConn()
        End If
        End Try
    End Function

    ''' <summary>
    ''' Pushes the current fields to the server without changing local rows. It uses the old-style
    ''' On Error handler instead of Try, so any failure jumps to HataVar.
    ''' </summary>
    Public Function UploadToServer() As Boolean 'Kayıtı yerelden ortak servera göner
        On Error GoTo HataVar
        Dim dbCmd As SqlClient.SqlCommand
        Dim dbRead As SqlClient.SqlDataReader
        Dim bBaglanti As Boolean, bInsert As Boolean

        UploadToServer = False
        bBaglanti = True
        dbCmd = New SqlClient.SqlCommand
        ' Requires an open local connection, although the rest of the method uses only dbConn.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        If dbConn.State <> ConnectionState.Open Then
            bBaglanti = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bBaglanti = True
        End If

        dbCmd.Connection = dbConn


        dbCmd.Connection = dbConn
        ' This existence check decides between insert and update. For example, if number 5 is
        ' already on the server, Read returns a row, bInsert becomes False, and the UPDATE branch
        ' runs.
        dbCmd.CommandText = "SELECT TOP 1 STKGENFTNO FROM  " & sZENDARIA_MASTER & "..STKGENFISTIP " & _
                                " WHERE STKGENFTNO = @STKGENFTNO"
        dbCmd.Parameters.AddWithValue("@STKGENFTNO", STKGENFTNO)

        dbRead = dbCmd.ExecuteReader
        bInsert = True
        If dbRead.Read Then
            bInsert = False
        End If
        dbRead.Close()


        ' The command object is reused, so @STKGENFTNO, added for the lookup, is still in its
        ' parameter collection. Both branches below add only the remaining parameters.
        If bInsert = True Then
            With dbCmd
                .CommandText = "INSERT INTO  " & sZENDARIA_MASTER & "..STKGENFISTIP ("
                .CommandText += "STKGENFTNO, "
                .CommandText += "STKGENFTKOD,STKGENFTACIKLAMA,STKGENFTKAYONC,STKGENFTOZELFIS,STKGENFTDEPO,STKGENFTIADE,STKGENFTTIP "
                .CommandText += ") VALUES ("
                .CommandText += "@STKGENFTNO"
                .CommandText += ", "
                .CommandText += "@STKGENFTKOD,@STKGENFTACIKLAMA,@STKGENFTKAYONC,@STKGENFTOZELFIS,@STKGENFTDEPO,@STKGENFTIADE,@STKGENFTTIP "
                .CommandText += " )"
                .Parameters.AddWithValue("@STKGENFTKOD", Trim(STKGENFTKOD))
                .Parameters.AddWithValue("@STKGENFTACIKLAMA", Trim(STKGENFTACIKLAMA))
                .Parameters.AddWithValue("@STKGENFTKAYONC", STKGENFTKAYONC)
                .Parameters.AddWithValue("@STKGENFTOZELFIS", STKGENFTOZELFIS)
                .Parameters.AddWithValue("@STKGENFTDEPO", STKGENFTDEPO)
                .Parameters.AddWithValue("@STKGENFTIADE", STKGENFTIADE)
                .Parameters.AddWithValue("@STKGENFTTIP", STKGENFTTIP)
                .ExecuteNonQuery()
            End With

        Else
            With dbCmd
                ' Same pattern as Update_Local, against the server table and without bTransfer.
                .CommandText = "UPDATE  " & sZENDARIA_MASTER & "..STKGENFISTIP SET "
                .CommandText += "STKGENFTNO = @STKGENFTNO,"
                .CommandText += "STKGENFTKOD = @STKGENFTKOD,"
                .CommandText += "STKGENFTACIKLAMA = @STKGENFTACIKLAMA,"
                .CommandText += "STKGENFTKAYONC = @STKGENFTKAYONC,"
                .CommandText += "STKGENFTOZELFIS = @STKGENFTOZELFIS,"
                .CommandText += "STKGENFTDEPO = @STKGENFTDEPO,"
                .CommandText += "STKGENFTIADE = @STKGENFTIADE,"
                .CommandText += "STKGENFTTIP = @STKGENFTTIP"
                .CommandText += " WHERE STKGENFTNO = @STKGENFTNO"
                .Parameters.AddWithValue("@STKGENFTKOD", Trim(STKGENFTKOD))
                .Parameters.AddWithValue("@STKGENFTACIKLAMA", Trim(STKGENFTACIKLAMA))
                .Parameters.AddWithValue("@STKGENFTKAYONC", STKGENFTKAYONC)
                .Parameters.AddWithValue("@STKGENFTOZELFIS", STKGENFTOZELFIS)
                .Parameters.AddWithValue("@STKGENFTDEPO", STKGENFTDEPO)
                .Parameters.AddWithValue("@STKGENFTIADE", STKGENFTIADE)
                .Parameters.AddWithValue("@STKGENFTTIP", STKGENFTTIP)
                .ExecuteNonQuery()
            End With
        End If

        ' On success, the connection is closed only if this method opened it, and Return True
        ' leaves before the error handler below.
        If bBaglanti = False Then
            StopDBConn()
        End If
        Return True

' Reached only through On Error. It reports the error number and text, closes any open reader, and
' closes the server connection if this method opened it, then returns False.
HataVar:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not dbRead Is Nothing AndAlso Not dbRead.IsClosed Then
            dbRead.Close()
        End If
        If bBaglanti = False Then
            StopDBConn()
        End If

    End Function

    ''' <summary>
    ''' Replaces the local table with a full copy of the server table. It updates
    ''' glb_ProsesMaxRecord and glb_ProsesActiveRecord so that other code can show progress.
    ''' </summary>
    Public Function Download_All_FromServer() As Boolean 'Tüm kayıtları Ortak servardan alır
        Dim dbCmd As SqlClient.SqlCommand, dbCmdLocal As SqlServerCe.SqlCeCommand
        Dim dbRead As SqlClient.SqlDataReader
        Dim bBaglanti As Boolean

        dbCmd = New SqlClient.SqlCommand
        dbCmdLocal = New SqlServerCe.SqlCeCommand
        Download_All_FromServer = False
        ' The open state is captured before StartDBConn, so a connection that was already open is
        ' left open at the end.
        bBaglanti = (dbConn.State = ConnectionState.Open)


        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        ' The local rows are deleted before anything is read from the server; if a later query
        ' fails, the local table stays empty.
        With dbCmdLocal
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSTKGENFISTIP"
            .ExecuteNonQuery()
            .Dispose()

        End With


        dbCmd.Connection = dbConn

        dbCmd.Connection = dbConn
        ' The total count sets glb_ProsesMaxRecord before the copy starts. For example, with 40
        ' server rows, the loop below moves glb_ProsesActiveRecord from 1 to 40.
        dbCmd.CommandText = "SELECT COUNT(*) ToplamKayit FROM " & sZENDARIA_MASTER & "..STKGENFISTIP"
        Try
        dbRead = dbCmd.ExecuteReader
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If dbRead.Read Then
            glb_ProsesMaxRecord = IfDBNull(dbRead.Item("ToplamKayit"), 0)
        End If
        dbRead.Close()

        dbCmd.CommandText = "SELECT STKGENFTNO, STKGENFTKOD,STKGENFTACIKLAMA,STKGENFTKAYONC,STKGENFTOZELFIS,STKGENFTDEPO,STKGENFTIADE,STKGENFTTIP " & _
                            " FROM  " & sZENDARIA_MASTER & "..STKGENFISTIP"
        dbRead = dbCmd.ExecuteReader
        ' Each pass overwrites the record fields, so after the loop the object holds the last
        ' server row, or the earlier values if the table was empty.
        Do While dbRead.Read

            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            STKGENFTNO = dbRead.Item("STKGENFTNO")
            STKGENFTKOD = dbRead.Item("STKGENFTKOD")
            STKGENFTACIKLAMA = dbRead.Item("STKGENFTACIKLAMA")
            STKGENFTKAYONC = dbRead.Item("STKGENFTKAYONC")
            STKGENFTOZELFIS = dbRead.Item("STKGENFTOZELFIS")
            STKGENFTDEPO = dbRead.Item("STKGENFTDEPO")
            STKGENFTIADE = dbRead.Item("STKGENFTIADE")
            STKGENFTTIP = dbRead.Item("STKGENFTTIP")

            ' Insert_Local runs on dbConnCE while the server reader is still open on dbConn,
            ' because the two are separate connections. bTransfer is not reset, so each row
            ' receives the object's current value.
            Call Insert_Local()
            ' Lets the user interface repaint and show progress during long downloads.
            Application.DoEvents()

        Loop
        dbRead.Close()

        Download_All_FromServer = True
        Finally
        ' Runs even when a query throws, so the reader and any connection opened here are released
        ' before the exception reaches the caller.
        If dbRead IsNot Nothing AndAlso Not dbRead.IsClosed Then dbRead.Close()
        If bBaglanti = False Then
            StopDBConn()
        End If
        End Try
    End Function


    ''' <summary>
    ''' With bNoControl set to True, or when the local connection is closed, the object is created
    ''' without any table check. This is useful when only the fields are needed.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        Dim dbCmd As SqlServerCe.SqlCeCommand
        Dim dbRead As SqlServerCe.SqlCeDataReader
        Dim bTableExist As Boolean


        'Local' de tablonun oluşturulmuş olup olmadığını kontrol eder, yoksa yaratır !
        If bNoControl = True Then Exit Sub
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        dbCmd = New SqlServerCe.SqlCeCommand
        bTableExist = False
        With dbCmd
            .Connection = dbConnCE
            ' A row in INFORMATION_SCHEMA.TABLES for this name means the table already exists; no
            ' row means it must be created.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKGENFISTIP'"
            dbRead = .ExecuteReader()
            If dbRead.Read Then
                bTableExist = True
            End If
            dbRead.Close()
            dbRead.Dispose()
            .Dispose()

        End With

        'Eğer Local tabloda yoksa oluştur (create table)
        If bTableExist = False Then
            ' Runs only on the first construction against a database that lacks the table, so
            ' later instances skip the CREATE TABLE.
            CreateTable_Local()
        End If


    End Sub
End Class
