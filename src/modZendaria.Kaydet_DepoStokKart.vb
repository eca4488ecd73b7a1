' Posts a saved document line's effects into running balance tables on the shared connection
' dbConn. Kaydet_CariMiz_Fatura adds an invoice total to a customer's month rows in CARMIZDEGER.
' The three Kaydet_DepoStokKart functions adjust a stock-and-warehouse card in DEPSTKKART for
' invoices, waybills and stock slips. Each function first loads its fiche-type record by FTNO and
' turns flags equal to exactly 1 into Booleans. It leaves at once when the relevant flag is off;
' otherwise it reads the existing row, then runs an UPDATE when a row was found or an INSERT when
' none was. None assigns a return value, so each returns Nothing, and errors end in a message box
' rather than reaching the caller.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Collections

Partial Module modZendaria
	
    ''' <summary>
    ''' Keys on the customer code plus the year and month of Now, not of the invoice, and reads only
    ''' CARISLTIP 1 rows. CARRAKTIP 1 rows hold money amounts and CARRAKTIP 3 rows hold a
    ''' per-invoice count. When no row exists for the month, a pair of rows (types 1 and 3) is
    ''' inserted.
    ''' </summary>
    Private Function Kaydet_CariMiz_Fatura(ByVal FTNO As Long, ByVal sCariKod As String, ByVal mGenelToplam As Double) As Object
        ' Any failure, SQL errors included, jumps to hata_Renamed, so the caller never sees an
        ' exception and statements already executed stay applied.
        On Error GoTo hata_Renamed

        Dim tCmd1 As New SqlCommand
        Dim tCmd2 As New SqlCommand
        Dim iCmd1 As New SqlCommand
        Dim uCmd1 As New SqlCommand
        Dim uCmd2 As New SqlCommand
        Dim iCmd2 As New SqlCommand
        Dim iCmd3 As New SqlCommand

        Dim dr As SqlClient.SqlDataReader
        Dim CariMizDegerArray As ArrayList

        Dim mBorc As Double, mAlacak As Double
        Dim mAy As Integer, mYil As Integer, mRakTip As Integer
        Dim mIsltip As Integer
        Dim kayitVar As Boolean, mIadefis As Boolean, mGirisfis As Boolean, stokFis As Boolean, CariFis As Boolean
        Dim fatFta As clsFATGENFISTIP
        Dim TarihMiz As Date
        Dim ix As Integer
        Dim CariMiz As clsCarMiz

        CariMizDegerArray = New ArrayList()
        CariMiz = New clsCarMiz()
        mIadefis = False
        mGirisfis = False
        stokFis = False
        CariFis = False
        fatFta = New clsFATGENFISTIP(True)
        fatFta.FATGENFTNO = FTNO
        ' Select_Local fills fatFta's flag fields for FTNO; below, a flag counts only when it
        ' equals exactly 1, so 0, 2 or any other value reads as False.
        fatFta.Select_Local()
        With fatFta
            If .FATGENFTIADE = 1 Then
                mIadefis = True
            End If
            If .FATGENFTTIP = 1 Then
                mGirisfis = True
            End If
            If .FATGENFTSTK = 1 Then
                stokFis = True
            End If
            If .FATGENFTCAR = 1 Then
                CariFis = True
            End If
        End With

        ' Nothing is written for fiche types whose FATGENFTCAR is not 1.
        If CariFis = False Then Exit Function

        ' Now is read once, so the SELECT and both INSERTs agree on year and month even when a
        ' call runs across a month boundary.
        TarihMiz = Now
        iCmd1.Connection = dbConn
        ' Year and month are joined into the SQL text as integers; only the customer code goes in
        ' as a parameter.
        iCmd1.CommandText = "SELECT * FROM CARMIZDEGER WHERE CARKOD = @CARKOD AND CARYIL = " & TarihMiz.Year & " AND CARAY = " & TarihMiz.Month & " AND CARISLTIP = 1 "
        iCmd1.Parameters.AddWithValue("@CARKOD", If(sCariKod, ""))
        dr = iCmd1.ExecuteReader()
        ' The reader is drained into clsCarMiz objects and closed before any UPDATE runs, because
        ' a SqlConnection without MARS cannot execute another command while a reader is open.
        While dr.Read
            mYil = CInt(dr("CARYIL"))
            mAy = CInt(dr("CARAY"))
            mRakTip = CInt(dr("CARRAKTIP"))
            mBorc = CDbl(dr("CARBORC"))
            mAlacak = CDbl(dr("CARALACAK"))
            mIsltip = CInt(dr("CARISLTIP"))
            CariMiz = New clsCarMiz()
            CariMiz.ay = mAy
            CariMiz.yil = mYil
            CariMiz.borc = mBorc
            CariMiz.alacak = mAlacak
            CariMiz.isltip = mIsltip
            CariMiz.raktip = mRakTip
            CariMizDegerArray.Add(CariMiz)

        End While
        dr.Close()

        ' A non-empty list means this customer already has rows for the month, so they are
        ' updated; otherwise the Else branch creates them.
        If CariMizDegerArray.Count > 0 Then

            ' The parameter is added once and uCmd1 is reused for every row; only CommandText
            ' changes inside the loop.
            uCmd1.Parameters.AddWithValue("@CARKOD", If(sCariKod, ""))
            For ix = 0 To CariMizDegerArray.Count - 1
                CariMiz = CType(CariMizDegerArray.Item(ix), clsCarMiz)
                mYil = CariMiz.yil
                mAy = CariMiz.ay
                mIsltip = CariMiz.isltip
                mAlacak = CariMiz.alacak
                mBorc = CariMiz.borc
                mRakTip = CariMiz.raktip

                ' The return flag does not change the side here. A fiche with mGirisfis False goes
                ' to CARBORC and one with mGirisfis True goes to CARALACAK, which matches what the
                ' insert branch produces.
                If mGirisfis = False And CariFis = True Then

                    ' Example: a CARBORC of 150.25 plus a total of 99.999 gives 250.249, which
                    ' Round stores as 250.25.
                    If mRakTip = 1 And mIsltip = 1 Then
                        mBorc = System.Math.Round(mBorc + mGenelToplam, 2)

                    ElseIf mRakTip = 3 And mIsltip = 1 Then
                        ' Type-3 rows count invoices rather than sum money, so each invoice adds
                        ' 1, taking 4 to 5.
                        mBorc = mBorc + 1
                    End If

                    If mRakTip = 1 And mIsltip = 2 Then
                        mAlacak = System.Math.Round(mAlacak + mGenelToplam, 2)

                    ElseIf mRakTip = 3 And mIsltip = 2 Then
                        mAlacak = mAlacak + 1
                    End If

                ElseIf mGirisfis = True And CariFis = True Then

                    ' For entry fiches the same amounts and counts go to CARALACAK instead of
                    ' CARBORC.
                    If mRakTip = 1 And mIsltip = 1 Then
                        mAlacak = System.Math.Round(mAlacak + mGenelToplam, 2)

                    ElseIf mRakTip = 3 And mIsltip = 1 Then
                        mAlacak = mAlacak + 1
                    End If

                    If mRakTip = 1 And mIsltip = 2 Then
                        mBorc = System.Math.Round(mBorc + mGenelToplam, 2)

                    ElseIf mRakTip = 3 And mIsltip = 2 Then
                        mBorc = CariMiz.borc + 1
                    End If
                End If
                uCmd1.Connection = dbConn

                ' The WHERE clause repeats the year, month, CARRAKTIP and CARISLTIP read from the
                ' buffered row, so each UPDATE writes back to the row its values were computed
                ' from.
                If mRakTip = 1 And mIsltip = 1 Then
                    kayitVar = True
                    ' Amounts go through CommaToPoint before they are joined into the statement
                    ' text.
                    uCmd1.CommandText = "UPDATE CARMIZDEGER SET CARBORC = " & CommaToPoint(mBorc) & ", CARALACAK = " & CommaToPoint(mAlacak) & " WHERE CARYIL = " & mYil & " AND CARAY = " & mAy & " AND CARRAKTIP = 1 AND CARISLTIP = 1 AND CARKOD = @CARKOD"
                ElseIf mRakTip = 3 And mIsltip = 1 Then
                    uCmd1.CommandText = "UPDATE CARMIZDEGER SET CARBORC = " & CommaToPoint(mBorc) & ", CARALACAK = " & CommaToPoint(mAlacak) & " WHERE CARYIL = " & mYil & " AND CARAY = " & mAy & " AND CARRAKTIP = 3 AND CARISLTIP = 1 AND CARKOD = @CARKOD"
                    kayitVar = True
                End If

                If mRakTip = 1 And mIsltip = 2 Then
                    kayitVar = True
                    uCmd1.CommandText = "UPDATE CARMIZDEGER SET CARBORC = " & CommaToPoint(mBorc) & ", CARALACAK = " & CommaToPoint(mAlacak) & " WHERE CARYIL = " & mYil & " AND CARAY = " & mAy & " AND CARRAKTIP = 1 AND CARISLTIP = 2 AND CARKOD = @CARKOD"
                ElseIf mRakTip = 3 And mIsltip = 2 Then
                    uCmd1.CommandText = "UPDATE CARMIZDEGER SET CARBORC = " & CommaToPoint(mBorc) & ", CARALACAK = " & CommaToPoint(mAlacak) & " WHERE CARYIL = " & mYil & " AND CARAY = " & mAy & " AND CARRAKTIP = 3 AND CARISLTIP = 2 AND CARKOD = @CARKOD"
                    kayitVar = True
                End If
                ' Runs once per buffered row, so a month with both a type-1 and a type-3 row
                ' issues two UPDATEs.
                uCmd1.ExecuteNonQuery()
            Next
        Else
            ' Both amounts start at zero so that only one side of the new row carries the total.
            ' Example: a non-entry invoice of 500 inserts CARALACAK 0 and CARBORC 500.
            mAlacak = 0
            mBorc = 0
            If mGirisfis = False And mIadefis = False And CariFis = True Then
                mBorc = mGenelToplam

            ElseIf mGirisfis = True And mIadefis = True And CariFis = True Then
                mAlacak = mGenelToplam

            ElseIf mGirisfis = True And mIadefis = False And CariFis = True Then
                mAlacak = mGenelToplam

            ElseIf mGirisfis = False And mIadefis = True And CariFis = True Then
                mBorc = mGenelToplam

            End If

            uCmd2.Connection = dbConn
            ' The row is written with CARRAKTIP 1 and CARISLTIP 1, the keys the SELECT filters on,
            ' so the next invoice for this customer in the same month takes the update path.
            uCmd2.CommandText = "INSERT INTO CARMIZDEGER (CARKOD,CARYIL,CARAY,CARRAKTIP,CARALACAK,CARBORC,CARISLTIP) VALUES (@CARKOD," & TarihMiz.Year & "," & TarihMiz.Month & ",1," & CommaToPoint(mAlacak) & "," & CommaToPoint(mBorc) & ",1)"
            uCmd2.Parameters.AddWithValue("@CARKOD", If(sCariKod, ""))
            uCmd2.ExecuteNonQuery()

            ' The amounts are reset so that the count row does not inherit the money total.
            mAlacak = 0
            mBorc = 0

            If mGirisfis = False And mIadefis = False And CariFis = True Then
                mBorc = 1
            ElseIf mGirisfis = True And mIadefis = True And CariFis = True Then
                mAlacak = 1
            ElseIf mGirisfis = True And mIadefis = False And CariFis = True Then
                mAlacak = 1
            ElseIf mGirisfis = False And mIadefis = True And CariFis = True Then
                mBorc = 1
            End If

            iCmd3.Connection = dbConn
            ' The companion CARRAKTIP 3 row starts its count at 1, on the same side as the amount
            ' in the type-1 row.
            iCmd3.CommandText = "INSERT INTO CARMIZDEGER (CARKOD,CARYIL,CARAY,CARRAKTIP,CARALACAK,CARBORC,CARISLTIP) VALUES (@CARKOD," & Year(TarihMiz) & "," & Month(TarihMiz) & ",3," & CommaToPoint(mAlacak) & "," & CommaToPoint(mBorc) & ",1)"
            iCmd3.Parameters.AddWithValue("@CARKOD", If(sCariKod, ""))
            iCmd3.ExecuteNonQuery()
        End If


        Exit Function

