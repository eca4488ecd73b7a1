' Sends one stock slip and its unsent lines from the local SQL Server CE store to the server
' database in a single T-SQL batch. INSERT_STKFIS_SQL reads the local header by MID and builds one
' string for the whole job: the document number, the header insert, the reference counter update
' and one insert per line. Depot and stock codes go in as command parameters, while quantities and
' prices are written into the text. The batch either commits or jumps to FAILURE and rolls back,
' and its last SELECT returns the new server reference number. The local header is marked as
' transferred only when that number is neither 0 nor -1, and RESET_SVR_SESSION restores the shared
' server session when the batch itself throws.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Xml.XPath
Imports OpenNETCF.Net
Partial Module modZendaria

    ''' <summary>
    ''' Returns the server STKFISREFNO given to the header on success, or -1 when the batch reached
    ''' FAILURE. It returns 0 when no local header matches MID or any runtime error occurs. When
    ''' bFatura is True, the two stock-card stored procedures are skipped for every line.
    ''' </summary>
    Private Function INSERT_STKFIS_SQL(ByVal MID As Long, Optional ByVal bFatura As Boolean = False, Optional ByVal FATFISEVRAKNO1 As String = "") As Long
        ' Every runtime error lands at L1, including one thrown while the server batch runs, so
        ' the caller sees 0 in that case.
        On Error GoTo L1

        Dim sSQL As String
        Dim RsCE As SqlCeDataReader
        Dim RsCE2 As SqlCeDataReader
        Dim RsCmd As SqlCeCommand
        Dim RsCmd2 As SqlCeCommand
        Dim RsCmd3 As SqlCeCommand
        Dim RsCmdSvr As SqlCommand
        Dim STKFIS As New clsSTKFIS(True)
        Dim STKHAR As New clsSTKHAR(True)
        Dim nResult As Long = 0
        Dim bSvrBatch As Boolean = False

        RsCmd3 = New SqlCeCommand
        RsCmd3.Connection = dbConnCE
        RsCmdSvr = New SqlCommand
        RsCmdSvr.Connection = dbConn

        RsCmd = New SqlCeCommand
        RsCmd.Connection = dbConnCE

        ' Only the first matching row is used. If none matches, the batch below still runs as an
        ' empty transaction and selects the initial 0 of @MAX_STKFISREFNO, so nothing is marked
        ' locally.
        RsCmd.CommandText = "SELECT * FROM tbSTKFIS  WHERE  MID=" & MID

        RsCE = RsCmd.ExecuteReader()

        Dim strFisDeposu As String
        Dim sSQL2 As String
        Dim nSatir As Integer = 0


        ' The prologue switches the server session to read uncommitted with implicit transactions.
        ' The end of the batch sets read committed and turns implicit transactions off again, so
        ' the shared connection is restored when the batch completes.
        sSQL2 = "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED " & vbNewLine
        sSQL2 = sSQL2 & "BEGIN TRANSACTION " & vbNewLine
        sSQL2 = sSQL2 & "set implicit_transactions on " & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @RESULT INT " & vbNewLine
        sSQL2 = sSQL2 & "SET @RESULT = 99 " & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @STKFTNO as INT " & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @STKFISEVRAKNO1 as VARCHAR(15) " & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @EVRNO as INT" & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @EVRONTAKI  as VARCHAR(10)" & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @EVRHANEBOY as INT " & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @EVRSIRANO as INT " & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @MAX_STKFISREFNO as INT" & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @MAX_STKFISREFNO2 as INT" & vbNewLine
        sSQL2 = sSQL2 & "SET @MAX_STKFISREFNO = 0 " & vbNewLine
        sSQL2 = sSQL2 & "SET @MAX_STKFISREFNO2 = 0 " & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @HARREFDEGER as INT " & vbNewLine

        sSQL2 = sSQL2 & "DECLARE @sDepoKod as nVARCHAR(40) " & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @sDepoKod2 as nVARCHAR(40) " & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @sStkKod as nVARCHAR(40) " & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @mStkMiktar1 as FLOAT " & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @mStkMiktar2 as FLOAT " & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @mStkMiktar3 as FLOAT " & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @mStkMiktar4 as FLOAT " & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @mStkMiktar5 as FLOAT " & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @mStkFiyat as FLOAT " & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @mStkTutar as FLOAT " & vbNewLine

        sSQL2 = sSQL2 & "DECLARE @STKGENFTIADE As INT" & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @STKGENFTTIP as INT" & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @STKGENFTDEPO as INT" & vbNewLine
        sSQL2 = sSQL2 & "DECLARE @STKGENFTOZELFIS as INT" & vbNewLine


        If RsCE.Read Then

            STKFIS = New clsSTKFIS(True)
            With STKFIS
                .STKFISREFNO = CType(RsCE!STKFISREFNO, Long)
                ' Select_Local fills the rest of the header from the local store by its reference
                ' number; if it fails, control goes straight to L1 and the function returns 0.
                If Not .Select_Local Then GoTo L1
            End With
            ' nResult holds the local reference number until the server answer replaces it; it
            ' selects the local lines further down.
            nResult = STKFIS.STKFISREFNO

            sSQL2 = sSQL2 & "-- EVRAK NO OLAYI " & vbNewLine
            sSQL2 = sSQL2 & "SET @STKFTNO = " & STKFIS.STKFISTIPI & vbNewLine

            ' If the join finds no row, the variables keep their values, so @EVRNO stays NULL, the
            ' If @EVRNO > 0 test is false and the default number is kept.
            sSQL2 = sSQL2 & "SELECT     @STKFTNO=STKFISTIP.STKFTNO, @EVRONTAKI=EVRAKNO.EVRONTAKI, @EVRNO=EVRAKNO.EVRNO, @EVRHANEBOY=EVRAKNO.EVRHANEBOY,@EVRSIRANO=EVRAKNO.EVRSIRANO " & vbNewLine
            ' UPDLOCK with HOLDLOCK keeps the counter row locked until the transaction ends, so a
            ' concurrent batch using the same hints waits instead of reading the same EVRNO.
            sSQL2 = sSQL2 & "FROM         STKFISTIP INNER JOIN  EVRAKNO WITH (UPDLOCK, HOLDLOCK) ON STKFISTIP.STKFTEVRAKNO = EVRAKNO.EVRSIRANO " & vbNewLine
            sSQL2 = sSQL2 & "WHERE     (EVRAKNO.EVRNOMODUL = 1) AND STKFISTIP.STKFTNO=@STKFTNO" & vbNewLine
            sSQL2 = sSQL2 & "ORDER BY STKFISTIP.STKFTNO" & vbNewLine

            ' Default document number, kept when the counter is missing or not positive, or too
            ' long for EVRHANEBOY.
            sSQL2 = sSQL2 & "SET @STKFISEVRAKNO1='XXX-000001'" & vbNewLine

            ' The general slip-type flags come from the master database named in sZENDARIA_MASTER and
            ' are passed to both procedures. They stay NULL if no row matches.
            sSQL2 = sSQL2 & "SELECT @STKGENFTIADE=STKGENFTIADE,@STKGENFTTIP=STKGENFTTIP,@STKGENFTDEPO=STKGENFTDEPO,@STKGENFTOZELFIS =STKGENFTOZELFIS FROM " & sZENDARIA_MASTER & "..STKGENFISTIP WHERE STKGENFTNO = @STKFTNO" & vbNewLine

            ' With manual numbering off, the server counter supplies the number and is advanced
            ' inside the transaction. Otherwise the number stored on the local header is passed as
            ' a parameter and the counter is left untouched.
            If glb_bStokFisEvrakno1ElleVerilebilsin = 0 Then
                sSQL2 = sSQL2 & "If @EVRNO > 0 BEGIN" & vbNewLine
                ' Pads the counter to EVRHANEBOY digits after the prefix. For example, prefix
                ' 'AB', width 6 and counter 42 give 'AB' + four spaces + '42', which becomes
                ' 'AB000042'. Any space inside the prefix also becomes 0. If the counter is
                ' longer than the width, the default number is kept, but the counter is still
                ' advanced.
                sSQL2 = sSQL2 & "IF @EVRHANEBOY>=LEN(@EVRNO) BEGIN" & vbNewLine
                sSQL2 = sSQL2 & vbTab & "SET @STKFISEVRAKNO1=RTRIM(@EVRONTAKI) + SPACE(@EVRHANEBOY-LEN(@EVRNO)) + CAST(@EVRNO as VARCHAR(10))" & vbNewLine
                sSQL2 = sSQL2 & vbTab & "SET @STKFISEVRAKNO1=REPLACE(@STKFISEVRAKNO1,' ','0')" & vbNewLine
                sSQL2 = sSQL2 & "END " & vbNewLine
                ' Advancing the counter in the same transaction means a rollback also undoes the
                ' increment.
                sSQL2 = sSQL2 & "UPDATE EVRAKNO SET EVRNO=@EVRNO + 1 WHERE EVRNOMODUL=1 and EVRSIRANO= @EVRSIRANO" & vbNewLine
                sSQL2 = sSQL2 & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
                sSQL2 = sSQL2 & "END " & vbNewLine
            Else
                sSQL2 = sSQL2 & "SET @STKFISEVRAKNO1 = @pSTKFISEVRAKNO1" & vbNewLine
                RsCmdSvr.Parameters.AddWithValue("@pSTKFISEVRAKNO1", STKFIS.STKFISEVRAKNO1 & "")

            End If


            sSQL2 = sSQL2 & "-- EVRAKNO" & vbNewLine
            sSQL2 = sSQL2 & "-- HARREFERANS NO" & vbNewLine


            sSQL2 = sSQL2 & "SET @MAX_STKFISREFNO = 1" & vbNewLine
            ' An aggregate SELECT always returns one row, so the 1 set just before is always
            ' overwritten. For example, if the highest STKFISREFNO is 57, this header gets 58 and
            ' a mirrored header would get 59; on an empty table they get 1 and 2.
            sSQL2 = sSQL2 & "SELECT @MAX_STKFISREFNO=ISNULL(MAX(STKFISREFNO), 0) FROM STKFIS WITH (UPDLOCK, HOLDLOCK)" & vbNewLine
            sSQL2 = sSQL2 & "SET @MAX_STKFISREFNO = @MAX_STKFISREFNO + 1" & vbNewLine
            sSQL2 = sSQL2 & "SET @MAX_STKFISREFNO2 = @MAX_STKFISREFNO + 1" & vbNewLine

            ' InsertQuery builds the header INSERT from the object's fields. The marker values set
            ' here are then found in that text and replaced by the T-SQL variables, so the row
            ' receives the server-side number and document number.
            STKFIS.STKFISREFNO = 1111999119
            STKFIS.STKFISEVRAKNO1 = "4444155519"

            sSQL = STKFIS.InsertQuery()
            sSQL = sSQL.Replace("1111999119", "@MAX_STKFISREFNO")
            ' The replace includes the quotes so that the variable is not left inside a string
            ' literal.
            sSQL = sSQL.Replace("'4444155519'", "@STKFISEVRAKNO1")
            sSQL2 = sSQL2 & sSQL & vbNewLine
            sSQL2 = sSQL2 & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine

            ' A missing HARREFNO row leaves @HARREFDEGER NULL, and the ISNULL below then counts
            ' from 0.
            sSQL2 = sSQL2 & "SELECT @HARREFDEGER=HARREFDEGER FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=1 " & vbNewLine


            ' STKFISDEPO = 1 adds a mirrored header. Main and counter depots are swapped, and the
            ' entry/exit flag is reversed (other flag values are kept). The mirror takes
            ' @MAX_STKFISREFNO2 and points back to the first header through STKFISREFNO2.
            If STKFIS.STKFISDEPO = 1 Then
                strFisDeposu = STKFIS.STKFISANADEPO
                STKFIS.STKFISANADEPO = STKFIS.STKFISKARDEPO
                STKFIS.STKFISKARDEPO = strFisDeposu
                If STKFIS.STKFISGCFLAG = typGirisCikisFlag.Giris Then
                    STKFIS.STKFISGCFLAG = typGirisCikisFlag.Cikis
                ElseIf STKFIS.STKFISGCFLAG = typGirisCikisFlag.Cikis Then
                    STKFIS.STKFISGCFLAG = typGirisCikisFlag.Giris
                End If

                STKFIS.STKFISREFNO = 1111999129
                STKFIS.STKFISREFNO2 = 1111999119
                STKFIS.STKFISEVRAKNO1 = "4444155519"

                ' The same STKFIS object is reused, so every field not changed above is copied
                ' from the first header.
                sSQL = STKFIS.InsertQuery()
                sSQL = sSQL.Replace("1111999129", "@MAX_STKFISREFNO2")
                sSQL = sSQL.Replace("1111999119", "@MAX_STKFISREFNO")
                sSQL = sSQL.Replace("'4444155519'", "@STKFISEVRAKNO1")
                sSQL2 = sSQL2 & sSQL & vbNewLine
                sSQL2 = sSQL2 & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine

                ' This runs after the mirror insert, so each header of the pair refers to the
                ' other.
                sSQL2 = sSQL2 & "UPDATE STKFIS SET STKFISREFNO2 = @MAX_STKFISREFNO2 WHERE STKFISREFNO = @MAX_STKFISREFNO" & vbNewLine
                sSQL2 = sSQL2 & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine


                sSQL2 = sSQL2 & "SET @HARREFDEGER = ISNULL(@HARREFDEGER,0)+1 " & vbNewLine


            End If
            ' The counter moves once per header: for example 10 becomes 11 for a single header, or
            ' 12 when the mirror was added by the extra step above.
            sSQL2 = sSQL2 & "SET @HARREFDEGER = ISNULL(@HARREFDEGER,0)+1 " & vbNewLine
            ' Replacing the row by delete and insert also creates it when it did not exist.
            sSQL2 = sSQL2 & "DELETE FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=1  " & vbNewLine
            sSQL2 = sSQL2 & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
            sSQL2 = sSQL2 & "INSERT INTO HARREFNO (HARREFMODUL,HARREFKONU,HARREFDEGER) VALUES(1,1,@HARREFDEGER) " & vbNewLine
            sSQL2 = sSQL2 & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine

            ' STKHAR Bloğu
            RsCmd2 = New SqlCeCommand
            RsCmd2.Connection = dbConnCE

            ' Only lines that are not yet flagged as sent and that carry the local header's
            ' reference number are copied.
            RsCmd2.CommandText = "SELECT * FROM tbSTKHAR  WHERE bTransfer=0 AND STKHARREFNO=" & nResult

            RsCE2 = RsCmd2.ExecuteReader()

            While RsCE2.Read

                ' nSatir numbers the lines from 1 and gives each line its own parameter names,
                ' because all lines share the one server command. The third line, for example,
                ' uses @pAnaDepo3, @pKarDepo3 and @pStkKod3.
                nSatir = nSatir + 1
                STKHAR = New clsSTKHAR(True)
                With STKHAR
                    .STKHARREFNO = CType(RsCE2!STKHARREFNO, Long)
                    .STKHARTAR = CType(RsCE2!STKHARTAR, Date)
                    .STKHARTIPI = CType(RsCE2!STKHARTIPI, Long)
                    .STKHARGCFLAG = CType(RsCE2!STKHARGCFLAG, Long)
                    .STKHARKAYONC = CType(RsCE2!STKHARKAYONC, Long)
                    .STKHARDEPO = CType(RsCE2!STKHARDEPO, Long)
                    .STKHAROZELFIS = CType(RsCE2!STKHAROZELFIS, Long)
                    .STKHARIADE = CType(RsCE2!STKHARIADE, Long)
                    .STKHARKAYNAK = CType(RsCE2!STKHARKAYNAK, Long)
                    .STKHARCARKOD = CType(RsCE2!STKHARCARKOD, String)
                    .STKHARREFNO2 = CType(RsCE2!STKHARREFNO2, Long)
                    .STKHARSTKCINS = CType(RsCE2!STKHARSTKCINS, String)
                    .STKHARSTKBRM = CType(RsCE2!STKHARSTKBRM, String)
                    .STKHARBARKOD = CType(RsCE2!STKHARBARKOD, String)
                    .STKHAROZDESKOD = CType(RsCE2!STKHAROZDESKOD, String)
                    .STKHARBENZERKOD = CType(RsCE2!STKHARBENZERKOD, String)
                    .STKHARANADEPO = CType(RsCE2!STKHARANADEPO, String)
                    .STKHARKARDEPO = CType(RsCE2!STKHARKARDEPO, String)

                    .STKHARSTKKOD = CType(RsCE2!STKHARSTKKOD, String)
                    .STKHARMIKTAR = CType(RsCE2!STKHARMIKTAR, Double)
                    .STKHARMIKTAR2 = CType(RsCE2!STKHARMIKTAR2, Double)
                    .STKHARMIKTAR3 = CType(RsCE2!STKHARMIKTAR3, Double)
                    .STKHARMIKTAR4 = CType(RsCE2!STKHARMIKTAR4, Double)
                    .STKHARMIKTAR5 = CType(RsCE2!STKHARMIKTAR5, Double)
                    .STKHARFIYAT = CType(RsCE2!STKHARFIYAT, Double)
                    .STKHARTUTAR = CType(RsCE2!STKHARTUTAR, Double)

                    sSQL2 = sSQL2 & vbNewLine
                    ' The shared T-SQL variables are overwritten for each line just before that
                    ' line's stored procedure calls, which read them.
                    sSQL2 = sSQL2 & "SET @sDepoKod = @pAnaDepo" & nSatir & vbNewLine
                    sSQL2 = sSQL2 & "SET @sDepoKod2 = @pKarDepo" & nSatir & vbNewLine
                    sSQL2 = sSQL2 & "SET @sStkKod = @pStkKod" & nSatir & vbNewLine
                    ' Appending an empty string hands the parameter a String value.
                    RsCmdSvr.Parameters.AddWithValue("@pAnaDepo" & nSatir, RsCE2!STKHARANADEPO & "")
                    RsCmdSvr.Parameters.AddWithValue("@pKarDepo" & nSatir, RsCE2!STKHARKARDEPO & "")
                    RsCmdSvr.Parameters.AddWithValue("@pStkKod" & nSatir, RsCE2!STKHARSTKKOD & "")
                    ' Numeric values are written into the batch text through CommaToPoint rather
                    ' than sent as parameters.
                    sSQL2 = sSQL2 & "SET @mStkMiktar1 = " & CommaToPoint(RsCE2!STKHARMIKTAR) & vbNewLine
                    sSQL2 = sSQL2 & "SET @mStkMiktar2 = " & CommaToPoint(RsCE2!STKHARMIKTAR2) & vbNewLine
                    sSQL2 = sSQL2 & "SET @mStkMiktar3 = " & CommaToPoint(RsCE2!STKHARMIKTAR3) & vbNewLine
                    sSQL2 = sSQL2 & "SET @mStkMiktar4 = " & CommaToPoint(RsCE2!STKHARMIKTAR4) & vbNewLine
                    sSQL2 = sSQL2 & "SET @mStkMiktar5 = " & CommaToPoint(RsCE2!STKHARMIKTAR5) & vbNewLine
                    sSQL2 = sSQL2 & "SET @mStkFiyat = " & CommaToPoint(RsCE2!STKHARFIYAT) & vbNewLine
                    sSQL2 = sSQL2 & "SET @mStkTutar = " & CommaToPoint(RsCE2!STKHARTUTAR) & vbNewLine
                    sSQL2 = sSQL2 & vbNewLine

                    .STKHARDOVKOD = CType(RsCE2!STKHARDOVKOD, String)
                    .STKHARDOVTUR = CType(RsCE2!STKHARDOVTUR, String)
                    .STKHARDOVTUTAR = CType(RsCE2!STKHARDOVTUTAR, Double)
                    .STKHARACIKLAMA = CType(RsCE2!STKHARACIKLAMA, String)
                    .STKHARKDVYUZ = CType(RsCE2!STKHARKDVYUZ, Double)
                    .STKHARISKYUZ1 = CType(RsCE2!STKHARISKYUZ1, Double)
                    .STKHARISKYUZ2 = CType(RsCE2!STKHARISKYUZ2, Double)
                    .STKHARISKYTUT1 = CType(RsCE2!STKHARISKYTUT1, Double)
                    .STKHARISKYTUT2 = CType(RsCE2!STKHARISKYTUT2, Double)
                    .STKHARTOPLAMIND = CType(RsCE2!STKHARTOPLAMIND, Double)
                    .STKHARKDVMATRAH = CType(RsCE2!STKHARKDVMATRAH, Double)
                    .STKHARKDVTUTAR = CType(RsCE2!STKHARKDVTUTAR, Double)
                    .STKHARTOPLAMTUT = CType(RsCE2!STKHARTOPLAMTUT, Double)
                    .STKHARVADETAR = CType(RsCE2!STKHARVADETAR, Date)
                    .STKHARPARTINO = CType(RsCE2!STKHARPARTINO, String)
                    .STKHARMASMER = CType(RsCE2!STKHARMASMER, String)
                    .STKHARSERINO1 = CType(RsCE2!STKHARSERINO1, String)
                    .STKHARSERINO2 = CType(RsCE2!STKHARSERINO2, String)
                    .STKHARRB1 = CType(RsCE2!STKHARRB1, Long)
                    .STKHARRB2 = CType(RsCE2!STKHARRB2, Long)
                    .STKHARRB3 = CType(RsCE2!STKHARRB3, Long)
                    .STKHARRB4 = CType(RsCE2!STKHARRB4, Long)
                    .STKHARRB5 = CType(RsCE2!STKHARRB5, Long)
                    .STKHARFIYTIP = CType(RsCE2!STKHARFIYTIP, String)
                    .STKHARSIRANO = CType(RsCE2!STKHARSIRANO, Long)
                    .STKHARTOPLAMMAS = CType(RsCE2!STKHARTOPLAMMAS, Double)
                    .STKHARNETTUTAR = CType(RsCE2!STKHARNETTUTAR, Double)
                    .STKHARNETFIYAT = CType(RsCE2!STKHARNETFIYAT, Double)
                    .STKHARMALIYET = CType(RsCE2!STKHARMALIYET, Double)
                    .STKHAROTVMATRAH = CType(RsCE2!STKHAROTVMATRAH, Double)
                    .STKHAROTVORAN = CType(RsCE2!STKHAROTVORAN, Double)
                    .STKHAROTVFIYAT = CType(RsCE2!STKHAROTVFIYAT, Double)
                    .STKHARTOPOTV = CType(RsCE2!STKHARTOPOTV, Double)
                    .STKHAROTVTUTAR = CType(RsCE2!STKHAROTVTUTAR, Double)
                    .STKHARDOVFIYAT = CType(RsCE2!STKHARDOVFIYAT, Double)
                    .STKHAREBTEN = CType(RsCE2!STKHAREBTEN, Double)
                    .STKHAREBTBOY = CType(RsCE2!STKHAREBTBOY, Double)
                    .STKHAREBTYUK = CType(RsCE2!STKHAREBTYUK, Double)
                    .STKHAREBTHCM = CType(RsCE2!STKHAREBTHCM, Double)
                    .STKHAREBTAGR = CType(RsCE2!STKHAREBTAGR, Double)
                    .STKHAROZKOD = CType(RsCE2!STKHAROZKOD, String)

                    .bTransfer = CType(RsCE2!bTransfer, Long)
                End With

                ' Every line takes the new header number through the same marker replacement.
                STKHAR.STKHARREFNO = 9998881119
                sSQL = STKHAR.InsertQuery()
                sSQL = sSQL.Replace("9998881119", "@MAX_STKFISREFNO")

                sSQL2 = sSQL2 & sSQL & vbNewLine
                sSQL2 = sSQL2 & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
                ' The stock card and depot stored procedures run only when bFatura is False. Both
                ' receive the general slip-type flags, which may be NULL if STKGENFISTIP had no
                ' match.
                If Not bFatura Then
                    'SP ile Stok Kartı'na yaz metodu
                    sSQL2 = sSQL2 & "EXECUTE dbo.spSaveStokKartStokFis @STKFTNO, @sStkKod, @mStkMiktar1, @mStkMiktar2, @mStkMiktar3, @mStkMiktar4, @mStkMiktar5, @mStkFiyat,@STKGENFTIADE,@STKGENFTTIP,@STKGENFTDEPO,@STKGENFTOZELFIS " & vbNewLine
                    sSQL2 = sSQL2 & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
                    'SP ile Depo'ya yaz metodu
                    sSQL2 = sSQL2 & "EXECUTE dbo.spSaveDepoStokKartStokFis @STKFTNO, @mStkMiktar1, @mStkMiktar2, @mStkMiktar3, @mStkMiktar4, @mStkMiktar5, @mStkFiyat, @sStkKod, @sDepoKod, @sDepoKod2,@STKGENFTIADE,@STKGENFTTIP,@STKGENFTDEPO,@STKGENFTOZELFIS" & vbNewLine
                    sSQL2 = sSQL2 & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
                    sSQL2 = sSQL2 & vbNewLine
                End If


                ' STKHARDEPO = 1 adds a mirror line under the mirrored header, with the main and
                ' counter depots swapped. The in/out flag is flipped only for 1 and 2; any other
                ' value keeps what was loaded above, since the same object is reused.
                If STKHAR.STKHARDEPO = 1 Then
                    'CO INTER
                    With STKHAR
                        .STKHARREFNO = CType(RsCE2!STKHARREFNO, Long)
                        .STKHARTAR = CType(RsCE2!STKHARTAR, Date)
                        .STKHARTIPI = CType(RsCE2!STKHARTIPI, Long)
                        If RsCE2!STKHARGCFLAG = 1 Then
                            .STKHARGCFLAG = 2
                        ElseIf RsCE2!STKHARGCFLAG = 2 Then
                            .STKHARGCFLAG = 1
                        End If
                        .STKHARKAYONC = CType(RsCE2!STKHARKAYONC, Long)
                        .STKHARDEPO = CType(RsCE2!STKHARDEPO, Long)
                        .STKHAROZELFIS = CType(RsCE2!STKHAROZELFIS, Long)
                        .STKHARIADE = CType(RsCE2!STKHARIADE, Long)
                        .STKHARKAYNAK = CType(RsCE2!STKHARKAYNAK, Long)
                        .STKHARCARKOD = CType(RsCE2!STKHARCARKOD, String)
                        .STKHARREFNO2 = CType(RsCE2!STKHARREFNO2, Long)
                        .STKHARSTKCINS = CType(RsCE2!STKHARSTKCINS, String)
                        .STKHARSTKBRM = CType(RsCE2!STKHARSTKBRM, String)
                        .STKHARBARKOD = CType(RsCE2!STKHARBARKOD, String)
                        .STKHAROZDESKOD = CType(RsCE2!STKHAROZDESKOD, String)
                        .STKHARBENZERKOD = CType(RsCE2!STKHARBENZERKOD, String)

                        .STKHARANADEPO = CType(RsCE2!STKHARKARDEPO, String)
                        .STKHARKARDEPO = CType(RsCE2!STKHARANADEPO, String)

                        .STKHARSTKKOD = CType(RsCE2!STKHARSTKKOD, String)
                        .STKHARMIKTAR = CType(RsCE2!STKHARMIKTAR, Double)
                        .STKHARMIKTAR2 = CType(RsCE2!STKHARMIKTAR2, Double)
                        .STKHARMIKTAR3 = CType(RsCE2!STKHARMIKTAR3, Double)
                        .STKHARMIKTAR4 = CType(RsCE2!STKHARMIKTAR4, Double)
                        .STKHARMIKTAR5 = CType(RsCE2!STKHARMIKTAR5, Double)
                        .STKHARFIYAT = CType(RsCE2!STKHARFIYAT, Double)
                        .STKHARTUTAR = CType(RsCE2!STKHARTUTAR, Double)

                        ' The parameters are reused with the same nSatir, so no new names are
                        ' added for the mirror line.
                        sSQL2 = sSQL2 & vbNewLine
                        sSQL2 = sSQL2 & "SET @sDepoKod = @pAnaDepo" & nSatir & vbNewLine
                        sSQL2 = sSQL2 & "SET @sDepoKod2 = @pKarDepo" & nSatir & vbNewLine
                        sSQL2 = sSQL2 & "SET @sStkKod = @pStkKod" & nSatir & vbNewLine
                        sSQL2 = sSQL2 & "SET @mStkMiktar1 = " & CommaToPoint(RsCE2!STKHARMIKTAR) & vbNewLine
                        sSQL2 = sSQL2 & "SET @mStkMiktar2 = " & CommaToPoint(RsCE2!STKHARMIKTAR2) & vbNewLine
                        sSQL2 = sSQL2 & "SET @mStkMiktar3 = " & CommaToPoint(RsCE2!STKHARMIKTAR3) & vbNewLine
                        sSQL2 = sSQL2 & "SET @mStkMiktar4 = " & CommaToPoint(RsCE2!STKHARMIKTAR4) & vbNewLine
                        sSQL2 = sSQL2 & "SET @mStkMiktar5 = " & CommaToPoint(RsCE2!STKHARMIKTAR5) & vbNewLine
                        sSQL2 = sSQL2 & "SET @mStkFiyat = " & CommaToPoint(RsCE2!STKHARFIYAT) & vbNewLine
                        sSQL2 = sSQL2 & "SET @mStkTutar = " & CommaToPoint(RsCE2!STKHARTUTAR) & vbNewLine
                        sSQL2 = sSQL2 & vbNewLine

                        .STKHARDOVKOD = CType(RsCE2!STKHARDOVKOD, String)
                        .STKHARDOVTUR = CType(RsCE2!STKHARDOVTUR, String)
                        .STKHARDOVTUTAR = CType(RsCE2!STKHARDOVTUTAR, Double)
                        .STKHARACIKLAMA = CType(RsCE2!STKHARACIKLAMA, String)
                        .STKHARKDVYUZ = CType(RsCE2!STKHARKDVYUZ, Double)
                        .STKHARISKYUZ1 = CType(RsCE2!STKHARISKYUZ1, Double)
                        .STKHARISKYUZ2 = CType(RsCE2!STKHARISKYUZ2, Double)
                        .STKHARISKYTUT1 = CType(RsCE2!STKHARISKYTUT1, Double)
                        .STKHARISKYTUT2 = CType(RsCE2!STKHARISKYTUT2, Double)
                        .STKHARTOPLAMIND = CType(RsCE2!STKHARTOPLAMIND, Double)
                        .STKHARKDVMATRAH = CType(RsCE2!STKHARKDVMATRAH, Double)
                        .STKHARKDVTUTAR = CType(RsCE2!STKHARKDVTUTAR, Double)
                        .STKHARTOPLAMTUT = CType(RsCE2!STKHARTOPLAMTUT, Double)
                        .STKHARVADETAR = CType(RsCE2!STKHARVADETAR, Date)
                        .STKHARPARTINO = CType(RsCE2!STKHARPARTINO, String)
                        .STKHARMASMER = CType(RsCE2!STKHARMASMER, String)
                        .STKHARSERINO1 = CType(RsCE2!STKHARSERINO1, String)
                        .STKHARSERINO2 = CType(RsCE2!STKHARSERINO2, String)
                        .STKHARRB1 = CType(RsCE2!STKHARRB1, Long)
                        .STKHARRB2 = CType(RsCE2!STKHARRB2, Long)
                        .STKHARRB3 = CType(RsCE2!STKHARRB3, Long)
                        .STKHARRB4 = CType(RsCE2!STKHARRB4, Long)
                        .STKHARRB5 = CType(RsCE2!STKHARRB5, Long)
                        .STKHARFIYTIP = CType(RsCE2!STKHARFIYTIP, String)
                        .STKHARSIRANO = CType(RsCE2!STKHARSIRANO, Long)
                        .STKHARTOPLAMMAS = CType(RsCE2!STKHARTOPLAMMAS, Double)
                        .STKHARNETTUTAR = CType(RsCE2!STKHARNETTUTAR, Double)
                        .STKHARNETFIYAT = CType(RsCE2!STKHARNETFIYAT, Double)
                        .STKHARMALIYET = CType(RsCE2!STKHARMALIYET, Double)
                        .STKHAROTVMATRAH = CType(RsCE2!STKHAROTVMATRAH, Double)
                        .STKHAROTVORAN = CType(RsCE2!STKHAROTVORAN, Double)
                        .STKHAROTVFIYAT = CType(RsCE2!STKHAROTVFIYAT, Double)
                        .STKHARTOPOTV = CType(RsCE2!STKHARTOPOTV, Double)
                        .STKHAROTVTUTAR = CType(RsCE2!STKHAROTVTUTAR, Double)
                        .STKHARDOVFIYAT = CType(RsCE2!STKHARDOVFIYAT, Double)
                        .STKHAREBTEN = CType(RsCE2!STKHAREBTEN, Double)
                        .STKHAREBTBOY = CType(RsCE2!STKHAREBTBOY, Double)
                        .STKHAREBTYUK = CType(RsCE2!STKHAREBTYUK, Double)
                        .STKHAREBTHCM = CType(RsCE2!STKHAREBTHCM, Double)
                        .STKHAREBTAGR = CType(RsCE2!STKHAREBTAGR, Double)

                        .bTransfer = CType(RsCE2!bTransfer, Long)
                    End With


                    ' The mirror line gets the mirror header number, and STKHARREFNO2 gets the
                    ' first header number. The two markers differ, so replacing one leaves the
                    ' other intact.
                    STKHAR.STKHARREFNO = 9998881129
                    STKHAR.STKHARREFNO2 = 9998881139

                    sSQL = STKHAR.InsertQuery()
                    sSQL = sSQL.Replace("9998881139", "@MAX_STKFISREFNO")
                    sSQL = sSQL.Replace("9998881129", "@MAX_STKFISREFNO2")
                    sSQL2 = sSQL2 & sSQL & vbNewLine
                    sSQL2 = sSQL2 & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine

                    ' This points every line already inserted under the first header at the mirror
                    ' header. It runs once per mirrored line and writes the same value each time.
                    sSQL2 = sSQL2 & "UPDATE STKHAR SET STKHARREFNO2 = @MAX_STKFISREFNO2 WHERE STKHARREFNO = @MAX_STKFISREFNO" & vbNewLine
                    sSQL2 = sSQL2 & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine

                End If


            End While
            RsCE2.Close()
            RsCE2.Dispose()

            RsCmd2.Dispose()


        End If

        RsCE.Close()
        RsCE.Dispose()
        RsCmd.Dispose()

        ' IF 1 = 1 is always true, so normal flow commits and sets @RESULT to 0. The ELSE block is
        ' entered only through GOTO FAILURE, which rolls back and sets @MAX_STKFISREFNO to -1.
        sSQL2 = sSQL2 & "IF 1 =1 " & vbNewLine
        sSQL2 = sSQL2 & "BEGIN" & vbNewLine
        sSQL2 = sSQL2 & "IF @@TRANCOUNT > 0 COMMIT TRAN " & vbNewLine
        sSQL2 = sSQL2 & "-- Return 0 to the calling program to indicate success. " & vbNewLine
        sSQL2 = sSQL2 & "--PRINT N'The job candidate has been deleted.'; " & vbNewLine
        sSQL2 = sSQL2 & "SET @RESULT = 0; " & vbNewLine
        sSQL2 = sSQL2 & "END; " & vbNewLine
        sSQL2 = sSQL2 & "Else " & vbNewLine
        sSQL2 = sSQL2 & "BEGIN" & vbNewLine
        sSQL2 = sSQL2 & "FAILURE: " & vbNewLine
        sSQL2 = sSQL2 & "IF @@TRANCOUNT > 0 ROLLBACK TRAN " & vbNewLine
        sSQL2 = sSQL2 & "-- Return 99 to the calling program to indicate failure. " & vbNewLine
        sSQL2 = sSQL2 & "--PRINT N'An error occurred deleting the candidate information.'; " & vbNewLine
        sSQL2 = sSQL2 & "SET @MAX_STKFISREFNO = -1; " & vbNewLine
        sSQL2 = sSQL2 & "SET @RESULT = 99; " & vbNewLine
        sSQL2 = sSQL2 & "End " & vbNewLine

        ' This runs after either branch, so the prologue settings are undone and the final SELECT
        ' returns either the new number or -1.
        sSQL2 = sSQL2 & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbNewLine
        sSQL2 = sSQL2 & "set implicit_transactions off" & vbNewLine
        sSQL2 = sSQL2 & "SELECT @MAX_STKFISREFNO" & vbNewLine


        RsCmdSvr.CommandText = sSQL2
        ' The timeout is in seconds, because the whole slip with all its lines runs as one
        ' command.
        RsCmdSvr.CommandTimeout = 900
        ' bSvrBatch marks the span in which the server batch runs, so L1 resets the server session
        ' only for errors raised there.
        bSvrBatch = True
        ' IfDBNull is given 0 as the fallback for the scalar result.
        Dim nLastKey As Long = CLng(IfDBNull(RsCmdSvr.ExecuteScalar(), 0))
        bSvrBatch = False
        nResult = nLastKey

        '0=Hata ,-1= TEKRAR DENEMELİ - 0<Kayıt var
        If nResult <> 0 And nResult <> -1 Then
            RsCmd3 = New SqlCeCommand
            RsCmd3.Connection = dbConnCE
            ' Only the local header is flagged here; its lines keep their own bTransfer values.
            RsCmd3.CommandText = "UPDATE tbSTKFIS SET bTransfer =1 WHERE MID=" & MID
            RsCmd3.ExecuteNonQuery()
            RsCmd3.Dispose()
        End If

        INSERT_STKFIS_SQL = nResult

        Exit Function


L1:

        ' Readers are closed here because the error may come before their normal close; either may
        ' still be Nothing if the error came early.
        If Not RsCE Is Nothing Then
            RsCE.Close()
            RsCE.Dispose()
        End If

        If Not RsCE2 Is Nothing Then
            RsCE2.Close()
            RsCE2.Dispose()
        End If
        nResult = 0
        ' Only an error during the server batch can leave the session with an open transaction or
        ' the prologue settings.
        If bSvrBatch Then RESET_SVR_SESSION()
        MsgBox("Hata(INSERT_STKFIS_SQL):" & Err.Number & "-" & Err.Description)
        ' Both an error raised by the runtime and a failed Select_Local end here, returning 0
        ' after the message.
        INSERT_STKFIS_SQL = nResult

    End Function

    ' Rolls back any open server transaction and restores the session settings after an
    ' interrupted batch.
    Private Sub RESET_SVR_SESSION()
        ' Any error here is ignored, so the handler still goes on to show its message and return
        ' 0.
        Try
            ' The rollback is conditional because the batch may already have committed or rolled
            ' back before it threw.
            Dim cmd As New SqlCommand("IF @@TRANCOUNT > 0 ROLLBACK TRAN" & vbNewLine & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbNewLine & "set implicit_transactions off", dbConn)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch
        End Try
    End Sub


End Module
