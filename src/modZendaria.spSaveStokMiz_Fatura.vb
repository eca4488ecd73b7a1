' Installs, on the server reached through dbConn, the stored procedure spSaveStokMiz_Fatura, which
' adds one call's amount, quantity and a count of one to the STKMIZDEGER rows for a given @StkKod
' and @Depo in the current month, or inserts those rows when they are missing. The single function
' first drops any procedure of that name and then creates it from text built line by line, so it
' can be run again to reinstall. Inside the procedure, month rows split into two groups by
' STKRAKTIP, below 10 or above 10. @bIade picks the group to search, @bGiris picks the column:
' STKBORC or STKALACAK. An empty group leads to the insert path, with at most one jump back to
' retry the other group.
Imports System
Imports System.Convert
Imports System.Math
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Security.Cryptography
Partial Module modZendaria

#Region "CreateStoredProcedure"


    ''' <summary>
    ''' Returns True only after both the drop and the create commands have run; any failure reaches
    ''' the caller as an exception rather than as False.
    ''' </summary>
    Public Function CreateStoredProcedure_spSaveStokMiz_Fatura() As Boolean
        ' The Try below has no Catch, so after Finally disposes the command an exception
        ' propagates and this False is never handed back to a caller.
        CreateStoredProcedure_spSaveStokMiz_Fatura = False
        Dim cmd As New SqlCommand
        Try
        ' dbConn is shared module state and must already be open, because ExecuteNonQuery on a
        ' closed connection throws.
        cmd.Connection = dbConn
        ' CREATE PROCEDURE fails when the name already exists, so an existing procedure
        ' (sysobjects row with xtype 'P') is dropped first; this is what makes repeated calls
        ' work.
        Dim Sql As String = "IF EXISTS(SELECT * FROM sysobjects WHERE  (xtype = 'P') AND (name = N'spSaveStokMiz_Fatura')) DROP PROCEDURE spSaveStokMiz_Fatura"
        cmd.CommandText = Sql
        cmd.ExecuteNonQuery()


        ' Every fragment ends with vbCrLf because the body contains "--" comments that run to the
        ' end of the line; without the line breaks, each comment would swallow all the statements
        ' after it. The breaks also keep keywords from running into each other, as with the last
        ' parameter and AS.
        Sql = "CREATE PROCEDURE [dbo].[spSaveStokMiz_Fatura] " & vbCrLf
        Sql = Sql & "@Depo As nVARCHAR(40), " & vbCrLf
        Sql = Sql & "@StkKod As nVARCHAR(40), " & vbCrLf
        Sql = Sql & "@mToplamTutar As FLOAT, " & vbCrLf
        Sql = Sql & "@mMiktar As FLOAT," & vbCrLf
        Sql = Sql & "@bIade As INT ," & vbCrLf
        Sql = Sql & "@bGiris As INT ," & vbCrLf
        Sql = Sql & "@bStkHar As INT ," & vbCrLf
        Sql = Sql & "@bCariHareket As INT" & vbCrLf
        Sql = Sql & "AS " & vbCrLf
        Sql = Sql & "BEGIN" & vbCrLf
        Sql = Sql & "DECLARE @raktip As INT" & vbCrLf
        Sql = Sql & "DECLARE @borc As float" & vbCrLf
        Sql = Sql & "DECLARE @alacak As float" & vbCrLf
        Sql = Sql & "DECLARE @yil As INT" & vbCrLf
        Sql = Sql & "DECLARE @ay As INT" & vbCrLf
        ' @bIslendi starts at 0 and is set to 1 before any jump back to Tekrar1, so the procedure
        ' makes at most one extra pass.
        Sql = Sql & "DECLARE @bIslendi As INT" & vbCrLf
        Sql = Sql & "set @bIslendi = 0 " & vbCrLf
        Sql = Sql & "DECLARE @dt As DATETIME " & vbCrLf
        ' Only @bStkHar = 1 reaches any work. A 0 returns at once, and any other value passes this
        ' test but matches neither search branch below. @ROWCOUNT then stays NULL, so neither the
        ' update blocks nor the insert block runs.
        Sql = Sql & "If (@bStkHar = 0) begin " & vbCrLf
        Sql = Sql & "Return 0 " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        ' The date is taken once, before the label, so both passes and all inserts use the same
        ' year and month even if the clock crosses a month boundary mid-call.
        Sql = Sql & "set @dt=getdate() " & vbCrLf
        Sql = Sql & "DECLARE @STKYIL as int " & vbCrLf
        Sql = Sql & "DECLARE @STKAY  as int " & vbCrLf
        Sql = Sql & "DECLARE @STKRAKTIP as int " & vbCrLf
        Sql = Sql & "DECLARE @STKBORC as float " & vbCrLf
        Sql = Sql & "DECLARE @STKALACAK as float " & vbCrLf
        Sql = Sql & "DECLARE @STKDEPO as nVARCHAR(40)" & vbCrLf
        Sql = Sql & "DECLARE @FETCHROOT as int " & vbCrLf
        Sql = Sql & "Declare @ROWCOUNT as int " & vbCrLf
        Sql = Sql & "DECLARE @bBulundu As INT  " & vbCrLf
        ' Jump target for the retry pass; @dt and @bIslendi are set above it and keep their values
        ' across the jump.
        Sql = Sql & "Tekrar1: " & vbCrLf
        Sql = Sql & "If (@bIade = 0) And (@bStkHar = 1) begin	--'Satış ' (bGiris = False) And " & vbCrLf
        Sql = Sql & "SELECT @STKYIL=STKYIL,@STKAY=STKAY,@STKRAKTIP=STKRAKTIP,@STKBORC=STKBORC,@STKALACAK=STKALACAK,@STKDEPO=STKDEPO  " & vbCrLf
        Sql = Sql & "FROM STKMIZDEGER WHERE STKKOD = @StkKod  AND STKYIL = Year(@dt)   " & vbCrLf
        Sql = Sql & "AND STKAY = Month(@dt) AND STKDEPO = @Depo AND STKRAKTIP < 10  " & vbCrLf
        ' @@ROWCOUNT is reset by the next statement, so it is copied at once; @FETCHROOT then
        ' records which group was searched.
        Sql = Sql & "SELECT @ROWCOUNT = @@ROWCOUNT  " & vbCrLf
        Sql = Sql & "set @FETCHROOT=1 " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If (@bIade = 1) And (@bStkHar = 1) begin    --'Satış İade '(bGiris = True) And " & vbCrLf
        Sql = Sql & "SELECT @STKYIL=STKYIL,@STKAY=STKAY,@STKRAKTIP=STKRAKTIP,@STKBORC=STKBORC,@STKALACAK=STKALACAK,@STKDEPO=STKDEPO " & vbCrLf
        Sql = Sql & "FROM STKMIZDEGER WHERE STKKOD = @StkKod  AND STKYIL = Year(@dt) " & vbCrLf
        Sql = Sql & "AND STKAY = Month(@dt) AND STKDEPO = @Depo AND STKRAKTIP > 10 " & vbCrLf
        Sql = Sql & "SELECT @ROWCOUNT = @@ROWCOUNT  " & vbCrLf
        Sql = Sql & "set @FETCHROOT=2 " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "----------------------------	@FETCHROOT=1 " & vbCrLf
        ' Runs only when the below-10 group has rows for this month. The cursor repeats the same
        ' filter so that every matching row is handled, not just the one the SELECT left in the
        ' variables.
        Sql = Sql & "IF (@ROWCOUNT > 0) and (@FETCHROOT=1) " & vbCrLf
        Sql = Sql & "BEGIN " & vbCrLf
        Sql = Sql & "--BEGIN FETCH------------------------------- " & vbCrLf
        Sql = Sql & "DECLARE CUR_STOKMIZDEGER CURSOR FOR  " & vbCrLf
        Sql = Sql & "SELECT STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO " & vbCrLf
        Sql = Sql & "FROM STKMIZDEGER WHERE STKKOD = @StkKod  AND STKYIL = Year(@dt)  " & vbCrLf
        Sql = Sql & "AND STKAY = Month(@dt) AND STKDEPO = @Depo AND STKRAKTIP < 10  " & vbCrLf
        Sql = Sql & "OPEN CUR_STOKMIZDEGER " & vbCrLf
        Sql = Sql & "FETCH CUR_STOKMIZDEGER INTO @STKYIL,@STKAY,@STKRAKTIP,@STKBORC,@STKALACAK,@STKDEPO " & vbCrLf
        Sql = Sql & "WHILE (@@FETCH_STATUS = 0) " & vbCrLf
        Sql = Sql & "BEGIN " & vbCrLf
        Sql = Sql & "----xxxxxxxxxxxxxxxxxxxx " & vbCrLf
        Sql = Sql & "set @yil = @STKYIL " & vbCrLf
        Sql = Sql & "set @ay = @STKAY " & vbCrLf
        ' This overwrites the @Depo parameter with the row's STKDEPO, which matched @Depo in the
        ' filter; the later UPDATE and INSERT statements use it.
        Sql = Sql & "set @Depo = @STKDEPO " & vbCrLf
        Sql = Sql & "set @alacak = @STKALACAK " & vbCrLf
        Sql = Sql & "set @borc = @STKBORC " & vbCrLf
        Sql = Sql & "set @raktip = @STKRAKTIP " & vbCrLf
        ' For @bGiris = 2 the call's values are added to STKALACAK, and for @bGiris = 1 to
        ' STKBORC. Types 6 and 16 add @mToplamTutar rounded to 2 places, types 1 and 11 add
        ' @mMiktar unrounded, and types 8 and 18 add 1. Example with @bGiris = 2: a type 6 row
        ' with 12.3 and @mToplamTutar 4.567 becomes Round(16.867, 2) = 16.87, and a type 8 row
        ' with 3 becomes 4. Any other @bGiris leaves both values as read.
        Sql = Sql & "If (@bGiris = 2) And (@bStkHar = 1) begin		--'Satış ' And (bIade = False) " & vbCrLf
        Sql = Sql & "If @raktip = 6 begin " & vbCrLf
        Sql = Sql & "set @alacak = Round(@alacak + @mToplamTutar, 2)  --'TOPLAMTUT " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 1 Begin " & vbCrLf
        Sql = Sql & "set @alacak = @alacak + @mMiktar    --' MIKTAR " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 8 Begin " & vbCrLf
        Sql = Sql & "set @alacak = @alacak + 1   " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        ' This cursor only returns types below 10, so the 16, 11 and 18 branches never match here;
        ' they take effect in the identical code of the second block.
        Sql = Sql & "If @raktip = 16 Begin " & vbCrLf
        Sql = Sql & "set @alacak = Round(@alacak + @mToplamTutar, 2) " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 11 Begin " & vbCrLf
        Sql = Sql & "set @alacak = @alacak + @mMiktar    --'MIKTAR " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 18 Begin " & vbCrLf
        Sql = Sql & "set @alacak = @alacak + 1 " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If (@bGiris = 1) And (@bStkHar = 1) begin -- 'Satış İade ' And (bIade = True) " & vbCrLf
        Sql = Sql & "If @raktip = 6 begin " & vbCrLf
        Sql = Sql & "set @borc = Round(@borc + @mToplamTutar, 2)  --'TOPLAMTUT " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 1 Begin " & vbCrLf
        Sql = Sql & "set @borc = @borc + @mMiktar    --' MIKTAR " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 8 Begin " & vbCrLf
        Sql = Sql & "set @borc = @borc + 1 " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 16 Begin " & vbCrLf
        Sql = Sql & "set @borc = Round(@borc + @mToplamTutar, 2) " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 11 Begin  " & vbCrLf
        Sql = Sql & "set @borc = @borc + @mMiktar    --'MIKTAR " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 18 Begin " & vbCrLf
        Sql = Sql & "set @borc = @borc + 1 " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        ' Each handled type has its own UPDATE keyed by year, month, depot, type and code, writing
        ' back both columns. Types 7 and 17 are never changed by the additions above, so their
        ' rows are rewritten with the values just read. Types other than 1, 6, 7, 8, 11, 16, 17
        ' and 18 get no UPDATE at all.
        Sql = Sql & "If @raktip = 1 Begin  --'Miktar " & vbCrLf
        Sql = Sql & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbCrLf
        Sql = Sql & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 1 AND STKKOD = @StkKod " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 6 Begin  --'Tutar " & vbCrLf
        Sql = Sql & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbCrLf
        Sql = Sql & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 6 AND STKKOD = @StkKod " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 7 Begin  --'İskonto " & vbCrLf
        Sql = Sql & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbCrLf
        Sql = Sql & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 7 AND STKKOD = @StkKod " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 8 Begin  --'Miktar " & vbCrLf
        Sql = Sql & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbCrLf
        Sql = Sql & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 8 AND STKKOD = @StkKod " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 11 Begin  --'Tutar " & vbCrLf
        Sql = Sql & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbCrLf
        Sql = Sql & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 11 AND STKKOD = @StkKod " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 16 Begin  --'İskonto " & vbCrLf
        Sql = Sql & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbCrLf
        Sql = Sql & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 16 AND STKKOD = @StkKod " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 17 Begin  --'Miktar " & vbCrLf
        Sql = Sql & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbCrLf
        Sql = Sql & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 17 AND STKKOD = @StkKod " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 18 Begin  --'Tutar " & vbCrLf
        Sql = Sql & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbCrLf
        Sql = Sql & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 18 AND STKKOD = @StkKod " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "----xxxxxxxxxxxxxxxxxxxx " & vbCrLf
        ' Fetches the next row; the WHILE ends when @@FETCH_STATUS is no longer 0, after the last
        ' row.
        Sql = Sql & "FETCH CUR_STOKMIZDEGER INTO @STKYIL,@STKAY,@STKRAKTIP,@STKBORC,@STKALACAK,@STKDEPO " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "CLOSE CUR_STOKMIZDEGER " & vbCrLf
        ' Deallocating frees the cursor name, so the same DECLARE CUR_STOKMIZDEGER can run again
        ' later without failing on an existing name.
        Sql = Sql & "DEALLOCATE CUR_STOKMIZDEGER " & vbCrLf
        Sql = Sql & "--END FETCH--------------------------------- " & vbCrLf
        Sql = Sql & "If (@bIade = 1) And (@bIslendi = 0) begin " & vbCrLf
        Sql = Sql & "set @bIslendi = 1 " & vbCrLf
        Sql = Sql & "set @bIade = 0 " & vbCrLf
        Sql = Sql & "GoTo Tekrar1 " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "----------------------------	@FETCHROOT=1 " & vbCrLf
        Sql = Sql & "------------------------------------------------------------- " & vbCrLf
        Sql = Sql & "----------------------------	@FETCHROOT=2  " & vbCrLf
        ' Same per-row update as the first block, for the above-10 group, reached when @bIade = 1
        ' found rows there. There is no jump back in this block, so in that case the call ends
        ' without reading or changing any below-10 row.
        Sql = Sql & "IF (@ROWCOUNT > 0) and (@FETCHROOT=2)  " & vbCrLf
        Sql = Sql & "BEGIN " & vbCrLf
        Sql = Sql & "--BEGIN FETCH------------------------------- " & vbCrLf
        Sql = Sql & "DECLARE CUR_STOKMIZDEGER CURSOR FOR  " & vbCrLf
        Sql = Sql & "SELECT STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO " & vbCrLf
        Sql = Sql & "FROM STKMIZDEGER WHERE STKKOD = @StkKod  AND STKYIL = Year(@dt)  " & vbCrLf
        Sql = Sql & "AND STKAY = Month(@dt) AND STKDEPO = @Depo AND STKRAKTIP > 10  " & vbCrLf
        Sql = Sql & "OPEN CUR_STOKMIZDEGER " & vbCrLf
        Sql = Sql & "FETCH CUR_STOKMIZDEGER INTO @STKYIL,@STKAY,@STKRAKTIP,@STKBORC,@STKALACAK,@STKDEPO " & vbCrLf
        Sql = Sql & "WHILE (@@FETCH_STATUS = 0) " & vbCrLf
        Sql = Sql & "BEGIN " & vbCrLf
        Sql = Sql & "----xxxxxxxxxxxxxxxxxxxx " & vbCrLf
        Sql = Sql & "set @yil = @STKYIL " & vbCrLf
        Sql = Sql & "set @ay = @STKAY " & vbCrLf
        Sql = Sql & "set @Depo = @STKDEPO " & vbCrLf
        Sql = Sql & "set @alacak = @STKALACAK " & vbCrLf
        Sql = Sql & "set @borc = @STKBORC " & vbCrLf
        Sql = Sql & "set @raktip = @STKRAKTIP " & vbCrLf
        ' Arithmetic identical to the first block. Example with @bGiris = 1: a type 11 row with
        ' STKBORC 4 and @mMiktar 1.5 becomes 5.5, and a type 18 row gains 1.
        Sql = Sql & "If (@bGiris = 2) And (@bStkHar = 1) begin		--'Satış ' And (bIade = False) " & vbCrLf
        Sql = Sql & "If @raktip = 6 begin " & vbCrLf
        Sql = Sql & "set @alacak = Round(@alacak + @mToplamTutar, 2)  --'TOPLAMTUT " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 1 Begin " & vbCrLf
        Sql = Sql & "set @alacak = @alacak + @mMiktar    --' MIKTAR " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 8 Begin " & vbCrLf
        Sql = Sql & "set @alacak = @alacak + 1 " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 16 Begin " & vbCrLf
        Sql = Sql & "set @alacak = Round(@alacak + @mToplamTutar, 2) " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 11 Begin " & vbCrLf
        Sql = Sql & "set @alacak = @alacak + @mMiktar    --'MIKTAR " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 18 Begin " & vbCrLf
        Sql = Sql & "set @alacak = @alacak + 1 " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If (@bGiris = 1) And (@bStkHar = 1) begin -- 'Satış İade ' And (bIade = True) " & vbCrLf
        Sql = Sql & "If @raktip = 6 begin " & vbCrLf
        Sql = Sql & "set @borc = Round(@borc + @mToplamTutar, 2)  --'TOPLAMTUT " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 1 Begin " & vbCrLf
        Sql = Sql & "set @borc = @borc + @mMiktar    --' MIKTAR " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 8 Begin " & vbCrLf
        Sql = Sql & "set @borc = @borc + 1  " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 16 Begin " & vbCrLf
        Sql = Sql & "set @borc = Round(@borc + @mToplamTutar, 2) " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 11 Begin " & vbCrLf
        Sql = Sql & "set @borc = @borc + @mMiktar    --'MIKTAR " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 18 Begin " & vbCrLf
        Sql = Sql & "set @borc = @borc + 1 " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 1 Begin  --'Miktar " & vbCrLf
        Sql = Sql & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbCrLf
        Sql = Sql & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 1 AND STKKOD = @StkKod " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 6 Begin  --'Tutar " & vbCrLf
        Sql = Sql & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbCrLf
        Sql = Sql & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 6 AND STKKOD = @StkKod " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 7 Begin  --'İskonto " & vbCrLf
        Sql = Sql & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbCrLf
        Sql = Sql & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 7 AND STKKOD = @StkKod " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 8 Begin  --'Miktar " & vbCrLf
        Sql = Sql & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbCrLf
        Sql = Sql & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 8 AND STKKOD = @StkKod " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 11 Begin  --'Tutar " & vbCrLf
        Sql = Sql & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbCrLf
        Sql = Sql & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 11 AND STKKOD = @StkKod " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 16 Begin  --'İskonto " & vbCrLf
        Sql = Sql & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbCrLf
        Sql = Sql & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 16 AND STKKOD = @StkKod " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 17 Begin  --'Miktar " & vbCrLf
        Sql = Sql & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbCrLf
        Sql = Sql & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 17 AND STKKOD = @StkKod " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "If @raktip = 18 Begin  --'Tutar " & vbCrLf
        Sql = Sql & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbCrLf
        Sql = Sql & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 18 AND STKKOD = @StkKod " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "----xxxxxxxxxxxxxxxxxxxx " & vbCrLf
        Sql = Sql & "FETCH CUR_STOKMIZDEGER INTO @STKYIL,@STKAY,@STKRAKTIP,@STKBORC,@STKALACAK,@STKDEPO " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "CLOSE CUR_STOKMIZDEGER " & vbCrLf
        Sql = Sql & "DEALLOCATE CUR_STOKMIZDEGER " & vbCrLf
        Sql = Sql & "--END FETCH--------------------------------- " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "----------------------------	@FETCHROOT=2  " & vbCrLf
        ' True only when the searched group has no rows for this month; a NULL @ROWCOUNT from an
        ' unmatched @bIade or @bStkHar skips this block.
        Sql = Sql & "IF (@ROWCOUNT = 0)  begin " & vbCrLf
        ' The insert blocks run only when @bIade = 0. They create both groups at once: rows 6, 1
        ' and 8, plus rows 16, 11 and 18, all for the current month. With @bIade = 1 no insert
        ' block matches; the jump at the end repeats the call with @bIade = 0.
        Sql = Sql & "If (@bGiris = 2) And (@bIade = 0) And (@bStkHar = 1) begin -- 'Satış '  (bGiris = False) " & vbCrLf
        ' For @bGiris = 2, the below-10 rows start on the STKALACAK side: type 6 with
        ' @mToplamTutar as passed (not rounded), type 1 with @mMiktar, type 8 with 1; STKBORC
        ' starts at 0.
        Sql = Sql & "--'''''''''''''''''''''''TOPLAM TUTAR İNSERT'''''''''''''''''' " & vbCrLf
        Sql = Sql & "set @alacak = 0 " & vbCrLf
        Sql = Sql & "set @borc = 0 " & vbCrLf
        Sql = Sql & "set @alacak = @mToplamTutar  --'TOPLAMTUT " & vbCrLf
        Sql = Sql & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) " & vbCrLf
        Sql = Sql & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,6,@borc,@alacak ,@Depo) " & vbCrLf
        Sql = Sql & "--''''''''''''''''''''''''''''MİKTAR İNSERT ''''''''''''''''''' " & vbCrLf
        Sql = Sql & "set @alacak = 0 " & vbCrLf
        Sql = Sql & "set @borc = 0 " & vbCrLf
        Sql = Sql & "set @alacak = @mMiktar       --'MIKTAR " & vbCrLf
        Sql = Sql & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbCrLf
        Sql = Sql & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,1,@borc,@alacak ,@Depo) " & vbCrLf
        Sql = Sql & "--''''''''''''''''''''''''HAREKET İNSERT ''''''''''''''''''''' " & vbCrLf
        Sql = Sql & "set @alacak = 0  " & vbCrLf
        Sql = Sql & "set @borc = 0 " & vbCrLf
        Sql = Sql & "set @alacak = 1 --'Hareket ?? " & vbCrLf
        Sql = Sql & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbCrLf
        Sql = Sql & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,8,@borc,@alacak ,@Depo) " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        ' For @bGiris = 1, the same three below-10 rows start on the STKBORC side with STKALACAK
        ' 0.
        Sql = Sql & "If (@bGiris = 1) And (@bIade = 0) And (@bStkHar = 1) begin -- 'Satış '  (bGiris = False) " & vbCrLf
        Sql = Sql & "--              '''''''''''''''''''''''TOPLAM TUTAR İNSERT'''''''''''''''''' " & vbCrLf
        Sql = Sql & "set @alacak = 0  " & vbCrLf
        Sql = Sql & "set @borc = 0 " & vbCrLf
        Sql = Sql & "set @borc = @mToplamTutar  --'TOPLAMTUT " & vbCrLf
        Sql = Sql & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbCrLf
        Sql = Sql & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,6,@borc,@alacak ,@Depo) " & vbCrLf
        Sql = Sql & "--''''''''''''''''''''''''''''MİKTAR İNSERT ''''''''''''''''''' " & vbCrLf
        Sql = Sql & "set @alacak = 0  " & vbCrLf
        Sql = Sql & "set @borc = 0 " & vbCrLf
        Sql = Sql & "set @borc = @mMiktar       --'MIKTAR " & vbCrLf
        Sql = Sql & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbCrLf
        Sql = Sql & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,1,@borc,@alacak ,@Depo) " & vbCrLf
        Sql = Sql & "--''''''''''''''''''''''''HAREKET İNSERT ''''''''''''''''''''' " & vbCrLf
        Sql = Sql & "set @alacak = 0  " & vbCrLf
        Sql = Sql & "set @borc = 0 " & vbCrLf
        Sql = Sql & "set @borc = 1 --'Hareket ?? " & vbCrLf
        Sql = Sql & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbCrLf
        Sql = Sql & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,8,@borc,@alacak ,@Depo) " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "--------------------------------------------------------------------------------------------------- " & vbCrLf
        ' For @bGiris = 2, the above-10 rows 16, 11 and 18 start on the STKBORC side. Example:
        ' @mToplamTutar 45.5 and @mMiktar 3 give type 16 STKBORC 45.5, type 11 STKBORC 3 and type
        ' 18 STKBORC 1.
        Sql = Sql & "If (@bGiris = 2) And (@bIade = 0) And (@bStkHar = 1) begin -- 'Satış '  (bGiris = False) " & vbCrLf
        Sql = Sql & "--'''''''''''''''''''''''TOPLAM TUTAR İNSERT'''''''''''''''''' " & vbCrLf
        Sql = Sql & "set @alacak = 0 " & vbCrLf
        Sql = Sql & "set @borc = 0 " & vbCrLf
        Sql = Sql & "set @borc = @mToplamTutar  --'TOPLAMTUT " & vbCrLf
        Sql = Sql & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) " & vbCrLf
        Sql = Sql & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,16,@borc,@alacak ,@Depo) " & vbCrLf
        Sql = Sql & "--''''''''''''''''''''''''''''MİKTAR İNSERT ''''''''''''''''''' " & vbCrLf
        Sql = Sql & "set @alacak = 0  " & vbCrLf
        Sql = Sql & "set @borc = 0 " & vbCrLf
        Sql = Sql & "set @borc = @mMiktar       --'MIKTAR " & vbCrLf
        Sql = Sql & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbCrLf
        Sql = Sql & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,11,@borc,@alacak ,@Depo) " & vbCrLf
        Sql = Sql & "--''''''''''''''''''''''''HAREKET İNSERT ''''''''''''''''''''' " & vbCrLf
        Sql = Sql & "set @alacak = 0  " & vbCrLf
        Sql = Sql & "set @borc = 0 " & vbCrLf
        Sql = Sql & "set @borc = 1 --'Hareket ?? " & vbCrLf
        Sql = Sql & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbCrLf
        Sql = Sql & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,18,@borc,@alacak ,@Depo) " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        ' For @bGiris = 1, the above-10 rows start on the STKALACAK side, with STKBORC 0.
        Sql = Sql & "If (@bGiris = 1) And (@bIade = 0) And (@bStkHar = 1) begin -- 'Satış '  (bGiris = False) " & vbCrLf
        Sql = Sql & "--              '''''''''''''''''''''''TOPLAM TUTAR İNSERT'''''''''''''''''' " & vbCrLf
        Sql = Sql & "set @alacak = 0  " & vbCrLf
        Sql = Sql & "set @borc = 0 " & vbCrLf
        Sql = Sql & "set @alacak = @mToplamTutar  --'TOPLAMTUT " & vbCrLf
        Sql = Sql & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbCrLf
        Sql = Sql & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,16,@borc,@alacak ,@Depo) " & vbCrLf
        Sql = Sql & "--''''''''''''''''''''''''''''MİKTAR İNSERT ''''''''''''''''''' " & vbCrLf
        Sql = Sql & "set @alacak = 0  " & vbCrLf
        Sql = Sql & "set @borc = 0 " & vbCrLf
        Sql = Sql & "set @alacak = @mMiktar       --'MIKTAR " & vbCrLf
        Sql = Sql & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbCrLf
        Sql = Sql & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,11,@borc,@alacak ,@Depo) " & vbCrLf
        Sql = Sql & "--''''''''''''''''''''''''HAREKET İNSERT ''''''''''''''''''''' " & vbCrLf
        Sql = Sql & "set @alacak = 0  " & vbCrLf
        Sql = Sql & "set @borc = 0 " & vbCrLf
        Sql = Sql & "set @alacak = 1 --'Hareket ?? " & vbCrLf
        Sql = Sql & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) " & vbCrLf
        Sql = Sql & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,18,@borc,@alacak ,@Depo) " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        ' The retry keeps @dt and sets @bIslendi so it happens once. Trace with @bIade = 1 and an
        ' empty above-10 group: the second pass searches below 10. If those rows exist, they are
        ' updated. If not, all six rows are inserted and the guard stops a further jump.
        Sql = Sql & "If (@bIade = 1) And (@bIslendi = 0) begin " & vbCrLf
        Sql = Sql & "set @bIslendi = 1 " & vbCrLf
        Sql = Sql & "set @bIade = 0 " & vbCrLf
        Sql = Sql & "GoTo Tekrar1 " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "End " & vbCrLf
        Sql = Sql & "--------------------------------------------- " & vbCrLf
        Sql = Sql & "END								--END OF PROC " & vbCrLf
        Sql = Sql & "--------------------------------------------- " & vbCrLf
        ' The full procedure text is sent as a single batch, because CREATE PROCEDURE must be the
        ' only statement in its batch, which is why the drop runs as a separate command first.
        cmd.CommandText = Sql
        cmd.ExecuteNonQuery()

        Finally
            ' Runs on success and on failure, so the command object is always released; the
            ' connection itself is left as it was.
            cmd.Dispose()
        End Try
        ' Reached only when neither ExecuteNonQuery threw, meaning the procedure now exists in its
        ' new form.
        CreateStoredProcedure_spSaveStokMiz_Fatura = True
    End Function
#End Region

End Module
