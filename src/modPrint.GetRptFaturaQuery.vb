' Builds a flat print table in the local SQL Server CE database for a single invoice and returns
' the SELECT that reads it back. The table tmpFaturaPrint is dropped and recreated. Each invoice
' line, joined to its header, is then copied into it as one row, with colour and size names looked
' up on the remote server or locally depending on bOnlineStokKart. After the line loop, the
' account balance, the previous balance and the invoice total rows are computed, and one UPDATE
' stamps them onto every row. The table must be filled before the returned query is run;
' connection failures and runtime errors show a message box and make the function return Nothing.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Module modPrint

    ''' <summary>
    ''' FATFISREFNO selects the invoice header; it is concatenated straight into the SQL text as a
    ''' number. The result is only a query string, and the data lives in tmpFaturaPrint, which stays
    ''' in place until the next call drops it.
    ''' </summary>
    Public Function GetRptFaturaQuery(ByVal FATFISREFNO As Long) As String
        ' Any runtime error below jumps to Err_Handler, which closes open readers, shows the error
        ' and leaves without a return value, so the caller gets Nothing. Rows already written stay
        ' in the table.
        On Error GoTo Err_Handler

        Dim sCCommandText As String
        ' Every statement builds the table name from this one value, so renaming the table only
        ' needs this line.
        Dim tmpFaturaPrint = "tmpFaturaPrint"
        Dim cmdSQL As SqlCommand = New SqlCommand
        Dim dr3 As SqlDataReader
        ' Set from INFORMATION_SCHEMA below so the DROP runs only when there is something to drop.
        Dim table_already_exists As Boolean = False

        ' Both balances are still 0 when the line rows are inserted; they are computed after the
        ' loop and written to all rows by the final UPDATE.
        Dim OncekiBakiye As Double = 0
        Dim SonBakiye As Double = 0

        ' Amounts and rates for total topics 31, 32 and 33 (slots 1 to 3), read from
        ' tbFATFISTOPLAM after the line loop.
        Dim FFTTUTAR1 As Double = 0
        Dim FFTTUTAR2 As Double = 0
        Dim FFTTUTAR3 As Double = 0

        Dim FFTORAN1 As Double = 0
        Dim FFTORAN2 As Double = 0
        Dim FFTORAN3 As Double = 0

        ' Three VAT buckets, keyed by the rates 0, 8 and 18 found in topics 101 to 103. The title
        ' strings have no starting value until a matching total row is read.
        Dim FFTKDVORAN0 As Double = 0
        Dim FFTTUTAR0 As Double = 0
        Dim FFTBASLIK0 As String
        Dim FFTKDVORAN8 As Double = 0
        Dim FFTTUTAR8 As Double = 0
        Dim FFTBASLIK8 As String
        Dim FFTKDVORAN18 As Double = 0
        Dim FFTTUTAR18 As Double = 0
        Dim FFTBASLIK18 As String

        ' Running sums of the five quantity columns over all lines, written to TOPLAMMIKTAR1 to 5
        ' on every row.
        Dim FATHARMIKTARTOPLAMI As Double = 0
        Dim FATHARMIKTAR2TOPLAMI As Double = 0
        Dim FATHARMIKTAR3TOPLAMI As Double = 0
        Dim FATHARMIKTAR4TOPLAMI As Double = 0
        Dim FATHARMIKTAR5TOPLAMI As Double = 0

        Dim mIsOnlineStokKarttaAranacak As Boolean = False

        ' Checks the local catalog for the work table, because CREATE TABLE below would fail if it
        ' were still there from an earlier call.
        Dim scmdCE As SqlCeCommand = New SqlCeCommand
        scmdCE.Connection = dbConnCE
        scmdCE.CommandText = "SELECT COUNT(*) as X FROM " & _
                           "INFORMATION_SCHEMA.TABLES WHERE " & _
                           "TABLE_NAME ='" & tmpFaturaPrint & "'"
        ' ExecuteScalar returns an Object; the comparison with 0 relies on late-bound conversion
        ' of the COUNT value.
        If scmdCE.ExecuteScalar > 0 Then table_already_exists = True
        scmdCE.Dispose()

        ' Dropping, rather than deleting rows, also rebuilds the schema, so a changed column list
        ' takes effect on the next call.
        If table_already_exists Then
            scmdCE = New SqlCeCommand
            scmdCE.Connection = dbConnCE
            scmdCE.CommandText = "DROP TABLE " & tmpFaturaPrint & ""
            scmdCE.ExecuteNonQuery()
            scmdCE.Dispose()
        End If

        ' This command is reused for the CREATE, for each line INSERT and for the closing UPDATE.
        ' It is disposed only after the UPDATE or on the remote-connection failure path.
        Dim scmdCE2 = New SqlCeCommand
        scmdCE2.Connection = dbConnCE
        ' MID is an identity key that records insert order, which the returned query sorts by.
        ' Every other column has a default, so columns that neither the INSERT nor the UPDATE set,
        ' such as FATFISPOSTAKOD and PERGOREV, read as '' or 0. FATHARTAR has no default. Columns
        ' added here must also be added to the INSERT or UPDATE to carry data.
        scmdCE2.CommandText = "CREATE TABLE " & tmpFaturaPrint & " (MID INT IDENTITY(1,1) PRIMARY KEY, " & _
                                            " FATFISREFNO INT DEFAULT 0 ,FATFISADRES1 nVARCHAR(80) DEFAULT '',FATFISADRES2 nVARCHAR(80) DEFAULT '',FATFISADRES3 nVARCHAR(80) DEFAULT '',FATFISPOSTAKOD nVARCHAR(40) DEFAULT '', FATFISULKE nVARCHAR(40) DEFAULT '',FATFISIL nVARCHAR(40) DEFAULT '',FATFISILCE nVARCHAR(40) DEFAULT '',FATFISVERDAIRE nVARCHAR(40) DEFAULT '', FATFISVERHESNO nVARCHAR(40) DEFAULT '',FATFISSAAT nVARCHAR(5) DEFAULT '',FATFISEVRAKNO1 nVARCHAR(15) DEFAULT '', FATFISMALTOP FLOAT DEFAULT 0,FATFISKALINDYTOP FLOAT DEFAULT 0,FATFISKALINDTTOP FLOAT DEFAULT 0, FATFISSATINDTOP FLOAT DEFAULT 0, FATFISGENINDTOP FLOAT DEFAULT 0, FATFISGENMASTOP FLOAT DEFAULT 0,FATFISBRUTTOPLAM FLOAT DEFAULT 0, FATFISKDVMATRAHI FLOAT DEFAULT 0, FATFISKDVTUTARI FLOAT DEFAULT 0, FATFISARATOPLAM FLOAT DEFAULT 0, FATFISGENTOPLAM FLOAT DEFAULT 0,  FATHARTAR DATETIME, FATHARSTKKOD nVARCHAR(40) DEFAULT '', FATHARSTKCINS nVARCHAR(80) DEFAULT '', FATHARSTKBRM nVARCHAR(10) DEFAULT '', FATHARDEPOKOD nVARCHAR(40) DEFAULT '',  FATHARBARKOD nVARCHAR(40) DEFAULT '', FATHARMIKTAR FLOAT DEFAULT 0, FATHARFIYAT FLOAT DEFAULT 0, FATHARTUTAR FLOAT DEFAULT 0, FATHARACIKLAMA nVARCHAR(80) DEFAULT '',  FATHARKDVYUZ FLOAT DEFAULT 0, FATHARISKYUZ1 FLOAT DEFAULT 0, FATHARISKYTUT1 FLOAT DEFAULT 0, FATHARTOPLAMIND FLOAT DEFAULT 0, FATHARKDVMATRAH FLOAT DEFAULT 0,  FATHARKDVTUTAR FLOAT DEFAULT 0, FATHARTOPLAMTUT FLOAT DEFAULT 0, FATHARMALIYET FLOAT DEFAULT 0, FATHARNETFIYAT FLOAT DEFAULT 0, FATHARNETTUTAR FLOAT DEFAULT 0, " & _
                                            "  PERADSOYAD nVARCHAR(80) DEFAULT '', PERGOREV nVARCHAR(40) DEFAULT ''," & _
                                            "FATFISACIKLAMA1 nVARCHAR(80) DEFAULT ''," & _
                                            "FATFISACIKLAMA2 nVARCHAR(80) DEFAULT ''," & _
                                            "FATFISACIKLAMA3 nVARCHAR(80) DEFAULT ''," & _
                                            "FATFISEVRAKNO2 nVARCHAR(15) DEFAULT ''," & _
                                            "FATFISEVRAKNO3 nVARCHAR(15) DEFAULT ''," & _
                                            "FATFISCARKOD nVARCHAR(40) DEFAULT ''," & _
                                            "FATFISCARUNVAN nVARCHAR(80) DEFAULT ''," & _
                                            "FFTORAN1 FLOAT DEFAULT 0," & _
                                            "FFTORAN2 FLOAT DEFAULT 0," & _
                                            "FFTORAN3 FLOAT DEFAULT 0," & _
                                            "METREKUP FLOAT DEFAULT 0," & _
                                            "FATHARMIKTAR2 FLOAT DEFAULT 0," & _
                                            "TOPLAMMIKTAR1 FLOAT DEFAULT 0," & _
                                            "TOPLAMMIKTAR2 FLOAT DEFAULT 0," & _
                                            "FATHARMIKTAR3 FLOAT DEFAULT 0," & _
                                            "TOPLAMMIKTAR3 FLOAT DEFAULT 0," & _
                                            "FATHARMIKTAR4 FLOAT DEFAULT 0," & _
                                            "TOPLAMMIKTAR4 FLOAT DEFAULT 0," & _
                                            "FATHARMIKTAR5 FLOAT DEFAULT 0," & _
                                            "TOPLAMMIKTAR5 FLOAT DEFAULT 0," & _
                                            "FATHARACIKLAMA1 nVARCHAR(80) DEFAULT ''," & _
                                            "FATHARACIKLAMA2 nVARCHAR(80) DEFAULT ''," & _
                                            "FATHARACIKLAMA3 nVARCHAR(80) DEFAULT ''," & _
                                            "FATFTKOD nVARCHAR(40) DEFAULT ''," & _
                                            "FATFTACIKLAMA nVARCHAR(80) DEFAULT ''," & _
                                            "RBKOD1 nVARCHAR(10) DEFAULT ''," & _
                                            "RBACIKLAMA1 nVARCHAR(80) DEFAULT ''," & _
                                            "RBKOD2 nVARCHAR(10) DEFAULT ''," & _
                                            "RBACIKLAMA2 nVARCHAR(80) DEFAULT ''," & _
                                            " FATHARISKYUZ2 FLOAT DEFAULT 0, FATHARISKYTUT2 FLOAT DEFAULT 0, FATHARISKYUZ3 FLOAT DEFAULT 0, FATHARISKYTUT3 FLOAT DEFAULT 0,FFTKDVORAN0  FLOAT DEFAULT 0, FFTTUTAR0 FLOAT DEFAULT 0, FFTBASLIK0 NVARCHAR(40) DEFAULT ''," & _
                                            " FFTKDVORAN8  FLOAT DEFAULT 0, FFTTUTAR8  FLOAT DEFAULT 0, FFTBASLIK8 NVARCHAR(40) DEFAULT ''," & _
                                            "FFTKDVORAN18  FLOAT DEFAULT 0, FFTTUTAR18  FLOAT DEFAULT 0, FFTBASLIK18 NVARCHAR(40) DEFAULT ''," & _
                                            "CARIONCEKIBAKIYE FLOAT DEFAULT 0," & _
                                            "CARISONBAKIYE FLOAT DEFAULT 0," & _
                                            "FFTTUTAR1 FLOAT DEFAULT 0," & _
                                            "FFTTUTAR2 FLOAT DEFAULT 0," & _
                                            "FFTTUTAR3 FLOAT DEFAULT 0" & _
                                            ")"

        ' Creates the empty table; from here on the INSERT and UPDATE depend on these exact column
        ' names.
        scmdCE2.ExecuteNonQuery()


        scmdCE = New SqlCeCommand
        scmdCE.Connection = dbConnCE

        ' Fetches the invoice type code and description by joining the header's FATFISTIPI to
        ' tbFATFISTIP, restricted to FATFTMODUL = 3.
        sCCommandText = "SELECT tbFATFISTIP.FATFTKOD,tbFATFISTIP.FATFTACIKLAMA " & _
                " FROM    " & _
                "  tbFATFISTIP INNER JOIN tbFATFIS ON tbFATFISTIP.FATFTNO = tbFATFIS.FATFISTIPI " & _
                " WHERE  tbFATFISTIP.FATFTMODUL = 3" & _
                " AND (tbFATFIS.FATFISREFNO = " & FATFISREFNO & ")"

        scmdCE.CommandText = sCCommandText

        Dim drCE As SqlCeDataReader = scmdCE.ExecuteReader()

        Dim FATFISCARIFATURAKODU As String = ""
        Dim FATFISCARIFATURAACIKLAMA As String = ""

        ' Only the first match is used. With no match, both values stay "" and the UPDATE writes
        ' empty strings.
        If drCE.Read() Then
            FATFISCARIFATURAKODU = IfDBNull(drCE("FATFTKOD"), "")
            FATFISCARIFATURAACIKLAMA = IfDBNull(drCE("FATFTACIKLAMA"), "")
        End If

        drCE.Close()
        drCE.Dispose()

        ' Each result row carries both header and line columns. All rows share the same
        ' FATFISREFNO, so this ORDER BY does not fix the order of the lines among themselves; that
        ' order becomes the MID order.
        sCCommandText = "SELECT * " & _
                    " FROM    " & _
                    "  tbFATHAR INNER JOIN tbFATFIS ON tbFATHAR.FATHARREFNO = tbFATFIS.FATFISREFNO " & _
                    " WHERE  (tbFATFIS.FATFISREFNO = " & FATFISREFNO & ")" & _
                    " ORDER BY tbFATFIS.FATFISREFNO "
        scmdCE.CommandText = sCCommandText

        drCE = scmdCE.ExecuteReader()
        ' The header values below are overwritten on every line, so after the loop they hold the
        ' last line's copy. They are identical on every row because all rows join the same header.
        ' With no lines they keep these defaults.
        Dim sFATHARACIKLAMA_str As String
        Dim sFATFISCARKOD As String = ""
        Dim bFATFISKAPFLAG As Byte = 0
        Dim bFATFISGCFLAG As Byte = 0
        Dim bFATFISIADEFLAG As Byte = 0
        Dim dFATFISGENTOPLAM As Double = 0
        Dim sFATHARRENKBASLIK1 As String = ""
        Dim sFATHARRENKKOD1 As String = ""
        Dim sFATHARRENKBASLIK2 As String = ""
        Dim sFATHARRENKKOD2 As String = ""


        ' Cumulative sum over lines of FATHARACIKLAMA (when numeric) times FATHARMIKTAR, inserted
        ' as METREKUP on each row. Lines "2" × 3, "abc", "1" × 4 give METREKUP 6, 6 and 10 on the
        ' three rows.
        Dim METREKUPTOPLAMI As Double = 0


        While drCE.Read()

            ' A NULL description becomes "0", which passes IsNumeric and adds nothing to the
            ' running sum.
            sFATHARACIKLAMA_str = IfDBNull(drCE("FATHARACIKLAMA"), 0)
            sFATFISCARKOD = IfDBNull(drCE("FATFISCARKOD"), "")
            ' The flag values are converted into Byte, so they must fit 0 to 255.
            bFATFISKAPFLAG = IfDBNull(drCE("FATFISKAPFLAG"), 0)
            bFATFISGCFLAG = IfDBNull(drCE("FATFISGCFLAG"), 0)
            bFATFISIADEFLAG = IfDBNull(drCE("FATFISIADEFLAG"), 0)
            dFATFISGENTOPLAM = IfDBNull(drCE("FATFISGENTOPLAM"), 0)
            If IsNumeric(sFATHARACIKLAMA_str) Then
                METREKUPTOPLAMI = METREKUPTOPLAMI + (CDbl(sFATHARACIKLAMA_str) * IfDBNull(drCE("FATHARMIKTAR"), 0))
            End If

            ' Reset per line so a line without colour or size does not inherit the previous line's
            ' names.
            sFATHARRENKKOD1 = ""
            sFATHARRENKBASLIK1 = ""
            sFATHARRENKKOD2 = ""
            sFATHARRENKBASLIK2 = ""
            ' With the online stock card flag set to 1, the names come from RENKBEDEN on the
            ' remote connection dbConn; otherwise they come from the local tbRENKBEDEN. Both
            ' branches use the same RBBOYUT rule.
            If bOnlineStokKart = 1 Then 'Online stok kart varsa
                ' StartDBConn is called once per line in this mode. If it fails, the open reader
                ' and both commands are released and the function returns Nothing, leaving the
                ' lines inserted so far without totals.
                If Not StartDBConn() Then
                    drCE.Close()
                    drCE.Dispose()
                    scmdCE.Dispose()
                    scmdCE2.Dispose()
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Exit Function
                Else
                    mIsOnlineStokKarttaAranacak = True
                End If
                ' A value of 0 or NULL skips the lookup. FATHARRB1 is looked up with RBBOYUT 1 and
                ' FATHARRB2 with RBBOYUT 2. If no row matches, the names stay empty for this line.
                If IfDBNull(drCE("FATHARRB1"), 0) > 0 Then
                    ' A new command object is created per lookup; only the reader is closed after
                    ' use.
                    cmdSQL = New SqlCommand
                    cmdSQL.Connection = dbConn
                    cmdSQL.CommandText = "SELECT     RBKOD, RBACIKLAMA FROM         RENKBEDEN WHERE " & _
                                         " (RBBOYUT = 1) " & _
                                         " AND RBNO = " & IfDBNull(drCE("FATHARRB1"), 0) & ""
                    ' dr3 is closed right after reading, and Err_Handler closes it again if an
                    ' error interrupts this step.
                    dr3 = cmdSQL.ExecuteReader
                    If dr3.Read Then
                        sFATHARRENKKOD1 = IfDBNull(dr3("RBKOD"), "")
                        sFATHARRENKBASLIK1 = IfDBNull(dr3("RBACIKLAMA"), "")
                    End If
                    dr3.Close()
                End If
                If IfDBNull(drCE("FATHARRB2"), 0) > 0 Then
                    cmdSQL = New SqlCommand
                    cmdSQL.Connection = dbConn
                    cmdSQL.CommandText = "SELECT     RBKOD, RBACIKLAMA FROM         RENKBEDEN WHERE " & _
                                         "(RBBOYUT = 2) " & _
                                         " AND RBNO = " & IfDBNull(drCE("FATHARRB2"), 0) & ""
                    dr3 = cmdSQL.ExecuteReader
                    If dr3.Read Then
                        sFATHARRENKKOD2 = IfDBNull(dr3("RBKOD"), "")
                        sFATHARRENKBASLIK2 = IfDBNull(dr3("RBACIKLAMA"), "")
                    End If
                    dr3.Close()
                End If
            Else
                ' Local equivalent of the remote lookup: the same dimension numbers and the same
                ' first-row-wins behaviour, against tbRENKBEDEN on dbConnCE.
                If IfDBNull(drCE("FATHARRB1"), 0) > 0 Then
                    Dim scmdCE4 As SqlCeCommand = New SqlCeCommand
                    scmdCE4.Connection = dbConnCE
                    scmdCE4.CommandText = "SELECT     tbRENKBEDEN.RBKOD, tbRENKBEDEN.RBACIKLAMA FROM         tbRENKBEDEN WHERE " & _
                             " (tbRENKBEDEN.RBBOYUT = 1) " & _
                             " AND tbRENKBEDEN.RBNO = " & IfDBNull(drCE("FATHARRB1"), 0) & ""
                    ' Each lookup opens and closes its own reader while drCE stays open on the
                    ' line query.
                    Dim drCE4 As SqlCeDataReader = scmdCE4.ExecuteReader()
                    If drCE4.Read() Then
                        sFATHARRENKKOD1 = IfDBNull(drCE4("RBKOD"), "")
                        sFATHARRENKBASLIK1 = IfDBNull(drCE4("RBACIKLAMA"), "")
                    End If
                    drCE4.Close()
                    drCE4.Dispose()
                End If

                If IfDBNull(drCE("FATHARRB2"), 0) > 0 Then
                    Dim scmdCE4 As SqlCeCommand = New SqlCeCommand
                    scmdCE4.Connection = dbConnCE
                    scmdCE4.CommandText = "SELECT     tbRENKBEDEN.RBKOD, tbRENKBEDEN.RBACIKLAMA FROM         tbRENKBEDEN WHERE " & _
                                          "(tbRENKBEDEN.RBBOYUT = 2) " & _
                                          " AND tbRENKBEDEN.RBNO = " & IfDBNull(drCE("FATHARRB2"), 0) & ""
                    Dim drCE4 As SqlCeDataReader = scmdCE4.ExecuteReader()
                    If drCE4.Read() Then
                        sFATHARRENKKOD2 = IfDBNull(drCE4("RBKOD"), "")
                        sFATHARRENKBASLIK2 = IfDBNull(drCE4("RBACIKLAMA"), "")
                    End If
                    drCE4.Close()
                    drCE4.Dispose()
                End If
            End If
            ' One row per line. Text is wrapped in quotes with embedded quotes doubled, numbers go
            ' through CommaToPoint, and a NULL FATHARTAR becomes 1900-01-01 via SQLDateTime. The
            ' column list and the VALUES list match only by position, so any addition must go into
            ' both at the same place. TOPLAMMIKTAR1/2 are written as 0 here, and the FFT and
            ' balance values are still their initial ones; the UPDATE replaces all of them.
            ' PERADSOYAD receives FATFISHAZKOD.
            scmdCE2.CommandText = "INSERT INTO " & tmpFaturaPrint & " (FATFISREFNO, FATFISADRES1, FATFISADRES2,FATFISADRES3," & _
                                "       FATFISULKE, FATFISIL, FATFISILCE,FATFISVERDAIRE, " & _
                                "       FATFISVERHESNO, FATFISSAAT, FATFISEVRAKNO1,FATFISMALTOP, " & _
                                "       FATFISKALINDYTOP, FATFISKALINDTTOP,FATFISSATINDTOP,FATFISGENINDTOP,FATFISGENMASTOP," & _
                                "       FATFISBRUTTOPLAM, FATFISKDVMATRAHI, FATFISKDVTUTARI, FATFISARATOPLAM, FATFISGENTOPLAM, " & _
                                "       FATHARTAR,FATHARSTKKOD, FATHARSTKCINS, FATHARSTKBRM, FATHARDEPOKOD, " & _
                                "       FATHARBARKOD, FATHARMIKTAR, FATHARFIYAT, FATHARTUTAR, FATHARACIKLAMA, " & _
                                "       FATHARKDVYUZ, FATHARISKYUZ1, FATHARISKYTUT1, FATHARTOPLAMIND, FATHARKDVMATRAH, " & _
                                "       FATHARKDVTUTAR, FATHARTOPLAMTUT, FATHARMALIYET, FATHARNETFIYAT, FATHARNETTUTAR,FATFISACIKLAMA1, " & _
                                "       FATFISACIKLAMA2,FATFISACIKLAMA3,FATFISEVRAKNO2,FATFISEVRAKNO3,FATFISCARKOD,FATFISCARUNVAN, " & _
                                "       METREKUP,FATHARMIKTAR2,TOPLAMMIKTAR1,TOPLAMMIKTAR2,FATHARMIKTAR3,FATHARMIKTAR4,FATHARMIKTAR5, " & _
                                "       FATHARACIKLAMA1,FATHARACIKLAMA2,FATHARACIKLAMA3,RBKOD1,RBACIKLAMA1,RBKOD2,RBACIKLAMA2, FATHARISKYUZ2, " & _
                                "       FATHARISKYTUT2, FATHARISKYUZ3, FATHARISKYTUT3 ,FFTKDVORAN0, FFTTUTAR0, FFTBASLIK0,FFTKDVORAN8, FFTTUTAR8, FFTBASLIK8,FFTKDVORAN18, FFTTUTAR18, FFTBASLIK18,CARIONCEKIBAKIYE,CARISONBAKIYE,PERADSOYAD " & _
                                "       ) VALUES (" & IfDBNull(drCE("FATFISREFNO"), 0) & ",'" & Replace(IfDBNull(drCE("FATFISADRES1"), ""), "'", "''") & "','" & Replace(IfDBNull(drCE("FATFISADRES2"), ""), "'", "''") & "','" & Replace(IfDBNull(drCE("FATFISADRES3"), ""), "'", "''") & "','" & _
                                Replace(IfDBNull(drCE("FATFISULKE"), ""), "'", "''") & "','" & Replace(IfDBNull(drCE("FATFISIL"), ""), "'", "''") & "','" & Replace(IfDBNull(drCE("FATFISILCE"), ""), "'", "''") & "','" & Replace(IfDBNull(drCE("FATFISVERDAIRE"), ""), "'", "''") & "','" & _
                                Replace(IfDBNull(drCE("FATFISVERHESNO"), ""), "'", "''") & "','" & Replace(IfDBNull(drCE("FATFISSAAT"), ""), "'", "''") & "'," & _
                                "'" & Replace(IfDBNull(drCE("FATFISEVRAKNO1"), ""), "'", "''") & "'," & CommaToPoint(IfDBNull(drCE("FATFISMALTOP"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATFISKALINDYTOP"), 0)) & _
                                "," & CommaToPoint(IfDBNull(drCE("FATFISKALINDTTOP"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATFISSATINDTOP"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATFISGENINDTOP"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATFISGENMASTOP"), 0)) & "," & _
                                CommaToPoint(IfDBNull(drCE("FATFISBRUTTOPLAM"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATFISKDVMATRAHI"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATFISKDVTUTARI"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATFISARATOPLAM"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATFISGENTOPLAM"), 0)) & "," & _
                                SQLDateTime(IfDBNull(drCE("FATHARTAR"), DateSerial(1900, 1, 1))) & ",'" & _
                                Replace(IfDBNull(drCE("FATHARSTKKOD"), ""), "'", "''") & "','" & Replace(IfDBNull(drCE("FATHARSTKCINS"), ""), "'", "''") & "','" & Replace(IfDBNull(drCE("FATHARSTKBRM"), ""), "'", "''") & "','" & Replace(IfDBNull(drCE("FATHARDEPOKOD"), ""), "'", "''") & "','" & _
                                Replace(IfDBNull(drCE("FATHARBARKOD"), ""), "'", "''") & "'," & CommaToPoint(IfDBNull(drCE("FATHARMIKTAR"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATHARFIYAT"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATHARTUTAR"), 0)) & ",'" & Replace(IfDBNull(drCE("FATHARACIKLAMA"), ""), "'", "''") & "'," & _
                                CommaToPoint(IfDBNull(drCE("FATHARKDVYUZ"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATHARISKYUZ1"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATHARISKYTUT1"), 0)) & "," & _
                                CommaToPoint(IfDBNull(drCE("FATHARTOPLAMIND"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATHARKDVMATRAH"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATHARKDVTUTAR"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATHARTOPLAMTUT"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATHARMALIYET"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATHARNETFIYAT"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATHARNETTUTAR"), 0)) & ",'" & _
                                Replace(IfDBNull(drCE("FATFISACIKLAMA1"), ""), "'", "''") & "','" & Replace(IfDBNull(drCE("FATFISACIKLAMA2"), ""), "'", "''") & "','" & Replace(IfDBNull(drCE("FATFISACIKLAMA3"), ""), "'", "''") & "','" & Replace(IfDBNull(drCE("FATFISEVRAKNO2"), ""), "'", "''") & "','" & Replace(IfDBNull(drCE("FATFISEVRAKNO3"), ""), "'", "''") & "','" & Replace(IfDBNull(drCE("FATFISCARKOD"), ""), "'", "''") & "','" & Replace(IfDBNull(drCE("FATFISCARUNVAN"), ""), "'", "''") & "'," & CommaToPoint(METREKUPTOPLAMI) & "," & CommaToPoint(IfDBNull(drCE("FATHARMIKTAR2"), 0)) & ",0,0," & CommaToPoint(IfDBNull(drCE("FATHARMIKTAR3"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATHARMIKTAR4"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATHARMIKTAR5"), 0)) & ",'" & _
                                Replace(IfDBNull(drCE("FATHARACIKLAMA1"), ""), "'", "''") & "','" & Replace(IfDBNull(drCE("FATHARACIKLAMA2"), ""), "'", "''") & "'," & _
                                "'" & Replace(IfDBNull(drCE("FATHARACIKLAMA3"), ""), "'", "''") & "','" & _
                                Replace(sFATHARRENKKOD1, "'", "''") & "','" & Replace(sFATHARRENKBASLIK1, "'", "''") & "','" & Replace(sFATHARRENKKOD2, "'", "''") & "','" & Replace(sFATHARRENKBASLIK2, "'", "''") & "', " & _
                                CommaToPoint(IfDBNull(drCE("FATHARISKYUZ2"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATHARISKYTUT2"), 0)) & ", " & CommaToPoint(IfDBNull(drCE("FATHARISKYUZ3"), 0)) & "," & CommaToPoint(IfDBNull(drCE("FATHARISKYTUT3"), 0)) & "," & CommaToPoint(FFTKDVORAN0) & "," & CommaToPoint(FFTTUTAR0) & ",'" & Replace(FFTBASLIK0, "'", " ") & "'," & CommaToPoint(FFTKDVORAN8) & ", " & CommaToPoint(FFTTUTAR8) & ",'" & Replace(FFTBASLIK8, "'", " ") & "'," & CommaToPoint(FFTKDVORAN18) & ", " & CommaToPoint(FFTTUTAR18) & ",'" & Replace(FFTBASLIK18, "'", " ") & "'," & CommaToPoint(OncekiBakiye) & "," & CommaToPoint(SonBakiye) & ",'" & Replace(IfDBNull(drCE("FATFISHAZKOD"), ""), "'", "''") & "') "
            ' Runs once per line, inside the loop, while drCE is still open.
            scmdCE2.ExecuteNonQuery()


            'TOPLAM MIKTAR DEGERLEKRINI AL
            FATHARMIKTARTOPLAMI = FATHARMIKTARTOPLAMI + IfDBNull(drCE("FATHARMIKTAR"), 0)
            ' These sums use the same NULL-as-0 rule as the inserted values, so TOPLAMMIKTARn
            ' equals the sum of the FATHARMIKTARn column over all rows.
            FATHARMIKTAR2TOPLAMI = FATHARMIKTAR2TOPLAMI + IfDBNull(drCE("FATHARMIKTAR2"), 0)
            FATHARMIKTAR3TOPLAMI = FATHARMIKTAR3TOPLAMI + IfDBNull(drCE("FATHARMIKTAR3"), 0)
            FATHARMIKTAR4TOPLAMI = FATHARMIKTAR4TOPLAMI + IfDBNull(drCE("FATHARMIKTAR4"), 0)
            FATHARMIKTAR5TOPLAMI = FATHARMIKTAR5TOPLAMI + IfDBNull(drCE("FATHARMIKTAR5"), 0)

        End While

        ' The line reader must be closed before scmdCE runs the balance query below.
        drCE.Close()
        drCE.Dispose()

        ' The balance comes from the local tbCARKART when the online account flag is 0, otherwise
        ' from CARKART on the server. The account code is the one captured from the last line. A
        ' NULL balance becomes 0.
        If bOnlineCariKart = 0 Then
            sCCommandText = "SELECT CARBAKIYE FROM tbCARKART WHERE CARKOD = '" & Replace(sFATFISCARKOD, "'", "''") & "'"
            scmdCE.CommandText = sCCommandText
            SonBakiye = IfDBNull(scmdCE.ExecuteScalar, 0)
        Else
            ' On failure the function returns Nothing; the rows already inserted keep their
            ' placeholder totals, since the UPDATE is never reached.
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Function
            Else
                mIsOnlineStokKarttaAranacak = True
            End If
            cmdSQL = New SqlCommand
            cmdSQL.Connection = dbConn
            sCCommandText = "SELECT CARBAKIYE FROM CARKART WHERE CARKOD = '" & Replace(sFATFISCARKOD, "'", "''") & "'"
            cmdSQL.CommandText = sCCommandText
            SonBakiye = IfDBNull(cmdSQL.ExecuteScalar, 0)
        End If

        ' Derives the balance before this invoice from the current one. If the header flag
        ' FATFISKAPFLAG is 1, both balances are equal. Otherwise an outgoing (Cikis) invoice
        ' subtracts the invoice total and an incoming (Giris) one adds it, whether normal or
        ' return. With SonBakiye 1500 and total 200, Cikis gives 1300 and Giris gives 1700. A flag
        ' pair matching none of the four cases leaves OncekiBakiye at 0.
        If bFATFISKAPFLAG = 1 Then
            OncekiBakiye = SonBakiye
        Else
            If (bFATFISGCFLAG = typGirisCikisFlag.Cikis And bFATFISIADEFLAG = typNormalIade.Normal) Then
                OncekiBakiye = SonBakiye - dFATFISGENTOPLAM
            ElseIf (bFATFISGCFLAG = typGirisCikisFlag.Cikis And bFATFISIADEFLAG = typNormalIade.Iade) Then
                OncekiBakiye = SonBakiye - dFATFISGENTOPLAM
            ElseIf (bFATFISGCFLAG = typGirisCikisFlag.Giris And bFATFISIADEFLAG = typNormalIade.Normal) Then
                OncekiBakiye = SonBakiye + dFATFISGENTOPLAM
            ElseIf (bFATFISGCFLAG = typGirisCikisFlag.Giris And bFATFISIADEFLAG = typNormalIade.Iade) Then
                OncekiBakiye = SonBakiye + dFATFISGENTOPLAM
            End If
        End If

        ' Reads the stored invoice totals for this header, sorted by topic, so when two rows fill
        ' the same slot the one with the higher topic wins.
        scmdCE.CommandText = "SELECT FFTKONU,FFTORAN,FFTBASLIK,FFTKDVORAN,FFTTUTAR FROM tbFATFISTOPLAM WHERE FFTREFNO = " & FATFISREFNO & " AND (FFTKONU=31 or FFTKONU=32 or FFTKONU=33 or FFTKONU=34 or FFTKONU=35 or FFTKONU=101 or FFTKONU=102 or FFTKONU=103) ORDER BY FFTKONU "

        drCE = scmdCE.ExecuteReader()

        Dim mMevcutToplamSiraNo As Object
        ' Topics 31 to 33 fill slots 1 to 3. Topics 101 to 103 are sorted into buckets by their
        ' VAT rate, and rates other than exactly 0, 8 or 18 are dropped. mMevcutToplamSiraNo is an
        ' Object, so these comparisons are late-bound.
        While drCE.Read
            mMevcutToplamSiraNo = IfDBNull(drCE("FFTKONU"), 0)
            If mMevcutToplamSiraNo = 31 Then
                FFTORAN1 = IfDBNull(drCE("FFTORAN"), 0)
                FFTTUTAR1 = IfDBNull(drCE("FFTTUTAR"), 0)
            ElseIf mMevcutToplamSiraNo = 32 Then
                FFTORAN2 = IfDBNull(drCE("FFTORAN"), 0)
                FFTTUTAR2 = IfDBNull(drCE("FFTTUTAR"), 0)
            ElseIf mMevcutToplamSiraNo = 33 Then
                FFTORAN3 = IfDBNull(drCE("FFTORAN"), 0)
                FFTTUTAR3 = IfDBNull(drCE("FFTTUTAR"), 0)
            ElseIf mMevcutToplamSiraNo = 101 OrElse mMevcutToplamSiraNo = 102 OrElse mMevcutToplamSiraNo = 103 Then
                If IfDBNull(drCE("FFTKDVORAN"), 0) = 0 Then
                    FFTKDVORAN0 = IfDBNull(drCE("FFTKDVORAN"), 0)
                    FFTTUTAR0 = IfDBNull(drCE("FFTTUTAR"), 0)
                    FFTBASLIK0 = IfDBNull(drCE("FFTBASLIK"), "")
                ElseIf IfDBNull(drCE("FFTKDVORAN"), 0) = 8 Then
                    FFTKDVORAN8 = IfDBNull(drCE("FFTKDVORAN"), 0)
                    FFTTUTAR8 = IfDBNull(drCE("FFTTUTAR"), 0)
                    FFTBASLIK8 = IfDBNull(drCE("FFTBASLIK"), "")
                ElseIf IfDBNull(drCE("FFTKDVORAN"), 0) = 18 Then
                    FFTKDVORAN18 = IfDBNull(drCE("FFTKDVORAN"), 0)
                    FFTTUTAR18 = IfDBNull(drCE("FFTTUTAR"), 0)
                    FFTBASLIK18 = IfDBNull(drCE("FFTBASLIK"), "")
                End If
            End If
        End While
        ' This is the last read through scmdCE, so the command can be disposed next.
        drCE.Close()
        drCE.Dispose()


        scmdCE.Dispose()

        ' No WHERE clause: every row gets the same header-level values. This is correct only
        ' because the table was recreated for this invoice. Quotes are removed from the type code
        ' and description, and replaced by spaces in the VAT titles, so these values cannot break
        ' the string literals.
        scmdCE2.CommandText = "UPDATE " & tmpFaturaPrint & " SET FFTTUTAR1 = " & CommaToPoint(FFTTUTAR1) & _
                                              ",FFTTUTAR2 = " & CommaToPoint(FFTTUTAR2) & _
                                              ",FFTTUTAR3 =" & CommaToPoint(FFTTUTAR3) & _
                                              " ,FFTKDVORAN0=" & CommaToPoint(FFTKDVORAN0) & ",FFTTUTAR0=" & CommaToPoint(FFTTUTAR0) & ",FFTBASLIK0='" & Replace(FFTBASLIK0, "'", " ") & "'" & _
                                              ",FFTKDVORAN8=" & CommaToPoint(FFTKDVORAN8) & ",FFTTUTAR8=" & CommaToPoint(FFTTUTAR8) & ",FFTBASLIK8='" & Replace(FFTBASLIK8, "'", " ") & "'" & _
                                              ",FFTKDVORAN18=" & CommaToPoint(FFTKDVORAN18) & ",FFTTUTAR18=" & CommaToPoint(FFTTUTAR18) & ",FFTBASLIK18='" & Replace(FFTBASLIK18, "'", " ") & "'" & _
                                              ", FFTORAN1 = " & CommaToPoint(FFTORAN1) & _
                                              ",FFTORAN2 = " & CommaToPoint(FFTORAN2) & _
                                              ",FFTORAN3 = " & CommaToPoint(FFTORAN3) & _
                                              ",TOPLAMMIKTAR1 = " & CommaToPoint(FATHARMIKTARTOPLAMI) & _
                                              ",TOPLAMMIKTAR2 = " & CommaToPoint(FATHARMIKTAR2TOPLAMI) & _
                                              ",TOPLAMMIKTAR3 = " & CommaToPoint(FATHARMIKTAR3TOPLAMI) & _
                                              ",TOPLAMMIKTAR4 = " & CommaToPoint(FATHARMIKTAR4TOPLAMI) & _
                                              ",TOPLAMMIKTAR5 = " & CommaToPoint(FATHARMIKTAR5TOPLAMI) & _
                                              ",FATFTKOD='" & Replace(FATFISCARIFATURAKODU, "'", "") & "',FATFTACIKLAMA='" & Replace(FATFISCARIFATURAACIKLAMA, "'", "") & "'" & _
                                              ",CARIONCEKIBAKIYE = " & CommaToPoint(OncekiBakiye) & _
                                              ",CARISONBAKIYE = " & CommaToPoint(SonBakiye) & ""
        ' After this, every row holds the full set of line and header data that the report reads.
        scmdCE2.ExecuteNonQuery()
        scmdCE2.Dispose()

        ' Sorting by MID returns the rows in the order the line reader produced them.
        Return "SELECT * FROM " & tmpFaturaPrint & " ORDER BY MID"

' Reached through Resume from the error handler; no return value has been set, so the caller
' receives Nothing.
Exit_Function:
        Exit Function

Err_Handler:
        ' drCE is Nothing if the error happened before the first reader was opened. Closing an
        ' already closed reader is harmless here. The commands are not disposed on this path.
        If Not (drCE Is Nothing) Then drCE.Close()
        If Not (dr3 Is Nothing) Then dr3.Close()
        MsgBox("GetRptFaturaQuery:" & Err.Number & " " & Err.Description)
        Resume Exit_Function
    End Function


End Module
