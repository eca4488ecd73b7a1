' Sends a locally stored IRSFIS record set to the server and deletes a local KASAFIS record set,
' working against the SQL CE connection dbConnCE and the server connection dbConn. INSERT_IRSFIS
' reads one tbIRSFIS header by MID, its tbIRSHAR lines and its tbIRSFISTOPLAM rows from the local
' database. It turns them into a single T-SQL batch that locks and advances the server counters,
' inserts the header, lines and totals, and calls three stored procedures per line, all in one
' transaction. The local header is flagged bTransfer=1 only after the server returns a new
' reference number. DELETE_KASFIS removes a local tbKASAFIS record and its tbKASAHAR lines, and
' first reverses the balance and linked tbCARFIS/tbCARHAR rows if the record was not yet
' transferred.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Module modZendaria

    Private Function INSERT_IRSFIS(ByVal MID As Int64) As Int64
        On Error GoTo ErrHandler
        Dim dbComm As SqlCeCommand = New SqlCeCommand()
        Dim dbComm2 As SqlCeCommand = New SqlCeCommand()
        Dim dbComm3 As SqlCeCommand = New SqlCeCommand
        Dim svrComm As SqlCommand = New SqlCommand()
        Dim cmd3 As SqlCeCommand = New SqlCeCommand
        dbComm3.Connection = dbConnCE
        svrComm.Connection = dbConn
        Dim irsalye As clsIRSFIS
        Dim irsfish As clsIRSFISTOPLAM

        Dim dbCommCE As SqlCeCommand
        Dim dbComm2CE As SqlCeCommand
        Dim dbRdr As SqlCeDataReader
        Dim dbRdr2 As SqlCeDataReader
        Dim IRSFIRSHARREFNO As Int64
        Dim IRSFISCARKOD As String
        Dim IRSFISGENTOPLAM As Double
        Dim MAX_IRSFISREFNO As Int64
        Dim IRSFISTIPI As Int64
        Dim bFatura As Boolean
        bFatura = True
        Dim StokFisMID As Int64
        Dim StokSlaveFisNolar As Int64
        Dim strSQL As String
        Dim sSQLSentence As String
        Dim StokFIsSql As String
        ' Set only while the server batch executes, so the error handler resets the server session
        ' only for failures raised by ExecuteScalar.
        Dim bSvrBatch As Boolean = False
        irsalye = New clsIRSFIS(True)

        dbCommCE = New SqlCeCommand
        dbCommCE.Connection = dbConnCE
        dbCommCE.CommandText = "SELECT IRSFISREFNO FROM tbIRSFIS " & _
                               " WHERE  MID=" & MID

        ' This reader stays open while the other local commands below run on the same dbConnCE,
        ' and it is closed only after the header and its lines are processed.
        dbRdr = dbCommCE.ExecuteReader()

        ' Every later failure check in the batch jumps to the FAILURE label near the end, which
        ' rolls back this transaction and returns -1 in place of the new reference number.
        strSQL = "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED " & vbCrLf
        strSQL = strSQL & "BEGIN TRANSACTION " & vbCrLf
        strSQL = strSQL & "set implicit_transactions on " & vbCrLf
        strSQL = strSQL & "DECLARE @RESULT INT " & vbCrLf
        strSQL = strSQL & "SET @RESULT = 99 " & vbCrLf

        strSQL = strSQL & "DECLARE @IRSFTNO as INT " & vbCrLf
        strSQL = strSQL & "DECLARE @IRSFISEVRAKNO1 as VARCHAR(15) " & vbCrLf

        strSQL = strSQL & "DECLARE @EVRNO as INT" & vbCrLf
        strSQL = strSQL & "DECLARE @EVRONTAKI  as VARCHAR(10)" & vbCrLf
        strSQL = strSQL & "DECLARE @EVRHANEBOY as INT " & vbCrLf
        strSQL = strSQL & "DECLARE @EVRSIRANO as INT " & vbCrLf

        strSQL = strSQL & "DECLARE @MAX_IRSFISREFNO as INT" & vbCrLf
        strSQL = strSQL & "DECLARE @HARREFDEGER as INT " & vbCrLf


        strSQL = strSQL & "DECLARE @STKFTNO as INT " & vbCrLf
        strSQL = strSQL & "DECLARE @STKFISEVRAKNO1 as VARCHAR(15) " & vbCrLf
        strSQL = strSQL & "DECLARE @STKFISEVRAKNO2 as VARCHAR(15) " & vbCrLf
        strSQL = strSQL & "SET @STKFISEVRAKNO2 = '' " & vbCrLf

        strSQL = strSQL & "DECLARE @STKEVRNO as INT" & vbCrLf
        strSQL = strSQL & "DECLARE @STKEVRONTAKI  as VARCHAR(10)" & vbCrLf
        strSQL = strSQL & "DECLARE @STKEVRHANEBOY as INT " & vbCrLf
        strSQL = strSQL & "DECLARE @STKEVRSIRANO as INT " & vbCrLf

        strSQL = strSQL & "DECLARE @STKHARREFDEGER as INT " & vbCrLf
        strSQL = strSQL & "DECLARE @MAX_STKFISREFNO as INT" & vbCrLf

        strSQL = strSQL & "DECLARE @IRSGENFTIADE As INT" & vbCrLf
        strSQL = strSQL & "DECLARE @IRSGENFTTIP as INT" & vbCrLf
        strSQL = strSQL & "DECLARE @IRSGENFTSTK as INT" & vbCrLf

        strSQL = strSQL & "DECLARE @sDepoKod  as nVARCHAR(40)" & vbCrLf
        strSQL = strSQL & "DECLARE @sStkKod  as nVARCHAR(40)" & vbCrLf
        strSQL = strSQL & "DECLARE @mStkMiktar1  as FLOAT" & vbCrLf
        strSQL = strSQL & "DECLARE @mStkMiktar2  as FLOAT" & vbCrLf
        strSQL = strSQL & "DECLARE @mStkMiktar3  as FLOAT" & vbCrLf
        strSQL = strSQL & "DECLARE @mStkMiktar4 as FLOAT" & vbCrLf
        strSQL = strSQL & "DECLARE @mStkMiktar5 as FLOAT" & vbCrLf
        strSQL = strSQL & "DECLARE @mStkFiyat as FLOAT" & vbCrLf
        strSQL = strSQL & "DECLARE @mStkTutar as FLOAT" & vbCrLf

        If dbRdr.Read() = True Then
            irsalye = New clsIRSFIS(True)
            'ANA FIS
            irsalye.IRSFISREFNO = CType(dbRdr("IRSFISREFNO"), Int64)
            ' Select_Local loads the remaining header fields from the local table by IRSFISREFNO;
            ' a False result aborts with return value 0 before anything reaches the server.
            If irsalye.Select_Local() = False Then
                GoTo ErrHandler
            End If
            IRSFISCARKOD = irsalye.IRSFISCARKOD
            IRSFISGENTOPLAM = irsalye.IRSFISGENTOPLAM


            ' This local reference number keys the tbIRSHAR and tbIRSFISTOPLAM lookups below; the
            ' server copies use @MAX_IRSFISREFNO instead.
            IRSFIRSHARREFNO = irsalye.IRSFISREFNO

            strSQL = strSQL & "-- EVRAK NO OLAYI " & vbCrLf
            ' @IRSFTNO starts as the local type and is overwritten by the join below only when a
            ' matching EVRAKNO row exists. If there is none, @EVRNO stays NULL, the "@EVRNO > 0"
            ' test fails, and no number is consumed.
            strSQL = strSQL & "SET @IRSFTNO = " & irsalye.IRSFISTIPI & vbCrLf

            strSQL = strSQL & "SELECT     TOP 1 @IRSFTNO=IRSFISTIP.IRSFTNO, @EVRONTAKI=EVRAKNO.EVRONTAKI, @EVRNO=EVRAKNO.EVRNO, @EVRHANEBOY=EVRAKNO.EVRHANEBOY,@EVRSIRANO=EVRAKNO.EVRSIRANO " & vbCrLf
            ' UPDLOCK with HOLDLOCK keeps the counter row locked until COMMIT or ROLLBACK, so two
            ' concurrent batches cannot read the same EVRNO.
            strSQL = strSQL & "FROM         IRSFISTIP INNER JOIN " & _
                              " EVRAKNO WITH (UPDLOCK, HOLDLOCK) ON IRSFISTIP.IRSFTEVRAKNO = EVRAKNO.EVRSIRANO " & vbCrLf
            strSQL = strSQL & "WHERE     (EVRAKNO.EVRNOMODUL = 6) AND IRSFISTIP.IRSFTNO=@IRSFTNO " & vbCrLf
            strSQL = strSQL & "ORDER BY IRSFISTIP.IRSFTNO" & vbCrLf

            ' This default number stays in place whenever numbering is skipped, as for records
            ' with a nonzero IRSFISIADEFLAG or a missing or zero counter.
            strSQL = strSQL & "SET @IRSFISEVRAKNO1='XXX-000001'" & vbCrLf


            ' The three type flags come from IRSGENFISTIP in the database named by
            ' sZENDARIA_MASTER, and each line's stored procedure calls receive them unchanged.
            strSQL = strSQL & "SELECT @IRSGENFTIADE=IRSGENFTIADE,@IRSGENFTTIP=IRSGENFTTIP,@IRSGENFTSTK=IRSGENFTSTK " & _
                              " FROM " & sZENDARIA_MASTER & "..IRSGENFISTIP WHERE IRSGENFTNO = @IRSFTNO" & vbCrLf

            If irsalye.IRSFISIADEFLAG = 0 Then
                If glb_bIrsaliyeEvrakno1ElleVerilebilsin = 0 Then
                    ' Example: EVRONTAKI 'IRS', EVRHANEBOY 6 and EVRNO 42 give 'IRS' + 4 spaces +
                    ' '42', and the spaces become zeros, giving 'IRS000042'. Spaces inside the
                    ' prefix also become zeros. If the width is below the digit count,
                    ' 'XXX-000001' stays, but the counter is still incremented.
                    strSQL = strSQL & "If @EVRNO > 0 BEGIN" & vbCrLf
                    strSQL = strSQL & "IF @EVRHANEBOY>=LEN(@EVRNO) BEGIN" & vbCrLf
                    strSQL = strSQL & vbTab & "SET @IRSFISEVRAKNO1=RTRIM(@EVRONTAKI) + SPACE(@EVRHANEBOY-LEN(@EVRNO)) + CAST(@EVRNO as VARCHAR(10))" & vbCrLf
                    strSQL = strSQL & vbTab & "SET @IRSFISEVRAKNO1=REPLACE(@IRSFISEVRAKNO1,' ','0')" & vbCrLf
                    strSQL = strSQL & "END " & vbCrLf
                    strSQL = strSQL & "UPDATE EVRAKNO SET EVRNO=@EVRNO + 1 WHERE EVRNOMODUL=6 and EVRSIRANO= @EVRSIRANO" & vbCrLf
                    strSQL = strSQL & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf
                    strSQL = strSQL & "END" & vbCrLf
                Else
                    ' When manual numbers are allowed, the locally entered IRSFISEVRAKNO1 is
                    ' written as a T-SQL literal with single quotes doubled, and the server
                    ' counter is left untouched.
                    strSQL = strSQL & "SET @IRSFISEVRAKNO1 = '" & Replace(irsalye.IRSFISEVRAKNO1, "'", "''") & "'" & vbCrLf
                End If
            End If
            strSQL = strSQL & "-- EVRAKNO" & vbCrLf


            strSQL = strSQL & "-- HARREFERANS NO" & vbCrLf
            strSQL = strSQL & "SET @MAX_IRSFISREFNO = 1" & vbCrLf

            ' ISNULL makes an empty table give 0, so the first record gets 1; with a current
            ' maximum of 57 the new number is 58. The locks keep that maximum stable until commit.
            strSQL = strSQL & "SELECT @MAX_IRSFISREFNO=ISNULL(MAX(IRSFISREFNO), 0)  FROM IRSFIS WITH (UPDLOCK, HOLDLOCK)" & vbCrLf

            strSQL = strSQL & "SET @MAX_IRSFISREFNO = @MAX_IRSFISREFNO + 1" & vbCrLf
            StokSlaveFisNolar = 0
            StokFisMID = 0
            cmd3 = New SqlCeCommand()
            cmd3.Connection = dbConnCE
            ' Finds the local tbSTKFIS record linked through IRSFISSTKREFNO with STKFISKAYNAK=6.
            ' When one exists, the SQL built by INSERT_STKFIS_ALT is spliced in before the header
            ' insert, and an empty string from it aborts the whole transfer.
            cmd3.CommandText = "SELECT MID FROM tbSTKFIS WHERE STKFISREFNO=" & irsalye.IRSFISSTKREFNO & " AND STKFISKAYNAK=6 "
            StokFisMID = IfDBNull(cmd3.ExecuteScalar, 0)
            cmd3.Dispose()

            If StokFisMID > 0 Then
                StokFIsSql = INSERT_STKFIS_ALT(StokFisMID, bFatura, "")

                If StokFIsSql = "" Then GoTo ErrHandler
                strSQL = strSQL & StokFIsSql
            End If
            ' InsertQuery writes these assigned values into its SQL text. The Replace calls then
            ' swap exactly those digit strings for @MAX_STKFISREFNO, @MAX_IRSFISREFNO and
            ' @IRSFISEVRAKNO1, so the server-side values land in the key columns. The number
            ' literal is matched inside quotes.
            irsalye.IRSFISSTKREFNO = 11119999112

            irsalye.IRSFISREFNO = 1111999111
            irsalye.IRSFISEVRAKNO1 = "4444155514"
            sSQLSentence = irsalye.InsertQuery()
            sSQLSentence = sSQLSentence.Replace("11119999112", "@MAX_STKFISREFNO")
            sSQLSentence = sSQLSentence.Replace("1111999111", "@MAX_IRSFISREFNO")
            sSQLSentence = sSQLSentence.Replace("'4444155514'", "@IRSFISEVRAKNO1")
            strSQL = strSQL & sSQLSentence & vbCrLf
            strSQL = strSQL & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf

            ' Advances the HARREFNO counter for module 3, topic 1 by deleting the row and
            ' reinserting it, turning 10 into 11; when no row exists, ISNULL makes the new value
            ' 1.
            strSQL = strSQL & "SELECT @HARREFDEGER=HARREFDEGER FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=3 " & vbCrLf
            strSQL = strSQL & "SET @HARREFDEGER = ISNULL(@HARREFDEGER,0)+1 " & vbCrLf
            strSQL = strSQL & "DELETE FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=3 " & vbCrLf
            strSQL = strSQL & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf
            strSQL = strSQL & "INSERT INTO HARREFNO (HARREFMODUL,HARREFKONU,HARREFDEGER) VALUES(3,1,@HARREFDEGER) " & vbCrLf
            strSQL = strSQL & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf


            dbComm2CE = New SqlCeCommand
            dbComm2CE.Connection = dbConnCE
            ' Only lines not yet transferred are included, and each is reloaded in full by
            ' Select_Local before its SQL is generated.
            dbComm2CE.CommandText = "SELECT IRSHARREFNO,IRSHARSIRANO FROM tbIRSHAR " & _
                                   " WHERE bTransfer=0 AND IRSHARREFNO=" & IRSFIRSHARREFNO
            dbRdr2 = dbComm2CE.ExecuteReader()
            Dim irssatir As clsIRSHAR
            While (dbRdr2.Read() = True)
                irssatir = New clsIRSHAR(True)

                irssatir.IRSHARSIRANO = CType(dbRdr2("IRSHARSIRANO"), Int64)
                irssatir.IRSHARREFNO = CType(dbRdr2("IRSHARREFNO"), Int64)
                If irssatir.Select_Local() = False Then
                    GoTo ErrHandler
                End If
                IRSFISTIPI = irssatir.IRSHARTIPI
                ' Each line resets the shared batch variables, so the stored procedure calls that
                ' follow see that line's store, stock code, quantities, price and amount. Text is
                ' quote-doubled and numbers pass through CommaToPoint before becoming literals.
                strSQL = strSQL & "SET @sDepoKod = '" & Replace(irssatir.IRSHARDEPOKOD, "'", "''") & "'" & vbCrLf
                strSQL = strSQL & "SET @sStkKod = '" & Replace(irssatir.IRSHARSTKKOD, "'", "''") & "'" & vbCrLf
                strSQL = strSQL & "SET @mStkMiktar1 = " & CommaToPoint(irssatir.IRSHARMIKTAR) & vbCrLf
                strSQL = strSQL & "SET @mStkMiktar2 = " & CommaToPoint(irssatir.IRSHARMIKTAR2) & vbCrLf
                strSQL = strSQL & "SET @mStkMiktar3 = " & CommaToPoint(irssatir.IRSHARMIKTAR3) & vbCrLf
                strSQL = strSQL & "SET @mStkMiktar4 = " & CommaToPoint(irssatir.IRSHARMIKTAR4) & vbCrLf
                strSQL = strSQL & "SET @mStkMiktar5 = " & CommaToPoint(irssatir.IRSHARMIKTAR5) & vbCrLf
                strSQL = strSQL & "SET @mStkFiyat = " & CommaToPoint(irssatir.IRSHARFIYAT) & vbCrLf
                strSQL = strSQL & "SET @mStkTutar = " & CommaToPoint(irssatir.IRSHARTUTAR) & vbCrLf


                ' Same substitution as for the header: the marker digits in the line INSERT become
                ' @MAX_IRSFISREFNO, tying each line to the new server header.
                irssatir.IRSHARREFNO = 999888111
                sSQLSentence = irssatir.InsertQuery
                sSQLSentence = sSQLSentence.Replace("999888111", "@MAX_IRSFISREFNO")
                strSQL = strSQL & sSQLSentence & vbCrLf
                strSQL = strSQL & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf
                ' Each line feeds three procedures in this order, each followed by an @@ERROR
                ' check, so a failure in any of them rolls back the header, all lines and the
                ' counter updates.
                strSQL = strSQL & "EXECUTE dbo.spSaveStokKartIrsaliye @IRSFTNO, @sStkKod, @mStkMiktar1,@mStkMiktar2,@mStkMiktar3,@mStkMiktar4,@mStkMiktar5, @mStkFiyat,@IRSGENFTIADE,@IRSGENFTTIP,@IRSGENFTSTK " & vbCrLf
                strSQL = strSQL & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf
                strSQL = strSQL & "EXECUTE dbo.spSaveDepoStokKartIrsaliye @IRSFTNO, @mStkMiktar1, @mStkMiktar2, @mStkMiktar3 , @mStkMiktar4 , @mStkMiktar5 , @mStkFiyat , @sStkKod , @sDepoKod ,@IRSGENFTIADE,@IRSGENFTTIP,@IRSGENFTSTK " & vbCrLf
                strSQL = strSQL & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf
                strSQL = strSQL & "EXECUTE dbo.spSaveStokMiz_Irsaliye @sDepoKod, @sStkKod, @mStkTutar, @mStkMiktar1, @mStkMiktar2, @mStkMiktar3 , @mStkMiktar4 , @mStkMiktar5,@IRSGENFTIADE,@IRSGENFTTIP,@IRSGENFTSTK " & vbCrLf

                strSQL = strSQL & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf

            End While
            dbRdr2.Close()
            dbRdr2.Dispose()
            dbComm2CE.Dispose()

        End If
        dbRdr.Close()
        dbRdr.Dispose()
        dbCommCE.Dispose()

        irsfish = New clsIRSFISTOPLAM(True)

        Dim dbComm4 As SqlCeCommand
        Dim dbRdr3 As SqlCeDataReader
        dbComm4 = New SqlCeCommand
        dbComm4.Connection = dbConnCE
        ' Totals rows share the local header reference number and are copied in IFTKONU order.
        ' Each is re-keyed to @MAX_IRSFISREFNO by the same digit replacement.
        dbComm4.CommandText = "SELECT IFTREFNO,IFTKONU FROM tbIRSFISTOPLAM" & _
                               " WHERE IFTREFNO = " & IRSFIRSHARREFNO & _
                                " ORDER BY IFTKONU"
        dbRdr3 = dbComm4.ExecuteReader()
        While (dbRdr3.Read() = True)
            irsfish = New clsIRSFISTOPLAM(True)
            irsfish.IFTREFNO = IfDBNull(dbRdr3("IFTREFNO"), 0)
            irsfish.IFTKONU = IfDBNull(dbRdr3("IFTKONU"), 0)
            If irsfish.Select_Local() = False Then GoTo ErrHandler
            irsfish.IFTREFNO = 888999555664
            sSQLSentence = irsfish.InsertQuery
            sSQLSentence = sSQLSentence.Replace("888999555664", "@MAX_IRSFISREFNO")
            strSQL = strSQL & sSQLSentence & vbCrLf
            strSQL = strSQL & " IF @@ERROR <> 0 GOTO FAILURE " & vbCrLf
        End While
        dbRdr3.Close()
        dbRdr3.Dispose()
        dbComm4.Dispose()

        ' Normal flow always takes the first branch and commits. The ELSE block is reached only by
        ' GOTO FAILURE jumping to its label, which rolls back and sets the returned value to -1.
        strSQL = strSQL & "IF 1 =1 " & vbCrLf
        strSQL = strSQL & "BEGIN" & vbCrLf
        strSQL = strSQL & "IF @@TRANCOUNT > 0 COMMIT TRAN " & vbCrLf
        strSQL = strSQL & "-- Return 0 to the calling program to indicate success. " & vbCrLf
        strSQL = strSQL & "--PRINT N'The job candidate has been deleted.'; " & vbCrLf
        strSQL = strSQL & "SET @RESULT = 0; " & vbCrLf
        strSQL = strSQL & "END; " & vbCrLf
        strSQL = strSQL & "Else " & vbCrLf
        strSQL = strSQL & "BEGIN" & vbCrLf
        strSQL = strSQL & "FAILURE: " & vbCrLf
        strSQL = strSQL & "IF @@TRANCOUNT > 0 ROLLBACK TRAN " & vbCrLf
        strSQL = strSQL & "-- Return 99 to the calling program to indicate failure. " & vbCrLf
        strSQL = strSQL & "--PRINT N'An error occurred deleting the candidate information.'; " & vbCrLf
        strSQL = strSQL & "SET @MAX_IRSFISREFNO = -1; " & vbCrLf
        strSQL = strSQL & "SET @RESULT = 99; " & vbCrLf
        strSQL = strSQL & "End " & vbCrLf
        ' Restores the isolation level and implicit-transaction setting on the server session
        ' after the batch, whichever branch ran.
        strSQL = strSQL & "SET TRANSACTION ISOLATION LEVEL READ COMMITTED" & vbCrLf
        strSQL = strSQL & "set implicit_transactions off" & vbCrLf
        strSQL = strSQL & "SELECT @MAX_IRSFISREFNO" & vbCrLf
        svrComm.CommandText = strSQL
        ' The whole transfer is one round trip, so a long timeout of 900 seconds covers documents
        ' with many lines and procedure calls.
        svrComm.CommandTimeout = 900
        bSvrBatch = True
        MAX_IRSFISREFNO = IfDBNull(svrComm.ExecuteScalar, 0)
        bSvrBatch = False
        INSERT_IRSFIS = MAX_IRSFISREFNO
        ' Neither 0 nor -1 flags the local header, so it keeps bTransfer=0 after a failed or empty
        ' transfer.
        If INSERT_IRSFIS = 0 Or INSERT_IRSFIS = -1 Then Exit Function

        dbComm = New SqlCeCommand
        dbComm.Connection = dbConnCE
        dbComm.CommandText = "UPDATE tbIRSFIS SET bTransfer =1 WHERE MID=" & MID
        dbComm.ExecuteNonQuery()
        dbComm.Dispose()
        Exit Function

