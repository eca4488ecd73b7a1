' Computes the totals of the form's line array Satir and loads type-definition rows from the
' tb*FISTIP tables, each joined with its tb*GENFISTIP counterpart. CalcToplamlar passes over Satir
' twice. The first pass sums quantities and a per-line base. The second pass spreads the header
' discount and expense over the lines in proportion to that base and adds up tax, then writes the
' results to the mG_ fields and labels. Each Load function runs one query on dbConnCE, copies the
' first row into a pair of shared structures and sets GCFLAG from the joined general row.
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form


#Region "Common Form Functions"
    ''' <summary>
    ''' Builds every total from scratch on each call, using the live lines in Satir, the header
    ''' discount and expense text boxes, and chkKDVDahil. When chkKDVDahil is checked, line amounts
    ''' are treated as already containing tax at the rate .KDVYUZ. When it is unchecked, tax is
    ''' added on top.
    ''' </summary>
    Private Sub CalcToplamlar()
        On Error GoTo Err_
        Dim AraToplamBody As Double = 0
        Dim GenelToplamBody As Double
        Dim KDVToplam As Double
        Dim ToplamMiktar As Double
        Dim ToplamMiktar2 As Double
        Dim ToplamMiktar3 As Double

        Dim ThisSatirIndex As Long
        Dim SatirIndexUbound As Long


        ' These module fields are accumulated with += below, so they must be zeroed here or each
        ' call would add onto the previous call's totals.
        mG_ToplamKalemIndirim = 0
        ToplamMiktar = 0
        ToplamMiktar2 = 0
        ToplamMiktar3 = 0
        GenelToplamBody = 0
        mG_ToplamGenelIndirim = 0
        mG_ToplamGenelMasraf = 0

        ' Header discounts are summed only when chkKDVDahil is unchecked. When it is checked,
        ' mG_ToplamGenelIndirim stays 0 and the three discount boxes affect no total. Empty or
        ' non-numeric text is skipped by IsNumeric rather than raising.
        If Not chkKDVDahil.Checked Then
            If IsNumeric(txtIndirimTutar1.Text) Then mG_ToplamGenelIndirim += CDbl(txtIndirimTutar1.Text)
            If IsNumeric(txtIndirimTutar2.Text) Then mG_ToplamGenelIndirim += CDbl(txtIndirimTutar2.Text)
            If IsNumeric(txtIndirimTutar3.Text) Then mG_ToplamGenelIndirim += CDbl(txtIndirimTutar3.Text)
        End If
        ' The expense is taken in both modes, so it is distributed and totalled whether or not
        ' chkKDVDahil is checked.
        If IsNumeric(txtMasrafTutar1.Text) Then mG_ToplamGenelMasraf += CDbl(txtMasrafTutar1.Text)


        AraToplamBody = 0
        SatirIndexUbound = UBound(Satir)
        ' Runs from the upper bound down to 1, so element 0 of Satir never takes part. Rows with a
        ' nonzero bDeleted are skipped in both passes.
        For ThisSatirIndex = UBound(Satir) To 1 Step -1
            With Satir(ThisSatirIndex)
                If .bDeleted = 0 Then
                    ToplamMiktar += .MIKTAR
                    ToplamMiktar2 += .MIKTAR2
                    ToplamMiktar3 += .MIKTAR3
                    GenelToplamBody += .TUTAR

                    ' Per-line base before header amounts. For FIYAT 100, MIKTAR 2 and
                    ' TSATIRINDIRIM 20 it is 180 when unchecked. When checked it is 180 / 1.18 ≈
                    ' 152.54 at KDVYUZ 18, which strips the included tax.
                    If Not chkKDVDahil.Checked Then
                        .KDVMATRAH = .FIYAT * .MIKTAR - .TSATIRINDIRIM
                    Else
                        .KDVMATRAH = (.FIYAT * .MIKTAR - .TSATIRINDIRIM) / (1 + .KDVYUZ / 100)
                    End If

                    ' AraToplamBody is the sum of all live bases. It is the denominator for the
                    ' second pass, so this loop must finish before that one starts.
                    AraToplamBody += .KDVMATRAH
                    mG_ToplamKalemIndirim += .TSATIRINDIRIM
                End If
            End With
        Next

        KDVToplam = 0
        ' Second pass: gives each live line its share of the header discount and expense,
        ' recomputes its base, and accumulates tax into KDVToplam.
        For ThisSatirIndex = UBound(Satir) To 1 Step -1
            With Satir(ThisSatirIndex)
                If .bDeleted = 0 Then

                    ' Starts from the line's own discount and expense each call, so repeated calls
                    ' do not stack header shares.
                    .TOPLAMIND = .TSATIRINDIRIM
                    .TOPLAMMASRAF = .TSATIRMASRAF

                    ' Shares are proportional to the first-pass base. With bases 300 and 100 (sum
                    ' 400) and a header discount of 40, the lines get 30 and 10. When the sum is 0
                    ' nothing is distributed, which avoids a division by zero.
                    If AraToplamBody <> 0 Then
                        .TOPLAMIND += mG_ToplamGenelIndirim * (.KDVMATRAH / AraToplamBody)
                        .TOPLAMMASRAF += mG_ToplamGenelMasraf * (.KDVMATRAH / AraToplamBody)
                    End If

                    ' Recomputes the base with the full discount. This must come after the share
                    ' lines above, which still read the first-pass base. The new value is left in
                    ' .KDVMATRAH for later use but is not added up here.
                    If Not chkKDVDahil.Checked Then
                        .KDVMATRAH = .FIYAT * .MIKTAR - .TOPLAMIND

                    Else
                        .KDVMATRAH = (.FIYAT * .MIKTAR - .TOPLAMIND) / (1 + .KDVYUZ / 100)
                    End If

                    ' Tax is taken on A = TUTAR - TOPLAMIND + TOPLAMMASRAF. When checked, A
                    ' already holds tax, so tax = A - A / (1 + r/100): for A 118 and r 18 that is
                    ' 118 - 100 = 18. When unchecked, tax = A * r / 100: for A 100 that is 18.
                    If (chkKDVDahil.Checked) Then
                        KDVToplam = KDVToplam + (.TUTAR - .TOPLAMIND + .TOPLAMMASRAF) - (.TUTAR - .TOPLAMIND + .TOPLAMMASRAF) / (1 + .KDVYUZ / 100)
                    Else
                        KDVToplam += (.TUTAR - .TOPLAMIND + .TOPLAMMASRAF) * .KDVYUZ / 100
                    End If
                End If
            End With
        Next


        ' Quantity sums go both to the mG_ fields and, formatted with MIKTAR_FORMAT, to the
        ' labels.
        mG_ToplamMiktar = ToplamMiktar
        mG_ToplamMiktar2 = ToplamMiktar2
        mG_ToplamMiktar3 = ToplamMiktar3
        lblToplamMiktar.Text = Format(ToplamMiktar, MIKTAR_FORMAT)
        lblToplamMiktar2.Text = Format(ToplamMiktar2, MIKTAR_FORMAT)
        lblToplamMiktar3.Text = Format(ToplamMiktar3, MIKTAR_FORMAT)


        ' Total discount is the line discounts plus the header discounts. The header part is 0
        ' when chkKDVDahil is checked, as set above.
        mG_ToplamIndirim = mG_ToplamKalemIndirim + mG_ToplamGenelIndirim
        mG_ToplamMasraf = mG_ToplamGenelMasraf

        lblToplamIndirim.Text = Format(mG_ToplamIndirim, PARA_FORMAT)
        lblToplamMasraf.Text = Format(mG_ToplamMasraf, PARA_FORMAT)
        mG_AraToplam = GenelToplamBody
        ' Sum of line amounts less all discounts plus the expense. For example, 1000 - 50 + 20 =
        ' 970.
        Dim KdvOncesiToplam As Double = GenelToplamBody - mG_ToplamIndirim + mG_ToplamMasraf
        lblAraToplam.Text = Format(GenelToplamBody, PARA_FORMAT)
        lblAraToplam2.Text = Format(GenelToplamBody, PARA_FORMAT)

        lblKdvOncesiAraToplam.Text = Format(KdvOncesiToplam, PARA_FORMAT)
        mG_KDVTutar = KDVToplam
        lblKDVTutar.Text = Format(KDVToplam, PARA_FORMAT)

        Dim GenelToplam As Double
        ' When checked, tax is already inside the line amounts and is not added again. When
        ' unchecked, KDVToplam is added: for example, 1000 - 50 + 20 + 174.6 = 1144.6.
        If (chkKDVDahil.Checked) Then
            GenelToplam = GenelToplamBody - mG_ToplamIndirim + mG_ToplamGenelMasraf
        Else
            GenelToplam = GenelToplamBody - mG_ToplamIndirim + mG_ToplamGenelMasraf + KDVToplam
        End If
        mG_GenelToplam = GenelToplam
        lblGenelToplam.Text = Format(GenelToplam, PARA_FORMAT)
        lblGenelToplam2.Text = Format(GenelToplam, PARA_FORMAT)

        Exit Sub
