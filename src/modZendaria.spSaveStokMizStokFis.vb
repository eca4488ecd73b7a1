Imports System.Data.SqlClient
Partial Module modZendaria
	
	''' <summary>
	''' Drops and recreates spSaveStokMizStokFis on dbConn. Exceptions from the commands are not
	''' caught here, so callers must handle them. The function returns True once the CREATE has run.
	''' </summary>
	Public Function CreateStoredProcedure_spSaveStokMizStokFis() As Boolean
		' The False set here is never returned. If any of the four ExecuteNonQuery calls throws,
		' the exception leaves the function through the Finally block. A caller therefore gets
		' either True or an exception.
		Dim bReturn As Boolean = False
        ' One command object carries all four batches in turn: the drop, the two SET options and
        ' the CREATE. It is created before the Try so that the Finally block can dispose of it
        ' however the batches end.
        Dim cmd As New SqlClient.SqlCommand
        ' The batches run in order on the same connection. If the drop succeeds and a later batch
        ' throws, no procedure by this name exists until this function runs again and completes.
        Try
        ' dbConn must already be open, because SqlCommand.ExecuteNonQuery throws on a closed
        ' connection.
        cmd.Connection = dbConn

        ' Holds the text of one batch at a time. It is overwritten for each short batch, then
        ' built up piece by piece into the CREATE PROCEDURE text.
        Dim sSql As String

        ' CREATE PROCEDURE fails if the name already exists, so any earlier procedure is dropped
        ' first. The lookup only matches procedures (xtype 'P').
        sSql = "IF EXISTS(SELECT * FROM sysobjects WHERE  (xtype = 'P') AND (name = N'spSaveStokMizStokFis')) DROP PROCEDURE spSaveStokMizStokFis"
        ' The drop is its own batch, so it also works on a first install: the IF EXISTS finds
        ' nothing and the statement does nothing. Each later call of this function replaces the
        ' procedure.
        cmd.CommandText = sSql
        cmd.ExecuteNonQuery()

        ' SQL Server stores the ANSI_NULLS and QUOTED_IDENTIFIER settings in force when a
        ' procedure is created and applies them on every run. Both must therefore be set on this
        ' session before the CREATE batch. With ANSI_NULLS ON, any comparison with NULL is
        ' unknown, so a NULL @ROWCOUNT fails both the > 0 test and the = 0 test in the body.
        sSql = "SET ANSI_NULLS ON"
        cmd.CommandText = sSql
        cmd.ExecuteNonQuery()

        ' With QUOTED_IDENTIFIER ON, double quotes delimit identifiers rather than strings. The
        ' body built below names objects with square brackets and contains no double-quoted text.
        sSql = "SET QUOTED_IDENTIFIER ON"
        cmd.CommandText = sSql
        cmd.ExecuteNonQuery()

        ' CREATE PROCEDURE must be the only statement in its batch, so it goes out in its own
        ' command after the drop. Every piece ends with vbNewLine because a T-SQL "--" comment
        ' runs to the end of the line. Without the break, whatever followed an inline comment
        ' would become part of that comment.
        sSql = "CREATE PROCEDURE [dbo].[spSaveStokMizStokFis] " & vbNewLine
        sSql += "@STKFTNO as int," & vbNewLine
        ' @mMiktar is added to the quantity codes (1, 11, 101) and @mToplamTutar to the amount
        ' codes (6, 16, 106).
        sSql += "@mMiktar as FLOAT, " & vbNewLine
        sSql += "@mStkMiktar2 as FLOAT," & vbNewLine
        sSql += "@mStkMiktar3 as FLOAT," & vbNewLine
        sSql += "@mStkMiktar4 as FLOAT," & vbNewLine
        sSql += "@mStkMiktar5 as FLOAT," & vbNewLine
        sSql += "@mToplamTutar as FLOAT," & vbNewLine
        ' The item key. It filters every band SELECT, cursor and UPDATE, and it becomes STKKOD in
        ' every inserted row, so all work in one call stays on a single item.
        sSql += "@sStkKod as nVARCHAR(40)," & vbNewLine
        ' The depot for the first pass. Before a transfer pass it is overwritten with @sDepo2, so
        ' the SELECT, cursor and inserts of the second pass use the target depot. The UPDATE
        ' statements take the depot from the fetched row instead, and the cursor filter keeps that
        ' equal to the current @sDepo.
        sSql += "@sDepo as nVARCHAR(40)," & vbNewLine
        sSql += "@sDepo2 as nVARCHAR(40)," & vbNewLine
        ' The flags are INT values compared with 0, 1 and 2 below. @bGiris 1 posts to STKBORC and
        ' 2 to STKALACAK. @bOzel 1 selects the 100-range codes. @sDepo2 is read only when
        ' @bDepoTra is 1.
        sSql += "@bIade as INT," & vbNewLine
        sSql += "@bGiris as INT," & vbNewLine
        ' A value of 1 makes the procedure run a second pass against @sDepo2 with @bGiris flipped.
        ' Any other value keeps the work on @sDepo alone, unless a return pass runs.
        sSql += "@bDepoTra as INT," & vbNewLine
        sSql += "@bOzel as INT" & vbNewLine
        sSql += "AS" & vbNewLine
        ' The body opened here closes with the last End appended before the command runs. T-SQL
        ' keywords are case-insensitive, so the mixed End, END, Else and ELSE spellings throughout
        ' mean the same thing.
        sSql += "BEGIN" & vbNewLine
        ' Keeps the many UPDATE and INSERT statements from sending "rows affected" messages back
        ' to the client.
        sSql += "SET NOCOUNT ON;" & vbNewLine
        ' The upper-case STK variables receive the columns of one STKMIZDEGER row, first from the
        ' band SELECT and then from each cursor FETCH. FETCH INTO assigns by position, so their
        ' order must match the cursor's column list.
        sSql += "DECLARE @STKYIL as INT" & vbNewLine
        sSql += "DECLARE @STKAY as INT" & vbNewLine
        sSql += "DECLARE @STKRAKTIP as INT" & vbNewLine
        sSql += "DECLARE @STKBORC as FLOAT" & vbNewLine
        sSql += "DECLARE @STKALACAK as FLOAT" & vbNewLine
        sSql += "DECLARE @STKDEPO as nVARCHAR(40)" & vbNewLine
        ' Copied from @@ROWCOUNT right after the band SELECT. It counts every matched row, even
        ' though the SELECT leaves only one row's values in the variables; for example, one row
        ' each for codes 1, 6 and 8 gives 3. Nothing in the cursor blocks assigns it, so it still
        ' holds that count when the update part and the insert part test it.
        sSql += "DECLARE @ROWCOUNT as INT" & vbNewLine
        ' Working copies of the fetched row. The increment steps change only @borc and @alacak,
        ' while @yil, @ay, @depo and @raktip locate the row again in the UPDATE. The insert part
        ' reuses @borc and @alacak as scratch values.
        sSql += "DECLARE @raktip As INT" & vbNewLine
        sSql += "DECLARE @borc As FLOAT" & vbNewLine
        sSql += "DECLARE @alacak As FLOAT" & vbNewLine
        sSql += "DECLARE @depo As nVARCHAR(40)" & vbNewLine
        sSql += "DECLARE @yil As INT" & vbNewLine
        sSql += "DECLARE @ay As INT" & vbNewLine
        ' All year and month filters and all inserts come from this one value, so a call only
        ' reads or changes rows of the current year and month. Unless rows for a new month already
        ' exist, the first call in that month finds none and goes to the insert part.
        sSql += "DECLARE @dt As DATETIME" & vbNewLine
        sSql += "DECLARE @i As INT" & vbNewLine
        sSql += "DECLARE @bIslendi As INT" & vbNewLine
        ' Set before the Tekrar label, so the jump back does not clear it. This flag is what stops
        ' a second repeat.
        sSql += "SET @bIslendi = 0" & vbNewLine
        ' Set to 1, 2 or 3 by whichever band SELECT ran: 1 for codes below 10, 2 for 11 to 19, and
        ' 3 for 101 to 109. It stays NULL when no branch runs, so no cursor block matches.
        sSql += "DECLARE @FETCHROOT as int" & vbNewLine
        ' Read once, before the label, so a repeat pass writes to the same year and month even if
        ' the clock crosses a month end in between.
        sSql += "SET @dt = GETDATE()" & vbNewLine
        ' Jump target for the single repeat pass. All variables keep their values across the jump,
        ' and the branch taken below overwrites @FETCHROOT and @ROWCOUNT.
        sSql += "Tekrar:" & vbNewLine
        ' Each branch reads one band of STKRAKTIP codes: below 10 (1, 6, 7, 8), 11 to 19 (11, 16,
        ' 17, 18), or 101 to 109 (101, 106, 107, 108). If several rows match, these variables keep
        ' the values of only one row. The cursor further down revisits every row and refetches
        ' into the same variables.
        sSql += "IF (@bIade = 0) And (@bOzel = 0) --'Satış '" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        ' A SELECT that assigns variables and matches no rows leaves them unchanged, so on a
        ' repeat pass they can still hold a first-pass row. The steps that follow decide from
        ' @ROWCOUNT, not from the values this SELECT leaves behind.
        sSql += "SELECT @STKYIL=STKYIL,@STKAY=STKAY,@STKRAKTIP=STKRAKTIP,@STKBORC=STKBORC,@STKALACAK=STKALACAK,@STKDEPO=STKDEPO" & vbNewLine
        ' Under ANSI_NULLS ON, a NULL @sStkKod or @sDepo matches no row. @ROWCOUNT then becomes 0,
        ' and the insert part runs with that NULL in the key columns.
        sSql += "FROM STKMIZDEGER WHERE STKKOD = @sStkKod AND STKYIL = Year(@dt) AND STKAY = Month(@dt) AND STKDEPO = @sDepo AND STKRAKTIP < 10" & vbNewLine
        ' @@ROWCOUNT must be copied by the very next statement. Any statement in between,
        ' including the SET of @FETCHROOT, would overwrite it, and the update and insert parts
        ' would test the wrong count.
        sSql += "SELECT @ROWCOUNT = @@ROWCOUNT" & vbNewLine
        sSql += "SET @FETCHROOT=1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF(@bIade = 1) And (@bOzel = 0) --'Satış İade ''''''" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SELECT @STKYIL=STKYIL,@STKAY=STKAY,@STKRAKTIP=STKRAKTIP,@STKBORC=STKBORC,@STKALACAK=STKALACAK,@STKDEPO=STKDEPO " & vbNewLine
        sSql += "FROM STKMIZDEGER WHERE STKKOD = @sStkKod AND STKYIL = Year(@dt) AND STKAY = Month(@dt) AND STKDEPO = @sDepo AND STKRAKTIP > 10 AND STKRAKTIP < 20" & vbNewLine
        sSql += "SELECT @ROWCOUNT = @@ROWCOUNT" & vbNewLine
        sSql += "SET @FETCHROOT=2" & vbNewLine
        sSql += "End" & vbNewLine
        ' @bOzel = 1 is taken whatever @bIade is. With @bOzel other than 0 or 1, or @bIade other
        ' than 0 or 1 while @bOzel is 0, no branch runs. @ROWCOUNT and @FETCHROOT then stay NULL,
        ' and neither the update part nor the insert part does anything.
        sSql += "ELSE IF (@bOzel = 1)" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SELECT @STKYIL=STKYIL,@STKAY=STKAY,@STKRAKTIP=STKRAKTIP,@STKBORC=STKBORC,@STKALACAK=STKALACAK,@STKDEPO=STKDEPO" & vbNewLine
        sSql += "FROM STKMIZDEGER WHERE STKKOD = @sStkKod AND STKYIL = Year(@dt) AND STKAY = Month(@dt) AND STKDEPO = @sDepo AND STKRAKTIP > 100 AND STKRAKTIP < 110" & vbNewLine
        sSql += "SELECT @ROWCOUNT = @@ROWCOUNT" & vbNewLine
        sSql += "SET @FETCHROOT=3" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "----------------------------	@FETCHROOT=1 " & vbNewLine
        ' Only the block whose @FETCHROOT matches runs, so the cursor name is declared once per
        ' pass.
        sSql += "IF (@ROWCOUNT > 0 AND @FETCHROOT=1) " & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "--BEGIN FETCH------------------------------- " & vbNewLine
        ' The cursor repeats the WHERE clause of the matching SELECT above. A change to a band
        ' must be made in both places, or the branch choice and the rows updated drift apart.
        sSql += "DECLARE CUR_STOKMIZDEGER CURSOR FOR  " & vbNewLine
        ' The cursor selects no STKKOD column. Its filter already ties every row to @sStkKod, so
        ' the UPDATE statements below take the key from the parameter.
        sSql += "SELECT STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO " & vbNewLine
        sSql += "FROM STKMIZDEGER" & vbNewLine
        sSql += "WHERE STKKOD = @sStkKod AND STKYIL = Year(@dt) AND STKAY = Month(@dt) AND STKDEPO = @sDepo AND STKRAKTIP < 10 " & vbNewLine
        ' OPEN evaluates the filter with the current @sStkKod, @sDepo and @dt. On a transfer pass,
        ' @sDepo already holds the target depot.
        sSql += "OPEN CUR_STOKMIZDEGER" & vbNewLine
        ' The first FETCH runs before the loop so that @@FETCH_STATUS is set when the WHILE first
        ' tests it. If the band has no rows at this moment, the loop body does not run.
        sSql += "FETCH CUR_STOKMIZDEGER INTO @STKYIL,@STKAY,@STKRAKTIP,@STKBORC,@STKALACAK,@STKDEPO " & vbNewLine
        ' @@FETCH_STATUS is 0 only after a row was read. Past the last row it becomes -1 and the
        ' loop ends.
        sSql += "WHILE @@FETCH_STATUS = 0" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "----xxxxxxxxxxxxxxxxxxxx " & vbNewLine
        ' The fetched values are copied into working variables. The steps below change only @borc
        ' or @alacak, and the UPDATE at the end writes both back.
        sSql += "SET @yil = @STKYIL" & vbNewLine
        sSql += "SET @ay = @STKAY" & vbNewLine
        sSql += "SET @raktip = @STKRAKTIP" & vbNewLine
        ' If STKBORC or STKALACAK holds NULL, any sum on that side below is NULL too, Round of
        ' NULL is NULL, and the UPDATE writes NULL back. The same happens when the parameter being
        ' added is NULL.
        sSql += "SET @borc = @STKBORC" & vbNewLine
        sSql += "SET @alacak = @STKALACAK" & vbNewLine
        sSql += "SET @depo = @STKDEPO" & vbNewLine
        ' This block is reached only with @bOzel = 0, so the Özel part further down never runs
        ' here. With @bGiris neither 1 nor 2, no balance changes and the rows are written back as
        ' fetched.
        sSql += "IF (@bGiris = 2) And (@bOzel = 0) --'Çıkış" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        ' This block reads only codes below 10, so only the 6, 1 and 8 tests can match. The 16, 11
        ' and 18 tests match rows of the 11 to 19 band, which the next block reads.
        sSql += "IF @raktip = 6" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        ' Amounts are rounded to two places after adding. For example, 10.004 + 2.5 gives 12.504,
        ' which is stored as 12.50.
        sSql += "SET @alacak = Round(@alacak + @mToplamTutar, 2)    --'TOPLAMTUT" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 1" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        ' Quantities are added without rounding.
        sSql += "SET @alacak = @alacak + @mMiktar    --' MIKTAR" & vbNewLine
        sSql += "--'ElseIf raktip = 7 Then" & vbNewLine
        sSql += "--'    alacak = alacak + mIndirim 'TOPLAMIND" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 8" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        ' Movement rows count calls: each call adds exactly 1, whatever @mMiktar is, including 0
        ' or a negative value.
        sSql += "SET @alacak = @alacak + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 16" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = Round(@alacak + @mToplamTutar, 2)" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 11" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = @alacak + @mMiktar --'MIKTAR" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 18" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = @alacak + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        ' Same steps as the block above, on the STKBORC side.
        sSql += "ELSE IF (@bGiris = 1) And (@bOzel = 0) --'Giriş" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "If @raktip = 6" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        ' Worked example: STKBORC 100 and @mToplamTutar 20.257 give 120.257, which is stored as
        ' 120.26.
        sSql += "SET @borc = Round(@borc + @mToplamTutar, 2)    --'TOPLAMTUT" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @raktip = 1" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        ' Quantities keep all their digits: 12 plus 3.5 gives 15.5. A negative @mMiktar lowers the
        ' balance, so 12 plus -2 gives 10.
        sSql += "SET @borc = @borc + @mMiktar    --' MIKTAR" & vbNewLine
        sSql += "--'Else If @raktip = 7 Then" & vbNewLine
        sSql += "--'    alacak = alacak + mIndirim 'TOPLAMIND" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 8" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 16" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = Round(@borc + @mToplamTutar, 2)" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @raktip = 11" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + @mMiktar --'MIKTAR" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @raktip = 18" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        ' Under @bOzel = 1 only codes 101, 106 and 108 change.
        sSql += "ELSE IF @bOzel = 1 --'Özel" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "IF @bGiris = 1" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "If @raktip = 106" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = Round(@borc + @mToplamTutar, 2)    --'TOPLAMTUT" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 101" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + @mMiktar    --' MIKTAR  " & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 108" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        ' Any @bGiris other than 1, including 0, posts to STKALACAK here.
        sSql += "Else" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "IF @raktip = 106" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = Round(@alacak + @mToplamTutar, 2)   --'TOPLAMTUT" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @raktip = 101" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = @alacak + @mMiktar    --' MIKTAR" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @raktip = 108" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = @alacak + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        ' Codes 7, 17 and 107 are never changed above, so those rows are written back with the
        ' values just fetched. Each row is found again by its key columns, not by the cursor
        ' position. Every row sharing STKKOD, STKYIL, STKAY, STKDEPO and STKRAKTIP therefore
        ' receives the same values.
        sSql += "If @raktip = 1 --'Miktar" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        ' The WHERE rebuilds the row key from the working copies and @sStkKod. A fetched code that
        ' is missing from this chain, such as 3 in this band, is neither changed nor written back.
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 1 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "END" & vbNewLine
        sSql += "ELSE IF @raktip = 6 --'Tutar" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 6 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "END" & vbNewLine
        sSql += "ELSE IF @raktip = 7 --'İskonto" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 7 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 8 --'Hareket" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 8 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 11" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 11 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 16" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 16 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 17" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 17 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 18" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 18 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 101" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 101 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 106" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 106 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 107" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 107 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 108" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 108 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "----xxxxxxxxxxxxxxxxxxxx " & vbNewLine
        ' The next fetch must come last in the loop, so @@FETCH_STATUS reflects it when the WHILE
        ' condition is tested.
        sSql += "FETCH CUR_STOKMIZDEGER INTO @STKYIL,@STKAY,@STKRAKTIP,@STKBORC,@STKALACAK,@STKDEPO " & vbNewLine
        sSql += "End" & vbNewLine
        ' CLOSE and DEALLOCATE must run before the block ends. The same cursor name is declared
        ' again in the other blocks and on the repeat pass after GoTo Tekrar, and declaring a
        ' cursor name that still exists fails.
        sSql += "CLOSE CUR_STOKMIZDEGER" & vbNewLine
        sSql += "DEALLOCATE CUR_STOKMIZDEGER" & vbNewLine
        sSql += "--END FETCH---------------------------------         " & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "----------------------------	@FETCHROOT=2" & vbNewLine
        ' Same steps as the block above, for the 11 to 19 band. This block is also reached only
        ' with @bOzel = 0.
        sSql += "IF (@ROWCOUNT > 0 AND @FETCHROOT=2) " & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "--BEGIN FETCH------------------------------- " & vbNewLine
        sSql += "DECLARE CUR_STOKMIZDEGER CURSOR FOR  " & vbNewLine
        sSql += "SELECT STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO " & vbNewLine
        sSql += "FROM STKMIZDEGER" & vbNewLine
        sSql += "WHERE STKKOD = @sStkKod AND STKYIL = Year(@dt) AND STKAY = Month(@dt) AND STKDEPO = @sDepo AND STKRAKTIP > 10 AND STKRAKTIP < 20 " & vbNewLine
        sSql += "OPEN CUR_STOKMIZDEGER" & vbNewLine
        sSql += "FETCH CUR_STOKMIZDEGER INTO @STKYIL,@STKAY,@STKRAKTIP,@STKBORC,@STKALACAK,@STKDEPO		" & vbNewLine
        sSql += "WHILE (@@FETCH_STATUS = 0) " & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "----xxxxxxxxxxxxxxxxxxxx " & vbNewLine
        sSql += "SET @yil = @STKYIL" & vbNewLine
        sSql += "SET @ay = @STKAY" & vbNewLine
        sSql += "SET @raktip = @STKRAKTIP" & vbNewLine
        sSql += "SET @borc = @STKBORC" & vbNewLine
        sSql += "SET @alacak = @STKALACAK" & vbNewLine
        sSql += "SET @depo = @STKDEPO" & vbNewLine
        sSql += "IF (@bGiris = 2) And (@bOzel = 0) --'Çıkış" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        ' This block reads codes 11 to 19, so only the 16, 11 and 18 tests can match. The 6, 1 and
        ' 8 tests find no row here.
        sSql += "IF @raktip = 6" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = Round(@alacak + @mToplamTutar, 2)    --'TOPLAMTUT" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 1" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = @alacak + @mMiktar    --' MIKTAR" & vbNewLine
        sSql += "--'ElseIf raktip = 7 Then" & vbNewLine
        sSql += "--'    alacak = alacak + mIndirim 'TOPLAMIND" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 8" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = @alacak + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 16" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = Round(@alacak + @mToplamTutar, 2)" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 11" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = @alacak + @mMiktar --'MIKTAR" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 18" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = @alacak + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF (@bGiris = 1) And (@bOzel = 0) --'Giriş" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "If @raktip = 6" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = Round(@borc + @mToplamTutar, 2)    --'TOPLAMTUT" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @raktip = 1" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + @mMiktar    --' MIKTAR" & vbNewLine
        sSql += "--'Else If @raktip = 7 Then" & vbNewLine
        sSql += "--'    alacak = alacak + mIndirim 'TOPLAMIND" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 8" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 16" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = Round(@borc + @mToplamTutar, 2)" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @raktip = 11" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + @mMiktar --'MIKTAR" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @raktip = 18" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @bOzel = 1 --'Özel" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "IF @bGiris = 1" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "If @raktip = 106" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = Round(@borc + @mToplamTutar, 2)    --'TOPLAMTUT" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 101" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + @mMiktar    --' MIKTAR  " & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 108" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "IF @raktip = 106" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = Round(@alacak + @mToplamTutar, 2)   --'TOPLAMTUT" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @raktip = 101" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = @alacak + @mMiktar    --' MIKTAR" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @raktip = 108" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = @alacak + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        ' In this band only codes 11, 16, 17 and 18 reach an UPDATE. A fetched row with code 12 to
        ' 15 or 19 stays as stored.
        sSql += "If @raktip = 1 --'Miktar" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 1 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 6 --'Tutar" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 6 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 7 --'İskonto" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 7 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 8 --'Hareket" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 8 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 11" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 11 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 16" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 16 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 17" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 17 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 18" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 18 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 101" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 101 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 106" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 106 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 107" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 107 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 108" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 108 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "----xxxxxxxxxxxxxxxxxxxx " & vbNewLine
        sSql += "FETCH CUR_STOKMIZDEGER INTO @STKYIL,@STKAY,@STKRAKTIP,@STKBORC,@STKALACAK,@STKDEPO " & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "CLOSE CUR_STOKMIZDEGER" & vbNewLine
        sSql += "DEALLOCATE CUR_STOKMIZDEGER" & vbNewLine
        sSql += "--END FETCH--------------------------------- 	" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "----------------------------	@FETCHROOT=3" & vbNewLine
        ' Same steps for the 101 to 109 band. Here @bOzel is always 1, so only the Özel part of
        ' the increments changes anything.
        sSql += "IF (@ROWCOUNT > 0 AND @FETCHROOT=3) " & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "--BEGIN FETCH------------------------------- " & vbNewLine
        sSql += "DECLARE CUR_STOKMIZDEGER CURSOR FOR  " & vbNewLine
        sSql += "SELECT STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO " & vbNewLine
        sSql += "FROM STKMIZDEGER" & vbNewLine
        sSql += "WHERE STKKOD = @sStkKod AND STKYIL = Year(@dt) AND STKAY = Month(@dt) AND STKDEPO = @sDepo AND STKRAKTIP > 100 AND STKRAKTIP < 110		" & vbNewLine
        sSql += "OPEN CUR_STOKMIZDEGER" & vbNewLine
        sSql += "FETCH CUR_STOKMIZDEGER INTO @STKYIL,@STKAY,@STKRAKTIP,@STKBORC,@STKALACAK,@STKDEPO		" & vbNewLine
        sSql += "WHILE @@FETCH_STATUS = 0" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "----xxxxxxxxxxxxxxxxxxxx " & vbNewLine
        sSql += "SET @yil = @STKYIL" & vbNewLine
        sSql += "SET @ay = @STKAY" & vbNewLine
        sSql += "SET @raktip = @STKRAKTIP" & vbNewLine
        sSql += "SET @borc = @STKBORC" & vbNewLine
        sSql += "SET @alacak = @STKALACAK" & vbNewLine
        sSql += "SET @depo = @STKDEPO" & vbNewLine
        sSql += "IF (@bGiris = 2) And (@bOzel = 0) --'Çıkış" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "IF @raktip = 6" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = Round(@alacak + @mToplamTutar, 2)    --'TOPLAMTUT" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 1" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = @alacak + @mMiktar    --' MIKTAR" & vbNewLine
        sSql += "--'ElseIf raktip = 7 Then" & vbNewLine
        sSql += "--'    alacak = alacak + mIndirim 'TOPLAMIND" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 8" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = @alacak + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 16" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = Round(@alacak + @mToplamTutar, 2)" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 11" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = @alacak + @mMiktar --'MIKTAR" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 18" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = @alacak + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF (@bGiris = 1) And (@bOzel = 0) --'Giriş" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "If @raktip = 6" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = Round(@borc + @mToplamTutar, 2)    --'TOPLAMTUT" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @raktip = 1" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + @mMiktar    --' MIKTAR" & vbNewLine
        sSql += "--'Else If @raktip = 7 Then" & vbNewLine
        sSql += "--'    alacak = alacak + mIndirim 'TOPLAMIND" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 8" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 16" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = Round(@borc + @mToplamTutar, 2)" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @raktip = 11" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + @mMiktar --'MIKTAR" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @raktip = 18" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @bOzel = 1 --'Özel" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "IF @bGiris = 1" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "If @raktip = 106" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = Round(@borc + @mToplamTutar, 2)    --'TOPLAMTUT" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 101" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + @mMiktar    --' MIKTAR " & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 108" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @borc = @borc + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "IF @raktip = 106" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        ' Worked example with @bGiris 2: a 106 row with STKALACAK 40 and @mToplamTutar 9.999 gives
        ' Round(49.999, 2), stored as 50, and a 108 row goes from 3 to 4.
        sSql += "SET @alacak = Round(@alacak + @mToplamTutar, 2)   --'TOPLAMTUT" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @raktip = 101" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = @alacak + @mMiktar    --' MIKTAR" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @raktip = 108" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = @alacak + 1" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        ' In this band only codes 101, 106, 107 and 108 reach an UPDATE. A fetched row with code
        ' 102 to 105 or 109 stays as stored.
        sSql += "If @raktip = 1 --'Miktar" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 1 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 6 --'Tutar" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 6 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 7 --'İskonto" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 7 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 8 --'Hareket" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 8 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 11" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 11 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 16" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 16 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 17" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 17 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 18" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 18 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 101" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 101 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 106" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 106 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 107" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 107 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "Else If @raktip = 108" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "UPDATE STKMIZDEGER SET STKBORC = @borc, STKALACAK = @alacak WHERE STKYIL = @yil AND STKAY = @ay AND STKDEPO = @depo AND STKRAKTIP = 108 AND STKKOD = @sStkKod" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "----xxxxxxxxxxxxxxxxxxxx " & vbNewLine
        sSql += "FETCH CUR_STOKMIZDEGER INTO @STKYIL,@STKAY,@STKRAKTIP,@STKBORC,@STKALACAK,@STKDEPO " & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "CLOSE CUR_STOKMIZDEGER" & vbNewLine
        sSql += "DEALLOCATE CUR_STOKMIZDEGER" & vbNewLine
        sSql += "--END FETCH--------------------------------- " & vbNewLine
        sSql += "End" & vbNewLine
        ' Both repeats share @bIslendi, so at most one extra pass runs per call. When @bDepoTra
        ' and @bIade are both 1, the transfer pass is checked first, and the return pass is then
        ' skipped.
        sSql += "IF @ROWCOUNT > 0" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        ' Worked example: @bGiris 2, @bIade 0, @bOzel 0, @bDepoTra 1, @mMiktar 5 and @mToplamTutar
        ' 50. The first pass adds 5, 50 and 1 to STKALACAK of codes 1, 6 and 8 on @sDepo. This
        ' step then switches to @sDepo2 with @bGiris 1. If the target has no rows, the insert part
        ' writes codes 6, 1 and 8 there with STKBORC 50, 5 and 1.
        sSql += "IF (@bDepoTra = 1) And (@bIslendi = 0)" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        ' For a transfer, the second pass posts the same figures to @sDepo2 with the direction
        ' reversed. For example, @bGiris 2 on the source depot becomes 1 on the target depot.
        sSql += "SET @sDepo = @sDepo2" & vbNewLine
        ' The flag must be set before the GoTo, because nothing after the jump runs on this pass.
        ' Without it, the second pass would take this branch again and keep jumping back.
        sSql += "SET @bIslendi = 1" & vbNewLine
        sSql += "IF @bGiris = 1 " & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @bGiris = 2" & vbNewLine
        sSql += "End" & vbNewLine
        ' Any @bGiris other than 1, including 0, becomes 1 here. The ELSE covers only the SET, so
        ' the GoTo below runs in both cases.
        sSql += "Else" & vbNewLine
        sSql += "SET @bGiris = 1" & vbNewLine
        ' Jumps back to the band SELECT, past the reads of @bIslendi and @dt. With @bIade and
        ' @bOzel unchanged, the second pass picks the same band, now for the new @sDepo.
        sSql += "GoTo Tekrar" & vbNewLine
        sSql += "End" & vbNewLine
        ' The @bOzel = 0 test matters because with @bOzel 1 the band SELECT ignores @bIade.
        ' Without the test, a second pass would read the same 100-range rows and post the same
        ' figures to them twice.
        sSql += "IF (@bIade = 1) And (@bIslendi = 0) And (@bOzel = 0)" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        ' As in the transfer step, the flag is set before the jump, so the second pass cannot
        ' start a further repeat.
        sSql += "SET @bIslendi = 1" & vbNewLine
        ' With @bOzel 0, the second pass reads the below-10 band. A return is therefore posted to
        ' the 11 to 19 rows first and then to the 1, 6 and 8 rows.
        sSql += "SET @bIade = 0    " & vbNewLine
        ' The second pass reads the below-10 rows of the same depot with @bGiris unchanged. The
        ' return is therefore posted on the same side in both bands, by update or by insert.
        sSql += "GoTo Tekrar" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        ' Reached with 0 when the band SELECT found nothing. After an update pass that did not
        ' jump back, @ROWCOUNT is above 0 and this part is skipped.
        sSql += "IF @ROWCOUNT = 0" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        ' Each branch inserts three rows for Year(@dt), Month(@dt) and @sDepo: the amount, the
        ' quantity, and a movement count of 1. All three go on one side, and the other side starts
        ' at 0. This branch writes codes 6, 1 and 8 on STKALACAK.
        sSql += "IF (@bIade = 0) And (@bGiris = 2) And (@bOzel = 0) --'Satış ' (bIade = False) And " & vbNewLine
        ' Worked example with @bIade 0, @bGiris 2, @bOzel 0, @mToplamTutar 50, @mMiktar 5 and no
        ' rows yet: code 6 gets STKALACAK 50, code 1 gets 5 and code 8 gets 1, each with STKBORC
        ' 0.
        sSql += "BEGIN" & vbNewLine
        sSql += "--    '''''''''''''''''''''''TOPLAM TUTAR İNSERT''''''''''''''''''" & vbNewLine
        ' Both sides are cleared before each insert, so the side not being written starts at 0.
        ' Otherwise it could carry a value left by a cursor row or by the previous insert.
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        ' Unlike the update path, the inserted amount is not rounded: @mToplamTutar 12.345 is
        ' stored without rounding. Only later additions through the update path round the total.
        sSql += "SET @alacak = @mToplamTutar --'TOPLAMTUT" & vbNewLine
        ' Year(@dt) and Month(@dt) are used instead of @yil and @ay, because those are unset, or
        ' left from another row, when no row was fetched. STKDEPO is @sDepo, which on a transfer
        ' pass already holds @sDepo2.
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),6,@borc,@alacak,@sDepo)" & vbNewLine
        sSql += "--''''''''''''''''''''''''''''MİKTAR İNSERT '''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @alacak = @mMiktar --'MIKTAR" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),1,@borc,@alacak,@sDepo)" & vbNewLine
        sSql += "--''''''''''''''''''''''''HAREKET İNSERT '''''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        ' The movement row starts at 1 for this first call, which matches the 1 that each later
        ' call adds on the update path.
        sSql += "SET @alacak = 1 --'Hareket ??" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),8,@borc,@alacak,@sDepo) " & vbNewLine
        sSql += "End" & vbNewLine
        ' Codes 16, 11 and 18 on STKALACAK.
        sSql += "ELSE IF(@bIade = 1) And (@bGiris = 2) And (@bOzel = 0) --'Alış İade" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "--'''''''''''''''''''''''TOPLAM TUTAR İNSERT''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @alacak = @mToplamTutar --'TOPLAMTUT" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),16,@borc,@alacak,@sDepo)" & vbNewLine
        sSql += "--''''''''''''''''''''''''''''MİKTAR İNSERT '''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @alacak = @mMiktar --'MIKTAR" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),11,@borc,@alacak,@sDepo)" & vbNewLine
        sSql += "--''''''''''''''''''''''''HAREKET İNSERT '''''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @alacak = 1 --'Hareket ??" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),18,@borc,@alacak,@sDepo)" & vbNewLine
        sSql += "End" & vbNewLine
        ' Codes 6, 1 and 8 on STKBORC.
        sSql += "Else If (@bIade = 0) And (@bGiris = 1) And (@bOzel = 0) --'Satış İade '(bIade = True) And " & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "--'''''''''''''''''''''''TOPLAM TUTAR İNSERT''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @borc = @mToplamTutar" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),6,@borc,@alacak,@sDepo)" & vbNewLine
        sSql += "--''''''''''''''''''''''''''''MİKTAR İNSERT '''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @borc = @mMiktar --'MIKTAR" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),1,@borc,@alacak,@sDepo )" & vbNewLine
        sSql += "--''''''''''''''''''''''''HAREKET İNSERT '''''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0 " & vbNewLine
        sSql += "SET @borc = 1  --'Hareket ??" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),8,@borc, @alacak,@sDepo) " & vbNewLine
        sSql += "End" & vbNewLine
        ' Codes 16, 11 and 18 on STKBORC.
        sSql += "Else If (@bIade = 1) And (@bGiris = 1) And (@bOzel = 0) --'Satış İade " & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "--'''''''''''''''''''''''TOPLAM TUTAR İNSERT''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @borc = @mToplamTutar" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),16,@borc,@alacak,@sDepo) " & vbNewLine
        sSql += "--''''''''''''''''''''''''''''MİKTAR İNSERT '''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @borc = @mMiktar --'MIKTAR" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),11,@borc,@alacak,@sDepo)" & vbNewLine
        sSql += "--''''''''''''''''''''''''HAREKET İNSERT '''''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @borc = 1  --'Hareket ??" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),18,@borc,@alacak,@sDepo) " & vbNewLine
        sSql += "End" & vbNewLine
        ' @bGiris 0 with @bOzel 0 writes codes 106, 101 and 108 on STKALACAK.
        sSql += "Else If (@bGiris = 0) And (@bOzel = 0)" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "--'''''''''''''''''''''''TOPLAM TUTAR İNSERT''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @alacak = @mToplamTutar --'TOPLAMTUT" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),106,@borc,@alacak,@sDepo )" & vbNewLine
        sSql += "--''''''''''''''''''''''''''''MİKTAR İNSERT '''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @alacak = @mMiktar --'MIKTAR" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),101,@borc,@alacak,@sDepo)" & vbNewLine
        sSql += "--''''''''''''''''''''''''HAREKET İNSERT '''''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @alacak = 1 --'Hareket ??" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),108,@borc,@alacak,@sDepo)" & vbNewLine
        sSql += "End" & vbNewLine
        ' Codes 106, 101 and 108 on STKBORC. With @bOzel 1 and @bGiris 0, no branch here matches
        ' and nothing is inserted.
        sSql += "Else If (@bGiris = 1) And (@bOzel = 1)" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        ' These inserts go straight to codes 106, 101 and 108, inside the band that the @bOzel 1
        ' SELECT reads. The next such call for the same item, depot and month therefore finds
        ' these rows and updates them.
        sSql += "SET @alacak = 0" & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @borc = @mToplamTutar" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),106,@borc,@alacak,@sDepo)                " & vbNewLine
        sSql += "--''''''''''''''''''''''''''''MİKTAR İNSERT '''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @borc = @mMiktar --'MIKTAR" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),101,@borc,@alacak,@sDepo) " & vbNewLine
        sSql += "--''''''''''''''''''''''''HAREKET İNSERT '''''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0" & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @borc = 1  --'Hareket ??" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),108,@borc, @alacak,@sDepo) " & vbNewLine
        sSql += "End" & vbNewLine
        ' Codes 106, 101 and 108 on STKALACAK.
        sSql += "Else If (@bGiris = 2) And (@bOzel = 1)" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @alacak = @mToplamTutar" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),106,@borc,@alacak,@sDepo)" & vbNewLine
        sSql += "--''''''''''''''''''''''''''''MİKTAR İNSERT ''''''''''''''''''' & vbNewLine"
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @alacak = @mMiktar --'MIKTAR" & vbNewLine
        sSql += vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),101,@borc,@alacak,@sDepo)" & vbNewLine
        sSql += "--''''''''''''''''''''''''HAREKET İNSERT '''''''''''''''''''''" & vbNewLine
        sSql += "SET @alacak = 0 " & vbNewLine
        sSql += "SET @borc = 0" & vbNewLine
        sSql += "SET @alacak = 1  --'Hareket ??" & vbNewLine
        sSql += "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@sStkKod,Year(@dt),Month(@dt),108,@borc, @alacak,@sDepo)" & vbNewLine
        sSql += "End" & vbNewLine
        ' Same repeat rules as the block above, with one difference: here @bGiris 0 stays 0
        ' instead of becoming 1.
        sSql += "If (@bDepoTra = 1) And (@bIslendi = 0)" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @sDepo = @sDepo2" & vbNewLine
        sSql += "SET @bIslendi = 1" & vbNewLine
        sSql += "if @bGiris = 1" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @bGiris = 2" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "ELSE IF @bGiris = 2" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @bGiris = 1" & vbNewLine
        sSql += "End" & vbNewLine
        ' On the second pass the band SELECT runs for @sDepo2. Rows found there are updated
        ' through the cursor; otherwise three rows are inserted there too. With @bIslendi now 1,
        ' neither repeat step fires again.
        sSql += "GoTo Tekrar" & vbNewLine
        sSql += "End" & vbNewLine
        ' A return pass runs only if no transfer pass was taken, because the transfer step sets
        ' @bIslendi first.
        sSql += "If (@bIade = 1) And (@bIslendi = 0) And (@bOzel = 0)" & vbNewLine
        sSql += "BEGIN" & vbNewLine
        sSql += "SET @bIslendi = 1" & vbNewLine
        ' Worked example with @bIade 1, @bGiris 1, @bOzel 0, @bDepoTra 0 and no rows in either
        ' band. The first pass inserts codes 16, 11 and 18 on STKBORC. This step then repeats with
        ' @bIade 0, the below-10 SELECT finds nothing, and codes 6, 1 and 8 are inserted on
        ' STKBORC. One call adds six rows.
        sSql += "SET @bIade = 0" & vbNewLine
        sSql += "GoTo Tekrar" & vbNewLine
        sSql += "End" & vbNewLine
        sSql += "End" & vbNewLine
        ' Closes the BEGIN that follows AS. The procedure text ends here, and nothing more is
        ' appended before it is sent.
        sSql += "End" & vbNewLine

        ' The whole body is one batch, parsed by SQL Server on this call. A syntax error anywhere
        ' in the text above surfaces here as an exception, after the old procedure has already
        ' been dropped.
        cmd.CommandText = sSql
        cmd.ExecuteNonQuery()

        Finally
            ' Dispose runs whether or not a batch threw. Disposing a SqlCommand does not close its
            ' connection, so dbConn stays open for the caller.
            cmd.Dispose()
        End Try
        cmd = Nothing
		' Reached only after all four batches have run without an exception.
		bReturn = True
		
		' In Visual Basic, assigning to the function's own name sets its return value, and the
		' function ends right after.
		CreateStoredProcedure_spSaveStokMizStokFis = bReturn
	End Function

	
End Module
