' Keeps one record of tbCARFIYAT in public fields and moves it between a local SQL Server Compact
' database (dbConnCE) and a remote SQL Server table named CARFIYAT (dbConn). The fields are the
' shared state: Select_Local, Select_Online and each row read by Download_All_FromServer fill
' them, and Insert_Local, Update_Local and UploadToServer write from them. Callers therefore set
' the key fields before a lookup and every field before a write. StartDBConn opens the remote
' connection and StopDBConn closes it. Text values travel as command parameters through
' AddTextParameters, while numbers and dates are placed into the SQL text through CommaToPoint and
' SQLDateTime.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports PrilaLio.modMain
Imports PrilaLio.modUtility
Imports PrilaLio.modDefinitions

Public Class clsCARFIYAT
    'Direct map to database table tbCARFIYAT
    Public CARFIYKOD As String
    ''' <summary>
    ''' CARFIYKOD above, CARFIYITEMNO and CARFIYKODTIP together form the key that Select_Local,
    ''' Select_Online, Update_Local and UploadToServer match on. Delete_Local matches CARFIYKOD
    ''' alone.
    ''' </summary>
    Public CARFIYKODTIP As Long
    Public CARFIYADI As String
    Public CARFIYACIKLAMA As String
    Public CARFIYITEMNO As Long
    Public CARFIYSTKTIP As Long
    Public CARFIYSTKKOD As String
    Public CARFIYDEPKOD As String
    ''' <summary>
    ''' The quantities, CARFIYTUTAR and the five ISKYUZ values are stored as FLOAT. The write
    ''' methods pass them through CommaToPoint before they go into SQL text, never as parameters.
    ''' </summary>
    Public CARFIYBASMIKTAR As Double
    Public CARFIYBITMIKTAR As Double
    Public CARFIYNO As String
    Public CARFIYTUTAR As Double
    Public CARFIYDOVKOD As String
    Public CARFIYDOVTUR As String
    Public CARFIYISKYUZ1 As Double
    Public CARFIYISKYUZ2 As Double
    Public CARFIYISKYUZ3 As Double
    Public CARFIYISKYUZ4 As Double
    Public CARFIYISKYUZ5 As Double
    Public CARFIYKDVNO As Long
    Public CARFIYKDVFLAG As Long
    ''' <summary>
    ''' Each of CARFIYBASTAR and CARFIYBITTAR is paired with a separate SAAT text field. The local
    ''' schema sizes every SAAT column as nVARCHAR(5), so longer strings do not fit locally.
    ''' </summary>
    Public CARFIYBASTAR As Date
    Public CARFIYBASSAAT As String
    Public CARFIYBITTAR As Date
    Public CARFIYBITSAAT As String
    Public CARFIYTARTIP As Long
    Public CARFIYTARGUN As Long
    Public CARFIYSAAT1 As String
    Public CARFIYSAAT2 As String

    'Aux fields to manage transfers
    Public bTransfer As Long 'To manage if this record transfered to server successfully
    ''' <summary>
    ''' Insert_Local writes dteEditDate, and Download_All_FromServer sets it per row from the change
    ''' table. Update_Local does not write it and Select_Local does not read it. bTransfer above is
    ''' written by Insert_Local and Update_Local and read back by Select_Local, but it is never sent
    ''' to the server.
    ''' </summary>
    Public dteEditDate As Date

    'Aux fields for Download_All_FromServer function
    Public sFilterX As String

    ''' <summary>
    ''' Resets every field to its empty value: empty strings, zeros and 1900-01-01 dates. Then,
    ''' unless bNoControl is True or the local connection is closed, it creates the local table when
    ''' INFORMATION_SCHEMA has no row for it. Passing True gives a value holder that touches no
    ''' database.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        'Initilize fields

        CARFIYKOD = ""
        CARFIYKODTIP = 0
        CARFIYADI = ""
        CARFIYACIKLAMA = ""
        CARFIYITEMNO = 0
        CARFIYSTKTIP = 0
        CARFIYSTKKOD = ""
        CARFIYDEPKOD = ""
        CARFIYBASMIKTAR = 0
        CARFIYBITMIKTAR = 0
        CARFIYNO = ""
        CARFIYTUTAR = 0
        CARFIYDOVKOD = ""
        CARFIYDOVTUR = ""
        CARFIYISKYUZ1 = 0
        CARFIYISKYUZ2 = 0
        CARFIYISKYUZ3 = 0
        CARFIYISKYUZ4 = 0
        CARFIYISKYUZ5 = 0
        CARFIYKDVNO = 0
        CARFIYKDVFLAG = 0
        ' 1900-01-01 is also what Select_Online and Download_All_FromServer substitute for a NULL
        ' server date, so a fresh object and a NULL-dated row hold the same value.
        CARFIYBASTAR = DateSerial(1900, 1, 1)
        CARFIYBASSAAT = ""
        CARFIYBITTAR = DateSerial(1900, 1, 1)
        CARFIYBITSAAT = ""
        CARFIYTARTIP = 0
        CARFIYTARGUN = 0
        CARFIYSAAT1 = ""
        CARFIYSAAT2 = ""
        ' bTransfer is not set here and keeps the Long default of 0. sFilterX stays Nothing, which
        ' VB's & operator treats as an empty string when Download_All_FromServer builds its WHERE
        ' clause.
        dteEditDate = DateSerial(1900, 1, 1)

        'Initilize Sub
        'Check if table exist in local database.

        If bNoControl = True Then Exit Sub
        ' With the local connection closed, the table is neither checked nor created here.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim dbComm As SqlCeCommand = New SqlCeCommand
        Dim dbRead As SqlCeDataReader
        Dim bTblFound As Boolean

        bTblFound = False
        dbComm.Connection = dbConnCE
        dbComm.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbCARFIYAT'"

        ' Any returned row means the table exists. The reader is closed before CreateTable_Local
        ' runs a second command on the same connection.
        dbRead = dbComm.ExecuteReader()
        If dbRead.Read() Then
            bTblFound = True
        End If
        dbRead.Close()
        dbRead.Dispose()
        dbComm.Dispose()

        If bTblFound = False Then
            'No table found. Create it.
            CreateTable_Local()
        End If
    End Sub

    ''' <summary>
    ''' Creates the local table with an identity MID column as its only primary key. Nothing in the
    ''' schema stops two rows from sharing CARFIYKOD, CARFIYITEMNO and CARFIYKODTIP. The column
    ''' defaults mirror the constructor's empty values. CREATE TABLE raises an error if the table
    ''' already exists, which is why the constructor and DropTable look in INFORMATION_SCHEMA first.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim dbComm As SqlCeCommand = New SqlCeCommand

        dbComm.Connection = dbConnCE
        dbComm.CommandText = "CREATE TABLE tbCARFIYAT(" & _
                       "MID INT IDENTITY(1,1) PRIMARY KEY " & _
                       ",CARFIYKOD nVARCHAR(40) " & _
                       " DEFAULT '' " & _
                       ",CARFIYKODTIP INT DEFAULT 0 " & _
                       ",CARFIYADI nVARCHAR(80) " & _
                       " DEFAULT ''" & _
                       ",CARFIYACIKLAMA nVARCHAR(80) " & _
                       " DEFAULT ''" & _
                       ",CARFIYITEMNO INT DEFAULT 0 " & _
                       ",CARFIYSTKTIP INT DEFAULT 0 " & _
                       ",CARFIYSTKKOD nVARCHAR(40) " & _
                       " DEFAULT ''" & _
                       ",CARFIYDEPKOD nVARCHAR(40) " & _
                       " DEFAULT '' " & _
                       ",CARFIYBASMIKTAR FLOAT DEFAULT 0 " & _
                       ",CARFIYBITMIKTAR FLOAT DEFAULT 0 " & _
                       ",CARFIYNO nVARCHAR(7) " & _
                       " DEFAULT ''" & _
                       ",CARFIYTUTAR FLOAT DEFAULT 0 " & _
                       ",CARFIYDOVKOD nVARCHAR(10) " & _
                       " DEFAULT ''" & _
                       ",CARFIYDOVTUR nVARCHAR(10) " & _
                       " DEFAULT ''" & _
                       ",CARFIYISKYUZ1 FLOAT DEFAULT 0 " & _
                       " " & _
                       ",CARFIYISKYUZ2 FLOAT DEFAULT 0 " & _
                       ",CARFIYISKYUZ3 FLOAT DEFAULT 0 " & _
                       ",CARFIYISKYUZ4 FLOAT DEFAULT 0 " & _
                       ",CARFIYISKYUZ5 FLOAT DEFAULT 0 " & _
                       ",CARFIYKDVNO INT DEFAULT 0 " & _
                       ",CARFIYKDVFLAG INT DEFAULT 0 " & _
                       ",CARFIYBASTAR DATETIME DEFAULT 0 " & _
                       " " & _
                       ",CARFIYBASSAAT nVARCHAR(5) " & _
                       " DEFAULT ''" & _
                       ",CARFIYBITTAR DATETIME DEFAULT 0 " & _
                       ",CARFIYBITSAAT nVARCHAR(5) " & _
                       " DEFAULT ''" & _
                       ",CARFIYTARTIP INT DEFAULT 0 " & _
                       ",CARFIYTARGUN INT DEFAULT 0 " & _
                       ",CARFIYSAAT1 nVARCHAR(5) " & _
                       " DEFAULT ''" & _
                       ",CARFIYSAAT2 nVARCHAR(5) " & _
                       " DEFAULT '' " & _
                       ",bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
        ' No error handling surrounds this call, so a failing CREATE TABLE propagates to the
        ' constructor's caller.
        dbComm.ExecuteNonQuery()
        dbComm.Dispose()
    End Function

    ''' <summary>
    ''' Adds one row from the current fields. bTransfer is written as the caller left it.
    ''' dteEditDate is written from the current field. A row with
    ''' the same key is not replaced.
    ''' </summary>
    Public Function Insert_Local()
        Dim dbComm As SqlCeCommand = New SqlCeCommand

        Dim retValue As String
        dbComm.Connection = dbConnCE
        ' The twelve text columns use named placeholders that AddTextParameters fills. Every other
        ' value is written into the statement as a literal: integers as-is, doubles through
        ' CommaToPoint and dates through SQLDateTime. A placeholder added here needs a matching
        ' AddParameter call, or the command has no value for it.
        dbComm.CommandText = "INSERT INTO tbCARFIYAT " & _
                            "(CARFIYKOD, CARFIYKODTIP,CARFIYADI,CARFIYACIKLAMA,CARFIYITEMNO,CARFIYSTKTIP,CARFIYSTKKOD,CARFIYDEPKOD, " & _
                            "CARFIYBASMIKTAR,CARFIYBITMIKTAR,CARFIYNO,CARFIYTUTAR,CARFIYDOVKOD,CARFIYDOVTUR,CARFIYISKYUZ1, " & _
                            "CARFIYISKYUZ2,CARFIYISKYUZ3,CARFIYISKYUZ4,CARFIYISKYUZ5,CARFIYKDVNO,CARFIYKDVFLAG,CARFIYBASTAR, " & _
                            "CARFIYBASSAAT,CARFIYBITTAR,CARFIYBITSAAT,CARFIYTARTIP,CARFIYTARGUN,CARFIYSAAT1,CARFIYSAAT2 ,bTransfer,dteEditDate) " & _
                            "VALUES " & _
                            "(@CARFIYKOD, " & CARFIYKODTIP & ",@CARFIYADI,@CARFIYACIKLAMA," & CARFIYITEMNO & "," & CARFIYSTKTIP & ",@CARFIYSTKKOD,@CARFIYDEPKOD, " & _
                            CommaToPoint(CARFIYBASMIKTAR) & "," & CommaToPoint(CARFIYBITMIKTAR) & ",@CARFIYNO," & CommaToPoint(CARFIYTUTAR) & ",@CARFIYDOVKOD,@CARFIYDOVTUR," & CommaToPoint(CARFIYISKYUZ1) & ", " & _
                            CommaToPoint(CARFIYISKYUZ2) & "," & CommaToPoint(CARFIYISKYUZ3) & "," & CommaToPoint(CARFIYISKYUZ4) & "," & CommaToPoint(CARFIYISKYUZ5) & "," & CARFIYKDVNO & "," & CARFIYKDVFLAG & "," & SQLDateTime(CARFIYBASTAR) & ", @CARFIYBASSAAT," & SQLDateTime(CARFIYBITTAR) & ",@CARFIYBITSAAT," & CARFIYTARTIP & "," & CARFIYTARGUN & ",@CARFIYSAAT1,@CARFIYSAAT2 ," & bTransfer & "," & SQLDateTime(dteEditDate) & ")"
        AddTextParameters(dbComm)

        dbComm.ExecuteNonQuery()

        dbComm.Dispose()

        Return retValue
    End Function

    ''' <summary>
    ''' Rewrites the local row matching CARFIYKOD, CARFIYITEMNO and CARFIYKODTIP, including
    ''' bTransfer but not dteEditDate. The key fields appear in both SET and WHERE, so this cannot
    ''' re-key a row: changing CARFIYITEMNO before the call targets a different row. When no row
    ''' matches, nothing changes and no error is raised.
    ''' </summary>
    Public Function Update_Local()
        Dim dbComm As SqlCeCommand = New SqlCeCommand

        Dim retValue As String

        dbComm.Connection = dbConnCE
        dbComm.CommandText = "UPDATE tbCARFIYAT SET " & _
                                    "CARFIYKOD = @CARFIYKOD," & _
                                    "CARFIYKODTIP = " & CARFIYKODTIP & "," & _
                                    "CARFIYADI = @CARFIYADI," & _
                                    "CARFIYACIKLAMA = @CARFIYACIKLAMA," & _
                                    "CARFIYITEMNO = " & CARFIYITEMNO & "," & _
                                    "CARFIYSTKTIP = " & CARFIYSTKTIP & "," & _
                                    "CARFIYSTKKOD = @CARFIYSTKKOD," & _
                                    "CARFIYDEPKOD = @CARFIYDEPKOD," & _
                                    "CARFIYBASMIKTAR = " & CommaToPoint(CARFIYBASMIKTAR) & "," & _
                                    "CARFIYBITMIKTAR = " & CommaToPoint(CARFIYBITMIKTAR) & "," & _
                                    "CARFIYNO = @CARFIYNO," & _
                                    "CARFIYTUTAR = " & CommaToPoint(CARFIYTUTAR) & "," & _
                                    "CARFIYDOVKOD = @CARFIYDOVKOD," & _
                                    "CARFIYDOVTUR = @CARFIYDOVTUR," & _
                                    "CARFIYISKYUZ1 = " & CommaToPoint(CARFIYISKYUZ1) & "," & _
                                    "CARFIYISKYUZ2 = " & CommaToPoint(CARFIYISKYUZ2) & "," & _
                                    "CARFIYISKYUZ3 = " & CommaToPoint(CARFIYISKYUZ3) & "," & _
                                    "CARFIYISKYUZ4 = " & CommaToPoint(CARFIYISKYUZ4) & "," & _
                                    "CARFIYISKYUZ5 = " & CommaToPoint(CARFIYISKYUZ5) & "," & _
                                    "CARFIYKDVNO = " & CARFIYKDVNO & "," & _
                                    "CARFIYKDVFLAG = " & CARFIYKDVFLAG & "," & _
                                    "CARFIYBASTAR = " & SQLDateTime(CARFIYBASTAR) & "," & _
                                    "CARFIYBASSAAT = @CARFIYBASSAAT," & _
                                    "CARFIYBITTAR = " & SQLDateTime(CARFIYBITTAR) & "," & _
                                    "CARFIYBITSAAT = @CARFIYBITSAAT," & _
                                    "CARFIYTARTIP = " & CARFIYTARTIP & "," & _
                                    "CARFIYTARGUN = " & CARFIYTARGUN & "," & _
                                    "CARFIYSAAT1 = @CARFIYSAAT1," & _
                                    "CARFIYSAAT2 = @CARFIYSAAT2 " & _
                                    ",bTransfer = " & bTransfer & _
                                    " WHERE CARFIYKOD = @KEYKOD" & _
                                    " AND CARFIYITEMNO = " & CARFIYITEMNO & _
                                    " AND CARFIYKODTIP = " & CARFIYKODTIP
        AddTextParameters(dbComm)
        ' @KEYKOD carries CARFIYKOD untrimmed, while @CARFIYKOD in SET is trimmed by
        ' AddTextParameters. For " A1", the WHERE looks for " A1" and, if it finds it, stores
        ' "A1". If() turns a Nothing code into an empty string so that the parameter always has a
        ' value.
        AddParameter(dbComm, "@KEYKOD", If(CARFIYKOD, ""))

        dbComm.ExecuteNonQuery()
        dbComm.Dispose()

        Return retValue
    End Function

    ''' <summary>
    ''' Deletes every local row with this CARFIYKOD, whatever its CARFIYITEMNO and CARFIYKODTIP, so
    ''' all item rows under one code are removed together.
    ''' </summary>
    Public Sub Delete_Local()
        Dim dbComm As SqlCeCommand = New SqlCeCommand

        dbComm.Connection = dbConnCE
        dbComm.CommandText = "DELETE FROM tbCARFIYAT WHERE CARFIYKOD = @KEYKOD"
        AddParameter(dbComm, "@KEYKOD", If(CARFIYKOD, ""))

        dbComm.ExecuteNonQuery()
        dbComm.Dispose()
    End Sub

    ''' <summary>
    ''' Loads the first local row matching the three key fields into the fields. It returns False
    ''' only when the local connection is closed. It returns True in every other case, even when no
    ''' row matched, and then all fields keep the values they had before the call.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim dbComm As SqlCeCommand = New SqlCeCommand

        Dim dbRead As SqlCeDataReader

        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        dbComm.Connection = dbConnCE
        dbComm.CommandText = "SELECT * FROM tbCARFIYAT WHERE CARFIYKOD = @KEYKOD" & _
                                " AND CARFIYITEMNO = " & CARFIYITEMNO & _
                                " AND CARFIYKODTIP = " & CARFIYKODTIP
        AddParameter(dbComm, "@KEYKOD", If(CARFIYKOD, ""))

        dbRead = dbComm.ExecuteReader()

        If dbRead.Read() = True Then
            ' Columns are assigned straight from the reader's Object values through VB conversion:
            ' INT becomes Long and FLOAT becomes Double.
            CARFIYKOD = dbRead("CARFIYKOD")
            CARFIYKODTIP = dbRead("CARFIYKODTIP")
            CARFIYADI = dbRead("CARFIYADI")
            CARFIYACIKLAMA = dbRead("CARFIYACIKLAMA")
            CARFIYITEMNO = dbRead("CARFIYITEMNO")
            CARFIYSTKTIP = dbRead("CARFIYSTKTIP")
            CARFIYSTKKOD = dbRead("CARFIYSTKKOD")
            CARFIYDEPKOD = dbRead("CARFIYDEPKOD")
            CARFIYBASMIKTAR = dbRead("CARFIYBASMIKTAR")
            CARFIYBITMIKTAR = dbRead("CARFIYBITMIKTAR")
            CARFIYNO = dbRead("CARFIYNO")
            CARFIYTUTAR = dbRead("CARFIYTUTAR")
            CARFIYDOVKOD = dbRead("CARFIYDOVKOD")
            CARFIYDOVTUR = dbRead("CARFIYDOVTUR")
            CARFIYISKYUZ1 = dbRead("CARFIYISKYUZ1")
            CARFIYISKYUZ2 = dbRead("CARFIYISKYUZ2")
            CARFIYISKYUZ3 = dbRead("CARFIYISKYUZ3")
            CARFIYISKYUZ4 = dbRead("CARFIYISKYUZ4")
            CARFIYISKYUZ5 = dbRead("CARFIYISKYUZ5")
            CARFIYKDVNO = dbRead("CARFIYKDVNO")
            CARFIYKDVFLAG = dbRead("CARFIYKDVFLAG")
            CARFIYBASTAR = dbRead("CARFIYBASTAR")
            CARFIYBASSAAT = dbRead("CARFIYBASSAAT")
            CARFIYBITTAR = dbRead("CARFIYBITTAR")
            CARFIYBITSAAT = dbRead("CARFIYBITSAAT")
            CARFIYTARTIP = dbRead("CARFIYTARTIP")
            CARFIYTARGUN = dbRead("CARFIYTARGUN")
            CARFIYSAAT1 = dbRead("CARFIYSAAT1")
            CARFIYSAAT2 = dbRead("CARFIYSAAT2")
            bTransfer = dbRead("bTransfer")
        End If
        dbRead.Close()
        dbRead.Dispose()
        dbComm.Dispose()
        Select_Local = True
    End Function

    ''' <summary>
    ''' Runs the same three-field lookup as Select_Local against the server table CARFIYAT. If
    ''' StartDBConn fails, it shows a message and returns False with the fields untouched. bTransfer
    ''' and dteEditDate are not selected, so they keep their current values.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim dbComm As SqlCommand = New SqlCommand
        Dim dbRead As SqlDataReader

        Dim bAlreadyOpened As Boolean

        Select_Online = False
        bAlreadyOpened = False

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        dbComm.Connection = dbConn
        dbComm.CommandText = "SELECT CARFIYKOD, CARFIYKODTIP,CARFIYADI,CARFIYACIKLAMA,CARFIYITEMNO,CARFIYSTKTIP,CARFIYSTKKOD,CARFIYDEPKOD, " & _
                        "CARFIYBASMIKTAR,CARFIYBITMIKTAR,CARFIYNO,CARFIYTUTAR,CARFIYDOVKOD,CARFIYDOVTUR,CARFIYISKYUZ1, " & _
                        "CARFIYISKYUZ2,CARFIYISKYUZ3,CARFIYISKYUZ4,CARFIYISKYUZ5,CARFIYKDVNO,CARFIYKDVFLAG,CARFIYBASTAR, " & _
                        "CARFIYBASSAAT,CARFIYBITTAR,CARFIYBITSAAT,CARFIYTARTIP,CARFIYTARGUN,CARFIYSAAT1,CARFIYSAAT2  FROM CARFIYAT" & _
                        " WHERE CARFIYKOD = @KEYKOD" & _
                        " AND CARFIYITEMNO = " & CARFIYITEMNO & _
                        " AND CARFIYKODTIP = " & CARFIYKODTIP
        AddParameter(dbComm, "@KEYKOD", If(CARFIYKOD, ""))
        dbRead = dbComm.ExecuteReader

        If dbRead.Read() = True Then
            'Fill in properties
            CARFIYKOD = Replace(IfDBNull(dbRead("CARFIYKOD"), ""), "'", " ")
            CARFIYKODTIP = IfDBNull(dbRead("CARFIYKODTIP"), 0)
            CARFIYADI = Replace(IfDBNull(dbRead("CARFIYADI"), ""), "'", " ")
            CARFIYACIKLAMA = Replace(IfDBNull(dbRead("CARFIYACIKLAMA"), ""), "'", " ")
            CARFIYITEMNO = IfDBNull(dbRead("CARFIYITEMNO"), 0)
            CARFIYSTKTIP = IfDBNull(dbRead("CARFIYSTKTIP"), 0)
            CARFIYSTKKOD = Replace(IfDBNull(dbRead("CARFIYSTKKOD"), ""), "'", " ")
            CARFIYDEPKOD = Replace(IfDBNull(dbRead("CARFIYDEPKOD"), ""), "'", " ")
            CARFIYBASMIKTAR = IfDBNull(dbRead("CARFIYBASMIKTAR"), 0)
            CARFIYBITMIKTAR = IfDBNull(dbRead("CARFIYBITMIKTAR"), 0)
            CARFIYNO = Replace(IfDBNull(dbRead("CARFIYNO"), ""), "'", " ")
            CARFIYTUTAR = IfDBNull(dbRead("CARFIYTUTAR"), 0)
            CARFIYDOVKOD = Replace(IfDBNull(dbRead("CARFIYDOVKOD"), ""), "'", " ")
            CARFIYDOVTUR = Replace(IfDBNull(dbRead("CARFIYDOVTUR"), ""), "'", " ")
            CARFIYISKYUZ1 = IfDBNull(dbRead("CARFIYISKYUZ1"), 0)
            CARFIYISKYUZ2 = IfDBNull(dbRead("CARFIYISKYUZ2"), 0)
            CARFIYISKYUZ3 = IfDBNull(dbRead("CARFIYISKYUZ3"), 0)
            CARFIYISKYUZ4 = IfDBNull(dbRead("CARFIYISKYUZ4"), 0)
            CARFIYISKYUZ5 = IfDBNull(dbRead("CARFIYISKYUZ5"), 0)
            CARFIYKDVNO = IfDBNull(dbRead("CARFIYKDVNO"), 0)
            CARFIYKDVFLAG = IfDBNull(dbRead("CARFIYKDVFLAG"), 0)
            CARFIYBASTAR = IfDBNull(dbRead("CARFIYBASTAR"), DateSerial(1900, 1, 1))
            CARFIYBASSAAT = Replace(IfDBNull(dbRead("CARFIYBASSAAT"), ""), "'", " ")
            CARFIYBITTAR = IfDBNull(dbRead("CARFIYBITTAR"), DateSerial(1900, 1, 1))
            CARFIYBITSAAT = Replace(IfDBNull(dbRead("CARFIYBITSAAT"), ""), "'", " ")
            CARFIYTARTIP = IfDBNull(dbRead("CARFIYTARTIP"), 0)
            CARFIYTARGUN = IfDBNull(dbRead("CARFIYTARGUN"), 0)
            CARFIYSAAT1 = Replace(IfDBNull(dbRead("CARFIYSAAT1"), ""), "'", " ")
            CARFIYSAAT2 = Replace(IfDBNull(dbRead("CARFIYSAAT2"), ""), "'", " ")
        End If
        dbRead.Close()
        Select_Online = True
        ' bAlreadyOpened is never set True in this method, so StopDBConn runs after every
        ' successful read.
        If bAlreadyOpened = False Then
            StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Pushes the current fields to the server table. It looks up the key there, then inserts when
    ''' the key is absent or updates when it is present. On Error GoTo L0 sends any runtime error
    ''' after this point, including a failing SQL statement, to L0, which reports it and returns
    ''' False. The open local connection is required even though nothing local is read or written.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo L0
        Dim dbCommOnline As SqlCommand = New SqlCommand
        Dim dbRead As SqlDataReader

        Dim bAlreadyOpened As Boolean

        Dim bInsert As Boolean

        UploadToServer = False

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        bAlreadyOpened = False

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        ' With bAlreadyOpened now True, the StopDBConn check at the end does not run, and the
        ' remote connection is left open when the method returns.
        bAlreadyOpened = True

        dbCommOnline.Connection = dbConn

        dbCommOnline.Connection = dbConn
        ' The server row is looked up by CARFIYKOD, CARFIYITEMNO and CARFIYKODTIP. An existing
        ' row with this key sends the record down the update path.
        dbCommOnline.CommandText = "SELECT TOP 1 CARFIYKOD FROM CARFIYAT " & _
                                             " WHERE CARFIYKOD = @KEYKOD" & _
                                             " AND CARFIYITEMNO = " & CARFIYITEMNO & _
                                             " AND CARFIYKODTIP = " & CARFIYKODTIP
        AddParameter(dbCommOnline, "@KEYKOD", If(CARFIYKOD, ""))

        dbRead = dbCommOnline.ExecuteReader()

        bInsert = True

        If dbRead.Read() Then
            bInsert = False
        End If
        ' The reader must be closed before the same command runs the INSERT or UPDATE. SqlClient
        ' allows one open reader per connection unless multiple active result sets are enabled.
        dbRead.Close()

        If bInsert Then
            ' The server insert lists neither bTransfer nor dteEditDate, so those values are not
            ' sent. The command still holds @KEYKOD from the lookup alongside the text parameters
            ' added below.
            dbCommOnline.CommandText = "INSERT INTO CARFIYAT " & _
                             "(CARFIYKOD, CARFIYKODTIP,CARFIYADI,CARFIYACIKLAMA,CARFIYITEMNO,CARFIYSTKTIP,CARFIYSTKKOD,CARFIYDEPKOD, " & _
                             "CARFIYBASMIKTAR,CARFIYBITMIKTAR,CARFIYNO,CARFIYTUTAR,CARFIYDOVKOD,CARFIYDOVTUR,CARFIYISKYUZ1, " & _
                             "CARFIYISKYUZ2,CARFIYISKYUZ3,CARFIYISKYUZ4,CARFIYISKYUZ5,CARFIYKDVNO,CARFIYKDVFLAG,CARFIYBASTAR, " & _
                             "CARFIYBASSAAT,CARFIYBITTAR,CARFIYBITSAAT,CARFIYTARTIP,CARFIYTARGUN,CARFIYSAAT1,CARFIYSAAT2 ) " & _
                             "VALUES" & _
                             "(@CARFIYKOD, " & CARFIYKODTIP & ",@CARFIYADI,@CARFIYACIKLAMA," & CARFIYITEMNO & "," & CARFIYSTKTIP & ",@CARFIYSTKKOD,@CARFIYDEPKOD, " & _
                             CommaToPoint(CARFIYBASMIKTAR) & "," & CommaToPoint(CARFIYBITMIKTAR) & ",@CARFIYNO," & CommaToPoint(CARFIYTUTAR) & ",@CARFIYDOVKOD,@CARFIYDOVTUR," & CommaToPoint(CARFIYISKYUZ1) & ", " & _
                             CommaToPoint(CARFIYISKYUZ2) & "," & CommaToPoint(CARFIYISKYUZ3) & "," & CommaToPoint(CARFIYISKYUZ4) & "," & CommaToPoint(CARFIYISKYUZ5) & "," & CARFIYKDVNO & "," & CARFIYKDVFLAG & "," & SQLDateTime(CARFIYBASTAR) & ", @CARFIYBASSAAT," & SQLDateTime(CARFIYBITTAR) & ",@CARFIYBITSAAT," & CARFIYTARTIP & "," & CARFIYTARGUN & ",@CARFIYSAAT1,@CARFIYSAAT2  )"
            AddTextParameters(dbCommOnline)

            dbCommOnline.ExecuteNonQuery()

        Else
            ' @KEYKOD is not added again. The parameter from the SELECT above stays on the
            ' reused command. The WHERE clause matches code, item number and type, so only
            ' the server row with this key receives these values.
            dbCommOnline.CommandText = "UPDATE CARFIYAT SET " & _
                                       "CARFIYKOD = @CARFIYKOD," & _
                                       "CARFIYKODTIP = " & CARFIYKODTIP & "," & _
                                       "CARFIYADI = @CARFIYADI," & _
                                       "CARFIYACIKLAMA = @CARFIYACIKLAMA," & _
                                       "CARFIYITEMNO = " & CARFIYITEMNO & "," & _
                                       "CARFIYSTKTIP = " & CARFIYSTKTIP & "," & _
                                       "CARFIYSTKKOD = @CARFIYSTKKOD," & _
                                       "CARFIYDEPKOD = @CARFIYDEPKOD," & _
                                       "CARFIYBASMIKTAR = " & CommaToPoint(CARFIYBASMIKTAR) & "," & _
                                       "CARFIYBITMIKTAR = " & CommaToPoint(CARFIYBITMIKTAR) & "," & _
                                       "CARFIYNO = @CARFIYNO," & _
                                       "CARFIYTUTAR = " & CommaToPoint(CARFIYTUTAR) & "," & _
                                       "CARFIYDOVKOD = @CARFIYDOVKOD," & _
                                       "CARFIYDOVTUR = @CARFIYDOVTUR," & _
                                       "CARFIYISKYUZ1 = " & CommaToPoint(CARFIYISKYUZ1) & "," & _
                                       "CARFIYISKYUZ2 = " & CommaToPoint(CARFIYISKYUZ2) & "," & _
                                       "CARFIYISKYUZ3 = " & CommaToPoint(CARFIYISKYUZ3) & "," & _
                                       "CARFIYISKYUZ4 = " & CommaToPoint(CARFIYISKYUZ4) & "," & _
                                       "CARFIYISKYUZ5 = " & CommaToPoint(CARFIYISKYUZ5) & "," & _
                                       "CARFIYKDVNO = " & CARFIYKDVNO & "," & _
                                       "CARFIYKDVFLAG = " & CARFIYKDVFLAG & "," & _
                                       "CARFIYBASTAR = " & SQLDateTime(CARFIYBASTAR) & "," & _
                                       "CARFIYBASSAAT = @CARFIYBASSAAT," & _
                                       "CARFIYBITTAR = " & SQLDateTime(CARFIYBITTAR) & "," & _
                                       "CARFIYBITSAAT = @CARFIYBITSAAT," & _
                                       "CARFIYTARTIP = " & CARFIYTARTIP & "," & _
                                       "CARFIYTARGUN = " & CARFIYTARGUN & "," & _
                                       "CARFIYSAAT1 = @CARFIYSAAT1," & _
                                       "CARFIYSAAT2 = @CARFIYSAAT2 " & _
                                       " WHERE CARFIYKOD = @KEYKOD" & _
                                       " AND CARFIYITEMNO = " & CARFIYITEMNO & _
                                       " AND CARFIYKODTIP = " & CARFIYKODTIP
            AddTextParameters(dbCommOnline)
            dbCommOnline.ExecuteNonQuery()
        End If


        If bAlreadyOpened = False Then
            StopDBConn()
        End If
        UploadToServer = True
        Exit Function
' Any error jumps here, whether it comes from the lookup, the insert or the update. The message
' shows the VB error number and description, and the method returns False.
L0:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Reads server rows from CARFIYAT joined to tbCHANGE_CARKART on CARKOD = CARFIYKOD and writes
    ''' each one locally through Insert_Local, using this object's fields as the row buffer. With
    ''' bOnlyModified False, a LEFT OUTER JOIN reads every server row and appends it without
    ''' deleting local rows first. With True, an INNER JOIN keeps only changes at or after the
    ''' newest local dteEditDate, and each matching local row is deleted before its insert. When the
    ''' method ends, the fields hold the last row read.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim dbComm As SqlCommand = New SqlCommand
        Dim dbCommLocal As SqlCeCommand
        Dim dbRead As SqlDataReader
        Dim dbReadLocal As SqlCeDataReader

        Dim bAlreadyOpened As Boolean

        Dim sAddFilter As String

        Download_All_FromServer = False

        bAlreadyOpened = False

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        ' The newest local dteEditDate is the cut-off. On an empty local table MAX returns NULL,
        ' and IfDBNull substitutes 1899-12-30, which lets practically all change rows through.
        ' Using >= keeps rows edited at exactly the stored time; they are deleted and inserted
        ' again rather than duplicated.
        If bOnlyModified = True Then
            dbCommLocal = New SqlCeCommand
            dbCommLocal.Connection = dbConnCE

            'Determine last modification date
            dbCommLocal.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbCARFIYAT"
            dbReadLocal = dbCommLocal.ExecuteReader
            If dbReadLocal.Read = True Then
                sAddFilter = " AND dteEditDate >= " & SQLDateTime(IfDBNull(dbReadLocal("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & ""
            End If
            dbReadLocal.Close()
            dbReadLocal.Dispose()
            dbCommLocal.Dispose()
        End If

        ' sFilterX and sAddFilter are pasted after WHERE 1=1 as raw SQL, so each must be empty or
        ' begin with " AND ". The 1=1 keeps the clause valid when both are empty. In the
        ' non-modified branch sAddFilter is Nothing and adds nothing.
        dbComm.Connection = dbConn

        'First, calculate total record count
        dbComm.CommandText = "SELECT COUNT(*) ToplamKayit " & _
                             " FROM CARFIYAT " & If(bOnlyModified, "INNER", "LEFT OUTER") & " JOIN " & _
                             " tbCHANGE_CARKART ON tbCHANGE_CARKART.CARKOD =CARFIYAT.CARFIYKOD" & _
                             " WHERE 1=1 " & sFilterX & sAddFilter & ""

        ' The count uses the same join as the read below. The result drives the progress
        ' globals: glb_ProsesMaxRecord is the total and glb_ProsesActiveRecord counts rows
        ' read. COUNT(*) never returns NULL, so IfDBNull only guards the type.
        glb_ProsesMaxRecord = IfDBNull(dbComm.ExecuteScalar(), 0)
        glb_ProsesActiveRecord = 0

        'Retrieve all data
        If bOnlyModified = True Then
            ' Ordering by change date, then key, inserts rows locally in edit order. If
            ' tbCHANGE_CARKART holds several rows for one CARKOD, the join returns the CARFIYAT
            ' row once per change row. Each copy deletes the previous one, so the row written
            ' last, with the latest date, is the one that stays.
            dbComm.CommandText = "SELECT CARFIYAT.CARFIYKOD, CARFIYAT.CARFIYKODTIP,CARFIYAT.CARFIYADI,CARFIYAT.CARFIYACIKLAMA,CARFIYAT.CARFIYITEMNO,CARFIYAT.CARFIYSTKTIP,CARFIYAT.CARFIYSTKKOD,CARFIYAT.CARFIYDEPKOD, " & _
                        "CARFIYAT.CARFIYBASMIKTAR,CARFIYAT.CARFIYBITMIKTAR,CARFIYAT.CARFIYNO,CARFIYAT.CARFIYTUTAR,CARFIYAT.CARFIYDOVKOD,CARFIYAT.CARFIYDOVTUR,CARFIYAT.CARFIYISKYUZ1, " & _
                        "CARFIYAT.CARFIYISKYUZ2,CARFIYAT.CARFIYISKYUZ3,CARFIYAT.CARFIYISKYUZ4,CARFIYAT.CARFIYISKYUZ5,CARFIYAT.CARFIYKDVNO,CARFIYAT.CARFIYKDVFLAG,CARFIYAT.CARFIYBASTAR, " & _
                        "CARFIYAT.CARFIYBASSAAT,CARFIYAT.CARFIYBITTAR,CARFIYAT.CARFIYBITSAAT,CARFIYAT.CARFIYTARTIP,CARFIYAT.CARFIYTARGUN,CARFIYAT.CARFIYSAAT1,CARFIYAT.CARFIYSAAT2  ,tbCHANGE_CARKART.dteEditDate" & _
                        " FROM CARFIYAT INNER JOIN " & _
                             " tbCHANGE_CARKART ON tbCHANGE_CARKART.CARKOD =CARFIYAT.CARFIYKOD" & _
                        " WHERE 1=1 " & sFilterX & sAddFilter & _
                        " ORDER BY tbCHANGE_CARKART.dteEditDate,CARFIYAT.CARFIYKOD,CARFIYAT.CARFIYITEMNO,CARFIYAT.CARFIYKODTIP"

        Else
            ' The LEFT OUTER JOIN keeps CARFIYAT rows that have no change row. ISNULL gives them a
            ' date of 1900-01-01, parsed with CONVERT style 102, which reads yyyy.mm.dd, and that
            ' date is stored as their local dteEditDate.
            dbComm.CommandText = "SELECT CARFIYAT.CARFIYKOD, CARFIYAT.CARFIYKODTIP,CARFIYAT.CARFIYADI,CARFIYAT.CARFIYACIKLAMA,CARFIYAT.CARFIYITEMNO,CARFIYAT.CARFIYSTKTIP,CARFIYAT.CARFIYSTKKOD,CARFIYAT.CARFIYDEPKOD, " & _
                                "CARFIYAT.CARFIYBASMIKTAR,CARFIYAT.CARFIYBITMIKTAR,CARFIYAT.CARFIYNO,CARFIYAT.CARFIYTUTAR,CARFIYAT.CARFIYDOVKOD,CARFIYAT.CARFIYDOVTUR,CARFIYAT.CARFIYISKYUZ1, " & _
                                "CARFIYAT.CARFIYISKYUZ2,CARFIYAT.CARFIYISKYUZ3,CARFIYAT.CARFIYISKYUZ4,CARFIYAT.CARFIYISKYUZ5,CARFIYAT.CARFIYKDVNO,CARFIYAT.CARFIYKDVFLAG,CARFIYAT.CARFIYBASTAR, " & _
                                "CARFIYAT.CARFIYBASSAAT,CARFIYAT.CARFIYBITTAR,CARFIYAT.CARFIYBITSAAT,CARFIYAT.CARFIYTARTIP,CARFIYAT.CARFIYTARGUN,CARFIYAT.CARFIYSAAT1,CARFIYAT.CARFIYSAAT2  " & _
                                ",ISNULL(tbCHANGE_CARKART.dteEditDate, CONVERT(datetime, '1900.01.01', 102)) as dteEditDate " & _
                                " FROM CARFIYAT LEFT OUTER JOIN " & _
                                    " tbCHANGE_CARKART ON tbCHANGE_CARKART.CARKOD =CARFIYAT.CARFIYKOD" & _
                                " WHERE 1=1 " & sAddFilter & sFilterX & _
                                " ORDER BY CARFIYAT.CARFIYKOD"
        End If

        dbRead = dbComm.ExecuteReader

        While dbRead.Read() = True
            ' Each row overwrites all fields. bTransfer is not set in the loop, so every inserted
            ' row gets the value the field held when the method was called: 0 on a fresh instance.
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            'Fill in properties
            CARFIYKOD = Replace(IfDBNull(dbRead("CARFIYKOD"), ""), "'", " ")
            CARFIYKODTIP = IfDBNull(dbRead("CARFIYKODTIP"), 0)
            CARFIYADI = Replace(IfDBNull(dbRead("CARFIYADI"), ""), "'", " ")
            CARFIYACIKLAMA = Replace(IfDBNull(dbRead("CARFIYACIKLAMA"), ""), "'", " ")
            CARFIYITEMNO = IfDBNull(dbRead("CARFIYITEMNO"), 0)
            CARFIYSTKTIP = IfDBNull(dbRead("CARFIYSTKTIP"), 0)
            CARFIYSTKKOD = Replace(IfDBNull(dbRead("CARFIYSTKKOD"), ""), "'", " ")
            CARFIYDEPKOD = Replace(IfDBNull(dbRead("CARFIYDEPKOD"), ""), "'", " ")
            CARFIYBASMIKTAR = IfDBNull(dbRead("CARFIYBASMIKTAR"), 0)
            CARFIYBITMIKTAR = IfDBNull(dbRead("CARFIYBITMIKTAR"), 0)
            CARFIYNO = Replace(IfDBNull(dbRead("CARFIYNO"), ""), "'", " ")
            CARFIYTUTAR = IfDBNull(dbRead("CARFIYTUTAR"), 0)
            CARFIYDOVKOD = Replace(IfDBNull(dbRead("CARFIYDOVKOD"), ""), "'", " ")
            CARFIYDOVTUR = Replace(IfDBNull(dbRead("CARFIYDOVTUR"), ""), "'", " ")
            CARFIYISKYUZ1 = IfDBNull(dbRead("CARFIYISKYUZ1"), 0)
            CARFIYISKYUZ2 = IfDBNull(dbRead("CARFIYISKYUZ2"), 0)
            CARFIYISKYUZ3 = IfDBNull(dbRead("CARFIYISKYUZ3"), 0)
            CARFIYISKYUZ4 = IfDBNull(dbRead("CARFIYISKYUZ4"), 0)
            CARFIYISKYUZ5 = IfDBNull(dbRead("CARFIYISKYUZ5"), 0)
            CARFIYKDVNO = IfDBNull(dbRead("CARFIYKDVNO"), 0)
            CARFIYKDVFLAG = IfDBNull(dbRead("CARFIYKDVFLAG"), 0)
            CARFIYBASTAR = IfDBNull(dbRead("CARFIYBASTAR"), DateSerial(1900, 1, 1))
            CARFIYBASSAAT = Replace(IfDBNull(dbRead("CARFIYBASSAAT"), ""), "'", " ")
            CARFIYBITTAR = IfDBNull(dbRead("CARFIYBITTAR"), DateSerial(1900, 1, 1))
            CARFIYBITSAAT = Replace(IfDBNull(dbRead("CARFIYBITSAAT"), ""), "'", " ")
            CARFIYTARTIP = IfDBNull(dbRead("CARFIYTARTIP"), 0)
            CARFIYTARGUN = IfDBNull(dbRead("CARFIYTARGUN"), 0)
            CARFIYSAAT1 = Replace(IfDBNull(dbRead("CARFIYSAAT1"), ""), "'", " ")
            CARFIYSAAT2 = Replace(IfDBNull(dbRead("CARFIYSAAT2"), ""), "'", " ")
            ' dteEditDate comes from the change table, not from CARFIYAT. Insert_Local stores it,
            ' and the next bOnlyModified run compares against it.
            dteEditDate = IfDBNull(dbRead("dteEditDate"), DateSerial(1899, 12, 30))


            ' A second local command runs while the server reader is still open. This works
            ' because the two are on different connections. The code is taken from the reader with
            ' quotes turned into spaces, matching what was just placed in CARFIYKOD.
            If bOnlyModified = True Then
                'Delete record local db.
                dbCommLocal = New SqlCeCommand
                dbCommLocal.Connection = dbConnCE
                dbCommLocal.CommandText = "DELETE FROM tbCARFIYAT " & _
                                                "WHERE CARFIYKOD ='" & Replace(IfDBNull(dbRead("CARFIYKOD"), ""), "'", " ") & "' " & _
                                                "AND CARFIYITEMNO = " & IfDBNull(dbRead("CARFIYITEMNO"), "") & _
                                                " AND CARFIYKODTIP = " & IfDBNull(dbRead("CARFIYKODTIP"), 0)

                dbCommLocal.ExecuteNonQuery()
                dbCommLocal.Dispose()
            End If

            'write to local db.
            Insert_Local()
            ' DoEvents lets the UI handle messages between rows, so a progress display can compare
            ' glb_ProsesActiveRecord with glb_ProsesMaxRecord while the loop runs.
            Application.DoEvents()
        End While
        dbRead.Close()
        Download_All_FromServer = True
        ' bAlreadyOpened stays False here, so the remote connection is closed after a completed
        ' download. An exception inside the loop leaves this method before this point.
        If bAlreadyOpened = False Then
            StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Drops the local table when it exists. Checking first avoids the error that DROP TABLE raises
    ''' for a missing table. A later instance created without bNoControl, while the local connection
    ''' is open, creates the table again, empty.
    ''' </summary>
    Public Sub DropTable()

        'Check if table exist in local database.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim dbComm As SqlCeCommand = New SqlCeCommand
        Dim dbRead As SqlCeDataReader
        Dim bTblFound As Boolean

        bTblFound = False
        dbComm.Connection = dbConnCE
        dbComm.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbCARFIYAT'"

        dbRead = dbComm.ExecuteReader()
        If dbRead.Read() Then
            bTblFound = True
        End If
        dbRead.Close() : dbRead.Dispose() : dbComm.Dispose()

        If bTblFound = True Then
            dbComm = New SqlCeCommand
            dbComm.Connection = dbConnCE

            'Drop table in local DB
            dbComm.CommandText = "DROP TABLE tbCARFIYAT"
            dbComm.ExecuteNonQuery()

            dbComm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Adds the twelve text parameters used by Insert_Local, Update_Local and both server
    ''' statements in UploadToServer, each trimmed with VB Trim, so "  A1 " is sent as "A1" and
    ''' Nothing as an empty string. Taking IDbCommand lets the same code fill both SqlCeCommand and
    ''' SqlCommand.
    ''' </summary>
    Private Sub AddTextParameters(ByVal dbComm As IDbCommand)
        'Text fields are passed as parameters
        AddParameter(dbComm, "@CARFIYKOD", Trim(CARFIYKOD))
        AddParameter(dbComm, "@CARFIYADI", Trim(CARFIYADI))
        AddParameter(dbComm, "@CARFIYACIKLAMA", Trim(CARFIYACIKLAMA))
        AddParameter(dbComm, "@CARFIYSTKKOD", Trim(CARFIYSTKKOD))
        AddParameter(dbComm, "@CARFIYDEPKOD", Trim(CARFIYDEPKOD))
        AddParameter(dbComm, "@CARFIYNO", Trim(CARFIYNO))
        AddParameter(dbComm, "@CARFIYDOVKOD", Trim(CARFIYDOVKOD))
        AddParameter(dbComm, "@CARFIYDOVTUR", Trim(CARFIYDOVTUR))
        AddParameter(dbComm, "@CARFIYBASSAAT", Trim(CARFIYBASSAAT))
        AddParameter(dbComm, "@CARFIYBITSAAT", Trim(CARFIYBITSAAT))
        AddParameter(dbComm, "@CARFIYSAAT1", Trim(CARFIYSAAT1))
        AddParameter(dbComm, "@CARFIYSAAT2", Trim(CARFIYSAAT2))
    End Sub

    ''' <summary>
    ''' Builds a provider-specific parameter through CreateParameter and leaves the database type to
    ''' be inferred from the value's .NET type, so a String is sent as an nvarchar value.
    ''' </summary>
    Private Sub AddParameter(ByVal dbComm As IDbCommand, ByVal sName As String, ByVal oValue As Object)
        Dim dbParam As IDbDataParameter = dbComm.CreateParameter()
        dbParam.ParameterName = sName
        dbParam.Value = oValue
        dbComm.Parameters.Add(dbParam)
    End Sub
End Class