hata_Renamed:
        ' Closes the reader if the failure came while it was open, which leaves dbConn usable for
        ' later commands, then shows the error number and description.
        If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
        MsgBox("Kaydet_CariMiz_Fatura: Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Applies one invoice line to the card for sStkKod in sDepoKod, keeping the quantity balance
    ''' in DEPSTKBAKIYE and the weighted average cost in DEPSTKYAOFIYAT. Only FATGENFTSTK decides
    ''' whether it runs; FATGENFTCAR is read but plays no part in the stock posting.
    ''' </summary>
    Private Function Kaydet_DepoStokKart_Fatura(ByVal FTNO As Long, ByVal mStkMiktar As Double, ByVal mStkFiyat As Double, ByVal sStkKod As String, ByVal sDepoKod As String) As Object

        On Error GoTo hata_Renamed

        Dim i1Cmd1 As New SqlCommand
        Dim u1Cmd2 As New SqlCommand
        Dim i1Cmd2 As New SqlCommand

        Dim mDepMiktar As Double, mDepFiyat As Double, mYeniDepMiktar As Double, mYeniDepFiyat As Double
        Dim kayitVar As Boolean, mIadefis As Boolean, mGirisfis As Boolean, stokFis As Boolean, CariFis As Boolean
        Dim fatFta As clsFATGENFISTIP
        Dim dr As SqlClient.SqlDataReader

        kayitVar = False
        mIadefis = False
        mGirisfis = False
        stokFis = False
        CariFis = False
        fatFta = New clsFATGENFISTIP(True)
        fatFta.FATGENFTNO = FTNO
        fatFta.Select_Local()
        With fatFta
            If .FATGENFTIADE = 1 Then
                mIadefis = True
            End If
            If .FATGENFTTIP = 1 Then
                mGirisfis = True
            End If
            If .FATGENFTSTK = 1 Then
                stokFis = True
            End If
            If .FATGENFTCAR = 1 Then
                CariFis = True
            End If
        End With

        ' Fiche types that do not move stock leave the card untouched.
        If stokFis = False Then Exit Function

        i1Cmd1.Connection = dbConn
        i1Cmd1.CommandText = "SELECT DEPSTKBAKIYE,DEPSTKSTKKOD,DEPSTKDEPOKOD,DEPSTKYAOFIYAT FROM DEPSTKKART WHERE DEPSTKSTKKOD = @STKKOD AND DEPSTKDEPOKOD = @DEPOKOD"
        i1Cmd1.Parameters.AddWithValue("@STKKOD", If(sStkKod, ""))
        i1Cmd1.Parameters.AddWithValue("@DEPOKOD", If(sDepoKod, ""))
        dr = i1Cmd1.ExecuteReader()
        ' kayitVar becomes True only when a card for this stock and warehouse already exists. If
        ' several rows match, the last one read wins.
        While dr.Read
            ' With Option Strict Off these assignments convert the column values implicitly; a
            ' NULL in either column raises an error and sends control to the handler.
            mDepFiyat = dr("DEPSTKYAOFIYAT")
            mDepMiktar = dr("DEPSTKBAKIYE")
            kayitVar = True
        End While
        dr.Close()

        If kayitVar = True Then
            ' With mGirisfis False the quantity leaves the warehouse and the average cost stays as
            ' it was. The balance may go negative.
            If mGirisfis = False And stokFis = True Then
                mYeniDepMiktar = mDepMiktar - mStkMiktar
                mYeniDepFiyat = mDepFiyat

            ElseIf mGirisfis = True And mIadefis = False And stokFis = True Then
                ' This guard prevents a division by zero and keeps the old cost. Example: a
                ' balance of 10 at 5.00 plus a purchase of 30 at 7.00 gives (50 + 210) / 40 = 6.5
                ' and a new balance of 40. A balance of -10 plus a purchase of 10 hits the guard
                ' instead.
                If mStkMiktar + mDepMiktar <> 0 Then
                    mYeniDepFiyat = ((mDepMiktar * mDepFiyat) + (mStkMiktar * mStkFiyat)) / (mStkMiktar + mDepMiktar)
                Else
                    mYeniDepFiyat = mDepFiyat
                End If
                ' The average is rounded to four decimals before it is stored, so later averages
                ' build on the rounded value.
                mYeniDepFiyat = System.Math.Round(mYeniDepFiyat, 4)
                mYeniDepMiktar = mDepMiktar + mStkMiktar

            ElseIf mGirisfis = True And mIadefis = True And stokFis = True Then
                ' An incoming return adds quantity but keeps the average cost, so returned goods
                ' do not shift it.
                mYeniDepMiktar = mDepMiktar + mStkMiktar
                mYeniDepFiyat = mDepFiyat
            End If

            u1Cmd2.Connection = dbConn
            u1Cmd2.CommandText = "UPDATE DEPSTKKART SET DEPSTKBAKIYE = " & CommaToPoint(mYeniDepMiktar) & ",DEPSTKYAOFIYAT = " & CommaToPoint(mYeniDepFiyat) & " WHERE DEPSTKSTKKOD = @STKKOD AND DEPSTKDEPOKOD = @DEPOKOD "
            u1Cmd2.Parameters.AddWithValue("@STKKOD", If(sStkKod, ""))
            u1Cmd2.Parameters.AddWithValue("@DEPOKOD", If(sDepoKod, ""))
            u1Cmd2.ExecuteNonQuery()

        Else
            ' For a new card, an outgoing line starts the balance negative with cost 0. An
            ' incoming return starts with cost 0, and a purchase starts at the line's price.
            If mGirisfis = False And stokFis = True Then
                mYeniDepMiktar = -mStkMiktar
                mYeniDepFiyat = 0

            ElseIf mGirisfis = True And mIadefis = True And stokFis = True Then
                mYeniDepMiktar = mStkMiktar
                mYeniDepFiyat = 0


            ElseIf mGirisfis = True And mIadefis = False And stokFis = True Then
                mYeniDepMiktar = mStkMiktar
                mYeniDepFiyat = mStkFiyat

            End If
            i1Cmd2.Connection = dbConn
            ' Every new card is inserted with DEPSTKCALFLAG set to 1.
            i1Cmd2.CommandText = "INSERT INTO DEPSTKKART(DEPSTKSTKKOD,DEPSTKDEPOKOD,DEPSTKBAKIYE,DEPSTKCALFLAG,DEPSTKYAOFIYAT) VALUES (@STKKOD,@DEPOKOD, " & CommaToPoint(mYeniDepMiktar) & ",1," & CommaToPoint(mYeniDepFiyat) & " )"
            i1Cmd2.Parameters.AddWithValue("@STKKOD", If(sStkKod, ""))
            i1Cmd2.Parameters.AddWithValue("@DEPOKOD", If(sDepoKod, ""))
            i1Cmd2.ExecuteNonQuery()
        End If


        Exit Function

hata_Renamed:
        If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
        MsgBox("Kaydet_DepoStokKart_Fatura: Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Follows the invoice version but for waybills, which carry five quantities: mStkMiktar1
    ''' through mStkMiktar5 map in order to DEPSTKBAKIYE through DEPSTKBAKIYE5. There is no cari
    ''' flag, and only the first quantity takes part in the average cost.
    ''' </summary>
    Private Function Kaydet_DepoStokKart_Irsaliye(ByVal FTNO As Long, ByVal mStkMiktar1 As Double, ByVal mStkMiktar2 As Double, ByVal mStkMiktar3 As Double, ByVal mStkMiktar4 As Double, ByVal mStkMiktar5 As Double, ByVal mStkFiyat As Double, ByVal sStkKod As String, ByVal sDepoKod As String) As Object

        On Error GoTo hata_Renamed

        Dim i1Cmd1 As New SqlCommand

        Dim mDepMiktar As Double, mDepFiyat As Double, mYeniDepMiktar As Double, mYeniDepFiyat As Double
        Dim mDepMiktar1 As Double, mDepMiktar2 As Double, mDepMiktar3 As Double, mDepMiktar4 As Double
        Dim mYeniDepMiktar1 As Double, mYeniDepMiktar2 As Double, mYeniDepMiktar3 As Double, mYeniDepMiktar4 As Double
        Dim kayitVar As Boolean, mIadeFlag As Boolean, mGirisFlag As Boolean, stokFlag As Boolean
        Dim irsFta As clsIRSGENFISTIP
        Dim dr As SqlClient.SqlDataReader


        kayitVar = False
        mIadeFlag = False
        mGirisFlag = False
        stokFlag = False
        irsFta = New clsIRSGENFISTIP(True)
        irsFta.IRSGENFTNO = FTNO
        irsFta.Select_Local()
        With irsFta
            If .IRSGENFTIADE = 1 Then
                mIadeFlag = True
            End If
            If .IRSGENFTTIP = 1 Then
                mGirisFlag = True
            End If
            If .IRSGENFTSTK = 1 Then
                stokFlag = True
            End If
        End With


        If stokFlag = False Then Exit Function

        ' One SqlCommand serves the SELECT, UPDATE and INSERT. The two parameters added here stay
        ' attached, so later statement texts must keep the @STKKOD and @DEPOKOD names.
        i1Cmd1.Connection = dbConn
        i1Cmd1.CommandText = "SELECT DEPSTKBAKIYE,DEPSTKBAKIYE2,DEPSTKBAKIYE3,DEPSTKBAKIYE4,DEPSTKBAKIYE5,DEPSTKSTKKOD,DEPSTKDEPOKOD,DEPSTKYAOFIYAT FROM DEPSTKKART WHERE DEPSTKSTKKOD = @STKKOD AND DEPSTKDEPOKOD = @DEPOKOD"
        i1Cmd1.Parameters.AddWithValue("@STKKOD", If(sStkKod, ""))
        i1Cmd1.Parameters.AddWithValue("@DEPOKOD", If(sDepoKod, ""))
        dr = i1Cmd1.ExecuteReader()

        While dr.Read
            ' CDbl on a DBNull raises an error, so a NULL in any of the five balance columns or in
            ' the cost ends in the handler with nothing written.
            mDepFiyat = CDbl(dr("DEPSTKYAOFIYAT"))
            mDepMiktar = CDbl(dr("DEPSTKBAKIYE"))
            mDepMiktar1 = CDbl(dr("DEPSTKBAKIYE2"))
            mDepMiktar2 = CDbl(dr("DEPSTKBAKIYE3"))
            mDepMiktar3 = CDbl(dr("DEPSTKBAKIYE4"))
            mDepMiktar4 = CDbl(dr("DEPSTKBAKIYE5"))
            kayitVar = True
        End While

        dr.Close()

        If kayitVar = True Then

            ' An outgoing waybill lowers all five balances by their matching quantities and keeps
            ' the cost; any of them may go negative.
            If mGirisFlag = False And stokFlag = True Then
                mYeniDepMiktar = mDepMiktar - mStkMiktar1
                mYeniDepMiktar1 = mDepMiktar1 - mStkMiktar2
                mYeniDepMiktar2 = mDepMiktar2 - mStkMiktar3
                mYeniDepMiktar3 = mDepMiktar3 - mStkMiktar4
                mYeniDepMiktar4 = mDepMiktar4 - mStkMiktar5
                mYeniDepFiyat = mDepFiyat
            ElseIf mGirisFlag = True And mIadeFlag = False And stokFlag = True Then
                ' Only DEPSTKBAKIYE and mStkMiktar1 weight the average. Example: 4 at 10 plus 6 at
                ' 15 gives (40 + 90) / 10 = 13.
                If mStkMiktar1 + mDepMiktar <> 0 Then
                    mYeniDepFiyat = ((mDepMiktar * mDepFiyat) + (mStkMiktar1 * mStkFiyat)) / (mStkMiktar1 + mDepMiktar)
                Else
                    mYeniDepFiyat = mDepFiyat
                End If
                mYeniDepFiyat = System.Math.Round(mYeniDepFiyat, 4)
                mYeniDepMiktar = mDepMiktar + mStkMiktar1
                mYeniDepMiktar1 = mDepMiktar1 + mStkMiktar2
                mYeniDepMiktar2 = mDepMiktar2 + mStkMiktar3
                mYeniDepMiktar3 = mDepMiktar3 + mStkMiktar4
                mYeniDepMiktar4 = mDepMiktar4 + mStkMiktar5

            ElseIf mGirisFlag = True And mIadeFlag = True And stokFlag = True Then
                mYeniDepMiktar = mDepMiktar + mStkMiktar1
                mYeniDepMiktar1 = mDepMiktar1 + mStkMiktar2
                mYeniDepMiktar2 = mDepMiktar2 + mStkMiktar3
                mYeniDepMiktar3 = mDepMiktar3 + mStkMiktar4
                mYeniDepMiktar4 = mDepMiktar4 + mStkMiktar5
                mYeniDepFiyat = mDepFiyat
            End If

            ' This reuses the command after the reader is closed, so the parameters from the
            ' SELECT still bind the WHERE clause.
            i1Cmd1.CommandText = "UPDATE DEPSTKKART SET DEPSTKBAKIYE = " & CommaToPoint(mYeniDepMiktar) & ",DEPSTKBAKIYE2 = " & CommaToPoint(mYeniDepMiktar1) & ",DEPSTKBAKIYE3 = " & CommaToPoint(mYeniDepMiktar2) & ",DEPSTKBAKIYE4 = " & CommaToPoint(mYeniDepMiktar3) & ",DEPSTKBAKIYE5 = " & CommaToPoint(mYeniDepMiktar4) & ",DEPSTKYAOFIYAT = " & CommaToPoint(mYeniDepFiyat) & " WHERE DEPSTKSTKKOD = @STKKOD AND DEPSTKDEPOKOD = @DEPOKOD "
            i1Cmd1.ExecuteNonQuery()
        Else
            ' A new card takes the five quantities directly, negated for outgoing slips. Its cost
            ' is 0 except on a non-return entry, where it takes mStkFiyat.
            If mGirisFlag = False And stokFlag = True Then
                mYeniDepMiktar = -mStkMiktar1
                mYeniDepMiktar1 = -mStkMiktar2
                mYeniDepMiktar2 = -mStkMiktar3
                mYeniDepMiktar3 = -mStkMiktar4
                mYeniDepMiktar4 = -mStkMiktar5
                mYeniDepFiyat = 0
            ElseIf mGirisFlag = True And mIadeFlag = True And stokFlag = True Then
                mYeniDepMiktar = mStkMiktar1
                mYeniDepMiktar1 = mStkMiktar2
                mYeniDepMiktar2 = mStkMiktar3
                mYeniDepMiktar3 = mStkMiktar4
                mYeniDepMiktar4 = mStkMiktar5
                mYeniDepFiyat = 0
            ElseIf mGirisFlag = True And mIadeFlag = False And stokFlag = True Then
                mYeniDepMiktar = mStkMiktar1
                mYeniDepMiktar1 = mStkMiktar2
                mYeniDepMiktar2 = mStkMiktar3
                mYeniDepMiktar3 = mStkMiktar4
                mYeniDepMiktar4 = mStkMiktar5
                mYeniDepFiyat = mStkFiyat
            End If
            i1Cmd1.CommandText = "INSERT INTO DEPSTKKART(DEPSTKSTKKOD,DEPSTKDEPOKOD,DEPSTKBAKIYE,DEPSTKBAKIYE2,DEPSTKBAKIYE3,DEPSTKBAKIYE4,DEPSTKBAKIYE5,DEPSTKCALFLAG,DEPSTKYAOFIYAT) VALUES (@STKKOD,@DEPOKOD, " & CommaToPoint(mYeniDepMiktar) & ", " & CommaToPoint(mYeniDepMiktar1) & ", " & CommaToPoint(mYeniDepMiktar2) & ", " & CommaToPoint(mYeniDepMiktar3) & ", " & CommaToPoint(mYeniDepMiktar4) & ",1," & CommaToPoint(mYeniDepFiyat) & " )"
            i1Cmd1.ExecuteNonQuery()
        End If

        Exit Function

hata_Renamed:
        If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
        MsgBox("Kaydet_DepoStokKart_Irsaliye: Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Applies one stock slip line. For a transfer the body runs twice: first for sDepoKod, then
    ''' for sDepoKod2 with mGirisFlag inverted, so one warehouse loses the quantity and the other
    ''' gains it.
    ''' </summary>
    Private Function Kaydet_DepoStokKart_Stokfis(ByVal FTNO As Long, ByVal mStkMiktar As Double, ByVal mStkFiyat As Double, ByVal sStkKod As String, ByVal sDepoKod As String, ByVal sDepoKod2 As String) As Object

        ' An error on the second pass of a transfer leaves the first warehouse's write in place,
        ' because each statement runs on its own.
        On Error GoTo hata_Renamed

        Dim iCmd1 As New SqlCommand
        Dim uCmd1 As New SqlCommand

        Dim mDepMiktar As Double, mDepFiyat As Double, mYeniDepMiktar As Double, mYeniDepFiyat As Double, mOzelBakiye As Double, mYeniOzelBakiye As Double
        Dim kayitVar As Boolean, mIadeFlag As Boolean, mGirisFlag As Boolean, firstrun As Boolean, TransferFlag As Boolean, OzelFisFlag As Boolean
        Dim stkFta As clsSTKGENFISTIP
        Dim dr As SqlClient.SqlDataReader

        ' firstrun limits the GoTo loop below to at most two passes, one per warehouse.
        firstrun = True
        kayitVar = False
        mIadeFlag = False
        mGirisFlag = False
        TransferFlag = False
        OzelFisFlag = False
        stkFta = New clsSTKGENFISTIP(True)
        stkFta.STKGENFTNO = FTNO
        stkFta.Select_Local()
        With stkFta
            If .STKGENFTIADE = 1 Then
                mIadeFlag = True
            End If
            If .STKGENFTTIP = 1 Then
                mGirisFlag = True
            End If
            ' STKGENFTDEPO equal to 1 marks a transfer. STKGENFTOZELFIS equal to 1 routes the
            ' quantity to DEPSTKOZELBAKIYE instead of the main balance and cost.
            If .STKGENFTDEPO = 1 Then
                TransferFlag = True
            End If
            If .STKGENFTOZELFIS = 1 Then
                OzelFisFlag = True
            End If
        End With

ForEvery_sDepoKod:
        ' kayitVar and mYeniOzelBakiye are reset on each pass so that the second warehouse does
        ' not inherit the first warehouse's lookup result.
        kayitVar = False
        mYeniOzelBakiye = 0
        iCmd1.Connection = dbConn
        iCmd1.CommandText = "SELECT DEPSTKBAKIYE,DEPSTKSTKKOD,DEPSTKDEPOKOD,DEPSTKYAOFIYAT,DEPSTKOZELBAKIYE FROM DEPSTKKART WHERE DEPSTKSTKKOD = @STKKOD AND DEPSTKDEPOKOD = @DEPOKOD"
        ' The parameters are cleared before they are re-added because the command is reused on the
        ' second pass with a different warehouse code.
        iCmd1.Parameters.Clear()
        iCmd1.Parameters.AddWithValue("@STKKOD", If(sStkKod, ""))
        iCmd1.Parameters.AddWithValue("@DEPOKOD", If(sDepoKod, ""))
        dr = iCmd1.ExecuteReader()
        While dr.Read
            mDepFiyat = CDbl(dr("DEPSTKYAOFIYAT"))
            mDepMiktar = CDbl(dr("DEPSTKBAKIYE"))
            mOzelBakiye = CDbl(dr("DEPSTKOZELBAKIYE"))
            kayitVar = True
        End While
        dr.Close()

        uCmd1.Parameters.Clear()
        uCmd1.Parameters.AddWithValue("@STKKOD", If(sStkKod, ""))
        uCmd1.Parameters.AddWithValue("@DEPOKOD", If(sDepoKod, ""))

        If kayitVar = True Then

            ' The special balance is carried over unchanged unless this is a special slip, so the
            ' UPDATE never zeroes it.
            mYeniOzelBakiye = mOzelBakiye
            ' For a transfer the receiving warehouse takes the entry branch, so its average blends
            ' in mStkFiyat. Example: moving 20 units at 8 into a card holding 20 at 6 gives a cost
            ' of 7 and a balance of 40.
            If mGirisFlag = False And OzelFisFlag = False Then
                mYeniDepMiktar = mDepMiktar - mStkMiktar
                mYeniDepFiyat = mDepFiyat
            ElseIf mGirisFlag = True And OzelFisFlag = False Then
                If mStkMiktar + mDepMiktar <> 0 Then
                    mYeniDepFiyat = ((mDepMiktar * mDepFiyat) + (mStkMiktar * mStkFiyat)) / (mStkMiktar + mDepMiktar)
                Else
                    mYeniDepFiyat = mDepFiyat
                End If
                mYeniDepFiyat = System.Math.Round(mYeniDepFiyat, 4)
                mYeniDepMiktar = mDepMiktar + mStkMiktar
            ElseIf OzelFisFlag = True Then
                If mGirisFlag = True Then

                    mYeniOzelBakiye = mOzelBakiye + mStkMiktar
                Else
                    mYeniOzelBakiye = mOzelBakiye - mStkMiktar
                End If
                mYeniDepFiyat = mDepFiyat
                mYeniDepMiktar = mDepMiktar

            End If

            uCmd1.Connection = dbConn
            uCmd1.CommandText = "UPDATE DEPSTKKART SET DEPSTKBAKIYE = " & CommaToPoint(mYeniDepMiktar) & ",DEPSTKYAOFIYAT = " & CommaToPoint(mYeniDepFiyat) & ",DEPSTKOZELBAKIYE = " & CommaToPoint(mYeniOzelBakiye) & " WHERE DEPSTKSTKKOD = @STKKOD AND DEPSTKDEPOKOD = @DEPOKOD "
            uCmd1.ExecuteNonQuery()

        Else
            ' A new card uses the line price as its cost for any entry, transfer or not. An
            ' outgoing line starts the balance at minus the quantity with cost 0.
            If mGirisFlag = False And OzelFisFlag = False Then
                mYeniDepMiktar = -mStkMiktar
                mYeniDepFiyat = 0

            ElseIf mGirisFlag = True And TransferFlag = False And OzelFisFlag = False Then
                mYeniDepMiktar = mStkMiktar
                mYeniDepFiyat = mStkFiyat

            ElseIf mGirisFlag = True And TransferFlag = True And OzelFisFlag = False Then
                mYeniDepMiktar = mStkMiktar
                mYeniDepFiyat = mStkFiyat

            ElseIf OzelFisFlag = True Then
                If mGirisFlag = True Then
                    mYeniOzelBakiye = mStkMiktar
                Else
                    mYeniOzelBakiye = -mStkMiktar
                End If
            End If
            uCmd1.Connection = dbConn
            ' The special balance is inserted alongside the main balance, with DEPSTKCALFLAG fixed
            ' at 1.
            uCmd1.CommandText = "INSERT INTO DEPSTKKART(DEPSTKSTKKOD,DEPSTKDEPOKOD,DEPSTKBAKIYE,DEPSTKCALFLAG,DEPSTKYAOFIYAT,DEPSTKOZELBAKIYE) VALUES (@STKKOD,@DEPOKOD, " & CommaToPoint(mYeniDepMiktar) & ",1," & CommaToPoint(mYeniDepFiyat) & ", " & CommaToPoint(mYeniOzelBakiye) & "  )"
            uCmd1.ExecuteNonQuery()

        End If

        'Transfer iþleminde diðer depoya da ayný bilgilerle kayýt yapmak için..
        If TransferFlag = True AndAlso firstrun = True Then
            ' firstrun is cleared before the jump, so the second pass ends at Exit Function. The
            ' inverted mGirisFlag makes an outgoing slip take stock from sDepoKod and add the same
            ' quantity and price to sDepoKod2.
            firstrun = False
            sDepoKod = sDepoKod2
            mGirisFlag = Not mGirisFlag
            GoTo ForEvery_sDepoKod
        End If
        Exit Function


hata_Renamed:
        ' Closes a reader left open by the failure so that dbConn can run later commands, then
        ' reports the error.
        If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
        MsgBox("Kaydet_DepoStokKart_Stokfis: Hata:" & Err.Number & "-" & Err.Description)
    End Function
End Module
