' Keeps a local SQL Server CE table tbEVRAKNO and a server table EVRAKNO in step, using the public
' fields of one instance as the current row. Every local and server statement binds those same
' fields as parameters, and EVRNOMODUL is the key that every lookup, update and delete filters on.
' Select methods fill the fields from a matching row, and write methods send the fields' current
' values. UploadToServer pushes one row to the server as an insert or an update.
' Download_All_FromServer replaces the whole local table with the server's rows. The constructor
' creates the local table on first use when the local connection is open.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Public Class clsEVRAKNO

    ''' <summary>
    ''' The fields are declared without a type, so they hold Object values and take whatever the
    ''' readers return; EVRNOMODUL doubles as the row key in every WHERE clause.
    ''' </summary>
    Public EVRNOMODUL
    Public EVRSIRANO
    Public EVRACIKLAMA
    Public EVRONTAKI
    Public EVRNO
    Public EVRHANEBOY
    'Transfer Flag
    Public bTransfer As Long

    ''' <summary>
    ''' Runs a single CREATE TABLE on the shared local connection; the constructor calls it only
    ''' after finding that the table does not exist, because running it again would fail on the
    ''' existing table.
    ''' </summary>
    Function CreateTable_Local()
        Dim objCmd As New SqlCeCommand

        With objCmd
            .Connection = dbConnCE

            ' MID is an identity column the class never reads or writes, and bTransfer is stored
            ' as INT while the field is a Long.
            .CommandText = "CREATE TABLE tbEVRAKNO(" & _
                "MID INT IDENTITY(1,1) PRIMARY KEY ," & _
                "EVRNOMODUL INT DEFAULT 0  ," & _
                "EVRSIRANO INT DEFAULT 0 ," & _
                "EVRACIKLAMA nVARCHAR(40)  DEFAULT ''," & _
                "EVRONTAKI nVARCHAR(10)  DEFAULT ''," & _
                "EVRNO INT DEFAULT 0 ," & _
                "EVRHANEBOY INT DEFAULT 0 ," & _
                "bTransfer INT DEFAULT 0)"

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Adds one local row from the current field values, including bTransfer, and lets MID be
    ''' generated; Download_All_FromServer calls it once per server row.
    ''' </summary>
    Function Insert_Local()
        Dim objCmd As New SqlCeCommand

        With objCmd
            .Connection = dbConnCE
            .CommandText = "INSERT INTO tbEVRAKNO " & _
               "(EVRNOMODUL, " & _
                "EVRSIRANO," & _
                "EVRACIKLAMA," & _
                "EVRONTAKI," & _
                "EVRNO," & _
                "EVRHANEBOY," & _
                "bTransfer) " & _
               "VALUES (" & _
                 "@EVRNOMODUL, " & _
                 "@EVRSIRANO," & _
                 "@EVRACIKLAMA," & _
                 "@EVRONTAKI," & _
                 "@EVRNO," & _
                 "@EVRHANEBOY," & _
                 "@bTransfer)"

            .Parameters.Add(New SqlCeParameter("@EVRNOMODUL", EVRNOMODUL))
            .Parameters.Add(New SqlCeParameter("@EVRSIRANO", EVRSIRANO))
            ' The text values are trimmed before storing, so leading and trailing spaces never
            ' reach the nvarchar columns.
            .Parameters.Add(New SqlCeParameter("@EVRACIKLAMA", Trim(EVRACIKLAMA)))
            .Parameters.Add(New SqlCeParameter("@EVRONTAKI", Trim(EVRONTAKI)))
            .Parameters.Add(New SqlCeParameter("@EVRNO", EVRNO))
            .Parameters.Add(New SqlCeParameter("@EVRHANEBOY", EVRHANEBOY))
            .Parameters.Add(New SqlCeParameter("@bTransfer", bTransfer))

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Function Update_Local()
        Dim objCmd As New SqlCeCommand

        With objCmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbEVRAKNO SET " & _
                 "EVRNOMODUL = @EVRNOMODUL," & _
                 "EVRSIRANO = @EVRSIRANO," & _
                "EVRACIKLAMA = @EVRACIKLAMA," & _
                "EVRONTAKI = @EVRONTAKI," & _
                "EVRNO = @EVRNO," & _
                "EVRHANEBOY = @EVRHANEBOY" & _
                " ,bTransfer = @bTransfer" & _
                    " WHERE EVRNOMODUL = @KEY"

            .Parameters.Add(New SqlCeParameter("@EVRNOMODUL", EVRNOMODUL))
            .Parameters.Add(New SqlCeParameter("@EVRSIRANO", EVRSIRANO))
            .Parameters.Add(New SqlCeParameter("@EVRACIKLAMA", Trim(EVRACIKLAMA)))
            .Parameters.Add(New SqlCeParameter("@EVRONTAKI", Trim(EVRONTAKI)))
            .Parameters.Add(New SqlCeParameter("@EVRNO", EVRNO))
            .Parameters.Add(New SqlCeParameter("@EVRHANEBOY", EVRHANEBOY))
            .Parameters.Add(New SqlCeParameter("@bTransfer", bTransfer))
            .Parameters.Add(New SqlCeParameter("@KEY", EVRNOMODUL))

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row whose EVRNOMODUL matches the field, and does nothing when none
    ''' match.
    ''' </summary>
    Sub Delete_Local()
        Dim objCmd As New SqlCeCommand

        With objCmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbEVRAKNO " & _
                           "WHERE EVRNOMODUL = @KEY"
            .Parameters.Add(New SqlCeParameter("@KEY", EVRNOMODUL))

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Returns False without querying when the local connection is not open; otherwise it loads the
    ''' first matching row into the fields.
    ''' </summary>
    Function Select_Local() As Boolean
        Dim objCmd As New SqlCeCommand
        Dim dReader As SqlCeDataReader

        Select_Local = False

        ' A State of 1 is ConnectionState.Open.
        If (dbConnCE.State <> 1) Then Exit Function

        With objCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbEVRAKNO WHERE EVRNOMODUL = @KEY"
            .Parameters.Add(New SqlCeParameter("@KEY", EVRNOMODUL))
            dReader = .ExecuteReader()

            ' When no row matches, the fields keep their earlier values rather than being reset.
            If dReader.Read() Then
                EVRNOMODUL = dReader("EVRNOMODUL")
                EVRSIRANO = dReader("EVRSIRANO")
                EVRACIKLAMA = dReader("EVRACIKLAMA")
                EVRONTAKI = dReader("EVRONTAKI")
                EVRNO = dReader("EVRNO")
                EVRHANEBOY = dReader("EVRHANEBOY")
                bTransfer = dReader("bTransfer")
            End If

            dReader.Close()
            dReader.Dispose()
            .Dispose()
        End With

        ' The result is True once the query has run, whether or not a row was found, so callers
        ' cannot use it to test for existence.
        Select_Local = True

    End Function

    ''' <summary>
    ''' Reads one row from the server table into the fields, opening the server connection when
    ''' needed and closing it again only if it was opened here.
    ''' </summary>
    Function Select_Online() As Boolean
        Dim objCmd As New SqlCommand
        Dim dReader As SqlDataReader
        Dim bKapat As Boolean

        Select_Online = False

        ' bKapat records whether the connection was already open: True means leave it open for its
        ' owner, False means this method opened it and must close it.
        If (dbConn.State <> 1) Then
            bKapat = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bKapat = True
        End If

        With objCmd
            .Connection = dbConn
            ' bTransfer is not selected, so its field keeps whatever value it had before.
            .CommandText = "SELECT EVRNOMODUL, " & _
                "EVRSIRANO," & _
                "EVRACIKLAMA," & _
                "EVRONTAKI," & _
                "EVRNO," & _
                "EVRHANEBOY " & _
                "FROM EVRAKNO " & _
                "WHERE EVRNOMODUL = @KEY"
            .Parameters.Add(New SqlParameter("@KEY", EVRNOMODUL))

            Try
            dReader = .ExecuteReader()

            If dReader.Read() Then
                EVRNOMODUL = dReader("EVRNOMODUL")
                EVRSIRANO = dReader("EVRSIRANO")
                EVRACIKLAMA = dReader("EVRACIKLAMA")
                EVRONTAKI = dReader("EVRONTAKI")
                EVRNO = dReader("EVRNO")
                EVRHANEBOY = dReader("EVRHANEBOY")
            End If
            dReader.Close()
            Select_Online = True
            Finally
            ' This runs even when ExecuteReader throws, in which case dReader is still Nothing and
            ' only the connection is closed.
            If dReader IsNot Nothing AndAlso Not dReader.IsClosed Then dReader.Close()
            If bKapat = False Then
                StopDBConn()
            End If
            End Try

        End With
    End Function

    ''' <summary>
    ''' Sends the current fields to the server table, first checking for an existing row with the
    ''' same EVRNOMODUL and then inserting or updating; it returns True only when both steps finish.
    ''' </summary>
    Function UploadToServer() As Boolean
        ' Any runtime error jumps to CATCHERROR, which closes the reader and the connection and
        ' shows the error number and text.
        On Error GoTo CATCHERROR

        'KULLANACAĞIMIZ DEĞİŞKENLER
        Dim objCmd As New SqlCommand
        Dim dReaderOnline As SqlDataReader

        Dim bKapat As Boolean
        Dim bInsertRecord As Boolean

        bKapat = True
        UploadToServer = False

        If dbConnCE.State <> 1 Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If (dbConn.State <> 1) Then
            bKapat = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bKapat = True
        End If

        With objCmd

            .Connection = dbConn

            .Connection = dbConn

            ' The existence check needs only one row, so TOP 1 stops at the first match.
            .CommandText = "SELECT TOP 1 EVRNOMODUL FROM EVRAKNO  WHERE EVRNOMODUL = @KEY"
            .Parameters.Add(New SqlParameter("@KEY", EVRNOMODUL))

            'READER NESNEMIZE SQL KOMUTUMUZU YAPTIRIYORUM
            dReaderOnline = .ExecuteReader()

            bInsertRecord = True

            If dReaderOnline.Read() Then
                bInsertRecord = False
            End If

            dReaderOnline.Close()
            ' The same command object is reused, so the @KEY parameter from the check is removed
            ' before the insert or update adds its own parameter set.
            .Parameters.Clear()

            ' For example, if EVRNOMODUL is 5 and the server has no row with 5, a new row is
            ' inserted; otherwise the row with 5 is updated in place.
            If bInsertRecord = True Then

                .CommandText = "INSERT INTO EVRAKNO " & _
                 "(EVRNOMODUL, " & _
                    "EVRSIRANO," & _
                    "EVRACIKLAMA," & _
                    "EVRONTAKI," & _
                    "EVRNO," & _
                    "EVRHANEBOY) " & _
                "VALUES (" & _
                     "@EVRNOMODUL, " & _
                     "@EVRSIRANO," & _
                     "@EVRACIKLAMA," & _
                     "@EVRONTAKI," & _
                     "@EVRNO," & _
                     "@EVRHANEBOY " & _
                    ")"

                .Parameters.Add(New SqlParameter("@EVRNOMODUL", EVRNOMODUL))
                .Parameters.Add(New SqlParameter("@EVRSIRANO", EVRSIRANO))
                .Parameters.Add(New SqlParameter("@EVRACIKLAMA", Trim(EVRACIKLAMA)))
                .Parameters.Add(New SqlParameter("@EVRONTAKI", Trim(EVRONTAKI)))
                .Parameters.Add(New SqlParameter("@EVRNO", EVRNO))
                .Parameters.Add(New SqlParameter("@EVRHANEBOY", EVRHANEBOY))

                'INSERT SORGUSUNU ÇALIŞTIRALIM
                .ExecuteNonQuery()

            Else
                .CommandText = "UPDATE EVRAKNO SET " & _
                     "EVRNOMODUL = @EVRNOMODUL," & _
                     "EVRSIRANO = @EVRSIRANO," & _
                    "EVRACIKLAMA = @EVRACIKLAMA," & _
                    "EVRONTAKI = @EVRONTAKI," & _
                    "EVRNO = @EVRNO," & _
                    "EVRHANEBOY = @EVRHANEBOY" & _
                    " WHERE EVRNOMODUL = @KEY"

                .Parameters.Add(New SqlParameter("@EVRNOMODUL", EVRNOMODUL))
                .Parameters.Add(New SqlParameter("@EVRSIRANO", EVRSIRANO))
                .Parameters.Add(New SqlParameter("@EVRACIKLAMA", Trim(EVRACIKLAMA)))
                .Parameters.Add(New SqlParameter("@EVRONTAKI", Trim(EVRONTAKI)))
                .Parameters.Add(New SqlParameter("@EVRNO", EVRNO))
                .Parameters.Add(New SqlParameter("@EVRHANEBOY", EVRHANEBOY))
                .Parameters.Add(New SqlParameter("@KEY", EVRNOMODUL))

                .ExecuteNonQuery()

            End If


            ' The connection is closed only when this method opened it, so a connection the caller
            ' already had open is left open.
            If bKapat = False Then
                StopDBConn()
            End If

            UploadToServer = True
            ' Exiting here keeps the normal path from falling through into CATCHERROR, which would
            ' set the result back to False and show a message.
            Exit Function

        End With

' This is reached only through On Error, so the reader may be Nothing or already closed, and both
' cases are checked.
CATCHERROR:
        UploadToServer = False
        If Not dReaderOnline Is Nothing AndAlso Not dReaderOnline.IsClosed Then dReaderOnline.Close()
        ' The extra State check avoids closing a connection that the failure has already dropped.
        If bKapat = False AndAlso dbConn.State = 1 Then StopDBConn()

        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Rebuilds the local table from the server and reports progress through the two global
    ''' counters; the fields end up holding the last row that was read.
    ''' </summary>
    Function Download_All_FromServer() As Boolean
        'KULLANACAĞIMIZ DEĞİŞKENLER
        Dim objCmd As New SqlCommand
        Dim objCmdCE As New SqlCeCommand
        Dim dReader As SqlDataReader

        Dim bKapat As Boolean

        Download_All_FromServer = False
        bKapat = False

        ' Opens a server connection only when none is open, and closes it again at the end.
        If (dbConn.State <> 1) Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bKapat = True
        End If
        'ÖNCELIKLE TÜM LISTEYI SIL
        With objCmdCE
            .Connection = dbConnCE

            ' All local rows are deleted before the server is read, so an error during the read
            ' leaves the local table empty or partly filled.
            .CommandText = "DELETE FROM tbEVRAKNO"
            .ExecuteNonQuery()

            .Dispose()
        End With

        With objCmd
            .Connection = dbConn
            ' The row count is read first so the progress total is known before the copy starts;
            ' for example, 250 server rows set the maximum to 250, and the active counter then
            ' rises from 0 to 250.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM EVRAKNO"
            Try
            dReader = .ExecuteReader()
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dReader.Read() Then
                ' A NULL count is taken as 0.
                glb_ProsesMaxRecord = IfDBNull(dReader("ToplamKayit"), 0)
            End If

            dReader.Close()

            .CommandText = "SELECT EVRNOMODUL, " & _
                "EVRSIRANO," & _
                "EVRACIKLAMA," & _
                "EVRONTAKI," & _
                "EVRNO," & _
                "EVRHANEBOY " & _
                "FROM EVRAKNO"

            dReader = .ExecuteReader()

            ' Each server row is loaded into the instance fields and then written locally through
            ' Insert_Local, reusing the same insert path as single-row saves.
            While dReader.Read()
                EVRNOMODUL = dReader("EVRNOMODUL")
                EVRSIRANO = dReader("EVRSIRANO")
                EVRACIKLAMA = dReader("EVRACIKLAMA")
                EVRONTAKI = dReader("EVRONTAKI")
                EVRNO = dReader("EVRNO")
                EVRHANEBOY = dReader("EVRHANEBOY")

                ' The server query has no bTransfer column, so every copied row gets the current
                ' value of the bTransfer field.
                Call Insert_Local()
                ' DoEvents lets the window process messages, such as progress repaints, during a
                ' long copy.
                Call Application.DoEvents()
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            End While

            dReader.Close()

            Download_All_FromServer = True
            Finally
            If dReader IsNot Nothing AndAlso Not dReader.IsClosed Then dReader.Close()
            If bKapat = False Then
                StopDBConn()

            End If
            End Try

        End With
    End Function

    ''' <summary>
    ''' Pass True to skip the table check, for example when the local connection is not ready yet;
    ''' otherwise the check runs only if the local connection is open.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        If bNoControl Then

        Else
            If dbConnCE.State <> 1 Then
                Exit Sub
            End If
            'ÖNCELIKLE TABLONUN VERI TABANIMIZDA OLUP OLMADIGINI KONTROL EDIYORUM
            'EGER TABLO VERI TABANIMIZDA YOK ISE OLUŞTURUYORUM
            Dim objCmd As New SqlCeCommand
            Dim dReader As SqlCeDataReader
            Dim bVarmi As Boolean

            bVarmi = False

            With objCmd

                .Connection = dbConnCE

                'VERI TABANIMIZIN ŞEMA TABANINA SELECT ATIP TABLO BILGISINI ALIYORUM
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbEVRAKNO'"
                'READER NESNEMIZE SQL KOMUTUMUZU YAPTIRIYORUM
                dReader = .ExecuteReader()

                'EGER READER'S datareader'IMIZDA KAYIT VARSA OKUMASINI YAPIYORUM
                If dReader.Read() Then
                    bVarmi = True
                End If

                'READER VE COMMAND NESNELERIMIZI DISPOSE EDIYORUM VE KAPATIYORUM
                dReader.Close()
                dReader.Dispose()
                .Dispose()

                'EGER TABLODAN DATA GELMEDI ISE TABLOMUZ YOKTUR. OLUŞTURMALIYIZ.
                If bVarmi = False Then
                    ' The schema query returns no row when tbEVRAKNO is missing, so the table is
                    ' created exactly then and a second instance does not try to create it again.
                    CreateTable_Local()
                End If

            End With
        End If

    End Sub

End Class
