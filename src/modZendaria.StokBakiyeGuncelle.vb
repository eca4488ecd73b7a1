' Keeps two running tallies. One is a monthly cash-register summary in KASMIZDEGER on the server
' connection dbConn, maintained by a stored procedure whose text is assembled and installed here.
' The other is a set of per-depot stock balances in tbDEPSTKKART on the local SQL Server Compact
' connection dbConnCE. StokBakiyeGuncelle reads one stock/depot balance, shifts it by a quantity
' in the direction set by an entry/exit flag and an apply/reverse flag, and writes it back.
' BeforStokBakiyeGuncelle loads every line of an invoice, waybill or warehouse slip and calls
' StokBakiyeGuncelle in reverse mode for each depot a line touched.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Module modZendaria
    ''' <summary>
    ''' Installs spSaveKasaMiz_Fatura by dropping any existing procedure of that name and then
    ''' creating it from the text built below, so the function can be run again after the text
    ''' changes. There is no Catch: an SQL error propagates to the caller and skips the True
    ''' assignment at the end, while Finally still disposes the command.
    ''' </summary>
    Function CreateStoredProcedure_spSaveKasaMiz_Fatura() As Boolean
        Dim deger As Boolean
        deger = False
        Dim cmd As New SqlCommand
        Try
        cmd.Connection = dbConn
        ' Filtering sysobjects on xtype 'P' matches only stored procedures.
        Dim strSQL As String = "IF EXISTS(SELECT * FROM sysobjects WHERE  (xtype = 'P') AND (name = N'spSaveKasaMiz_Fatura')) DROP PROCEDURE spSaveKasaMiz_Fatura"
        cmd.CommandText = strSQL
        cmd.ExecuteNonQuery()

        ' @KasaKod selects the register's rows and @mGenelToplam is the amount added to the money
        ' row. @bGiris and @bIade choose the debit or credit side, and @bKasaHareket = 0 makes the
        ' procedure do nothing.
        strSQL = "CREATE PROCEDURE [dbo].[spSaveKasaMiz_Fatura] " & vbCrLf
        strSQL = strSQL + "@KasaKod As nvarchar(40)," & vbCrLf
        strSQL = strSQL + "@mGenelToplam as float," & vbCrLf
        strSQL = strSQL + "@bIade As int," & vbCrLf
        strSQL = strSQL + "@bGiris As int," & vbCrLf
        strSQL = strSQL + "@bStkHar As int," & vbCrLf
        strSQL = strSQL + "@bKasaHareket As int" & vbCrLf
        strSQL = strSQL + "AS " & vbCrLf
        strSQL = strSQL + "BEGIN" & vbCrLf
        strSQL = strSQL + "DECLARE @bBulundu As INT " & vbCrLf
        strSQL = strSQL + "DECLARE @raktip As INT" & vbCrLf
        strSQL = strSQL + "DECLARE @borc As FLOAT" & vbCrLf
        strSQL = strSQL + "DECLARE @alacak As FLOAT" & vbCrLf
        strSQL = strSQL + "DECLARE @yil As INT" & vbCrLf
        strSQL = strSQL + "DECLARE @ay As INT" & vbCrLf
        strSQL = strSQL + "DECLARE @dt As DATETIME" & vbCrLf
        strSQL = strSQL + "DECLARE @isltip As INT" & vbCrLf
        ' Returning here leaves KASMIZDEGER untouched: no rows are created or changed.
        strSQL = strSQL + "If @bKasaHareket = 0 BEGIN " & vbCrLf
        strSQL = strSQL + "Return" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "DECLARE @ROWCOUNT as INT " & vbCrLf
        ' All reads and writes are keyed on the year and month of the server clock at call time,
        ' so each register has one set of summary rows per calendar month. For example, a call
        ' made in month 3 touches only rows with KASAY = 3 of that year.
        strSQL = strSQL + "set @dt=GETDATE() " & vbCrLf

        strSQL = strSQL + "DECLARE @KASYIL as INT " & vbCrLf
        strSQL = strSQL + "DECLARE @KASAY as INT " & vbCrLf
        strSQL = strSQL + "DECLARE @KASRAKTIP as INT " & vbCrLf
        strSQL = strSQL + "DECLARE @KASBORC as FLOAT" & vbCrLf
        strSQL = strSQL + "DECLARE @KASALACAK as FLOAT" & vbCrLf
        strSQL = strSQL + "DECLARE @KASISLTIP as INT" & vbCrLf
        ' Each of the three SELECT / IF @@ROWCOUNT blocks makes sure a KASISLTIP = 1 row exists
        ' for this register and month, with KASRAKTIP 1, 2 and 3 respectively. @@ROWCOUNT is
        ' tested right after the SELECT because the next statement would replace it.
        strSQL = strSQL + "SELECT @KASYIL=KASYIL,@KASAY=KASAY,@KASRAKTIP=KASRAKTIP,@KASBORC=KASBORC,@KASALACAK=KASALACAK,@KASISLTIP=KASISLTIP FROM KASMIZDEGER " & vbCrLf
        strSQL = strSQL + "WHERE KASKOD = @KasaKod  AND KASYIL =  year(@dt)  AND KASAY = Month(@dt)  AND KASISLTIP = 1  AND KASRAKTIP = 1" & vbCrLf
        strSQL = strSQL + "IF @@ROWCOUNT = 0" & vbCrLf
        strSQL = strSQL + "BEGIN" & vbCrLf
        ' Only the key columns are set, so KASBORC and KASALACAK start from the table's defaults
        ' and the cursor below adds to whatever those are.
        strSQL = strSQL + "INSERT INTO KASMIZDEGER (KASYIL,KASAY,KASISLTIP,KASKOD,KASRAKTIP) VALUES (year(@dt) ,Month(@dt),1,@KasaKod,1)" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf

        strSQL = strSQL + "SELECT @KASYIL=KASYIL,@KASAY=KASAY,@KASRAKTIP=KASRAKTIP,@KASBORC=KASBORC,@KASALACAK=KASALACAK,@KASISLTIP=KASISLTIP FROM KASMIZDEGER " & vbCrLf
        strSQL = strSQL + "WHERE KASKOD = @KasaKod  AND KASYIL =  year(@dt)  AND KASAY = Month(@dt)  AND KASISLTIP = 1  AND KASRAKTIP = 2" & vbCrLf
        strSQL = strSQL + "IF @@ROWCOUNT = 0" & vbCrLf
        strSQL = strSQL + "BEGIN" & vbCrLf
        strSQL = strSQL + "INSERT INTO KASMIZDEGER (KASYIL,KASAY,KASISLTIP,KASKOD,KASRAKTIP) VALUES (year(@dt) ,Month(@dt),1,@KasaKod,2)" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf

        strSQL = strSQL + "SELECT @KASYIL=KASYIL,@KASAY=KASAY,@KASRAKTIP=KASRAKTIP,@KASBORC=KASBORC,@KASALACAK=KASALACAK,@KASISLTIP=KASISLTIP FROM KASMIZDEGER " & vbCrLf
        strSQL = strSQL + "WHERE KASKOD = @KasaKod  AND KASYIL =  year(@dt)  AND KASAY = Month(@dt)  AND KASISLTIP = 1  AND KASRAKTIP = 3" & vbCrLf
        strSQL = strSQL + "IF @@ROWCOUNT = 0" & vbCrLf
        strSQL = strSQL + "BEGIN" & vbCrLf
        strSQL = strSQL + "INSERT INTO KASMIZDEGER (KASYIL,KASAY,KASISLTIP,KASKOD,KASRAKTIP) VALUES (year(@dt) ,Month(@dt),1,@KasaKod,3)" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf

        ' @bBulundu picks one of two branches. At 1, the cursor adds to the existing monthly rows;
        ' at 0, fresh rows are inserted holding only this call's amounts.
        strSQL = strSQL + "set @bBulundu = 0" & vbCrLf
        strSQL = strSQL + "IF @@ROWCOUNT > 0  " & vbCrLf
        strSQL = strSQL + "BEGIN" & vbCrLf
        strSQL = strSQL + "SET @bBulundu = 1 " & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "---BULUNDU=1" & vbCrLf
        strSQL = strSQL + "if @bBulundu = 1" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "---------------------------------------" & vbCrLf
        ' The loop visits only rows with KASISLTIP = 1 for the current register and month.
        strSQL = strSQL + "DECLARE CUR_KASMIZDEGER CURSOR FOR  " & vbCrLf
        strSQL = strSQL + "SELECT KASYIL,KASAY,KASRAKTIP,KASBORC,KASALACAK,KASISLTIP FROM KASMIZDEGER " & vbCrLf
        strSQL = strSQL + "WHERE KASKOD = @KasaKod  AND KASYIL =  year(@dt)  AND KASAY = Month(@dt)  AND KASISLTIP = 1 " & vbCrLf
        strSQL = strSQL + "OPEN CUR_KASMIZDEGER " & vbCrLf
        ' Each fetched row's current debit and credit are loaded into @borc and @alacak, adjusted
        ' by the direction flags, and written back by an UPDATE keyed on that row's own year,
        ' month, KASRAKTIP and KASISLTIP.
        strSQL = strSQL + "FETCH CUR_KASMIZDEGER INTO @yil , @ay , @raktip , @borc , @alacak , @isltip " & vbCrLf
        strSQL = strSQL + "WHILE (@@FETCH_STATUS = 0)" & vbCrLf
        strSQL = strSQL + "BEGIN" & vbCrLf
        ' With @bGiris = 2 the amount goes to the debit side, and @bIade is not consulted in this
        ' branch. KASRAKTIP 1 rows accumulate money rounded to 2 decimals, while KASRAKTIP 3 rows
        ' count calls, one per call. Example: for @mGenelToplam = 20.5, a KASRAKTIP 1 row with
        ' KASBORC 100 becomes 120.5, and a KASRAKTIP 3 row with KASBORC 4 becomes 5.
        strSQL = strSQL + "If (@bGiris = 2) And (@bKasaHareket= 1)   --'Satış, Alış İade" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "--------" & vbCrLf
        strSQL = strSQL + "If (@raktip = 1) And (@isltip = 1) " & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "set @borc = Round(@borc + @mGenelToplam, 2)" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "if (@raktip = 3) And (@isltip = 1) " & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "set @borc = @borc + 1   " & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "--------                    " & vbCrLf
        strSQL = strSQL + "If (@raktip = 1) And (@isltip = 2)" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "set @alacak = Round(@alacak + @mGenelToplam, 2)" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "If (@raktip = 3) And (@isltip = 2)" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "set @alacak = @alacak + 1" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "--------                    " & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        ' Mirror of the block above for @bGiris = 1: the same amount and count go to KASALACAK
        ' instead. Example: for a total of 20.5, KASALACAK values of 30 on the money row and 2 on
        ' the count row become 50.5 and 3.
        strSQL = strSQL + "If (@bGiris = 1) And (@bKasaHareket = 1)     --'Satış İade,Alış" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "--------          " & vbCrLf
        strSQL = strSQL + "If (@raktip = 1) And (@isltip = 1)" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "set @alacak = Round(@alacak + @mGenelToplam, 2)" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "If (@raktip = 3) And (@isltip = 1)" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "set @alacak = @alacak + 1" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "--------                    " & vbCrLf
        strSQL = strSQL + "If (@raktip = 1) And (@isltip = 2)" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "set @borc = Round(@borc + @mGenelToplam, 2)" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "If (@raktip = 3) And (@isltip = 2)" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "set @borc = @borc + 1" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "--------                    " & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "-----------------" & vbCrLf
        ' Only KASRAKTIP 1 and 3 have UPDATE branches, so a fetched KASRAKTIP 2 row keeps its
        ' stored values. The WHERE clause repeats the full key instead of using WHERE CURRENT OF,
        ' so every row sharing that key receives the same values.
        strSQL = strSQL + "If (@raktip = 1) And (@isltip = 1) --'Tutar" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "UPDATE KASMIZDEGER SET KASBORC =  @borc , KASALACAK =  @alacak WHERE KASYIL = @yil  AND KASAY = @ay  AND KASRAKTIP = 1 AND KASISLTIP = 1 AND KASKOD = @KasaKod   --'1 Fatura" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "If (@raktip = 3) And (@isltip = 1) --'hareket" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "UPDATE KASMIZDEGER SET KASBORC =  @borc , KASALACAK =  @alacak WHERE KASYIL = @yil  AND KASAY = @ay  AND KASRAKTIP = 3 AND KASISLTIP = 1 AND KASKOD = @KasaKod   --'1 Fatura" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "--------                    " & vbCrLf
        strSQL = strSQL + "If (@raktip = 1) And (@isltip = 2) --'Tutar" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "UPDATE KASMIZDEGER SET KASBORC =  @borc , KASALACAK =  @alacak WHERE KASYIL = @yil  AND KASAY = @ay  AND KASRAKTIP = 1 AND KASISLTIP = 2 AND KASKOD = @KasaKod   --' 2 Nakit" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "If (@raktip = 3) And (@isltip = 2) --'hareket" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "UPDATE KASMIZDEGER SET KASBORC =  @borc , KASALACAK =  @alacak WHERE KASYIL = @yil  AND KASAY = @ay  AND KASRAKTIP = 3 AND KASISLTIP = 2 AND KASKOD = @KasaKod   --' 2 Nakit" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "--------                    " & vbCrLf
        ' This fetch advances the cursor, and @@FETCH_STATUS turns nonzero after the last row,
        ' which ends the loop. Closing and deallocating the cursor afterwards frees its name for
        ' the next call in the same session.
        strSQL = strSQL + "FETCH CUR_KASMIZDEGER INTO  @yil , @ay , @raktip , @borc , @alacak , @isltip " & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "CLOSE CUR_KASMIZDEGER " & vbCrLf
        strSQL = strSQL + "DEALLOCATE CUR_KASMIZDEGER " & vbCrLf
        strSQL = strSQL + "---------------------------------------" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "---BULUNDU=1" & vbCrLf
        strSQL = strSQL + "---BULUNDU=0" & vbCrLf
        ' Builds two KASISLTIP = 1 rows: a KASRAKTIP 1 row holding the total and a KASRAKTIP 3 row
        ' holding a count of 1. The @bGiris/@bIade pair chooses the side: (2,0) and (2,1) go to
        ' KASBORC, (1,0) and (1,1) go to KASALACAK, and any other pair leaves both at 0.
        strSQL = strSQL + "if @bBulundu = 0" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "-- '''''''''''''''''''TL İNSERT'''''''''''''''''''''''''" & vbCrLf
        ' Both sides are zeroed first so the side not chosen is stored as 0 rather than as a value
        ' left over from the cursor variables.
        strSQL = strSQL + "set @alacak = 0 " & vbCrLf
        strSQL = strSQL + "set @borc = 0" & vbCrLf
        strSQL = strSQL + "If (@bGiris = 2) And (@bIade = 0) And (@bKasaHareket = 1)  --'Satış" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "set @borc = @mGenelToplam" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "If (@bGiris = 1) And (@bIade = 1) And (@bKasaHareket = 1)  --'Satış İade" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "set @alacak = @mGenelToplam" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "If (@bGiris = 1) And (@bIade = 0) And (@bKasaHareket = 1)  --'Alış" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "set @alacak = @mGenelToplam" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "If (@bGiris = 2) And (@bIade = 1) And (@bKasaHareket = 1)  --'Alış İade" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "set @borc = @mGenelToplam" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf

        strSQL = strSQL + "INSERT INTO KASMIZDEGER (KASKOD,KASYIL,KASAY,KASRAKTIP,KASALACAK,KASBORC,KASISLTIP) " & vbCrLf
        strSQL = strSQL + "VALUES (@KasaKod , Year(@dt) , Month(@dt) ,1, @alacak , @borc,1)   --' Fatura" & vbCrLf

        strSQL = strSQL + "--''''''''''''''''''''''''HAREKET İNSERT '''''''''''''''''''''" & vbCrLf
        ' A second reset is needed because one side still holds the total from the money row, and
        ' the count row must carry only 1 or 0. Example: a sale of 75 stores KASBORC 75 on
        ' KASRAKTIP 1 and KASBORC 1 on KASRAKTIP 3.
        strSQL = strSQL + "set @alacak = 0 " & vbCrLf
        strSQL = strSQL + "set @borc = 0" & vbCrLf
        strSQL = strSQL + "If (@bGiris = 2) And (@bIade = 0) And (@bKasaHareket = 1)  --'Satış" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "set @borc = 1" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "If (@bGiris = 1) And (@bIade = 1) And (@bKasaHareket = 1)  --'Satış İade" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "set @alacak = 1" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "If (@bGiris = 1) And (@bIade = 0) And (@bKasaHareket = 1)  --'Alış" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "set @alacak = 1" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "If (@bGiris = 2) And (@bIade = 1) And (@bKasaHareket = 1)  --'Alış İade" & vbCrLf
        strSQL = strSQL + "begin" & vbCrLf
        strSQL = strSQL + "set @borc = 1" & vbCrLf
        strSQL = strSQL + "End" & vbCrLf


        strSQL = strSQL + "INSERT INTO KASMIZDEGER (KASKOD,KASYIL,KASAY,KASRAKTIP,KASALACAK,KASBORC,KASISLTIP) " & vbCrLf
        strSQL = strSQL + "VALUES (@KasaKod , Year(@dt) , Month(@dt) ,3, @alacak , @borc,1)   --' Fatura" & vbCrLf

        strSQL = strSQL + "End" & vbCrLf
        strSQL = strSQL + "---BULUNDU=0" & vbCrLf

        strSQL = strSQL + "End" & vbCrLf


        ' The whole procedure goes as a single batch, because CREATE PROCEDURE must be alone in
        ' its batch. That is also why the DROP ran as a separate command.
        cmd.CommandText = strSQL
        cmd.ExecuteNonQuery()
        Finally
            cmd.Dispose()
        End Try

        deger = True
        CreateStoredProcedure_spSaveKasaMiz_Fatura = deger
    End Function
    ''' <summary>
    ''' Reads the balance of one stock item in one depot, shifts it by DEPSTKBAKIYE units and writes
    ''' it back, updating the row if it was found and inserting one otherwise. GCFLAG (entry or
    ''' exit) and bInsert (True applies a movement, False reverses one) together decide the sign.
    ''' Errors in both steps are caught and dropped, so the caller gets no sign of failure.
    ''' </summary>
    Function StokBakiyeGuncelle(ByVal DEPSTKDEPOKOD As String, ByVal DEPSTKSTKKOD As String, ByVal GCFLAG As Integer, ByVal DEPSTKBAKIYE As Double, ByRef bInsert As Boolean)
        Dim mDEPSTKBAKIYE As Double
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim blnRecordExist As Boolean = False
        Dim cmd As New SqlServerCe.SqlCeCommand
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT DEPSTKBAKIYE FROM tbDEPSTKKART WHERE DEPSTKSTKKOD = @DEPSTKSTKKOD AND DEPSTKDEPOKOD = @DEPSTKDEPOKOD"
        ' Keys that are Nothing are replaced by empty strings so each parameter always carries a
        ' value.
        cmd.Parameters.AddWithValue("@DEPSTKSTKKOD", If(DEPSTKSTKKOD, ""))
        cmd.Parameters.AddWithValue("@DEPSTKDEPOKOD", If(DEPSTKDEPOKOD, ""))
        Try
            dr = cmd.ExecuteReader
            If dr.Read Then
                ' A NULL balance counts as 0. When no row matches, mDEPSTKBAKIYE keeps its Double
                ' default of 0 and blnRecordExist stays False, which later selects the INSERT.
                mDEPSTKBAKIYE = IfDBNull(dr.Item("DEPSTKBAKIYE"), 0)
                blnRecordExist = True
            End If
        Catch ex As Exception
        Finally
            ' dr is tested for Nothing because ExecuteReader may throw before assigning it. In
            ' that case the balance is taken as 0 and the record as missing, so the write below
            ' attempts an INSERT.
            If Not dr Is Nothing Then
                dr.Close()
                dr.Dispose()
            End If
            cmd.Dispose()
        End Try
        ' An applied entry or a reversed exit adds the quantity, while a reversed entry or an
        ' applied exit subtracts it. Example: stored 10, quantity 3, bInsert False gives 7 for
        ' Giris and 13 for Cikis. A GCFLAG that is neither value leaves the balance as read, and
        ' it is still written back.
        If GCFLAG = typGirisCikisFlag.Giris Then
            If bInsert Then
                mDEPSTKBAKIYE = mDEPSTKBAKIYE + DEPSTKBAKIYE
            Else
                mDEPSTKBAKIYE = mDEPSTKBAKIYE - DEPSTKBAKIYE
            End If

        ElseIf GCFLAG = typGirisCikisFlag.Cikis Then
            If bInsert Then
                mDEPSTKBAKIYE = mDEPSTKBAKIYE - DEPSTKBAKIYE
            Else
                mDEPSTKBAKIYE = mDEPSTKBAKIYE + DEPSTKBAKIYE
            End If
        End If
        Try
            ' A fresh command is needed because the first one was disposed in the Finally above.
            cmd = New SqlServerCe.SqlCeCommand
            cmd.Connection = dbConnCE
            If blnRecordExist Then
                ' The new balance is embedded in the SQL text through CommaToPoint, while the two
                ' keys stay parameterised. The parameters are added after the text is chosen
                ' because both statements use the same names.
                cmd.CommandText = "UPDATE tbDEPSTKKART SET DEPSTKBAKIYE = " & CommaToPoint(mDEPSTKBAKIYE) & " WHERE (DEPSTKSTKKOD = @DEPSTKSTKKOD AND DEPSTKDEPOKOD = @DEPSTKDEPOKOD)"
            Else
                cmd.CommandText = "INSERT INTO tbDEPSTKKART (DEPSTKSTKKOD,DEPSTKDEPOKOD,DEPSTKBAKIYE) VALUES(@DEPSTKSTKKOD,@DEPSTKDEPOKOD," & CommaToPoint(mDEPSTKBAKIYE) & ")"
            End If
            cmd.Parameters.AddWithValue("@DEPSTKSTKKOD", If(DEPSTKSTKKOD, ""))
            cmd.Parameters.AddWithValue("@DEPSTKDEPOKOD", If(DEPSTKDEPOKOD, ""))
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        Finally
            cmd.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Reads every line of the document with FISREFNO from the line table that pFisTipi selects,
    ''' then reverses each line's quantity through StokBakiyeGuncelle with bInsert False. All lines
    ''' are buffered and the reader closed before any update runs on dbConnCE. Any runtime error
    ''' jumps to Err, which shows a message box instead of raising.
    ''' </summary>
    Function BeforStokBakiyeGuncelle(ByVal FISREFNO As Long, ByVal pFisTipi As FisTipi) 'FisTipi(Fatura,Irsaliye, AmbarFis)
        On Error GoTo Err

        Dim i As Long
        Dim DEPSTKDEPOKOD As String
        Dim DEPSTKSTKKOD As String
        Dim GCFLAG As Integer
        Dim cmd As New SqlServerCe.SqlCeCommand, dr As SqlServerCe.SqlCeDataReader
        Dim DEPOSTOKMIKTARList As New ArrayList
        Dim DEPOSTOKMIKTAR As New DEPOSTOKMIKTAR, recordexist As New Boolean, DEPOKODKAYNAK As String, DEPOKODHEDEF As String
        Dim mSTOKMIKTAR As Double, GCFLAG_s As Integer

        cmd.Connection = dbConnCE

        ' Each query aliases its columns to the same five names so the loop reads all three
        ' document kinds alike. Invoices and waybills have no target depot, so DEPOKODHEDEF is an
        ' empty string for them. If pFisTipi matches none of the three, CommandText stays empty,
        ' ExecuteReader fails and control goes to Err.
        If pFisTipi = FisTipi.Fatura Then
            ' FISREFNO is a Long, so only digits are concatenated into the query.
            cmd.CommandText = "SELECT FATHARMIKTAR as STOKMIKTAR, FATHARSTKKOD as STOKKOD, FATHARDEPOKOD as DEPOKODKAYNAK,'' as DEPOKODHEDEF, FATHARGCFLAG as GCFLAG FROM tbFATHAR WHERE 1=1 AND FATHARREFNO = " & FISREFNO & ""
        ElseIf pFisTipi = FisTipi.Irsaliye Then
            cmd.CommandText = "SELECT     IRSHARMIKTAR as STOKMIKTAR,IRSHARSTKKOD as STOKKOD,IRSHARDEPOKOD as DEPOKODKAYNAK,'' as DEPOKODHEDEF,IRSHARGCFLAG as GCFLAG FROM         tbIRSHAR WHERE 1 = 1 AND IRSHARREFNO = " & FISREFNO & ""
        ElseIf pFisTipi = FisTipi.AmbarFis Then
            cmd.CommandText = "SELECT     STKHARMIKTAR as STOKMIKTAR,STKHARSTKKOD as STOKKOD,STKHARANADEPO as DEPOKODKAYNAK,STKHARKARDEPO as DEPOKODHEDEF,STKHARGCFLAG as GCFLAG FROM         tbSTKHAR WHERE 1 = 1 AND STKHARREFNO = " & FISREFNO & ""
        End If
        dr = cmd.ExecuteReader

        While dr.Read
            DEPOSTOKMIKTAR.STOKMIKTAR = IfDBNull(dr.Item("STOKMIKTAR"), 0)
            DEPOSTOKMIKTAR.STOKKOD = IfDBNull(dr.Item("STOKKOD"), "")
            DEPOSTOKMIKTAR.DEPOKODKAYNAK = IfDBNull(dr.Item("DEPOKODKAYNAK"), "")
            DEPOSTOKMIKTAR.DEPOKODHEDEF = IfDBNull(dr.Item("DEPOKODHEDEF"), "")
            DEPOSTOKMIKTAR.GCFLAG = IfDBNull(dr.Item("GCFLAG"), 0)
            ' recordexist turns True on the first row, so the updates run only when the document
            ' has at least one line.
            DEPOSTOKMIKTARList.Add(DEPOSTOKMIKTAR)
            recordexist = True
        End While

        dr.Close()
        dr.Dispose()
        cmd.Dispose()

        If recordexist Then
            For i = 0 To DEPOSTOKMIKTARList.Count - 1

                DEPOSTOKMIKTAR = DEPOSTOKMIKTARList.Item(i)
                ' A line whose target depot is set and differs from its source is a transfer and
                ' is reversed on both depots. Every other line, including one whose target equals
                ' its source, is reversed on the source depot only.
                If (Not (DEPOSTOKMIKTAR.DEPOKODKAYNAK = DEPOSTOKMIKTAR.DEPOKODHEDEF)) And (Not (DEPOSTOKMIKTAR.DEPOKODHEDEF = "")) Then
                    StokBakiyeGuncelle(DEPOSTOKMIKTAR.DEPOKODKAYNAK, DEPOSTOKMIKTAR.STOKKOD, DEPOSTOKMIKTAR.GCFLAG, DEPOSTOKMIKTAR.STOKMIKTAR, False)
                    ' The target depot gets the opposite flag to the source. Example: a transfer
                    ' of 5 from depot A into depot B with GCFLAG Cikis is reversed as Cikis on A
                    ' (balance +5) and Giris on B (balance −5).
                    If DEPOSTOKMIKTAR.GCFLAG = typGirisCikisFlag.Giris Then
                        GCFLAG_s = typGirisCikisFlag.Cikis
                    ElseIf DEPOSTOKMIKTAR.GCFLAG = typGirisCikisFlag.Cikis Then
                        GCFLAG_s = typGirisCikisFlag.Giris
                    End If
                    StokBakiyeGuncelle(DEPOSTOKMIKTAR.DEPOKODHEDEF, DEPOSTOKMIKTAR.STOKKOD, GCFLAG_s, DEPOSTOKMIKTAR.STOKMIKTAR, False)
                Else
                    StokBakiyeGuncelle(DEPOSTOKMIKTAR.DEPOKODKAYNAK, DEPOSTOKMIKTAR.STOKKOD, DEPOSTOKMIKTAR.GCFLAG, DEPOSTOKMIKTAR.STOKMIKTAR, False)
                End If
            Next
        End If

        Exit Function
Err:
        ' dr is Nothing if the failure came before ExecuteReader returned; otherwise it may still
        ' be open and is closed here.
        If Not dr Is Nothing Then
            dr.Close()
        End If

        ' The error is reported only to the user. Balances already reversed for earlier lines stay
        ' changed, because nothing rolls them back.
        MsgBox("HATA(BeforStokBakiyeGuncelle): " & Err.Number & " " & Err.Description)
    End Function
End Module
