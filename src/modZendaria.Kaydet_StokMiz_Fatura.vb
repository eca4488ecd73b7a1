' Updates the monthly stock summary rows in STKMIZDEGER for one stock code and warehouse when an
' invoice type is flagged as a stock invoice. Kaydet_StokMiz_Fatura reads the invoice type flags
' through clsFATGENFISTIP. It then opens one transaction on the shared dbConn and either adds the
' invoice total, quantity and a count of one to the existing rows for the current year and month,
' or inserts a fresh set of three rows. Entry invoices post to STKBORC and other invoices to
' STKALACAK. Return invoices first work on rows with STKRAKTIP above 10 and then make a second
' pass over the rows below 10, and GeriAl rolls the transaction back when the error handler runs.
Imports System.Data.SqlClient

Imports System.Data.SqlServerCe
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsCE.Forms
Imports Microsoft.Win32
Partial Module modZendaria

#Region "modZendaria"
    ''' <summary>
    ''' Takes the invoice type number FTNO, the warehouse sDepo, the stock code sStkKod, the invoice
    ''' total mToplamTutar and the quantity mMiktar. When the type's FATGENFTSTK is not 1, it
    ''' returns True at once without opening a transaction.
    ''' </summary>
    Private Function Kaydet_StokMiz_Fatura(ByVal FTNO As Long, ByVal sDepo As String, _
                           ByVal sStkKod As String, ByVal mToplamTutar As Double, _
                           ByVal mMiktar As Double)
        ' Any error shows a message box, undoes the updates and inserts made here and returns
        ' False. A completed save returns True.
        On Error GoTo err_
        ' Stays Nothing until BeginTransaction runs, so an error while loading the invoice type
        ' reaches GeriAl with Nothing and no rollback is tried.
        Dim tr As SqlTransaction = Nothing

        ' One select and one update command, plus three insert commands that each write one row of
        ' the amount, quantity and count set; the parameters are bound once and serve both passes.
        Dim cmdStkMizDegerSelect As New SqlCommand
        Dim cmdStkMizDegerUpdate As New SqlCommand
        Dim cmdStkMizDegerInsertBorc As New SqlCommand
        Dim cmdStkMizDegerInsertMiktar As New SqlCommand
        Dim cmdStkMizDegerInsertAdet As New SqlCommand

        ' Set when the second pass of a return invoice begins, which limits the loop to at most
        ' two passes.
        Dim nFirstLoop As Boolean
        ' Starts from FATGENFTIADE and is cleared before the second pass, so during the loop it
        ' selects the STKRAKTIP range of the current pass rather than the invoice's original
        ' return flag.
        Dim nIade As Boolean
        Dim nGiris As Boolean
        Dim nCari As Boolean
        Dim nStoktanGelen As Boolean

        nFirstLoop = False
        nIade = False
        nGiris = False
        nStoktanGelen = False
        nCari = False

        Dim rdrStkMiz As SqlDataReader
        ' Buffers the selected rows as clsStkMiz objects. It is replaced with a new list before
        ' the second pass so that first-pass rows are not updated a second time.
        Dim alStkMiz As New ArrayList

        Dim yil As Integer
        Dim ay As Integer
        Dim raktip As Integer
        Dim borc As Double
        Dim alacak As Double
        Dim depo As String
        Dim StkMizDeger As New clsStkMiz()

        Dim i As Integer
        ' Loaded by FATGENFTNO through Select_Local. Each flag below counts only when its field
        ' equals exactly 1; any other value leaves the flag False.
        Dim objFatGenFtip As New clsFATGENFISTIP(True)

        objFatGenFtip.FATGENFTNO = FTNO
        objFatGenFtip.Select_Local()

        With objFatGenFtip
            If .FATGENFTIADE = 1 Then
                nIade = True
            End If
            If .FATGENFTTIP = 1 Then
                nGiris = True
            End If
            If .FATGENFTSTK = 1 Then
                nStoktanGelen = True
            End If
            If .FATGENFTCAR = 1 Then
                nCari = True
            End If
        End With

        ' Invoice types that do not touch stock end here with True, and no row is read or changed.
        If nStoktanGelen = False Then
            Kaydet_StokMiz_Fatura = True
            Exit Function
        End If

        ' All commands below are bound to this transaction, so nothing they change is kept until
        ' tr.Commit runs after the loop.
        tr = dbConn.BeginTransaction()

        ' Islem tarihinden yil ve ay bilgisini aliriz
        Dim mTarih As DateTime = Now()

        ' Only the select gets its connection here; the update and insert commands are given
        ' dbConn just before each run. STKKOD and STKDEPO go in as parameters, with Nothing
        ' replaced by an empty string.
        cmdStkMizDegerSelect.Connection = dbConn
        cmdStkMizDegerSelect.Transaction = tr
        cmdStkMizDegerUpdate.Transaction = tr
        cmdStkMizDegerInsertBorc.Transaction = tr
        cmdStkMizDegerInsertMiktar.Transaction = tr
        cmdStkMizDegerInsertAdet.Transaction = tr
        cmdStkMizDegerSelect.Parameters.AddWithValue("@STKKOD", If(sStkKod, ""))
        cmdStkMizDegerSelect.Parameters.AddWithValue("@STKDEPO", If(sDepo, ""))
        cmdStkMizDegerUpdate.Parameters.AddWithValue("@STKKOD", If(sStkKod, ""))
        ' Starts empty and is overwritten from each buffered row before every update runs, so it
        ' carries that row's STKDEPO.
        cmdStkMizDegerUpdate.Parameters.AddWithValue("@STKDEPO", "")
        cmdStkMizDegerInsertBorc.Parameters.AddWithValue("@STKKOD", If(sStkKod, ""))
        cmdStkMizDegerInsertBorc.Parameters.AddWithValue("@STKDEPO", If(sDepo, ""))
        cmdStkMizDegerInsertMiktar.Parameters.AddWithValue("@STKKOD", If(sStkKod, ""))
        cmdStkMizDegerInsertMiktar.Parameters.AddWithValue("@STKDEPO", If(sDepo, ""))
        cmdStkMizDegerInsertAdet.Parameters.AddWithValue("@STKKOD", If(sStkKod, ""))
        cmdStkMizDegerInsertAdet.Parameters.AddWithValue("@STKDEPO", If(sDepo, ""))
        ' Runs once for an ordinary invoice and twice for a return; the FirstLoop label just
        ' before Loop is the jump target that starts the second pass. mTarih is read once, so both
        ' passes use the same year and month.
        Do While True
            ' Non-return passes pick STKRAKTIP below 10 and return passes above 10, so a row with
            ' type 10 is never selected. For example, a return first handles types such as 11, 16
            ' and 18, then 1, 6 and 8 on the second pass.
            If (nIade = False) And (nStoktanGelen = True) Then

                cmdStkMizDegerSelect.CommandText = "SELECT * FROM STKMIZDEGER WHERE STKKOD = @STKKOD" & _
               " AND STKYIL = " & mTarih.Year() & " AND STKAY = " & mTarih.Month() & " AND STKDEPO = @STKDEPO AND STKRAKTIP < 10 "
            Else

                If (nIade = True) And (nStoktanGelen = True) Then

                    cmdStkMizDegerSelect.CommandText = "SELECT * FROM STKMIZDEGER WHERE STKKOD = @STKKOD" & _
                   " AND STKYIL = " & mTarih.Year() & " AND STKAY = " & mTarih.Month() & " AND STKDEPO = @STKDEPO AND STKRAKTIP > 10 "

                End If
            End If

            rdrStkMiz = cmdStkMizDegerSelect.ExecuteReader

            Do While rdrStkMiz.Read
                yil = rdrStkMiz.Item("STKYIL")
                ay = rdrStkMiz.Item("STKAY")
                raktip = rdrStkMiz.Item("STKRAKTIP")
                borc = rdrStkMiz.Item("STKBORC")
                alacak = rdrStkMiz.Item("STKALACAK")
                depo = rdrStkMiz.Item("STKDEPO")

                StkMizDeger = New clsStkMiz
                StkMizDeger.ay = ay
                StkMizDeger.yil = yil
                StkMizDeger.borc = borc
                StkMizDeger.alacak = alacak
                StkMizDeger.depo = depo
                StkMizDeger.raktip = raktip

                alStkMiz.Add(StkMizDeger)

            Loop
            ' All rows are buffered and the reader is closed before any update runs on the same
            ' connection.
            rdrStkMiz.Close()

            ' When rows exist, every one is updated in place and nothing is inserted. With none,
            ' the Else branch inserts the three rows for this pass.
            If alStkMiz.Count > 0 Then
                For i = 0 To alStkMiz.Count - 1
                    StkMizDeger = alStkMiz(i)
                    yil = StkMizDeger.yil
                    ay = StkMizDeger.ay
                    depo = StkMizDeger.depo
                    alacak = StkMizDeger.alacak
                    borc = StkMizDeger.borc
                    raktip = StkMizDeger.raktip

                    ' For a non-entry invoice the values go to alacak. Types 6 and 16 take the
                    ' invoice total rounded to 2 decimals, 1 and 11 take the quantity, and 8 and
                    ' 18 add one to the count; other types such as 7 and 17 are written back
                    ' unchanged. Example: type 6 with alacak 150.5 and total 49.75 becomes 200.25,
                    ' and type 8 with alacak 3 becomes 4.
                    If (nGiris = False) And (nStoktanGelen = True) Then
                        If raktip = 6 Then
                            alacak = Math.Round(alacak + mToplamTutar, 2)
                        Else
                            If raktip = 1 Then
                                alacak = alacak + mMiktar
                            Else
                                If raktip = 8 Then
                                    alacak = alacak + 1
                                Else
                                    If raktip = 16 Then
                                        alacak = Math.Round(alacak + mToplamTutar, 2)
                                    Else
                                        If raktip = 11 Then
                                            alacak = alacak + mMiktar
                                        Else
                                            If raktip = 18 Then
                                                alacak = alacak + 1
                                            End If
                                        End If
                                    End If

                                End If
                            End If
                        End If
                    Else
                        ' Entry invoices follow the same type-to-value rules, applied to borc
                        ' instead; alacak is written back as read.
                        If (nGiris = True) And (nStoktanGelen = True) Then
                            If raktip = 6 Then
                                borc = Math.Round(borc + mToplamTutar, 2)
                            Else
                                If raktip = 1 Then
                                    borc = borc + mMiktar
                                Else
                                    If raktip = 8 Then
                                        borc = borc + 1
                                    Else
                                        If raktip = 16 Then
                                            borc = Math.Round(borc + mToplamTutar, 2)
                                        Else
                                            If raktip = 11 Then
                                                borc = borc + mMiktar
                                            Else
                                                If raktip = 18 Then
                                                    borc = borc + 1
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If


                    ' The update is rebuilt for each row. borc and alacak are placed in the SQL
                    ' text through CommaToPoint, while STKKOD and STKDEPO stay parameters, and the
                    ' WHERE clause uses the buffered row's own year, month and type.
                    cmdStkMizDegerUpdate.Connection = dbConn
                    cmdStkMizDegerUpdate.Parameters("@STKDEPO").Value = If(depo, "")
                    ' The branches differ only in the STKRAKTIP literal, which equals the row's
                    ' raktip, so each statement targets the key of the row that was just
                    ' recalculated.
                    If raktip = 1 Then
                        cmdStkMizDegerUpdate.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & _
                        ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yil & " AND STKAY = " & ay & _
                        " AND STKDEPO = @STKDEPO AND STKRAKTIP = 1 AND STKKOD = @STKKOD"
                    Else
                        If raktip = 6 Then
                            cmdStkMizDegerUpdate.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & _
                            ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yil & " AND STKAY = " & ay & _
                            " AND STKDEPO = @STKDEPO AND STKRAKTIP = 6 AND STKKOD = @STKKOD"
                        Else
                            If raktip = 7 Then
                                cmdStkMizDegerUpdate.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & _
                                ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yil & " AND STKAY = " & ay & _
                                " AND STKDEPO = @STKDEPO AND STKRAKTIP = 7 AND STKKOD = @STKKOD"
                            Else
                                If raktip = 8 Then
                                    cmdStkMizDegerUpdate.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & _
                                    ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yil & " AND STKAY = " & ay & _
                                    " AND STKDEPO = @STKDEPO AND STKRAKTIP = 8 AND STKKOD = @STKKOD"
                                Else
                                    If raktip = 11 Then
                                        cmdStkMizDegerUpdate.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & _
                                        ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yil & " AND STKAY = " & ay & _
                                        " AND STKDEPO = @STKDEPO AND STKRAKTIP = 11 AND STKKOD = @STKKOD"
                                    Else
                                        If raktip = 16 Then
                                            cmdStkMizDegerUpdate.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & _
                                            ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yil & " AND STKAY = " & ay & _
                                            " AND STKDEPO = @STKDEPO AND STKRAKTIP = 16 AND STKKOD = @STKKOD"
                                        Else
                                            If raktip = 17 Then
                                                cmdStkMizDegerUpdate.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & _
                                                ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yil & " AND STKAY = " & ay & _
                                                " AND STKDEPO = @STKDEPO AND STKRAKTIP = 17 AND STKKOD = @STKKOD"
                                            Else
                                                If raktip = 18 Then
                                                    cmdStkMizDegerUpdate.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & _
                                                    ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yil & " AND STKAY = " & ay & _
                                                    " AND STKDEPO = @STKDEPO AND STKRAKTIP = 18 AND STKKOD = @STKKOD"
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    cmdStkMizDegerUpdate.ExecuteNonQuery()
                Next i

                ' On the first pass of a return invoice that found rows, the pass switches to the
                ' non-return range, empties the list and jumps to FirstLoop to run the second
                ' pass; otherwise the loop ends here.
                If (nIade = True) And (nFirstLoop = False) Then
                    nFirstLoop = True
                    nIade = False
                    alStkMiz = New ArrayList
                    GoTo FirstLoop
                End If

                Exit Do
            Else
                ' No summary rows exist yet for this pass, so three are inserted for the current
                ' year and month: amount, quantity and count. A non-entry, non-return invoice
                ' writes types 6, 1 and 8 with the values in STKALACAK and STKBORC at zero. For
                ' example, total 250 and quantity 4 give alacak values 250, 4 and 1; the total is
                ' inserted without rounding.
                If (nGiris = False) And (nIade = False) And (nStoktanGelen = True) Then

                    ' borc and alacak are reused as scratch values for each inserted row, so both
                    ' are reset before each one.
                    alacak = 0
                    borc = 0
                    alacak = mToplamTutar

                    cmdStkMizDegerInsertBorc.Connection = dbConn

                    cmdStkMizDegerInsertBorc.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & _
                        mTarih.Year() & "," & mTarih.Month & ",6," & CommaToPoint(borc) & "," & _
                        CommaToPoint(alacak) & ",@STKDEPO )"

                    cmdStkMizDegerInsertBorc.ExecuteNonQuery()

                    alacak = 0
                    borc = 0
                    alacak = mMiktar

                    cmdStkMizDegerInsertMiktar.Connection = dbConn

                    cmdStkMizDegerInsertMiktar.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & _
                    mTarih.Year() & "," & mTarih.Month & ",1," & CommaToPoint(borc) & "," & _
                    CommaToPoint(alacak) & ",@STKDEPO )"

                    cmdStkMizDegerInsertMiktar.ExecuteNonQuery()

                    alacak = 0
                    borc = 0
                    alacak = 1

                    cmdStkMizDegerInsertAdet.Connection = dbConn

                    cmdStkMizDegerInsertAdet.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & _
                    mTarih.Year() & "," & mTarih.Month & ",8," & CommaToPoint(borc) & "," & _
                    CommaToPoint(alacak) & ",@STKDEPO )"

                    cmdStkMizDegerInsertAdet.ExecuteNonQuery()

                Else
                    ' Entry, non-return invoice: the same types 6, 1 and 8, with the values in
                    ' STKBORC and STKALACAK at zero.
                    If (nGiris = True) And (nIade = False) And (nStoktanGelen = True) Then

                        alacak = 0
                        borc = 0
                        borc = mToplamTutar

                        cmdStkMizDegerInsertBorc.Connection = dbConn

                        cmdStkMizDegerInsertBorc.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & _
                        mTarih.Year() & "," & mTarih.Month & ",6," & CommaToPoint(borc) & "," & _
                        CommaToPoint(alacak) & ",@STKDEPO )"

                        cmdStkMizDegerInsertBorc.ExecuteNonQuery()

                        alacak = 0
                        borc = 0
                        borc = mMiktar

                        cmdStkMizDegerInsertMiktar.Connection = dbConn

                        cmdStkMizDegerInsertMiktar.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & _
                        mTarih.Year() & "," & mTarih.Month & ",1," & CommaToPoint(borc) & "," & _
                        CommaToPoint(alacak) & ",@STKDEPO )"

                        cmdStkMizDegerInsertMiktar.ExecuteNonQuery()

                        alacak = 0
                        borc = 0
                        borc = 1

                        cmdStkMizDegerInsertAdet.Connection = dbConn

                        cmdStkMizDegerInsertAdet.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & _
                        mTarih.Year() & "," & mTarih.Month & ",8," & CommaToPoint(borc) & "," & _
                        CommaToPoint(alacak) & ",@STKDEPO )"

                        cmdStkMizDegerInsertAdet.ExecuteNonQuery()

                    Else
                        ' Entry return invoice: types 16, 11 and 18, with the total, quantity and
                        ' count in STKBORC.
                        If (nGiris = True) And (nIade = True) And (nStoktanGelen = True) Then
                            alacak = 0
                            borc = 0
                            borc = mToplamTutar

                            cmdStkMizDegerInsertBorc.Connection = dbConn

                            cmdStkMizDegerInsertBorc.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & _
                            mTarih.Year() & "," & mTarih.Month & ",16," & CommaToPoint(borc) & "," & _
                            CommaToPoint(alacak) & ",@STKDEPO )"

                            cmdStkMizDegerInsertBorc.ExecuteNonQuery()

                            alacak = 0
                            borc = 0
                            borc = mMiktar

                            cmdStkMizDegerInsertMiktar.Connection = dbConn

                            cmdStkMizDegerInsertMiktar.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & _
                            mTarih.Year() & "," & mTarih.Month & ",11," & CommaToPoint(borc) & "," & _
                            CommaToPoint(alacak) & ",@STKDEPO )"

                            cmdStkMizDegerInsertMiktar.ExecuteNonQuery()

                            alacak = 0
                            borc = 0
                            borc = 1

                            cmdStkMizDegerInsertAdet.Connection = dbConn

                            cmdStkMizDegerInsertAdet.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & _
                            mTarih.Year() & "," & mTarih.Month & ",18," & CommaToPoint(borc) & ", " & _
                            CommaToPoint(alacak) & ",@STKDEPO )"

                            cmdStkMizDegerInsertAdet.ExecuteNonQuery()
                        Else
                            ' Non-entry return invoice: types 16, 11 and 18, with the values in
                            ' STKALACAK. borc is not reset here; it is still 0 because this branch
                            ' runs only on the first pass and only when no row was read, so
                            ' nothing has assigned it yet.
                            If (nGiris = False) And (nIade = True) And (nStoktanGelen = True) Then
                                alacak = 0
                                alacak = mToplamTutar

                                cmdStkMizDegerInsertBorc.Connection = dbConn

                                cmdStkMizDegerInsertBorc.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & _
                                mTarih.Year() & "," & mTarih.Month & ",16," & CommaToPoint(borc) & "," & _
                                CommaToPoint(alacak) & ",@STKDEPO )"

                                cmdStkMizDegerInsertBorc.ExecuteNonQuery()

                                alacak = 0
                                alacak = mMiktar

                                cmdStkMizDegerInsertMiktar.Connection = dbConn

                                cmdStkMizDegerInsertMiktar.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & _
                                mTarih.Year() & "," & mTarih.Month & ",11," & CommaToPoint(borc) & "," & _
                                CommaToPoint(alacak) & ",@STKDEPO )"

                                cmdStkMizDegerInsertMiktar.ExecuteNonQuery()

                                alacak = 0
                                alacak = 1

                                cmdStkMizDegerInsertAdet.Connection = dbConn

                                cmdStkMizDegerInsertAdet.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & _
                                mTarih.Year() & "," & mTarih.Month & ",18," & CommaToPoint(borc) & ", " & _
                                CommaToPoint(alacak) & ",@STKDEPO )"


                                cmdStkMizDegerInsertAdet.ExecuteNonQuery()
                            End If
                        End If
                    End If

                End If
            End If

            ' Reached after the inserts. A return invoice on its first pass jumps to the second
            ' pass for the types below 10. For example, a non-entry return with no rows at all
            ' ends with six new rows: 16, 11 and 18, then 6, 1 and 8, all in STKALACAK.
            If (nIade = True) And (nFirstLoop = False) Then

                nFirstLoop = True
                nIade = False
                alStkMiz = New ArrayList
                GoTo FirstLoop

            Else
                Exit Do
            End If
' Jump target placed just before Loop, so a GoTo here starts the next pass from the top of the
' loop.
FirstLoop:
        Loop

        ' Runs only after the last pass has finished, so the updates and inserts of both passes
        ' are kept together.
        tr.Commit()
        Kaydet_StokMiz_Fatura = True
        Exit Function
err_:
        ' rdrStkMiz is still Nothing if the error came before the first ExecuteReader, hence the
        ' check. An open reader is closed before the rollback.
        If rdrStkMiz IsNot Nothing AndAlso Not rdrStkMiz.IsClosed Then rdrStkMiz.Close()
        ' Passes Nothing when the error came before BeginTransaction, for example while loading
        ' the invoice type.
        GeriAl(tr)
        MsgBox("Kaydet_StokMiz_Fatura: Hata:" & Err.Number & "-" & Err.Description)
        Kaydet_StokMiz_Fatura = False
        Exit Function
    End Function

    ''' <summary>
    ''' Rolls back tr when one was started. Any exception from Rollback is swallowed, so the
    ''' caller's error handler can still show its message and return False.
    ''' </summary>
    Private Sub GeriAl(ByVal tr As SqlTransaction)
        If tr Is Nothing Then Exit Sub
        Try
            tr.Rollback()
        Catch
        End Try
    End Sub

#End Region
End Module
