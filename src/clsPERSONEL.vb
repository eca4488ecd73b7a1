' Keeps personnel records, each a code and a full name, in a local SQL Server CE table tbPERSONEL
' and copies them to and from a server table PERSONEL through the shared connections dbConnCE and
' dbConn. The public fields act as the current record. The local and upload methods read them to
' build parameters, while the select and download methods overwrite them from a result row. The
' constructor creates the local table when it is missing, so it must run with dbConnCE open before
' the other local methods. PERKOD is the key that each lookup, update and delete matches on.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Public Class clsPERSONEL

    ''' <summary>
    ''' Record key: lookups, updates and deletes compare it exactly as it is, while inserts and new
    ''' values store it trimmed.
    ''' </summary>
    Public PERKOD As String   'nVARCHAR(40)
    Public PERADSOYAD As String 'nVARCHAR(80)

    ''' <summary>
    ''' Written into local inserts and updates as a literal number and never sent to the server by
    ''' this class.
    ''' </summary>
    Public bTransfer As Long     'INT DEFAULT 0
    ''' <summary>
    ''' No statement here writes this value, so inserted rows take the column default; the
    ''' constructor sets it to 1900-01-01 only after its table check passes.
    ''' </summary>
    Public dteEditDate As Date   'DATETIME DEFAULT 0

    ''' <summary>
    ''' Creates the table without checking first; the constructor calls it only when the schema
    ''' query finds no tbPERSONEL.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim dbCommandCE As New SqlServerCe.SqlCeCommand
        With dbCommandCE
            .Connection = dbConnCE
            ' MID is filled by the engine, and no method here sets or reads it.
            .CommandText = "CREATE TABLE tbPERSONEL(MID INT IDENTITY(1,1) PRIMARY KEY ,PERKOD nVARCHAR(40)  DEFAULT '' ,PERADSOYAD nVARCHAR(80)  DEFAULT '',bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Insert_Local()
        Dim dbCommandCE As New SqlServerCe.SqlCeCommand
        With dbCommandCE
            .Connection = dbConnCE
            ' bTransfer is put into the text as a number; dteEditDate is left out, so the new row
            ' gets its column default.
            .CommandText = _
                 "INSERT INTO tbPERSONEL (PERKOD, PERADSOYAD,bTransfer) VALUES (" & _
                    "@PERKOD, " & _
                    "@PERADSOYAD," & _
                    "" & bTransfer & ")"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@PERKOD", Trim(PERKOD)))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@PERADSOYAD", Trim(PERADSOYAD)))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Update_Local()
        Dim dbCommand As New SqlServerCe.SqlCeCommand
        With dbCommand
            .Connection = dbConnCE
            ' The row is found by the untrimmed code and rewritten with the trimmed one: for
            ' PERKOD " A1 " a stored " A1 " matches and becomes "A1", while a stored "A1" does not
            ' match and nothing changes.
            .CommandText = "UPDATE tbPERSONEL SET " & _
                                    "PERKOD = @PERKOD_NEW," & _
                                    "PERADSOYAD = @PERADSOYAD ," & _
                                    "bTransfer = " & bTransfer & _
                                    " WHERE PERKOD = @PERKOD"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@PERKOD_NEW", Trim(PERKOD)))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@PERADSOYAD", Trim(PERADSOYAD)))
            ' If(PERKOD, "") sends an empty string when PERKOD is Nothing.
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@PERKOD", If(PERKOD, "")))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Sub Delete_Local()
        Dim dbCommand As New SqlServerCe.SqlCeCommand
        With dbCommand
            .Connection = dbConnCE
            ' Removes every local row whose code equals PERKOD exactly, since the table has no
            ' unique constraint on PERKOD.
            .CommandText = "DELETE FROM tbPERSONEL WHERE PERKOD = @PERKOD"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@PERKOD", If(PERKOD, "")))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is not open, and True otherwise, whether or not
    ''' a row was found. With no match the fields keep their previous values. With a match PERKOD,
    ''' PERADSOYAD and bTransfer are loaded from the first row, and dteEditDate is left as it was.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim dbCommand As New SqlServerCe.SqlCeCommand
        Dim dbReader As SqlServerCe.SqlCeDataReader
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        With dbCommand
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbPERSONEL WHERE PERKOD = @PERKOD"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@PERKOD", If(PERKOD, "")))
            dbReader = .ExecuteReader

            If dbReader.Read() Then
                PERKOD = dbReader.Item("PERKOD")
                PERADSOYAD = dbReader.Item("PERADSOYAD")
                bTransfer = dbReader.Item("bTransfer")
            End If

            dbReader.Close()
            dbReader.Dispose()
            .Dispose()
        End With

        Select_Local = True
    End Function

    ''' <summary>
    ''' Fills PERKOD and PERADSOYAD from the first server row with the same code; with no match they
    ''' stay as they were and the result is still True. A failed StartDBConn shows a message and
    ''' returns False.
    ''' </summary>
    Public Function Select_Online() As Boolean
        '0 veya 1 dönecek bilgi ekranda gösterilecek. 
        Dim dbCommand As New SqlClient.SqlCommand
        Dim dbReader As SqlClient.SqlDataReader
        Dim bIsConnectedBefore As Boolean = False

        Select_Online = False

        'Uzak veri tabanını aç
        bIsConnectedBefore = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bIsConnectedBefore = True

        With dbCommand
            .Connection = dbConn
            .CommandText = "SELECT PERKOD, PERADSOYAD FROM PERSONEL WHERE PERKOD = @PERKOD"
            .Parameters.Add(New SqlClient.SqlParameter("@PERKOD", If(PERKOD, "")))
            dbReader = .ExecuteReader

            If dbReader.Read() Then
                PERKOD = dbReader.Item("PERKOD")
                PERADSOYAD = dbReader.Item("PERADSOYAD")
            End If

            dbReader.Close()
            Select_Online = True

            If Not bIsConnectedBefore Then
                StopDBConn()
            End If
        End With

    End Function

    ''' <summary>
    ''' Pushes the current fields to the server, inserting a row when none has this code and
    ''' updating the existing one otherwise. Any runtime error jumps to MyError, which shows its
    ''' number and text and returns False. A closed local connection or a failed server connection
    ''' also returns False after a message.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo MyError

        UploadToServer = False
        Dim dbCommand As New SqlClient.SqlCommand
        Dim dbReader As SqlClient.SqlDataReader
        Dim bIsConnectedBefore As Boolean = False

        'Yerel veri tabanı açık mı kontrol et
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        'Uzak veri tabanını aç
        bIsConnectedBefore = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bIsConnectedBefore = True

        dbCommand.Connection = dbConn
        'kayitin olup olmadigini kontrol et
        dbCommand.CommandText = "SELECT TOP 1 PERKOD FROM PERSONEL " & _
                " WHERE PERKOD = @PERKOD"
        dbCommand.Parameters.Add(New SqlClient.SqlParameter("@PERKOD", If(PERKOD, "")))
        ' Only whether a row exists matters here; the reader is closed before the same command is
        ' reused.
        dbReader = dbCommand.ExecuteReader()

        Dim bInsertMain As Boolean = True
        If dbReader.Read() Then
            bInsertMain = False
        End If
        dbReader.Close()

        If bInsertMain Then
            'Kayit yoksa insert et
            With dbCommand
                .CommandText = _
                    "INSERT INTO PERSONEL (PERKOD, PERADSOYAD) VALUES (" & _
                        "@PERKOD_NEW, " & _
                        "@PERADSOYAD )"
                .Parameters.Add(New SqlClient.SqlParameter("@PERKOD_NEW", Trim(PERKOD)))
                .Parameters.Add(New SqlClient.SqlParameter("@PERADSOYAD", Trim(PERADSOYAD)))
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            'Kayit varse update et
            With dbCommand
                ' Reuses the command from the existence check, so the @PERKOD parameter bound
                ' there supplies the WHERE value, matching on the untrimmed code.
                .CommandText = "UPDATE PERSONEL SET " & _
                                        "PERKOD = @PERKOD_NEW," & _
                                        "PERADSOYAD = @PERADSOYAD " & _
                                        " WHERE PERKOD = @PERKOD"
                .Parameters.Add(New SqlClient.SqlParameter("@PERKOD_NEW", Trim(PERKOD)))
                .Parameters.Add(New SqlClient.SqlParameter("@PERADSOYAD", Trim(PERADSOYAD)))
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If

        If bIsConnectedBefore = False Then
            StopDBConn()
        End If
        UploadToServer = True
        Exit Function
MyError:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server rows into tbPERSONEL. With bOnlyModified False the whole local table is
    ''' emptied first; with True it is kept. Each copied row replaces any local row that has the
    ''' same code. A failed server connection shows a message and returns False.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        'bOnlyModified - SADECE DEGISEN KAYITLARI AL
        Dim dbCommand As New SqlClient.SqlCommand
        Dim dbCommandCE As SqlServerCe.SqlCeCommand
        Dim dbReader As SqlClient.SqlDataReader
        Dim dbReaderCE As SqlServerCe.SqlCeDataReader
        Dim bIsConnectedBefore As Boolean = False
        Dim sSARTLI_GUNCELLEME As String

        Download_All_FromServer = False
        'Uzak veri tabanını aç
        bIsConnectedBefore = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        If bOnlyModified = False Then
            dbCommandCE = New SqlServerCe.SqlCeCommand
            With dbCommandCE
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbPERSONEL"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            'Son guncelleme tarihini yerel tablodan al
            dbCommandCE = New SqlServerCe.SqlCeCommand
            With dbCommandCE
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbPERSONEL"
                dbReaderCE = .ExecuteReader
                If dbReaderCE.Read() Then
                End If
                dbReaderCE.Close()
                dbReaderCE.Dispose()
                .Dispose()
            End With
        End If

        dbCommand.Connection = dbConn

        'Toplam kayit sayisini bul
        dbCommand.CommandText = "SELECT COUNT(*) ToplamKayit FROM PERSONEL WHERE 1=1 " & sSARTLI_GUNCELLEME
        dbReader = dbCommand.ExecuteReader()
        ' glb_ProsesMaxRecord and glb_ProsesActiveRecord are shared progress counters: the total
        ' comes from the COUNT query and the active count rises by one per copied row, so 3 server
        ' rows end at 3 of 3.
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If dbReader.Read() Then
            glb_ProsesMaxRecord = modUtility.IfDBNull(dbReader.Item("ToplamKayit"), 0)
        End If
        dbReader.Close()

        dbCommand.CommandText = "SELECT PERKOD, PERADSOYAD FROM PERSONEL WHERE 1=1 " & sSARTLI_GUNCELLEME & " "
        dbReader = dbCommand.ExecuteReader()
        Do While dbReader.Read()
            glb_ProsesActiveRecord += 1

            ' The instance fields are overwritten for each row because Insert_Local reads them;
            ' after the loop they hold the last row copied.
            PERKOD = dbReader.Item("PERKOD")
            PERADSOYAD = dbReader.Item("PERADSOYAD")

            dbCommandCE = New SqlServerCe.SqlCeCommand
            With dbCommandCE
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbPERSONEL WHERE PERKOD = @PERKOD"
                ' Deleting by the server code first keeps a single local row per code when the
                ' same code is downloaded again.
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@PERKOD", dbReader.Item("PERKOD")))
                .ExecuteNonQuery()
                .Dispose()
            End With
            ' Inserts the trimmed code and name with the instance's current bTransfer, so every
            ' copied row gets the same bTransfer value.
            Insert_Local()

            ' Lets the window process pending messages between rows during a long copy.
            Application.DoEvents()

        Loop
        dbReader.Close()

        Download_All_FromServer = True
        ' bIsConnectedBefore stays False in this method, so the server connection is stopped after
        ' the copy.
        If bIsConnectedBefore = False Then
            StopDBConn()
        End If

    End Function
    ''' <summary>
    ''' Passing bNoControl True skips the table check and leaves dteEditDate unset; a closed local
    ''' connection has the same effect.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        If bNoControl Then
            Exit Sub
        End If

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        'local db de tablo yoksa olustur
        Dim bToBeCreated As Boolean
        Dim dbReaderCE As SqlServerCe.SqlCeDataReader
        Dim dbCommand As New SqlServerCe.SqlCeCommand
        bToBeCreated = False
        With dbCommand
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbPERSONEL'"
            dbReaderCE = .ExecuteReader
            ' bToBeCreated ends True when the table already exists, so CreateTable_Local runs only
            ' when the schema query returns no row.
            If dbReaderCE.Read() Then
                bToBeCreated = True
            End If
            dbReaderCE.Close()
            dbReaderCE.Dispose()
            .Dispose()
        End With

        If bToBeCreated = False Then
            CreateTable_Local()
        End If
        dteEditDate = DateSerial(1900, 1, 1)

    End Sub

End Class
