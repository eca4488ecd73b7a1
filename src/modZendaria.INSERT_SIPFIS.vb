' Copies one order from the local SQL Server Compact database to the server database as a single
' T-SQL batch that runs in one transaction. The batch covers the order's header, its lines with a
' positive quantity, and its totals. Each local row is loaded into a clsSIPFIS, clsSIPHAR or
' clsSIPFISTOPLAM object. The SQL from its InsertQuery is then patched by swapping marker values
' for batch variables, so the server assigns the reference number, the document number and the
' tracking numbers. Each write is followed by an @@ERROR check that jumps to the rollback label.
' The new server reference number is returned, and only then is the local header marked as
' transferred.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Module modZendaria

    ''' <summary>
    ''' MID selects the local tbSIPFIS row. The result is the new server SIPFISREFNO, or 0 when no
    ''' header is found, the batch fails or an error is caught.
    ''' </summary>
    Private Function INSERT_SIPFIS(ByVal MID As Long) As Long

        ' Any runtime error, and each failed Select_Local below, lands at hata, which closes open
        ' readers, reports the error and returns 0.
        On Error GoTo hata

        Dim cmd As New SqlCeCommand
        Dim cmd2 As New SqlCeCommand
        Dim cmd3 As New SqlCeCommand
        Dim cmdSQL As New SqlCommand
        Dim clsSF As New clsSIPFIS(True)
        Dim clsSH As New clsSIPHAR(True)
        Dim clsSHT As New clsSIPFISTOPLAM(True)
        ' Running line number given to each transferred line, starting at 1.
        Dim nSiraNo As Long = 0
        Dim SQL_Text As String = ""
        ' Count of untransferred local lines with zero quantity; these lines are never sent.
        Dim nSifirMiktarliSatir As Integer = 0
        Dim SQL_Insert_Command As String = ""
        Dim strOrderBy As String
        ' Local reference number of the header. It is saved because clsSF.SIPFISREFNO is
        ' overwritten with a marker before the header INSERT is built, and the line and totals
        ' queries still need the local value.
        Dim SIPFISREFNO As Long
        Dim dr3 As SqlCeDataReader
        Dim dr2 As SqlCeDataReader
        Dim dr As SqlCeDataReader

        INSERT_SIPFIS = 0

        ' cmdSQL runs on the server connection and every other command reads the local database.
        cmdSQL.Connection = dbConn
        cmd3.Connection = dbConnCE

        'Insert işlemine girecek baş eleman başlangıç-----------------------------------------------------------------------
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT * FROM tbSIPFIS  WHERE  MID=" & MID

        dr = cmd.ExecuteReader()

        ' The batch opens a transaction with implicit transactions on, so the header, lines,
        ' counters and totals are committed or rolled back together. Both settings are set back at
        ' the end of the batch because they stay on the connection.
        SQL_Text = "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED " & vbNewLine
        SQL_Text += "BEGIN TRANSACTION " & vbNewLine
        SQL_Text += "set implicit_transactions on " & vbNewLine
        SQL_Text += "DECLARE @RESULT INT " & vbNewLine
        ' @RESULT starts at 99 and becomes 0 only on the commit path.
        SQL_Text += "SET @RESULT = 99 " & vbNewLine
        SQL_Text += "DECLARE @SIPFTNO as INT " & vbNewLine
        SQL_Text += "DECLARE @SIPFISEVRAKNO1 as VARCHAR(15) " & vbNewLine
        SQL_Text += "DECLARE @EVRNO as INT" & vbNewLine
        SQL_Text += "DECLARE @EVRONTAKI  as VARCHAR(10)" & vbNewLine
        SQL_Text += "DECLARE @EVRHANEBOY as INT " & vbNewLine
        SQL_Text += "DECLARE @EVRSIRANO as INT " & vbNewLine
        SQL_Text += "DECLARE @MAX_SIPFISREFNO as INT" & vbNewLine
        SQL_Text += "DECLARE @HARREFDEGER as INT " & vbNewLine
        SQL_Text += "--SIPARIS TAKIP NO için LAZIM" & vbNewLine
        SQL_Text += "DECLARE @SIPHAREVRSIRANO as INT" & vbNewLine
        SQL_Text += "DECLARE @SIPHAREVRAKNO as INT" & vbNewLine
        SQL_Text += "DECLARE @SIPHAREVRHANEBOY as INT" & vbNewLine
        SQL_Text += "DECLARE @SIPHAREVRONTAKI as VARCHAR(10)" & vbNewLine
        SQL_Text += "DECLARE @SIPHARTAKIPNO as VARCHAR(15)" & vbNewLine
        SQL_Text += "DECLARE @SIPHARMIKTAR as FLOAT" & vbNewLine
        SQL_Text += "DECLARE @SIPHARTESMIKTAR as FLOAT" & vbNewLine
        SQL_Text += "DECLARE @SIPHARTESMIKTAR2 as FLOAT" & vbNewLine
        SQL_Text += "DECLARE @SIPHARTESMIKTAR3 as FLOAT" & vbNewLine
        SQL_Text += "DECLARE @SIPHARTESMIKTAR4 as FLOAT" & vbNewLine
        SQL_Text += "DECLARE @SIPHARTESMIKTAR5 as FLOAT" & vbNewLine
        SQL_Text += "DECLARE @SIPHARKALMIKTAR as FLOAT" & vbNewLine
        SQL_Text += "DECLARE @SIPHARKALMIKTAR2 as FLOAT" & vbNewLine
        SQL_Text += "DECLARE @SIPHARKALMIKTAR3 as FLOAT" & vbNewLine
        SQL_Text += "DECLARE @SIPHARKALMIKTAR4 as FLOAT" & vbNewLine
        SQL_Text += "DECLARE @SIPHARKALMIKTAR5 as FLOAT" & vbNewLine
        SQL_Text += "DECLARE @SIPHARTESFLAG as INT" & vbNewLine
        SQL_Text += "DECLARE @SIPHARTESSONTAR as DATETIME" & vbNewLine
        SQL_Text += "DECLARE @SIPFISTESLIMFLAG as INT" & vbNewLine
        SQL_Text += "DECLARE @SIPFISREFNO as INT" & vbNewLine
        ' @SIPFISTESLIMFLAG starts at 1. It is set to 0 by a delivery line that still has quantity
        ' remaining and by the presence of any zero-quantity line.
        SQL_Text += "SET @SIPFISTESLIMFLAG = 1 " & vbNewLine
        SQL_Text += "DECLARE @TOPLAMSIPHARTESFLAG0 as INT" & vbNewLine
        SQL_Text += "SET @TOPLAMSIPHARTESFLAG0 = 0 " & vbNewLine
        '----------------------siparişin ek bilgileri----------------
        SQL_Text += "DECLARE @SIPGENFTTIP as INT " & vbNewLine
        SQL_Text += "DECLARE @SIPGENFTACKAPA as INT " & vbNewLine
        SQL_Text += "DECLARE @DEPOKOD as VARCHAR(40) " & vbNewLine
        SQL_Text += "DECLARE @STOKKOD as VARCHAR(40) " & vbNewLine
        '----------------------------------------------------------------


        If dr.Read() Then
            ' The header is reloaded through Select_Local using the reference number read from the
            ' MID row.
            clsSF = New clsSIPFIS(True)
            With clsSF
                .SIPFISREFNO = dr!SIPFISREFNO
                If Not .Select_Local(0) Then
                    GoTo hata
                End If
            End With
            SIPFISREFNO = clsSF.SIPFISREFNO

            'Siparis Fisi Ek bilgileri Baslangic
            SQL_Text += " SELECT     @SIPGENFTTIP = [SIPGENFTTIP], @SIPGENFTACKAPA = [SIPGENFTACKAPA] " & vbNewLine
            ' The order type's extra settings come from the master database named by sZENDARIA_MASTER.
            ' They are read once and reused for every line's reservation.
            SQL_Text += " FROM " & sZENDARIA_MASTER & "..[SIPGENFISTIP] WITH (NOLOCK) WHERE [SIPGENFTNO] = " & clsSF.SIPFISTIPI & vbNewLine
            'Siparis Fisi Ek bilgileri Sonu

            'EVRAK_NO---------------------------baslangic----------------------------------
            SQL_Text += "-- EVRAK NO OLAYI " & vbNewLine
            ' The order type number is inserted as an unquoted numeric literal, both here and in
            ' the master lookup above.
            SQL_Text += "SET @SIPFTNO = " & clsSF.SIPFISTIPI & vbNewLine

            ' When the setting is 0, the document number comes from the module 17 EVRAKNO counter
            ' that the order type points to. Otherwise the number typed locally is used, with its
            ' single quotes doubled for the literal.
            If glb_bSiparisEvrakno1ElleVerilebilsin = 0 Then
                SQL_Text += "SELECT TOP 1 @EVRONTAKI=EVRAKNO.EVRONTAKI, @EVRNO=EVRAKNO.EVRNO, @EVRHANEBOY=EVRAKNO.EVRHANEBOY,@EVRSIRANO = EVRAKNO.EVRSIRANO" & vbNewLine
                ' UPDLOCK with HOLDLOCK keeps the counter row locked until the transaction ends,
                ' so two batches cannot take the same number before it is incremented.
                SQL_Text += "FROM SIPFISTIP INNER JOIN  EVRAKNO WITH (UPDLOCK, HOLDLOCK) ON SIPFISTIP.SIPFTEVRAKNO = EVRAKNO.EVRSIRANO " & vbNewLine
                SQL_Text += "WHERE (EVRAKNO.EVRNOMODUL = 17) AND SIPFISTIP.SIPFTNO=@SIPFTNO" & vbNewLine
                SQL_Text += "SET @SIPFISEVRAKNO1='XXX-000001'" & vbNewLine
                ' Zero-padding to EVRHANEBOY characters works like this: prefix 'SP', EVRNO 42 and
                ' width 6 give 'SP' plus four spaces plus '42', and the REPLACE turns that into
                ' 'SP000042'. The REPLACE also turns any space left inside the prefix into 0.
                SQL_Text += "IF @EVRHANEBOY>LEN(@EVRNO) BEGIN" & vbNewLine
                SQL_Text += vbTab & "SET @SIPFISEVRAKNO1=RTRIM(@EVRONTAKI) + SPACE(@EVRHANEBOY-LEN(@EVRNO)) + CAST(@EVRNO as VARCHAR(10))" & vbNewLine
                SQL_Text += vbTab & "SET @SIPFISEVRAKNO1=REPLACE(@SIPFISEVRAKNO1,' ','0')" & vbNewLine
                ' Without a counter row @EVRNO stays NULL and the default number is kept.
                SQL_Text += "END  ELSE IF @EVRNO IS NOT NULL BEGIN " & vbNewLine
                ' A number already as long as the width, or longer, is appended without padding.
                SQL_Text += vbTab & "SET @SIPFISEVRAKNO1=RTRIM(@EVRONTAKI) + CAST(@EVRNO as VARCHAR(10))" & vbNewLine
                SQL_Text += vbTab & "SET @SIPFISEVRAKNO1=REPLACE(@SIPFISEVRAKNO1,' ','0')" & vbNewLine
                SQL_Text += "END " & vbNewLine
                ' The counter is advanced inside the same transaction, so a rollback also gives
                ' the number back.
                SQL_Text += "UPDATE EVRAKNO SET EVRNO=@EVRNO + 1 WHERE EVRNOMODUL=17 and EVRSIRANO= @EVRSIRANO" & vbNewLine
                SQL_Text += " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
            Else
                SQL_Text += "SET @SIPFISEVRAKNO1 = '" & Replace(clsSF.SIPFISEVRAKNO1, "'", "''") & "'" & vbNewLine
            End If
            ' EVRAK_NO---------------------------SON-------------------------------------
            SQL_Text += "-- EVRAKNO" & vbNewLine
            'HARREFDEGER-------------------BASLANGIC
            SQL_Text += "-- HARREFERANS NO" & vbNewLine
            SQL_Text += "SET @MAX_SIPFISREFNO = 1" & vbNewLine
            ' MAX over the whole table always yields one row, so an empty SIPFIS gives 0 and the
            ' new reference number 1. The lock hints hold the table until commit, so concurrent
            ' batches cannot compute the same value.
            SQL_Text += "SELECT @MAX_SIPFISREFNO=ISNULL(MAX(SIPFISREFNO),0) FROM SIPFIS WITH (UPDLOCK, HOLDLOCK)" & vbNewLine
            SQL_Text += "SET @MAX_SIPFISREFNO = @MAX_SIPFISREFNO + 1" & vbNewLine
            With clsSF
                ' Marker values stand in for the server-assigned reference number and document
                ' number until the generated SQL is patched below.
                .SIPFISREFNO = 1111999111
                .SIPFISEVRAKNO1 = "4444155514"
                SQL_Insert_Command = .InsertQuery(cmdSQL)
            End With
            ' The marker must not occur anywhere else in the generated INSERT, or that text would
            ' be replaced too. The numeric marker has no quotes. The text values are parameters of
            ' cmdSQL, and the document number's parameter is swapped for the batch variable.
            SQL_Insert_Command = SQL_Insert_Command.Replace("1111999111", "@MAX_SIPFISREFNO")
            SQL_Insert_Command = SQL_Insert_Command.Replace("@pSIPFISEVRAKNO1", "@SIPFISEVRAKNO1")
            SQL_Text += SQL_Insert_Command & vbNewLine
            SQL_Text += " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine


            ' The HARREFNO row for module 17, subject 1 holds a running value that is raised by
            ' one by deleting and reinserting the row. When the row is missing, ISNULL makes the
            ' new value 1.
            SQL_Text += "SELECT @HARREFDEGER=HARREFDEGER FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=17 " & vbNewLine
            SQL_Text += "SET @HARREFDEGER = ISNULL(@HARREFDEGER,0)+1 " & vbNewLine
            SQL_Text += "DELETE FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=17  " & vbNewLine
            SQL_Text += " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
            SQL_Text += "INSERT INTO HARREFNO (HARREFMODUL,HARREFKONU,HARREFDEGER) VALUES(17,1,@HARREFDEGER) " & vbNewLine
            SQL_Text += " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
            '----------------------------------SON----------------------------------------
            If glb_bSiparisFisiniKodaGodeSirala = 1 Then
                ' Without the setting, strOrderBy stays Nothing, which concatenates as an empty
                ' string, so the lines come in the local database's own order.
                strOrderBy = " ORDER BY SIPHARSTKKOD "
            End If

            cmd2 = New SqlCeCommand
            cmd2.Connection = dbConnCE
            ' Zero-quantity lines are only counted, so that the header's delivery flag can be
            ' cleared further down.
            cmd2.CommandText = "SELECT COUNT(*) as ToplamIslenmeyenKayit FROM tbSIPHAR  WHERE bTransfer=0 AND SIPHARMIKTAR = 0 AND SIPHARREFNO=" & SIPFISREFNO
            dr2 = cmd2.ExecuteReader()
            If dr2.Read Then nSifirMiktarliSatir = IfDBNull(dr2("ToplamIslenmeyenKayit"), 0)
            dr2.Close()
            dr2.Dispose()

            cmd2.CommandText = "SELECT * FROM tbSIPHAR  WHERE bTransfer=0 AND SIPHARMIKTAR > 0 AND SIPHARREFNO=" & SIPFISREFNO & strOrderBy
            dr2 = cmd2.ExecuteReader()
            Do While dr2.Read()
                clsSH = New clsSIPHAR(True)
                With clsSH
                    ' Each line is reloaded by its local reference number and line number before
                    ' its own fields are used.
                    .SIPHARREFNO = IfDBNull(dr2!SIPHARREFNO, 0)
                    .SIPHARSIRANO = IfDBNull(dr2!SIPHARSIRANO, 0)
                    If Not .Select_Local() Then
                        GoTo hata
                    End If
                End With

                'SIPHARSIRANO-------------------BASLANGIC
                nSiraNo += 1
                ' Lines are renumbered 1, 2, 3 in reading order, so any gaps in the local
                ' numbering disappear on the server.
                clsSH.SIPHARSIRANO = nSiraNo
                'SIPHARSIRANO----------------SON-------------------
                'TAKIP NO BELIRLENIYOR-----------------------------------------------------
                SQL_Text += "SET @SIPHAREVRAKNO = 0 " & vbNewLine
                ' If the counter row is missing, these defaults remain and the tracking number
                ' comes out as '000000'.
                SQL_Text += "SET @SIPHAREVRHANEBOY = 6 " & vbNewLine
                SQL_Text += "SET @SIPHAREVRONTAKI = '' " & vbNewLine
                SQL_Text += "SET @SIPHAREVRSIRANO = 0 " & vbNewLine
                ' Incoming orders use counter 5 and outgoing orders counter 6. Any other flag
                ' leaves 0, which selects a counter row only if one exists under that number.
                If clsSF.SIPFISGCFLAG = typGirisCikisFlag.Giris Then
                    SQL_Text += "SET @SIPHAREVRSIRANO = 5  " & vbNewLine
                ElseIf clsSF.SIPFISGCFLAG = typGirisCikisFlag.Cikis Then
                    SQL_Text += "SET @SIPHAREVRSIRANO = 6  " & vbNewLine
                End If
                SQL_Text += "SELECT @SIPHAREVRAKNO=EVRNO,@SIPHAREVRHANEBOY=EVRHANEBOY,@SIPHAREVRONTAKI=EVRONTAKI FROM EVRAKNO WITH (NOLOCK) " & vbNewLine
                SQL_Text += "WHERE   (EVRNOMODUL = 17) AND (EVRSIRANO = @SIPHAREVRSIRANO) " & vbNewLine
                SQL_Text += "IF @SIPHAREVRHANEBOY>LEN(@SIPHAREVRAKNO) BEGIN " & vbNewLine
                ' Same padding as the document number. For example, prefix 'T', EVRNO 123 and
                ' width 6 give 'T000123'.
                SQL_Text += vbTab & "SET @SIPHARTAKIPNO=RTRIM(@SIPHAREVRONTAKI) + SPACE(@SIPHAREVRHANEBOY-LEN(@SIPHAREVRAKNO)) + CAST(@SIPHAREVRAKNO as VARCHAR(10)) " & vbNewLine
                SQL_Text += vbTab & "SET @SIPHARTAKIPNO=REPLACE(@SIPHARTAKIPNO,' ','0') " & vbNewLine
                SQL_Text += "END  ELSE BEGIN " & vbNewLine
                SQL_Text += vbTab & "SET @SIPHARTAKIPNO=RTRIM(@SIPHAREVRONTAKI) +CAST(@SIPHAREVRAKNO as VARCHAR(10)) " & vbNewLine
                SQL_Text += vbTab & "SET @SIPHARTAKIPNO=REPLACE(@SIPHARTAKIPNO,' ','0') " & vbNewLine
                SQL_Text += "END" & vbNewLine
                ' This counter advances once per transferred line, so each line gets its own
                ' tracking number.
                SQL_Text += "UPDATE EVRAKNO set EVRNO= @SIPHAREVRAKNO + 1 WHERE EVRNOMODUL=17 and EVRSIRANO= @SIPHAREVRSIRANO " & vbNewLine
                SQL_Text += " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
                'TAKIP NO BELIRLENIYOR-----------------------------------------------------
                With clsSH
                    ' The tracking marker is set only on lines whose SIPHARAKFLAG is 1. Other
                    ' lines keep the tracking number loaded from the local row.
                    .SIPHARREFNO = 999888111
                    .SIPHAREVRAKNO = "xxx-19999111"
                    If .SIPHARAKFLAG = 1 Then
                        .SIPHARTAKIPNO = "TAKIPxxx9888"
                    End If
                    SQL_Insert_Command = .InsertQuery()
                End With
                ' Here InsertQuery is called without a command, so text values appear as quoted
                ' literals and the text markers are replaced together with their quotes. The
                ' numeric marker has no quotes.
                SQL_Insert_Command = SQL_Insert_Command.Replace("999888111", "@MAX_SIPFISREFNO")
                SQL_Insert_Command = SQL_Insert_Command.Replace("'xxx-19999111'", "@SIPFISEVRAKNO1")
                SQL_Insert_Command = SQL_Insert_Command.Replace("'TAKIPxxx9888'", "@SIPHARTAKIPNO")
                SQL_Text += SQL_Insert_Command & vbNewLine
                SQL_Text += " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine

                ' For a header with SIPFISAKFLAG 2, each line also books its quantities against
                ' the open order line that has the same customer code and tracking number and
                ' SIPHARAKFLAG 1.
                If clsSF.SIPFISAKFLAG = 2 Then 'irsaliye durumunda
                    ' The variables are reset for each line because a SELECT that finds no row
                    ' leaves them unchanged from the previous line.
                    SQL_Text += "SET @SIPHARTESMIKTAR = 0 " & vbNewLine
                    SQL_Text += "SET @SIPHARTESMIKTAR2 = 0 " & vbNewLine
                    SQL_Text += "SET @SIPHARTESMIKTAR3 = 0 " & vbNewLine
                    SQL_Text += "SET @SIPHARTESMIKTAR4 = 0 " & vbNewLine
                    SQL_Text += "SET @SIPHARTESMIKTAR5 = 0 " & vbNewLine
                    SQL_Text += "SET @SIPHARKALMIKTAR = 0 " & vbNewLine
                    SQL_Text += "SET @SIPHARKALMIKTAR2 = 0 " & vbNewLine
                    SQL_Text += "SET @SIPHARKALMIKTAR3 = 0 " & vbNewLine
                    SQL_Text += "SET @SIPHARKALMIKTAR4 = 0 " & vbNewLine
                    SQL_Text += "SET @SIPHARKALMIKTAR5 = 0 " & vbNewLine
                    SQL_Text += "SET @SIPHARTESFLAG = 0 " & vbNewLine
                    ' Assigning 0 to a DATETIME gives 1900-01-01, and that value is written back
                    ' when the open line stays undelivered.
                    SQL_Text += "SET @SIPHARTESSONTAR =0 " & vbNewLine
                    SQL_Text += "SELECT @SIPHARMIKTAR=[SIPHARMIKTAR],@SIPHARTESMIKTAR=[SIPHARTESMIKTAR],@SIPHARTESMIKTAR2=[SIPHARTESMIKTAR2],@SIPHARTESMIKTAR3=[SIPHARTESMIKTAR3],@SIPHARTESMIKTAR4=[SIPHARTESMIKTAR4],@SIPHARTESMIKTAR5=[SIPHARTESMIKTAR5],@SIPHARKALMIKTAR=[SIPHARKALMIKTAR],@SIPHARKALMIKTAR2=[SIPHARKALMIKTAR2],@SIPHARKALMIKTAR3=[SIPHARKALMIKTAR3],@SIPHARKALMIKTAR4=[SIPHARKALMIKTAR4],@SIPHARKALMIKTAR5=[SIPHARKALMIKTAR5] FROM [SIPHAR] WITH (NOLOCK) WHERE SIPHARCARKOD = '" & Replace(clsSF.SIPFISCARKOD, "'", "''") & "' and SIPHARTAKIPNO='" & Replace(clsSH.SIPHARTAKIPNO, "'", "''") & "'  and SIPHARAKFLAG=1 " & vbNewLine
                    ' Example: remaining 10 with this line's 4 gives delivered plus 4 and
                    ' remaining 6, so the open line stays undelivered. With remaining 4, the
                    ' result is 0, which marks the line delivered and stamps the current date.
                    SQL_Text += "SET @SIPHARTESMIKTAR = @SIPHARTESMIKTAR + " & CommaToPoint(clsSH.SIPHARMIKTAR) & vbNewLine
                    SQL_Text += "SET @SIPHARKALMIKTAR = @SIPHARKALMIKTAR - " & CommaToPoint(clsSH.SIPHARMIKTAR) & vbNewLine
                    SQL_Text += "SET @SIPHARTESMIKTAR2 = @SIPHARTESMIKTAR2 + " & CommaToPoint(clsSH.SIPHARMIKTAR2) & vbNewLine
                    SQL_Text += "SET @SIPHARKALMIKTAR2 = @SIPHARKALMIKTAR2 - " & CommaToPoint(clsSH.SIPHARMIKTAR2) & vbNewLine
                    SQL_Text += "SET @SIPHARTESMIKTAR3 = @SIPHARTESMIKTAR3 + " & CommaToPoint(clsSH.SIPHARMIKTAR3) & vbNewLine
                    SQL_Text += "SET @SIPHARKALMIKTAR3 = @SIPHARKALMIKTAR3 - " & CommaToPoint(clsSH.SIPHARMIKTAR3) & vbNewLine
                    SQL_Text += "SET @SIPHARTESMIKTAR4 = @SIPHARTESMIKTAR4 + " & CommaToPoint(clsSH.SIPHARMIKTAR4) & vbNewLine
                    SQL_Text += "SET @SIPHARKALMIKTAR4 = @SIPHARKALMIKTAR4 - " & CommaToPoint(clsSH.SIPHARMIKTAR4) & vbNewLine
                    SQL_Text += "SET @SIPHARTESMIKTAR5 = @SIPHARTESMIKTAR5 + " & CommaToPoint(clsSH.SIPHARMIKTAR5) & vbNewLine
                    SQL_Text += "SET @SIPHARKALMIKTAR5 = @SIPHARKALMIKTAR5 - " & CommaToPoint(clsSH.SIPHARMIKTAR5) & vbNewLine
                    ' The ELSE covers only the next SET, so the UPDATE below runs in both cases.
                    SQL_Text += "IF @SIPHARKALMIKTAR <= 0 BEGIN " & vbNewLine
                    SQL_Text += "SET @SIPHARTESFLAG = 1 " & vbNewLine
                    SQL_Text += "SET @SIPHARTESSONTAR = GETDATE() " & vbNewLine
                    SQL_Text += "END " & vbNewLine
                    SQL_Text += "ELSE " & vbNewLine
                    SQL_Text += "SET @SIPFISTESLIMFLAG = 0" & vbNewLine
                    SQL_Text += "UPDATE SIPHAR SET SIPHARTESMIKTAR=@SIPHARTESMIKTAR, SIPHARTESMIKTAR2=@SIPHARTESMIKTAR2, SIPHARTESMIKTAR3=@SIPHARTESMIKTAR3, SIPHARTESMIKTAR4=@SIPHARTESMIKTAR4, SIPHARTESMIKTAR5=@SIPHARTESMIKTAR5, SIPHARKALMIKTAR =@SIPHARKALMIKTAR,SIPHARKALMIKTAR2=@SIPHARKALMIKTAR2,SIPHARKALMIKTAR3=@SIPHARKALMIKTAR3,SIPHARKALMIKTAR4=@SIPHARKALMIKTAR4,SIPHARKALMIKTAR5=@SIPHARKALMIKTAR5,SIPHARTESFLAG=@SIPHARTESFLAG,SIPHARTESSONTAR =@SIPHARTESSONTAR WHERE SIPHARCARKOD='" & Replace(clsSF.SIPFISCARKOD, "'", "''") & "' and SIPHARTAKIPNO='" & Replace(clsSH.SIPHARTAKIPNO, "'", "''") & "'  and SIPHARAKFLAG=1 " & vbNewLine
                    SQL_Text += " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
                    ' The open order's reference number is looked up. When none of its lines still
                    ' have SIPHARTESFLAG 0, its header is marked delivered with the current date.
                    SQL_Text += "SELECT @SIPFISREFNO =SIPHARREFNO FROM SIPHAR WITH (NOLOCK) WHERE SIPHARCARKOD='" & Replace(clsSF.SIPFISCARKOD, "'", "''") & "' and SIPHARTAKIPNO='" & Replace(clsSH.SIPHARTAKIPNO, "'", "''") & "' and SIPHARAKFLAG=1 " & vbNewLine
                    SQL_Text += "SELECT @TOPLAMSIPHARTESFLAG0 = COUNT(*) FROM SIPHAR WITH (NOLOCK) WHERE SIPHARTESFLAG = 0 AND SIPHARREFNO=@SIPFISREFNO" & vbNewLine
                    SQL_Text += "IF @TOPLAMSIPHARTESFLAG0 <= 0 BEGIN " & vbNewLine
                    SQL_Text += "UPDATE SIPFIS SET SIPFISTESLIMTAR=GETDATE(), SIPFISTESLIMFLAG = 1 WHERE SIPFISREFNO=@SIPFISREFNO" & vbNewLine
                    SQL_Text += " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
                    SQL_Text += "END" & vbNewLine
                End If
                ' @SIPHARMIKTAR is set to this line's quantity after the delivery block, which
                ' overwrote it with the open line's quantity. This order matters because the
                ' reservation procedures below read @SIPHARMIKTAR.
                SQL_Text += "SET @DEPOKOD = '" & Replace(clsSH.SIPHARDEPOKOD, "'", "''") & "'" & vbNewLine
                SQL_Text += "SET @STOKKOD = '" & Replace(clsSH.SIPHARSTKKOD, "'", "''") & "'" & vbNewLine
                SQL_Text += "SET @SIPHARMIKTAR = " & CommaToPoint(clsSH.SIPHARMIKTAR) & vbNewLine
                If clsSF.SIPFISREZERVFLAG = 1 Then 'Stok rezerve ediliyorsa
                    ' With reservation on, the line's quantity is passed to both procedures along
                    ' with the order type settings read from the master database.
                    SQL_Text += "EXECUTE dbo.spSaveDepoStokKartSiparis @SIPHARMIKTAR, @STOKKOD, @DEPOKOD,@SIPGENFTTIP,@SIPGENFTACKAPA " & vbNewLine
                    SQL_Text += " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
                    SQL_Text += "EXECUTE dbo.spSaveStokKartSiparis @STOKKOD, @SIPHARMIKTAR,@SIPGENFTTIP,@SIPGENFTACKAPA " & vbNewLine
                    SQL_Text += " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
                End If


            Loop

            dr2.Close()
            dr2.Dispose()
            cmd2.Dispose()


        End If
        ' When MID matches no header, the totals query below runs with SIPFISREFNO still 0, and
        ' @MAX_SIPFISREFNO is never assigned, so the batch returns NULL.
        dr.Close()
        dr.Dispose()
        cmd.Dispose()

        'Insert işlemine girecek baş eleman bitiş---------------------------------------------------

        If nSifirMiktarliSatir > 0 Then
            ' Any zero-quantity line counted above clears the header's delivery flag.
            SQL_Text += "SET @SIPFISTESLIMFLAG = 0" & vbNewLine
        End If

        '-------------------------------------------------------------------------------------------------------
        'siparis toplam kisim baslangic
        cmd3 = New SqlCeCommand
        cmd3.Connection = dbConnCE
        ' Totals rows are copied in SPTKONU order under the new server reference number.
        cmd3.CommandText = "SELECT SPTREFNO,SPTKONU FROM tbSIPFISTOPLAM WHERE SPTREFNO = " & SIPFISREFNO & " ORDER BY SPTKONU"
        dr3 = cmd3.ExecuteReader()
        Do While dr3.Read()
            clsSHT = New clsSIPFISTOPLAM(True)

            clsSHT.SPTREFNO = IfDBNull(dr3!SPTREFNO, 0)
            clsSHT.SPTKONU = IfDBNull(dr3!SPTKONU, 0)
            ' Each totals row is reloaded by its local reference number and subject before its
            ' INSERT is generated.
            If Not clsSHT.Select_Local() Then
                GoTo hata
            End If

            ' The marker's digits are replaced in the generated text, so they must not occur in
            ' any other totals value.
            clsSHT.SPTREFNO = 888999555664
            SQL_Insert_Command = clsSHT.InsertQuery()
            SQL_Insert_Command = SQL_Insert_Command.Replace("888999555664", "@MAX_SIPFISREFNO")
            SQL_Text += SQL_Insert_Command & vbNewLine
            SQL_Text += " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
        Loop
        dr3.Close()
        dr3.Dispose()
        cmd3.Dispose()

        ' IF 1 = 1 always takes the commit branch when execution falls through. The ELSE branch is
        ' reached only by a GOTO FAILURE jumping to its label.
        SQL_Text += "IF 1 =1 " & vbNewLine
        SQL_Text += "BEGIN" & vbNewLine
        SQL_Text += "IF @@TRANCOUNT > 0 COMMIT TRAN " & vbNewLine
        SQL_Text += "-- Return 0 to the calling program to indicate success. " & vbNewLine
        SQL_Text += "--PRINT N'The job candidate has been deleted.'; " & vbNewLine
        SQL_Text += "SET @RESULT = 0; " & vbNewLine
        SQL_Text += "END; " & vbNewLine
        SQL_Text += "Else " & vbNewLine
        SQL_Text += "BEGIN" & vbNewLine
        SQL_Text += "FAILURE: " & vbNewLine
        SQL_Text += "IF @@TRANCOUNT > 0 ROLLBACK TRAN " & vbNewLine
        SQL_Text += "-- Return 99 to the calling program to indicate failure. " & vbNewLine
        SQL_Text += "--PRINT N'An error occurred deleting the candidate information.'; " & vbNewLine
        ' After a rollback, the final SELECT returns -1, which the caller treats as failure.
        SQL_Text += "SET @MAX_SIPFISREFNO = -1; " & vbNewLine
        SQL_Text += "SET @RESULT = 99; " & vbNewLine
        SQL_Text += "End " & vbNewLine
        ' Both paths restore these session settings before the reference number is selected as the
        ' batch's result.
        SQL_Text += "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbNewLine
        SQL_Text += "set implicit_transactions off" & vbNewLine
        SQL_Text += "SELECT @MAX_SIPFISREFNO" & vbNewLine

        cmdSQL.CommandText = SQL_Text
        ' The whole order runs as one command, which is given up to 900 seconds.
        cmdSQL.CommandTimeout = 900
        ' A NULL result, as when no header was found, becomes 0.
        INSERT_SIPFIS = IfDBNull(cmdSQL.ExecuteScalar, 0)
        ' 0 or -1 leaves the local header untransferred so it can be sent again. Any other value
        ' marks it as transferred.
        If INSERT_SIPFIS = 0 Or INSERT_SIPFIS = -1 Then
        Else

            cmd = New SqlCeCommand
            cmd.Connection = dbConnCE

            ' Setting bTransfer to 1 stops this header from being picked up again.
            cmd.CommandText = "UPDATE tbSIPFIS SET bTransfer =1 WHERE MID=" & MID
            cmd.ExecuteNonQuery()
            cmd.Dispose()

        End If

        Exit Function
hata:
        ' Readers still open are closed so the local connection can be reused.
        If dr IsNot Nothing Then
            dr.Close()
            dr.Dispose()
        End If
        If dr2 IsNot Nothing Then
            dr2.Close()
            dr2.Dispose()
        End If
        If dr3 IsNot Nothing Then
            dr3.Close()
            dr3.Dispose()
        End If
        ' When hata is reached through a failed Select_Local, no runtime error has occurred, so
        ' the message shows error number 0.
        INSERT_SIPFIS = 0
        MsgBox("Hata(INSERT_SIPFIS):" & Err.Number & "-" & Err.Description, MsgBoxStyle.OkOnly)
        ' Any transaction left open by an aborted batch is rolled back and the session settings
        ' are restored for later commands on the same connection.
        RESET_SVR_SESSION()
    End Function
End Module
