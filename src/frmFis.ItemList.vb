' Turns a scanned item into receipt lines and redraws the receipt grid. Pressing Enter in the
' barcode box starts the search. InsertItemList then works in one of two ways. In order-shipment
' mode it spreads the incoming quantity over the existing lines of that stock code. Otherwise it
' merges the item into an identical line or appends it to the Satir array. RefreshItemList
' rebuilds the grid table from Satir and then recomputes totals and discounts. Satir, clBarkodlar,
' SatirCounter and nSilinenSatirSayisi are shared form state, and every loop here starts at index
' 1, so element 0 is never read.
Imports System.Data.SqlServerCe
Imports OpenNETCF.Net
Imports Microsoft.WindowsCE.Forms
Imports OpenNETCF

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region " BUTON-TEXTBOX ORTAKMENÜYÜ İİLGİLENDİREN KODLAR 'E "

    ''' <summary>
    ''' Treats Enter in the barcode box as a request to run the same search as the find button.
    ''' </summary>
    Private Sub txtBarkod_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBarkod.KeyPress
        ' Keys.Enter has the value 13, the carriage-return code that Asc returns for the Enter
        ' character.
        If Asc(e.KeyChar) = Keys.Enter Then
            ' Hides the on-screen keyboard before searching, so it does not stay over the form
            ' while results are shown.
            If InputPanel1.Enabled Then
                InputPanel1.Enabled = False
            End If

            ' The KeyPressEventArgs is passed on as the EventArgs argument of the button handler.
            Me.btnBul_Click(sender, e)
        End If
    End Sub


#End Region

#Region " SATIRLARI İÇ DİZİYE ALMA "


    ''' <summary>
    ''' Adds one scanned line to the receipt. Order-shipment handling runs only when both
    ''' bSipSevkControl and the form-level bSipSevk are True. Otherwise the line is merged into a
    ''' matching line when bGrupla is set, or appended. The last two parameters only decide which
    ''' barcode is recorded in clBarkodlar.
    ''' </summary>
    Private Sub InsertItemList(ByVal cFisSatir As clsFisSatir, _
        Optional ByVal bSipSevkControl As Boolean = True, _
        Optional ByVal bGrupla As Boolean = False, _
        Optional ByVal hxd_bBirimliBarkod As Boolean = False, _
        Optional ByVal sBirimliBarcode As String = "")

        ' Any runtime error jumps to Hata and shows a message. Changes already made to Satir lines
        ' are kept.
        On Error GoTo Hata

        Dim indirimTutar1, indirimTutar2, indirimTutar3, indirimTutar4, indirimTutar5 As Double _
         , mindirimTutar1, mindirimTutar2, mindirimTutar3, mindirimTutar4, mindirimTutar5 _
         , indirimTutar As Double
        Dim EklenenMiktar As Double
        Dim FisMik As Double
        Dim ToplamSipMiktar As Double
        Dim SatirIndex As Integer
        Dim bStokKoduBulundu As Boolean
        Dim bUrunGrupladiMi As Boolean = False
        Dim arrMiktars As New ArrayList
        Dim cSatirTemp As clsFisSatirTemp
        Dim SipFisTx As clsSIPFIS
        Dim i As Long

        ' And is not short-circuiting, so both flags are always evaluated.
        If bSipSevkControl = True And bSipSevk = True Then
            bStokKoduBulundu = False

            ' Gathers every non-deleted line with the same stock code, with running totals. For
            ' example, lines at 3 of 5 and 0 of 4 give FisMik 3 and ToplamSipMiktar 9.
            For i = 1 To UBound(Satir)
                If Satir(i).STKKOD = cFisSatir.STKKOD And Satir(i).bDeleted = 0 Then
                    cSatirTemp = New clsFisSatirTemp

                    FisMik += Satir(i).MIKTAR
                    ToplamSipMiktar += Satir(i).SipMiktar

                    cSatirTemp.nIndex = i
                    cSatirTemp.mMiktar = Satir(i).MIKTAR
                    cSatirTemp.mSiparisMiktar = Satir(i).SipMiktar

                    arrMiktars.Add(cSatirTemp)

                    bStokKoduBulundu = True
                End If
            Next

            If bStokKoduBulundu Then
                ' Both limit flags test the same total and differ only in the message. When both
                ' flags are 0, an over-quantity passes and the excess ends up on the last matched
                ' line.
                If FisMik + cFisSatir.MIKTAR > ToplamSipMiktar And glb_bSiparistenFazlaGirilmesin = 1 Then
                    MsgBox("Girilen miktar Sipariş miktarsından fazla olamaz.", MsgBoxStyle.Information)
                    Exit Sub
                ElseIf FisMik + cFisSatir.MIKTAR > ToplamSipMiktar And glb_bFaturadanFazlaGirilmesin = 1 Then
                    MsgBox("Girilen miktar Fatura miktarsından fazla olamaz.", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    ' Keeps the original scanned quantity, because cFisSatir.MIKTAR is consumed
                    ' inside the loop. The ":" plus original quantity text in the descriptions is
                    ' rewritten from it.
                    Dim FisMiktar As Double = cFisSatir.MIKTAR

                    ' Fills matched lines in array order, each up to its own ordered quantity.
                    For i = 0 To arrMiktars.Count - 1
                        cSatirTemp = arrMiktars(i)
                        SatirIndex = cSatirTemp.nIndex

                        ' Skips lines already at or above their order quantity. Once the incoming
                        ' quantity reaches zero, no further lines change.
                        If Satir(SatirIndex).MIKTAR < cSatirTemp.mSiparisMiktar And cFisSatir.MIKTAR > 0 Then

                            ' The whole remaining quantity fits on this line, so it is added here
                            ' and nothing is left over.
                            If Satir(SatirIndex).MIKTAR + cFisSatir.MIKTAR <= cSatirTemp.mSiparisMiktar Then
                                Satir(SatirIndex).MIKTAR += cFisSatir.MIKTAR
                                Satir(SatirIndex).TUTAR = Satir(SatirIndex).MIKTAR * Satir(SatirIndex).FIYAT
                                EklenenMiktar = cFisSatir.MIKTAR

                                ' Appends the scanned line's description to the existing one, with
                                ' ":original quantity" replaced by the quantity actually added
                                ' here.
                                Satir(SatirIndex).ACIKLAMA1 += Replace(cFisSatir.ACIKLAMA1, ":" & FisMiktar, ":" & cFisSatir.MIKTAR)
                                Satir(SatirIndex).ACIKLAMA2 += Replace(cFisSatir.ACIKLAMA2, ":" & FisMiktar, ":" & cFisSatir.MIKTAR)
                                Satir(SatirIndex).ACIKLAMA3 += Replace(cFisSatir.ACIKLAMA3, ":" & FisMiktar, ":" & cFisSatir.MIKTAR)

                                cFisSatir.MIKTAR = 0
                            Else
                                ' Partial fill. For a line at 3 of 5 with 4 incoming,
                                ' EklenenMiktar is 2, the line becomes 5 and 3+4-5 = 2 is carried
                                ' on.
                                EklenenMiktar = cSatirTemp.mSiparisMiktar - Satir(SatirIndex).MIKTAR
                                cFisSatir.MIKTAR = Satir(SatirIndex).MIKTAR + cFisSatir.MIKTAR - cSatirTemp.mSiparisMiktar
                                Satir(SatirIndex).MIKTAR = cSatirTemp.mSiparisMiktar
                                Satir(SatirIndex).TUTAR = cSatirTemp.mSiparisMiktar * Satir(SatirIndex).FIYAT

                                Satir(SatirIndex).ACIKLAMA1 += Replace(cFisSatir.ACIKLAMA1, ":" & FisMiktar, ":" & EklenenMiktar)
                                Satir(SatirIndex).ACIKLAMA2 += Replace(cFisSatir.ACIKLAMA2, ":" & FisMiktar, ":" & EklenenMiktar)
                                Satir(SatirIndex).ACIKLAMA3 += Replace(cFisSatir.ACIKLAMA3, ":" & FisMiktar, ":" & EklenenMiktar)
                            End If

                            ' Discount for the added part only. Percentages compound, each
                            ' applying to what the previous ones left. For 2 × 10 = 20 with 10%
                            ' then 5%, the discount is 2 + 0.9 = 2.9. The line's fixed discount
                            ' amounts are then added.
                            indirimTutar1 = 0
                            indirimTutar = 0

                            indirimTutar1 = EklenenMiktar * Satir(SatirIndex).FIYAT

                            indirimTutar += indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ1 / 100
                            indirimTutar1 -= indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ1 / 100

                            indirimTutar += indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ2 / 100
                            indirimTutar1 -= indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ2 / 100

                            indirimTutar += indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ3 / 100
                            indirimTutar1 -= indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ3 / 100

                            indirimTutar += indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ4 / 100
                            indirimTutar1 -= indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ4 / 100

                            indirimTutar += indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ5 / 100
                            indirimTutar1 -= indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ5 / 100

                            indirimTutar += Satir(SatirIndex).INDIRIMTUTAR1
                            indirimTutar += Satir(SatirIndex).INDIRIMTUTAR2
                            indirimTutar += Satir(SatirIndex).INDIRIMTUTAR3
                            indirimTutar += Satir(SatirIndex).INDIRIMTUTAR4
                            indirimTutar += Satir(SatirIndex).INDIRIMTUTAR5

                            ' The discount accumulates on the line, while the VAT base is
                            ' recomputed from the full line quantity.
                            Satir(SatirIndex).TSATIRINDIRIM += indirimTutar
                            ' Unchecked means prices exclude VAT, so the base is gross minus
                            ' discount. Checked divides VAT out: 100 at KDVYUZ 18 gives a base of
                            ' about 84.75 and VAT of about 15.25.
                            If chkKDVDahil.Checked = False Then
                                Satir(SatirIndex).KDVMATRAH = (Satir(SatirIndex).FIYAT * Satir(SatirIndex).MIKTAR) - Satir(SatirIndex).TSATIRINDIRIM
                            Else

                                Satir(SatirIndex).KDVMATRAH = ((Satir(SatirIndex).FIYAT * Satir(SatirIndex).MIKTAR) - Satir(SatirIndex).TSATIRINDIRIM) _
                                    / (1 + (Satir(SatirIndex).KDVYUZ / 100))
                            End If

                            Satir(SatirIndex).KDVTUTAR = Satir(SatirIndex).KDVMATRAH * (Satir(SatirIndex).KDVYUZ / 100)
                            Satir(SatirIndex).SIPHARFIYTIP = cFisSatir.SIPHARFIYTIP

                        End If

                    Next

                    ' Any quantity left after all lines reach their order quantity goes to
                    ' SatirIndex. That is the last matched line, which then exceeds its order
                    ' quantity.
                    If cFisSatir.MIKTAR > 0 Then
                        Satir(SatirIndex).MIKTAR += cFisSatir.MIKTAR
                        Satir(SatirIndex).TUTAR = Satir(SatirIndex).MIKTAR * Satir(SatirIndex).FIYAT

                        ' The leftover quantity is written into the description here, so the text
                        ' shows only the part added to this line.
                        Satir(SatirIndex).ACIKLAMA1 += Replace(cFisSatir.ACIKLAMA1, ":" & FisMiktar, ":" & cFisSatir.MIKTAR)
                        Satir(SatirIndex).ACIKLAMA2 += Replace(cFisSatir.ACIKLAMA2, ":" & FisMiktar, ":" & cFisSatir.MIKTAR)
                        Satir(SatirIndex).ACIKLAMA3 += Replace(cFisSatir.ACIKLAMA3, ":" & FisMiktar, ":" & cFisSatir.MIKTAR)

                        indirimTutar1 = 0
                        indirimTutar = 0

                        ' Same compounded-percentage discount as above, applied to the leftover
                        ' quantity only.
                        indirimTutar1 = cFisSatir.MIKTAR * Satir(SatirIndex).FIYAT

                        indirimTutar += indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ1 / 100
                        indirimTutar1 -= indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ1 / 100

                        indirimTutar += indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ2 / 100
                        indirimTutar1 -= indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ2 / 100

                        indirimTutar += indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ3 / 100
                        indirimTutar1 -= indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ3 / 100

                        indirimTutar += indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ4 / 100
                        indirimTutar1 -= indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ4 / 100

                        indirimTutar += indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ5 / 100
                        indirimTutar1 -= indirimTutar1 * Satir(SatirIndex).INDIRIMYUZ5 / 100

                        indirimTutar += Satir(SatirIndex).INDIRIMTUTAR1
                        indirimTutar += Satir(SatirIndex).INDIRIMTUTAR2
                        indirimTutar += Satir(SatirIndex).INDIRIMTUTAR3
                        indirimTutar += Satir(SatirIndex).INDIRIMTUTAR4
                        indirimTutar += Satir(SatirIndex).INDIRIMTUTAR5

                        Satir(SatirIndex).TSATIRINDIRIM += indirimTutar
                        If chkKDVDahil.Checked = False Then
                            Satir(SatirIndex).KDVMATRAH = (Satir(SatirIndex).FIYAT * Satir(SatirIndex).MIKTAR) - Satir(SatirIndex).TSATIRINDIRIM
                        Else
                            Satir(SatirIndex).KDVMATRAH = ((Satir(SatirIndex).FIYAT * Satir(SatirIndex).MIKTAR) - Satir(SatirIndex).TSATIRINDIRIM) _
                                / (1 + (Satir(SatirIndex).KDVYUZ / 100))
                        End If

                        Satir(SatirIndex).KDVTUTAR = Satir(SatirIndex).KDVMATRAH * (Satir(SatirIndex).KDVYUZ / 100)

                        Satir(SatirIndex).SIPHARFIYTIP = cFisSatir.SIPHARFIYTIP
                    End If

                    ' Copies the delivery address from the order header of the last processed line
                    ' into the address boxes. It runs only once, since the flag is cleared
                    ' afterwards and later scans leave the address alone.
                    If glb_bSiparisSevkAdresiSecilsin = True Then
                        SipFisTx = New clsSIPFIS(False)
                        SipFisTx.SIPFISREFNO = Satir(SatirIndex).SIPHARREFNO
                        ' Chooses between reading the order header online and reading the local
                        ' copy.
                        If bOnlineSiparisSevk = 1 Then
                            SipFisTx.Select_Online()
                        Else
                            SipFisTx.Select_Local(0)
                        End If

                        txtADRITEMNO.Text = SipFisTx.SIPFISADRESNO
                        txtADRADRES1.Text = SipFisTx.SIPFISADRES1
                        txtADRADRES2.Text = SipFisTx.SIPFISADRES2
                        txtADRADRES3.Text = SipFisTx.SIPFISADRES3
                        txtADRPOSTAKOD.Text = SipFisTx.SIPFISPOSTAKOD
                        txtADRULKE.Text = SipFisTx.SIPFISULKE
                        txtADRIL.Text = SipFisTx.SIPFISIL
                        txtADRILCE.Text = SipFisTx.SIPFISILCE

                        glb_bSiparisSevkAdresiSecilsin = False
                    End If

                End If
            Else
                ' The stock code is not among the order lines, so nothing is added.
                MsgBox("Girilen ürün sipariş içerisinde bulunmuyor!", MsgBoxStyle.Information)
            End If


        Else
            ' Merges into the first non-deleted line that matches every key field and per-unit
            ' fixed discount. bUrunGrupladiMi prevents a second merge.
            If bGrupla Then
                For i = 1 To UBound(Satir)

                    With Satir(i)
                        If .MIKTAR <> 0 Then
                            ' Fixed discounts are compared per unit, so lines with different
                            ' quantities can still match. When a row's MIKTAR is zero these
                            ' variables keep the values from the previous row.
                            indirimTutar1 = .INDIRIMTUTAR1 / .MIKTAR
                            indirimTutar2 = .INDIRIMTUTAR2 / .MIKTAR
                            indirimTutar3 = .INDIRIMTUTAR3 / .MIKTAR
                            indirimTutar4 = .INDIRIMTUTAR4 / .MIKTAR
                            indirimTutar5 = .INDIRIMTUTAR5 / .MIKTAR
                        End If

                        ' Per-unit discounts of the incoming line. They are the same on every
                        ' pass, and stay zero (or stale) if its quantity is zero.
                        If cFisSatir.MIKTAR <> 0 Then
                            mindirimTutar1 = cFisSatir.INDIRIMTUTAR1 / cFisSatir.MIKTAR
                            mindirimTutar2 = cFisSatir.INDIRIMTUTAR2 / cFisSatir.MIKTAR
                            mindirimTutar3 = cFisSatir.INDIRIMTUTAR3 / cFisSatir.MIKTAR
                            mindirimTutar4 = cFisSatir.INDIRIMTUTAR4 / cFisSatir.MIKTAR
                            mindirimTutar5 = cFisSatir.INDIRIMTUTAR5 / cFisSatir.MIKTAR
                        End If

                        ' Every comparison uses exact equality, including the Double price and the
                        ' per-unit discount quotients.
                        If .OZELKOD = cFisSatir.OZELKOD And _
                           .PARTIKOD = cFisSatir.PARTIKOD And _
                           .STKKOD = cFisSatir.STKKOD And _
                           .STKBIRIM = cFisSatir.STKBIRIM And _
                           .RB1 = cFisSatir.RB1 And _
                           .RB2 = cFisSatir.RB2 And _
                           .FIYAT = cFisSatir.FIYAT And _
                           .INDIRIMYUZ1 = cFisSatir.INDIRIMYUZ1 And _
                           .INDIRIMYUZ2 = cFisSatir.INDIRIMYUZ2 And _
                           .INDIRIMYUZ3 = cFisSatir.INDIRIMYUZ3 And _
                           .INDIRIMYUZ4 = cFisSatir.INDIRIMYUZ4 And _
                           .INDIRIMYUZ5 = cFisSatir.INDIRIMYUZ5 And _
                           indirimTutar1 = mindirimTutar1 And _
                           indirimTutar2 = mindirimTutar2 And _
                           indirimTutar3 = mindirimTutar3 And _
                           indirimTutar4 = mindirimTutar4 And _
                           indirimTutar5 = mindirimTutar5 And _
                           .bDeleted = 0 And bUrunGrupladiMi = False Then

                            ' Amounts are summed as stored, not recomputed from price and
                            ' quantity.
                            .MIKTAR += cFisSatir.MIKTAR
                            .TUTAR += cFisSatir.TUTAR
                            .TOPLAMTUT += cFisSatir.TOPLAMTUT
                            .NETTUTAR += cFisSatir.NETTUTAR

                            .INDIRIMTUTAR1 += cFisSatir.INDIRIMTUTAR1
                            .INDIRIMTUTAR2 += cFisSatir.INDIRIMTUTAR2
                            .INDIRIMTUTAR3 += cFisSatir.INDIRIMTUTAR3
                            .INDIRIMTUTAR4 += cFisSatir.INDIRIMTUTAR4
                            .INDIRIMTUTAR5 += cFisSatir.INDIRIMTUTAR5

                            .TSATIRINDIRIM += cFisSatir.TSATIRINDIRIM

                            ' In scan-count mode, the description field counts merges. An empty
                            ' value becomes 0 and then 1, and non-numeric text is left unchanged.
                            If glb_sFisSatirAciklama1 = "OKUTMA_SAYISI" Then
                                If .ACIKLAMA1 = "" Then .ACIKLAMA1 = 0
                                If IsNumeric(.ACIKLAMA1) Then
                                    .ACIKLAMA1 = CLng(.ACIKLAMA1) + 1
                                End If
                            End If

                            If glb_sFisSatirAciklama2 = "OKUTMA_SAYISI" Then
                                If .ACIKLAMA2 = "" Then .ACIKLAMA2 = 0
                                If IsNumeric(.ACIKLAMA2) Then
                                    .ACIKLAMA2 = CLng(.ACIKLAMA2) + 1
                                End If
                            End If
                            If glb_sFisSatirAciklama3 = "OKUTMA_SAYISI" Then
                                If .ACIKLAMA3 = "" Then .ACIKLAMA3 = 0
                                If IsNumeric(.ACIKLAMA3) Then
                                    .ACIKLAMA3 = CLng(.ACIKLAMA3) + 1
                                End If

                            End If

                            bUrunGrupladiMi = True
                        End If

                    End With
                Next
            End If
            ' Appends when grouping is off or found no match. ReDim Preserve grows the array by
            ' one slot at the end.
            If bUrunGrupladiMi = False Or bGrupla = False Then
                ReDim Preserve Satir(UBound(Satir) + 1)
                Satir(UBound(Satir)) = New clsFisSatir
                Satir(UBound(Satir)) = cFisSatir
                ' clBarkodlar gets exactly one entry per appended line, keeping it parallel to
                ' Satir. A real barcode is stored only for a unit-barcode scan with fast grouping
                ' enabled.
                If (hxd_glb_bHizliBirimliBarkodGrupla = 1 And hxd_bBirimliBarkod = True) Then
                    clBarkodlar.Add(sBirimliBarcode)
                Else
                    clBarkodlar.Add("")
                End If

                ' SatirCounter grows only on append, not on a merge or an order-line fill.
                SatirCounter = SatirCounter + 1
            End If

        End If

        Exit Sub
' Error exit for the whole method. Err.Number and Err.Description are shown to the user.
Hata:
        MsgBox("(InsertItemList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Rebuilds the grid table from the non-deleted Satir lines. The
    ''' glb_bFisDetayAdanZyeListelensin flag chooses newest-first or oldest-first order. The row
    ''' count is limited unless bTumSatirlariListele is True.
    ''' </summary>
    Private Sub RefreshItemList(Optional ByVal bTumSatirlariListele As Boolean = False)
        Dim k As Integer
        Dim dr As DataRow
        Dim SatirSay As Long
        Dim dblSipKMiktar As Double

        On Error GoTo Hata

        'Clear Grid
        dt.Rows.Clear()

        If glb_bFisDetayAdanZyeListelensin = False Then
            ' Starts one above the live-line count, so the newest line gets the highest number.
            ' With 5 slots and 1 deleted, SN runs from 04 down to 01.
            SatirSay = UBound(Satir) - nSilinenSatirSayisi + 1

            ' Walks backwards so the most recently added lines appear at the top.
            For i As Long = UBound(Satir) To 1 Step -1
                ' k counts every slot visited, deleted ones included. With a limit of 3 and one
                ' deleted line among the last three, only 2 rows show.
                k += 1
                With Satir(i)
                    If .bDeleted = 0 Then
                        SatirSay = SatirSay - 1
                        dr = dt.NewRow()
                        ' nID keeps the array index so a grid row can be traced back to its Satir
                        ' entry.
                        dr("nID") = i
                        dr("SN") = Format(SatirSay, "00")
                        dr("STKKOD") = .STKKOD
                        dr("STKCINSI") = .STKCINSI
                        dr("MIKTAR") = Format(.MIKTAR, MIKTAR_FORMAT)
                        dr("STKBIRIM") = .STKBIRIM
                        dr("ACIKLAMA1") = .ACIKLAMA1
                        dr("SIPMIKTAR") = Format(.SipMiktar, MIKTAR_FORMAT)
                        dr("FIYAT") = Format(.FIYAT, PARA_FORMAT)
                        dr("TUTAR") = Format(.TUTAR, PARA_FORMAT)
                        dr("TARIH") = CStr(.TARIH)

                        If Not dt Is Nothing Then
                            With dt
                                ' The RowStyle column is added on first use, because the table may
                                ' not have been created with it.
                                If .Columns.Contains("RowStyle") = False Then
                                    .Columns.Add(New DataColumn("RowStyle", GetType(Integer)))
                                End If
                            End With
                        End If

                        ' Remaining order quantity, where a negative value means more was entered
                        ' than ordered.
                        dblSipKMiktar = (.SipMiktar - .MIKTAR)

                        dr("SIPKMIKTAR") = dblSipKMiktar

                        ' Ordered 5 and entered 6 gives -1 and style 1. Entered 5 gives style 2.
                        ' Entered 2 gives style 4. No order quantity, or nothing entered yet,
                        ' gives style 0.
                        If .SipMiktar > 0 And dblSipKMiktar < 0 Then
                            'Kısmi
                            dr("RowStyle") = 1
                        ElseIf .SipMiktar > 0 And dblSipKMiktar = 0 Then
                            ' Bitti
                            dr("RowStyle") = 2
                        ElseIf .SipMiktar > 0 And dblSipKMiktar > 0 And .MIKTAR > 0 Then
                            'Devam et
                            dr("RowStyle") = 4
                        Else
                            dr("RowStyle") = 0
                        End If

                        dt.Rows.Add(dr)
                    End If
                End With

                ' The configured limit applies only when it is positive and a full listing was not
                ' requested.
                If bTumSatirlariListele = False Then
                    If glb_sFisSatirindaGozukecekKalemSayisi > 0 Then
                        If glb_sFisSatirindaGozukecekKalemSayisi = k Then
                            Exit For
                        End If
                    End If
                End If

            Next
        Else
            ' Oldest-first order, so numbering simply counts up from 01.
            SatirSay = 0

            For i As Long = 1 To UBound(Satir)
                ' As in the descending branch, deleted slots count toward the display limit.
                k += 1
                With Satir(i)
                    If .bDeleted = 0 Then
                        SatirSay = SatirSay + 1
                        dr = dt.NewRow()
                        dr("nID") = i
                        dr("SN") = Format(SatirSay, "00")
                        dr("STKKOD") = .STKKOD
                        dr("STKCINSI") = .STKCINSI
                        dr("MIKTAR") = Format(.MIKTAR, MIKTAR_FORMAT)
                        dr("STKBIRIM") = .STKBIRIM
                        dr("ACIKLAMA1") = .ACIKLAMA1
                        dr("SIPMIKTAR") = Format(.SipMiktar, MIKTAR_FORMAT)
                        dr("FIYAT") = Format(.FIYAT, PARA_FORMAT)
                        dr("TUTAR") = Format(.TUTAR, PARA_FORMAT)
                        dr("TARIH") = CStr(.TARIH)

                        If Not dt Is Nothing Then
                            With dt
                                If .Columns.Contains("RowStyle") = False Then
                                    .Columns.Add(New DataColumn("RowStyle", GetType(Integer)))
                                End If
                            End With
                        End If

                        dblSipKMiktar = (.SipMiktar - .MIKTAR)

                        dr("SIPKMIKTAR") = dblSipKMiktar

                        If .SipMiktar > 0 And dblSipKMiktar < 0 Then
                            'Kısmi
                            dr("RowStyle") = 1
                        ElseIf .SipMiktar > 0 And dblSipKMiktar = 0 Then
                            ' Bitti
                            dr("RowStyle") = 2
                        ElseIf .SipMiktar > 0 And dblSipKMiktar > 0 And .MIKTAR > 0 Then
                            'Devam et
                            dr("RowStyle") = 4
                        Else
                            dr("RowStyle") = 0
                        End If

                        dt.Rows.Add(dr)
                    End If
                End With

                If bTumSatirlariListele = False Then
                    If glb_sFisSatirindaGozukecekKalemSayisi > 0 Then
                        If glb_sFisSatirindaGozukecekKalemSayisi = k Then
                            Exit For
                        End If
                    End If
                End If
            Next

        End If

        ' Rebinds the grid, then recomputes receipt totals and discounts from the current lines.
        dgDetay.DataSource = dt

        glbDataGrid = dgDetay
        CalcToplamlar()
        ' The discount handler is called directly with placeholder sender and event arguments.
        IskontoHesapla(New Object, New EventArgs)

        Exit Sub
Hata:
        ' Error exit for the grid rebuild. Rows added before the error stay in dt.
        MsgBox("HATA(RefreshItemList): " & Err.Number & " " & Err.Description)
    End Sub
#End Region

End Class
