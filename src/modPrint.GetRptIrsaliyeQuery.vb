' Builds a local SQL Server CE table, tmpIrsaliyePrint, that holds one flattened row per line item
' of the document identified by IRSFISREFNO, and returns the SELECT text that reads those rows
' back in insertion order. The table is dropped and created again on each call. The document
' header is loaded through clsIRSFIS, and the customer address comes from either the local or the
' remote database, depending on bOnlineCariKart. Each tbIRSHAR line is joined in code with its
' stock card and its RENKBEDEN codes, local or remote depending on bOnlineStokKart, and inserted.
' Document-level values from tbIRSFISTOPLAM are then written onto every row. The work relies on
' the module-level connections dbConnCE and dbConn, and the caller must run the returned query on
' dbConnCE before another call replaces the table.
Partial Module modPrint

    ''' <summary>
    ''' Returns the SELECT text for the filled temp table, or Nothing when it exits early or errors.
    ''' A VB String function that reaches its end without Return yields Nothing, so callers must
    ''' check the result before passing it to a report.
    ''' </summary>
    Public Function GetRptIrsaliyeQuery(ByVal IRSFISREFNO As Long) As String
        ' Any runtime error after this point jumps to the cleanup block at L0. From there the
        ' function ends without a value.
        On Error GoTo L0
        ' The CREATE TABLE statement below spells this name out literally rather than using the
        ' variable. Renaming the table means changing both places.
        Dim sTempTableName As String = "tmpIrsaliyePrint"
        Dim sCmdCE As New SqlServerCe.SqlCeCommand
        Dim sCmdOnline As New SqlClient.SqlCommand
        Dim scmdx As New SqlClient.SqlCommand
        Dim bCETempTableExists As Boolean = False
        Dim bStartDBConn As Boolean = False

        Dim I As Double = 0

        sCmdCE = New SqlServerCe.SqlCeCommand

        ' The table's existence is decided by whether INFORMATION_SCHEMA.TABLES returns any row
        ' for the name, not by reading a count.
        sCmdCE.Connection = dbConnCE
        sCmdCE.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & sTempTableName & "'"
        Dim sdr As SqlServerCe.SqlCeDataReader
        sdr = sCmdCE.ExecuteReader
        If sdr.Read Then bCETempTableExists = True
        sdr.Close()
        sdr.Dispose()
        ' Dropping before creating keeps CREATE TABLE from failing on an existing table. It also
        ' keeps rows left over from an earlier document out of this report.
        If bCETempTableExists Then
            sCmdCE.CommandText = "DROP TABLE " & sTempTableName & ""
            sCmdCE.ExecuteNonQuery()
        End If

        Dim cmdTmp As New SqlServerCe.SqlCeCommand
        cmdTmp.Connection = dbConnCE

        ' MID is an identity key whose values follow insert order, and the final ORDER BY relies
        ' on it. IRSFIS header columns, address columns and BASKOD are repeated on every line row.
        ' The IFTORAN and IFTTUTAR columns start at their default of 0 and are filled only by the
        ' closing UPDATE. The two DATETIME columns have no default, so the INSERT must always
        ' supply them.
        cmdTmp.CommandText = ( _
                         "CREATE TABLE tmpIrsaliyePrint " & _
                         "(" & _
                         "MID INT IDENTITY(1,1) PRIMARY KEY,  " & _
                         "IRSFISREFNO INT DEFAULT 0 ," & _
                         "IRSFISADRES1 nVARCHAR(80) DEFAULT ''," & _
                         "IRSFISADRES2 nVARCHAR(80) DEFAULT ''," & _
                         "IRSFISADRES3 nVARCHAR(80) DEFAULT ''," & _
                         "IRSFISPOSTAKOD nVARCHAR(40) DEFAULT '', " & _
                         "IRSFISULKE nVARCHAR(40) DEFAULT ''," & _
                         "IRSFISIL nVARCHAR(40) DEFAULT ''," & _
                         "IRSFISILCE nVARCHAR(40) DEFAULT ''," & _
                         "IRSFISVERDAIRE nVARCHAR(40) DEFAULT '', " & _
                         "IRSFISVERHESNO nVARCHAR(40) DEFAULT ''," & _
                         "IRSFISSAAT nVARCHAR(5) DEFAULT ''," & _
                         "IRSFISEVRAKNO1 nVARCHAR(15) DEFAULT '', " & _
                         "IRSFISMALTOP FLOAT DEFAULT 0," & _
                         "IRSFISKALINDYTOP FLOAT DEFAULT 0," & _
                         "IRSFISKALINDTTOP FLOAT DEFAULT 0, " & _
                         "IRSFISSATINDTOP FLOAT DEFAULT 0, " & _
                         "IRSFISGENINDTOP FLOAT DEFAULT 0, " & _
                         "IRSFISGENMASTOP FLOAT DEFAULT 0," & _
                         "IRSFISBRUTTOPLAM FLOAT DEFAULT 0, " & _
                         "IRSFISKDVMATRAHI FLOAT DEFAULT 0, " & _
                         "IRSFISKDVTUTARI FLOAT DEFAULT 0, " & _
                         "IRSFISARATOPLAM FLOAT DEFAULT 0, " & _
                         "IRSFISGENTOPLAM FLOAT DEFAULT 0, " & _
                         " IRSHARTAR DATETIME, " & _
                         "IRSHARSTKKOD nVARCHAR(40) DEFAULT '', " & _
                         "IRSHARSTKCINS nVARCHAR(80) DEFAULT '', " & _
                         "IRSHARSTKBRM nVARCHAR(10) DEFAULT '', " & _
                         "IRSHARDEPOKOD nVARCHAR(40) DEFAULT '', " & _
                         " IRSHARBARKOD nVARCHAR(40) DEFAULT '', " & _
                         "IRSHARMIKTAR FLOAT DEFAULT 0, " & _
                         "IRSHARFIYAT FLOAT DEFAULT 0, " & _
                         "IRSHARTUTAR FLOAT DEFAULT 0, " & _
                         "IRSHARACIKLAMA nVARCHAR(80) DEFAULT '', " & _
                         " IRSHARKDVYUZ FLOAT DEFAULT 0, " & _
                         "IRSHARISKYUZ1 FLOAT DEFAULT 0, " & _
                         "IRSHARISKYTUT1 FLOAT DEFAULT 0, " & _
                         "IRSHARTOPLAMIND FLOAT DEFAULT 0, " & _
                         "IRSHARKDVMATRAH FLOAT DEFAULT 0, " & _
                         " IRSHARKDVTUTAR FLOAT DEFAULT 0, " & _
                         "IRSHARTOPLAMTUT FLOAT DEFAULT 0, " & _
                         "IRSHARMALIYET FLOAT DEFAULT 0, " & _
                         "IRSHARNETFIYAT FLOAT DEFAULT 0, " & _
                         "IRSHARNETTUTAR FLOAT DEFAULT 0, " & _
                         "  PERADSOYAD nVARCHAR(80) DEFAULT '', " & _
                         "PERGOREV nVARCHAR(40) DEFAULT ''," & _
                         "IRSFISCARKOD nVARCHAR(40) DEFAULT ''," & _
                         "IRSFISCARUNVAN nVARCHAR(80) DEFAULT ''," & _
                         "IRSFISTAR DATETIME,BASKOD nVARCHAR(40) DEFAULT '',IRSFISACIKLAMA1 nVARCHAR(80) DEFAULT '',IRSFISACIKLAMA2 nVARCHAR(80) DEFAULT '',IRSFISACIKLAMA3 nVARCHAR(80) DEFAULT '', " & _
                         "ADRPOSTAKOD nVARCHAR(40) DEFAULT '', " & _
                         "ADRULKE nVARCHAR(40) DEFAULT '', " & _
                         "ADRIL nVARCHAR(40) DEFAULT '', " & _
                         "ADRILCE nVARCHAR(40) DEFAULT '', " & _
                         "ADRTEL1 nVARCHAR(40) DEFAULT '', " & _
                         "ADRTEL2 nVARCHAR(40) DEFAULT '', " & _
                         " ADRTEL3 nVARCHAR(40) DEFAULT '', " & _
                         "ADRFAX1 nVARCHAR(40) DEFAULT '', " & _
                         "ADRFAX2 nVARCHAR(40) DEFAULT '', " & _
                         "ADRFAX3 nVARCHAR(40) DEFAULT '', " & _
                         "ADREMAIL1 nVARCHAR(80) DEFAULT '', " & _
                         "ADREMAIL2 nVARCHAR(80) DEFAULT '', " & _
                         " ADREMAIL3 nVARCHAR(80) DEFAULT '', " & _
                         "ADRKOD1 nVARCHAR(40) DEFAULT '', " & _
                         "ADRKOD2 nVARCHAR(40) DEFAULT '', " & _
                         "ADRYETKILI nVARCHAR(80) DEFAULT ''," & _
                         "ADRADRES1 nVARCHAR(80) DEFAULT '', " & _
                         "ADRADRES2 nVARCHAR(80) DEFAULT '', " & _
                         "ADRADRES3 nVARCHAR(80) DEFAULT '', " & _
                         " STKBIRIM nVARCHAR(10) DEFAULT '', " & _
                         "STKACIK1 nVARCHAR(80) DEFAULT '', " & _
                         "STKACIK2 nVARCHAR(80) DEFAULT '', " & _
                         "STKACIK3 nVARCHAR(80) DEFAULT '', " & _
                         "STKACIK4 nVARCHAR(80) DEFAULT '', " & _
                         "STKACIK5 nVARCHAR(80) DEFAULT ''," & _
                         "RBKOD1 nVARCHAR(10) DEFAULT '', " & _
                         " RBACIKLAMA1 nVARCHAR(80) DEFAULT ''," & _
                         "RBKOD2 nVARCHAR(10) DEFAULT ''," & _
                         "RBACIKLAMA2 nVARCHAR(80) DEFAULT ''," & _
                         "IFTORAN1 FLOAT DEFAULT 0," & _
                         "IFTORAN2 FLOAT DEFAULT 0," & _
                         "IFTORAN3 FLOAT DEFAULT 0," & _
                         "IFTTUTAR1 FLOAT DEFAULT 0," & _
                         "IFTTUTAR2 FLOAT DEFAULT 0," & _
                         "IFTTUTAR3 FLOAT DEFAULT 0" & _
                         ")")

        cmdTmp.ExecuteNonQuery()

        ' The header object is keyed by IRSFISREFNO and loaded with Select_Local. Its fields are
        ' copied unchanged into every row inserted below, and its IRSFISCARKOD drives the address
        ' lookup.
        Dim IRS As New clsIRSFIS(True)
        IRS.IRSFISREFNO = IRSFISREFNO
        IRS.Select_Local()

        Dim TMPSTKKART As clsSTKKART
        ' Address values are kept in locals and reused for every line row. If no address row is
        ' found they keep their initial values, and CL_ADRITEMNO stays 0.
        Dim CL_ADRITEMNO As Long
        Dim CL_ADRULKE, CL_ADRIL, CL_ADRILCE, CL_ADRTEL1, CL_ADRTEL2, CL_ADRTEL3, CL_ADRFAX1, CL_ADRFAX2, CL_ADRFAX3, CL_ADREMAIL1, CL_ADREMAIL2, CL_ADREMAIL3, CL_ADRYETKILI As String
        Dim CL_ADRADRES1, CL_ADRADRES2, CL_ADRADRES3, CL_ADRKOD1, CL_ADRKOD2 As String
        Dim CL_ADRPOSTAKOD As String
        Dim CL_BASKOD As String

        Dim sdrOnline As SqlClient.SqlDataReader
        Dim sdrx As SqlClient.SqlDataReader

        ' bOnlineCariKart equal to 0 reads the local tbADRESLER table; any other value reads
        ' ADRESLER over dbConn. Both queries select the same columns with ADRITEMNO = 1 and
        ' ADRKOD1 equal to the header's customer code. Single quotes in the code are doubled so
        ' the literal stays well formed.
        If bOnlineCariKart = 0 Then   'CARI KART LOCALDEN OKUNACAK
            ' If dbConnCE is not open, a message is shown and the function returns Nothing,
            ' leaving the freshly created table empty.
            If dbConnCE.State <> ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                Exit Function
            End If

            ' sCmdCE can be reused here because the reader from the existence check was already
            ' closed.
            sCmdCE.Connection = dbConnCE
            sCmdCE.CommandText = "SELECT ADRITEMNO,ADRPOSTAKOD,ADRULKE, ADRIL , ADRILCE , ADRTEL1 , ADRTEL2 , " & _
                          "      ADRTEL3 , ADRFAX1 , ADRFAX2 , ADRFAX3 , ADREMAIL1 , ADREMAIL2, " & _
                          "      ADREMAIL3, ADRKOD1, ADRKOD2, ADRYETKILI,ADRADRES1, ADRADRES2, ADRADRES3 " & _
                          "FROM  tbADRESLER" & _
                          " WHERE ADRITEMNO = 1 AND ADRKOD1 = '" & Replace(IRS.IRSFISCARKOD, "'", "''") & "'"
            sdr = sCmdCE.ExecuteReader
            ' Only the first matching row is read. IfDBNull turns database nulls into empty
            ' strings, or 0 for ADRITEMNO, so the later Replace and concatenation work on plain
            ' values.
            If sdr.Read Then
                CL_ADRPOSTAKOD = modUtility.IfDBNull(sdr("ADRPOSTAKOD"), "")
                CL_ADRULKE = modUtility.IfDBNull(sdr("ADRULKE"), "")
                CL_ADRIL = modUtility.IfDBNull(sdr("ADRIL"), "")
                CL_ADRILCE = modUtility.IfDBNull(sdr("ADRILCE"), "")
                CL_ADRTEL1 = modUtility.IfDBNull(sdr("ADRTEL1"), "")
                CL_ADRTEL2 = modUtility.IfDBNull(sdr("ADRTEL2"), "")
                CL_ADRTEL3 = modUtility.IfDBNull(sdr("ADRTEL3"), "")
                CL_ADRFAX1 = modUtility.IfDBNull(sdr("ADRFAX1"), "")
                CL_ADRFAX2 = modUtility.IfDBNull(sdr("ADRFAX2"), "")
                CL_ADRFAX3 = modUtility.IfDBNull(sdr("ADRFAX3"), "")
                CL_ADREMAIL1 = modUtility.IfDBNull(sdr("ADREMAIL1"), "")
                CL_ADREMAIL2 = modUtility.IfDBNull(sdr("ADREMAIL2"), "")
                CL_ADREMAIL3 = modUtility.IfDBNull(sdr("ADREMAIL3"), "")
                CL_ADRKOD1 = modUtility.IfDBNull(sdr("ADRKOD1"), "")
                CL_ADRKOD2 = modUtility.IfDBNull(sdr("ADRKOD2"), "")
                CL_ADRYETKILI = modUtility.IfDBNull(sdr("ADRYETKILI"), "")
                CL_ADRADRES1 = modUtility.IfDBNull(sdr("ADRADRES1"), "")
                CL_ADRADRES2 = modUtility.IfDBNull(sdr("ADRADRES2"), "")
                CL_ADRADRES3 = modUtility.IfDBNull(sdr("ADRADRES3"), "")
                CL_ADRITEMNO = modUtility.IfDBNull(sdr("ADRITEMNO"), 0)
            End If
            sdr.Close()
            sdr.Dispose()
        Else  'CARI KART ON LINE DAN OKUNACAK

            ' The remote branch needs StartDBConn to succeed before dbConn is used. On failure a
            ' message is shown and the function returns Nothing with the table created but empty.
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Function
            End If
            bStartDBConn = True

            sCmdOnline.Connection = dbConn
            sCmdOnline.CommandText = "SELECT ADRITEMNO,ADRPOSTAKOD,ADRULKE, ADRIL , ADRILCE , ADRTEL1 , ADRTEL2 , " & _
                         "      ADRTEL3 , ADRFAX1 , ADRFAX2 , ADRFAX3 , ADREMAIL1 , ADREMAIL2, " & _
                         "      ADREMAIL3, ADRKOD1, ADRKOD2, ADRYETKILI,ADRADRES1, ADRADRES2, ADRADRES3 " & _
                         "FROM  ADRESLER" & _
                         " WHERE ADRITEMNO = 1 AND ADRKOD1 = '" & Replace(IRS.IRSFISCARKOD, "'", "''") & "'"
            ' The address query runs on dbConn here, while every later query except the online
            ' stock and RENKBEDEN lookups runs on dbConnCE.
            sdrOnline = sCmdOnline.ExecuteReader
            If sdrOnline.Read Then
                CL_ADRPOSTAKOD = modUtility.IfDBNull(sdrOnline("ADRPOSTAKOD"), "")
                CL_ADRULKE = modUtility.IfDBNull(sdrOnline("ADRULKE"), "")
                CL_ADRIL = modUtility.IfDBNull(sdrOnline("ADRIL"), "")
                CL_ADRILCE = modUtility.IfDBNull(sdrOnline("ADRILCE"), "")
                CL_ADRTEL1 = modUtility.IfDBNull(sdrOnline("ADRTEL1"), "")
                CL_ADRTEL2 = modUtility.IfDBNull(sdrOnline("ADRTEL2"), "")
                CL_ADRTEL3 = modUtility.IfDBNull(sdrOnline("ADRTEL3"), "")
                CL_ADRFAX1 = modUtility.IfDBNull(sdrOnline("ADRFAX1"), "")
                CL_ADRFAX2 = modUtility.IfDBNull(sdrOnline("ADRFAX2"), "")
                CL_ADRFAX3 = modUtility.IfDBNull(sdrOnline("ADRFAX3"), "")
                CL_ADREMAIL1 = modUtility.IfDBNull(sdrOnline("ADREMAIL1"), "")
                CL_ADREMAIL2 = modUtility.IfDBNull(sdrOnline("ADREMAIL2"), "")
                CL_ADREMAIL3 = modUtility.IfDBNull(sdrOnline("ADREMAIL3"), "")
                CL_ADRKOD1 = modUtility.IfDBNull(sdrOnline("ADRKOD1"), "")
                CL_ADRKOD2 = modUtility.IfDBNull(sdrOnline("ADRKOD2"), "")
                CL_ADRYETKILI = modUtility.IfDBNull(sdrOnline("ADRYETKILI"), "")
                CL_ADRADRES1 = modUtility.IfDBNull(sdrOnline("ADRADRES1"), "")
                CL_ADRADRES2 = modUtility.IfDBNull(sdrOnline("ADRADRES2"), "")
                CL_ADRADRES3 = modUtility.IfDBNull(sdrOnline("ADRADRES3"), "")
                CL_ADRITEMNO = modUtility.IfDBNull(sdrOnline("ADRITEMNO"), 0)
            End If
            sdrOnline.Close()
        End If

        'BASLIKTAN KODU

        sCmdCE.CommandText = " SELECT BASKOD FROM tbBASLIKTAN " & _
                             " WHERE 1 =1 " & _
                             " AND (BASKONU = 41)" & _
                             " AND (BASMODUL = 2) AND BASITEMNO = " & CL_ADRITEMNO

        ' BASKOD is always read from the local tbBASLIKTAN, whichever source gave the address. It
        ' is keyed by the ADRITEMNO found above, and only the first row is used.
        sdr = sCmdCE.ExecuteReader
        If sdr.Read Then
            CL_BASKOD = modUtility.IfDBNull(sdr("BASKOD"), "")
        End If
        sdr.Close()
        sdr.Dispose()

        ' Line items are selected by IRSHARREFNO equal to the requested IRSFISREFNO. IRSHARRB1 and
        ' IRSHARRB2 are fetched only to drive the code lookups; they are not inserted themselves.
        sCmdCE.CommandText = "" & _
                             "SELECT IRSHARTAR,IRSHARSTKKOD, IRSHARSTKCINS, IRSHARSTKBRM, IRSHARDEPOKOD, " & _
                             "       IRSHARBARKOD, IRSHARMIKTAR, IRSHARFIYAT, IRSHARTUTAR, IRSHARACIKLAMA, " & _
                             "       IRSHARKDVYUZ, IRSHARISKYUZ1, IRSHARISKYTUT1, IRSHARTOPLAMIND, IRSHARKDVMATRAH, " & _
                             "       IRSHARKDVTUTAR, IRSHARTOPLAMTUT, IRSHARMALIYET, IRSHARNETFIYAT, IRSHARNETTUTAR,IRSHARRB1,IRSHARRB2 " & _
                             "       FROM tbIRSHAR WHERE IRSHARREFNO = " & IRSFISREFNO
        ' The query has no ORDER BY, so the MID order of the output follows the order in which the
        ' engine returns these rows. A document with no lines leaves the table empty, and the
        ' returned query yields no rows.
        sdr = sCmdCE.ExecuteReader
        Do While sdr.Read
            ' These are reset on each line so that codes from the previous line never carry over
            ' when this line has no RB1 or RB2 value.
            Dim sRBKOD1 As String = ""
            Dim sRBACIKLAMA1 As String = ""
            Dim sRBKOD2 As String = ""
            Dim sRBACIKLAMA2 As String = ""

            ' A fresh stock card object is made for each line, keyed by the line's stock code. Its
            ' STKBIRIM and STKACIK1 to STKACIK5 fields feed the insert.
            TMPSTKKART = New clsSTKKART(True)
            TMPSTKKART.STKKOD = modUtility.IfDBNull(sdr("IRSHARSTKKOD"), "")
            ' The value 1 selects the remote stock card and RENKBEDEN lookups; any other value
            ' uses the local tables.
            If bOnlineStokKart = 1 Then

                'STOK KARTI ON LINE BUL
                TMPSTKKART.Select_Online()

                ' The remote connection is checked on every line after the card lookup. On failure
                ' the open line reader and the insert command are released before exit, and rows
                ' already inserted stay in the table.
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    sdr.Close()
                    sdr.Dispose()
                    cmdTmp.Dispose()
                    Exit Function
                End If
                bStartDBConn = True

                'ReNK BEDEN KODLARINI BUL
                If modUtility.IfDBNull(sdr("IRSHARRB1"), 0) > 0 Then
                    ' A positive IRSHARRB1 triggers a lookup in RENKBEDEN with RBBOYUT = 1. A null
                    ' value becomes 0 and is skipped, leaving the code and description empty.
                    scmdx = New SqlClient.SqlCommand
                    scmdx.Connection = dbConn
                    scmdx.CommandText = "SELECT     RBKOD, RBACIKLAMA " & _
                                      "FROM         RENKBEDEN " & _
                                      "WHERE      (RBBOYUT = 1) " & _
                                      " AND RBNO = " & modUtility.IfDBNull(sdr("IRSHARRB1"), 0) & ""
                    sdrx = scmdx.ExecuteReader
                    ' Only the first match is taken. Without a match both strings stay empty.
                    If sdrx.Read Then
                        sRBKOD1 = modUtility.IfDBNull(sdrx("RBKOD"), "")
                        sRBACIKLAMA1 = modUtility.IfDBNull(sdrx("RBACIKLAMA"), "")
                    End If
                    sdrx.Close()
                End If

                ' The same lookup runs for IRSHARRB2, this time with RBBOYUT = 2, filling the
                ' second code and description pair.
                If modUtility.IfDBNull(sdr("IRSHARRB2"), 0) > 0 Then
                    scmdx = New SqlClient.SqlCommand
                    scmdx.Connection = dbConn
                    scmdx.CommandText = "SELECT     RBKOD, RBACIKLAMA " & _
                                      "FROM         RENKBEDEN " & _
                                      "WHERE     (RBBOYUT = 2) " & _
                                      " AND RBNO = " & modUtility.IfDBNull(sdr("IRSHARRB2"), 0) & ""
                    sdrx = scmdx.ExecuteReader
                    If sdrx.Read Then
                        sRBKOD2 = modUtility.IfDBNull(sdrx("RBKOD"), "")
                        sRBACIKLAMA2 = modUtility.IfDBNull(sdrx("RBACIKLAMA"), "")
                    End If
                    sdrx.Close()
                End If

            Else
                'STOK KARTINI LOCALDEN BUL
                TMPSTKKART.Select_Local()

                'ReNK BEDEN KODLARINI BUL
                If modUtility.IfDBNull(sdr("IRSHARRB1"), 0) > 0 Then
                    ' The local lookup uses its own command instead of sCmdCE, because sCmdCE's
                    ' reader sdr is still open over the line items.
                    Dim scmdxCE As New SqlServerCe.SqlCeCommand
                    scmdxCE.Connection = dbConnCE
                    scmdxCE.CommandText = "SELECT     tbRENKBEDEN.RBKOD, tbRENKBEDEN.RBACIKLAMA " & _
                                      "FROM         tbRENKBEDEN " & _
                                      "WHERE      (tbRENKBEDEN.RBBOYUT = 1) " & _
                                      " AND tbRENKBEDEN.RBNO = " & modUtility.IfDBNull(sdr("IRSHARRB1"), 0) & ""
                    ' Each local lookup reader is closed and disposed right away so that the next
                    ' line can run its own lookups.
                    Dim sdrxCE As SqlServerCe.SqlCeDataReader = scmdxCE.ExecuteReader
                    If sdrxCE.Read Then
                        sRBKOD1 = modUtility.IfDBNull(sdrxCE("RBKOD"), "")
                        sRBACIKLAMA1 = modUtility.IfDBNull(sdrxCE("RBACIKLAMA"), "")
                    End If
                    sdrxCE.Close()
                    sdrxCE.Dispose()
                End If

                ' The second local lookup mirrors the first, with RBBOYUT = 2 and IRSHARRB2 as the
                ' key.
                If modUtility.IfDBNull(sdr("IRSHARRB2"), 0) > 0 Then
                    Dim scmdxCE As New SqlServerCe.SqlCeCommand
                    scmdxCE.Connection = dbConnCE
                    scmdxCE.CommandText = "SELECT     tbRENKBEDEN.RBKOD, tbRENKBEDEN.RBACIKLAMA " & _
                                      "FROM         tbRENKBEDEN " & _
                                      "WHERE     (tbRENKBEDEN.RBBOYUT = 2) " & _
                                      " AND tbRENKBEDEN.RBNO = " & modUtility.IfDBNull(sdr("IRSHARRB2"), 0) & ""
                    Dim sdrxCE As SqlServerCe.SqlCeDataReader = scmdxCE.ExecuteReader
                    If sdrxCE.Read Then
                        sRBKOD2 = modUtility.IfDBNull(sdrxCE("RBKOD"), "")
                        sRBACIKLAMA2 = modUtility.IfDBNull(sdrxCE("RBACIKLAMA"), "")
                    End If
                    sdrxCE.Close()
                    sdrxCE.Dispose()
                End If

            End If

            ' The INSERT is built as text, and the column list and VALUES list match by position.
            ' A new column has to go in at the same place in both lists. Text values have single
            ' quotes doubled. Numbers pass through CommaToPoint and dates through SQLDateTime
            ' before being inlined. A null line date becomes 1 January 1900. IRSFISPOSTAKOD and
            ' the six IFT columns are not listed, so they take their defaults.
            cmdTmp.CommandText = "" & _
                             "INSERT INTO " & sTempTableName & " " & _
                             " (IRSFISREFNO, IRSFISADRES1, IRSFISADRES2,IRSFISADRES3," & _
                             "       IRSFISULKE, IRSFISIL, IRSFISILCE,IRSFISVERDAIRE, " & _
                             "       IRSFISVERHESNO, IRSFISSAAT, IRSFISEVRAKNO1,IRSFISMALTOP, " & _
                             "       IRSFISKALINDYTOP, IRSFISKALINDTTOP,IRSFISSATINDTOP,IRSFISGENINDTOP,IRSFISGENMASTOP," & _
                             "       IRSFISBRUTTOPLAM, IRSFISKDVMATRAHI, IRSFISKDVTUTARI, IRSFISARATOPLAM, IRSFISGENTOPLAM, " & _
                             "       IRSHARTAR,IRSHARSTKKOD, IRSHARSTKCINS, IRSHARSTKBRM, IRSHARDEPOKOD, " & _
                             "       IRSHARBARKOD, IRSHARMIKTAR, IRSHARFIYAT, IRSHARTUTAR, IRSHARACIKLAMA, " & _
                             "       IRSHARKDVYUZ, IRSHARISKYUZ1, IRSHARISKYTUT1, IRSHARTOPLAMIND, IRSHARKDVMATRAH, " & _
                             "       IRSHARKDVTUTAR, IRSHARTOPLAMTUT, IRSHARMALIYET, IRSHARNETFIYAT, IRSHARNETTUTAR,IRSFISCARKOD,IRSFISCARUNVAN,IRSFISTAR, " & _
                             "       BASKOD,IRSFISACIKLAMA1,IRSFISACIKLAMA2,IRSFISACIKLAMA3," & _
                             "       ADRPOSTAKOD,ADRULKE, ADRIL , ADRILCE , ADRTEL1 , ADRTEL2 ," & _
                             "       ADRTEL3 , ADRFAX1 , ADRFAX2 , ADRFAX3 , ADREMAIL1 , ADREMAIL2," & _
                             "       ADREMAIL3, ADRKOD1, ADRKOD2, ADRYETKILI,ADRADRES1, ADRADRES2, ADRADRES3," & _
                             "       STKBIRIM, STKACIK1, STKACIK2, STKACIK3, STKACIK4, STKACIK5,RBKOD1,RBACIKLAMA1,RBKOD2,RBACIKLAMA2" & _
                             "       ) VALUES (" & _
                             IRS.IRSFISREFNO & ",'" & _
                             Replace(IRS.IRSFISADRES1, "'", "''") & "','" & _
                             Replace(IRS.IRSFISADRES2, "'", "''") & "','" & _
                             Replace(IRS.IRSFISADRES3, "'", "''") & "','" & _
                             Replace(IRS.IRSFISULKE, "'", "''") & "','" & _
                             Replace(IRS.IRSFISIL, "'", "''") & "','" & _
                             Replace(IRS.IRSFISILCE, "'", "''") & "','" & _
                             Replace(IRS.IRSFISVERDAIRE, "'", "''") & "','" & _
                             Replace(IRS.IRSFISVERHESNO, "'", "''") & "','" & _
                             Replace(IRS.IRSFISSAAT, "'", "''") & "','" & _
                             Replace(IRS.IRSFISEVRAKNO1, "'", "''") & "'," & _
                             modUtility.CommaToPoint(IRS.IRSFISMALTOP) & "," & _
                             modUtility.CommaToPoint(IRS.IRSFISKALINDYTOP) & "," & _
                             modUtility.CommaToPoint(IRS.IRSFISKALINDTTOP) & "," & _
                             modUtility.CommaToPoint(IRS.IRSFISSATINDTOP) & "," & _
                             modUtility.CommaToPoint(IRS.IRSFISGENINDTOP) & "," & _
                             modUtility.CommaToPoint(IRS.IRSFISGENMASTOP) & "," & _
                             modUtility.CommaToPoint(IRS.IRSFISBRUTTOPLAM) & "," & _
                             modUtility.CommaToPoint(IRS.IRSFISKDVMATRAHI) & "," & _
                             modUtility.CommaToPoint(IRS.IRSFISKDVTUTARI) & "," & _
                             modUtility.CommaToPoint(IRS.IRSFISARATOPLAM) & "," & _
                             modUtility.CommaToPoint(IRS.IRSFISGENTOPLAM) & "," & _
                             modUtility.SQLDateTime(modUtility.IfDBNull(sdr("IRSHARTAR"), DateSerial(1900, 1, 1))) & ",'" & _
                             Replace(modUtility.IfDBNull(sdr("IRSHARSTKKOD"), ""), "'", "''") & "','" & _
                             Replace(modUtility.IfDBNull(sdr("IRSHARSTKCINS"), ""), "'", "''") & "','" & _
                             Replace(modUtility.IfDBNull(sdr("IRSHARSTKBRM"), ""), "'", "''") & "','" & _
                             Replace(modUtility.IfDBNull(sdr("IRSHARDEPOKOD"), ""), "'", "''") & "','" & _
                             Replace(modUtility.IfDBNull(sdr("IRSHARBARKOD"), ""), "'", "''") & "'," & _
                             modUtility.CommaToPoint(modUtility.IfDBNull(sdr("IRSHARMIKTAR"), 0)) & "," & _
                             modUtility.CommaToPoint(modUtility.IfDBNull(sdr("IRSHARFIYAT"), 0)) & "," & _
                             modUtility.CommaToPoint(modUtility.IfDBNull(sdr("IRSHARTUTAR"), 0)) & ",'" & _
                             Replace(modUtility.IfDBNull(sdr("IRSHARACIKLAMA"), ""), "'", "''") & "'," & _
                             modUtility.CommaToPoint(modUtility.IfDBNull(sdr("IRSHARKDVYUZ"), 0)) & "," & _
                             modUtility.CommaToPoint(modUtility.IfDBNull(sdr("IRSHARISKYUZ1"), 0)) & "," & _
                             modUtility.CommaToPoint(modUtility.IfDBNull(sdr("IRSHARISKYTUT1"), 0)) & "," & _
                             modUtility.CommaToPoint(modUtility.IfDBNull(sdr("IRSHARTOPLAMIND"), 0)) & "," & _
                             modUtility.CommaToPoint(modUtility.IfDBNull(sdr("IRSHARKDVMATRAH"), 0)) & "," & _
                             modUtility.CommaToPoint(modUtility.IfDBNull(sdr("IRSHARKDVTUTAR"), 0)) & "," & _
                             modUtility.CommaToPoint(modUtility.IfDBNull(sdr("IRSHARTOPLAMTUT"), 0)) & "," & _
                             modUtility.CommaToPoint(modUtility.IfDBNull(sdr("IRSHARMALIYET"), 0)) & "," & _
                             modUtility.CommaToPoint(modUtility.IfDBNull(sdr("IRSHARNETFIYAT"), 0)) & "," & _
                             modUtility.CommaToPoint(modUtility.IfDBNull(sdr("IRSHARNETTUTAR"), 0)) & ",'" & _
                             Replace(IRS.IRSFISCARKOD, "'", "''") & "','" & _
                             Replace(IRS.IRSFISCARUNVAN, "'", "''") & "'," & _
                             modUtility.SQLDateTime(IRS.IRSFISTAR) & ",'" & _
                             Replace(CL_BASKOD, "'", "''") & "','" & _
                             Replace(IRS.IRSFISACIKLAMA1, "'", "''") & "','" & _
                             Replace(IRS.IRSFISACIKLAMA2, "'", "''") & "' ,'" & _
                             Replace(IRS.IRSFISACIKLAMA3, "'", "''") & "','" & _
                             Replace(CL_ADRPOSTAKOD, "'", "''") & "','" & _
                             Replace(CL_ADRULKE, "'", "''") & "','" & _
                             Replace(CL_ADRIL, "'", "''") & "' ,'" & _
                             Replace(CL_ADRILCE, "'", "''") & "' , '" & _
                             Replace(CL_ADRTEL1, "'", "''") & "' , '" & _
                             Replace(CL_ADRTEL2, "'", "''") & "' ,'" & _
                             Replace(CL_ADRTEL3, "'", "''") & "' , '" & _
                             Replace(CL_ADRFAX1, "'", "''") & "' , '" & _
                             Replace(CL_ADRFAX2, "'", "''") & "' , '" & _
                             Replace(CL_ADRFAX3, "'", "''") & "' , '" & _
                             Replace(CL_ADREMAIL1, "'", "''") & "' , '" & _
                             Replace(CL_ADREMAIL2, "'", "''") & "','" & _
                             Replace(CL_ADREMAIL3, "'", "''") & "', '" & _
                             Replace(CL_ADRKOD1, "'", "''") & "', '" & _
                             Replace(CL_ADRKOD2, "'", "''") & "', '" & _
                             Replace(CL_ADRYETKILI, "'", "''") & "','" & _
                             Replace(CL_ADRADRES1, "'", "''") & "', '" & _
                             Replace(CL_ADRADRES2, "'", "''") & "', '" & _
                             Replace(CL_ADRADRES3, "'", "''") & "','" & _
                             Replace(TMPSTKKART.STKBIRIM, "'", "''") & "', '" & _
                             Replace(TMPSTKKART.STKACIK1, "'", "''") & "','" & _
                             Replace(TMPSTKKART.STKACIK2, "'", "''") & "', '" & _
                             Replace(TMPSTKKART.STKACIK3, "'", "''") & "', '" & _
                             Replace(TMPSTKKART.STKACIK4, "'", "''") & "', '" & _
                             Replace(TMPSTKKART.STKACIK5, "'", "''") & "','" & _
                             Replace(sRBKOD1, "'", "''") & "','" & _
                             Replace(sRBACIKLAMA1, "'", "''") & "','" & _
                             Replace(sRBKOD2, "'", "''") & "','" & _
                             Replace(sRBACIKLAMA2, "'", "''") & "')"

            ' Exactly one row is inserted per line item, so the report's row count equals the
            ' number of tbIRSHAR rows for this reference.
            cmdTmp.ExecuteNonQuery()

        Loop

        ' The line reader must be closed before sCmdCE runs the totals query below.
        sdr.Close()
        sdr.Dispose()

        'TOPLAMLAR
        sCmdCE.CommandText = "" & _
                             "SELECT IFTKONU,IFTORAN,IFTBASLIK,IFTKDVORAN,IFTTUTAR FROM tbIRSFISTOPLAM " & _
                             "WHERE IFTREFNO = " & IRSFISREFNO & " AND (IFTKONU=31 or IFTKONU=32 or IFTKONU=33 or IFTKONU=34 or IFTKONU=35 or IFTKONU=101 or IFTKONU=102 or IFTKONU=103) ORDER BY IFTKONU "

        ' These start at 0. If a document has no tbIRSFISTOPLAM row for a slot, 0 is what ends up
        ' in the matching columns.
        Dim dONIND1 As Double
        Dim dONIND2 As Double
        Dim dONIND3 As Double

        Dim dONIND1TUT As Double
        Dim dONIND2TUT As Double
        Dim dONIND3TUT As Double

        Dim dI As Object

        sdr = sCmdCE.ExecuteReader

        ' Rows with IFTKONU 31, 32 and 33 fill slots 1, 2 and 3. Other selected values match no
        ' branch and change nothing. If the same IFTKONU appears twice, the row read later
        ' overwrites the earlier one.
        Do While sdr.Read
            ' A null IFTKONU becomes 0, which matches no branch, so that row is ignored.
            dI = modUtility.IfDBNull(sdr("IFTKONU"), 0)

            If dI = 31 Then 'ON INDIRIM1
                dONIND1 = modUtility.IfDBNull(sdr("IFTORAN"), 0)
                dONIND1TUT = modUtility.IfDBNull(sdr("IFTTUTAR"), 0)
            ElseIf dI = 32 Then 'ON INDIRIM2
                dONIND2 = modUtility.IfDBNull(sdr("IFTORAN"), 0)
                dONIND2TUT = modUtility.IfDBNull(sdr("IFTTUTAR"), 0)
            ElseIf dI = 33 Then 'ON INDIRIM3
                dONIND3 = modUtility.IfDBNull(sdr("IFTORAN"), 0)
                dONIND3TUT = modUtility.IfDBNull(sdr("IFTTUTAR"), 0)
            End If

        Loop
        sdr.Close()
        sdr.Dispose()

        ' sCmdCE is no longer needed, because the closing UPDATE goes through cmdTmp.
        sCmdCE.Dispose()

        ' The UPDATE has no WHERE clause, so the same six values are written onto every line row
        ' of the document. For example, a row with IFTKONU 31, IFTORAN 10 and IFTTUTAR 25 gives
        ' every row IFTORAN1 = 10 and IFTTUTAR1 = 25. Slots 2 and 3 stay 0 when their rows are
        ' absent.
        cmdTmp.CommandText = "" & _
                             "UPDATE " & sTempTableName & " SET " & _
                             "IFTTUTAR1 = " & modUtility.CommaToPoint(dONIND1TUT) & "," & _
                             "IFTTUTAR2 = " & modUtility.CommaToPoint(dONIND2TUT) & "," & _
                             "IFTTUTAR3 =" & modUtility.CommaToPoint(dONIND3TUT) & " , " & _
                             "IFTORAN1 = " & modUtility.CommaToPoint(dONIND1) & "," & _
                             "IFTORAN2 = " & modUtility.CommaToPoint(dONIND2) & "," & _
                             "IFTORAN3 = " & modUtility.CommaToPoint(dONIND3) & ""
        cmdTmp.ExecuteNonQuery()
        cmdTmp.Dispose()

        ' The returned text reads the temp table on dbConnCE in MID order, which is the order the
        ' lines were inserted. The text is the same on every call; only the table contents change.
        Return "SELECT * FROM " & sTempTableName & " ORDER BY MID"
' Control reaches here only through On Error, since the success path returns above. Readers and
' commands are released only when the variable refers to an object.
L0:
        If sdr IsNot Nothing Then sdr.Close()
        If sdrOnline IsNot Nothing Then sdrOnline.Close()
        If sdrx IsNot Nothing Then sdrx.Close()
        If cmdTmp IsNot Nothing Then cmdTmp.Dispose()
        If sCmdCE IsNot Nothing Then sCmdCE.Dispose()
        If sCmdOnline IsNot Nothing Then sCmdOnline.Dispose()
        If scmdx IsNot Nothing Then scmdx.Dispose()


        ' The message shows the error number and description. No value is returned, so the caller
        ' receives Nothing.
        MsgBox("GetRptIrsaliyeQuery:" & Err.Number & " " & Err.Description)
    End Function

End Module
