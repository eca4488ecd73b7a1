' Copies one locally stored cari fiş to the SQL Server database: a tbCARFIS header found by MID,
' plus its untransferred tbCARHAR lines from the SQL CE database, each given server-side document
' and reference numbers. INSERT_CARFIS does the work directly, issuing each read and write in turn
' through the module connections dbConnCE and dbConn. INSERT_CARFIS_SQL produces the same sequence
' as one T-SQL batch text and returns it for a caller to run. Both keep one order: take the next
' document number from EVRAKNO, compute the header reference as MAX(CARFISREFNO)+1, insert the
' header, update the account balance, bump the HARREFNO counter, then insert the lines under the
' new reference.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Imports OpenNETCF.Net
Imports CommDev

Imports System
Imports System.Xml.XPath
Imports System.Windows.Forms


Partial Module modZendaria


#Region "CARI FIS ISLEMLERI"

    ''' <summary>
    ''' Returns the new server CARFISREFNO, or 0 when no tbCARFIS row has the given MID.
    ''' KASAFISEVRAKNO becomes the header's CARFISEVRAKNO2 and, through it, each line's
    ''' CARHAREVRAKNO. There is no Catch, so a database error reaches the caller after the Finally
    ''' block has closed the readers.
    ''' </summary>
    Private Function INSERT_CARFIS(ByVal MID As Long, Optional ByVal KASAFISEVRAKNO As String = "") As Long
        Dim dbCmdCE, dbCmdCE_CARHAR As SqlCeCommand
        Dim dbCmdCE2 As New SqlCeCommand
        dbCmdCE = New SqlCeCommand
        Dim dbCmd As New SqlCommand
        Dim stCARFIS As New clsCARFIS(True)
        Dim stCARHAR As New clsCARHAR(True)
        Dim CARFISREFNO, MAX_CARFISREFNO As Long
        Dim EVRSIRANO, EVRNO, EVRHANEBOY, EVRSIRA As Long
        Dim EVRONTAKI As String
        Dim dbRead_CAREVR As SqlDataReader = Nothing
        Dim dbRead_MAX_CARFISREFNO As SqlDataReader = Nothing
        Dim dbRead_HAREFNO As SqlDataReader = Nothing
        Dim dbReadCE_CARHAR As SqlCeDataReader = Nothing
        ' Stays 0 unless the local header is found, and this is what the function returns.
        MAX_CARFISREFNO = 0
        dbCmdCE.Connection = dbConnCE
        dbCmd.Connection = dbConn
        dbCmdCE2.Connection = dbConnCE
        dbCmdCE2.CommandText = "SELECT * FROM tbCARFIS " & " WHERE " & _
        " MID=" & MID
        Dim dbReadCE2 As SqlCeDataReader
        Try
        dbReadCE2 = dbCmdCE2.ExecuteReader
        If dbReadCE2.Read() Then
            stCARFIS = New clsCARFIS(True)
            ' Only CARFISREFNO is taken from the MID row; Select_Local then loads the rest of the
            ' header by that number.
            stCARFIS.CARFISREFNO = dbReadCE2("CARFISREFNO")
            stCARFIS.Select_Local()
            CARFISREFNO = stCARFIS.CARFISREFNO
            ' Defaults for a fiş type with no EVRAKNO row in module 2; EVRNO 0 skips the
            ' document-number formatting below.
            EVRNO = 0
            EVRHANEBOY = 6
            ' Reads the numbering series linked to the header's fiş type; only the first row
            ' returned is used.
            dbCmd.CommandText = "SELECT     CARFISTIP.CARFTNO, CARFISTIP.CARFTEVRAKNO, EVRAKNO.EVRONTAKI," & _
            "EVRAKNO.EVRSIRANO, EVRAKNO.EVRNO, EVRAKNO.EVRHANEBOY" & _
            " FROM         CARFISTIP INNER JOIN " & _
            "  EVRAKNO ON CARFISTIP.CARFTEVRAKNO = EVRAKNO.EVRSIRANO" & _
            " WHERE     (EVRAKNO.EVRNOMODUL = 2)" & _
            " AND CARFISTIP.CARFTNO=" & stCARFIS.CARFISTIPI & "" & _
            " ORDER BY CARFISTIP.CARFTNO"
            dbRead_CAREVR = dbCmd.ExecuteReader
            If dbRead_CAREVR.Read() Then
                EVRNO = dbRead_CAREVR("EVRNO")
                EVRHANEBOY = dbRead_CAREVR("EVRHANEBOY")
                EVRONTAKI = dbRead_CAREVR("EVRONTAKI")
                EVRSIRANO = dbRead_CAREVR("EVRSIRANO")
            End If
            dbRead_CAREVR.Close()
            ' Builds CARFISEVRAKNO1 from the series prefix and the current counter, zero-padded to
            ' EVRHANEBOY digits. For example, prefix "AB", EVRNO 42 and width 6 build the mask
            ' "000000" and give "AB000042". A header whose CARFISKAYNAK is 2 keeps the document
            ' number it already had.
            If EVRNO > 0 And stCARFIS.CARFISKAYNAK <> 2 Then
                Dim EVRNOSTR As String
                EVRNOSTR = ""
                For EVRSIRA = 1 To EVRHANEBOY
                    EVRNOSTR = EVRNOSTR & "0"
                Next
                stCARFIS.CARFISEVRAKNO1 = Trim(EVRONTAKI) & _
                    Format(EVRNO, EVRNOSTR)
            End If
            ' The counter is advanced whether or not the number was applied above, so the next fiş
            ' of this series gets EVRNO+1.
            dbCmd.CommandText = "update EVRAKNO set EVRNO=" & EVRNO + 1 & _
            " where EVRNOMODUL=2" & _
            " and EVRSIRANO= " & EVRSIRANO & ""
            dbCmd.ExecuteNonQuery()

            ' EVRAKNO - SON SATIR'ININ OLUSTURULMASININ SONU


            '' HARREFERANS NO 
            MAX_CARFISREFNO = 1
            ' The new server reference is the largest CARFISREFNO plus one: with 57 as the maximum
            ' the header gets 58. On an empty table the NULL leaves the starting value 1, giving
            ' 2.
            dbCmd.CommandText = "SELECT MAX(CARFISREFNO) AS MAX_CARFISREFNO FROM CARFIS"
            dbRead_MAX_CARFISREFNO = dbCmd.ExecuteReader
            If dbRead_MAX_CARFISREFNO.Read() Then
                If Not IsDBNull(dbRead_MAX_CARFISREFNO("MAX_CARFISREFNO")) Then
                    MAX_CARFISREFNO = dbRead_MAX_CARFISREFNO("MAX_CARFISREFNO")
                End If
            End If
            dbRead_MAX_CARFISREFNO.Close()
            MAX_CARFISREFNO = MAX_CARFISREFNO + 1
            stCARFIS.CARFISREFNO = MAX_CARFISREFNO
            stCARFIS.CARFISEVRAKNO2 = KASAFISEVRAKNO
            ' The header goes to the server before the lines, which carry its new CARFISREFNO.
            stCARFIS.UploadToServer()
            ' Applies the header's debit and credit totals to the balance of account CARFISCARKOD.
            CariBakiyeGuncelle(stCARFIS.CARFISCARKOD, _
                               stCARFIS.CARFISBORCTOP, _
                               stCARFIS.CARFISALACAKTOP)


            ' HAR REFERANS NO
            Dim HARREFDEGER As Long
            ' HARREFNO holds one counter row for HARREFKONU 1 and HARREFMODUL 2. It is read,
            ' incremented and written back by deleting and reinserting the row, so 10 becomes 11
            ' and a missing row yields 1.
            HARREFDEGER = 0
            dbCmd.CommandText = "SELECT HARREFDEGER FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=2 "
            dbRead_HAREFNO = dbCmd.ExecuteReader
            If dbRead_HAREFNO.Read() Then
                HARREFDEGER = dbRead_HAREFNO("HARREFDEGER")
            End If
            dbRead_HAREFNO.Close()
            HARREFDEGER = HARREFDEGER + 1
            dbCmd.CommandText = "DELETE FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=2 "
            dbCmd.ExecuteNonQuery()
            dbCmd.CommandText = "INSERT INTO HARREFNO (HARREFMODUL,HARREFKONU,HARREFDEGER) " & _
            "VALUES(2,1," & HARREFDEGER & ")"
            dbCmd.ExecuteNonQuery()
            dbCmdCE_CARHAR = New SqlCeCommand
            dbCmdCE_CARHAR.Connection = dbConnCE
            ' Looks up the lines by CARFISREFNO, which was saved before the MAX_CARFISREFNO
            ' assignment above overwrote the voucher's number with the server one. Using
            ' stCARFIS.CARFISREFNO here would find no local lines.
            dbCmdCE_CARHAR.CommandText = "SELECT * FROM tbCARHAR " & " WHERE bTransfer=0 AND CARHARREFNO=" & CARFISREFNO
            dbReadCE_CARHAR = dbCmdCE_CARHAR.ExecuteReader
            ' Each local line is rebuilt as a new clsCARHAR. The reference number, document number
            ' and the KARREFNO and MUHREFNO links come from the uploaded header rather than from
            ' the local row; every other listed column is copied from the reader.
            Do While dbReadCE_CARHAR.Read()
                stCARHAR = New clsCARHAR(True)
                With stCARHAR
                    .CARHARTAR = dbReadCE_CARHAR("CARHARTAR")
                    .CARHARREFNO = stCARFIS.CARFISREFNO
                    .CARHAREVRAKNO = stCARFIS.CARFISEVRAKNO2
                    .CARHARACIKLAMA = dbReadCE_CARHAR("CARHARACIKLAMA")
                    .CARHARTIPI = dbReadCE_CARHAR("CARHARTIPI")
                    .CARHARKAYONC = dbReadCE_CARHAR("CARHARKAYONC")
                    .CARHAROZELFIS = dbReadCE_CARHAR("CARHAROZELFIS")
                    .CARHARKAYNAK = dbReadCE_CARHAR("CARHARKAYNAK")
                    .CARHARKARREFNO = stCARFIS.CARFISKARREFNO
                    .CARHARMUHREFNO = stCARFIS.CARFISMUHREFNO
                    .CARHARCARKOD = dbReadCE_CARHAR("CARHARCARKOD")
                    .CARHARCARUNVAN = dbReadCE_CARHAR("CARHARCARUNVAN")
                    .CARHARCARKARSIKOD = dbReadCE_CARHAR("CARHARCARKARSIKOD")
                    .CARHARCARKARSIUNVAN = dbReadCE_CARHAR("CARHARCARKARSIUNVAN")
                    .CARHARSIRANO = dbReadCE_CARHAR("CARHARSIRANO")
                    .CARHARISTIPNO = dbReadCE_CARHAR("CARHARISTIPNO")
                    .CARHARISTIPKOD = dbReadCE_CARHAR("CARHARISTIPKOD")
                    .CARHARGCFLAG = dbReadCE_CARHAR("CARHARGCFLAG")
                    .CARHARTUTAR = dbReadCE_CARHAR("CARHARTUTAR")
                    .CARHARDOVKOD = dbReadCE_CARHAR("CARHARDOVKOD")
                    .CARHARDOVTUR = dbReadCE_CARHAR("CARHARDOVTUR")
                    .CARHARDOVTUTAR = dbReadCE_CARHAR("CARHARDOVTUTAR")
                    .CARHARVADETAR = dbReadCE_CARHAR("CARHARVADETAR")
                    .CARHARVALORTAR = dbReadCE_CARHAR("CARHARVALORTAR")
                    .CARHAROZKOD = dbReadCE_CARHAR("CARHAROZKOD")
                    .CARHARCSKENDI = dbReadCE_CARHAR("CARHARCSKENDI")
                    .CARHARODENDI = dbReadCE_CARHAR("CARHARODENDI")
                    .CARHARACIKLAMA1 = dbReadCE_CARHAR("CARHARACIKLAMA1")
                    .CARHARACIKLAMA2 = dbReadCE_CARHAR("CARHARACIKLAMA2")
                    .CARHARACIKLAMA3 = dbReadCE_CARHAR("CARHARACIKLAMA3")
                    .CARHARMUHKOD = dbReadCE_CARHAR("CARHARMUHKOD")
                    .CARHARMASMER = dbReadCE_CARHAR("CARHARMASMER")
                    .CARHARIADEFLAG = dbReadCE_CARHAR("CARHARIADEFLAG")
                    .CARHARKDVVADESI = dbReadCE_CARHAR("CARHARKDVVADESI")
                    .CARHARKDVTUTAR = dbReadCE_CARHAR("CARHARKDVTUTAR")
                    .CARHARTOPREFNO = dbReadCE_CARHAR("CARHARTOPREFNO")
                    .CARHAREKCHAR1 = dbReadCE_CARHAR("CARHAREKCHAR1")
                    .CARHAREKCHAR2 = dbReadCE_CARHAR("CARHAREKCHAR2")
                    .CARHAREKINT1 = dbReadCE_CARHAR("CARHAREKINT1")
                    .CARHAREKINT2 = dbReadCE_CARHAR("CARHAREKINT2")
                    .CARHAREKCHAR1 = dbReadCE_CARHAR("CARHAREKCHAR1")
                    .CARHAREKCHAR1 = dbReadCE_CARHAR("CARHAREKCHAR1")
                    .CARHAREKTUT1 = dbReadCE_CARHAR("CARHAREKTUT1")
                    .CARHAREKTUT2 = dbReadCE_CARHAR("CARHAREKTUT2")
                    .CARHAREKMIK1 = dbReadCE_CARHAR("CARHAREKMIK1")
                    .CARHAREKMIK2 = dbReadCE_CARHAR("CARHAREKMIK2")
                    .CARHAREKDOVTUT1 = dbReadCE_CARHAR("CARHAREKDOVTUT1")
                    .CARHAREKDOVTUT2 = dbReadCE_CARHAR("CARHAREKDOVTUT2")
                    .CARHAREKORAN1 = dbReadCE_CARHAR("CARHAREKORAN1")
                    .CARHAREKORAN2 = dbReadCE_CARHAR("CARHAREKORAN2")
                    .bTransfer = dbReadCE_CARHAR("bTransfer")
                End With
                stCARHAR.CARHARREFNO = stCARFIS.CARFISREFNO
                stCARHAR.UploadToServer()

            Loop
            dbReadCE_CARHAR.Close()
            dbReadCE_CARHAR.Dispose()
            dbCmdCE_CARHAR.Dispose()
        End If
        Finally
        ' Runs on success and on error, so readers left open by an exception partway through are
        ' closed before it propagates.
        If dbRead_CAREVR IsNot Nothing Then dbRead_CAREVR.Close()
        If dbRead_MAX_CARFISREFNO IsNot Nothing Then dbRead_MAX_CARFISREFNO.Close()
        If dbRead_HAREFNO IsNot Nothing Then dbRead_HAREFNO.Close()
        If dbReadCE_CARHAR IsNot Nothing Then dbReadCE_CARHAR.Dispose()
        If dbCmdCE_CARHAR IsNot Nothing Then dbCmdCE_CARHAR.Dispose()
        If dbReadCE2 IsNot Nothing Then
        dbReadCE2.Close()
        dbReadCE2.Dispose()
        End If
        dbCmdCE2.Dispose()
        End Try
        INSERT_CARFIS = MAX_CARFISREFNO
    End Function

    Private Function INSERT_CARFIS_SQL(ByVal MID As Long, Optional ByVal KASAFISEVRAKNO As String = "") As String
        ' Any runtime error jumps to Hata, which returns an empty string and shows the error
        ' number and description in a message box, so callers get "" in that case too.
        On Error GoTo Hata
        Dim dbCmdCE, dbCmdCE_CARHAR As SqlCeCommand
        Dim dbCmdCE2 As New SqlCeCommand
        dbCmdCE = New SqlCeCommand
        Dim dbCmd As New SqlCommand
        Dim stCARFIS As New clsCARFIS(True)
        Dim stCARHAR As New clsCARHAR(True)
        Dim CARFISREFNO As Long
        Dim SQL_STR As String
        SQL_STR = ""
        dbCmdCE.Connection = dbConnCE
        dbCmd.Connection = dbConn
        dbCmdCE2.Connection = dbConnCE
        dbCmdCE2.CommandText = "SELECT * FROM tbCARFIS " & " WHERE " & _
        " MID=" & MID
        Dim dbReadCE2 As SqlCeDataReader
        dbReadCE2 = dbCmdCE2.ExecuteReader
        If dbReadCE2.Read() Then
            stCARFIS = New clsCARFIS(True)
            stCARFIS.CARFISREFNO = dbReadCE2("CARFISREFNO")
            stCARFIS.Select_Local()

            ' EVRAKNO
            CARFISREFNO = stCARFIS.CARFISREFNO
            ' The numbering lookup is done by the server when the batch runs; only the fiş type
            ' number is written into the text as a literal.
            SQL_STR = SQL_STR & "SET @CARFTNO = " & stCARFIS.CARFISTIPI & vbNewLine
            SQL_STR = SQL_STR & "SELECT     @CARFTNO=CARFISTIP.CARFTNO, @CAREVRONTAKI=EVRAKNO.EVRONTAKI,@CAREVRSIRANO=EVRAKNO.EVRSIRANO, @CAREVRNO=EVRAKNO.EVRNO, @CAREVRHANEBOY=EVRAKNO.EVRHANEBOY " & vbNewLine
            SQL_STR = SQL_STR & "FROM         CARFISTIP INNER JOIN  EVRAKNO ON CARFISTIP.CARFTEVRAKNO = EVRAKNO.EVRSIRANO " & vbNewLine
            SQL_STR = SQL_STR & "WHERE     (EVRAKNO.EVRNOMODUL = 2) AND CARFISTIP.CARFTNO=@CARFTNO" & vbNewLine
            SQL_STR = SQL_STR & "ORDER BY CARFISTIP.CARFTNO" & vbNewLine
            ' Default document number, kept when the counter is 0 or already has at least
            ' @CAREVRHANEBOY digits.
            SQL_STR = SQL_STR & "SET @CARFISEVRAKNO1='XXX-000001'" & vbNewLine
            SQL_STR = SQL_STR & "If @CAREVRNO > 0 BEGIN" & vbNewLine
            SQL_STR = SQL_STR & "IF @CAREVRHANEBOY>LEN(@CAREVRNO) BEGIN" & vbNewLine
            ' Pads with spaces up to the width, then turns every space into 0. EVRHANEBOY 6 and
            ' EVRNO 42 give SPACE(4)+'42', so prefix 'AB' becomes 'AB000042'. The REPLACE also
            ' turns any space inside the trimmed prefix into 0.
            SQL_STR = SQL_STR & "	SET @CARFISEVRAKNO1=RTRIM(@CAREVRONTAKI) + SPACE(@CAREVRHANEBOY-LEN(@CAREVRNO)) + CAST(@CAREVRNO as VARCHAR(10))" & vbNewLine
            SQL_STR = SQL_STR & "	SET @CARFISEVRAKNO1=REPLACE(@CARFISEVRAKNO1,' ','0')" & vbNewLine
            SQL_STR = SQL_STR & "END " & vbNewLine
            ' Unlike INSERT_CARFIS, the counter is advanced only when @CAREVRNO is greater than 0.
            SQL_STR = SQL_STR & "UPDATE EVRAKNO SET EVRNO=@CAREVRNO + 1 WHERE EVRNOMODUL=2 and EVRSIRANO= @CAREVRSIRANO" & vbNewLine
            ' Each statement is followed by this check, so an error jumps to FAILURE and the later
            ' statements do not run.
            SQL_STR = SQL_STR & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
            SQL_STR = SQL_STR & "END " & vbNewLine
            SQL_STR = SQL_STR & "-- EVRAKNO" & vbNewLine

            ' HARREFERANS NO 
            SQL_STR = SQL_STR & "-- HARREFERANS NO" & vbNewLine
            SQL_STR = SQL_STR & "SET @MAX_CARFISREFNO = 1" & vbNewLine
            ' ISNULL makes an empty CARFIS table start the numbering at 1.
            SQL_STR = SQL_STR & "SELECT @MAX_CARFISREFNO=ISNULL(MAX(CARFISREFNO), 0) FROM CARFIS" & vbNewLine
            SQL_STR = SQL_STR & "SET @MAX_CARFISREFNO = @MAX_CARFISREFNO + 1" & vbNewLine
            ' InsertQuery writes this number into its SQL text. The Replace below then swaps
            ' that exact text for @MAX_CARFISREFNO, so the two values must stay identical.
            stCARFIS.CARFISREFNO = 1111999119

            ' 1 INSERT CARFIS
            stCARFIS.CARFISEVRAKNO1 = "4444155520"
            ' InsertQuery writes these texts as quoted literals. The Replace calls below match the
            ' quoted forms and swap them for batch variables, so these values and the patterns
            ' must stay identical.
            stCARFIS.CARFISEVRAKNO2 = "4444155519"
            Dim SQL_CARFIS As String
            SQL_CARFIS = stCARFIS.InsertQuery()
            SQL_CARFIS = SQL_CARFIS.Replace("'4444155520'", "@CARFISEVRAKNO1")
            SQL_CARFIS = SQL_CARFIS.Replace("1111999119", "@MAX_CARFISREFNO")
            ' The header's second document number is sent as @FATFISEVRAKNO1.
            SQL_CARFIS = SQL_CARFIS.Replace("'4444155519'", "@FATFISEVRAKNO1")
            SQL_STR = SQL_STR & SQL_CARFIS & vbNewLine
            SQL_STR = SQL_STR & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine

            ' 2 CARI BAKIYE GUNCELLE
            SQL_STR = SQL_STR & "SET @CARIKOD= '" & Replace(stCARFIS.CARFISCARKOD, "'", "''") & "'" & vbNewLine
            ' The totals pass through CommaToPoint before being written as numeric literals into
            ' @BORC and @ALACAK. These are set before the text from CARI_BAKIYE_GUNCELLE_SQL is
            ' appended.
            SQL_STR = SQL_STR & "SET @BORC = " & CommaToPoint(stCARFIS.CARFISBORCTOP) & vbNewLine
            SQL_STR = SQL_STR & "SET @ALACAK = " & CommaToPoint(stCARFIS.CARFISALACAKTOP) & vbNewLine
            SQL_STR = SQL_STR & CARI_BAKIYE_GUNCELLE_SQL()

            '2,5 HARREFERANSNO DEGER 1 ARTIR
            SQL_STR = SQL_STR & "SELECT @HARREFDEGER=HARREFDEGER FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=2 " & vbNewLine
            ' A missing counter row leaves @HARREFDEGER NULL; ISNULL turns that into 0, so the
            ' first value is 1.
            SQL_STR = SQL_STR & "SET @HARREFDEGER = ISNULL(@HARREFDEGER,0)+1 " & vbNewLine
            SQL_STR = SQL_STR & "DELETE FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=2  " & vbNewLine
            SQL_STR = SQL_STR & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine


            '3 INSERT HARREFNO
            SQL_STR = SQL_STR & "INSERT INTO HARREFNO (HARREFMODUL,HARREFKONU,HARREFDEGER) " & _
            "VALUES(2,1,@HARREFDEGER) " & vbNewLine
            SQL_STR = SQL_STR & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine

            '4 INSERT CARHAR
            dbCmdCE_CARHAR = New SqlCeCommand
            dbCmdCE_CARHAR.Connection = dbConnCE
            ' Lines are found by the local reference saved before the header's reference was set
            ' to 1111999119.
            dbCmdCE_CARHAR.CommandText = "SELECT * FROM tbCARHAR " & " WHERE bTransfer=0 AND CARHARREFNO=" & CARFISREFNO
            Dim dbReadCE_CARHAR = dbCmdCE_CARHAR.ExecuteReader
            Dim SQL_CARHAR As String
            Do While dbReadCE_CARHAR.Read()
                stCARHAR = New clsCARHAR(True)
                With stCARHAR
                    .CARHARTAR = dbReadCE_CARHAR("CARHARTAR")
                    .CARHARREFNO = stCARFIS.CARFISREFNO
                    .CARHAREVRAKNO = stCARFIS.CARFISEVRAKNO2
                    .CARHARACIKLAMA = dbReadCE_CARHAR("CARHARACIKLAMA")
                    .CARHARTIPI = dbReadCE_CARHAR("CARHARTIPI")
                    .CARHARKAYONC = dbReadCE_CARHAR("CARHARKAYONC")
                    .CARHAROZELFIS = dbReadCE_CARHAR("CARHAROZELFIS")
                    .CARHARKAYNAK = dbReadCE_CARHAR("CARHARKAYNAK")
                    .CARHARKARREFNO = stCARFIS.CARFISKARREFNO
                    .CARHARMUHREFNO = stCARFIS.CARFISMUHREFNO
                    .CARHARCARKOD = dbReadCE_CARHAR("CARHARCARKOD")
                    .CARHARCARUNVAN = dbReadCE_CARHAR("CARHARCARUNVAN")
                    .CARHARCARKARSIKOD = dbReadCE_CARHAR("CARHARCARKARSIKOD")
                    .CARHARCARKARSIUNVAN = dbReadCE_CARHAR("CARHARCARKARSIUNVAN")
                    .CARHARSIRANO = dbReadCE_CARHAR("CARHARSIRANO")
                    .CARHARISTIPNO = dbReadCE_CARHAR("CARHARISTIPNO")
                    .CARHARISTIPKOD = dbReadCE_CARHAR("CARHARISTIPKOD")
                    .CARHARGCFLAG = dbReadCE_CARHAR("CARHARGCFLAG")
                    .CARHARTUTAR = dbReadCE_CARHAR("CARHARTUTAR")
                    .CARHARDOVKOD = dbReadCE_CARHAR("CARHARDOVKOD")
                    .CARHARDOVTUR = dbReadCE_CARHAR("CARHARDOVTUR")
                    .CARHARDOVTUTAR = dbReadCE_CARHAR("CARHARDOVTUTAR")
                    .CARHARVADETAR = dbReadCE_CARHAR("CARHARVADETAR")
                    .CARHARVALORTAR = dbReadCE_CARHAR("CARHARVALORTAR")
                    .CARHAROZKOD = dbReadCE_CARHAR("CARHAROZKOD")
                    .CARHARCSKENDI = dbReadCE_CARHAR("CARHARCSKENDI")
                    .CARHARODENDI = dbReadCE_CARHAR("CARHARODENDI")
                    .CARHARACIKLAMA1 = dbReadCE_CARHAR("CARHARACIKLAMA1")
                    .CARHARACIKLAMA2 = dbReadCE_CARHAR("CARHARACIKLAMA2")
                    .CARHARACIKLAMA3 = dbReadCE_CARHAR("CARHARACIKLAMA3")
                    .CARHARMUHKOD = dbReadCE_CARHAR("CARHARMUHKOD")
                    .CARHARMASMER = dbReadCE_CARHAR("CARHARMASMER")
                    .CARHARIADEFLAG = dbReadCE_CARHAR("CARHARIADEFLAG")
                    .CARHARKDVVADESI = dbReadCE_CARHAR("CARHARKDVVADESI")
                    .CARHARKDVTUTAR = dbReadCE_CARHAR("CARHARKDVTUTAR")
                    .CARHARTOPREFNO = dbReadCE_CARHAR("CARHARTOPREFNO")
                    .CARHAREKCHAR1 = dbReadCE_CARHAR("CARHAREKCHAR1")
                    .CARHAREKCHAR2 = dbReadCE_CARHAR("CARHAREKCHAR2")
                    .CARHAREKINT1 = dbReadCE_CARHAR("CARHAREKINT1")
                    .CARHAREKINT2 = dbReadCE_CARHAR("CARHAREKINT2")
                    .CARHAREKCHAR1 = dbReadCE_CARHAR("CARHAREKCHAR1")
                    .CARHAREKCHAR1 = dbReadCE_CARHAR("CARHAREKCHAR1")
                    .CARHAREKTUT1 = dbReadCE_CARHAR("CARHAREKTUT1")
                    .CARHAREKTUT2 = dbReadCE_CARHAR("CARHAREKTUT2")
                    .CARHAREKMIK1 = dbReadCE_CARHAR("CARHAREKMIK1")
                    .CARHAREKMIK2 = dbReadCE_CARHAR("CARHAREKMIK2")
                    .CARHAREKDOVTUT1 = dbReadCE_CARHAR("CARHAREKDOVTUT1")
                    .CARHAREKDOVTUT2 = dbReadCE_CARHAR("CARHAREKDOVTUT2")
                    .CARHAREKORAN1 = dbReadCE_CARHAR("CARHAREKORAN1")
                    .CARHAREKORAN2 = dbReadCE_CARHAR("CARHAREKORAN2")
                    .bTransfer = dbReadCE_CARHAR("bTransfer")
                End With
                ' Same technique as the header: the literal written by InsertQuery becomes
                ' @MAX_CARFISREFNO, so every line points at the header inserted by this batch.
                stCARHAR.CARHARREFNO = 9998881119
                SQL_CARHAR = stCARHAR.InsertQuery()
                SQL_CARHAR = SQL_CARHAR.Replace("9998881119", "@MAX_CARFISREFNO")
                ' CARHAREVRAKNO was copied from stCARFIS.CARFISEVRAKNO2 while it held
                ' '4444155519'. This swaps it for the same variable used for the header's second
                ' document number.
                SQL_CARHAR = SQL_CARHAR.Replace("'4444155519'", "@FATFISEVRAKNO1")
                SQL_STR = SQL_STR & SQL_CARHAR & vbNewLine
                SQL_STR = SQL_STR & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
            Loop
            dbReadCE_CARHAR.Close()
            dbReadCE_CARHAR.Dispose()
            dbCmdCE_CARHAR.Dispose()
        End If
        ' Releases the header reader and command on the normal path, including when no header
        ' matched.
        dbReadCE2.Close()
        dbReadCE2.Dispose()
        dbCmdCE2.Dispose()
        ' Holds the full batch text built above, or "" when no tbCARFIS row had this MID.
        INSERT_CARFIS_SQL = SQL_STR
        Exit Function
Hata:
        INSERT_CARFIS_SQL = ""
        MsgBox("HATA(INSERT_CARFIS_SQL): " & Err.Number & " " & Err.Description)
    End Function

    
#End Region


End Module
