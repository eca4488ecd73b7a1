' Holds one record keyed by KASKOD, with five more text fields and three Double totals, in public
' fields, and moves it between a local SQL Server Compact table tbKASAKART and a server table
' KASAKART. The constructor creates the local table if it is missing. The local methods write or
' read the fields by KASKOD. Select_Online reads from the server, UploadToServer inserts or
' updates there, and Download_All_FromServer refills the whole local table from the server. All of
' them share the module-level connections dbConnCE and dbConn, so set KASKOD before any call that
' uses it as the key.
Imports PrilaLio.modMain
Imports System.Math
Imports PrilaLio.modUtility
Imports PrilaLio.modDefinitions


Public Class clsKASAKART


    ''' <summary>
    ''' KASKOD is the key in every WHERE clause here and is passed as an empty string when it is
    ''' Nothing; the Select and download methods overwrite it with the stored value.
    ''' </summary>
    Public KASKOD As String

    Public KASADI As String
    Public KASYETKILI As String

    Public KASDOVKOD As String
    Public KASDOVTUR As String
    Public KASMUHKODU As String


    ''' <summary>
    ''' The three totals are stored exactly as given; nothing here computes KASBAKIYE from
    ''' KASBORCTOP and KASALACAKTOP.
    ''' </summary>
    Public KASBORCTOP As Double
    Public KASALACAKTOP As Double
    Public KASBAKIYE As Double

    ''' <summary>
    ''' bTransfer goes only to the local table, since the server parameters and queries leave it
    ''' out. The download loop never sets it, so every downloaded row is stored with whatever value
    ''' the object already holds.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' dteEditDate is set only by the constructor and is passed to no query, so the local column
    ''' keeps its default.
    ''' </summary>
    Public dteEditDate As Date

    ''' <summary>
    ''' VB's Trim turns Nothing into an empty string, so missing text fields are stored as ''. These
    ''' parameter names must match the placeholders in the Insert_Local and Update_Local SQL.
    ''' </summary>
    Private Sub AddLocalParameters(ByVal cmd As SqlServerCe.SqlCeCommand)
        With cmd.Parameters
            .Add(New SqlServerCe.SqlCeParameter("@KASKOD", Trim(KASKOD)))
            .Add(New SqlServerCe.SqlCeParameter("@KASADI", Trim(KASADI)))
            .Add(New SqlServerCe.SqlCeParameter("@KASYETKILI", Trim(KASYETKILI)))
            .Add(New SqlServerCe.SqlCeParameter("@KASDOVKOD", Trim(KASDOVKOD)))
            .Add(New SqlServerCe.SqlCeParameter("@KASDOVTUR", Trim(KASDOVTUR)))
            .Add(New SqlServerCe.SqlCeParameter("@KASMUHKODU", Trim(KASMUHKODU)))
            .Add(New SqlServerCe.SqlCeParameter("@KASBORCTOP", CObj(KASBORCTOP)))
            .Add(New SqlServerCe.SqlCeParameter("@KASALACAKTOP", CObj(KASALACAKTOP)))
            .Add(New SqlServerCe.SqlCeParameter("@KASBAKIYE", CObj(KASBAKIYE)))
            .Add(New SqlServerCe.SqlCeParameter("@bTransfer", CObj(bTransfer)))
        End With
    End Sub

    Private Sub AddServerParameters(ByVal cmd As SqlClient.SqlCommand)
        With cmd.Parameters
            .Add(New SqlClient.SqlParameter("@KASKOD", Trim(KASKOD)))
            .Add(New SqlClient.SqlParameter("@KASADI", Trim(KASADI)))
            .Add(New SqlClient.SqlParameter("@KASYETKILI", Trim(KASYETKILI)))
            .Add(New SqlClient.SqlParameter("@KASDOVKOD", Trim(KASDOVKOD)))
            .Add(New SqlClient.SqlParameter("@KASDOVTUR", Trim(KASDOVTUR)))
            .Add(New SqlClient.SqlParameter("@KASMUHKODU", Trim(KASMUHKODU)))
            .Add(New SqlClient.SqlParameter("@KASBORCTOP", CObj(KASBORCTOP)))
            .Add(New SqlClient.SqlParameter("@KASALACAKTOP", CObj(KASALACAKTOP)))
            .Add(New SqlClient.SqlParameter("@KASBAKIYE", CObj(KASBAKIYE)))
        End With
    End Sub

    ''' <summary>
    ''' The constructor calls this only when the table is missing; if tbKASAKART already exists, the
    ''' CREATE TABLE makes ExecuteNonQuery throw. MID is an identity key that no method here reads.
    ''' </summary>
    Public Function CreateTable_Local()

        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbKASAKART(MID INT IDENTITY(1,1) PRIMARY KEY ,KASKOD nVARCHAR(40)  DEFAULT '' ,KASADI nVARCHAR(80)  DEFAULT '',KASYETKILI nVARCHAR(80)  DEFAULT '',KASDOVKOD nVARCHAR(10)  DEFAULT '',KASDOVTUR nVARCHAR(10)  DEFAULT '',KASMUHKODU nVARCHAR(40)  DEFAULT '',KASBORCTOP FLOAT DEFAULT 0 ,KASALACAKTOP FLOAT DEFAULT 0  ,KASBAKIYE FLOAT DEFAULT 0 ,bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    Public Function Insert_Local()

        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' MID and dteEditDate are left to their column defaults.
            .CommandText = "INSERT INTO tbKASAKART (KASKOD, KASADI,KASYETKILI,KASDOVKOD,KASDOVTUR,KASMUHKODU,KASBORCTOP,KASALACAKTOP, KASBAKIYE,bTransfer) VALUES (@KASKOD, @KASADI,@KASYETKILI,@KASDOVKOD,@KASDOVTUR,@KASMUHKODU,@KASBORCTOP,@KASALACAKTOP, @KASBAKIYE,@bTransfer)"
            AddLocalParameters(cmd)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Update_Local()

        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' SET stores the trimmed KASKOD while WHERE matches the untrimmed value. For KASKOD =
            ' 'K1 ', the row must already hold 'K1 ' to be found, and it is then saved as 'K1'. If
            ' no row matches, nothing changes and no error is raised.
            .CommandText = "UPDATE tbKASAKART SET KASKOD = @KASKOD,KASADI = @KASADI,KASYETKILI = @KASYETKILI,KASDOVKOD = @KASDOVKOD,KASDOVTUR = @KASDOVTUR,KASMUHKODU = @KASMUHKODU,KASBORCTOP = @KASBORCTOP,KASALACAKTOP = @KASALACAKTOP,KASBAKIYE = @KASBAKIYE ,bTransfer = @bTransfer WHERE KASKOD = @WHEREKOD"
            AddLocalParameters(cmd)
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@WHEREKOD", If(KASKOD, "")))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Sub Delete_Local()

        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' This removes every row with this code, not only the first.
            .CommandText = "DELETE FROM tbKASAKART WHERE KASKOD = @WHEREKOD"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@WHEREKOD", If(KASKOD, "")))
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    Public Function Select_Local() As Boolean

        Select_Local = False
        ' False means only that the local connection was closed; past this point the result is
        ' True whether or not a row matched.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function


        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim Reader As SqlServerCe.SqlCeDataReader
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbKASAKART WHERE KASKOD = @WHEREKOD"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@WHEREKOD", If(KASKOD, "")))
            Reader = .ExecuteReader

            ' With no match the fields keep their previous values, so the return value alone does
            ' not show whether a record was found.
            If Reader.Read Then

                KASKOD = Reader("KASKOD")
                KASADI = Reader("KASADI")
                KASYETKILI = Reader("KASYETKILI")
                KASDOVKOD = Reader("KASDOVKOD")
                KASDOVTUR = Reader("KASDOVTUR")
                KASMUHKODU = Reader("KASMUHKODU")
                KASBORCTOP = Reader("KASBORCTOP")
                KASALACAKTOP = Reader("KASALACAKTOP")
                KASBAKIYE = Reader("KASBAKIYE")
                bTransfer = Reader("bTransfer")

            End If
            Reader.Close()
            Reader.Dispose()
        End With
        cmd.Dispose()

        Select_Local = True


    End Function

    Public Function Select_Online() As Boolean
        Dim bOldConnection As Boolean

        Select_Online = False


        Dim cmd As New SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader


        ' Records whether the server connection was already open, so that only a connection opened
        ' by this call is stopped at the end.
        If dbConn.State <> ConnectionState.Open Then
            bOldConnection = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If

        Else
            bOldConnection = True
        End If

        With cmd
            .Connection = dbConn
            .CommandText = "SELECT KASKOD, KASADI,KASYETKILI,KASDOVKOD,KASDOVTUR,KASMUHKODU,KASBORCTOP,KASALACAKTOP, KASBAKIYE FROM KASAKART WHERE KASKOD = @WHEREKOD"
            .Parameters.Add(New SqlClient.SqlParameter("@WHEREKOD", If(KASKOD, "")))
            Reader = .ExecuteReader
            ' bTransfer is not read from the server and keeps its current value.
            If Reader.Read Then
                KASKOD = Reader("KASKOD")
                KASADI = Reader("KASADI")
                KASYETKILI = Reader("KASYETKILI")
                KASDOVKOD = Reader("KASDOVKOD")
                KASDOVTUR = Reader("KASDOVTUR")
                KASMUHKODU = Reader("KASMUHKODU")
                KASBORCTOP = Reader("KASBORCTOP")
                KASALACAKTOP = Reader("KASALACAKTOP")
                KASBAKIYE = Reader("KASBAKIYE")
            End If
            Reader.Close()
        End With

        Select_Online = True

        If bOldConnection = False Then StopDBConn()
    End Function

    Public Function UploadToServer() As Boolean

        Dim bOldConnection As Boolean
        ' Any later error jumps to Err, which shows the error number and text, closes the reader
        ' if it is open and stops a connection this call opened; the function then returns False.
        On Error GoTo Err
        Dim bNoRow As Boolean
        UploadToServer = False
        Dim cmd As New SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader

        ' A closed local connection ends the call with False before the server is touched.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function

        End If

        If dbConn.State <> ConnectionState.Open Then
            bOldConnection = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If

        Else
            bOldConnection = True
        End If

        With cmd
            .Connection = dbConn

            .Connection = dbConn
            .CommandText = "SELECT TOP 1 KASKOD FROM KASAKART  WHERE KASKOD = @WHEREKOD"
            ' This command object is reused below. The UPDATE therefore finds @WHEREKOD already
            ' present, while the INSERT carries it unused.
            .Parameters.Add(New SqlClient.SqlParameter("@WHEREKOD", If(KASKOD, "")))
            Reader = .ExecuteReader

            bNoRow = True
            If Reader.Read Then
                bNoRow = False
            End If
            Reader.Close()

            ' No row on the server leads to an insert and an existing row leads to an update, so
            ' each code is written once in either case.
            If bNoRow Then
                With cmd
                    .CommandText = "INSERT INTO KASAKART (KASKOD, KASADI,KASYETKILI,KASDOVKOD,KASDOVTUR,KASMUHKODU,KASBORCTOP,KASALACAKTOP, KASBAKIYE) VALUES (@KASKOD, @KASADI,@KASYETKILI,@KASDOVKOD,@KASDOVTUR,@KASMUHKODU,@KASBORCTOP,@KASALACAKTOP, @KASBAKIYE )"
                    AddServerParameters(cmd)
                    .ExecuteNonQuery()
                End With
            Else
                With cmd
                    .CommandText = "UPDATE KASAKART SET KASKOD = @KASKOD,KASADI = @KASADI,KASYETKILI = @KASYETKILI,KASDOVKOD = @KASDOVKOD,KASDOVTUR = @KASDOVTUR,KASMUHKODU = @KASMUHKODU,KASBORCTOP = @KASBORCTOP,KASALACAKTOP = @KASALACAKTOP,KASBAKIYE = @KASBAKIYE WHERE KASKOD = @WHEREKOD"
                    AddServerParameters(cmd)
                    .ExecuteNonQuery()
                End With
            End If
        End With

        If bOldConnection = False Then StopDBConn()
        ' Return leaves before the Err label, so the handler runs only after an error.
        Return True
