' Installs three SQL Server stored procedures over the connection dbConn. For each one it drops
' any procedure of that name listed in sysobjects, then sends a CREATE PROCEDURE batch built up as
' one string. spSaveCariMiz_Fatura keeps per-account, per-month CARMIZDEGER rows: a running total
' (CARRAKTIP 1) and a running count (CARRAKTIP 3). spSaveStokKartFatura moves the five STKKART
' balances and the price extremes and average for one stock code. spSaveStokKartSiparis moves the
' two reservation quantities for one stock code.
Imports System.Data.SqlClient

Partial Module modZendaria

    ''' <summary>
    ''' Returns True only when both batches succeed. There is no Catch, so any exception from the
    ''' drop or the create passes out to the caller, and the Finally still disposes the command.
    ''' </summary>
    Public Function CreateStoredProcedure_spSaveCariMiz_Fatura() As Boolean
        Dim bResult As Boolean = False
        Dim Command As New SqlClient.SqlCommand
        Try
        ' dbConn must already be open, because ExecuteNonQuery throws InvalidOperationException on
        ' a closed connection.
        Command.Connection = dbConn
        Dim sContent As String
        ' The drop runs as a batch of its own because T-SQL requires CREATE PROCEDURE to be the
        ' first statement in its batch. Without the drop, the CREATE would fail once the procedure
        ' exists.
        sContent = "IF EXISTS(SELECT * FROM sysobjects WHERE  (xtype = 'P') AND (name = N'spSaveCariMiz_Fatura')) DROP PROCEDURE spSaveCariMiz_Fatura"
        Command.CommandText = sContent
        Command.ExecuteNonQuery()
        ' The vbNewLine after each fragment matters: a T-SQL -- comment runs to the end of its
        ' line, so without the breaks the comments in this text would swallow the rest of the
        ' procedure.
        sContent = "CREATE PROCEDURE [dbo].[spSaveCariMiz_Fatura] " & vbNewLine
        sContent = sContent & "@CarKod As nvarchar(40)," & vbNewLine
        sContent = sContent & "@mGenelToplam as float," & vbNewLine
        sContent = sContent & "@bIade As int," & vbNewLine
        sContent = sContent & "@bGiris As int," & vbNewLine
        sContent = sContent & "@bStkHar As int," & vbNewLine
        sContent = sContent & "@bCariHareket As int       " & vbNewLine
        sContent = sContent & "AS " & vbNewLine
        sContent = sContent & "BEGIN" & vbNewLine
        sContent = sContent & "DECLARE @bBulundu As INT " & vbNewLine
        sContent = sContent & "DECLARE @raktip As INT" & vbNewLine
        sContent = sContent & "DECLARE @borc As FLOAT" & vbNewLine
        sContent = sContent & "DECLARE @alacak As FLOAT" & vbNewLine
        sContent = sContent & "DECLARE @yil As INT" & vbNewLine
        sContent = sContent & "DECLARE @ay As INT" & vbNewLine
        sContent = sContent & "DECLARE @dt As DATETIME" & vbNewLine
        sContent = sContent & "DECLARE @isltip As INT" & vbNewLine
        ' @bCariHareket = 0 leaves CARMIZDEGER untouched. Every later branch also tests
        ' @bCariHareket = 1, so a value other than 0 or 1 still seeds rows but adds nothing to
        ' them.
        sContent = sContent & "If @bCariHareket = 0 BEGIN " & vbNewLine
        sContent = sContent & "Return 0" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "DECLARE @ROWCOUNT as INT " & vbNewLine
        sContent = sContent & "SET @ROWCOUNT = 0 " & vbNewLine
        ' getdate() is read once into @dt so that every count, insert and cursor filter below uses
        ' the same year and month, even when a call runs across the end of a month.
        sContent = sContent & "set @dt=getdate()" & vbNewLine
        ' These three count-then-insert steps give the account one CARISLTIP 1 row for each of
        ' CARRAKTIP 1, 2 and 3 in the current month before the cursor runs. The inserts supply
        ' only the key columns, so CARBORC and CARALACAK start at whatever the table gives them.
        sContent = sContent & "SELECT @ROWCOUNT = COUNT(*) FROM CARMIZDEGER " & vbNewLine
        sContent = sContent & "WHERE CARKOD = @CarKod " & " AND CARYIL =  year(@dt) " & " AND CARAY = Month(@dt) " & " AND CARISLTIP = 1 " & " AND CARRAKTIP = 1" & vbNewLine
        sContent = sContent & "IF @ROWCOUNT = 0" & vbNewLine
        sContent = sContent & "BEGIN" & vbNewLine
        sContent = sContent & "INSERT INTO CARMIZDEGER (CARYIL,CARAY,CARISLTIP,CARKOD,CARRAKTIP) VALUES (year(@dt) ,Month(@dt),1,@CarKod,1)" & vbNewLine
        sContent = sContent & "END" & vbNewLine
        sContent = sContent & "SELECT @ROWCOUNT = COUNT(*) FROM CARMIZDEGER " & vbNewLine
        sContent = sContent & "WHERE CARKOD = @CarKod " & " AND CARYIL =  year(@dt) " & " AND CARAY = Month(@dt) " & " AND CARISLTIP = 1 " & " AND CARRAKTIP = 2" & vbNewLine
        sContent = sContent & "IF @ROWCOUNT = 0" & vbNewLine
        sContent = sContent & "BEGIN" & vbNewLine
        sContent = sContent & "INSERT INTO CARMIZDEGER (CARYIL,CARAY,CARISLTIP,CARKOD,CARRAKTIP) VALUES (year(@dt) ,Month(@dt),1,@CarKod,2)" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "SELECT @ROWCOUNT = COUNT(*) FROM CARMIZDEGER " & vbNewLine
        sContent = sContent & "WHERE CARKOD = @CarKod " & " AND CARYIL =  year(@dt) " & " AND CARAY = Month(@dt) " & " AND CARISLTIP = 1 " & " AND CARRAKTIP = 3" & vbNewLine
        sContent = sContent & "IF @ROWCOUNT = 0" & vbNewLine
        sContent = sContent & "BEGIN" & vbNewLine
        sContent = sContent & "INSERT INTO CARMIZDEGER (CARYIL,CARAY,CARISLTIP,CARKOD,CARRAKTIP) VALUES (year(@dt) ,Month(@dt),1,@CarKod,3)" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        ' @bBulundu chooses between updating the existing rows through the cursor (1) and
        ' inserting new rows (0). It is taken from @@ROWCOUNT, which reflects the statement run
        ' just before the IF.
        sContent = sContent & "set @bBulundu = 0" & vbNewLine
        sContent = sContent & "IF @@ROWCOUNT > 0  " & vbNewLine
        sContent = sContent & "BEGIN" & vbNewLine
        sContent = sContent & "SET @bBulundu = 1 " & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "---BULUNDU=1" & vbNewLine
        sContent = sContent & "if @bBulundu = 1" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "---------------------------------------" & vbNewLine
        ' The cursor walks the account's CARISLTIP 1 rows for the current month. It copies each
        ' row's CARBORC and CARALACAK into @borc and @alacak, adjusts them in the variables, and
        ' writes them back to the row by its own key.
        sContent = sContent & "DECLARE CUR_CARMIZDEGER CURSOR FOR  " & vbNewLine
        sContent = sContent & "SELECT CARYIL,CARAY,CARRAKTIP,CARBORC,CARALACAK,CARISLTIP FROM CARMIZDEGER " & vbNewLine
        sContent = sContent & "WHERE CARKOD = @CarKod " & " AND CARYIL =  year(@dt) " & " AND CARAY = Month(@dt) " & " AND CARISLTIP = 1 " & vbNewLine
        sContent = sContent & "OPEN CUR_CARMIZDEGER" & vbNewLine
        sContent = sContent & "FETCH CUR_CARMIZDEGER INTO @yil , @ay , @raktip , @borc , @alacak , @isltip " & vbNewLine
        sContent = sContent & "WHILE (@@FETCH_STATUS = 0)" & vbNewLine
        sContent = sContent & "BEGIN" & vbNewLine
        ' With @bGiris = 2, the total goes into @borc. For example, CARBORC 250.5 and
        ' @mGenelToplam 99.999 give Round(350.499, 2) = 350.5 on the CARRAKTIP 1 row, while the
        ' CARRAKTIP 3 row's CARBORC rises by exactly 1. @bIade plays no part in this branch.
        sContent = sContent & "If (@bGiris = 2) And (@bCariHareket = 1)   --'Satış, Alış İade" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "--------" & vbNewLine
        sContent = sContent & "If (@raktip = 1) And (@isltip = 1) " & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "set @borc = Round(@borc + @mGenelToplam, 2)" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "if (@raktip = 3) And (@isltip = 1) " & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "set @borc = @borc + 1   " & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "--------                    " & vbNewLine
        sContent = sContent & "If (@raktip = 1) And (@isltip = 2)" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "set @alacak = Round(@alacak + @mGenelToplam, 2)" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "If (@raktip = 3) And (@isltip = 2)" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "set @alacak = @alacak + 1" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "--------                    " & vbNewLine
        sContent = sContent & "End" & vbNewLine
        ' @bGiris = 1 mirrors the branch above with @borc and @alacak swapped. A total of 500
        ' raises CARALACAK by 500 on the CARRAKTIP 1 row and by 1 on the CARRAKTIP 3 row.
        sContent = sContent & "If (@bGiris = 1) And (@bCariHareket = 1)     --'Satış İade,Alış" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "--------          " & vbNewLine
        sContent = sContent & "If (@raktip = 1) And (@isltip = 1)" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "set @alacak = Round(@alacak + @mGenelToplam, 2)" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "If (@raktip = 3) And (@isltip = 1)" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "set @alacak = @alacak + 1" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "--------                    " & vbNewLine
        sContent = sContent & "If (@raktip = 1) And (@isltip = 2)" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "set @borc = Round(@borc + @mGenelToplam, 2)" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "If (@raktip = 3) And (@isltip = 2)" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "set @borc = @borc + 1" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "--------                    " & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "-----------------" & vbNewLine
        ' Each UPDATE is keyed on the fetched year, month, CARRAKTIP and CARISLTIP. A fetched
        ' CARRAKTIP 2 row matches none of these branches and is left as it was read.
        sContent = sContent & "If (@raktip = 1) And (@isltip = 1) --'Tutar" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "UPDATE CARMIZDEGER SET CARBORC =  @borc , CARALACAK =  @alacak WHERE CARYIL = @yil " & " AND CARAY = @ay " & " AND CARRAKTIP = 1 AND CARISLTIP = 1 AND CARKOD = @CarKod   --'1 Fatura" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "If (@raktip = 3) And (@isltip = 1) --'hareket" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "UPDATE CARMIZDEGER SET CARBORC =  @borc , CARALACAK =  @alacak WHERE CARYIL = @yil " & " AND CARAY = @ay " & " AND CARRAKTIP = 3 AND CARISLTIP = 1 AND CARKOD = @CarKod   --'1 Fatura" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "--------                    " & vbNewLine
        sContent = sContent & "If (@raktip = 1) And (@isltip = 2) --'Tutar" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "UPDATE CARMIZDEGER SET CARBORC =  @borc , CARALACAK =  @alacak WHERE CARYIL = @yil " & " AND CARAY = @ay " & " AND CARRAKTIP = 1 AND CARISLTIP = 2 AND CARKOD = @CarKod   --' 2 Nakit" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "If (@raktip = 3) And (@isltip = 2) --'hareket" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "UPDATE CARMIZDEGER SET CARBORC =  @borc , CARALACAK =  @alacak WHERE CARYIL = @yil " & " AND CARAY = @ay " & " AND CARRAKTIP = 3 AND CARISLTIP = 2 AND CARKOD = @CarKod   --' 2 Nakit" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "--------                    " & vbNewLine
        ' The next FETCH must stay at the end of the loop body. Without it, @@FETCH_STATUS stays 0
        ' and the loop repeats the same row without end.
        sContent = sContent & "FETCH CUR_CARMIZDEGER INTO  @yil , @ay , @raktip , @borc , @alacak , @isltip " & vbNewLine
        sContent = sContent & "End" & vbNewLine
        ' CLOSE and DEALLOCATE release the cursor name, so a later call can declare
        ' CUR_CARMIZDEGER again without an error that it already exists.
        sContent = sContent & "CLOSE CUR_CARMIZDEGER" & vbNewLine
        sContent = sContent & "DEALLOCATE CUR_CARMIZDEGER" & vbNewLine
        sContent = sContent & "---------------------------------------" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "---BULUNDU=1" & vbNewLine
        sContent = sContent & "---BULUNDU=0" & vbNewLine
        ' This branch inserts fresh rows instead of updating. Both sides start at 0 and one is
        ' filled from @bGiris and @bIade: @bGiris 2, @bIade 0 and a total of 80 give CARBORC 80
        ' and CARALACAK 0. Any combination outside the four tested leaves both at 0.
        sContent = sContent & "if @bBulundu = 0" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "-- '''''''''''''''''''TL İNSERT'''''''''''''''''''''''''" & vbNewLine
        sContent = sContent & "set @alacak = 0 " & vbNewLine
        sContent = sContent & "set @borc = 0" & vbNewLine
        sContent = sContent & "If (@bGiris = 2) And (@bIade = 0) And (@bCariHareket = 1)  --'Satış" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "set @borc = @mGenelToplam" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "If (@bGiris = 1) And (@bIade = 1) And (@bCariHareket = 1)  --'Satış İade" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "set @alacak = @mGenelToplam" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "If (@bGiris = 1) And (@bIade = 0) And (@bCariHareket = 1)  --'Alış" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "set @alacak = @mGenelToplam" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "If (@bGiris = 2) And (@bIade = 1) And (@bCariHareket = 1)  --'Alış İade" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "set @borc = @mGenelToplam" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        ' The amount row is inserted with CARRAKTIP 1 and CARISLTIP 1, the same key the cursor
        ' branch updates, so a later call in the same month finds and adds to it.
        sContent = sContent & "INSERT INTO CARMIZDEGER (CARKOD,CARYIL,CARAY,CARRAKTIP,CARALACAK,CARBORC,CARISLTIP) " & vbNewLine
        sContent = sContent & "VALUES (@CarKod , Year(@dt) , Month(@dt) ,1, @alacak , @borc,1)   --' Fatura" & vbNewLine
        ' The count row (CARRAKTIP 3) gets 1 on the same side the amount went to in the row above,
        ' matching the +1 the cursor branch adds on later calls.
        sContent = sContent & "--''''''''''''''''''''''''HAREKET İNSERT '''''''''''''''''''''" & vbNewLine
        sContent = sContent & "set @alacak = 0 " & vbNewLine
        sContent = sContent & "set @borc = 0" & vbNewLine
        sContent = sContent & "If (@bGiris = 2) And (@bIade = 0) And (@bCariHareket = 1)  --'Satış" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "set @borc = 1" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "If (@bGiris = 1) And (@bIade = 1) And (@bCariHareket = 1)  --'Satış İade" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "set @alacak = 1" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "If (@bGiris = 1) And (@bIade = 0) And (@bCariHareket = 1)  --'Alış" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "set @alacak = 1" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "If (@bGiris = 2) And (@bIade = 1) And (@bCariHareket = 1)  --'Alış İade" & vbNewLine
        sContent = sContent & "begin" & vbNewLine
        sContent = sContent & "set @borc = 1" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "INSERT INTO CARMIZDEGER (CARKOD,CARYIL,CARAY,CARRAKTIP,CARALACAK,CARBORC,CARISLTIP) " & vbNewLine
        sContent = sContent & "VALUES (@CarKod , Year(@dt) , Month(@dt) ,3, @alacak , @borc,1)   --' Fatura" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        sContent = sContent & "---BULUNDU=0" & vbNewLine
        sContent = sContent & "End" & vbNewLine
        ' This only defines the procedure; nothing touches CARMIZDEGER until the procedure is
        ' executed with parameters.
        Command.CommandText = sContent
        Command.ExecuteNonQuery()
        Finally
            Command.Dispose()
        End Try
        ' Reached only when no exception was thrown, because an exception leaves the function
        ' through the Finally.
        bResult = True
        CreateStoredProcedure_spSaveCariMiz_Fatura = bResult
    End Function

    ''' <summary>
    ''' Uses On Error GoTo instead of Try. On success it disposes the command and returns True
    ''' before the HATA label. Any runtime error jumps to HATA, shows a MsgBox with Err.Number and
    ''' Err.Description, disposes the command and falls out of the function, which then returns the
    ''' Boolean default, False.
    ''' </summary>
    Public Function CreateStoredProcedure_spSaveStokKartFatura() As Boolean
        On Error GoTo HATA
        Dim bResult As Boolean = False
        Dim Command As New SqlClient.SqlCommand
        Command.Connection = dbConn
        Dim sContent As String
        ' Same drop-then-create order as the customer procedure: the drop clears an existing
        ' definition so the separate CREATE batch can succeed.
        sContent = "IF EXISTS(SELECT * FROM sysobjects WHERE  (xtype = 'P') AND (name = N'spSaveStokKartFatura')) DROP PROCEDURE spSaveStokKartFatura"
        Command.CommandText = sContent
        Command.ExecuteNonQuery()
        sContent = "CREATE PROCEDURE dbo.spSaveStokKartFatura " & vbNewLine
        sContent = sContent & "@SSTOKKOD As nVARCHAR(40), " & vbNewLine
        sContent = sContent & "@mMiktar1 As FLOAT, " & vbNewLine
        sContent = sContent & "@mMiktar2 As FLOAT, " & vbNewLine
        sContent = sContent & "@mMiktar3 As FLOAT, " & vbNewLine
        sContent = sContent & "@mMiktar4 As FLOAT, " & vbNewLine
        sContent = sContent & "@mMiktar5 As FLOAT, " & vbNewLine
        sContent = sContent & "@mFiyat as FLOAT, " & vbNewLine
        sContent = sContent & "@bIade as INT, " & vbNewLine
        sContent = sContent & "@bGiris as INT, " & vbNewLine
        sContent = sContent & "@bStkHar as INT, " & vbNewLine
        sContent = sContent & "@bCariHareket as INT " & vbNewLine
        sContent = sContent & "AS " & vbNewLine
        sContent = sContent & "BEGIN " & vbNewLine
        sContent = sContent & "DECLARE @bakiye1 As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @bakiye2 As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @bakiye3 As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @bakiye4 As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @bakiye5 As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @enucuzalisfiyat As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @enpahalialisfiyat As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @enucuzsatisfiyat As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @enpahalisatisfiyat As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @ortalamaalisfiyat As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @mBakiyeEski1 As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @mBakiyeEski2 As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @mBakiyeEski3 As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @mBakiyeEski4 As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @mBakiyeEski5 As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @mEusFiyatEski As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @mEpsFiyatEski As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @mEuaFiyatEski As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @mEpaFiyatEski As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @mOrtalamaalisfiyatEski As FLOAT " & vbNewLine
        sContent = sContent & "DECLARE @bBulundu As BIT " & vbNewLine
        sContent = sContent & "DECLARE @rowcount as INT" & vbNewLine
        sContent = sContent & "SET @rowcount = 0" & vbNewLine
        sContent = sContent & "SET @bBulundu = 0 " & vbNewLine
        ' @bStkHar = 0 returns before STKKART is read, so no balance or price changes.
        sContent = sContent & "IF @bStkHar = 0 BEGIN " & vbNewLine
        sContent = sContent & "Return 0 " & vbNewLine
        sContent = sContent & "End " & vbNewLine
        ' The old balances and prices are read first. If no row has @SSTOKKOD, the SELECT leaves
        ' the variables NULL rather than failing, and no row is created for the code.
        sContent = sContent & "SELECT @mBakiyeEski1=STKBAKIYE,@mBakiyeEski2=STKBAKIYE2,@mBakiyeEski3=STKBAKIYE3,@mBakiyeEski4=STKBAKIYE4,@mBakiyeEski5=STKBAKIYE5,@mEusFiyatEski=STKEUSFIYAT,@mEpsFiyatEski=STKEPSFIYAT,@mEuaFiyatEski=STKEUAFIYAT,@mEpaFiyatEski=STKEPAFIYAT,"
        sContent = sContent & "@mOrtalamaalisfiyatEski=STKYAOFIYAT FROM STKKART WHERE STKKOD = @SSTOKKOD " & vbNewLine
        ' The count, not the assignment above, decides @bBulundu, so a missing stock code skips
        ' the whole update block.
        sContent = sContent & "SELECT @rowcount=COUNT(*) FROM STKKART WHERE STKKOD = @SSTOKKOD" & vbNewLine
        sContent = sContent & "IF @rowcount > 0 " & vbNewLine
        sContent = sContent & "BEGIN " & vbNewLine
        sContent = sContent & "SET @bBulundu = 1 -- bulundu is " & vbNewLine
        sContent = sContent & "End " & vbNewLine
        sContent = sContent & "IF @bBulundu = 1 " & vbNewLine
        sContent = sContent & "BEGIN " & vbNewLine
        ' @bGiris = 2 subtracts all five quantities and @bGiris = 1 adds them; a balance of 40
        ' with @mMiktar1 15 becomes 25 or 55. For any other @bGiris, the @bakiye variables are
        ' never assigned and are still NULL when the UPDATE below writes them.
        sContent = sContent & "IF (@bGiris = 2) And (@bStkHar = 1) " & vbNewLine
        sContent = sContent & "BEGIN " & vbNewLine
        sContent = sContent & "SET @bakiye1 = @mBakiyeEski1 - @mMiktar1 " & vbNewLine
        sContent = sContent & "SET @bakiye2 = @mBakiyeEski2 - @mMiktar2 " & vbNewLine
        sContent = sContent & "SET @bakiye3 = @mBakiyeEski3 - @mMiktar3 " & vbNewLine
        sContent = sContent & "SET @bakiye4 = @mBakiyeEski4 - @mMiktar4 " & vbNewLine
        sContent = sContent & "SET @bakiye5 = @mBakiyeEski5 - @mMiktar5 " & vbNewLine
        sContent = sContent & "End " & vbNewLine
        sContent = sContent & "Else If (@bGiris = 1) And (@bStkHar = 1) " & vbNewLine
        sContent = sContent & "BEGIN " & vbNewLine
        sContent = sContent & "SET @bakiye1 = @mBakiyeEski1 + @mMiktar1 " & vbNewLine
        sContent = sContent & "SET @bakiye2 = @mBakiyeEski2 + @mMiktar2 " & vbNewLine
        sContent = sContent & "SET @bakiye3 = @mBakiyeEski3 + @mMiktar3 " & vbNewLine
        sContent = sContent & "SET @bakiye4 = @mBakiyeEski4 + @mMiktar4 " & vbNewLine
        sContent = sContent & "SET @bakiye5 = @mBakiyeEski5 + @mMiktar5 " & vbNewLine
        sContent = sContent & "End " & vbNewLine
        ' At most one of the three price branches runs, chosen by @bIade and @bGiris. Each branch
        ' assigns all five price variables, carrying the unchanged ones over from the old values
        ' so that the single UPDATE can write every column.
        sContent = sContent & "IF (@bIade = 0) And (@bGiris = 2) And (@bStkHar = 1) " & vbNewLine
        sContent = sContent & "BEGIN " & vbNewLine
        ' A stored lowest price of 0 counts as not yet set. Old 0 and price 15 give 15, old 12 and
        ' price 10 give 10, and old 12 and price 14 keep 12. The highest price has no such case:
        ' it is replaced only when the new price is strictly greater.
        sContent = sContent & "IF (@mFiyat < @mEusFiyatEski) Or (@mEusFiyatEski = 0) " & vbNewLine
        sContent = sContent & "BEGIN " & vbNewLine
        sContent = sContent & "SET @enucuzsatisfiyat = @mFiyat " & vbNewLine
        sContent = sContent & "End " & vbNewLine
        sContent = sContent & "Else " & vbNewLine
        sContent = sContent & "SET @enucuzsatisfiyat = @mEusFiyatEski " & vbNewLine
        sContent = sContent & "IF @mFiyat > @mEpsFiyatEski " & vbNewLine
        sContent = sContent & "BEGIN " & vbNewLine
        sContent = sContent & "SET @enpahalisatisfiyat = @mFiyat " & vbNewLine
        sContent = sContent & "End " & vbNewLine
        sContent = sContent & "Else " & vbNewLine
        sContent = sContent & "SET @enpahalisatisfiyat = @mEpsFiyatEski " & vbNewLine
        sContent = sContent & "SET @enucuzalisfiyat = @mEuaFiyatEski " & vbNewLine
        sContent = sContent & "SET @enpahalialisfiyat = @mEpaFiyatEski " & vbNewLine
        sContent = sContent & "SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbNewLine
        sContent = sContent & "End " & vbNewLine
        sContent = sContent & "ELSE IF (@bIade = 0) And (@bGiris = 1) And (@bStkHar = 1) " & vbNewLine
        sContent = sContent & "BEGIN " & vbNewLine
        ' Weighted average over unit 1 only: 10 in stock at an average of 5, plus 30 bought at 9,
        ' gives (50 + 270) / 40 = 8. When the new quantity comes to 0, for example an old -5 plus
        ' 5, the division is skipped and the old average stays.
        sContent = sContent & "IF (@mMiktar1 + @mBakiyeEski1) <> 0  --CDbl(mBakiyeEski) " & vbNewLine
        sContent = sContent & "BEGIN " & vbNewLine
        sContent = sContent & "SET @ortalamaalisfiyat = ((@mBakiyeEski1 * @mOrtalamaalisfiyatEski) + (@mMiktar1 * @mFiyat)) / (@mMiktar1 + @mBakiyeEski1) " & vbNewLine
        sContent = sContent & "End " & vbNewLine
        sContent = sContent & "Else " & vbNewLine
        sContent = sContent & "SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbNewLine
        ' The lowest and highest purchase prices follow the same rules as the sale prices above (0
        ' means unset, replace when strictly greater), while the sale prices carry over unchanged.
        sContent = sContent & "If (@mFiyat < @mEuaFiyatEski) Or (@mEuaFiyatEski = 0) " & vbNewLine
        sContent = sContent & "BEGIN " & vbNewLine
        sContent = sContent & "SET @enucuzalisfiyat = @mFiyat " & vbNewLine
        sContent = sContent & "End " & vbNewLine
        sContent = sContent & "Else " & vbNewLine
        sContent = sContent & "SET @enucuzalisfiyat = @mEuaFiyatEski " & vbNewLine
        sContent = sContent & "IF @mFiyat > @mEpaFiyatEski " & vbNewLine
        sContent = sContent & "BEGIN " & vbNewLine
        sContent = sContent & "SET @enpahalialisfiyat = @mFiyat " & vbNewLine
        sContent = sContent & "End " & vbNewLine
        sContent = sContent & "Else " & vbNewLine
        sContent = sContent & "SET @enpahalialisfiyat = @mEpaFiyatEski " & vbNewLine
        sContent = sContent & "SET @enucuzsatisfiyat = @mEusFiyatEski " & vbNewLine
        sContent = sContent & "SET @enpahalisatisfiyat = @mEpsFiyatEski " & vbNewLine
        sContent = sContent & "End " & vbNewLine
        ' With @bIade = 1, only the balances move; the average and all four price extremes keep
        ' their old values.
        sContent = sContent & "ELSE IF (@bIade = 1) And (@bStkHar = 1) " & vbNewLine
        sContent = sContent & "BEGIN " & vbNewLine
        sContent = sContent & "SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbNewLine
        sContent = sContent & "SET @enucuzalisfiyat = @mEuaFiyatEski " & vbNewLine
        sContent = sContent & "SET @enpahalialisfiyat = @mEpaFiyatEski " & vbNewLine
        sContent = sContent & "SET @enucuzsatisfiyat = @mEusFiyatEski " & vbNewLine
        sContent = sContent & "SET @enpahalisatisfiyat = @mEpsFiyatEski " & vbNewLine
        sContent = sContent & "End " & vbNewLine
        ' A single UPDATE writes the five balances and five prices together for the one stock
        ' code, so every column reflects the branch values chosen above.
        sContent = sContent & "UPDATE STKKART SET STKBAKIYE = @bakiye1,STKBAKIYE2 = @bakiye2,STKBAKIYE3 = @bakiye3,STKBAKIYE4 = @bakiye4,STKBAKIYE5 = @bakiye5, STKEUAFIYAT = @enucuzalisfiyat, STKEPAFIYAT = @enpahalialisfiyat, STKEUSFIYAT = @enucuzsatisfiyat, STKEPSFIYAT = @enpahalisatisfiyat, STKYAOFIYAT=@ortalamaalisfiyat " & " WHERE STKKOD = @SSTOKKOD " & vbNewLine
        sContent = sContent & "End " & vbNewLine
        sContent = sContent & "End " & vbNewLine
        Command.CommandText = sContent
        Command.ExecuteNonQuery()
        Command.Dispose()
        Return True
