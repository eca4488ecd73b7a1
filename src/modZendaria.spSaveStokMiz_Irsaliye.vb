' Creates, over the SqlConnection in dbConn, the SQL Server stored procedure
' spSaveStokMiz_Irsaliye. The procedure adds one movement's amount and five quantities into the
' current month's STKMIZDEGER rows for a stock code and depot, with one row per STKRAKTIP type.
' The function drops any procedure of that name, builds the CREATE text fragment by fragment and
' runs it as a second command. Inside the procedure, @bIade chooses which type group to look up
' (below or above 10), and @bGiris chooses whether STKBORC or STKALACAK grows. Missing rows are
' inserted, and a GoTo retries a return lookup that finds nothing, once, against the other group.
#Region "Imports"

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Net.Dns
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Security.Cryptography
Imports System.Reflection

#End Region

Partial Module modZendaria

    ''' <summary>
    ''' Replaces the procedure on every call, so running it again installs the text built here over
    ''' whatever version the database held before.
    ''' </summary>
    Public Function CreateStoredProcedure_spSaveStokMiz_Irsaliye() As Boolean
        ' iResult is set to True only after the Try block. With no Catch, the function either
        ' returns True or lets the exception from either command reach the caller.
        Dim iResult As Boolean = False
        ' The command is created before the Try so the Finally can dispose it. It carries the DROP
        ' text and then the CREATE text.
        Dim cmdCreateSP As New SqlCommand
        Try
        ' dbConn must already be open, because SqlCommand.ExecuteNonQuery throws on a closed
        ' connection.
        cmdCreateSP.Connection = dbConn
        ' The drop runs as its own command because T-SQL requires CREATE PROCEDURE to be the first
        ' statement in its batch. The sysobjects test on xtype 'P' makes the drop do nothing when
        ' the procedure does not exist yet.
        Dim sSQL As String = "IF EXISTS(SELECT * FROM sysobjects WHERE  (xtype = 'P') AND (name = N'spSaveStokMiz_Irsaliye')) DROP PROCEDURE spSaveStokMiz_Irsaliye"
        cmdCreateSP.CommandText = sSQL
        cmdCreateSP.ExecuteNonQuery()


        ' Every fragment ends with vbNewLine. Several fragments carry trailing -- comments, and
        ' without the line break each such comment would swallow all SQL appended after it on the
        ' same line.
        sSQL = "CREATE PROCEDURE [dbo].[spSaveStokMiz_Irsaliye] " & vbNewLine
        ' @Depo and @StkKod, together with the current year and month, pick the set of STKMIZDEGER
        ' rows the call reads, updates or creates.
        sSQL = sSQL & "@Depo As nVARCHAR(40), " & vbNewLine
        sSQL = sSQL & "@StkKod As nVARCHAR(40), " & vbNewLine
        ' @mToplamTutar feeds types 6 and 16. It is rounded to 2 places only where it is added to
        ' an existing row, not where a new row is inserted.
        sSQL = sSQL & "@mToplamTutar As FLOAT, " & vbNewLine
        ' @mMiktar1 to @mMiktar5 map one to one onto types 1–5 and types 11–15. For example,
        ' @mMiktar3 lands in type 3 or type 13 on an update pass, because a pass walks only one
        ' group.
        sSQL = sSQL & "@mMiktar1 As FLOAT," & vbNewLine
        sSQL = sSQL & "@mMiktar2 As FLOAT," & vbNewLine
        sSQL = sSQL & "@mMiktar3 As FLOAT," & vbNewLine
        sSQL = sSQL & "@mMiktar4 As FLOAT," & vbNewLine
        sSQL = sSQL & "@mMiktar5 As FLOAT," & vbNewLine
        ' @bIade picks the group: 0 for types below 10, 1 for types above 10. @bGiris picks the
        ' column that grows: 2 for STKALACAK, 1 for STKBORC, and any other value grows neither.
        ' @bStkHar must be 1 for any work to happen.
        sSQL = sSQL & "@bIade As INT ," & vbNewLine
        sSQL = sSQL & "@bGiris As INT ," & vbNewLine
        sSQL = sSQL & "@bStkHar As INT " & vbNewLine
        sSQL = sSQL & "AS " & vbNewLine
        sSQL = sSQL & "BEGIN" & vbNewLine
        ' @raktip, @borc, @alacak, @yil and @ay hold the working copy of the current cursor row.
        ' @bIslendi records that the single GoTo retry has already been taken.
        sSQL = sSQL & "DECLARE @raktip As INT" & vbNewLine
        sSQL = sSQL & "DECLARE @borc As float" & vbNewLine
        sSQL = sSQL & "DECLARE @alacak As float" & vbNewLine
        sSQL = sSQL & "DECLARE @yil As INT" & vbNewLine
        sSQL = sSQL & "DECLARE @ay As INT" & vbNewLine
        sSQL = sSQL & "DECLARE @bIslendi As INT" & vbNewLine
        sSQL = sSQL & "DECLARE @dt As DATETIME " & vbNewLine
        ' @bStkHar = 0 returns 0 without touching the table. A value other than 0 or 1 passes this
        ' test but matches neither lookup below. @ROWCOUNT then stays NULL, so both the > 0 and
        ' the = 0 tests are unknown and nothing is written.
        sSQL = sSQL & "If (@bStkHar = 0) begin " & vbNewLine
        sSQL = sSQL & "Return 0 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        ' @dt is read once, so both lookups, every insert and the retry pass use the same year and
        ' month even if the call runs across a month boundary.
        sSQL = sSQL & "set @dt=getdate() " & vbNewLine
        sSQL = sSQL & "set @bIslendi = 0 " & vbNewLine

        ' The @STK variables receive each lookup or fetched row before it is copied into the
        ' working variables.
        sSQL = sSQL & "DECLARE @STKYIL as int " & vbNewLine
        sSQL = sSQL & "DECLARE @STKAY  as int " & vbNewLine
        sSQL = sSQL & "DECLARE @STKRAKTIP as int " & vbNewLine
        sSQL = sSQL & "DECLARE @STKBORC as float " & vbNewLine
        sSQL = sSQL & "DECLARE @STKALACAK as float " & vbNewLine
        sSQL = sSQL & "DECLARE @STKDEPO as nVARCHAR(40)" & vbNewLine
        ' @FETCHROOT records which group the last lookup searched: 1 for types below 10, 2 for
        ' types above 10. @ROWCOUNT records how many rows that lookup matched. Together they steer
        ' the three blocks that follow.
        sSQL = sSQL & "DECLARE @FETCHROOT as int " & vbNewLine
        sSQL = sSQL & "Declare @ROWCOUNT as int " & vbNewLine
        sSQL = sSQL & "DECLARE @bBulundu As INT  " & vbNewLine
        ' Label Tekrar1 is the GoTo target. A call with @bIade = 1 whose lookup of types above 10
        ' finds nothing comes back here with @bIade = 0 and searches the types below 10 instead.
        sSQL = sSQL & "Tekrar1: " & vbNewLine
        ' Only one of the two lookups runs for @bIade 0 or 1. Any other @bIade runs neither,
        ' leaving @ROWCOUNT NULL. Type 10 itself falls in neither group.
        sSQL = sSQL & "If (@bIade = 0) And (@bStkHar = 1) begin	--'Satış ' (bGiris = False) And " & vbNewLine
        ' This variable-assigning SELECT serves as an existence test. If several rows match, the
        ' variables keep one row's values, and the cursor below rereads every matching row anyway.
        sSQL = sSQL & "SELECT @STKYIL=STKYIL,@STKAY=STKAY,@STKRAKTIP=STKRAKTIP,@STKBORC=STKBORC,@STKALACAK=STKALACAK,@STKDEPO=STKDEPO  " & vbNewLine
        sSQL = sSQL & "FROM STKMIZDEGER WHERE STKKOD = @StkKod  AND STKYIL = Year(@dt)   " & vbNewLine
        sSQL = sSQL & "AND STKAY = Month(@dt) AND STKDEPO = @Depo AND STKRAKTIP < 10  " & vbNewLine
        ' @@ROWCOUNT is copied in the very next statement because the SET that follows would
        ' overwrite it.
        sSQL = sSQL & "SELECT @ROWCOUNT = @@ROWCOUNT  " & vbNewLine
        sSQL = sSQL & "set @FETCHROOT=1 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        ' The return lookup uses STKRAKTIP > 10, so it sees the 11–18 rows. Finding any of them
        ' sends control to the @FETCHROOT=2 block instead of the one below.
        sSQL = sSQL & "If (@bIade = 1) And (@bStkHar = 1) begin    --'Satış İade '(bGiris = True) And " & vbNewLine
        sSQL = sSQL & "SELECT @STKYIL=STKYIL,@STKAY=STKAY,@STKRAKTIP=STKRAKTIP,@STKBORC=STKBORC,@STKALACAK=STKALACAK,@STKDEPO=STKDEPO " & vbNewLine
        sSQL = sSQL & "FROM STKMIZDEGER WHERE STKKOD = @StkKod  AND STKYIL = Year(@dt) " & vbNewLine
        sSQL = sSQL & "AND STKAY = Month(@dt) AND STKDEPO = @Depo AND STKRAKTIP > 10 " & vbNewLine
        sSQL = sSQL & "SELECT @ROWCOUNT = @@ROWCOUNT  " & vbNewLine
        sSQL = sSQL & "set @FETCHROOT=2 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine

        sSQL = sSQL & "----------------------------	@FETCHROOT=1 " & vbNewLine
        ' Runs only when the lookup of types below 10 matched rows. The cursor walks the same
        ' filter and rewrites each row in place, one row per type.
        sSQL = sSQL & "IF (@ROWCOUNT > 0) and (@FETCHROOT=1) " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "--BEGIN FETCH------------------------------- " & vbNewLine
        ' At most one of the two cursor blocks runs in a call, and each deallocates the shared
        ' cursor name before leaving. Declaring the name while it is still allocated would raise
        ' an error.
        sSQL = sSQL & "DECLARE CUR_STOKMIZDEGER CURSOR FOR  " & vbNewLine
        sSQL = sSQL & "SELECT STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO " & vbNewLine
        sSQL = sSQL & "FROM STKMIZDEGER WHERE STKKOD = @StkKod  AND STKYIL = Year(@dt)  " & vbNewLine
        sSQL = sSQL & "AND STKAY = Month(@dt) AND STKDEPO = @Depo AND STKRAKTIP < 10  " & vbNewLine
        sSQL = sSQL & "OPEN CUR_STOKMIZDEGER " & vbNewLine
        ' The first FETCH primes the loop and the FETCH at the loop's end advances it.
        ' @@FETCH_STATUS stops being 0 once the rows run out, which ends the WHILE.
        sSQL = sSQL & "FETCH CUR_STOKMIZDEGER INTO @STKYIL,@STKAY,@STKRAKTIP,@STKBORC,@STKALACAK,@STKDEPO " & vbNewLine
        sSQL = sSQL & "WHILE (@@FETCH_STATUS = 0) " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "----xxxxxxxxxxxxxxxxxxxx " & vbNewLine
        ' The cursor filter fixed the year and month to those of @dt. They are copied so the
        ' UPDATE targets exactly this row's period.
        sSQL = sSQL & "set @yil = @STKYIL " & vbNewLine
        sSQL = sSQL & "set @ay = @STKAY " & vbNewLine
        ' The cursor filter required STKDEPO to match @Depo, so reassigning it from the row keeps
        ' the UPDATE on the same depot.
        sSQL = sSQL & "set @Depo = @STKDEPO " & vbNewLine
        sSQL = sSQL & "set @alacak = @STKALACAK " & vbNewLine
        sSQL = sSQL & "set @borc = @STKBORC " & vbNewLine
        sSQL = sSQL & "set @raktip = @STKRAKTIP " & vbNewLine

        ' With @bGiris = 2 the movement adds to STKALACAK. Types 6 and 16 take @mToplamTutar
        ' rounded to 2 places, types 1–5 and 11–15 take the matching quantity, and types 8 and 18
        ' count one more movement. Example: a type 6 row holding 100.456 plus @mToplamTutar 10
        ' becomes ROUND(110.456, 2) = 110.46.
        sSQL = sSQL & "If (@bGiris = 2) And (@bStkHar = 1) begin		--'Satış ' And (bIade = False) " & vbNewLine
        ' The type tests are exclusive, so each row receives at most one increment per pass.
        sSQL = sSQL & "If @raktip = 6 begin " & vbNewLine
        sSQL = sSQL & "set @alacak = Round(@alacak + @mToplamTutar, 2)  --'TOPLAMTUT " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 1 Begin " & vbNewLine
        ' Example: a type 1 row with STKALACAK 5 and @mMiktar1 3 leaves this step with @alacak =
        ' 8, while @borc is carried through unchanged.
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar1    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 2 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar2    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 3 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar3    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 4 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar4    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 5 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar5    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        ' Type 8 counts movements rather than quantities, so each call adds exactly 1 whatever the
        ' amounts are.
        sSQL = sSQL & "If @raktip = 8 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + 1   " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine

        sSQL = sSQL & "If @raktip = 16 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = Round(@alacak + @mToplamTutar, 2) " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 11 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar1    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 12 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar2    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 13 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar3    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 14 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar4    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 15 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar5    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 18 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + 1 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine

        ' @bGiris = 1 mirrors the block above but adds into STKBORC, with the same rounding for
        ' types 6 and 16 and the same +1 for types 8 and 18. The two @bGiris tests exclude each
        ' other, so only one column changes per row.
        sSQL = sSQL & "If (@bGiris = 1) And (@bStkHar = 1) begin -- 'Satış İade ' And (bIade = True) " & vbNewLine

        sSQL = sSQL & "If @raktip = 6 begin " & vbNewLine
        ' Example: STKBORC 200 and @mToplamTutar 12.3456 give ROUND(212.3456, 2) = 212.35.
        sSQL = sSQL & "set @borc = Round(@borc + @mToplamTutar, 2)  --'TOPLAMTUT " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 1 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar1    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 2 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar2    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 3 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar3    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 4 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar4    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 5 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar5    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 8 Begin " & vbNewLine
        ' A type 8 row with STKBORC 4 becomes 5 on this side while its STKALACAK is written back
        ' as read.
        sSQL = sSQL & "set @borc = @borc + 1 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine

        sSQL = sSQL & "If @raktip = 16 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = Round(@borc + @mToplamTutar, 2) " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 11 Begin  " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar1    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 12 Begin  " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar2    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 13 Begin  " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar3    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 14 Begin  " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar4    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 15 Begin  " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar5    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 18 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + 1 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine

        ' The write-back is one IF per type. Each UPDATE stores both columns, so the side that did
        ' not change is rewritten with its old value. Each UPDATE matches on stock code, year,
        ' month, depot and type, so every row sharing that key receives the same values. Type 9
        ' has no UPDATE here.
        sSQL = sSQL & "If @raktip = 1 Begin  --'Miktar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 1 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 2 Begin  --'Miktar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 2 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 3 Begin  --'Miktar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 3 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 4 Begin  --'Miktar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 4 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 5 Begin  --'Miktar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 5 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 6 Begin  --'Tutar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 6 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        ' Type 7 gets no increment in either block above, so this UPDATE rewrites it with the
        ' values it was read with.
        sSQL = sSQL & "If @raktip = 7 Begin  --'İskonto " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 7 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 8 Begin  --'Miktar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 8 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine

        sSQL = sSQL & "If @raktip = 11 Begin  --'Tutar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 11 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 12 Begin  --'Tutar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 12 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 13 Begin  --'Tutar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 13 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 14 Begin  --'Tutar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 14 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 15 Begin  --'Tutar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 15 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 16 Begin  --'İskonto " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 16 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 17 Begin  --'Miktar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 17 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 18 Begin  --'Tutar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 18 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine

        sSQL = sSQL & "----xxxxxxxxxxxxxxxxxxxx " & vbNewLine
        ' This FETCH moves to the next row. Without it, the WHILE would keep processing the same
        ' row.
        sSQL = sSQL & "FETCH CUR_STOKMIZDEGER INTO @STKYIL,@STKAY,@STKRAKTIP,@STKBORC,@STKALACAK,@STKDEPO " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        ' CLOSE and DEALLOCATE release the cursor name so a later DECLARE of CUR_STOKMIZDEGER in
        ' this call can succeed.
        sSQL = sSQL & "CLOSE CUR_STOKMIZDEGER " & vbNewLine
        sSQL = sSQL & "DEALLOCATE CUR_STOKMIZDEGER " & vbNewLine
        sSQL = sSQL & "--END FETCH--------------------------------- " & vbNewLine

        sSQL = sSQL & "If (@bIade = 1) And (@bIslendi = 0) begin " & vbNewLine
        sSQL = sSQL & "set @bIslendi = 1 " & vbNewLine
        sSQL = sSQL & "set @bIade = 0 " & vbNewLine
        sSQL = sSQL & "GoTo Tekrar1 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "----------------------------	@FETCHROOT=1 " & vbNewLine
        sSQL = sSQL & "------------------------------------------------------------- " & vbNewLine
        sSQL = sSQL & "----------------------------	@FETCHROOT=2  " & vbNewLine
        ' Runs when the return lookup found rows above type 10 and repeats the increment and
        ' write-back logic on those rows. Unlike the block above, it has no retry afterwards, so a
        ' return that finds existing 11–18 rows changes only that group.
        sSQL = sSQL & "IF (@ROWCOUNT > 0) and (@FETCHROOT=2)  " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "--BEGIN FETCH------------------------------- " & vbNewLine
        ' Same cursor name as the block above. Only one of the two blocks opens it in any call.
        sSQL = sSQL & "DECLARE CUR_STOKMIZDEGER CURSOR FOR  " & vbNewLine
        sSQL = sSQL & "SELECT STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO " & vbNewLine
        sSQL = sSQL & "FROM STKMIZDEGER WHERE STKKOD = @StkKod  AND STKYIL = Year(@dt)  " & vbNewLine
        sSQL = sSQL & "AND STKAY = Month(@dt) AND STKDEPO = @Depo AND STKRAKTIP > 10  " & vbNewLine
        sSQL = sSQL & "OPEN CUR_STOKMIZDEGER " & vbNewLine
        sSQL = sSQL & "FETCH CUR_STOKMIZDEGER INTO @STKYIL,@STKAY,@STKRAKTIP,@STKBORC,@STKALACAK,@STKDEPO " & vbNewLine
        sSQL = sSQL & "WHILE (@@FETCH_STATUS = 0) " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "----xxxxxxxxxxxxxxxxxxxx " & vbNewLine
        ' The cursor filter fixed year, month and depot, so these copies carry the row's key into
        ' the UPDATE unchanged.
        sSQL = sSQL & "set @yil = @STKYIL " & vbNewLine
        sSQL = sSQL & "set @ay = @STKAY " & vbNewLine
        sSQL = sSQL & "set @Depo = @STKDEPO " & vbNewLine
        sSQL = sSQL & "set @alacak = @STKALACAK " & vbNewLine
        sSQL = sSQL & "set @borc = @STKBORC " & vbNewLine
        sSQL = sSQL & "set @raktip = @STKRAKTIP " & vbNewLine

        ' Increments match the @FETCHROOT=1 block case for case, with @bGiris = 2 growing
        ' STKALACAK.
        sSQL = sSQL & "If (@bGiris = 2) And (@bStkHar = 1) begin		--'Satış ' And (bIade = False) " & vbNewLine
        sSQL = sSQL & "If @raktip = 6 begin " & vbNewLine
        sSQL = sSQL & "set @alacak = Round(@alacak + @mToplamTutar, 2)  --'TOPLAMTUT " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 1 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar1    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 2 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar2    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 3 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar3    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 4 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar4    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 5 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar5    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 8 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + 1 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 16 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = Round(@alacak + @mToplamTutar, 2) " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        ' Example: a type 11 row with STKALACAK 4 and @mMiktar1 2 ends this step with @alacak = 6.
        sSQL = sSQL & "If @raktip = 11 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar1    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 12 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar2    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 13 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar3    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 14 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar4    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 15 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + @mMiktar5    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 18 Begin " & vbNewLine
        sSQL = sSQL & "set @alacak = @alacak + 1 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine

        ' @bGiris = 1 grows STKBORC for the return group, with the same per-type mapping as the
        ' STKALACAK block above.
        sSQL = sSQL & "If (@bGiris = 1) And (@bStkHar = 1) begin -- 'Satış İade ' And (bIade = True) " & vbNewLine
        sSQL = sSQL & "If @raktip = 6 begin " & vbNewLine
        sSQL = sSQL & "set @borc = Round(@borc + @mToplamTutar, 2)  --'TOPLAMTUT " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 1 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar1    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 2 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar2    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 3 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar3    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 4 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar4    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 5 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar5    --' MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 8 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + 1  " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        ' Example: a type 16 row with STKBORC 50 and @mToplamTutar 12.3456 becomes ROUND(62.3456,
        ' 2) = 62.35.
        sSQL = sSQL & "If @raktip = 16 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = Round(@borc + @mToplamTutar, 2) " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 11 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar1    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 12 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar2    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 13 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar3    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 14 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar4    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 15 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + @mMiktar5    --'MIKTAR " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        ' Type 18 is this group's movement count, so each call adds 1 to it.
        sSQL = sSQL & "If @raktip = 18 Begin " & vbNewLine
        sSQL = sSQL & "set @borc = @borc + 1 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine

        ' Each row's new STKBORC and STKALACAK are stored under its own type by the matching IF,
        ' keyed on stock code, year, month and depot.
        sSQL = sSQL & "If @raktip = 1 Begin  --'Miktar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 1 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 2 Begin  --'Miktar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 2 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 3 Begin  --'Miktar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 3 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 4 Begin  --'Miktar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 4 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 5 Begin  --'Miktar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 5 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 6 Begin  --'Tutar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 6 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 7 Begin  --'İskonto " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 7 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 8 Begin  --'Miktar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 8 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine

        sSQL = sSQL & "If @raktip = 11 Begin  --'Tutar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 11 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 12 Begin  --'Tutar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 12 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 13 Begin  --'Tutar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 13 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 14 Begin  --'Tutar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 14 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 15 Begin  --'Tutar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 15 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 16 Begin  --'İskonto " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 16 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        ' Type 17 gets no increment above, so its row is written back unchanged.
        sSQL = sSQL & "If @raktip = 17 Begin  --'Miktar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 17 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "If @raktip = 18 Begin  --'Tutar " & vbNewLine
        sSQL = sSQL & "UPDATE STKMIZDEGER SET STKBORC = @borc , STKALACAK = @alacak  " & vbNewLine
        sSQL = sSQL & "WHERE STKYIL = @yil  AND STKAY = @ay  AND STKDEPO =@Depo AND STKRAKTIP = 18 AND STKKOD = @StkKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine

        sSQL = sSQL & "----xxxxxxxxxxxxxxxxxxxx " & vbNewLine
        ' Advances the cursor so the WHILE test can see whether another row remains.
        sSQL = sSQL & "FETCH CUR_STOKMIZDEGER INTO @STKYIL,@STKAY,@STKRAKTIP,@STKBORC,@STKALACAK,@STKDEPO " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        ' Releases the cursor before the block ends, matching the first block's cleanup.
        sSQL = sSQL & "CLOSE CUR_STOKMIZDEGER " & vbNewLine
        sSQL = sSQL & "DEALLOCATE CUR_STOKMIZDEGER " & vbNewLine
        sSQL = sSQL & "--END FETCH--------------------------------- " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "----------------------------	@FETCHROOT=2  " & vbNewLine
        ' Runs when the last lookup matched nothing for this stock, depot and month. With @bIade =
        ' 0 it creates fresh rows. With @bIade = 1 it skips the inserts and takes the single retry
        ' at the end of the block instead.
        sSQL = sSQL & "IF (@ROWCOUNT = 0)  begin " & vbNewLine
        ' For @bGiris = 2, the first insert set puts the amount, the five quantities and a
        ' movement count of 1 into STKALACAK of types 6, 1–5 and 8, each with STKBORC 0. Example:
        ' @mToplamTutar 250 and @mMiktar1 3 yield a type 6 row (STKBORC 0, STKALACAK 250) and a
        ' type 1 row (0, 3).
        sSQL = sSQL & "If (@bGiris = 2) And (@bIade = 0) And (@bStkHar = 1) begin -- 'Satış '  (bGiris = False) " & vbNewLine
        sSQL = sSQL & "--'''''''''''''''''''''''TOPLAM TUTAR İNSERT'''''''''''''''''' " & vbNewLine
        ' @alacak and @borc are zeroed before each insert so the column not being set goes in as 0
        ' rather than a value left from the previous row.
        sSQL = sSQL & "set @alacak = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @alacak = @mToplamTutar  --'TOPLAMTUT " & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,6,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "--''''''''''''''''''''''''''''MİKTAR İNSERT ''''''''''''''''''' " & vbNewLine
        sSQL = sSQL & "set @alacak = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        ' The quantity is stored as given, including 0, so every quantity type gets a row even
        ' when that quantity is zero.
        sSQL = sSQL & "set @alacak = @mMiktar1       --'MIKTAR 1" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,1,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "set @alacak = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @alacak = @mMiktar2       --'MIKTAR 2" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,2,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "set @alacak = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @alacak = @mMiktar3       --'MIKTAR 3" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,3,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "set @alacak = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @alacak = @mMiktar4       --'MIKTAR 4" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,4,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "set @alacak = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @alacak = @mMiktar5       --'MIKTAR 5" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,5,@borc,@alacak ,@Depo) " & vbNewLine

        sSQL = sSQL & "--''''''''''''''''''''''''HAREKET İNSERT ''''''''''''''''''''' " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        ' Type 8 starts at 1 here, and the update path later adds 1 to it per movement.
        sSQL = sSQL & "set @alacak = 1 --'Hareket ?? " & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,8,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine

        ' With @bGiris = 1, the same seven rows (types 6, 1–5 and 8) are built with the values in
        ' STKBORC and STKALACAK left at 0.
        sSQL = sSQL & "If (@bGiris = 1) And (@bIade = 0) And (@bStkHar = 1) begin -- 'Satış '  (bGiris = False) " & vbNewLine
        sSQL = sSQL & "--              '''''''''''''''''''''''TOPLAM TUTAR İNSERT'''''''''''''''''' " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        ' Example: @mToplamTutar 250 yields a type 6 row with STKBORC 250 and STKALACAK 0, stored
        ' without rounding.
        sSQL = sSQL & "set @borc = @mToplamTutar  --'TOPLAMTUT " & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,6,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "--''''''''''''''''''''''''''''MİKTAR İNSERT ''''''''''''''''''' " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = @mMiktar1       --'MIKTAR 1" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,1,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = @mMiktar2       --'MIKTAR 2" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,2,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = @mMiktar3       --'MIKTAR 3" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,3,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = @mMiktar4       --'MIKTAR 4" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,4,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = @mMiktar5       --'MIKTAR 5" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,5,@borc,@alacak ,@Depo) " & vbNewLine

        sSQL = sSQL & "--''''''''''''''''''''''''HAREKET İNSERT ''''''''''''''''''''' " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = 1 --'Hareket ?? " & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,8,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine

        sSQL = sSQL & "--------------------------------------------------------------------------------------------------- " & vbNewLine
        ' A second insert set for the same @bGiris = 2 call creates types 16, 11–15 and 18 with
        ' the values in STKBORC, the column opposite to the one the 1–8 rows received. A fresh
        ' month therefore starts with fourteen rows, seven per group, and no rows for types 7 or
        ' 17.
        sSQL = sSQL & "If (@bGiris = 2) And (@bIade = 0) And (@bStkHar = 1) begin -- 'Satış '  (bGiris = False) " & vbNewLine
        sSQL = sSQL & "--'''''''''''''''''''''''TOPLAM TUTAR İNSERT'''''''''''''''''' " & vbNewLine
        sSQL = sSQL & "set @alacak = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        ' Example: @mToplamTutar 250 gives a type 16 row (STKBORC 250, STKALACAK 0) next to the
        ' type 6 row (0, 250) inserted above.
        sSQL = sSQL & "set @borc = @mToplamTutar  --'TOPLAMTUT " & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,16,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "--''''''''''''''''''''''''''''MİKTAR İNSERT ''''''''''''''''''' " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = @mMiktar1       --'MIKTAR 11" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,11,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = @mMiktar2       --'MIKTAR 12" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,12,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = @mMiktar3       --'MIKTAR " & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,13,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = @mMiktar4       --'MIKTAR 14" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,14,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @borc = @mMiktar5       --'MIKTAR 15" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,15,@borc,@alacak ,@Depo) " & vbNewLine

        sSQL = sSQL & "--''''''''''''''''''''''''HAREKET İNSERT ''''''''''''''''''''' " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        ' The type 18 movement count starts at 1 in STKBORC for this call.
        sSQL = sSQL & "set @borc = 1 --'Hareket ?? " & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,18,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine

        ' For @bGiris = 1, the 11–18 set takes its values in STKALACAK, opposite to the STKBORC
        ' used for types 1–8 in the earlier @bGiris = 1 block.
        sSQL = sSQL & "If (@bGiris = 1) And (@bIade = 0) And (@bStkHar = 1) begin -- 'Satış '  (bGiris = False) " & vbNewLine
        sSQL = sSQL & "--              '''''''''''''''''''''''TOPLAM TUTAR İNSERT'''''''''''''''''' " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        ' Example: @mToplamTutar 250 with @bGiris = 1 gives type 6 (STKBORC 250, STKALACAK 0) from
        ' the earlier block and type 16 (0, 250) here.
        sSQL = sSQL & "set @alacak = @mToplamTutar  --'TOPLAMTUT " & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,16,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "--''''''''''''''''''''''''''''MİKTAR İNSERT ''''''''''''''''''' " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @alacak = @mMiktar1       --'MIKTAR " & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,11,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @alacak = @mMiktar2       --'MIKTAR 12" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,12,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @alacak = @mMiktar3       --'MIKTAR 13" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,13,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @alacak = @mMiktar4       --'MIKTAR 14" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,14,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @alacak = @mMiktar5       --'MIKTAR 15" & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO)  " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,15,@borc,@alacak ,@Depo) " & vbNewLine

        sSQL = sSQL & "--''''''''''''''''''''''''HAREKET İNSERT ''''''''''''''''''''' " & vbNewLine
        sSQL = sSQL & "set @alacak = 0  " & vbNewLine
        sSQL = sSQL & "set @borc = 0 " & vbNewLine
        sSQL = sSQL & "set @alacak = 1 --'Hareket ?? " & vbNewLine
        sSQL = sSQL & "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) " & vbNewLine
        sSQL = sSQL & "VALUES (@StkKod ,Year(@dt) , Month(@dt) ,18,@borc,@alacak ,@Depo) " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine

        ' Only a return (@bIade = 1) whose lookup above type 10 found nothing reaches this retry.
        ' @bIslendi = 1 limits it to one pass. Clearing @bIade sends the second pass to the lookup
        ' below type 10, which either updates those rows or, if none exist, inserts both groups
        ' through the blocks above.
        sSQL = sSQL & "If (@bIade = 1) And (@bIslendi = 0) begin " & vbNewLine
        sSQL = sSQL & "set @bIslendi = 1 " & vbNewLine
        sSQL = sSQL & "set @bIade = 0 " & vbNewLine
        sSQL = sSQL & "GoTo Tekrar1 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine


        sSQL = sSQL & "--------------------------------------------- " & vbNewLine
        ' Apart from the early Return 0, the procedure ends without a RETURN value, so callers get
        ' status 0 and its only effect is the change to STKMIZDEGER.
        sSQL = sSQL & "END								--END OF PROC " & vbNewLine
        sSQL = sSQL & "--------------------------------------------- " & vbNewLine


        ' The full CREATE text runs as one command, so an error in any fragment surfaces here,
        ' after the old procedure has already been dropped by the first command.
        cmdCreateSP.CommandText = sSQL
        cmdCreateSP.ExecuteNonQuery()
        Finally
            ' Dispose runs on success and on failure; it releases the command but leaves dbConn
            ' open.
            cmdCreateSP.Dispose()
        End Try
        ' Reached only when both ExecuteNonQuery calls have succeeded.
        iResult = True

        Return iResult
    End Function

End Module