Err:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not Reader Is Nothing AndAlso Not Reader.IsClosed Then Reader.Close()
        If bOldConnection = False Then StopDBConn()
    End Function

    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        ' The local delete runs before any server read, so afterwards the local table holds only
        ' the rows the loop inserts.
        Download_All_FromServer = False

        Dim cmd As New SqlClient.SqlCommand
        Dim cmd_ce As SqlServerCe.SqlCeCommand

        Dim ReadServer As SqlClient.SqlDataReader
        Dim ReadServerCe As SqlServerCe.SqlCeDataReader

        Dim strSQLWhere As String
        ' This is captured before StartDBConn, so the server connection is stopped at the end only
        ' if it was closed on entry.
        Dim bCloseCE As Boolean = (dbConn.State <> ConnectionState.Open)

        ' StartDBConn is called even when the connection is already open; if it fails, the local
        ' table is not touched.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        Else
            cmd_ce = New SqlServerCe.SqlCeCommand
            With cmd_ce
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbKASAKART"
                .ExecuteNonQuery()
                .Dispose()
            End With
            With cmd
                .Connection = dbConn

                ' The count runs first so the progress globals have a total. With 250 server rows,
                ' glb_ProsesMaxRecord becomes 250 and glb_ProsesActiveRecord climbs from 0 to 250
                ' in the loop below. IfDBNull supplies 0 as the fallback.
                .CommandText = "SELECT COUNT(*) ToplamKayit FROM KASAKART WHERE  1=1 " & strSQLWhere
                ReadServer = .ExecuteReader
                modDefinitions.glb_ProsesMaxRecord = 0
                modDefinitions.glb_ProsesActiveRecord = 0
                If ReadServer.Read Then
                    modDefinitions.glb_ProsesMaxRecord = IfDBNull(ReadServer("ToplamKayit"), 0)
                End If

                ReadServer.Close()


                .CommandText = "SELECT KASKOD, KASADI,KASYETKILI,KASDOVKOD,KASDOVTUR,KASMUHKODU,KASBORCTOP,KASALACAKTOP, KASBAKIYE FROM KASAKART WHERE 1=1 " & strSQLWhere & " "
                ReadServer = .ExecuteReader
                While ReadServer.Read

                    ' Each server row overwrites the object's fields and Insert_Local then stores
                    ' them, so after the loop the fields hold the last row read.
                    KASKOD = ReadServer("KASKOD")
                    KASADI = ReadServer("KASADI")
                    KASYETKILI = ReadServer("KASYETKILI")
                    KASDOVKOD = ReadServer("KASDOVKOD")
                    KASDOVTUR = ReadServer("KASDOVTUR")
                    KASMUHKODU = ReadServer("KASMUHKODU")
                    KASBORCTOP = ReadServer("KASBORCTOP")
                    KASALACAKTOP = ReadServer("KASALACAKTOP")
                    KASBAKIYE = ReadServer("KASBAKIYE")
                    Insert_Local()
                    modDefinitions.glb_ProsesActiveRecord += 1
                    ' DoEvents lets the UI handle pending messages, such as repainting progress,
                    ' between rows.
                    Application.DoEvents()

                End While

                ReadServer.Close()

            End With

            Download_All_FromServer = True


            If bCloseCE Then StopDBConn()

        End If


    End Function

    ''' <summary>
    ''' With bNoControl, the table check is skipped. In that case, and also when the local
    ''' connection is closed, the constructor returns before dteEditDate is set, so it stays at
    ''' Date's default value.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)

        If bNoControl Then Exit Sub

        '//////////////////////////////////////////////////////////////// LOCAL ////////////////////////////////////////////////////////////////
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim bControl As Boolean = False

        With cmd
            .Connection = dbConnCE
            ' Looks the table up by name in the local schema; any returned row means it exists.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbKASAKART'"
            Dim rdrControl As SqlServerCe.SqlCeDataReader = .ExecuteReader
            If rdrControl.Read Then
                bControl = True
            End If
            rdrControl.Close()
            rdrControl.Dispose()
        End With

        cmd.Dispose()

        If bControl = False Then

            CreateTable_Local()

        End If
        ' This is reached only after the table check, so it is set only when that check ran.
        dteEditDate = DateSerial(1900, 1, 1)

    End Sub

End Class
