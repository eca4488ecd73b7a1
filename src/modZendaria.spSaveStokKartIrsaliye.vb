' Installs four SQL Server stored procedures that keep running totals in the STKKART, CARKART,
' KASAKART and DEPSTKKART tables when a document line is saved. Each public function does the same
' two steps on the shared module connection dbConn: drop the procedure if sysobjects lists it,
' then send the full CREATE PROCEDURE text as a second command. The functions share no state
' besides that connection and do not call each other, so they can run in any order. In the stock,
' warehouse and account procedures, @bGiris 1 adds the line's amount and 2 subtracts it or posts
' it to the other total, and a @bStkHar or @bCariHareket of 0 makes the procedure return early.
Imports System.Data.SqlClient


Partial Module modZendaria

    ''' <summary>
    ''' Recreates spSaveStokKartIrsaliye, which applies one line's five quantities to the five
    ''' balance columns of an STKKART row and updates that row's lowest, highest and average price
    ''' columns.
    ''' </summary>
    Public Function CreateStoredProcedure_spSaveStokKartIrsaliye() As Boolean
        Dim command As SqlCommand
        ' If either statement throws, the exception leaves the function after Finally disposes the
        ' command, so a caller sees either True or an exception, never this False.
        CreateStoredProcedure_spSaveStokKartIrsaliye = False

        command = New SqlCommand
        Try
        ' dbConn must already be open, because ExecuteNonQuery does not open it; disposing the
        ' command in Finally does not close the connection, so the next function can reuse it.
        command.Connection = dbConn
        Dim _sql As String

        ' The drop runs as its own command because CREATE PROCEDURE must be the first statement in
        ' its batch; without the drop, the CREATE below would fail on any database where the
        ' procedure already exists.
        _sql = "IF EXISTS(SELECT * FROM sysobjects WHERE " & _
               " (xtype = 'P') AND (name = N'spSaveStokKartIrsaliye')) DROP " & _
               "PROCEDURE spSaveStokKartIrsaliye"

        command.CommandText = _sql
        ' The drop and the create are not wrapped in a transaction, so if the CREATE fails, the
        ' database is left without the procedure until this function succeeds again.
        command.ExecuteNonQuery()

        ' The procedure returns 0 at once when @bStkHar is 0. It reads the STKKART row whose
        ' STKKOD is @SSTOKKOD and copies @@ROWCOUNT in the very next statement, because any later
        ' statement would reset it; with no matching row nothing is written. @bGiris 2 subtracts
        ' each @mMiktarN from STKBAKIYE through STKBAKIYE5 and @bGiris 1 adds it. For example, a
        ' balance of 10 with @mMiktar1 = 4 becomes 6 or 14.
        _sql =                              "CREATE PROCEDURE spSaveStokKartIrsaliye " & vbCrLf & _
                                            "@FTNO As INT, " & vbCrLf & _
                                            "@SSTOKKOD As nVARCHAR(40), " & vbCrLf & _
                                            "@mMiktar1 As FLOAT, " & vbCrLf & _
                                            "@mMiktar2 As FLOAT, " & vbCrLf & _
                                            "@mMiktar3 As FLOAT, " & vbCrLf & _
                                            "@mMiktar4 As FLOAT, " & vbCrLf & _
                                            "@mMiktar5 As FLOAT,  " & vbCrLf & _
                                            "@mFiyat as FLOAT, " & vbCrLf & _
                                            "@bIade as INT, " & vbCrLf & _
                                            "@bGiris as INT, " & vbCrLf & _
                                            "@bStkHar as INT " & vbCrLf & _
                                            "AS " & vbCrLf & _
                                            "BEGIN " & vbCrLf & _
                                            "SET NOCOUNT ON; " & vbCrLf & _
                                            "DECLARE @ROWCOUNT as INT " & vbCrLf & _
                                            "DECLARE @bakiye1 As FLOAT,@bakiye2 As FLOAT,@bakiye3 As FLOAT,@bakiye4 As FLOAT,@bakiye5 As FLOAT " & vbCrLf & _
                                            "DECLARE @enucuzalisfiyat As FLOAT " & vbCrLf & _
                                            "DECLARE @enpahalialisfiyat As FLOAT " & vbCrLf & _
                                            "DECLARE @enucuzsatisfiyat As FLOAT " & vbCrLf & _
                                            "DECLARE @enpahalisatisfiyat As FLOAT " & vbCrLf & _
                                            "DECLARE @ortalamaalisfiyat As FLOAT " & vbCrLf & _
                                            "DECLARE @mBakiyeEski1 As FLOAT,@mBakiyeEski2 As FLOAT,@mBakiyeEski3 As FLOAT,@mBakiyeEski4 As FLOAT,@mBakiyeEski5 As FLOAT " & vbCrLf & _
                                            "DECLARE @mEusFiyatEski As FLOAT " & vbCrLf & _
                                            "DECLARE @mEpsFiyatEski As FLOAT " & vbCrLf & _
                                            "DECLARE @mEuaFiyatEski As FLOAT " & vbCrLf & _
                                            "DECLARE @mEpaFiyatEski As FLOAT " & vbCrLf & _
                                            "DECLARE @mOrtalamaalisfiyatEski As FLOAT " & vbCrLf & _
                                            "DECLARE @bBulundu As BIT " & vbCrLf & _
                                            "SET @bBulundu = 0 " & vbCrLf & _
                                            "DECLARE @IRSGENFTIADE as INT " & vbCrLf & _
                                            "DECLARE @IRSGENFTTIP as INT " & vbCrLf & _
                                            "DECLARE @IRSGENFTSTK as INT " & vbCrLf & _
                                            "If @bStkHar = 0 BEGIN " & vbCrLf & _
                                            "Return 0 " & vbCrLf & _
                                            "End " & vbCrLf & _
                                            "SELECT @mBakiyeEski1 =STKBAKIYE,@mBakiyeEski2=STKBAKIYE2,@mBakiyeEski3=STKBAKIYE3,@mBakiyeEski4=STKBAKIYE4,@mBakiyeEski5=STKBAKIYE5,@mEusFiyatEski = STKEUSFIYAT,@mEpsFiyatEski = STKEPSFIYAT,@mEuaFiyatEski = STKEUAFIYAT,@mEpaFiyatEski = STKEPAFIYAT,@mOrtalamaalisfiyatEski = STKYAOFIYAT FROM STKKART WHERE STKKOD = @SSTOKKOD " & vbCrLf & _
                                            "SELECT @ROWCOUNT =@@ROWCOUNT " & vbCrLf & _
                                            "IF @ROWCOUNT > 0 " & vbCrLf & _
                                            "BEGIN " & vbCrLf & _
                                            "IF (@bGiris = 2) And (@bStkHar = 1)  " & vbCrLf & _
                                            "BEGIN " & vbCrLf & _
                                            "SET @bakiye1 = @mBakiyeEski1 - @mMiktar1 " & vbCrLf & _
                                            "SET @bakiye2 = @mBakiyeEski2- @mMiktar2 " & vbCrLf & _
                                            "SET @bakiye3 = @mBakiyeEski3 - @mMiktar3 " & vbCrLf & _
                                            "SET @bakiye4 = @mBakiyeEski4- @mMiktar4 " & vbCrLf & _
                                            "SET @bakiye5 = @mBakiyeEski5 - @mMiktar5 " & vbCrLf & _
                                            "End " & vbCrLf & _
                                            "Else If (@bGiris = 1) And (@bStkHar = 1)  " & vbCrLf & _
                                            "BEGIN " & vbCrLf & _
                                            "SET @bakiye1 = @mBakiyeEski1 + @mMiktar1 " & vbCrLf & _
                                            "SET @bakiye2 = @mBakiyeEski2 + @mMiktar2 " & vbCrLf & _
                                            "SET @bakiye3 = @mBakiyeEski3 + @mMiktar3 " & vbCrLf & _
                                            "SET @bakiye4 = @mBakiyeEski4 + @mMiktar4 " & vbCrLf & _
                                            "SET @bakiye5 = @mBakiyeEski5 + @mMiktar5 " & vbCrLf & _
                                            "End " & vbCrLf & _
                                            "IF (@bIade = 0) And (@bGiris = 2) And (@bStkHar = 1)  " & vbCrLf & _
                                            "BEGIN " & vbCrLf & _
                                            "IF (@mFiyat < @mEusFiyatEski) Or (@mEusFiyatEski = 0)  " & vbCrLf & _
                                            "BEGIN " & vbCrLf & _
                                            "SET @enucuzsatisfiyat = @mFiyat " & vbCrLf & _
                                            "End " & vbCrLf & _
                                            "Else " & vbCrLf & _
                                            "SET @enucuzsatisfiyat = @mEusFiyatEski " & vbCrLf & _
                                            "IF @mFiyat > @mEpsFiyatEski " & vbCrLf & _
                                            "BEGIN " & vbCrLf & _
                                            "SET @enpahalisatisfiyat = @mFiyat " & vbCrLf & _
                                            "End " & vbCrLf & _
                                            "Else " & vbCrLf & _
                                            "SET @enpahalisatisfiyat = @mEpsFiyatEski " & vbCrLf & _
                                            "SET @enucuzalisfiyat = @mEuaFiyatEski " & vbCrLf & _
                                            "SET @enpahalialisfiyat = @mEpaFiyatEski " & vbCrLf & _
                                            "SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbCrLf & _
                                            "End " & vbCrLf & _
                                            "ELSE IF (@bIade = 0) And (@bGiris = 1) And (@bStkHar = 1)  " & vbCrLf & _
                                            "BEGIN " & vbCrLf & _
                                            "If (@mMiktar1 + @mBakiyeEski1) <> 0  --CDbl(mBakiyeEski) " & vbCrLf & _
                                            "BEGIN " & vbCrLf & _
                                            "SET @ortalamaalisfiyat = ((@mBakiyeEski1 * @mOrtalamaalisfiyatEski) + (@mMiktar1 * @mFiyat)) / (@mMiktar1 + @mBakiyeEski1) " & vbCrLf & _
                                            "End " & vbCrLf & _
                                            "Else " & vbCrLf & _
                                            "SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbCrLf & _
                                            "If (@mFiyat < @mEuaFiyatEski) Or (@mEuaFiyatEski = 0) " & vbCrLf & _
                                            "BEGIN " & vbCrLf & _
                                            "SET @enucuzalisfiyat = @mFiyat " & vbCrLf & _
                                            "End " & vbCrLf & _
                                            "Else " & vbCrLf & _
                                            "SET @enucuzalisfiyat = @mEuaFiyatEski " & vbCrLf & _
                                            "IF @mFiyat > @mEpaFiyatEski " & vbCrLf & _
                                            "BEGIN " & vbCrLf & _
                                            "SET @enpahalialisfiyat = @mFiyat " & vbCrLf & _
                                            "End " & vbCrLf & _
                                            "Else " & vbCrLf & _
                                            "SET @enpahalialisfiyat = @mEpaFiyatEski " & vbCrLf & _
                                            "SET @enucuzsatisfiyat = @mEusFiyatEski " & vbCrLf & _
                                            "SET @enpahalisatisfiyat = @mEpsFiyatEski " & vbCrLf & _
                                            "End " & vbCrLf & _
                                            "ELSE IF (@bIade = 1) And (@bStkHar = 1) " & vbCrLf & _
                                            "BEGIN " & vbCrLf & _
                                            "SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbCrLf & _
                                            "SET @enucuzalisfiyat = @mEuaFiyatEski " & vbCrLf & _
                                            "SET @enpahalialisfiyat = @mEpaFiyatEski " & vbCrLf & _
                                            "SET @enucuzsatisfiyat = @mEusFiyatEski " & vbCrLf & _
                                            "SET @enpahalisatisfiyat = @mEpsFiyatEski " & vbCrLf & _
                                            "                            End " & vbCrLf & _
                                            "UPDATE STKKART SET STKBAKIYE = @bakiye1,STKBAKIYE2 = @bakiye2,STKBAKIYE3 = @bakiye3,STKBAKIYE4 = @bakiye4,STKBAKIYE5 = @bakiye5, STKEUAFIYAT = @enucuzalisfiyat, STKEPAFIYAT = @enpahalialisfiyat, STKEUSFIYAT = @enucuzsatisfiyat, STKEPSFIYAT = @enpahalisatisfiyat, STKYAOFIYAT=@ortalamaalisfiyat  WHERE STKKOD = @SSTOKKOD " & vbCrLf & _
                                            "End " & vbCrLf & _
                                            "End " & vbCrLf


        ' In the text just built, only the first quantity and balance feed the price columns. With
        ' @bIade 0 and @bGiris 2, @mFiyat replaces STKEUSFIYAT when it is lower or when that
        ' column is 0, and it replaces STKEPSFIYAT when it is higher. With @bGiris 1 the same is
        ' done for STKEUAFIYAT and STKEPAFIYAT, and STKYAOFIYAT becomes the weighted average: 10
        ' units at 5 plus 5 at 8 gives (50 + 40) / 15 = 6. With @bIade 1, all five price columns
        ' are written back unchanged.
        command.CommandText = _sql
        ' A syntax error in the procedure text surfaces here as a SqlException. A missing table is
        ' only reported when the procedure runs, because SQL Server resolves table names late.
        command.ExecuteNonQuery()
        Finally
            command.Dispose()
        End Try

        ' Reached only after both commands have succeeded.
        CreateStoredProcedure_spSaveStokKartIrsaliye = True

    End Function

    ''' <summary>
    ''' Recreates spSaveCariKartFatura, which adds one amount to either CARBORCTOP or CARALACAKTOP
    ''' of a CARKART row and then recomputes CARBAKIYE as the first total minus the second.
    ''' </summary>
    Public Function CreateStoredProcedure_spSaveCariKartFatura() As Boolean
        Dim command As SqlCommand
        CreateStoredProcedure_spSaveCariKartFatura = False

        command = New SqlCommand
        Try
        ' Same open module connection as the other functions, with the same rule that it must be
        ' open before this call.
        command.Connection = dbConn
        Dim _sql As String

        ' The name in this N'' literal must match the name in the CREATE text below; otherwise the
        ' drop misses the old procedure and the CREATE fails on a second run.
        _sql = "IF EXISTS(SELECT * FROM sysobjects WHERE " & _
               " (xtype = 'P') AND (name = N'spSaveCariKartFatura')) DROP " & _
               "PROCEDURE spSaveCariKartFatura"

        command.CommandText = _sql
        command.ExecuteNonQuery()

        ' The procedure returns 0 without changes when @bCariHareket is 0. It reads the two totals
        ' for @CARKOD and sets @bBulundu from @@ROWCOUNT. @bGiris 2 adds @mCarHarTutar to the
        ' CARBORCTOP value and @bGiris 1 adds it to the CARALACAKTOP value; the balance is then
        ' their difference. Example: totals 100 and 40 with @bGiris 2 and an amount of 30 give 130
        ' and 40, with a balance of 90. When no row matches, the UPDATE filters on the same key
        ' and changes nothing.
        _sql = "CREATE PROCEDURE [dbo].[spSaveCariKartFatura] " & vbCrLf & _
                "@CARKOD as nvarchar(50) , " & vbCrLf & _
                "@mCarHarTutar as float, " & vbCrLf & _
                "@bIade As INT , " & vbCrLf & _
                "@bGiris As INT , " & vbCrLf & _
                "@bStkHar As INT , " & vbCrLf & _
                "@bCariHareket As INT " & vbCrLf & _
                "AS  " & vbCrLf & _
                "BEGIN " & vbCrLf & _
                "DECLARE @bBulundu As INT " & vbCrLf & _
                "SET @bBulundu = 0 " & vbCrLf & _
                "If @bCariHareket = 0 BEGIN " & vbCrLf & _
                "Return 0 " & vbCrLf & _
                "End " & vbCrLf & _
                "DECLARE @bakiye As Float " & vbCrLf & _
                "DECLARE @borc As Float " & vbCrLf & _
                "DECLARE @alacak As Float " & vbCrLf & _
                "DECLARE @CARBAKIYE as FLOAT " & vbCrLf & _
                "DECLARE @CARALACAKTOP as FLOAT " & vbCrLf & _
                "DECLARE @CARBORCTOP  as FLOAT " & vbCrLf & _
                "---------------------------------- " & vbCrLf & _
                "DECLARE @ROWCOUNT as INT " & vbCrLf & _
                "SELECT @CARBORCTOP =CARBORCTOP,@CARALACAKTOP=CARALACAKTOP,@CARBORCTOP =CARBORCTOP FROM CARKART WHERE CARKOD = @CARKOD " & vbCrLf & _
                "SELECT @ROWCOUNT = @@ROWCOUNT " & vbCrLf & _
                "IF @ROWCOUNT > 0 " & vbCrLf & _
                "BEGIN" & vbCrLf & _
                "SET @bBulundu = 1 " & vbCrLf & _
                "End " & vbCrLf & _
                "If @bBulundu = 1 " & vbCrLf & _
                "BEGIN " & vbCrLf & _
                "set @borc   =@CARBORCTOP " & vbCrLf & _
                "set @alacak =@CARALACAKTOP " & vbCrLf & _
                "if (@bGiris = 2) And (@bCariHareket = 1) " & vbCrLf & _
                "BEGIN " & vbCrLf & _
                "set @borc = @borc + @mCarHarTutar " & vbCrLf & _
                "End " & vbCrLf & _
                "if (@bGiris = 1) And (@bCariHareket = 1) " & vbCrLf & _
                "BEGIN " & vbCrLf & _
                "set @alacak = @alacak + @mCarHarTutar " & vbCrLf & _
                "End " & vbCrLf & _
                "Set @bakiye = @borc - @alacak " & vbCrLf & _
                "End " & vbCrLf & _
                "UPDATE CARKART SET CARBAKIYE = @bakiye , CARBORCTOP =  @borc, CARALACAKTOP = @alacak  WHERE CARKOD = @CARKOD " & vbCrLf & _
                "End " & vbCrLf

        ' In the installed procedure, any @bGiris other than 1 or 2 leaves both totals as read, so
        ' the UPDATE only rewrites the balance from them.
        command.CommandText = _sql
        command.ExecuteNonQuery()
        Finally
            command.Dispose()
        End Try

        CreateStoredProcedure_spSaveCariKartFatura = True

    End Function

    Public Function CreateStoredProcedure_spSaveKasaKart_Fatura() As Boolean
        Dim command As SqlCommand
        CreateStoredProcedure_spSaveKasaKart_Fatura = False

        command = New SqlCommand
        Try
        command.Connection = dbConn
        Dim _sql As String

        _sql = "IF EXISTS(SELECT * FROM sysobjects WHERE " & _
               " (xtype = 'P') AND (name = N'spSaveKasaKart_Fatura')) DROP " & _
               "PROCEDURE spSaveKasaKart_Fatura"

        command.CommandText = _sql
        command.ExecuteNonQuery()

        ' The procedure reads KASBAKIYE, KASBORCTOP and KASALACAKTOP for @KasaKod and writes only
        ' when a row was found. @FTNO 3 adds @mCarHarTutar to KASBORCTOP and @FTNO 4 adds it to
        ' KASALACAKTOP, while the other total carries over. Example: totals 200 and 80 with @FTNO
        ' 3 and an amount of 50 give 250 and 80, and KASBAKIYE becomes 170. The @bakiye, @borc and
        ' @alacak parameters serve as working variables, so for any other @FTNO the caller's @borc
        ' and @alacak are what get stored. Every update sets KASSONTAHTAR to the server's
        ' GetDate().
        _sql = "CREATE PROCEDURE [dbo].[spSaveKasaKart_Fatura] " & vbCrLf & _
                    "@FTNO as int, " & vbCrLf & _
                    "@KasaKod as int, " & vbCrLf & _
                    "@bakiye As Float, " & vbCrLf & _
                    "@borc As Float, " & vbCrLf & _
                    "@alacak As Float, " & vbCrLf & _
                    "@mCarHarTutar as float " & vbCrLf & _
                "AS " & vbCrLf & _
                "BEGIN " & vbCrLf & _
                "Declare @KASBAKIYE as float " & vbCrLf & _
                "Declare @KASALACAKTOP as float " & vbCrLf & _
                "Declare @KASBORCTOP as float " & vbCrLf & _
                "DECLARE @bBulundu As INT " & vbCrLf & _
                "declare @ROWCOUNT as int " & vbCrLf & _
                "SET @bBulundu = 0 " & vbCrLf & _
                "SELECT @KASBAKIYE=KASBAKIYE,@KASALACAKTOP=KASALACAKTOP,@KASBORCTOP=KASBORCTOP " & vbCrLf & _
                "FROM KASAKART WHERE KASKOD = @KasaKod " & vbCrLf & _
                "SELECT @ROWCOUNT = @@ROWCOUNT " & vbCrLf & _
                "IF @ROWCOUNT > 0 " & vbCrLf & _
                "BEGIN " & vbCrLf & _
                "SET @bBulundu = 1 " & vbCrLf & _
                "End " & vbCrLf & _
                "----------------Bulundu = 1 " & vbCrLf & _
                "If @bBulundu = 1 " & vbCrLf & _
                "BEGIN " & vbCrLf & _
                "If (@FTNO = 3) Begin --'Satis 3 " & vbCrLf & _
                "Set @borc = @KASBORCTOP + @mCarHarTutar " & vbCrLf & _
                "set @alacak = @KASALACAKTOP " & vbCrLf & _
                "End " & vbCrLf & _
                "If (@FTNO = 4) Begin  --' iade 4 " & vbCrLf & _
                "Set @borc = @KASBORCTOP " & vbCrLf & _
                "Set @alacak = @KASALACAKTOP + @mCarHarTutar " & vbCrLf & _
                "End " & vbCrLf & _
                "set @bakiye = @borc - @alacak            " & vbCrLf & _
                "UPDATE KASAKART SET KASBAKIYE = @bakiye, KASBORCTOP = @borc , KASALACAKTOP =@alacak , " & vbCrLf & _
                "KASSONTAHTAR = GetDate() " & vbCrLf & _
                "WHERE KASKOD = @KasaKod " & vbCrLf & _
                "End " & vbCrLf & _
                "----------------Bulundu = 1 " & vbCrLf & _
                "End " & vbCrLf

        ' Callers of the installed procedure must pass all six parameters, because none of them
        ' has a default.
        command.CommandText = _sql
        command.ExecuteNonQuery()
        Finally
            command.Dispose()
        End Try

        CreateStoredProcedure_spSaveKasaKart_Fatura = True

    End Function

    Public Function CreateStoredProcedure_spSaveDepoStokKart_Fatura() As Boolean
        Dim command As SqlCommand
        CreateStoredProcedure_spSaveDepoStokKart_Fatura = False

        command = New SqlCommand
        Try
        command.Connection = dbConn
        Dim _sql As String

        _sql = "IF EXISTS(SELECT * FROM sysobjects WHERE " & _
               " (xtype = 'P') AND (name = N'spSaveDepoStokKart_Fatura')) DROP " & _
               "PROCEDURE spSaveDepoStokKart_Fatura"

        command.CommandText = _sql
        command.ExecuteNonQuery()

        ' The procedure first counts rows for the pair and, when there are none, inserts a row
        ' holding only the two keys. This happens before @bStkHar is checked, so even a call with
        ' @bStkHar 0 leaves a row for the pair. It then reloads DEPSTKBAKIYE and DEPSTKYAOFIYAT.
        ' @bGiris 2 subtracts @mStkMiktar and keeps the average. @bGiris 1 adds it, and with
        ' @bIade 0 it also recomputes the average, rounded to four places: 10 at 5 plus 20 at 6
        ' gives 170 / 30 = 5.6667.
        _sql = "CREATE PROCEDURE [dbo].[spSaveDepoStokKart_Fatura] " & vbCrLf & _
                            " @mStkMiktar as Float, " & vbCrLf & _
                            " @mStkFiyat as Float, " & vbCrLf & _
                            " @StkKod As nVARCHAR(40), " & vbCrLf & _
                            " @DepoKod As nVARCHAR(40), " & vbCrLf & _
                            " @bIade As INT, " & vbCrLf & _
                            " @bGiris As INT, " & vbCrLf & _
                            " @bStkHar As INT, " & vbCrLf & _
                            " @bCariHareket As INT " & vbCrLf & _
                            " AS  " & vbCrLf & _
                            " BEGIN " & vbCrLf & _
                              "DECLARE @ROWCOUNT as INT " & vbCrLf & _
                              "SELECT @ROWCOUNT = COUNT(*) FROM DEPSTKKART WHERE DEPSTKSTKKOD=@StkKod AND DEPSTKDEPOKOD=@DepoKod " & vbCrLf & _
                              "IF @ROWCOUNT = 0 " & vbCrLf & _
                              "BEGIN " & vbCrLf & _
                              "INSERT INTO DEPSTKKART(DEPSTKSTKKOD,DEPSTKDEPOKOD) VALUES (@StkKod,@DepoKod) " & vbCrLf & _
                              "END " & vbCrLf & _
                              " If (@bStkHar = 0) begin " & vbCrLf & _
                              " Return 0" & vbCrLf & _
                              " End " & vbCrLf & _
                              " DECLARE @ortalamaalisfiyat As Float " & vbCrLf & _
                              " DECLARE @bakiye As Float " & vbCrLf & _
                              " DECLARE @mOrtalamaalisfiyatEski As Float " & vbCrLf & _
                              " DECLARE @mBakiyeEski As Float " & vbCrLf & _
                              " DECLARE @bBulundu As INT " & vbCrLf & _
                              " SET @bBulundu = 0 " & vbCrLf & _
                              " DECLARE @DEPSTKBAKIYE as FLOAT " & vbCrLf & _
                              " DECLARE @DEPSTKSTKKOD as nVARCHAR(40)" & vbCrLf & _
                              " DECLARE @DEPSTKDEPOKOD as nVARCHAR(40)" & vbCrLf & _
                              " declare @DEPSTKYAOFIYAT as Float " & vbCrLf & _
                              " SET @DEPSTKBAKIYE = 0" & vbCrLf & _
                              " SET @DEPSTKYAOFIYAT = 0" & vbCrLf & _
                              " SET @ROWCOUNT = 0 " & vbCrLf & _
                              " ---------------------------------- " & vbCrLf & _
                              " SELECT @DEPSTKBAKIYE=DEPSTKBAKIYE,@DEPSTKSTKKOD=DEPSTKSTKKOD,@DEPSTKDEPOKOD=DEPSTKDEPOKOD, " & vbCrLf & _
                              " @DEPSTKYAOFIYAT=DEPSTKYAOFIYAT FROM DEPSTKKART " & vbCrLf & _
                              " WHERE DEPSTKSTKKOD = @StkKod AND DEPSTKDEPOKOD = @DepoKod " & vbCrLf & _
                              " SELECT @ROWCOUNT = @@ROWCOUNT " & vbCrLf & _
                              " IF @ROWCOUNT > 0 " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " SET @bBulundu = 1 " & vbCrLf & _
                              " End " & vbCrLf & _
                              " ----------------Bulundu = 1 " & vbCrLf & _
                              " If @bBulundu = 1 " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " set @mOrtalamaalisfiyatEski = @DEPSTKYAOFIYAT " & vbCrLf & _
                              " set @mBakiyeEski = @DEPSTKBAKIYE " & vbCrLf & _
                              " If (@bGiris = 2) And (@bStkHar = 1) begin " & vbCrLf & _
                              " set @bakiye = @mBakiyeEski - @mStkMiktar " & vbCrLf & _
                              " set @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbCrLf & _
                              " End " & vbCrLf & _
                              " If (@bGiris = 1) And (@bIade = 0) And (@bStkHar = 1) begin " & vbCrLf & _
                              " If ((@mStkMiktar + @mBakiyeEski) <> 0) begin " & vbCrLf & _
                              " set @ortalamaalisfiyat = (((@mBakiyeEski * @mOrtalamaalisfiyatEski) + (@mStkMiktar * @mStkFiyat))) / (@mStkMiktar + @mBakiyeEski) " & vbCrLf & _
                              " End " & vbCrLf & _
                              " Else begin " & vbCrLf & _
                              " set @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbCrLf & _
                              " End " & vbCrLf & _
                              " set @ortalamaalisfiyat = Round(@ortalamaalisfiyat, 4) " & vbCrLf & _
                              " set @bakiye = @mBakiyeEski + @mStkMiktar " & vbCrLf & _
                              " End " & vbCrLf & _
                              " if (@bGiris = 1) And (@bIade = 1) And (@bStkHar = 1) begin " & vbCrLf & _
                              " set @bakiye = @mBakiyeEski + @mStkMiktar " & vbCrLf & _
                              " set @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbCrLf & _
                              " End " & vbCrLf & _
                              " UPDATE DEPSTKKART SET DEPSTKBAKIYE = @bakiye ,DEPSTKYAOFIYAT = @ortalamaalisfiyat " & vbCrLf & _
                              " WHERE DEPSTKSTKKOD = @StkKod AND DEPSTKDEPOKOD =  @DepoKod " & vbCrLf & _
                              " End " & vbCrLf & _
                              " ----------------Bulundu = 1 " & vbCrLf & _
                              " ----------------Bulundu = 0 " & vbCrLf & _
                              " If @bBulundu = 0 " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " If (@bGiris = 2) And (@bStkHar = 1) begin " & vbCrLf & _
                              " set @bakiye = @mStkMiktar * -1 " & vbCrLf & _
                              " set @ortalamaalisfiyat = 0 " & vbCrLf & _
                              " End " & vbCrLf & _
                              " If (@bGiris = 1) And (@bIade = 1) And (@bStkHar = 1) begin " & vbCrLf & _
                              " set @bakiye = @mStkMiktar " & vbCrLf & _
                              " set @ortalamaalisfiyat = 0 " & vbCrLf & _
                              " End " & vbCrLf & _
                              " if(@bGiris = 1) And (@bIade = 0) And (@bStkHar = 1) begin " & vbCrLf & _
                              " set @bakiye = @mStkMiktar " & vbCrLf & _
                              " set @ortalamaalisfiyat = @mStkFiyat " & vbCrLf & _
                              " End " & vbCrLf & _
                              " INSERT INTO DEPSTKKART(DEPSTKSTKKOD,DEPSTKDEPOKOD,DEPSTKBAKIYE,DEPSTKCALFLAG,DEPSTKYAOFIYAT) " & vbCrLf & _
                              " VALUES (@StkKod ,@DepoKod ,@bakiye,1,@ortalamaalisfiyat ) " & vbCrLf & _
                              " End " & vbCrLf & _
                              " ----------------Bulundu = 0 " & vbCrLf & _
                              " End " & vbCrLf

        ' In the text, the block for a row not found inserts a complete row instead of updating.
        ' It stores a negative balance for @bGiris 2 and @mStkMiktar for an incoming line, with
        ' cost 0 for @bGiris 2 or @bIade 1, @mStkFiyat otherwise, and DEPSTKCALFLAG set to 1.
        command.CommandText = _sql
        ' The zero-total guard keeps the old average when the quantities cancel out. For example,
        ' a balance of -5 receiving 5 units would otherwise divide by zero.
        command.ExecuteNonQuery()
        Finally
            command.Dispose()
        End Try

        ' As with the other three functions, True means the procedure now exists on the database
        ' behind dbConn.
        CreateStoredProcedure_spSaveDepoStokKart_Fatura = True

    End Function

End Module
