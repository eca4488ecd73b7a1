' Checks whether customer and stock codes exist, in either the local SQL Server CE database or the
' remote SQL Server. It also installs two stored procedures on the remote server that maintain
' per-warehouse stock rows in DEPSTKKART. The check functions share the module's connection
' objects: the local path uses dbConnCE directly, while the remote path opens dbConn through
' StartDBConn and closes it through StopDBConn. The two installers never open dbConn themselves.
' Each drops any procedure of the same name, switches QUOTED_IDENTIFIER and ANSI_NULLS off,
' creates the procedure and switches both settings back on. Errors are shown in message boxes,
' except in the spSaveDepoStokKartIrsaliye installer, which lets exceptions reach its caller.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports OpenNETCF.Net.Ftp
Imports OpenNETCF.Net

Partial Module modZendaria

    ''' <summary>
    ''' Returns True when one or more CARKOD rows match the trimmed code. bLocal picks tbCARKART on
    ''' dbConnCE; otherwise CARKART is read on the remote dbConn. A remote connection that cannot be
    ''' opened gives False after a message box.
    ''' </summary>
    Public Function CariKodVarMi(ByVal bLocal As Boolean, ByVal sCariKod As String) As Boolean
        ' Any runtime error jumps to Hata_Yakalama, which shows it and returns whatever bDurum
        ' held at that moment.
        On Error GoTo Hata_Yakalama
        Dim cmdDB As New SqlServerCe.SqlCeCommand
        Dim cmdDBKK As New SqlClient.SqlCommand
        Dim bDurum As Boolean = False
        ' Set only after StartDBConn succeeds, so StopDBConn is called only when this call opened
        ' the remote connection.
        Dim bUzakBaglanti As Boolean = False
        If bLocal = True Then
            cmdDB = New SqlServerCe.SqlCeCommand
            cmdDB.Connection = dbConnCE
            cmdDB.CommandText = "SELECT COUNT(*) as ToplamKayit FROM tbCARKART WHERE CARKOD = @CARKOD"
            ' Trim keeps leading or trailing spaces in the argument from causing a miss against
            ' the stored code.
            cmdDB.Parameters.Add(New SqlServerCe.SqlCeParameter("@CARKOD", Trim(sCariKod)))
            ' COUNT(*) yields one scalar, passed through IfDBNull with 0 as the fallback: 0
            ' matches leaves False, 1 or more gives True.
            If IfDBNull(cmdDB.ExecuteScalar, 0) > 0 Then bDurum = True
            cmdDB.Dispose()
        Else
            cmdDBKK = New SqlClient.SqlCommand
            ' On failure the function leaves with its default False and bUzakBaglanti still False,
            ' so no StopDBConn is attempted.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", 64)
                Exit Function
            End If
            bUzakBaglanti = True
            cmdDBKK.Connection = dbConn
            cmdDBKK.CommandText = "SELECT COUNT(*) as ToplamKayit FROM CARKART WHERE CARKOD = @CARKOD"
            cmdDBKK.Parameters.Add(New SqlClient.SqlParameter("@CARKOD", Trim(sCariKod)))
            If IfDBNull(cmdDBKK.ExecuteScalar, 0) > 0 Then bDurum = True
            ' The remote connection is closed right after the count, so the normal path returns
            ' with it already closed.
            If bUzakBaglanti = True Then StopDBConn()
        End If
        Return bDurum
' Reached only through On Error; the normal path returns before this label.
Hata_Yakalama:
        MsgBox("HATA(CariKodVarMi): modZendaria" & Err.Number & " - " & Err.Description)
        If bUzakBaglanti = True Then StopDBConn()
        Return bDurum
    End Function

    ''' <summary>
    ''' Follows the same pattern as CariKodVarMi but checks STKKOD, in tbSTKKART locally or STKKART
    ''' remotely. Only the connection, table name and parameter class differ between the two paths.
    ''' </summary>
    Public Function StokKodVarMi(ByVal bLocal As Boolean, ByVal sStokKod As String) As Boolean
        On Error GoTo Hata_Yakalama
        Dim cmdDB As New SqlServerCe.SqlCeCommand
        Dim cmdDBKK As New SqlClient.SqlCommand
        Dim bDurum As Boolean = False
        Dim bUzakBaglanti As Boolean = False
        If bLocal = True Then
            cmdDB = New SqlServerCe.SqlCeCommand
            cmdDB.Connection = dbConnCE
            cmdDB.CommandText = "SELECT COUNT(*) as ToplamKayit FROM tbSTKKART WHERE STKKOD = @STKKOD"
            cmdDB.Parameters.Add(New SqlServerCe.SqlCeParameter("@STKKOD", Trim(sStokKod)))
            If IfDBNull(cmdDB.ExecuteScalar, 0) > 0 Then bDurum = True
            cmdDB.Dispose()
        Else
            cmdDBKK = New SqlClient.SqlCommand
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", 64)
                Exit Function
            End If
            ' Marks the remote connection as opened by this call, so the handler knows to close
            ' it.
            bUzakBaglanti = True
            cmdDBKK.Connection = dbConn
            cmdDBKK.CommandText = "SELECT COUNT(*) as ToplamKayit FROM STKKART WHERE STKKOD = @STKKOD"
            cmdDBKK.Parameters.Add(New SqlClient.SqlParameter("@STKKOD", Trim(sStokKod)))
            If IfDBNull(cmdDBKK.ExecuteScalar, 0) > 0 Then bDurum = True
            ' Closes the connection before the Return, leaving the handler's StopDBConn for the
            ' error path only.
            If bUzakBaglanti = True Then StopDBConn()
        End If
        Return bDurum
Hata_Yakalama:
        MsgBox("HATA(StokKodVarMi): modZendaria" & Err.Number & " - " & Err.Description)
        If bUzakBaglanti = True Then StopDBConn()
        Return bDurum
    End Function


    ''' <summary>
    ''' Rebuilds spSaveDepoStokKartIrsaliye through dbConn and returns True once every batch has
    ''' run. There is no Catch, so a failing batch skips the remaining batches, disposes the command
    ''' in Finally and throws to the caller instead of returning False.
    ''' </summary>
    Public Function CreateStoredProcedure_spSaveDepoStokKartIrsaliye() As Boolean
        Dim bDurum As Boolean = False
        Dim cmdDB As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Try
        cmdDB.Connection = dbConn
        Dim sSQL As String

        ' Dropping first lets the installer be rerun, since CREATE PROCEDURE fails if the name
        ' already exists.
        sSQL = "IF EXISTS(SELECT * FROM sysobjects WHERE  (xtype = 'P') AND (name = N'spSaveDepoStokKartIrsaliye')) DROP PROCEDURE spSaveDepoStokKartIrsaliye"
        cmdDB.CommandText = sSQL
        cmdDB.ExecuteNonQuery()

        ' SQL Server stores QUOTED_IDENTIFIER and ANSI_NULLS with a procedure at creation time.
        ' They are therefore set on this connection before the CREATE batch, and the procedure
        ' keeps them off whatever its caller's session uses.
        cmdDB.CommandText = "SET QUOTED_IDENTIFIER OFF"
        cmdDB.ExecuteNonQuery()

        cmdDB.CommandText = "SET ANSI_NULLS OFF"
        cmdDB.ExecuteNonQuery()

        ' The five quantity parameters feed the five DEPSTKBAKIYE columns in parallel. @bGiris = 2
        ' subtracts quantities and @bGiris = 1 adds them, while @bIade decides whether an addition
        ' also recomputes the average price.
        sSQL = "CREATE PROCEDURE dbo.spSaveDepoStokKartIrsaliye " & vbNewLine
        sSQL = sSQL & "@FTNO As INT, " & vbNewLine
        sSQL = sSQL & "@mStkMiktar1 As FLOAT, " & vbNewLine
        sSQL = sSQL & "@mStkMiktar2 As FLOAT,  " & vbNewLine
        sSQL = sSQL & "@mStkMiktar3 As FLOAT,  " & vbNewLine
        sSQL = sSQL & "@mStkMiktar4 As FLOAT,  " & vbNewLine
        sSQL = sSQL & "@mStkMiktar5 As FLOAT,  " & vbNewLine
        sSQL = sSQL & "@mStkFiyat As FLOAT,  " & vbNewLine
        sSQL = sSQL & "@sStkKod As nVARCHAR(40),  " & vbNewLine
        sSQL = sSQL & "@sDepoKod as nVARCHAR(40), " & vbNewLine
        sSQL = sSQL & "@bIade AS INT, " & vbNewLine
        sSQL = sSQL & "@bGiris AS INT, " & vbNewLine
        sSQL = sSQL & "@bStkHar as INT " & vbNewLine
        sSQL = sSQL & "AS " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        ' Ensures a DEPSTKKART row exists for the stock/warehouse pair before any balance work.
        ' This happens even when @bStkHar is 0 and the procedure returns early.
        sSQL = sSQL & "DECLARE @ROWCOUNT as INT " & vbNewLine
        sSQL = sSQL & "SELECT @ROWCOUNT = COUNT(*) FROM DEPSTKKART WHERE DEPSTKSTKKOD=@sStkKod AND DEPSTKDEPOKOD=@sDepoKod " & vbNewLine
        sSQL = sSQL & "IF @ROWCOUNT = 0 " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "INSERT INTO DEPSTKKART(DEPSTKSTKKOD,DEPSTKDEPOKOD) VALUES (@sStkKod,@sDepoKod) " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "DECLARE @ortalamaalisfiyat As FLOAT " & vbNewLine
        sSQL = sSQL & "DECLARE @bakiye1 As  FLOAT, @bakiye2 As  FLOAT, @bakiye3 As  FLOAT, @bakiye4 As  FLOAT, @bakiye5 As  FLOAT " & vbNewLine
        sSQL = sSQL & "DECLARE @mOrtalamaalisfiyatEski As FLOAT " & vbNewLine
        sSQL = sSQL & "DECLARE @mBakiyeEski1 As float, @mBakiyeEski2 As  FLOAT, @mBakiyeEski3 As  FLOAT, @mBakiyeEski4 As  FLOAT, @mBakiyeEski5 As  FLOAT " & vbNewLine
        sSQL = sSQL & "DECLARE @bBulundu As INT " & vbNewLine
        sSQL = sSQL & "SET @bBulundu = 0 " & vbNewLine
        ' With @bStkHar = 0 only the row check above has any effect.
        sSQL = sSQL & "If @bStkHar = 0 BEGIN " & vbNewLine
        sSQL = sSQL & "Return 0 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "DECLARE @DEPSTKBAKIYE as FLOAT " & vbNewLine
        sSQL = sSQL & "DECLARE @DEPSTKBAKIYE2 as FLOAT  " & vbNewLine
        sSQL = sSQL & "DECLARE @DEPSTKBAKIYE3  as FLOAT " & vbNewLine
        sSQL = sSQL & "DECLARE @DEPSTKBAKIYE4 as FLOAT  " & vbNewLine
        sSQL = sSQL & "DECLARE @DEPSTKBAKIYE5  as FLOAT " & vbNewLine
        sSQL = sSQL & "DECLARE @DEPSTKSTKKOD as nVARCHAR(40) " & vbNewLine
        sSQL = sSQL & "DECLARE @DEPSTKDEPOKOD as nVARCHAR(40) " & vbNewLine
        sSQL = sSQL & "DECLARE @DEPSTKYAOFIYAT as FLOAT " & vbNewLine
        sSQL = sSQL & "SET @ROWCOUNT = 0 " & vbNewLine
        ' Loads the pair's current balances and average price into variables, which are then
        ' copied into the *Eski variables used by every branch.
        sSQL = sSQL & "SELECT @DEPSTKBAKIYE =DEPSTKBAKIYE,@DEPSTKBAKIYE2 =DEPSTKBAKIYE2,@DEPSTKBAKIYE3 =DEPSTKBAKIYE3,@DEPSTKBAKIYE4 =DEPSTKBAKIYE4,@DEPSTKBAKIYE5 =DEPSTKBAKIYE5,@DEPSTKSTKKOD=DEPSTKSTKKOD,@DEPSTKDEPOKOD=DEPSTKDEPOKOD,@DEPSTKYAOFIYAT = DEPSTKYAOFIYAT FROM DEPSTKKART WHERE DEPSTKSTKKOD = @sStkKod AND DEPSTKDEPOKOD = @sDepoKod " & vbNewLine
        ' @@ROWCOUNT must be read immediately after the SELECT, because the next statement resets
        ' it.
        sSQL = sSQL & "SELECT @ROWCOUNT = @@ROWCOUNT " & vbNewLine
        sSQL = sSQL & "IF @ROWCOUNT > 0  " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "SET @bBulundu = 1 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "SET @mOrtalamaalisfiyatEski = @DEPSTKYAOFIYAT " & vbNewLine
        sSQL = sSQL & "SET @mBakiyeEski1 = @DEPSTKBAKIYE " & vbNewLine
        sSQL = sSQL & "SET @mBakiyeEski2 = @DEPSTKBAKIYE2 " & vbNewLine
        sSQL = sSQL & "SET @mBakiyeEski3 = @DEPSTKBAKIYE3 " & vbNewLine
        sSQL = sSQL & "SET @mBakiyeEski4 = @DEPSTKBAKIYE4 " & vbNewLine
        sSQL = sSQL & "SET @mBakiyeEski5 = @DEPSTKBAKIYE5 " & vbNewLine
        sSQL = sSQL & "If @bBulundu = 1 " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        ' Subtracting movement: each balance slot is reduced by its own quantity, and the average
        ' price is kept as it was.
        sSQL = sSQL & "If (@bGiris = 2) And (@bStkHar = 1)  " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "SET @bakiye1 = @mBakiyeEski1 - @mStkMiktar1 " & vbNewLine
        sSQL = sSQL & "SET @bakiye2 = @mBakiyeEski2 - @mStkMiktar2 " & vbNewLine
        sSQL = sSQL & "SET @bakiye3 = @mBakiyeEski3 - @mStkMiktar3 " & vbNewLine
        sSQL = sSQL & "SET @bakiye4 = @mBakiyeEski4 - @mStkMiktar4 " & vbNewLine
        sSQL = sSQL & "SET @bakiye5 = @mBakiyeEski5 - @mStkMiktar5 " & vbNewLine
        sSQL = sSQL & "SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        ' Adding movement with @bIade = 0 recomputes a weighted average using slot 1 only.
        ' Example: an old balance of 10 at 5.0 plus 30 at 7.0 gives (10*5 + 30*7) / 40 = 260 / 40
        ' = 6.5.
        sSQL = sSQL & "Else If (@bGiris = 1) And (@bIade = 0) And (@bStkHar = 1) " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        ' When old balance plus quantity is 0 the division is skipped and the old price is kept,
        ' which avoids a divide-by-zero error.
        sSQL = sSQL & "If (@mStkMiktar1 + @mBakiyeEski1) <> 0  " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "           	SET @ortalamaalisfiyat = (((@mBakiyeEski1 * @mOrtalamaalisfiyatEski) + (@mStkMiktar1 * @mStkFiyat))) / (@mStkMiktar1 + @mBakiyeEski1) " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "Else " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "        	SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        ' Rounded to four decimals before saving; for example, 6.123456 becomes 6.1235.
        sSQL = sSQL & " SET @ortalamaalisfiyat = Round(@ortalamaalisfiyat, 4) " & vbNewLine
        sSQL = sSQL & "SET @bakiye1 = @mBakiyeEski1 + @mStkMiktar1 " & vbNewLine
        sSQL = sSQL & "SET @bakiye2 = @mBakiyeEski2 + @mStkMiktar2 " & vbNewLine
        sSQL = sSQL & "SET @bakiye3 = @mBakiyeEski3 + @mStkMiktar3 " & vbNewLine
        sSQL = sSQL & "SET @bakiye4 = @mBakiyeEski4 + @mStkMiktar4 " & vbNewLine
        sSQL = sSQL & "SET @bakiye5 = @mBakiyeEski5 + @mStkMiktar5 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        ' Adding movement with @bIade = 1: balances increase but the average price is left
        ' unchanged.
        sSQL = sSQL & "Else If (@bGiris = 1) And (@bIade = 1) And (@bStkHar = 1) " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "SET @bakiye1 = @mBakiyeEski1 + @mStkMiktar1 " & vbNewLine
        sSQL = sSQL & "SET @bakiye2 = @mBakiyeEski2 + @mStkMiktar2 " & vbNewLine
        sSQL = sSQL & "SET @bakiye3 = @mBakiyeEski3 + @mStkMiktar3 " & vbNewLine
        sSQL = sSQL & "SET @bakiye4 = @mBakiyeEski4 + @mStkMiktar4 " & vbNewLine
        sSQL = sSQL & "  SET @bakiye5 = @mBakiyeEski5 + @mStkMiktar5 " & vbNewLine
        sSQL = sSQL & "          SET @ortalamaalisfiyat = @mOrtalamaalisfiyatEski " & vbNewLine
        sSQL = sSQL & "      End " & vbNewLine
        ' Runs once after the branch chain and writes all five balances and the average price for
        ' the pair in one statement.
        sSQL = sSQL & "UPDATE DEPSTKKART SET DEPSTKBAKIYE = @bakiye1,DEPSTKBAKIYE2 = @bakiye2,DEPSTKBAKIYE3 = @bakiye3,DEPSTKBAKIYE4 = @bakiye4,DEPSTKBAKIYE5 = @bakiye5,DEPSTKYAOFIYAT = @ortalamaalisfiyat WHERE DEPSTKSTKKOD = @sStkKod AND DEPSTKDEPOKOD =  @sDepoKod " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        ' Path for a pair whose row was not found: balances start from zero, so subtracted
        ' quantities become negative and added ones are stored as given.
        sSQL = sSQL & "ELSE " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "If (@bGiris = 2) And (@bStkHar = 1) " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "SET   @bakiye1 = -@mStkMiktar1 " & vbNewLine
        sSQL = sSQL & "SET   @bakiye2 = -@mStkMiktar2 " & vbNewLine
        sSQL = sSQL & "SET   @bakiye3 = -@mStkMiktar3 " & vbNewLine
        sSQL = sSQL & "SET   @bakiye4 = -@mStkMiktar4 " & vbNewLine
        sSQL = sSQL & "SET  @bakiye5 = -@mStkMiktar5 " & vbNewLine
        ' A new row from a subtracting movement starts with an average price of 0.
        sSQL = sSQL & "SET   @ortalamaalisfiyat = 0 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "Else If (@bGiris = 1) And (@bIade = 1) And (@bStkHar = 1) " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "SET  @bakiye1 = @mStkMiktar1 " & vbNewLine
        sSQL = sSQL & "SET  @bakiye2 = @mStkMiktar2 " & vbNewLine
        sSQL = sSQL & "SET   @bakiye3 = @mStkMiktar3 " & vbNewLine
        sSQL = sSQL & "SET   @bakiye4 = @mStkMiktar4 " & vbNewLine
        sSQL = sSQL & "SET  @bakiye5 = @mStkMiktar5 " & vbNewLine
        sSQL = sSQL & "SET  @ortalamaalisfiyat = 0 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "Else If (@bGiris = 1) And (@bIade = 0) And (@bStkHar = 1) " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "SET @bakiye1 = @mStkMiktar1 " & vbNewLine
        sSQL = sSQL & "SET @bakiye2 = @mStkMiktar2 " & vbNewLine
        sSQL = sSQL & "SET @bakiye3 = @mStkMiktar3 " & vbNewLine
        sSQL = sSQL & "SET @bakiye4 = @mStkMiktar4 " & vbNewLine
        sSQL = sSQL & "SET @bakiye5 = @mStkMiktar5 " & vbNewLine
        ' A new row from a non-return addition takes the movement's own price as its average.
        sSQL = sSQL & "			                SET @ortalamaalisfiyat = @mStkFiyat " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        ' The new row is written with DEPSTKCALFLAG set to 1, alongside the five balances and the
        ' chosen average price.
        sSQL = sSQL & "INSERT INTO DEPSTKKART(DEPSTKSTKKOD,DEPSTKDEPOKOD,DEPSTKBAKIYE,DEPSTKBAKIYE2,DEPSTKBAKIYE3,DEPSTKBAKIYE4,DEPSTKBAKIYE5,DEPSTKCALFLAG,DEPSTKYAOFIYAT) VALUES (@sStkKod,@sDepoKod , @bakiye1, @bakiye2, @bakiye3, @bakiye4,@bakiye5,1,@ortalamaalisfiyat)	 " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & "End " & vbNewLine
        sSQL = sSQL & " " & vbNewLine

        ' The whole procedure text goes in a single batch, since CREATE PROCEDURE must be the only
        ' statement in its batch.
        cmdDB.CommandText = sSQL
        cmdDB.ExecuteNonQuery()


        ' Restores both settings for the rest of the session on dbConn.
        cmdDB.CommandText = "SET QUOTED_IDENTIFIER ON"
        cmdDB.ExecuteNonQuery()

        cmdDB.CommandText = "SET ANSI_NULLS ON"
        cmdDB.ExecuteNonQuery()

        Finally
            ' Runs on both success and failure, so the command is released before any exception
            ' leaves the function.
            cmdDB.Dispose()
        End Try

        bDurum = True
        Return bDurum
    End Function

    ''' <summary>
    ''' Rebuilds spSaveDepoStokKartSiparis, which keeps reserved quantities per stock/warehouse
    ''' pair. Unlike the other installer, errors here are caught by On Error, shown in a message box
    ''' and reported as False.
    ''' </summary>
    Public Function CreateStoredProcedure_spSaveDepoStokKartSiparis() As Boolean
        On Error GoTo Hata_Yakalama
        Dim bDurum As Boolean = False
        Dim cmdDB As SqlClient.SqlCommand = New SqlClient.SqlCommand
        cmdDB.Connection = dbConn
        Dim sSQL As String = ""

        ' Dropping first keeps reruns from failing on an existing procedure name.
        sSQL = "IF EXISTS(SELECT * FROM sysobjects WHERE  (xtype = 'P') AND (name = N'spSaveDepoStokKartSiparis')) DROP PROCEDURE spSaveDepoStokKartSiparis"
        cmdDB.CommandText = sSQL
        cmdDB.ExecuteNonQuery()

        ' Set before CREATE for the same reason as in the other installer: the procedure keeps the
        ' settings active at creation.
        cmdDB.CommandText = "SET QUOTED_IDENTIFIER OFF"
        cmdDB.ExecuteNonQuery()

        cmdDB.CommandText = "SET ANSI_NULLS OFF"
        cmdDB.ExecuteNonQuery()

        sSQL = "CREATE PROCEDURE dbo.spSaveDepoStokKartSiparis" & vbNewLine
        sSQL = sSQL & "@mBakiye As FLOAT, " & vbNewLine
        sSQL = sSQL & "@sStkKod As VARCHAR(40),  " & vbNewLine
        sSQL = sSQL & "@sDepoKod as VARCHAR(40), " & vbNewLine
        sSQL = sSQL & "@bAlisSatis AS INT, " & vbNewLine
        sSQL = sSQL & "@bAcmaKapama as INT " & vbNewLine
        sSQL = sSQL & "AS " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "DECLARE @ROWCOUNT as INT " & vbNewLine
        ' Creates the pair's row when it is missing, so the later read finds it.
        sSQL = sSQL & "SELECT @ROWCOUNT = COUNT(*) FROM [DEPSTKKART] WHERE [DEPSTKSTKKOD]=@sStkKod AND [DEPSTKDEPOKOD]=@sDepoKod " & vbNewLine
        sSQL = sSQL & "IF @ROWCOUNT = 0 " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "INSERT INTO DEPSTKKART(DEPSTKSTKKOD,DEPSTKDEPOKOD) VALUES (@sStkKod,@sDepoKod) " & vbNewLine
        sSQL = sSQL & "END " & vbNewLine
        sSQL = sSQL & "DECLARE @mRezerveBakiyeYeni As  FLOAT " & vbNewLine
        sSQL = sSQL & "DECLARE @mRezerveBakiyeEski As FLOAT " & vbNewLine
        sSQL = sSQL & "DECLARE @bBulundu As INT " & vbNewLine
        sSQL = sSQL & "SET @bBulundu = 0 " & vbNewLine
        sSQL = sSQL & "DECLARE @DEPSTKREZGIRSIPMIK as FLOAT " & vbNewLine
        sSQL = sSQL & "DECLARE @DEPSTKREZCIKSIPMIK as FLOAT " & vbNewLine
        sSQL = sSQL & "DECLARE @DEPSTKSTKKOD as nVARCHAR(40) " & vbNewLine
        sSQL = sSQL & "DECLARE @DEPSTKDEPOKOD as nVARCHAR(40) " & vbNewLine
        sSQL = sSQL & "SET @ROWCOUNT = 0 " & vbNewLine
        ' Reads both reserve columns with NOLOCK, which does not wait on other transactions' locks
        ' and can see uncommitted values.
        sSQL = sSQL & "SELECT @DEPSTKREZGIRSIPMIK =[DEPSTKREZGIRSIPMIK],@DEPSTKREZCIKSIPMIK=[DEPSTKREZCIKSIPMIK],@DEPSTKSTKKOD=[DEPSTKSTKKOD],@DEPSTKDEPOKOD=[DEPSTKDEPOKOD] FROM DEPSTKKART WITH (NOLOCK) WHERE [DEPSTKSTKKOD] = @sStkKod AND [DEPSTKDEPOKOD] = @sDepoKod " & vbNewLine
        ' Captured immediately, before another statement can reset @@ROWCOUNT.
        sSQL = sSQL & "SELECT @ROWCOUNT = @@ROWCOUNT " & vbNewLine
        sSQL = sSQL & "IF @ROWCOUNT > 0  " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "    SET @bBulundu = 1 " & vbNewLine
        sSQL = sSQL & "END " & vbNewLine
        ' An IF without BEGIN governs only the next statement, which here is the whole IF/ELSE IF
        ' chain below.
        sSQL = sSQL & "IF @bBulundu = 1 " & vbNewLine
        ' @bAlisSatis picks the column (1 for DEPSTKREZGIRSIPMIK, 2 for DEPSTKREZCIKSIPMIK) and
        ' @bAcmaKapama the direction (1 adds @mBakiye, 2 subtracts it). Example: a reserve of 12
        ' with @mBakiye 5 becomes 17 when adding and 7 when subtracting. Any other pair of values
        ' leaves the row unchanged.
        sSQL = sSQL & "    IF (@bAcmaKapama = 2) And (@bAlisSatis = 1) " & vbNewLine
        sSQL = sSQL & "    BEGIN " & vbNewLine
        sSQL = sSQL & "        SET @mRezerveBakiyeEski = @DEPSTKREZGIRSIPMIK " & vbNewLine
        sSQL = sSQL & "        SET @mRezerveBakiyeYeni = @mRezerveBakiyeEski - @mBakiye " & vbNewLine
        sSQL = sSQL & "        UPDATE DEPSTKKART SET DEPSTKREZGIRSIPMIK= @mRezerveBakiyeYeni WHERE DEPSTKSTKKOD = @sStkKod AND DEPSTKDEPOKOD =  @sDepoKod " & vbNewLine
        sSQL = sSQL & "    END " & vbNewLine
        sSQL = sSQL & "    ELSE IF (@bAcmaKapama = 1) And (@bAlisSatis = 1) " & vbNewLine
        sSQL = sSQL & "    BEGIN " & vbNewLine
        sSQL = sSQL & "        SET @mRezerveBakiyeEski = @DEPSTKREZGIRSIPMIK " & vbNewLine
        sSQL = sSQL & "        SET @mRezerveBakiyeYeni = @mRezerveBakiyeEski + @mBakiye " & vbNewLine
        sSQL = sSQL & "        UPDATE DEPSTKKART SET DEPSTKREZGIRSIPMIK= @mRezerveBakiyeYeni WHERE DEPSTKSTKKOD = @sStkKod AND DEPSTKDEPOKOD =  @sDepoKod " & vbNewLine
        sSQL = sSQL & "    END " & vbNewLine
        sSQL = sSQL & "    ELSE IF (@bAcmaKapama = 2) And (@bAlisSatis = 2) " & vbNewLine
        sSQL = sSQL & "    BEGIN " & vbNewLine
        sSQL = sSQL & "        SET @mRezerveBakiyeEski = @DEPSTKREZCIKSIPMIK " & vbNewLine
        sSQL = sSQL & "        SET @mRezerveBakiyeYeni = @mRezerveBakiyeEski - @mBakiye " & vbNewLine
        sSQL = sSQL & "        UPDATE DEPSTKKART SET DEPSTKREZCIKSIPMIK= @mRezerveBakiyeYeni WHERE DEPSTKSTKKOD = @sStkKod AND DEPSTKDEPOKOD =  @sDepoKod " & vbNewLine
        sSQL = sSQL & "    END " & vbNewLine
        sSQL = sSQL & "    ELSE IF (@bAcmaKapama = 1) And (@bAlisSatis = 2) " & vbNewLine
        sSQL = sSQL & "    BEGIN " & vbNewLine
        sSQL = sSQL & "        SET @mRezerveBakiyeEski = @DEPSTKREZCIKSIPMIK " & vbNewLine
        sSQL = sSQL & "        SET @mRezerveBakiyeYeni = @mRezerveBakiyeEski + @mBakiye " & vbNewLine
        sSQL = sSQL & "        UPDATE DEPSTKKART SET DEPSTKREZCIKSIPMIK= @mRezerveBakiyeYeni WHERE DEPSTKSTKKOD = @sStkKod AND DEPSTKDEPOKOD =  @sDepoKod " & vbNewLine
        sSQL = sSQL & "    END " & vbNewLine
        sSQL = sSQL & "END " & vbNewLine
        sSQL = sSQL & " " & vbNewLine



        ' Sent as a batch of its own, as CREATE PROCEDURE requires.
        cmdDB.CommandText = sSQL
        cmdDB.ExecuteNonQuery()

        ' Switches both settings back on for later commands on this session.
        cmdDB.CommandText = "SET QUOTED_IDENTIFIER ON"
        cmdDB.ExecuteNonQuery()

        cmdDB.CommandText = "SET ANSI_NULLS ON"
        cmdDB.ExecuteNonQuery()

        ' The success path disposes the command here because the On Error handler below is
        ' skipped.
        cmdDB.Dispose()

        Return True
' Reached only on error; if the failure came after the settings were switched off, they stay off
' for the session, because the restoring batches are skipped.
Hata_Yakalama:
        MsgBox("HATA(CreateStoredProcedure_spSaveDepoStokKartSiparis): " & Err.Number & " " & Err.Description)
        cmdDB.Dispose()
        Return bDurum
    End Function

End Module