' Any runtime error above jumps here via On Error. The message names the routine, and totals or
' labels set before the error keep their new values.
Err_:
        MsgBox("(CalcToplamlar) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Loads the stock type row whose STKFTMODUL equals ModulNo and whose STKFTNO equals FTNO into
    ''' cSTKFISTIP and cSTKGENFISTIP. Returns True when no error occurs, even when no row matches.
    ''' </summary>
    Private Function LoadSTKFISTIPI(ByVal ModulNo As ModuleNumber, ByVal FTNO As Long) As Boolean
        On Error GoTo Err_
        ' Presets the result to False so the error path, which returns the function name, reports
        ' failure.
        LoadSTKFISTIPI = False

        Dim cmd As New SqlCeCommand

        With cmd
            .Connection = dbConnCE
            ' Both numbers are concatenated into the SQL text. The inner join keeps only type rows
            ' whose number also exists in tbSTKGENFISTIP.
            .CommandText = "SELECT     tbSTKFISTIP.STKFTMODUL,tbSTKFISTIP.STKFTNO, tbSTKFISTIP.STKFTKOD, tbSTKFISTIP.STKFTACIKLAMA, tbSTKFISTIP.STKFTONAY, tbSTKFISTIP.STKFTEVRAKNO, " & _
                   "                  tbSTKFISTIP.STKFTFIYTIP, tbSTKFISTIP.STKFTOTVFLAG, tbSTKGENFISTIP.STKGENFTKAYONC, " & _
                   "                   tbSTKGENFISTIP.STKGENFTOZELFIS, tbSTKGENFISTIP.STKGENFTDEPO, " & _
                   "                   tbSTKGENFISTIP.STKGENFTIADE, tbSTKGENFISTIP.STKGENFTTIP, " & _
                   " tbSTKGENFISTIP.STKGENFTNO, tbSTKGENFISTIP.STKGENFTKOD, tbSTKGENFISTIP.STKGENFTACIKLAMA " & _
                   " FROM         tbSTKFISTIP INNER JOIN" & _
                       "                   tbSTKGENFISTIP ON tbSTKFISTIP.STKFTNO = tbSTKGENFISTIP.STKGENFTNO " & _
                            " WHERE     (tbSTKFISTIP.STKFTMODUL = " & ModulNo & ") AND tbSTKFISTIP.STKFTNO =" & FTNO
        End With
        Dim dbrStkFisTip As SqlCeDataReader
        dbrStkFisTip = cmd.ExecuteReader
        ' Only the first row is read. If none matches, both structures keep whatever they held
        ' before, and GCFLAG is taken from that earlier content.
        If dbrStkFisTip.Read Then
            With cSTKFISTIP
                .STKFTACIKLAMA = dbrStkFisTip.Item("STKFTACIKLAMA")
                .STKFTEVRAKNO = dbrStkFisTip.Item("STKFTEVRAKNO")
                .STKFTFIYTIP = dbrStkFisTip.Item("STKFTFIYTIP")
                .STKFTKOD = dbrStkFisTip.Item("STKFTKOD")
                .STKFTMODUL = dbrStkFisTip.Item("STKFTMODUL")
                .STKFTNO = dbrStkFisTip.Item("STKFTNO")
                .STKFTONAY = dbrStkFisTip.Item("STKFTONAY")
                .STKFTOTVFLAG = dbrStkFisTip.Item("STKFTOTVFLAG")
            End With

            With cSTKGENFISTIP
                .STKGENFTACIKLAMA = dbrStkFisTip.Item("STKGENFTACIKLAMA")
                .STKGENFTDEPO = dbrStkFisTip.Item("STKGENFTDEPO")
                .STKGENFTIADE = dbrStkFisTip.Item("STKGENFTIADE")
                .STKGENFTKAYONC = dbrStkFisTip.Item("STKGENFTKAYONC")
                .STKGENFTKOD = dbrStkFisTip.Item("STKGENFTKOD")
                .STKGENFTNO = dbrStkFisTip.Item("STKGENFTNO")
                .STKGENFTOZELFIS = dbrStkFisTip.Item("STKGENFTOZELFIS")
                .STKGENFTTIP = dbrStkFisTip.Item("STKGENFTTIP")
            End With

        End If
        ' The reader is closed before the command is disposed, and both are released on the normal
        ' path.
        dbrStkFisTip.Close()
        dbrStkFisTip.Dispose()
        cmd.Dispose()

        ' GCFLAG is shared form state that is overwritten by whichever Load function ran last.
        GCFLAG = cSTKGENFISTIP.STKGENFTTIP

        Return True

' Reachable only through On Error, because Return True exits before it. The reader is closed if
' ExecuteReader had already assigned it.
Err_:
        If Not (dbrStkFisTip Is Nothing) Then dbrStkFisTip.Close()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return LoadSTKFISTIPI
    End Function

    ''' <summary>
    ''' Same pattern as LoadSTKFISTIPI for the tbIRSFISTIP and tbIRSGENFISTIP pair, filling
    ''' cIRSFISTIP and cIRSGENFISTIP. The module number here is a plain Long.
    ''' </summary>
    Private Function LoadIRSFISTIPI(ByVal ModuleNumber As Long, ByVal FTNO As Long) As Boolean
        On Error GoTo Err_
        LoadIRSFISTIPI = False

        Dim cmd As New SqlCeCommand

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT     tbIRSFISTIP.IRSFTMODUL, tbIRSFISTIP.IRSFTNO, tbIRSFISTIP.IRSFTKOD, tbIRSFISTIP.IRSFTACIKLAMA, tbIRSFISTIP.IRSFTONAY, tbIRSFISTIP.IRSFTEVRAKNO, " & _
                   "                  tbIRSFISTIP.IRSFTSTKFTNO, tbIRSFISTIP.IRSFTFATFTNO, tbIRSFISTIP.IRSFTFATKONT, tbIRSFISTIP.IRSFTKDVDAHIL, tbIRSFISTIP.IRSFTKAPALI, " & _
                   "                   tbIRSFISTIP.IRSFTTEVNO, tbIRSFISTIP.IRSFTMAXSATIR, tbIRSFISTIP.IRSFTOTVFLAG, tbIRSFISTIP.IRSFTKDVOTVBLOKAJ, " & _
                   "                   tbIRSGENFISTIP.IRSGENFTKAYONC, tbIRSGENFISTIP.IRSGENFTIADE, " & _
                   "                   tbIRSGENFISTIP.IRSGENFTTIP, tbIRSGENFISTIP.IRSGENFTSTK, " & _
                   " tbIRSGENFISTIP.IRSGENFTNO, " & _
                   " tbIRSGENFISTIP.IRSGENFTKOD, tbIRSGENFISTIP.IRSGENFTACIKLAMA" & _
                   " FROM         tbIRSFISTIP INNER JOIN" & _
                       "                   tbIRSGENFISTIP ON tbIRSFISTIP.IRSFTNO = tbIRSGENFISTIP.IRSGENFTNO" & _
                            " WHERE     (tbIRSFISTIP.IRSFTMODUL = " & ModuleNumber & ") AND tbIRSFISTIP.IRSFTNO =" & FTNO
        End With
        Dim dbrFisTip As SqlCeDataReader
        dbrFisTip = cmd.ExecuteReader
        ' Each Item value is assigned directly to a structure field, so the column's value must
        ' convert to that field's type. A failed conversion raises an error and goes to Err_.
        If dbrFisTip.Read Then
            With cIRSFISTIP
                .IRSFTACIKLAMA = dbrFisTip.Item("IRSFTACIKLAMA")
                .IRSFTEVRAKNO = dbrFisTip.Item("IRSFTEVRAKNO")
                .IRSFTFATFTNO = dbrFisTip.Item("IRSFTFATFTNO")
                .IRSFTFATKONT = dbrFisTip.Item("IRSFTFATKONT")
                .IRSFTKAPALI = dbrFisTip.Item("IRSFTKAPALI")
                .IRSFTKDVDAHIL = dbrFisTip.Item("IRSFTKDVDAHIL")
                .IRSFTKDVOTVBLOKAJ = dbrFisTip.Item("IRSFTKDVOTVBLOKAJ")
                .IRSFTKOD = dbrFisTip.Item("IRSFTKOD")
                .IRSFTMAXSATIR = dbrFisTip.Item("IRSFTMAXSATIR")
                .IRSFTMODUL = dbrFisTip.Item("IRSFTMODUL")
                .IRSFTNO = dbrFisTip.Item("IRSFTNO")
                .IRSFTONAY = dbrFisTip.Item("IRSFTONAY")
                .IRSFTOTVFLAG = dbrFisTip.Item("IRSFTOTVFLAG")
                .IRSFTSTKFTNO = dbrFisTip.Item("IRSFTSTKFTNO")
                .IRSFTTEVNO = dbrFisTip.Item("IRSFTTEVNO")
            End With

            With cIRSGENFISTIP
                .IRSGENFTACIKLAMA = dbrFisTip.Item("IRSGENFTACIKLAMA")
                .IRSGENFTIADE = dbrFisTip.Item("IRSGENFTIADE")
                .IRSGENFTKAYONC = dbrFisTip.Item("IRSGENFTKAYONC")
                .IRSGENFTKOD = dbrFisTip.Item("IRSGENFTKOD")
                .IRSGENFTNO = dbrFisTip.Item("IRSGENFTNO")
                .IRSGENFTSTK = dbrFisTip.Item("IRSGENFTSTK")
                .IRSGENFTTIP = dbrFisTip.Item("IRSGENFTTIP")
            End With

        End If
        dbrFisTip.Close()
        dbrFisTip.Dispose()
        cmd.Dispose()

        ' Besides GCFLAG, this load also sets MAINIADE from the general row's IRSGENFTIADE column.
        GCFLAG = cIRSGENFISTIP.IRSGENFTTIP
        MAINIADE = cIRSGENFISTIP.IRSGENFTIADE

        Return True

Err_:
        ' Error path: closes an opened reader and returns the preset False.
        If Not (dbrFisTip Is Nothing) Then dbrFisTip.Close()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return LoadIRSFISTIPI
    End Function

    ''' <summary>
    ''' Same pattern for the tbFATFISTIP and tbFATGENFISTIP pair, filling cFATFISTIP and
    ''' cFATGENFISTIP. It then also loads the type numbered by FATFTKASFTNO.
    ''' </summary>
    Private Function LoadFATFISTIPI(ByVal ModulNo As ModuleNumber, ByVal FTNO As Long) As Boolean
        On Error GoTo Err_
        LoadFATFISTIPI = False

        Dim cmd As New SqlCeCommand

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT     tbFATFISTIP.FATFTMODUL, tbFATFISTIP.FATFTNO, tbFATFISTIP.FATFTKOD, tbFATFISTIP.FATFTACIKLAMA, tbFATFISTIP.FATFTONAY, tbFATFISTIP.FATFTEVRAKNO, " & _
                                "                   tbFATFISTIP.FATFTSTKFTNO, tbFATFISTIP.FATFTCARFTNO, tbFATFISTIP.FATFTMUHFTNO, tbFATFISTIP.FATFTKASFTNO,  " & _
                                "                   tbFATFISTIP.FATFTBANFTNO, tbFATFISTIP.FATFTKDVDAHIL, tbFATFISTIP.FATFTKAPALI, tbFATFISTIP.FATFTTEVNO, tbFATFISTIP.FATFTISLGRPNO, " & _
                                "                   tbFATFISTIP.FATFTCARMUHGRUP, tbFATFISTIP.FATFTMAXSATIR, tbFATFISTIP.FATFTOTVFLAG, tbFATFISTIP.FATFTKDVOTVBLOKAJ, " & _
                                "                   tbFATGENFISTIP.FATGENFTNO, tbFATGENFISTIP.FATGENFTKOD, " & _
                                "                   tbFATGENFISTIP.FATGENFTACIKLAMA, tbFATGENFISTIP.FATGENFTKAYONC, " & _
                                "                   tbFATGENFISTIP.FATGENFTIADE, tbFATGENFISTIP.FATGENFTTIP, tbFATGENFISTIP.FATGENFTSTK, " & _
                                "                   tbFATGENFISTIP.FATGENFTCAR, tbFATGENFISTIP.FATGENFTMUH, tbFATGENFISTIP.FATGENFTKAS, " & _
                                "                   tbFATGENFISTIP.FATGENFTBAN" & _
                                " FROM         tbFATFISTIP INNER JOIN" & _
                                 "                   tbFATGENFISTIP ON tbFATFISTIP.FATFTNO = tbFATGENFISTIP.FATGENFTNO" & _
                               " WHERE     (tbFATFISTIP.FATFTMODUL = " & ModulNo & ") AND tbFATFISTIP.FATFTNO =" & FTNO
        End With
        Dim dbrFisTip As SqlCeDataReader
        dbrFisTip = cmd.ExecuteReader
        ' Only the first matching row is copied. If no row matches, the structures and the
        ' FATFTKASFTNO passed on below keep their earlier values.
        If dbrFisTip.Read Then
            With cFATFISTIP
                .FATFTACIKLAMA = dbrFisTip.Item("FATFTACIKLAMA")
                .FATFTBANFTNO = dbrFisTip.Item("FATFTBANFTNO")
                .FATFTCARFTNO = dbrFisTip.Item("FATFTCARFTNO")
                .FATFTCARMUHGRUP = dbrFisTip.Item("FATFTCARMUHGRUP")
                .FATFTEVRAKNO = dbrFisTip.Item("FATFTEVRAKNO")
                .FATFTISLGRPNO = dbrFisTip.Item("FATFTISLGRPNO")
                .FATFTKAPALI = dbrFisTip.Item("FATFTKAPALI")
                .FATFTKASFTNO = dbrFisTip.Item("FATFTKASFTNO")
                .FATFTKDVDAHIL = dbrFisTip.Item("FATFTKDVDAHIL")
                .FATFTKDVOTVBLOKAJ = dbrFisTip.Item("FATFTKDVOTVBLOKAJ")
                .FATFTKOD = dbrFisTip.Item("FATFTKOD")
                .FATFTMODUL = dbrFisTip.Item("FATFTMODUL")
                .FATFTMUHFTNO = dbrFisTip.Item("FATFTMUHFTNO")
                .FATFTNO = dbrFisTip.Item("FATFTNO")
                .FATFTONAY = dbrFisTip.Item("FATFTONAY")
                .FATFTOTVFLAG = dbrFisTip.Item("FATFTOTVFLAG")
                .FATFTSTKFTNO = dbrFisTip.Item("FATFTSTKFTNO")
                .FATFTTEVNO = dbrFisTip.Item("FATFTTEVNO")
            End With

            With cFATGENFISTIP
                .FATGENFTACIKLAMA = dbrFisTip.Item("FATGENFTACIKLAMA")
                .FATGENFTBAN = dbrFisTip.Item("FATGENFTBAN")
                .FATGENFTCAR = dbrFisTip.Item("FATGENFTCAR")
                .FATGENFTIADE = dbrFisTip.Item("FATGENFTIADE")
                .FATGENFTKAS = dbrFisTip.Item("FATGENFTKAS")
                .FATGENFTKAYONC = dbrFisTip.Item("FATGENFTKAYONC")
                .FATGENFTKOD = dbrFisTip.Item("FATGENFTKOD")
                .FATGENFTMUH = dbrFisTip.Item("FATGENFTMUH")
                .FATGENFTNO = dbrFisTip.Item("FATGENFTNO")
                .FATGENFTSTK = dbrFisTip.Item("FATGENFTSTK")
                .FATGENFTTIP = dbrFisTip.Item("FATGENFTTIP")
            End With

        End If
        dbrFisTip.Close()
        dbrFisTip.Dispose()
        cmd.Dispose()

        ' GCFLAG and MAINIADE are overwritten with this row's values, replacing any set by an
        ' earlier load.
        GCFLAG = cFATGENFISTIP.FATGENFTTIP
        MAINIADE = cFATGENFISTIP.FATGENFTIADE
        ' Runs only after the reader is closed and the command is disposed. An error raised in
        ' that call goes to Err_ here, so this function then returns False.
        LoadKASFISTIPI(cFATFISTIP.FATFTKASFTNO)


        Return True

Err_:
        ' Error path: closes an opened reader, shows the error number and description, and returns
        ' the preset False.
        If Not (dbrFisTip Is Nothing) Then dbrFisTip.Close()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return LoadFATFISTIPI
    End Function

#End Region
End Class
