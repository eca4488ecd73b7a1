' Copies the invoice headers with a given MID from the local SQL Server Compact database to the
' main SQL Server database. It does this by building one large T-SQL batch and running it in a
' single call. For each local header, the batch takes the next document number and header
' reference under update locks, and adds stock and cari slip SQL from INSERT_STKFIS_ALT and
' INSERT_CARFIS_SQL when linked slips exist. It then inserts the header, an optional cash slip,
' the invoice lines with their stock procedure calls, and finally the totals rows. INSERT text
' produced by the cls objects carries marker literals that are swapped for T-SQL variables,
' because the new server numbers exist only inside the batch. The batch either commits or jumps to
' FAILURE, which rolls back and returns -1; on a positive result the local headers are flagged as
' transferred.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Data.SqlServerCe
Partial Module modZendaria

    ''' <summary>
    ''' Returns the text of the last INSERT statement built when the batch has run, or an empty
    ''' string after a runtime error or a negative server result. Nothing is sent to the server by
    ''' this function until the single ExecuteScalar near the end, so an exit to Hata before that
    ''' point leaves the server tables untouched by this batch.
    ''' </summary>
    Private Function INSERT_FATFIS_SQL(ByVal MID As Long) As String
        ' Every runtime error, and every explicit GoTo Hata below, ends in the cleanup block at
        ' the bottom, which returns an empty string.
        On Error GoTo Hata
        Dim dt As Date
        Dim bFatura As Boolean = True
        ' Set just before the batch is executed, so that the error block calls RESET_SVR_SESSION
        ' only when the server session has actually received the batch.
        Dim bBatchRun As Boolean = False
        ' Passed to both INSERT_STKFIS_ALT and INSERT_CARFIS_SQL, so the same variable is shared
        ' by the stock and cari slip helpers for each header.
        Dim sEvrakNo As String = ""

        Dim cmdTMP As New SqlCeCommand
        Dim cmdTMPHAR As New SqlCeCommand
        Dim cmdHAR As New SqlCeCommand
        Dim cmdSVR As New SqlClient.SqlCommand
        Dim cmdTMPCAR As New SqlCeCommand
        Dim cmdFATFIS As New SqlCeCommand
        Dim cmdCARTMP As New SqlClient.SqlCommand
        Dim objFATFIS As New clsFATFIS(True)
        Dim objFATHAR As New clsFATHAR(True)
        Dim objKASAFIS As New clsKASAFIS(True)
        Dim objKASAHAR As New clsKASAHAR(True)
        Dim objFATFISTOPLAM As New clsFATFISTOPLAM(True)
        Dim drTMP As SqlCeDataReader
        Dim drTMPHAR As SqlCeDataReader
        Dim drTMPFTP As SqlCeDataReader
        ' Holds the local FATFISREFNO of the header being processed; after the loop it keeps the
        ' value of the last header read, which the totals query further down relies on.
        Dim newref As Long = 0
        Dim CR As Long
        Dim SR As Long
        Dim STR As String = ""
        Dim iFatFTNO As Long

        ' cmdSVR is the only command on the server connection dbConn; every other command here
        ' reads or writes the local Compact database through dbConnCE.
        cmdSVR.Connection = dbConn
        cmdTMP.Connection = dbConnCE
        cmdTMPHAR.Connection = dbConnCE
        cmdHAR.Connection = dbConnCE

        ' MID is concatenated as a number, so every local header row sharing this MID is gathered
        ' into the same server batch.
        cmdTMP.CommandText = "SELECT FATFISREFNO FROM tbFATFIS " & _
                        " WHERE  MID=" & MID
        drTMP = cmdTMP.ExecuteReader
        Dim rowCount As Integer
        Dim Str999 As String
        Dim SQLBATCH As String
        ' The batch opens its own transaction and reads at READ UNCOMMITTED; it restores READ
        ' COMMITTED at the very end, because the same server session is used again afterwards.
        SQLBATCH = "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED " & vbCrLf
        SQLBATCH = SQLBATCH & "BEGIN TRANSACTION " & vbCrLf
        SQLBATCH = SQLBATCH & "set implicit_transactions on " & vbCrLf

        SQLBATCH = SQLBATCH & "DECLARE @RESULT INT " & vbCrLf
        ' @RESULT starts at 99 and is set to 0 only on the commit path; the value actually read
        ' back by the client is the final SELECT of @MAX_FATFISREFNO.
        SQLBATCH = SQLBATCH & "SET @RESULT = 99 " & vbCrLf

        ' Every T-SQL variable is declared once, before the per-header loop, because the appended
        ' text for each header reuses the same variables and T-SQL allows a name to be declared
        ' only once per batch.
        SQLBATCH = SQLBATCH & "DECLARE @FATFTNO as INT " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @KASFTNO as INT " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @FATFISEVRAKNO1 as VARCHAR(15) " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @KASFISEVRAKNO1 as VARCHAR(15) " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @EVRNO as INT" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @EVRONTAKI as VARCHAR(10)" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @EVRHANEBOY as INT " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @EVRSIRANO as INT " & vbCrLf

        SQLBATCH = SQLBATCH & "DECLARE @FATGENFTCAR as INT " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @MAX_FATFISREFNO as INT" & vbCrLf

        SQLBATCH = SQLBATCH & "DECLARE @HARREFDEGER as INT " & vbCrLf

        'STOK MUHASEBE
        SQLBATCH = SQLBATCH & "DECLARE @STKFTNO as INT " & vbCrLf

        SQLBATCH = SQLBATCH & "DECLARE @STKFISEVRAKNO1 as VARCHAR(15) " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @STKFISEVRAKNO2 as VARCHAR(15) " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @STKEVRNO as INT" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @STKEVRONTAKI  as VARCHAR(10)" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @STKEVRHANEBOY as INT " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @STKEVRSIRANO as INT " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @STKHARREFDEGER as INT " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @MAX_STKFISREFNO as INT" & vbCrLf

        'SATIS MUHASEBE
        SQLBATCH = SQLBATCH & "DECLARE @FATGENFTIADE As INT" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @FATGENFTTIP as INT" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @FATGENFTSTK as INT" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @FATGENFTKAS as INT" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @sDepoKod as nVARCHAR(40)" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @sStkKod as nVARCHAR(40)" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @mStkMiktar1  as FLOAT" & vbCrLf 'BARKOD
        SQLBATCH = SQLBATCH & "DECLARE @mStkMiktar2  as FLOAT" & vbCrLf 'KOLI
        SQLBATCH = SQLBATCH & "DECLARE @mStkMiktar3  as FLOAT" & vbCrLf 'PALETT
        SQLBATCH = SQLBATCH & "DECLARE @mStkMiktar4 as FLOAT" & vbCrLf 'KAMYON
        SQLBATCH = SQLBATCH & "DECLARE @mStkMiktar5 as FLOAT" & vbCrLf 'YENİ TÜM MİKTAR
        SQLBATCH = SQLBATCH & "DECLARE @mStkFiyat as FLOAT" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @mStkTutar as FLOAT" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @sKasaKod as nVARCHAR(40)" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @mKasaTutar as FLOAT" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @CARIKOD as nVARCHAR(40)" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @BORC as FLOAT" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @ALACAK as FLOAT" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @CARFTNO as FLOAT" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @CARFISEVRAKNO1 as nVARCHAR(15) " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @CAREVRNO as INT" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @CAREVRONTAKI  as nVARCHAR(10)" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @CAREVRHANEBOY as INT " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @CAREVRSIRANO as INT " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @CARHARREFDEGER as INT " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @CARBORCTOP as INT " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @CARALACAKTOP as INT " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @CARBAKIYE as INT" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @MAX_KASFISREFNO as INT" & vbCrLf
        ' The cash and cari reference variables start at 0 so that header INSERTs which refer to
        ' them get a defined number when no cash or cari slip is generated for that header.
        SQLBATCH = SQLBATCH & "SET @MAX_KASFISREFNO = 0 " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @MAX_CARFISREFNO as INT " & vbCrLf
        SQLBATCH = SQLBATCH & "SET @MAX_CARFISREFNO = 0 " & vbCrLf
        SQLBATCH = SQLBATCH & "SET @MAX_FATFISREFNO = 0 " & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @mCarHarTutar as FLOAT" & vbCrLf
        SQLBATCH = SQLBATCH & "DECLARE @sCarKod as nVARCHAR(40)" & vbCrLf

        ' Each pass appends the complete SQL for one header: its document number, stock and cari
        ' slips, header row, optional cash slip, reference counter and lines.
        While drTMP.Read
            ' A fresh object is created per row so that values loaded for one header cannot leak
            ' into the next header's INSERT.
            objFATFIS = New clsFATFIS(True)

            With objFATFIS
                .FATFISREFNO = drTMP.Item("FATFISREFNO")

                ' Select_Local loads the full header from the local database by FATFISREFNO; if it
                ' is not found, the whole transfer is abandoned before anything is sent.
                If .Select_Local = True Then
                    ' Single quotes are doubled so the cari code can be embedded as a T-SQL string
                    ' literal.
                    SQLBATCH = SQLBATCH & "SET @sCarKod = '" & Replace(.FATFISCARKOD, "'", "''") & "'" & vbCrLf
                    SQLBATCH = SQLBATCH & "SET @mCarHarTutar = " & CommaToPoint(.FATFISGENTOPLAM) & vbCrLf
                Else
                    GoTo Hata
                End If

            End With
            newref = objFATFIS.FATFISREFNO
            'EVRAK NO OLAYI
            SQLBATCH = SQLBATCH & "-- EVRAK NO OLAYI " & vbCrLf
            SQLBATCH = SQLBATCH & "SET @FATFTNO = " & objFATFIS.FATFISTIPI & vbCrLf
            ' The invoice-type flags are read from the master database named by sZENDARIA_MASTER.
            ' They must be set before spSaveCariMiz_Fatura runs, and the later cash and stock
            ' procedure calls reuse them.
            SQLBATCH = SQLBATCH & "SELECT @FATGENFTIADE=FATGENFTIADE,@FATGENFTTIP=FATGENFTTIP,@FATGENFTSTK=FATGENFTSTK,@FATGENFTCAR=FATGENFTCAR,@FATGENFTKAS=FATGENFTKAS " & _
                                 "FROM " & sZENDARIA_MASTER & "..FATGENFISTIP WHERE FATGENFTNO =@FATFTNO" & vbCrLf
            SQLBATCH = SQLBATCH & "EXECUTE dbo.spSaveCariMiz_Fatura @sCarKod, @mCarHarTutar,@FATGENFTIADE,@FATGENFTTIP,@FATGENFTSTK,@FATGENFTCAR " & vbCrLf
            ' Each @@ERROR check sends control to the FAILURE label at the end of the batch, where
            ' the transaction is rolled back.
            SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf

            ' This default document number remains in place when the header is a return
            ' (FATFISIADEFLAG not 0). It also remains when the counter formatting below is
            ' skipped.
            SQLBATCH = SQLBATCH & "SET @FATFISEVRAKNO1='XXX-000001'" & vbCrLf
            SQLBATCH = SQLBATCH & "SELECT @FATGENFTIADE=FATGENFTIADE,@FATGENFTTIP=FATGENFTTIP,@FATGENFTSTK=FATGENFTSTK,@FATGENFTCAR=FATGENFTCAR  FROM " & sZENDARIA_MASTER & "..FATGENFISTIP WHERE FATGENFTNO = @FATFTNO" & vbCrLf
            ' UPDLOCK with HOLDLOCK keeps the EVRAKNO counter row locked until the batch commits
            ' or rolls back, so a concurrent batch cannot read the same EVRNO before this one
            ' increments it.
            SQLBATCH = SQLBATCH & "SELECT     TOP 1 @FATFTNO = FATFISTIP.FATFTNO, @EVRONTAKI=EVRAKNO.EVRONTAKI, @EVRNO=EVRAKNO.EVRNO, @EVRHANEBOY=EVRAKNO.EVRHANEBOY,@EVRSIRANO=EVRAKNO.EVRSIRANO " & vbCrLf
            SQLBATCH = SQLBATCH & "FROM         FATFISTIP INNER JOIN  EVRAKNO WITH (UPDLOCK, HOLDLOCK) ON FATFISTIP.FATFTEVRAKNO = EVRAKNO.EVRSIRANO " & vbCrLf
            SQLBATCH = SQLBATCH & "WHERE     (EVRAKNO.EVRNOMODUL = 3) AND FATFISTIP.FATFTNO=@FATFTNO  " & vbCrLf
            SQLBATCH = SQLBATCH & "ORDER BY FATFISTIP.FATFTNO " & vbCrLf

            ' Document numbering is applied only when FATFISIADEFLAG is 0.
            If objFATFIS.FATFISIADEFLAG = 0 Then
                If glb_bFaturaEvrakno1ElleVerilebilsin = 0 Then
                    ' If no counter row matched, @EVRNO keeps its previous value. That value is
                    ' NULL for the first header of the batch, so no number is taken and the
                    ' counter is not updated.
                    SQLBATCH = SQLBATCH & "If @EVRNO > 0 BEGIN" & vbCrLf
                    SQLBATCH = SQLBATCH & "IF @EVRHANEBOY>=LEN(@EVRNO) BEGIN" & vbCrLf
                    ' The number is left-padded to @EVRHANEBOY digits; for example, prefix 'ABC',
                    ' EVRNO 42 and HANEBOY 6 give 'ABC' + 4 spaces + '42', which the REPLACE below
                    ' turns into 'ABC000042'.
                    SQLBATCH = SQLBATCH & vbTab & "SET @FATFISEVRAKNO1=RTRIM(@EVRONTAKI) + SPACE(@EVRHANEBOY-LEN(@EVRNO)) + CAST(@EVRNO as VARCHAR(10))" & vbCrLf
                    SQLBATCH = SQLBATCH & vbTab & "SET @FATFISEVRAKNO1=REPLACE(@FATFISEVRAKNO1,' ','0')" & vbCrLf
                    SQLBATCH = SQLBATCH & "END " & vbCrLf
                    ' The counter is advanced even when HANEBOY is shorter than the number's
                    ' length and no formatted number was produced.
                    SQLBATCH = SQLBATCH & "UPDATE EVRAKNO SET EVRNO=@EVRNO + 1 WHERE EVRNOMODUL=3 and EVRSIRANO= @EVRSIRANO" & vbCrLf
                    SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf
                    SQLBATCH = SQLBATCH & "END" & vbCrLf
                Else
                    ' When manual document numbers are allowed, the number typed locally is
                    ' embedded as a literal instead of being taken from the counter.
                    SQLBATCH = SQLBATCH & "SET @FATFISEVRAKNO1 = '" & Replace(objFATFIS.FATFISEVRAKNO1, "'", "''") & "'" & vbCrLf
                End If
            End If
            SQLBATCH = SQLBATCH & "-- EVRAKNO" & vbCrLf
            'HARREFERANS NO
            SQLBATCH = SQLBATCH & "-- HARREFERANS NO" & vbCrLf

            SQLBATCH = SQLBATCH & "SET @MAX_FATFISREFNO = 1" & vbCrLf
            ' The new header reference is MAX+1 read under a held update lock; for example, a
            ' table whose highest FATFISREFNO is 1500 gives 1501, and an empty table gives 1
            ' through the ISNULL.
            SQLBATCH = SQLBATCH & "SELECT @MAX_FATFISREFNO=ISNULL(MAX(FATFISREFNO), 0)  FROM FATFIS WITH (UPDLOCK, HOLDLOCK)" & vbCrLf
            SQLBATCH = SQLBATCH & "SET @MAX_FATFISREFNO = @MAX_FATFISREFNO + 1" & vbCrLf

            Dim iStkMid As Long = 0

            Dim cmdSF As New SqlCeCommand
            cmdSF.Connection = dbConnCE

            ' Finds the local stock slip created from this invoice (STKFISKAYNAK=3). IfDBNull
            ' turns a missing row into 0, which skips the stock section.
            cmdSF.CommandText = "SELECT MID FROM tbSTKFIS WHERE STKFISREFNO=" & objFATFIS.FATFISSTKREFNO & _
                                " AND STKFISKAYNAK=3 "
            iStkMid = IfDBNull(cmdSF.ExecuteScalar, 0)
            cmdSF.Dispose()

            If iStkMid > 0 Then


                ' The invoice number is copied into @STKFISEVRAKNO2 before the stock SQL is
                ' appended, so it must already be set by the numbering step above.
                SQLBATCH = SQLBATCH & "SET @STKFISEVRAKNO2 = @FATFISEVRAKNO1 " & vbCrLf

                Dim sqlSTK As String
                sqlSTK = INSERT_STKFIS_ALT(iStkMid, bFatura, sEvrakNo)
                ' An empty string from the helper means it failed, and the whole transfer is
                ' abandoned.
                If sqlSTK = "" Then
                    GoTo Hata
                End If
                SQLBATCH = SQLBATCH & sqlSTK
            End If
            ' This literal ends up in the generated header INSERT text and is replaced below with
            ' @MAX_STKFISREFNO, so the header points to the stock slip created on the server in
            ' the same batch.
            objFATFIS.FATFISSTKREFNO = 11119999112

            Dim iCarMid As Long = 0
            CR = 0

            SR = 0

            Dim cmdCar2 As New SqlCeCommand
            cmdCar2.Connection = dbConnCE

            ' Same lookup as for the stock slip, this time for the local cari slip created from
            ' this invoice.
            cmdCar2.CommandText = "SELECT MID FROM tbCARFIS WHERE CARFISREFNO=" & objFATFIS.FATFISCARREFNO & _
                                    " AND CARFISKAYNAK=3 "
            iCarMid = IfDBNull(cmdCar2.ExecuteScalar, 0)
            cmdCar2.Dispose()

            If iCarMid > 0 Then

                Dim SqlC As String
                SqlC = INSERT_CARFIS_SQL(iCarMid, sEvrakNo)
                If SqlC = "" Then
                    GoTo Hata
                End If
                SQLBATCH = SQLBATCH & SqlC
            End If

            ' These literals go through InsertQuery and are then replaced by the batch variables.
            ' The document number is matched including its quotes, so the variable is not left
            ' inside a string literal.
            objFATFIS.FATFISCARREFNO = 11119999113

            objFATFIS.FATFISREFNO = 1111999111
            objFATFIS.FATFISEVRAKNO1 = "4444155514"

            ' The Replace calls depend on these exact digit strings appearing nowhere else in the
            ' generated INSERT text.
            STR = objFATFIS.InsertQuery
            STR = STR.Replace("11119999113", "@MAX_CARFISREFNO")
            STR = STR.Replace("11119999112", "@MAX_STKFISREFNO")
            STR = STR.Replace("1111999111", "@MAX_FATFISREFNO")
            STR = STR.Replace("'4444155514'", "@FATFISEVRAKNO1")
            SQLBATCH = SQLBATCH & STR & vbCrLf
            SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf

            ' FATFISKAPFLAG 1 means a cash slip is attached to this invoice; that slip and its
            ' line are then recreated on the server and linked to the new header.
            If objFATFIS.FATFISKAPFLAG = 1 Then
                objKASAFIS.KASFISREFNO = objFATFIS.FATFISKASREFNO
                If objKASAFIS.Select_Local = False Then
                    GoTo Hata
                End If

                SQLBATCH = SQLBATCH & "SET @KASFTNO = " & objKASAFIS.KASFISTIPI & vbCrLf


                ' This repeats the invoice counter lookup. The four SETs that follow then clear
                ' the counter variables, because a SELECT that matches no row leaves them
                ' unchanged, and without the reset a missing cash counter would reuse the invoice
                ' counter values.
                SQLBATCH = SQLBATCH & "SELECT     TOP 1 @FATFTNO = FATFISTIP.FATFTNO, @EVRONTAKI=EVRAKNO.EVRONTAKI, @EVRNO=EVRAKNO.EVRNO, @EVRHANEBOY=EVRAKNO.EVRHANEBOY,@EVRSIRANO=EVRAKNO.EVRSIRANO " & vbCrLf
                SQLBATCH = SQLBATCH & "FROM         FATFISTIP INNER JOIN  EVRAKNO WITH (UPDLOCK, HOLDLOCK) ON FATFISTIP.FATFTEVRAKNO = EVRAKNO.EVRSIRANO " & vbCrLf
                SQLBATCH = SQLBATCH & "WHERE     (EVRAKNO.EVRNOMODUL = 3) AND FATFISTIP.FATFTNO=@FATFTNO  " & vbCrLf
                SQLBATCH = SQLBATCH & "ORDER BY FATFISTIP.FATFTNO " & vbCrLf
                SQLBATCH = SQLBATCH & "SET @EVRONTAKI=''" & vbCrLf
                SQLBATCH = SQLBATCH & "SET @EVRNO=0" & vbCrLf
                SQLBATCH = SQLBATCH & "SET @EVRHANEBOY=0" & vbCrLf
                SQLBATCH = SQLBATCH & "SET @EVRSIRANO=0 " & vbCrLf
                SQLBATCH = SQLBATCH & "SELECT     TOP 1 @KASFTNO = KASFISTIP.KASFTNO, @EVRONTAKI=EVRAKNO.EVRONTAKI, @EVRNO=EVRAKNO.EVRNO, @EVRHANEBOY=EVRAKNO.EVRHANEBOY, @EVRSIRANO=EVRAKNO.EVRSIRANO " & vbCrLf
                SQLBATCH = SQLBATCH & "FROM         KASFISTIP INNER JOIN " & vbCrLf
                SQLBATCH = SQLBATCH & "                      EVRAKNO WITH (UPDLOCK, HOLDLOCK) ON KASFISTIP.KASFTEVRAKNO = EVRAKNO.EVRSIRANO " & vbCrLf
                ' Cash slips are numbered from the EVRAKNO rows of module 38, using the same
                ' padding rule as the invoice number.
                SQLBATCH = SQLBATCH & "WHERE     (EVRAKNO.EVRNOMODUL = 38) AND (KASFISTIP.KASFTNO = @KASFTNO) " & vbCrLf
                SQLBATCH = SQLBATCH & "ORDER BY KASFISTIP.KASFTNO " & vbCrLf

                SQLBATCH = SQLBATCH & "If @EVRNO > 0 BEGIN" & vbCrLf
                SQLBATCH = SQLBATCH & "IF @EVRHANEBOY>=LEN(@EVRNO) BEGIN" & vbCrLf
                SQLBATCH = SQLBATCH & vbTab & "SET @KASFISEVRAKNO1=RTRIM(@EVRONTAKI) + SPACE(@EVRHANEBOY-LEN(@EVRNO)) + CAST(@EVRNO as VARCHAR(10))" & vbCrLf
                SQLBATCH = SQLBATCH & vbTab & "SET @KASFISEVRAKNO1=REPLACE(@KASFISEVRAKNO1,' ','0')" & vbCrLf
                SQLBATCH = SQLBATCH & "END " & vbCrLf
                SQLBATCH = SQLBATCH & "UPDATE EVRAKNO SET EVRNO=@EVRNO + 1 WHERE EVRNOMODUL=38 and EVRSIRANO= @EVRSIRANO" & vbCrLf
                SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf
                SQLBATCH = SQLBATCH & "END" & vbCrLf

                ' The new cash slip reference is MAX+1 on KASAFIS under a held update lock, the
                ' same way as for the invoice header.
                SQLBATCH = SQLBATCH & "SELECT @MAX_KASFISREFNO = ISNULL(MAX(KASFISREFNO),0) FROM KASAFIS WITH (UPDLOCK, HOLDLOCK) " & vbCrLf
                SQLBATCH = SQLBATCH & "SET @MAX_KASFISREFNO = ISNULL(@MAX_KASFISREFNO,0)+1 " & vbCrLf
                objKASAFIS.KASFISREFNO = "1111999222"
                objKASAFIS.KASFISEVRAKNO1 = "4444155444"
                ' KASFISEVRAKNO2 is later replaced by the invoice number, so the cash slip records
                ' which invoice it belongs to.
                objKASAFIS.KASFISEVRAKNO2 = "4444155514"
                STR = objKASAFIS.InsertQuery
                STR = STR.Replace("'4444155444'", "@KASFISEVRAKNO1")
                STR = STR.Replace("'4444155514'", "@FATFISEVRAKNO1")
                STR = STR.Replace("1111999222", "@MAX_KASFISREFNO")
                SQLBATCH = SQLBATCH & STR & vbCrLf
                SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf


                ' The cash line is loaded with the same reference number as its local cash slip,
                ' then renumbered to the new server slip.
                objKASAHAR.KASHARREFNO = objFATFIS.FATFISKASREFNO
                If objKASAHAR.Select_Local = False Then
                    GoTo Hata
                End If

                objKASAHAR.KASHARREFNO = "1111999222"
                objKASAHAR.KASHAREVRAKNO = "4444155514"
                objKASAHAR.KASHARACIKLAMA = "4444155514"
                STR = objKASAHAR.InsertQuery
                STR = STR.Replace("'4444155514'", "@FATFISEVRAKNO1")
                STR = STR.Replace("1111999222", "@MAX_KASFISREFNO")
                SQLBATCH = SQLBATCH & STR & vbCrLf

                SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf
                ' The header was inserted before its cash slip existed, so it is linked to the new
                ' slip afterwards.
                SQLBATCH = SQLBATCH & "UPDATE FATFIS SET FATFISKASREFNO = @MAX_KASFISREFNO,FATFISKAPFLAG = 1 WHERE FATFISREFNO = @MAX_FATFISREFNO" & vbCrLf
                SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf
                ' Cash card totals are updated first and the balance is recomputed from them in a
                ' second statement; for example, debit 100 and credit 40 give a balance of 60.
                SQLBATCH = SQLBATCH & "UPDATE KASAKART SET KASBORCTOP = KASBORCTOP + " & CommaToPoint(objKASAFIS.KASFISBORCTOP) & _
                                        ",KASALACAKTOP = KASALACAKTOP + " & CommaToPoint(objKASAFIS.KASFISALACAKTOP) & _
                                        " WHERE KASKOD = '" & Replace(objKASAFIS.KASFISKASKOD, "'", "''") & "'" & vbCrLf
                SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf

                SQLBATCH = SQLBATCH & "UPDATE KASAKART SET KASBAKIYE =KASBORCTOP-KASALACAKTOP WHERE KASKOD = '" & Replace(objKASAFIS.KASFISKASKOD, "'", "''") & "'" & vbCrLf
                SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf

                'KASAMIZIN KAYDEDİLMESİ
                SQLBATCH = SQLBATCH & "SET @mKasaTutar =" & CommaToPoint(objKASAFIS.KASFISBORCTOP) & " + " & CommaToPoint(objKASAFIS.KASFISALACAKTOP) & vbCrLf
                SQLBATCH = SQLBATCH & "SET @sKasaKod ='" & Replace(objKASAFIS.KASFISKASKOD, "'", "''") & "'" & vbCrLf
                SQLBATCH = SQLBATCH & "EXECUTE dbo.spSaveKasaMiz_Fatura @sKasaKod, @mKasaTutar,@FATGENFTIADE,@FATGENFTTIP,@FATGENFTSTK,@FATGENFTKAS " & vbCrLf
                SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf
            End If
            ' The HARREFNO counter for module 3 is read, incremented and written back by delete
            ' and insert; for example, 7 becomes 8, and a missing row gives 1.
            SQLBATCH = SQLBATCH & "SELECT @HARREFDEGER=HARREFDEGER FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=3 " & vbCrLf
            SQLBATCH = SQLBATCH & "SET @HARREFDEGER = ISNULL(@HARREFDEGER,0)+1 " & vbCrLf
            SQLBATCH = SQLBATCH & "DELETE FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=3 " & vbCrLf
            SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf
            SQLBATCH = SQLBATCH & "INSERT INTO HARREFNO (HARREFMODUL,HARREFKONU,HARREFDEGER) VALUES(3,1,@HARREFDEGER) " & vbCrLf
            SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf

            cmdTMPHAR = New SqlCeCommand

            cmdTMPHAR.Connection = dbConnCE
            ' Only local lines of this header that are not yet flagged as transferred are copied.
            cmdTMPHAR.CommandText = "SELECT * FROM tbFATHAR " & _
                                    " WHERE bTransfer=0 AND FATHARREFNO=" & newref

            drTMPHAR = cmdTMPHAR.ExecuteReader

            While drTMPHAR.Read
                objFATHAR = New clsFATHAR(True)
                With objFATHAR
                    .FATHARTAR = drTMPHAR.Item("FATHARTAR")
                    .FATHARREFNO = drTMPHAR.Item("FATHARREFNO")
                    .FATHARTIPI = drTMPHAR.Item("FATHARTIPI")
                    iFatFTNO = drTMPHAR.Item("FATHARTIPI")
                    .FATHARGCFLAG = drTMPHAR.Item("FATHARGCFLAG")
                    .FATHARKAYONC = drTMPHAR.Item("FATHARKAYONC")
                    .FATHARIPTALFLAG = drTMPHAR.Item("FATHARIPTALFLAG")
                    .FATHARKAYNAK = drTMPHAR.Item("FATHARKAYNAK")
                    .FATHARIADE = drTMPHAR.Item("FATHARIADE")
                    .FATHARCARKOD = drTMPHAR.Item("FATHARCARKOD")
                    .FATHARSIRANO = drTMPHAR.Item("FATHARSIRANO")
                    .FATHARKODTIP = drTMPHAR.Item("FATHARKODTIP")
                    .FATHARSTKKOD = drTMPHAR.Item("FATHARSTKKOD")
                    .FATHARSTKCINS = drTMPHAR.Item("FATHARSTKCINS")
                    .FATHARSTKBRM = drTMPHAR.Item("FATHARSTKBRM")
                    .FATHARDEPOKOD = drTMPHAR.Item("FATHARDEPOKOD")
                    .FATHARBARKOD = drTMPHAR.Item("FATHARBARKOD")

                    .FATHARMIKTAR = drTMPHAR.Item("FATHARMIKTAR")
                    .FATHARMIKTAR2 = drTMPHAR.Item("FATHARMIKTAR2")
                    .FATHARMIKTAR3 = drTMPHAR.Item("FATHARMIKTAR3")
                    .FATHARMIKTAR4 = drTMPHAR.Item("FATHARMIKTAR4")
                    .FATHARMIKTAR5 = drTMPHAR.Item("FATHARMIKTAR5")
                    .FATHARFIYAT = drTMPHAR.Item("FATHARFIYAT")
                    .FATHARTUTAR = drTMPHAR.Item("FATHARTUTAR")

                    ' These variables are reset for every line before that line's procedure calls,
                    ' so each call sees only its own line's codes, quantities, price and amount.
                    SQLBATCH = SQLBATCH & "SET @sDepoKod = '" & Replace(.FATHARDEPOKOD, "'", "''") & "'" & vbCrLf
                    SQLBATCH = SQLBATCH & "SET @sStkKod = '" & Replace(.FATHARSTKKOD, "'", "''") & "'" & vbCrLf
                    SQLBATCH = SQLBATCH & "SET @mStkMiktar1 = " & CommaToPoint(.FATHARMIKTAR) & vbCrLf
                    SQLBATCH = SQLBATCH & "SET @mStkMiktar2 = " & CommaToPoint(.FATHARMIKTAR2) & vbCrLf
                    SQLBATCH = SQLBATCH & "SET @mStkMiktar3 = " & CommaToPoint(.FATHARMIKTAR3) & vbCrLf
                    SQLBATCH = SQLBATCH & "SET @mStkMiktar4 = " & CommaToPoint(.FATHARMIKTAR4) & vbCrLf
                    SQLBATCH = SQLBATCH & "SET @mStkMiktar5 = " & CommaToPoint(.FATHARMIKTAR5) & vbCrLf
                    SQLBATCH = SQLBATCH & "SET @mStkFiyat = " & CommaToPoint(.FATHARFIYAT) & vbCrLf
                    SQLBATCH = SQLBATCH & "SET @mStkTutar = " & CommaToPoint(.FATHARTUTAR) & vbCrLf

                    .FATHARDOVKOD = drTMPHAR.Item("FATHARDOVKOD")
                    .FATHARDOVTUR = drTMPHAR.Item("FATHARDOVTUR")
                    .FATHARDOVTUTAR = drTMPHAR.Item("FATHARDOVTUTAR")
                    .FATHARACIKLAMA = drTMPHAR.Item("FATHARACIKLAMA")
                    .FATHARKDVYUZ = drTMPHAR.Item("FATHARKDVYUZ")
                    .FATHARISKYUZ1 = drTMPHAR.Item("FATHARISKYUZ1")
                    .FATHARISKYUZ2 = drTMPHAR.Item("FATHARISKYUZ2")
                    .FATHARISKYTUT1 = drTMPHAR.Item("FATHARISKYTUT1")
                    .FATHARISKYTUT2 = drTMPHAR.Item("FATHARISKYTUT2")
                    .FATHARTOPLAMIND = drTMPHAR.Item("FATHARTOPLAMIND")
                    .FATHARKDVMATRAH = drTMPHAR.Item("FATHARKDVMATRAH")
                    .FATHARKDVTUTAR = drTMPHAR.Item("FATHARKDVTUTAR")
                    .FATHARTOPLAMTUT = drTMPHAR.Item("FATHARTOPLAMTUT")
                    .FATHARPARTINO = drTMPHAR.Item("FATHARPARTINO")
                    .FATHARMASMER = drTMPHAR.Item("FATHARMASMER")
                    .FATHARSERINO1 = drTMPHAR.Item("FATHARSERINO1")
                    .FATHARSERINO2 = drTMPHAR.Item("FATHARSERINO2")
                    .FATHARRB1 = drTMPHAR.Item("FATHARRB1")
                    .FATHARRB2 = drTMPHAR.Item("FATHARRB2")
                    .FATHARRB3 = drTMPHAR.Item("FATHARRB3")
                    .FATHARRB4 = drTMPHAR.Item("FATHARRB4")
                    .FATHARRB5 = drTMPHAR.Item("FATHARRB5")
                    .FATHARTOPLAMMAS = drTMPHAR.Item("FATHARTOPLAMMAS")
                    .FATHARNETTUTAR = drTMPHAR.Item("FATHARNETTUTAR")
                    .FATHARNETFIYAT = drTMPHAR.Item("FATHARNETFIYAT")
                    .FATHARMALIYET = drTMPHAR.Item("FATHARMALIYET")
                    .FATHAROTVMATRAH = drTMPHAR.Item("FATHAROTVMATRAH")
                    .FATHAROTVORAN = drTMPHAR.Item("FATHAROTVORAN")
                    .FATHAROTVFIYAT = drTMPHAR.Item("FATHAROTVFIYAT")
                    .FATHARTOPOTV = drTMPHAR.Item("FATHARTOPOTV")
                    .FATHAROTVTUTAR = drTMPHAR.Item("FATHAROTVTUTAR")
                    .FATHARDOVFIYAT = drTMPHAR.Item("FATHARDOVFIYAT")

                    .FATHAREBTEN = drTMPHAR.Item("FATHAREBTEN")
                    .FATHAREBTBOY = drTMPHAR.Item("FATHAREBTBOY")
                    .FATHAREBTYUK = drTMPHAR.Item("FATHAREBTYUK")
                    .FATHAREBTHCM = drTMPHAR.Item("FATHAREBTHCM")
                    .FATHAREBTAGR = drTMPHAR.Item("FATHAREBTAGR")

                    .FATHAROZKOD = drTMPHAR.Item("FATHAROZKOD")

                    .bTransfer = drTMPHAR.Item("bTransfer")

                End With


                ' The line is re-pointed at the new server header through the marker that is
                ' replaced with @MAX_FATFISREFNO.
                objFATHAR.FATHARREFNO = 999888111

                STR = objFATHAR.InsertQuery
                STR = STR.Replace("999888111", "@MAX_FATFISREFNO")
                SQLBATCH = SQLBATCH & STR & vbCrLf

                SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf
                ' After each line INSERT, the depot stock, stock card and stock summary procedures
                ' are called with the line quantities and the invoice-type flags read earlier.
                SQLBATCH = SQLBATCH & "EXECUTE dbo.spSaveDepoStokKart_Fatura @mStkMiktar1, @mStkFiyat, @sStkKod, @sDepoKod,@FATGENFTIADE,@FATGENFTTIP,@FATGENFTSTK,@FATGENFTCAR " & vbCrLf
                SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf
                SQLBATCH = SQLBATCH & "EXECUTE dbo.spSaveStokKartFatura @sStkKod, @mStkMiktar1,@mStkMiktar2,@mStkMiktar3,@mStkMiktar4,@mStkMiktar5, @mStkFiyat,@FATGENFTIADE,@FATGENFTTIP,@FATGENFTSTK,@FATGENFTCAR " & vbCrLf
                SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf

                SQLBATCH = SQLBATCH & "EXECUTE dbo.spSaveStokMiz_Fatura @sDepoKod, @sStkKod, @mStkTutar, @mStkMiktar1,@FATGENFTIADE,@FATGENFTTIP,@FATGENFTSTK,@FATGENFTCAR " & vbCrLf
                SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf
            End While
            ' The line reader is closed before the next header opens a new one.
            drTMPHAR.Close()
            drTMPHAR.Dispose()
            cmdTMPHAR.Dispose()
        End While

        drTMP.Close()
        drTMP.Dispose()
        cmdTMP.Dispose()

        'FATURA STOK MIZ

        'FATURANIN MİZLERİ TAMAM

        Dim cmdFTP As New SqlCeCommand
        Dim drTMPFTPCE As SqlCeDataReader
        Dim cmdFTPCES As New SqlCeCommand

        cmdFTPCES = New SqlCeCommand

        cmdFTPCES.Connection = dbConnCE
        ' The totals query uses newref, so it reads the totals of the last header processed. Their
        ' rows are inserted under @MAX_FATFISREFNO, which at this point also holds the last
        ' header's new number.
        cmdFTPCES.CommandText = "SELECT FFTREFNO,FFTKONU FROM tbFATFISTOPLAM" & _
                                " WHERE FFTREFNO = " & newref & _
                                 " ORDER BY FFTKONU"

        drTMPFTPCE = cmdFTPCES.ExecuteReader
        While drTMPFTPCE.Read
            objFATFISTOPLAM = New clsFATFISTOPLAM(True)

            objFATFISTOPLAM.FFTREFNO = IfDBNull(drTMPFTPCE.Item(0), 0)
            objFATFISTOPLAM.FFTKONU = IfDBNull(drTMPFTPCE.Item(1), 0)

            ' Select_Local loads the full totals row by FFTREFNO and FFTKONU; a missing row
            ' abandons the transfer.
            If objFATFISTOPLAM.Select_Local = True Then

                objFATFISTOPLAM.FFTREFNO = 888999555664
                STR = objFATFISTOPLAM.InsertQuery
                STR = STR.Replace("888999555664", "@MAX_FATFISREFNO")
                SQLBATCH = SQLBATCH & STR & vbCrLf
                SQLBATCH = SQLBATCH & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf

            Else
                GoTo Hata
            End If

        End While

        drTMPFTPCE.Close()
        drTMPFTPCE.Dispose()
        cmdFTPCES.Dispose()

        ' Normal flow always takes this branch and commits. The ELSE branch is reached only
        ' through GOTO FAILURE, which jumps straight to the label inside it.
        SQLBATCH = SQLBATCH & "IF 1 =1 " & vbCrLf
        SQLBATCH = SQLBATCH & "BEGIN" & vbCrLf
        SQLBATCH = SQLBATCH & "IF @@TRANCOUNT > 0 COMMIT TRAN " & vbCrLf
        SQLBATCH = SQLBATCH & "-- Return 0 to the calling program to indicate success. " & vbCrLf
        SQLBATCH = SQLBATCH & "--PRINT N'The job candidate has been deleted.'; " & vbCrLf
        SQLBATCH = SQLBATCH & "SET @RESULT = 0; " & vbCrLf
        SQLBATCH = SQLBATCH & "END " & vbCrLf
        SQLBATCH = SQLBATCH & "ELSE " & vbCrLf
        SQLBATCH = SQLBATCH & "BEGIN" & vbCrLf
        SQLBATCH = SQLBATCH & "FAILURE: " & vbCrLf
        SQLBATCH = SQLBATCH & "IF @@TRANCOUNT > 0 ROLLBACK TRAN " & vbCrLf
        SQLBATCH = SQLBATCH & "-- Return 99 to the calling program to indicate failure. " & vbCrLf
        SQLBATCH = SQLBATCH & "--PRINT N'An error occurred deleting the candidate information.'; " & vbCrLf
        ' -1 is the failure signal read back by the client through the final SELECT.
        SQLBATCH = SQLBATCH & "SET @MAX_FATFISREFNO = -1; " & vbCrLf
        SQLBATCH = SQLBATCH & "SET @RESULT = 99; " & vbCrLf
        SQLBATCH = SQLBATCH & "END " & vbCrLf
        ' This SELECT returns the new header reference on success or -1 after a rollback.
        SQLBATCH = SQLBATCH & "SELECT @MAX_FATFISREFNO" & vbCrLf

        SQLBATCH = SQLBATCH & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbCrLf


        SQLBATCH = SQLBATCH & "set implicit_transactions off" & vbCrLf

        cmdSVR.CommandText = SQLBATCH
        ' The timeout is 900 seconds, because the batch may carry many headers and lines in a
        ' single round trip.
        cmdSVR.CommandTimeout = 900

        bBatchRun = True
        ' IfDBNull turns a NULL result into 0. A result of 0 takes neither branch below, so the
        ' local rows are not flagged, yet the method still returns STR.
        Dim nSonuc As Integer = IfDBNull(cmdSVR.ExecuteScalar, 0)
        If nSonuc > 0 Then

            cmdFATFIS = New SqlCeCommand
            cmdFATFIS.Connection = dbConnCE
            ' Only the local header rows with this MID are flagged as transferred; the line and
            ' totals tables are not touched here.
            cmdFATFIS.CommandText = "UPDATE tbFATFIS" & _
                                " SET bTransfer =1" & _
                                " WHERE MID=" & MID

            cmdFATFIS.ExecuteNonQuery()
            cmdFATFIS.Dispose()
        ElseIf nSonuc < 0 Then
            cmdSVR.Dispose()
            ' A negative value means the FAILURE block ran and the server rolled back, so an empty
            ' string is returned and the local rows stay untransferred.
            MsgBox("Hata(INSERT_FATFIS_SQL):" & nSonuc)
            Return ""
        End If

        cmdSVR.Dispose()

        Return STR
Hata:
        ' Readers that were opened are closed so the local Compact connection can be used again; a
        ' reader that was never assigned is still Nothing and is skipped.
        If Not drTMP Is Nothing Then
            drTMP.Close()
            drTMP.Dispose()

        End If
        If Not drTMPHAR Is Nothing Then
            drTMPHAR.Close()
            drTMPHAR.Dispose()

        End If
        If Not drTMPFTPCE Is Nothing Then
            drTMPFTPCE.Close()
            drTMPFTPCE.Dispose()

        End If
        INSERT_FATFIS_SQL = ""

        MsgBox("Hata(INSERT_FATFIS_SQL):" & Err.Number & "-" & Err.Description)
        ' The session reset runs only if the batch reached the server, because only then could the
        ' server session hold transaction or isolation state from it.
        If bBatchRun Then RESET_SVR_SESSION()

    End Function



End Module
