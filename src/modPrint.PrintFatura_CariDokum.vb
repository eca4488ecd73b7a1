' Prints two reports, an invoice and an account statement, through the local SQL CE connection
' dbConnCE. Each print routine gets its SQL from a query builder and stops if that text is empty.
' It can let the user pick a report template, then opens a reader and passes it to
' frmPrintPreview.FormPrint, with preview switched on by glb_bPrintPreview. GetRptCariDokumQuery
' first rebuilds the table tbRprCariDokum, filling it from the local tables or from the remote
' server depending on bOnlineCariKart. It then returns a SELECT over that table, which
' PrintCariDokum executes.
Imports PrilaLio.modDefinitions
Imports PrilaLio.modUtility
Imports PrilaLio.modPrint
Imports PrilaLio.modMain

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Module modPrint


#Region "FATURA YAZDIRMA"

    ''' <summary>
    ''' Prints the invoice whose reference is FATFISREFNO, using the template held in glb_RptFatura.
    ''' </summary>
    Public Sub PrintFatura(ByVal FATFISREFNO As Long)
        On Error GoTo ErrHandler

        Dim cmd As New SqlCeCommand
        Dim bPreview As Boolean = False
        Dim RD As SqlCeDataReader
        cmd.Connection = dbConnCE
        cmd.CommandText = GetRptFaturaQuery(FATFISREFNO)
        If String.IsNullOrEmpty(cmd.CommandText) Then
            cmd.Dispose()
            Exit Sub
        End If
        ' Only an OK result overwrites the global template name, so the choice also applies to
        ' later prints until changed again.
        If glb_bRptFaturaSorulsun = 1 Then
            With New frmPrintDesigners
                .FormShow(FisTipi.Fatura)
                If .Result = MsgBoxResult.Ok Then
                    glb_RptFatura = .ReportName
                End If
                .Dispose()
            End With
        End If
        ' The reader is opened only after the template dialog closes, so it is not held open while
        ' the user chooses.
        RD = cmd.ExecuteReader

        Dim frm As New frmPrintPreview
        With frm
            If glb_bPrintPreview = 1 Then
                bPreview = True
            Else
                bPreview = False
            End If
            ' FormPrint reads directly from RD, so the reader must stay open until this call
            ' returns; it is closed afterwards.
            .FormPrint(glb_RptFatura, RD, True, False, bPreview)
            .Dispose()
        End With

        RD.Close()
        RD.Dispose()
        cmd.Dispose()

        Exit Sub
' RD and frm are still Nothing if the error happened before they were assigned, so each is checked
' before being released.
ErrHandler:
        If Not RD Is Nothing Then RD.Close()
        If Not frm Is Nothing Then frm.Dispose()
        cmd.Dispose()
        MsgBox("(PrintFatura) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Same flow as PrintFatura, but for the account statement of CAROKOD, with its own template
    ''' flag, template enum value and global name.
    ''' </summary>
    Public Sub PrintCariDokum(ByVal CAROKOD As String)
        On Error GoTo ErrHandler

        Dim cmd As New SqlCeCommand
        Dim bPreview As Boolean = False
        Dim RD As SqlCeDataReader
        cmd.Connection = dbConnCE
        ' GetRptCariDokumQuery returns Nothing on any failure, including a failed remote
        ' connection, so printing ends here without opening a reader.
        cmd.CommandText = GetRptCariDokumQuery(CAROKOD)
        If String.IsNullOrEmpty(cmd.CommandText) Then
            cmd.Dispose()
            Exit Sub
        End If
        If glb_bRptCariDokumSorulsun = 1 Then
            With New frmPrintDesigners
                .FormShow(typYazdirmaSablonu.CariDokum)
                If .Result = MsgBoxResult.Ok Then
                    glb_RptCariDokum = .ReportName
                End If
                .Dispose()
            End With
        End If
        RD = cmd.ExecuteReader

        Dim frm As New frmPrintPreview
        With frm
            If glb_bPrintPreview = 1 Then
                bPreview = True
            Else
                bPreview = False
            End If
            .FormPrint(glb_RptCariDokum, RD, True, False, bPreview)
            .Dispose()
        End With

        RD.Close()
        RD.Dispose()
        cmd.Dispose()

        Exit Sub
ErrHandler:
        If Not RD Is Nothing Then RD.Close()
        If Not frm Is Nothing Then frm.Dispose()
        cmd.Dispose()
        MsgBox("(PrintCariDokum) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Fills tbRprCariDokum with the movements of one account and returns the query that reads them
    ''' back. Every row repeats the account code, the title and the account balance in KALANBAKIYE.
    ''' </summary>
    Public Function GetRptCariDokumQuery(ByVal CARIKOD As String) As String
        On Error GoTo ErrHandler
        Dim CARBAKIYE As Double
        Dim bRemoteConnOpenNow As Boolean

        Dim CARIUNVAN As String
        Dim TABLENAME As String = "tbRprCariDokum"
        Dim CMDCE As SqlCeCommand
        Dim CMDSQL As SqlCommand
        Dim IcmdCE As SqlCeCommand
        Dim IrdCE As SqlCeDataReader
        Dim rdSQL As SqlDataReader
        Dim bIsTableExist As Boolean = False

        bRemoteConnOpenNow = False

        CMDCE = New SqlCeCommand
        CMDCE.Connection = dbConnCE

        ' The table is dropped if it exists and then recreated, so rows from an earlier account
        ' never appear and the MID identity restarts at 1.
        CMDCE.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & TABLENAME & "'"
        IrdCE = CMDCE.ExecuteReader
        If IrdCE.Read Then
            bIsTableExist = True
        End If
        IrdCE.Close()
        IrdCE.Dispose()
        CMDCE.Dispose()

        If bIsTableExist Then
            CMDCE = New SqlCeCommand
            CMDCE.Connection = dbConnCE
            CMDCE.CommandText = "DROP TABLE " & TABLENAME & ""
            CMDCE.ExecuteNonQuery()
            CMDCE.Dispose()
        End If

        IcmdCE = New SqlCeCommand
        IcmdCE.Connection = dbConnCE
        ' MID is the identity key that the returned query sorts on, so the report lists rows in
        ' insertion order.
        IcmdCE.CommandText = "CREATE TABLE " & TABLENAME & " (MID INT IDENTITY(1,1) PRIMARY KEY, " & _
            " CARIKOD nVARCHAR(40) DEFAULT '' ," & _
            "CARIUNVAN nVARCHAR(80) DEFAULT ''," & _
            "TARIH DATETIME," & _
            "FISTIPKOD nVARCHAR(40) DEFAULT ''," & _
            "EVRAKNO nVARCHAR(15) DEFAULT ''," & _
            " BORC  FLOAT DEFAULT 0," & _
            "ALACAK  FLOAT DEFAULT 0," & _
            "BAKIYE  FLOAT DEFAULT 0," & _
            "KALANBAKIYE FLOAT DEFAULT 0)"
        IcmdCE.ExecuteNonQuery()

        If bOnlineCariKart = 0 Then

            CMDCE = New SqlCeCommand
            CMDCE.Connection = dbConnCE
            CMDCE.CommandText = "SELECT CARUNVAN,CARBAKIYE FROM tbCARKART WHERE CARKOD = @CARKOD"
            ' A Nothing code becomes an empty string. The parameter stays on CMDCE and is reused
            ' by the movement query below.
            CMDCE.Parameters.AddWithValue("@CARKOD", If(CARIKOD, ""))

            IrdCE = CMDCE.ExecuteReader
            ' If the account is not found, CARIUNVAN stays Nothing (later written as "") and
            ' CARBAKIYE stays 0.
            If IrdCE.Read Then
                CARIUNVAN = IfDBNull(IrdCE("CARUNVAN"), "")
                CARBAKIYE = IfDBNull(IrdCE("CARBAKIYE"), 0)
            End If

            IrdCE.Close()
            IrdCE.Dispose()

            ' Local movements are read in MID order and include their stored running balance.
            CMDCE.CommandText = "SELECT " & _
                "Tarih as TARIH," & _
                "FisTipKod as FISTIPKOD," & _
                "EvrakNo as EVRAKNO," & _
                "Borc as BORC," & _
                "Alacak as ALACAK," & _
                "Bakiye as BAKIYE " & _
                "FROM tbCariHareket WHERE CariKod = @CARKOD ORDER BY MID"

            IrdCE = CMDCE.ExecuteReader
            Do While IrdCE.Read
                ' Numbers and the date are written into the SQL text through CommaToPoint and
                ' SQLDateTime, while text fields go in as parameters. A null date is replaced by
                ' the fixed DateSerial value.
                IcmdCE.CommandText = "INSERT INTO " & TABLENAME & " (" & _
                    " CARIKOD,CARIUNVAN,KALANBAKIYE,TARIH,FISTIPKOD,EVRAKNO,BORC,ALACAK,BAKIYE) " & _
                    " VALUES " & _
                    " (@CARIKOD,@CARIUNVAN," & CommaToPoint(CARBAKIYE) & "," & _
                    "" & SQLDateTime(IfDBNull(IrdCE("TARIH"), DateSerial(1900, 1, 1))) & "," & _
                    "@FISTIPKOD," & _
                    "@EVRAKNO," & _
                    "" & CommaToPoint(IfDBNull(IrdCE("BORC"), 0)) & "," & _
                    "" & CommaToPoint(IfDBNull(IrdCE("ALACAK"), 0)) & "," & _
                    "" & CommaToPoint(IfDBNull(IrdCE("BAKIYE"), 0)) & ")"
                ' IcmdCE is reused for every row, so its parameters are cleared before the new
                ' values are added.
                IcmdCE.Parameters.Clear()
                IcmdCE.Parameters.AddWithValue("@CARIKOD", If(CARIKOD, ""))
                IcmdCE.Parameters.AddWithValue("@CARIUNVAN", If(CARIUNVAN, ""))
                IcmdCE.Parameters.AddWithValue("@FISTIPKOD", IfDBNull(IrdCE("FISTIPKOD"), ""))
                IcmdCE.Parameters.AddWithValue("@EVRAKNO", IfDBNull(IrdCE("EVRAKNO"), ""))
                IcmdCE.ExecuteNonQuery()
            Loop

            IrdCE.Close()
            IrdCE.Dispose()
            CMDCE.Dispose()

        Else
            ' If the remote connection cannot be opened, the function shows a message and returns
            ' Nothing.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                IcmdCE.Dispose()
                Exit Function
            End If
            ' Marks that this function opened the remote connection, so both the normal path and
            ' the error handler close it.
            bRemoteConnOpenNow = True

            CMDSQL = New SqlCommand
            CMDSQL.Connection = dbConn

            CMDSQL.CommandText = "SELECT CARUNVAN,CARBAKIYE FROM CARKART WITH (NOLOCK) WHERE CARKOD = @CARKOD"
            CMDSQL.Parameters.AddWithValue("@CARKOD", If(CARIKOD, ""))
            rdSQL = CMDSQL.ExecuteReader
            If rdSQL.Read Then
                CARIUNVAN = IfDBNull(rdSQL("CARUNVAN"), "")
                CARBAKIYE = IfDBNull(rdSQL("CARBAKIYE"), 0)
            End If
            rdSQL.Close()

            ' The inner query takes the 100 newest movements, and the outer query puts them back
            ' in oldest-first order. For example, with 150 movements the 50 oldest are left out. A
            ' CARHARGCFLAG of 1 puts the amount in BORC, otherwise in ALACAK: a flag of 1 with 250
            ' gives BORC 250 and ALACAK 0.
            CMDSQL.CommandText = " select " & _
                "CARHARTAR as TARIH," & _
                "CARHARISTIPKOD as FISTIPKOD," & _
                "EVRAKNO," & _
                "BORC," & _
                "ALACAK " & _
                "from ( " & _
                " SELECT TOP 100 CARHARTAR,CARHARKAYONC,CARHARREFNO,CARHARISTIPKOD," & _
                "CARHAREVRAKNO as EVRAKNO," & _
                "CASE CARHARGCFLAG WHEN 1 THEN CARHARTUTAR ELSE 0 END as BORC,  " & _
                "CASE CARHARGCFLAG WHEN 1 THEN 0 ELSE CARHARTUTAR  END as ALACAK " & _
                " FROM CARHAR " & _
                " WHERE CARHARCARKOD = @CARKOD " & _
                " ORDER BY CARHARTAR DESC, CARHARKAYONC DESC, CARHARREFNO DESC, CARHARSIRANO DESC " & _
                " ) ss " & _
                " ORDER BY CARHARTAR,CARHARKAYONC,CARHARREFNO "

            rdSQL = CMDSQL.ExecuteReader

            Do While rdSQL.Read
                ' The remote query returns no running balance, so BAKIYE is always stored as 0 on
                ' this path.
                IcmdCE.CommandText = "INSERT INTO " & TABLENAME & " (" & _
                    " CARIKOD,CARIUNVAN,KALANBAKIYE,TARIH,FISTIPKOD,EVRAKNO,BORC,ALACAK,BAKIYE) " & _
                    " VALUES " & _
                    " (@CARIKOD,@CARIUNVAN," & CommaToPoint(CARBAKIYE) & "," & _
                    "" & SQLDateTime(IfDBNull(rdSQL("TARIH"), DateSerial(1900, 1, 1))) & "," & _
                    "@FISTIPKOD," & _
                    "@EVRAKNO," & _
                    "" & CommaToPoint(IfDBNull(rdSQL("BORC"), 0)) & "," & _
                    "" & CommaToPoint(IfDBNull(rdSQL("ALACAK"), 0)) & ",0)"
                IcmdCE.Parameters.Clear()
                IcmdCE.Parameters.AddWithValue("@CARIKOD", If(CARIKOD, ""))
                IcmdCE.Parameters.AddWithValue("@CARIUNVAN", If(CARIUNVAN, ""))
                IcmdCE.Parameters.AddWithValue("@FISTIPKOD", IfDBNull(rdSQL("FISTIPKOD"), ""))
                IcmdCE.Parameters.AddWithValue("@EVRAKNO", IfDBNull(rdSQL("EVRAKNO"), ""))
                IcmdCE.ExecuteNonQuery()
            Loop

            rdSQL.Close()
            CMDSQL.Dispose()

            If bRemoteConnOpenNow Then StopDBConn()

        End If

        IcmdCE.Dispose()

        ' This is the only assignment of the return value, so every early exit or error leaves it
        ' Nothing.
        GetRptCariDokumQuery = "SELECT * FROM " & TABLENAME & " ORDER BY MID"

        Exit Function
' Closes whichever readers were opened and the remote connection if this call opened it, then
' reports the error number and text.
ErrHandler:
        If Not IrdCE Is Nothing Then IrdCE.Close()
        If Not rdSQL Is Nothing Then rdSQL.Close()
        If bRemoteConnOpenNow Then StopDBConn()
        MsgBox("GetRptCariDokumQuery:" & Err.Number & " " & Err.Description)
    End Function

#End Region


End Module