' Closes only the readers that were actually opened; dbRdr2 and dbRdr3 are still Nothing if the
' failure happened earlier.
ErrHandler:
        If Not dbRdr Is Nothing Then
            dbRdr.Close()
            dbRdr.Dispose()
        End If
        If Not dbRdr2 Is Nothing Then
            dbRdr2.Close()
            dbRdr2.Dispose()
        End If
        If Not dbRdr3 Is Nothing Then
            dbRdr3.Close()
            dbRdr3.Dispose()
        End If
        INSERT_IRSFIS = 0
        ' Calls RESET_SVR_SESSION only when the exception came from the server batch itself, which
        ' may have left the session's transaction settings changed.
        If bSvrBatch Then RESET_SVR_SESSION()
        MsgBox("Hata(INSERT_IRSFIS):" & CStr(Err.Number) & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Returns True after deleting the local header and lines, or False after showing an error
    ''' message. Records with bTransfer=0 also have their balance reversed and their linked cari
    ''' records removed.
    ''' </summary>
    Public Function DELETE_KASFIS(ByVal KASFISREFNO As Int64) As Boolean
        On Error GoTo ErrHandler
        Dim dbComm As New SqlCeCommand()
        Dim dbRdr As SqlCeDataReader
        Dim tmparr As New ArrayList()
        Dim KASFISBORCTOP As Double
        Dim KASFISALACAKTOP As Double
        Dim KASFISKASKOD As String
        Dim nTransfer As Integer
        DELETE_KASFIS = False

        dbComm.Connection = dbConnCE
        dbComm.CommandText = "SELECT bTransfer,KASFISKASKOD,KASFISBORCTOP,KASFISALACAKTOP " & _
                                "FROM tbKASAFIS " & _
                                "WHERE KASFISREFNO=" & KASFISREFNO
        dbRdr = dbComm.ExecuteReader
        ' If no row matches, nTransfer stays 0 and the totals stay 0, so the reversal below still
        ' runs with zero amounts and an unset cash code.
        If dbRdr.Read = True Then
            nTransfer = IfDBNull(dbRdr("bTransfer"), 0)
            KASFISBORCTOP = IfDBNull(dbRdr("KASFISBORCTOP"), 0)
            KASFISALACAKTOP = IfDBNull(dbRdr("KASFISALACAKTOP"), 0)
            KASFISKASKOD = IfDBNull(dbRdr("KASFISKASKOD"), "")
        End If
        dbRdr.Close()
        dbRdr.Dispose()
        ' Only records not yet transferred have their cash card balance reversed through
        ' KasaKartBakiyeGuncelle and their linked tbCARFIS/tbCARHAR rows deleted.
        If nTransfer = 0 Then
            KasaKartBakiyeGuncelle(KASFISKASKOD, KASFISBORCTOP, KASFISALACAKTOP, IslemTipi.Delete)

            dbComm.CommandText = "SELECT KASHARTOPCARREFNO FROM tbKASAHAR WHERE KASHARREFNO= " & KASFISREFNO

            dbRdr = dbComm.ExecuteReader
            While dbRdr.Read
                ' The linked reference numbers are collected first and the reader is closed before
                ' the deletes, because the same command object is reused for them.
                tmparr.Add(IfDBNull(dbRdr("KASHARTOPCARREFNO"), 0))
            End While
            dbRdr.Close()
            dbRdr.Dispose()
            Dim cnt As Int64
            Dim KasaHarTopCarRef As Int64
            For cnt = 0 To tmparr.Count - 1
                KasaHarTopCarRef = CType(tmparr(cnt), Int64)
                ' For each linked reference, the order is: delete the tbCARFIS row, call
                ' CariHareketGuncelle, then delete the tbCARHAR rows with the same number.
                dbComm.CommandText = "DELETE FROM tbCARFIS WHERE CARFISREFNO = " & KasaHarTopCarRef
                dbComm.ExecuteNonQuery()
                CariHareketGuncelle(KasaHarTopCarRef)
                dbComm.CommandText = "DELETE FROM tbCARHAR WHERE CARHARREFNO = " & KasaHarTopCarRef
                dbComm.ExecuteNonQuery()

            Next
        End If

        ' Lines are deleted before the header, and both deletes run whatever the transfer state
        ' is.
        dbComm.CommandText = "DELETE FROM tbKASAHAR WHERE KASHARREFNO=" & KASFISREFNO
        dbComm.ExecuteNonQuery()

        dbComm.CommandText = "DELETE FROM tbKASAFIS WHERE KASFISREFNO=" & KASFISREFNO
        dbComm.ExecuteNonQuery()
        dbComm.Dispose()

        ' Returning here keeps the normal path out of the error handler below.
        Return True
ErrHandler:
        If Not dbRdr Is Nothing Then
            dbRdr.Close()
        End If
        ' After an error, the return value stays False as set at the start of the function.
        MsgBox("(DELETE_KASFIS) Hata:" & CStr(Err.Number) & "-" & Err.Description)
        Exit Function
    End Function
End Module