HATA:
        MsgBox("HATA(CreateStoredProcedure_spSaveStokKartFatura): " & Err.Number & " " & Err.Description)
        Command.Dispose()
    End Function

    ''' <summary>
    ''' Same error handling as CreateStoredProcedure_spSaveStokKartFatura: True after both batches
    ''' succeed, otherwise a MsgBox and the default False.
    ''' </summary>
    Public Function CreateStoredProcedure_spSaveStokKartSiparis() As Boolean
        On Error GoTo HATA
        Dim bResult As Boolean = False
        Dim Command As New SqlClient.SqlCommand
        Command.Connection = dbConn
        Dim sContent As String
        sContent = "IF EXISTS(SELECT * FROM sysobjects WHERE  (xtype = 'P') AND (name = N'spSaveStokKartSiparis')) DROP PROCEDURE spSaveStokKartSiparis"
        Command.CommandText = sContent
        Command.ExecuteNonQuery()
        sContent = "CREATE PROCEDURE dbo.spSaveStokKartSiparis " & vbNewLine
        sContent = sContent & "@SSTOKKOD As nVARCHAR(40), " & vbNewLine
        sContent = sContent & "@mBakiye As FLOAT, " & vbNewLine
        sContent = sContent & "@bAlisSatis as INT, " & vbNewLine
        sContent = sContent & "@bAcmaKapama as INT " & vbNewLine
        sContent = sContent & "AS " & vbNewLine
        sContent = sContent & "BEGIN " & vbNewLine
        sContent = sContent & "    DECLARE @STKREZCIKSIPMIK As FLOAT " & vbNewLine
        sContent = sContent & "    DECLARE @STKREZGIRSIPMIK As FLOAT " & vbNewLine
        sContent = sContent & "    DECLARE @mRezerveBakiyeYeni As FLOAT " & vbNewLine
        sContent = sContent & "    DECLARE @mRezerveBakiyeEski As FLOAT " & vbNewLine
        sContent = sContent & "    DECLARE @bBulundu As BIT " & vbNewLine
        sContent = sContent & "    DECLARE @ROWCOUNT as INT" & vbNewLine
        sContent = sContent & "    SET @ROWCOUNT = 0" & vbNewLine
        sContent = sContent & "    SET @bBulundu = 0 " & vbNewLine
        ' Unlike the invoice procedure, this one creates a missing stock code with both
        ' reservation columns at 0, so the following read finds a row to adjust.
        sContent = sContent & "    SELECT @ROWCOUNT = COUNT(*) FROM [STKKART] WHERE [STKKOD]=@SSTOKKOD " & vbNewLine
        sContent = sContent & "    IF @ROWCOUNT = 0 " & vbNewLine
        sContent = sContent & "    BEGIN " & vbNewLine
        sContent = sContent & "        INSERT INTO STKKART(STKKOD,STKREZGIRSIPMIK,STKREZCIKSIPMIK) VALUES (@SSTOKKOD,0,0) " & vbNewLine
        sContent = sContent & "    END " & vbNewLine
        sContent = sContent & "    SET @ROWCOUNT = 0" & vbNewLine
        sContent = sContent & "    SET @bBulundu = 0 " & vbNewLine
        ' WITH (NOLOCK) reads without taking shared locks, so these reads can see changes that
        ' other transactions have not yet committed.
        sContent = sContent & "    SELECT @STKREZGIRSIPMIK=[STKREZGIRSIPMIK],@STKREZCIKSIPMIK=[STKREZCIKSIPMIK] FROM [STKKART] WITH (NOLOCK) WHERE [STKKOD] = @SSTOKKOD " & vbNewLine
        sContent = sContent & "    SELECT @ROWCOUNT=COUNT(*) FROM [STKKART] WITH (NOLOCK) WHERE [STKKOD] = @SSTOKKOD" & vbNewLine
        sContent = sContent & "    IF @ROWCOUNT > 0 " & vbNewLine
        sContent = sContent & "    BEGIN " & vbNewLine
        sContent = sContent & "        SET @bBulundu = 1 -- bulundu is " & vbNewLine
        sContent = sContent & "    END " & vbNewLine
        sContent = sContent & "    IF @bBulundu = 1 " & vbNewLine
        sContent = sContent & "    BEGIN " & vbNewLine
        ' @bAlisSatis chooses the column (1 for STKREZGIRSIPMIK, 2 for STKREZCIKSIPMIK), and
        ' @bAcmaKapama chooses the direction (1 adds @mBakiye, 2 subtracts it). STKREZCIKSIPMIK 40
        ' with @bAcmaKapama 1 and @mBakiye 15 becomes 55, and a later call with 2 and 15 brings it
        ' back to 40. Any other pair of values updates nothing.
        sContent = sContent & "        IF (@bAcmaKapama = 2) And (@bAlisSatis = 1) " & vbNewLine
        sContent = sContent & "        BEGIN " & vbNewLine
        sContent = sContent & "            SET @mRezerveBakiyeEski = @STKREZGIRSIPMIK " & vbNewLine
        sContent = sContent & "            SET @mRezerveBakiyeYeni = @mRezerveBakiyeEski - @mBakiye " & vbNewLine
        sContent = sContent & "            UPDATE STKKART SET STKREZGIRSIPMIK = @mRezerveBakiyeYeni WHERE STKKOD = @SSTOKKOD " & vbNewLine
        sContent = sContent & "        END " & vbNewLine
        sContent = sContent & "        ELSE IF (@bAcmaKapama = 1) And (@bAlisSatis = 1) " & vbNewLine
        sContent = sContent & "        BEGIN " & vbNewLine
        sContent = sContent & "            SET @mRezerveBakiyeEski = @STKREZGIRSIPMIK " & vbNewLine
        sContent = sContent & "            SET @mRezerveBakiyeYeni = @mRezerveBakiyeEski + @mBakiye " & vbNewLine
        sContent = sContent & "            UPDATE STKKART SET STKREZGIRSIPMIK = @mRezerveBakiyeYeni WHERE STKKOD = @SSTOKKOD " & vbNewLine
        sContent = sContent & "        END " & vbNewLine
        sContent = sContent & "        ELSE IF (@bAcmaKapama = 2) And (@bAlisSatis = 2) " & vbNewLine
        sContent = sContent & "        BEGIN " & vbNewLine
        sContent = sContent & "            SET @mRezerveBakiyeEski = @STKREZCIKSIPMIK " & vbNewLine
        sContent = sContent & "            SET @mRezerveBakiyeYeni = @mRezerveBakiyeEski - @mBakiye " & vbNewLine
        sContent = sContent & "            UPDATE STKKART SET STKREZCIKSIPMIK = @mRezerveBakiyeYeni WHERE STKKOD = @SSTOKKOD " & vbNewLine
        sContent = sContent & "        END " & vbNewLine
        sContent = sContent & "        ELSE IF (@bAcmaKapama = 1) And (@bAlisSatis = 2) " & vbNewLine
        sContent = sContent & "        BEGIN " & vbNewLine
        sContent = sContent & "            SET @mRezerveBakiyeEski = @STKREZCIKSIPMIK " & vbNewLine
        sContent = sContent & "            SET @mRezerveBakiyeYeni = @mRezerveBakiyeEski + @mBakiye " & vbNewLine
        sContent = sContent & "            UPDATE STKKART SET STKREZCIKSIPMIK = @mRezerveBakiyeYeni WHERE STKKOD = @SSTOKKOD " & vbNewLine
        sContent = sContent & "        END " & vbNewLine
        sContent = sContent & "    END " & vbNewLine
        sContent = sContent & "END " & vbNewLine
        ' Defining the procedure changes no STKKART data; the reservation logic runs only when the
        ' procedure is executed.
        Command.CommandText = sContent
        Command.ExecuteNonQuery()
        Command.Dispose()
        Return True
HATA:
        MsgBox("HATA(CreateStoredProcedure_spSaveStokKartSiparis): " & Err.Number & " " & Err.Description)
        Command.Dispose()
    End Function

End Module
