' Builds a printable order by copying one order header from tbSIPFIS and its lines from tbSIPHAR
' into the shared table tmpSiparisPrint, then returns the SELECT text a report runs against that
' table. GetRptSiparisQuery first empties tmpSiparisPrint and reads the header into local
' variables. It then writes one row per order line, with the header fields repeated on each row.
' Next it reads rate and amount totals from tbSIPFISTOPLAM and writes them, with the summed line
' quantities, onto every row in one UPDATE. Because the table is shared and emptied on each call,
' the returned query shows the order of the most recent call. Option Strict Off lets the Object
' values from the data readers be assigned straight to typed locals.
Option Strict Off
Option Explicit On
Imports System.Data.SqlServerCe
Imports OpenNETCF.Net

Partial Module modPrint
    ''' <summary>
    ''' On success this returns "SELECT * FROM tmpSiparisPrint ORDER BY MID". On any run-time error,
    ''' control jumps to hata, a message box is shown and the function ends without a Return, so the
    ''' caller receives Nothing instead of query text. SIPFISREFNO is passed ByVal, so overwriting
    ''' it below does not change the caller's variable.
    ''' </summary>
    Function GetRptSiparisQuery(ByVal SIPFISREFNO As Long) As String
        ' Every statement below is covered by this handler. The successful path leaves through the
        ' Return before the label, so the cleanup and message run only after an error.
        On Error GoTo hata
        Dim TMPSIPFISDEPKOD As String, TMPSIPFISBARDEPKOD As String
        Dim TMPSIPFISNO As String
        Dim TMPSIPFISACIKLAMA1 As String, TMPSIPFISACIKLAMA2 As String, TMPSIPFISACIKLAMA3 As String
        Dim TMPSIPFISADRES1 As String, TMPSIPFISADRES2 As String, TMPSIPFISADRES3 As String
        Dim TMPSIPFISADRESNO As String, TMPSIPFISHAZKOD As String
        Dim TMPSIPFISCARKOD As String, TMPSIPFISCARUNVAN As String
        Dim TMPSIPFISACIKLAMA As String
        Dim TMPSIPFISNETTOPLAM As Double
        Dim TMPSIPFISTOPLAMIND1 As Double, TMPSIPFISTOPLAMIND2 As Double, TMPSIPFISTOPLAMIND3 As Double
        Dim TMPSIPFISMALTOP As Double, TMPSIPFISTOPLAM As Double
        Dim TMPSIPFISKALINDYTOP As Double, TMPSIPFISKALINDTTOP As Double, TMPSIPFISGENSATINDTOP As Double
        Dim TMPSIPFISSATINDTOP As Double, TMPSIPFISGENINDTOP As Double, TMPSIPFISGENMASTOP As Double, TMPSIPFISBRUTTOPLAM As Double
        Dim TMPSIPFISKDVMATRAHI As Double, TMPSIPFISKDVTUTARI As Double, TMPSIPFISARATOPLAM As Double
        Dim TMPSIPFISGENTOPLAM As Double
        Dim TMPSIPFISTESLIMTAR As Date
        Dim TMPSIPFISIL As String, TMPSIPFISILCE As String, TMPSIPFISPOSTAKOD As String, TMPSIPFISULKE As String
        Dim TMPSIPFISVERDAIRE As String, TMPSIPFISVERHESNO As String
        Dim TMPSIPFISEVRAKNO1 As String
        Dim TMPSIPFISEVRAKNO2 As String, TMPSIPFISEVRAKNO3 As String, SqlQuery As String
        Dim TMPSIPFISSATKOD As String

        Dim tmpSiparisPrint As String
        ' One name is shared by the DELETE, each INSERT, the UPDATE and the returned SELECT, so
        ' changing it here moves all four to another table.
        tmpSiparisPrint = "tmpSiparisPrint"


        Dim NetToplam As Double, TutarToplam As Double, KDVToplam As Double, IndToplam As Double
        ' The five quantity totals start at 0 and grow by one line's MIKTAR..MIKTAR5 per order
        ' line. With lines of 3 and 2.5, TOPLAMMIKTAR ends at 5.5, and every row gets
        ' TOPLAMMIKTAR1 = 5.5.
        Dim TOPLAMMIKTAR As Double = 0
        Dim TOPLAMMIKTAR2 As Double = 0
        Dim TOPLAMMIKTAR3 As Double = 0
        Dim TOPLAMMIKTAR4 As Double = 0
        Dim TOPLAMMIKTAR5 As Double = 0

        Dim Aciklama1 As String, Aciklama2 As String, Aciklama3 As String
        Dim STOK_CINSI As String, STOK_KODU As String
        Dim SIRANO As String

        Dim STOK_BARKODU As String
        Dim DepoKodu As String

        Dim MIKTAR As Double, FIYAT As Double, NETFIYAT As Double, TUTAR As Double, NETTUTAR As Double
        Dim TOPLAMTUT As Double, NETTOPLAMTUT As Double
        Dim KDVYUZ As Double, KDVTUTAR As Double, KDVMATRAH As Double
        Dim BIRIM As String, STOK_BRM2 As String, MIKTAR2 As Double, MIKTAR3 As Double, MIKTAR4 As Double, MIKTAR5 As Double
        Dim IND1YUZ As Double, IND2YUZ As Double, IND3YUZ As Double, IND4YUZ As Double, IND5YUZ As Double
        Dim IND1TUT As Double, IND2TUT As Double, IND3TUT As Double, IND4TUT As Double, IND5TUT As Double
        Dim ISKGTUT1 As Double, ISKGTUT2 As Double


        Dim TOP31ADI As String, TOP32ADI As String, TOP33ADI As String

        ' Rates and amounts default to 0. When tbSIPFISTOPLAM has no row for code 31, 32 or 33,
        ' the matching SPTORAN and SPTTUTAR columns are written as 0.
        Dim TOP_31 As Double = 0, TOP_32 As Double = 0, TOP_33 As Double = 0
        Dim TOP_1 As Double = 0, TOP_2 As Double = 0, TOP_3 As Double = 0, TOP_4 As Double = 0, TOP_5 As Double = 0

        Dim bSuccess As Boolean = False
        ' Komutum and Reader start as Nothing so the error handler can tell whether each was ever
        ' created.
        Dim Komutum As SqlCeCommand = Nothing
        Dim Reader As SqlCeDataReader = Nothing
        Dim TARIH As Date


        ' The header is looked up by the number passed in. It is concatenated into the SQL text as
        ' a Long, so it can only contribute digits and a sign.
        SqlQuery = "SELECT SIPFISREFNO,SIPFISEVRAKNO1,SIPFISACIKLAMA1,SIPFISMALTOP,SIPFISKALINDYTOP," & _
            "SIPFISKALINDTTOP,SIPFISSATINDTOP,SIPFISGENINDTOP,SIPFISGENMASTOP, " & _
            "SIPFISBRUTTOPLAM, SIPFISKDVMATRAHI, SIPFISKDVTUTARI, SIPFISARATOPLAM, " & _
            "SIPFISGENTOPLAM, SIPFISCARKOD, SIPFISCARUNVAN, SIPFISTESLIMTAR," & _
            "SIPFISEVRAKNO2,SIPFISEVRAKNO3,SIPFISEVRAKNO3,SIPFISACIKLAMA2,SIPFISACIKLAMA3," & _
            "SIPFISADRES1,SIPFISADRES2,SIPFISADRES3,SIPFISPOSTAKOD,SIPFISULKE,SIPFISIL,SIPFISILCE,SIPFISVERDAIRE,SIPFISVERHESNO,SIPFISADRESNO," & _
            "SIPFISHAZKOD,SIPFISSATKOD " & _
            " FROM     tbSIPFIS  " & _
            " WHERE  (SIPFISREFNO = " & SIPFISREFNO & ")"
        Komutum = New SqlCeCommand
        Komutum.Connection = dbConnCE
        ' This empties the whole table, not just rows for this order, and it must come before the
        ' inserts. Without it, rows from an earlier call would remain and the final UPDATE would
        ' also overwrite them.
        Komutum.CommandText = "DELETE FROM " & tmpSiparisPrint
        Komutum.ExecuteNonQuery()

        Komutum.CommandText = SqlQuery
        Reader = Komutum.ExecuteReader()

        ' Only the first matching header row is read. If none matches, the header locals keep
        ' their defaults (0 for numbers, Nothing for text), and the lines are still copied with
        ' those values.
        If Reader.Read() Then
            ' The reference number is replaced by the value stored in the header, with 0 given as
            ' the fallback. The line and total queries below use this value.
            SIPFISREFNO = IfDBNull(Reader("SIPFISREFNO"), 0)
            TMPSIPFISACIKLAMA1 = IfDBNull(Reader("SIPFISACIKLAMA1"), "")

            TMPSIPFISEVRAKNO1 = IfDBNull(Reader("SIPFISEVRAKNO1"), "")

            TMPSIPFISMALTOP = IfDBNull(Reader("SIPFISMALTOP"), 0)
            TMPSIPFISKALINDYTOP = IfDBNull(Reader("SIPFISKALINDYTOP"), 0)
            TMPSIPFISKALINDTTOP = IfDBNull(Reader("SIPFISKALINDTTOP"), 0)
            TMPSIPFISSATINDTOP = IfDBNull(Reader("SIPFISSATINDTOP"), 0)
            TMPSIPFISGENINDTOP = IfDBNull(Reader("SIPFISGENINDTOP"), 0)
            TMPSIPFISGENMASTOP = IfDBNull(Reader("SIPFISGENMASTOP"), 0)
            TMPSIPFISBRUTTOPLAM = IfDBNull(Reader("SIPFISBRUTTOPLAM"), 0)

            TMPSIPFISKDVMATRAHI = IfDBNull(Reader("SIPFISKDVMATRAHI"), 0)
            TMPSIPFISKDVTUTARI = IfDBNull(Reader("SIPFISKDVTUTARI"), 0)
            TMPSIPFISARATOPLAM = IfDBNull(Reader("SIPFISARATOPLAM"), 0)
            TMPSIPFISGENTOPLAM = IfDBNull(Reader("SIPFISGENTOPLAM"), 0)

            TMPSIPFISCARKOD = IfDBNull(Reader("SIPFISCARKOD"), "")
            TMPSIPFISCARUNVAN = IfDBNull(Reader("SIPFISCARUNVAN"), "")
            ' SIPFISTESLIMTAR is given 1900-01-01 as its fallback, and that date is then written
            ' through SQLDateTime like any other date.
            TMPSIPFISTESLIMTAR = IfDBNull(Reader("SIPFISTESLIMTAR"), DateSerial(1900, 1, 1))

            TMPSIPFISEVRAKNO2 = IfDBNull(Reader("SIPFISEVRAKNO2"), "")
            TMPSIPFISEVRAKNO3 = IfDBNull(Reader("SIPFISEVRAKNO3"), "")

            TMPSIPFISEVRAKNO3 = IfDBNull(Reader("SIPFISEVRAKNO3"), "")

            TMPSIPFISACIKLAMA2 = IfDBNull(Reader("SIPFISACIKLAMA2"), "")
            TMPSIPFISACIKLAMA3 = IfDBNull(Reader("SIPFISACIKLAMA3"), "")

            TMPSIPFISADRES1 = IfDBNull(Reader("SIPFISADRES1"), "")
            TMPSIPFISADRES2 = IfDBNull(Reader("SIPFISADRES2"), "")
            TMPSIPFISADRES3 = IfDBNull(Reader("SIPFISADRES3"), "")

            TMPSIPFISPOSTAKOD = IfDBNull(Reader("SIPFISPOSTAKOD"), "")
            TMPSIPFISULKE = IfDBNull(Reader("SIPFISULKE"), "")
            TMPSIPFISIL = IfDBNull(Reader("SIPFISIL"), "")
            TMPSIPFISILCE = IfDBNull(Reader("SIPFISILCE"), "")
            TMPSIPFISVERDAIRE = IfDBNull(Reader("SIPFISVERDAIRE"), "")
            TMPSIPFISVERHESNO = IfDBNull(Reader("SIPFISVERHESNO"), "")

            TMPSIPFISADRESNO = IfDBNull(Reader("SIPFISADRESNO"), "")

            TMPSIPFISHAZKOD = IfDBNull(Reader("SIPFISHAZKOD"), "")

            TMPSIPFISSATKOD = IfDBNull(Reader("SIPFISSATKOD"), "")
        End If
        ' The header reader is closed before the shared command runs the next query.
        Reader.Close()
        Reader.Dispose()


        ' Lines are read in SIPHARSIRANO order, and each one is inserted as soon as it is read, so
        ' the temporary rows are created in that same order.
        SqlQuery = "SELECT SIPHARTAR, SIPHARSTKKOD, SIPHARSTKCINS, SIPHARSTKBRM, SIPHARDEPOKOD, SIPHARBARKOD, " & _
            "SIPHARMIKTAR, SIPHARFIYAT, SIPHARTUTAR, SIPHARACIKLAMA, SIPHARKDVYUZ, SIPHARISKYUZ1, SIPHARISKYTUT1, SIPHARTOPLAMIND, " & _
            "SIPHARKDVMATRAH, SIPHARKDVTUTAR, SIPHARTOPLAMTUT, SIPHARNETFIYAT, SIPHARNETTUTAR, " & _
            "SIPHARISKYUZ2, SIPHARISKYUZ3, SIPHARISKYTUT2," & _
            "SIPHARISKYTUT3,SIPHARISKGTUT1,SIPHARISKGTUT2,SIPHARSIRANO," & _
            "SIPHARMIKTAR2,SIPHARMIKTAR3,SIPHARMIKTAR4,SIPHARMIKTAR5 " & _
            " FROM     tbSIPHAR  WHERE  (SIPHARREFNO = " & SIPFISREFNO & ") ORDER BY SIPHARSIRANO"
        ' The same command object is reused for every statement, so CommandText is replaced before
        ' each execution.
        Komutum.CommandText = SqlQuery
        Reader = Komutum.ExecuteReader()
        Do While Reader.Read
            ' Each line column is passed to IfDBNull together with a fallback: 0 for numbers,
            ' empty text for strings and 1900-01-01 for TARIH.
            TARIH = IfDBNull(Reader("SIPHARTAR"), DateSerial(1900, 1, 1))
            STOK_KODU = IfDBNull(Reader("SIPHARSTKKOD"), "")
            STOK_CINSI = IfDBNull(Reader("SIPHARSTKCINS"), "")
            BIRIM = IfDBNull(Reader("SIPHARSTKBRM"), "")
            DepoKodu = IfDBNull(Reader("SIPHARDEPOKOD"), "")
            STOK_BARKODU = IfDBNull(Reader("SIPHARBARKOD"), "")
            MIKTAR = IfDBNull(Reader("SIPHARMIKTAR"), 0)
            FIYAT = IfDBNull(Reader("SIPHARFIYAT"), 0)
            TUTAR = IfDBNull(Reader("SIPHARTUTAR"), 0)
            Aciklama1 = IfDBNull(Reader("SIPHARACIKLAMA"), "")
            KDVYUZ = IfDBNull(Reader("SIPHARKDVYUZ"), 0)
            IND1YUZ = IfDBNull(Reader("SIPHARISKYUZ1"), 0)
            IND1TUT = IfDBNull(Reader("SIPHARISKYTUT1"), 0)
            TOPLAMTUT = IfDBNull(Reader("SIPHARTOPLAMIND"), 0)
            KDVMATRAH = IfDBNull(Reader("SIPHARKDVMATRAH"), 0)
            KDVTUTAR = IfDBNull(Reader("SIPHARKDVTUTAR"), 0)
            NETTOPLAMTUT = IfDBNull(Reader("SIPHARTOPLAMTUT"), 0)
            NETFIYAT = IfDBNull(Reader("SIPHARNETFIYAT"), 0)
            NETTUTAR = IfDBNull(Reader("SIPHARNETTUTAR"), 0)
            IND2YUZ = IfDBNull(Reader("SIPHARISKYUZ2"), 0)
            IND3YUZ = IfDBNull(Reader("SIPHARISKYUZ3"), 0)
            IND2TUT = IfDBNull(Reader("SIPHARISKYTUT2"), 0)
            IND3TUT = IfDBNull(Reader("SIPHARISKYTUT3"), 0)

            ISKGTUT1 = IfDBNull(Reader("SIPHARISKGTUT1"), 0)
            ISKGTUT2 = IfDBNull(Reader("SIPHARISKGTUT2"), 0)

            SIRANO = IfDBNull(Reader("SIPHARSIRANO"), "")
            MIKTAR2 = IfDBNull(Reader("SIPHARMIKTAR2"), 0)
            MIKTAR3 = IfDBNull(Reader("SIPHARMIKTAR3"), 0)
            MIKTAR4 = IfDBNull(Reader("SIPHARMIKTAR4"), 0)
            MIKTAR5 = IfDBNull(Reader("SIPHARMIKTAR5"), 0)

            ' Values are concatenated into the SQL text. In text values, apostrophes become spaces
            ' so a quote cannot end the literal. Numbers pass through CommaToPoint and dates
            ' through SQLDateTime. TMPSIPFISADRESNO (NULL when empty) and SIRANO are written
            ' without quotes, so they must hold numeric text. The column list and the value list
            ' must stay in the same order when either one changes.
            Komutum.CommandText = "INSERT INTO " & tmpSiparisPrint & " (SIPFISREFNO,       SIPFISEVRAKNO1," & _
                "SIPFISMALTOP,        SIPFISKALINDYTOP, SIPFISKALINDTTOP," & _
                    "SIPFISSATINDTOP,SIPFISGENINDTOP,SIPFISGENMASTOP," & _
                    "       SIPFISBRUTTOPLAM, SIPFISKDVMATRAHI, SIPFISKDVTUTARI, SIPFISARATOPLAM, SIPFISGENTOPLAM,        " & _
                    "SIPHARTAR,SIPHARSTKKOD, SIPHARSTKCINS, SIPHARSTKBRM, SIPHARDEPOKOD,        " & _
                    "SIPHARBARKOD, SIPHARMIKTAR, SIPHARFIYAT, SIPHARTUTAR, SIPHARACIKLAMA,        " & _
                    "SIPHARKDVYUZ, SIPHARISKYUZ1, SIPHARISKYTUT1, SIPHARTOPLAMIND, SIPHARKDVMATRAH,        " & _
                    "SIPHARKDVTUTAR, SIPHARTOPLAMTUT, SIPHARNETFIYAT, SIPHARNETTUTAR," & _
                    "SIPFISCARKOD,SIPFISCARUNVAN, " & _
                    "        SIPFISTESLIMTAR,SIPFISEVRAKNO2,SIPFISEVRAKNO3," & _
                    "SIPHARISKYUZ2,SIPHARISKYUZ3,SIPHARISKYTUT2,SIPHARISKYTUT3," & _
                    "        SIPFISACIKLAMA1,SIPFISACIKLAMA2,SIPFISACIKLAMA3,SIPHARMIKTAR2," & _
                    "       SIPFISADRES1, SIPFISADRES2, SIPFISADRES3, SIPFISPOSTAKOD, SIPFISULKE, SIPFISIL, SIPFISILCE, SIPFISVERDAIRE, SIPFISVERHESNO, " & _
                    "       SIPFISADRESNO,SIPHARISKGTUT1,SIPHARISKGTUT2,SIPFISHAZKOD,SIPFISSATKOD,SIPHARSIRANO," & _
                    "SIPHARMIKTAR3,SIPHARMIKTAR4,SIPHARMIKTAR5" & _
                    "        ) VALUES (" & _
                    SIPFISREFNO & ",'" & _
                    Replace(TMPSIPFISEVRAKNO1, "'", " ") & "'," & _
                    CommaToPoint(TMPSIPFISMALTOP) & "," & _
                    CommaToPoint(TMPSIPFISKALINDYTOP) & "," & _
                    CommaToPoint(TMPSIPFISKALINDTTOP) & "," & _
                    CommaToPoint(TMPSIPFISSATINDTOP) & "," & _
                    CommaToPoint(TMPSIPFISGENINDTOP) & "," & _
                    CommaToPoint(TMPSIPFISGENMASTOP) & "," & _
                    CommaToPoint(TMPSIPFISBRUTTOPLAM) & "," & _
                    CommaToPoint(TMPSIPFISKDVMATRAHI) & "," & _
                    CommaToPoint(TMPSIPFISKDVTUTARI) & "," & _
                    CommaToPoint(TMPSIPFISARATOPLAM) & "," & _
                    CommaToPoint(TMPSIPFISGENTOPLAM) & "," & _
                    SQLDateTime(TARIH) & ",'" & _
                    Replace(STOK_KODU, "'", " ") & "','" & _
                    Replace(STOK_CINSI, "'", " ") & "','" & _
                    Replace(BIRIM, "'", " ") & "','" & _
                    Replace(DepoKodu, "'", " ") & "','" & _
                    Replace(STOK_BARKODU, "'", " ") & "'," & _
                    CommaToPoint(MIKTAR) & "," & _
                    CommaToPoint(FIYAT) & "," & _
                    CommaToPoint(TUTAR) & ",'" & _
                    Replace(Aciklama1, "'", " ") & "'," & _
                    CommaToPoint(KDVYUZ) & "," & _
                    CommaToPoint(IND1YUZ) & "," & _
                    CommaToPoint(IND1TUT) & "," & _
                    CommaToPoint(TOPLAMTUT) & "," & _
                    CommaToPoint(KDVMATRAH) & "," & _
                    CommaToPoint(KDVTUTAR) & "," & _
                    CommaToPoint(NETTOPLAMTUT) & "," & _
                    CommaToPoint(NETFIYAT) & "," & _
                    CommaToPoint(NETTUTAR) & ",'" & _
                    Replace(TMPSIPFISCARKOD, "'", " ") & "', '" & _
                    Replace(TMPSIPFISCARUNVAN, "'", " ") & "', " & _
                    SQLDateTime(TMPSIPFISTESLIMTAR) & ",'" & _
                    Replace(TMPSIPFISEVRAKNO2, "'", " ") & "','" & _
                    Replace(TMPSIPFISEVRAKNO3, "'", " ") & "', " & _
                    CommaToPoint(IND2YUZ) & "," & _
                    CommaToPoint(IND3YUZ) & "," & _
                    CommaToPoint(IND2TUT) & "," & _
                    CommaToPoint(IND3TUT) & ",'" & _
                    Replace(TMPSIPFISACIKLAMA1, "'", " ") & "','" & _
                    Replace(TMPSIPFISACIKLAMA2, "'", " ") & "','" & _
                    Replace(TMPSIPFISACIKLAMA3, "'", " ") & "'," & _
                    CommaToPoint(MIKTAR2) & ",'" & _
                    Replace(TMPSIPFISADRES1, "'", " ") & "', '" & _
                    Replace(TMPSIPFISADRES2, "'", " ") & "', '" & _
                    Replace(TMPSIPFISADRES3, "'", " ") & "', '" & _
                    Replace(TMPSIPFISPOSTAKOD, "'", " ") & "', '" & _
                    Replace(TMPSIPFISULKE, "'", " ") & "', '" & _
                    Replace(TMPSIPFISIL, "'", " ") & "', '" & _
                    Replace(TMPSIPFISILCE, "'", " ") & "', '" & _
                    Replace(TMPSIPFISVERDAIRE, "'", " ") & "', '" & _
                    Replace(TMPSIPFISVERHESNO, "'", " ") & "'," & _
                    IIf(TMPSIPFISADRESNO = "", "NULL", Replace(TMPSIPFISADRESNO, "'", " ")) & "," & _
                    CommaToPoint(ISKGTUT1) & "," & _
                    CommaToPoint(ISKGTUT2) & ",'" & _
                    Replace(TMPSIPFISHAZKOD, "'", " ") & "','" & _
                    Replace(TMPSIPFISSATKOD, "'", " ") & "'," & _
                     SIRANO & "," & _
                    CommaToPoint(MIKTAR3) & "," & _
                    CommaToPoint(MIKTAR4) & "," & _
                    CommaToPoint(MIKTAR5) & _
                    ")"

            ' One row is written per order line, carrying both the line values and a copy of the
            ' header values. The totals columns are left for the UPDATE after the loops.
            Komutum.ExecuteNonQuery()

            ' The running totals are added after each insert and written only once, by the UPDATE
            ' after the loop, so they reach every row of the order alike.
            TOPLAMMIKTAR += MIKTAR
            TOPLAMMIKTAR2 += MIKTAR2
            TOPLAMMIKTAR3 += MIKTAR3
            TOPLAMMIKTAR4 += MIKTAR4
            TOPLAMMIKTAR5 += MIKTAR5

        Loop
        ' The line reader is closed before the totals query reuses the command.
        Reader.Close()
        Reader.Dispose()

        ' Rows are filtered to this order's reference number and a fixed set of SPTKONU codes,
        ' then sorted by code.
        SqlQuery = "SELECT SPTKONU,SPTORAN,SPTBASLIK,SPTKDVORAN,SPTTUTAR FROM tbSIPFISTOPLAM WHERE SPTREFNO = " & SIPFISREFNO & _
        " AND (SPTKONU=31 or SPTKONU=32 or SPTKONU=33 or SPTKONU=34 or SPTKONU=35 or SPTKONU=101 or SPTKONU=102 or SPTKONU=103) ORDER BY SPTKONU "
        Komutum.CommandText = SqlQuery
        Reader = Komutum.ExecuteReader()

        ' Codes 31, 32 and 33 each fill one rate/amount pair. A row with SPTKONU 32, SPTORAN 5 and
        ' SPTTUTAR 12.5 sets TOP_32 = 5 and TOP_2 = 12.5, which become SPTORAN2 and SPTTUTAR2.
        ' Rows with other codes match no Case and change nothing. If two rows share a code, the
        ' one read later replaces the earlier.
        Do While Reader.Read

            ' A NULL code is given 0 as its fallback and so matches no Case.
            Select Case IfDBNull(Reader("SPTKONU"), 0)
                Case 31
                    TOP_31 = IfDBNull(Reader("SPTORAN"), 0)
                    TOP_1 = IfDBNull(Reader("SPTTUTAR"), 0)
                Case 32
                    TOP_32 = IfDBNull(Reader("SPTORAN"), 0)
                    TOP_2 = IfDBNull(Reader("SPTTUTAR"), 0)
                Case 33
                    TOP_33 = IfDBNull(Reader("SPTORAN"), 0)
                    TOP_3 = IfDBNull(Reader("SPTTUTAR"), 0)
            End Select
        Loop
        Reader.Close()
        Reader.Dispose()

        ' The UPDATE has no WHERE clause, so every row in tmpSiparisPrint gets the same totals.
        ' This relies on the DELETE at the start having left only this order's rows. With no order
        ' lines, no rows exist and nothing is updated.
        Komutum.CommandText = "UPDATE " & tmpSiparisPrint & " SET SPTTUTAR1 = " & CommaToPoint(TOP_1) & "," & _
            "SPTTUTAR2 = " & CommaToPoint(TOP_2) & "," & _
            "SPTTUTAR3 =" & CommaToPoint(TOP_3) & " , " & _
            "SPTORAN1 = " & CommaToPoint(TOP_31) & "," & _
            "SPTORAN2 = " & CommaToPoint(TOP_32) & "," & _
            "SPTORAN3 = " & CommaToPoint(TOP_33) & "," & _
            "TOPLAMMIKTAR1 = " & CommaToPoint(TOPLAMMIKTAR) & "," & _
            "TOPLAMMIKTAR2 = " & CommaToPoint(TOPLAMMIKTAR2) & "," & _
            "TOPLAMMIKTAR3 = " & CommaToPoint(TOPLAMMIKTAR3) & "," & _
            "TOPLAMMIKTAR4 = " & CommaToPoint(TOPLAMMIKTAR4) & "," & _
            "TOPLAMMIKTAR5 = " & CommaToPoint(TOPLAMMIKTAR5) & "," & _
            "SIPFISISKONTOTOPLAM = SIPFISGENINDTOP+SIPFISKALINDYTOP"

        Komutum.ExecuteNonQuery()

        ' The command is disposed here on the successful path, because the Return below skips the
        ' cleanup under hata.
        Komutum.Dispose()

        ' The caller runs this text itself. MID is not in the INSERT column list, so the table
        ' supplies its values, and the report order follows them.
        Return "SELECT * FROM " & tmpSiparisPrint & " ORDER BY MID"

' Reached only through On Error GoTo. The reader and command may be at any stage here, so each is
' released only if it was created.
hata:
        If Not Reader Is Nothing Then
            Reader.Close()
        End If
        If Not Komutum Is Nothing Then
            Komutum.Dispose()
        End If

        ' The message shows the method name with the error number and text. After it the function
        ' returns Nothing, and tmpSiparisPrint may hold only some of the order's rows.
        MsgBox("GetRptSiparisQuery:" & Err.Number & " " & Err.Description)

    End Function
End Module
