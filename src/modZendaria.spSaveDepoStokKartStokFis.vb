Imports System.Data.SqlClient
Imports System.Math
Imports System.Data.SqlServerCe
Imports System.Runtime.InteropServices


Partial Module modZendaria
    ''' <summary>
    ''' Installs or replaces spSaveDepoStokKartStokFis, which applies a stock slip to the
    ''' per-warehouse cards in DEPSTKKART. The function returns True or throws. Any SQL error from
    ''' either command propagates to the caller.
    ''' </summary>
    Function CreateStoredProcedure_spSaveDepoStokKartStokFis() As Boolean
        ' Two installers put stock-posting stored procedures onto the SQL Server reached through
        ' the module-level dbConn. One writes a slip's quantities into a warehouse's row in
        ' DEPSTKKART, and the other writes them into the stock's row in STKKART. Each function
        ' builds one SqlCommand, runs an existence-checked DROP and then the CREATE text as two
        ' separate commands, and disposes the command in Finally. The two procedures touch
        ' different tables and neither refers to the other, so the installers can run in either
        ' order, but both need dbConn already open. Nothing here executes the installed
        ' procedures.
        Dim blnResult As Boolean = False
        ' The command is created before the Try so the Finally block can always reach it, and this
        ' one instance serves both the drop and the create by swapping CommandText.
        Dim sqlcmd As New SqlCommand
        ' The Try has no Catch. If either ExecuteNonQuery throws, Finally disposes the command and
        ' the exception leaves the function before the result is set.
        Try
        ' dbConn must be an open SqlConnection to the central server. ExecuteNonQuery throws if
        ' the connection is closed, and nothing here opens it.
        sqlcmd.Connection = dbConn
        ' CREATE PROCEDURE fails if the name already exists. Dropping it first lets this run on
        ' every install and replaces the old body each time.
        Dim sSQL As String = "IF EXISTS(SELECT * FROM sysobjects WHERE  (xtype = 'P') AND (name = N'spSaveDepoStokKartStokFis')) DROP PROCEDURE spSaveDepoStokKartStokFis"
        ' The EXISTS test matches only objects of type 'P', so on a database without the procedure
        ' the statement does nothing instead of failing. An object of another type holding this
        ' name is not dropped, and the CREATE below would then raise a name clash.
        sqlcmd.CommandText = sSQL
        ' SQL Server requires CREATE PROCEDURE to be the first statement in its batch. The drop
        ' therefore runs as a separate command before the create.
        sqlcmd.ExecuteNonQuery()

        ' Each pass reads the card row, computes new values and writes them back. For a warehouse
        ' transfer (@bDepoTra = 1) a second pass switches @sDepoKod to @sDepoKod2 and flips
        ' @bGiris between 1 and 2, so the same quantities leave one warehouse and enter the other.
        ' @bFirstTime stops it after two passes.
        sSQL = "CREATE PROCEDURE spSaveDepoStokKartStokFis " & vbCrLf & _
        "@FTNO As INT,  " & vbCrLf & _
        "@mStkMiktar1 As FLOAT, " & vbCrLf & _
        "@mStkMiktar2 As FLOAT, " & vbCrLf & _
        "@mStkMiktar3 As FLOAT, " & vbCrLf & _
        "@mStkMiktar4 As FLOAT, " & vbCrLf & _
        "@mStkMiktar5 As FLOAT, " & vbCrLf & _
        "@mStkFiyat As FLOAT, " & vbCrLf & _
        "@sStkKod As nVARCHAR(40), " & vbCrLf & _
        "@sDepoKod As nVARCHAR(40), " & vbCrLf & _
        "@sDepoKod2 as nVARCHAR(40) , " & vbCrLf & _
        "@bIade as INT, " & vbCrLf & _
        "@bGiris as INT, " & vbCrLf & _
        "@bDepoTra as INT, " & vbCrLf & _
        "@bOzel as INT " & vbCrLf & _
        "AS " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "DECLARE @ROWCOUNT as INT " & vbCrLf & _
        "SELECT @ROWCOUNT = COUNT(*) FROM DEPSTKKART WHERE DEPSTKSTKKOD=@sStkKod AND DEPSTKDEPOKOD=@sDepoKod " & vbCrLf & _
        "IF @ROWCOUNT = 0 " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "INSERT INTO DEPSTKKART(DEPSTKSTKKOD,DEPSTKDEPOKOD) VALUES (@sStkKod,@sDepoKod) " & vbCrLf & _
        "End " & vbCrLf & _
        "SET @ROWCOUNT = 0 " & vbCrLf & _
        "SELECT @ROWCOUNT = COUNT(*) FROM DEPSTKKART WHERE DEPSTKSTKKOD=@sStkKod AND DEPSTKDEPOKOD=@sDepoKod2 " & vbCrLf & _
        "IF @ROWCOUNT = 0 " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "INSERT INTO DEPSTKKART(DEPSTKSTKKOD,DEPSTKDEPOKOD) VALUES (@sStkKod,@sDepoKod2) " & vbCrLf & _
        "End " & vbCrLf & _
        "SET @ROWCOUNT = 0 " & vbCrLf & _
        "DECLARE @ortalamaalisfiyat As FLOAT " & vbCrLf & _
        "DECLARE @bakiye1 As FLOAT,@bakiye2 As FLOAT,@bakiye3 As FLOAT,@bakiye4 As FLOAT,@bakiye5 As FLOAT " & vbCrLf & _
        "DECLARE @ozelbakiye As FLOAT " & vbCrLf & _
        "DECLARE @bFirstTime As BIT " & vbCrLf & _
        "SET @bFirstTime = 1 " & vbCrLf & _
        "DECLARE @mOrtalamaalisfiyatEski As FLOAT " & vbCrLf & _
        "DECLARE @mBakiyeEski1 As FLOAT, @mBakiyeEski2 As FLOAT,@mBakiyeEski3 As FLOAT,@mBakiyeEski4 As FLOAT,@mBakiyeEski5 As FLOAT " & vbCrLf & _
        "DECLARE @mOzelbakiyeEski As FLOAT " & vbCrLf & _
        "DECLARE @bBulundu As BIT " & vbCrLf & _
        "SET @bBulundu=1 " & vbCrLf & _
        "TEKRAR: " & vbCrLf & _
        "SELECT @mBakiyeEski1=DEPSTKBAKIYE,@mBakiyeEski2=DEPSTKBAKIYE2,@mBakiyeEski3=DEPSTKBAKIYE3,@mBakiyeEski4=DEPSTKBAKIYE4,@mBakiyeEski5=DEPSTKBAKIYE5,@mOrtalamaalisfiyatEski=DEPSTKYAOFIYAT,@mOzelbakiyeEski=DEPSTKOZELBAKIYE FROM DEPSTKKART WHERE DEPSTKSTKKOD = @sStkKod AND DEPSTKDEPOKOD = @sDepoKod " & vbCrLf & _
        "SELECT @ROWCOUNT = @@ROWCOUNT " & vbCrLf & _
        "    " & vbTab & "IF @ROWCOUNT > 0 BEGIN  " & vbCrLf & _
        "SET @bBulundu = 1 " & vbCrLf & _
        "End " & vbCrLf & _
        "IF @bBulundu = 1 " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @ozelbakiye = @mOzelbakiyeEski " & vbCrLf & _
        "If (@bGiris = 2) And (@bOzel = 0)  " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @bakiye1 = @mBakiyeEski1 - @mStkMiktar1 " & vbCrLf & _
        "SET @bakiye2 = @mBakiyeEski2 - @mStkMiktar2 " & vbCrLf & _
        "SET @bakiye3 = @mBakiyeEski3 - @mStkMiktar3 " & vbCrLf & _
        "SET @bakiye4 = @mBakiyeEski4 - @mStkMiktar4 " & vbCrLf & _
        "SET @bakiye5 = @mBakiyeEski5 - @mStkMiktar5 " & vbCrLf & _
        "SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "ELSE IF (@bGiris = 1) And (@bOzel = 0) " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "If (@mStkMiktar1 + @mBakiyeEski1) <> 0 " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @ortalamaalisfiyat = ((@mBakiyeEski1 * @mOrtalamaalisfiyatEski) + (@mStkMiktar1 * @mStkFiyat)) / (@mStkMiktar1 + @mBakiyeEski1) " & vbCrLf & _
        "End " & vbCrLf & _
        "Else " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "SET @ortalamaalisfiyat = Round(@ortalamaalisfiyat, 4) " & vbCrLf & _
        "SET @bakiye1 = @mBakiyeEski1 + @mStkMiktar1 " & vbCrLf & _
        "SET @bakiye2 = @mBakiyeEski2 + @mStkMiktar2 " & vbCrLf & _
        "SET @bakiye3 = @mBakiyeEski3 + @mStkMiktar3 " & vbCrLf & _
        "SET @bakiye4 = @mBakiyeEski4 + @mStkMiktar4 " & vbCrLf & _
        "SET @bakiye5 = @mBakiyeEski5 + @mStkMiktar5 " & vbCrLf & _
        "End " & vbCrLf & _
        "Else If @bOzel = 1 " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "If @bGiris = 1 " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @ozelbakiye = @mOzelbakiyeEski + @mStkMiktar1 " & vbCrLf & _
        "End " & vbCrLf & _
        "Else " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @ozelbakiye = @mOzelbakiyeEski - @mStkMiktar1 " & vbCrLf & _
        "End " & vbCrLf & _
        "SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbCrLf & _
        "SET @bakiye1 = @mBakiyeEski1 " & vbCrLf & _
        "SET @bakiye2 = @mBakiyeEski2 " & vbCrLf & _
        "SET @bakiye3 = @mBakiyeEski3 " & vbCrLf & _
        "SET @bakiye4 = @mBakiyeEski4 " & vbCrLf & _
        "SET @bakiye5 = @mBakiyeEski5 " & vbCrLf & _
        "End " & vbCrLf & _
        "UPDATE DEPSTKKART SET DEPSTKCALFLAG = 1,DEPSTKBAKIYE = @bakiye1,DEPSTKBAKIYE2 = @bakiye2,DEPSTKBAKIYE3 = @bakiye3,DEPSTKBAKIYE4 = @bakiye4,DEPSTKBAKIYE5 = @bakiye5,DEPSTKYAOFIYAT = @ortalamaalisfiyat,DEPSTKOZELBAKIYE = @ozelbakiye  WHERE DEPSTKSTKKOD = @sStkKod  AND DEPSTKDEPOKOD =  @sDepoKod " & vbCrLf & _
        "End " & vbCrLf & _
        "ELSE " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "If (@bGiris = 2) And (@bOzel = 0) " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @bakiye1 = -@mStkMiktar1 " & vbCrLf & _
        "SET @bakiye2 = -@mStkMiktar2 " & vbCrLf & _
        "SET @bakiye3 = -@mStkMiktar3 " & vbCrLf & _
        "SET @bakiye4 = -@mStkMiktar4 " & vbCrLf & _
        "SET @bakiye5 = -@mStkMiktar5 " & vbCrLf & _
        "SET @ortalamaalisfiyat = 0 " & vbCrLf & _
        "End " & vbCrLf & _
        "Else If (@bGiris = 1) And (@bDepoTra = 0) And (@bOzel = 0)  " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @bakiye1 = @mStkMiktar1 " & vbCrLf & _
        "SET @bakiye2 = @mStkMiktar2 " & vbCrLf & _
        "SET @bakiye3 = @mStkMiktar3 " & vbCrLf & _
        "SET @bakiye4 = @mStkMiktar4 " & vbCrLf & _
        "SET @bakiye5 = @mStkMiktar5 " & vbCrLf & _
        "SET @ortalamaalisfiyat = @mStkFiyat " & vbCrLf & _
        "End " & vbCrLf & _
        "Else If @bOzel = 1 " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "If @bGiris = 1 " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @ozelbakiye = @mStkMiktar1 " & vbCrLf & _
        "End " & vbCrLf & _
        "Else " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @ozelbakiye = -@mStkMiktar1 " & vbCrLf & _
        "End " & vbCrLf & _
        "End " & vbCrLf & _
        "INSERT INTO DEPSTKKART(DEPSTKSTKKOD,DEPSTKDEPOKOD,DEPSTKBAKIYE,DEPSTKBAKIYE2,DEPSTKBAKIYE3,DEPSTKBAKIYE4,DEPSTKBAKIYE5,DEPSTKCALFLAG,DEPSTKYAOFIYAT,DEPSTKOZELBAKIYE) VALUES (@sStkKod,@sDepoKod, @bakiye1,@bakiye2,@bakiye3,@bakiye4,@bakiye5,1,@ortalamaalisfiyat, @ozelbakiye) " & vbCrLf & _
        "End " & vbCrLf & _
        "If (@bDepoTra = 1) And (@bFirstTime = 1) " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @bFirstTime = 0 " & vbCrLf & _
        "SET @sDepoKod = @sDepoKod2 " & vbCrLf & _
        "IF @bGiris = 1 " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @bGiris = 2" & vbTab & " " & vbCrLf & _
        "End " & vbCrLf & _
        "Else " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @bGiris = 1 " & vbCrLf & _
        "End " & vbCrLf & _
        "GoTo TEKRAR " & vbCrLf & _
        "End " & vbCrLf & _
        "End " & vbCrLf

        ' Before the loop the procedure inserts a bare key row for @sStkKod under both @sDepoKod
        ' and @sDepoKod2 when none exists, so the read at TEKRAR finds a row for either warehouse.
        ' In that read branch an issue (@bGiris = 2, @bOzel = 0) subtracts all five quantities and
        ' keeps DEPSTKYAOFIYAT, while a receipt (@bGiris = 1, @bOzel = 0) adds them and recomputes
        ' the weighted average cost from balance 1 alone. Example: balance 10 at 5 plus a receipt
        ' of 6 at 7 gives (50 + 42) / 16 = 5.75, rounded to 4 places; a zero combined quantity
        ' keeps the old average instead of dividing.
        sqlcmd.CommandText = sSQL
        ' With @bOzel = 1 only DEPSTKOZELBAKIYE moves, up by @mStkMiktar1 for a receipt and down
        ' for any other @bGiris, while the five balances and the average are written back
        ' unchanged; every update also sets DEPSTKCALFLAG to 1. Transfer example: @bGiris = 2 and
        ' @bDepoTra = 1 moving 4 units from A to B first subtract 4 in A, then on the second pass,
        ' now with @bGiris = 1, add 4 in B and fold @mStkFiyat into B's average.
        sqlcmd.ExecuteNonQuery()
        Finally
            ' Disposing the command does not close dbConn, so the connection stays open for the
            ' next installer.
            sqlcmd.Dispose()
        End Try
        ' Only the local reference is cleared here; the object was already disposed in Finally and
        ' is not touched again.
        sqlcmd = Nothing
        ' This line is reached only after both commands succeed, so the function never returns
        ' False.
        blnResult = True
        ' The same True is returned whether the drop removed an existing procedure or found none
        ' to remove.
        Return blnResult
    End Function
    ''' <summary>
    ''' Installs or replaces spSaveStokKartStokFis, which applies a stock slip to the master card in
    ''' STKKART. The function returns True or throws, like the warehouse installer.
    ''' </summary>
    Function CreateStoredProcedure_spSaveStokKartStokFis() As Boolean
        ' The installed procedure reads the stock's STKKART row once. When the row is found, an
        ' ordinary issue (@bGiris = 2, @bOzel = 0, @bDepoTra = 0) subtracts all five quantities
        ' and an ordinary receipt adds them. A transfer (@bDepoTra = 1, @bOzel = 0) keeps all five
        ' balances, and a special movement (@bOzel = 1) changes only STKOZELBAKIYE by @mMiktar1,
        ' up for a receipt and down otherwise. In every other case STKOZELBAKIYE is written back
        ' with its stored value.
        Dim blnResult As Boolean = False
        ' A sale with @bIade other than 0 still lowers the balances but matches none of the price
        ' branches, so all five price columns are written back with their stored values. A
        ' transfer likewise ends with every price column at its stored value, so it changes
        ' nothing on the master card.
        Dim sqlcmd As New SqlCommand
        Try
        ' The precondition is the same as for the warehouse installer: dbConn must already be
        ' open.
        sqlcmd.Connection = dbConn
        ' The drop and the create run as separate commands because CREATE PROCEDURE must start its
        ' own batch.
        Dim sSQL As String = "IF EXISTS(SELECT * FROM sysobjects WHERE  (xtype = 'P') AND (name = N'spSaveStokKartStokFis')) DROP PROCEDURE spSaveStokKartStokFis"
        ' Filtering sysobjects by xtype 'P' and this exact name means only this procedure can be
        ' dropped here, never the warehouse procedure installed by the other function.
        sqlcmd.CommandText = sSQL
        ' If the drop succeeds and the create below fails, the procedure is left absent until this
        ' runs again.
        sqlcmd.ExecuteNonQuery()

        ' The master card is only updated, never inserted. A stock code with no STKKART row leaves
        ' the table untouched.
        sSQL = "CREATE PROCEDURE spSaveStokKartStokFis " & vbCrLf & _
        "@FTNO As INT, " & vbCrLf & _
        "@sStokKod As nVARCHAR(40), " & vbCrLf & _
        "@mMiktar1 As FLOAT, " & vbCrLf & _
        "@mMiktar2 As FLOAT, " & vbCrLf & _
        "@mMiktar3 As FLOAT, " & vbCrLf & _
        "@mMiktar4 As FLOAT, " & vbCrLf & _
        "@mMiktar5 As FLOAT, " & vbCrLf & _
        "@mFiyat as FLOAT, " & vbCrLf & _
        "@bIade as INT, " & vbCrLf & _
        "@bGiris as INT, " & vbCrLf & _
        "@bDepoTra as INT, " & vbCrLf & _
        "@bOzel as INT " & vbCrLf & _
        "AS  " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "DECLARE @ROWCOUNT as INT " & vbCrLf & _
        "SET @ROWCOUNT = 0 " & vbCrLf & _
        "DECLARE @bakiye1 As FLOAT, @bakiye2 As FLOAT, @bakiye3 As FLOAT, @bakiye4 As FLOAT, @bakiye5 As FLOAT " & vbCrLf & _
        "DECLARE @enucuzalisfiyat As FLOAT " & vbCrLf & _
        "DECLARE @enpahalialisfiyat As FLOAT " & vbCrLf & _
        "DECLARE @enucuzsatisfiyat As FLOAT " & vbCrLf & _
        "DECLARE @enpahalisatisfiyat As FLOAT " & vbCrLf & _
        "DECLARE @ortalamaalisfiyat As FLOAT " & vbCrLf & _
        "DECLARE @ozelbakiye as FLOAT " & vbCrLf & _
        "SET @enucuzalisfiyat = 0 " & vbCrLf & _
        "SET @enpahalialisfiyat = 0 " & vbCrLf & _
        "SET @enucuzsatisfiyat = 0 " & vbCrLf & _
        "SET @enpahalisatisfiyat = 0 " & vbCrLf & _
        "SET @ortalamaalisfiyat = 0 " & vbCrLf & _
        "SET @ozelbakiye = 0 " & vbCrLf & _
        "DECLARE @mBakiyeEski1 As FLOAT,@mBakiyeEski2 As FLOAT,@mBakiyeEski3 As FLOAT,@mBakiyeEski4 As FLOAT,@mBakiyeEski5 As FLOAT " & vbCrLf & _
        "DECLARE @mEusFiyatEski As FLOAT " & vbCrLf & _
        "DECLARE @mEpsFiyatEski As FLOAT " & vbCrLf & _
        "DECLARE @mEuaFiyatEski As FLOAT " & vbCrLf & _
        "DECLARE @mEpaFiyatEski As FLOAT " & vbCrLf & _
        "DECLARE @mOrtalamaalisfiyatEski As FLOAT " & vbCrLf & _
        "DECLARE @mOzelBakiyeEski as FLOAT " & vbCrLf & _
        "DECLARE @bBulundu As BIT " & vbCrLf & _
        "SET @bBulundu = 0 " & vbCrLf & _
        "SELECT @mBakiyeEski1=STKBAKIYE,@mBakiyeEski2=STKBAKIYE2,@mBakiyeEski3=STKBAKIYE3,@mBakiyeEski4=STKBAKIYE4,@mBakiyeEski5=STKBAKIYE5,@mEusFiyatEski=STKEUSFIYAT,@mEpsFiyatEski=STKEPSFIYAT,@mEuaFiyatEski=STKEUAFIYAT,@mEpaFiyatEski=STKEPAFIYAT,@mOrtalamaalisfiyatEski=STKYAOFIYAT,@mOzelBakiyeEski = STKOZELBAKIYE FROM STKKART WHERE STKKOD = @sStokKod " & vbCrLf & _
        "SELECT @ROWCOUNT=@@ROWCOUNT " & vbCrLf & _
        "IF @ROWCOUNT > 0 " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @bBulundu = 1 -- bulundu is " & vbCrLf & _
        "End " & vbCrLf & _
        "IF @bBulundu = 1 " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @ozelbakiye = @mOzelBakiyeEski " & vbCrLf & _
        "IF (@bGiris = 2) And (@bOzel = 0) And (@bDepoTra = 0) " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @bakiye1 = @mBakiyeEski1- @mMiktar1 " & vbCrLf & _
        "SET @bakiye2 = @mBakiyeEski2- @mMiktar2 " & vbCrLf & _
        "SET @bakiye3 = @mBakiyeEski3- @mMiktar3 " & vbCrLf & _
        "SET @bakiye4 = @mBakiyeEski4- @mMiktar4 " & vbCrLf & _
        "SET @bakiye5 = @mBakiyeEski5- @mMiktar5 " & vbCrLf & _
        "End " & vbCrLf & _
        "ELSE IF (@bGiris = 1) And (@bOzel = 0) And (@bDepoTra = 0) " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET   @bakiye1 = @mBakiyeEski1 + @mMiktar1 " & vbCrLf & _
        "SET @bakiye2 = @mBakiyeEski2+ @mMiktar2 " & vbCrLf & _
        "SET @bakiye3 = @mBakiyeEski3+ @mMiktar3 " & vbCrLf & _
        "SET @bakiye4 = @mBakiyeEski4+ @mMiktar4 " & vbCrLf & _
        "SET @bakiye5 = @mBakiyeEski5+ @mMiktar5 " & vbCrLf & _
        "End " & vbCrLf & _
        "If (@bGiris = 2) And (@bOzel = 0) And (@bDepoTra = 0) And (@bIade = 0) " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "IF (@mFiyat < @mEusFiyatEski) Or (@mEusFiyatEski = 0) " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enucuzsatisfiyat = @mFiyat " & vbCrLf & _
        "End " & vbCrLf & _
        "Else " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enucuzsatisfiyat = @mEusFiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "IF @mFiyat > @mEpsFiyatEski " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enpahalisatisfiyat = @mFiyat " & vbCrLf & _
        "End " & vbCrLf & _
        "Else " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enpahalisatisfiyat = @mEpsFiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "SET @enucuzalisfiyat = @mEuaFiyatEski " & vbCrLf & _
        "SET @enpahalialisfiyat = @mEpaFiyatEski " & vbCrLf & _
        "SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "ELSE IF (@bGiris = 1) And (@bOzel = 0) And (@bDepoTra = 0) " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "IF (@mMiktar1 + @mBakiyeEski1) <> 0  --CDbl(mBakiyeEski) " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET       @ortalamaalisfiyat = ((@mBakiyeEski1 * @mOrtalamaalisfiyatEski) + (@mMiktar1 * @mFiyat)) / (@mMiktar1 + @mBakiyeEski1) " & vbCrLf & _
        "End " & vbCrLf & _
        "Else " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "SET @ortalamaalisfiyat = Round(@ortalamaalisfiyat, 4) " & vbCrLf & _
        "IF (@bIade = 0) " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "IF @mFiyat < @mEuaFiyatEski Or (@mEuaFiyatEski = 0) " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enucuzalisfiyat = @mFiyat " & vbCrLf & _
        "End " & vbCrLf & _
        "Else " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enucuzalisfiyat = @mEuaFiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "IF @mFiyat > @mEpaFiyatEski " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enpahalialisfiyat = @mFiyat " & vbCrLf & _
        "End " & vbCrLf & _
        "Else " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enpahalialisfiyat = @mEpaFiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "End " & vbCrLf & _
        "ELSE " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET       @enucuzalisfiyat = @mEuaFiyatEski " & vbCrLf & _
        "SET       @enpahalialisfiyat = @mEpaFiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "SET @enucuzsatisfiyat = @mEusFiyatEski " & vbCrLf & _
        "SET @enpahalisatisfiyat = @mEpsFiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "ELSE IF  (@bOzel = 0) And (@bDepoTra = 1) " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @bakiye1 = @mBakiyeEski1 " & vbCrLf & _
        "SET @bakiye2 = @mBakiyeEski2 " & vbCrLf & _
        "SET @bakiye3 = @mBakiyeEski3 " & vbCrLf & _
        "SET @bakiye4 = @mBakiyeEski4 " & vbCrLf & _
        "SET @bakiye5 = @mBakiyeEski5 " & vbCrLf & _
        "IF (@mFiyat < @mEusFiyatEski) Or (@mEusFiyatEski = 0) " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enucuzsatisfiyat = @mFiyat " & vbCrLf & _
        "End " & vbCrLf & _
        "Else " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enucuzsatisfiyat = @mEusFiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "IF @mFiyat > @mEpsFiyatEski " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enpahalisatisfiyat = @mFiyat " & vbCrLf & _
        "End " & vbCrLf & _
        "Else " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enpahalisatisfiyat = @mEpsFiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "IF (@mMiktar1 + @mBakiyeEski1) <> 0  --CDbl(mBakiyeEski) " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET  @ortalamaalisfiyat = ((@mBakiyeEski1 * @mOrtalamaalisfiyatEski) + (@mMiktar1 * @mFiyat)) / (@mMiktar1 + @mBakiyeEski1) " & vbCrLf & _
        "End " & vbCrLf & _
        "IF @mFiyat < @mEuaFiyatEski Or (@mEuaFiyatEski = 0) " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enucuzalisfiyat = @mFiyat " & vbCrLf & _
        "End " & vbCrLf & _
        "Else " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enucuzalisfiyat = @mEuaFiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "IF @mFiyat > @mEpaFiyatEski  " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enpahalialisfiyat = @mFiyat " & vbCrLf & _
        "End " & vbCrLf & _
        "Else " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enpahalialisfiyat = @mEpaFiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "SET @enucuzsatisfiyat = @mEusFiyatEski " & vbCrLf & _
        "SET @enpahalisatisfiyat = @mEpsFiyatEski " & vbCrLf & _
        "SET @enucuzalisfiyat = @mEuaFiyatEski " & vbCrLf & _
        "SET @enpahalialisfiyat = @mEpaFiyatEski " & vbCrLf & _
        "SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "ELSE IF @bOzel =1 " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "IF @bGiris = 1  " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @ozelbakiye = @mOzelBakiyeEski + @mMiktar1 " & vbCrLf & _
        "End " & vbCrLf & _
        "Else " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @ozelbakiye = @mOzelBakiyeEski - @mMiktar1 " & vbCrLf & _
        "End " & vbCrLf & _
        "SET @bakiye1 = @mBakiyeEski1 " & vbCrLf & _
        "SET @bakiye2 = @mBakiyeEski2 " & vbCrLf & _
        "SET @bakiye3 = @mBakiyeEski3 " & vbCrLf & _
        "SET @bakiye4 = @mBakiyeEski4 " & vbCrLf & _
        "SET @bakiye5 = @mBakiyeEski5 " & vbCrLf & _
        "SET @enucuzsatisfiyat = @mEusFiyatEski " & vbCrLf & _
        "SET @enpahalisatisfiyat = @mEpsFiyatEski " & vbCrLf & _
        "SET @enucuzalisfiyat = @mEuaFiyatEski " & vbCrLf & _
        "SET @enpahalialisfiyat = @mEpaFiyatEski " & vbCrLf & _
        "SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "ELSE " & vbCrLf & _
        "BEGIN " & vbCrLf & _
        "SET @enucuzsatisfiyat = @mEusFiyatEski " & vbCrLf & _
        "SET @enpahalisatisfiyat = @mEpsFiyatEski " & vbCrLf & _
        "SET @enucuzalisfiyat = @mEuaFiyatEski " & vbCrLf & _
        "SET @enpahalialisfiyat = @mEpaFiyatEski " & vbCrLf & _
        "SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbCrLf & _
        "End " & vbCrLf & _
        "UPDATE STKKART SET STKBAKIYE = @bakiye1,STKBAKIYE2 = @bakiye2,STKBAKIYE3 = @bakiye3,STKBAKIYE4 = @bakiye4,STKBAKIYE5 = @bakiye5, STKEUAFIYAT = @enucuzalisfiyat, STKEPAFIYAT = @enpahalialisfiyat, " & _
        "STKEUSFIYAT = @enucuzsatisfiyat, STKEPSFIYAT = @enpahalisatisfiyat, STKYAOFIYAT=@ortalamaalisfiyat,STKOZELBAKIYE = @ozelbakiye WHERE STKKOD = @sStokKod " & vbCrLf & _
        "End " & vbCrLf & _
        "End " & vbCrLf

        ' The procedure body is only parsed and stored here. Tables or columns that are missing
        ' surface when the procedure is executed, not when it is created.
        sqlcmd.CommandText = sSQL
        ' For an ordinary sale that is not a return, STKEUSFIYAT takes @mFiyat when it is lower or
        ' when the stored value is 0, and STKEPSFIYAT takes it when it is higher, while purchase
        ' prices and the average stay; stored 0 and 10 with a sale at 12 give 12 and 12. An
        ' ordinary receipt recomputes STKYAOFIYAT as the balance-1 weighted average rounded to 4
        ' places, keeping the old value when quantity plus balance is 0, and unless it is a return
        ' widens STKEUAFIYAT and STKEPAFIYAT the same way; sale prices stay.
        sqlcmd.ExecuteNonQuery()
        Finally
            ' Disposal runs even when the CREATE throws, and dbConn itself is left open, as in the
            ' warehouse installer.
            sqlcmd.Dispose()
        End Try
        sqlcmd = Nothing
        ' This line is reached only after the drop and the create both succeed.
        blnResult = True
        Return blnResult
    End Function

End Module
