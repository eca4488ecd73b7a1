' Handles a scan or typed barcode in the document form. It first makes sure a customer account is
' chosen when needed, then rewrites slash-separated label text into a digit barcode and checks it
' against the configured start prefix and length. If unit-barcode grouping is on, it looks up a
' barcode layout, reads a stock part and a quantity multiplier from the barcode, and adds to a
' matching existing line in Satir. Otherwise it opens frmFisItem and inserts the line the user
' confirms. Satir is used from index 1 and paired with the 0-based clBarkodlar. Normal ends pass
' through Devam, and errors go to ErrHnd.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Early Exit Sub paths skip Devam and leave txtBarkod as it is: the account prompt, an empty
    ''' box, a failed server connection, and the demo and line limits.
    ''' </summary>
    Private Sub btnBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBul.Click

        ' Any runtime error jumps to ErrHnd, including a failed CDbl or CInt conversion below.
        ' ErrHnd shows the error and disposes frmItem but does not clear the barcode box.
        On Error GoTo ErrHnd

        Dim i As Integer
        Dim j As Integer = 0
        Dim nItem As Integer
        Dim sBarcodeBirim As String
        Dim dKatSayi As Double
        Dim frmItem As frmFisItem
        ' Stays True unless glb_bBarkodBulunursaDogrudanListeyeEkle is 1, and is passed to
        ' FormNewBarkod as its second argument.
        Dim bKontrolYapilsin As Boolean = True
        Dim bBarkodBirimliBulundu As Boolean
        Dim bGrupla As Boolean
        Dim bIlkOkumada As Boolean

        ' Not reassigned later in this method. The count-entry prompts below run only when it is
        ' False.
        bIlkOkumada = True

        ' The account check runs only while the grid has no rows, that is before the first line of
        ' the document. Stock documents skip it.
        If dgDetay.VisibleRowCount = 0 Then
            If cCARKART.CARKOD = "" Then
                If Not ModulNo = ModuleNumber.StokFisleri Then
                    ' When the account is mandatory, the user is told, CariSelect opens, and the
                    ' scan is abandoned if CARKOD is still empty afterwards. Style 64 is the
                    ' information icon.
                    If glb_bCariKartSecimiZorunlu = 1 Then
                        MsgBox("Cari Kart seçili değil! Lütfen Cari Kart seçiniz!", 64)
                        CariSelect(True)
                        If cCARKART.CARKOD = "" Then Exit Sub
                    Else
                        ' Style 4 gives Yes/No buttons and 6 is Yes. Yes opens the selection and
                        ' ends this click, so the barcode must be scanned again. No continues
                        ' without an account.
                        If MsgBox("Cari Kart seçili değil! Önce cari kart seçmek ister misiniz!", 4) = 6 Then
                            CariSelect(True)
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If

        ' A blank box ends the click at once, before any check or lookup.
        If Trim(txtBarkod.Text) = "" Then Exit Sub

        bGrupla = False

        ' glb_timer is restarted on each click with a label, then the time of day and CR LF are
        ' appended, building a timing trace string.
        glb_timer = "-Bul Click-"

        glb_timer &= Now.TimeOfDay.ToString & Chr(&HD) & Chr(&HA)

        Dim sBarkod As String

        ' The If/ElseIf chain below turns slash-separated label text into a digit-only barcode.
        ' Only the first pattern that matches applies, and a length not listed in a branch leaves
        ' the text unchanged.
        sBarkod = Trim(txtBarkod.Text)

        ''''HEPSİN BARKOD TARIMA GİRELİM!!!
        '1/B3/B3/B1/BQ-TK/KREMA/L1-837341
        '1/B3/B2/B1/BQ-K/KREMA/L-063-2172
        'L-111-2172068 
        '1/BQ1-M/BİYE/L27111113
        '1/BQ1-M/BİYE/L2711111
        '1/BQ1-M/BİYE/L271111100

        If InStr(sBarkod, "1/B") > 0 And InStr(sBarkod, "/B") > 0 And InStr(sBarkod, "/L") > 0 Then

            ' "1/B" must be replaced before "/B" is removed. Removing "/B" first would split the
            ' "1/B" prefix and leave a lone 1 behind.
            If Len(sBarkod) = 13 Then
                sBarkod = Replace(sBarkod, "1/B", "27111110")
                sBarkod = Replace(sBarkod, "/B", "")
                sBarkod = Replace(sBarkod, "/L", "")
            ElseIf Len(sBarkod) = 12 Then
                ' Split on "L" gives the text before the first L. Its length shows where the
                ' marker sits and so which replacement and padding apply; other positions leave
                ' the text as scanned.
                If Len(Split(sBarkod, "L")(0)) = 5 Then
                    sBarkod = Replace(sBarkod, "1/B", "271111100")
                    sBarkod = Replace(sBarkod, "/B", "")
                    sBarkod = Replace(sBarkod, "/L", "")
                ElseIf Len(Split(sBarkod, "L")(0)) = 6 Then
                    sBarkod = Replace(sBarkod, "1/B", "27111110")
                    sBarkod = Replace(sBarkod, "/B", "")
                    ' The 6-character case uses the shorter replacement and makes up the length
                    ' with a trailing 0.
                    sBarkod = Replace(sBarkod, "/L", "") & "0"
                End If
            ElseIf Len(sBarkod) = 11 Then
                sBarkod = Replace(sBarkod, "1/B", "271111100")
                sBarkod = Replace(sBarkod, "/B", "")
                sBarkod = Replace(sBarkod, "/L", "") & "0"
            End If

        ElseIf InStr(sBarkod, "1/B") > 0 And InStr(sBarkod, "/B") > 0 Then

            ' Only 10-character text is converted here. Replace also removes every further "/B",
            ' not just the first.
            If Len(sBarkod) = 10 Then
                sBarkod = Replace(sBarkod, "1/B", "2711111")
                sBarkod = Replace(sBarkod, "/B", "")
            End If

        ElseIf InStr(sBarkod, "/L") > 0 Then

            ' Each /L case ends at 14 characters. For example, 15 characters lose "/L" to give 13,
            ' and a 0 after the seventh character makes 14.
            If Len(sBarkod) = 15 Then
                sBarkod = Replace(sBarkod, "/L", "")
                sBarkod = Replace(sBarkod, Mid(sBarkod, 1, 7), Mid(sBarkod, 1, 7) & "0")
            ElseIf Len(sBarkod) = 14 Then
                ' With 9 characters before L, removing "/L" leaves 12, and "00" after the seventh
                ' character makes 14. With 10, it also leaves 12, and one inner 0 plus one
                ' trailing 0 make 14.
                If Len(Split(sBarkod, "L")(0)) = 9 Then
                    sBarkod = Replace(sBarkod, "/L", "")
                    sBarkod = Replace(sBarkod, Mid(sBarkod, 1, 7), Mid(sBarkod, 1, 7) & "00")
                ElseIf Len(Split(sBarkod, "L")(0)) = 10 Then
                    sBarkod = Replace(sBarkod, "/L", "")
                    sBarkod = Replace(sBarkod, Mid(sBarkod, 1, 7), Mid(sBarkod, 1, 7) & "0") & "0"
                End If
            ElseIf Len(sBarkod) = 13 Then
                ' 13 characters become 11 without "/L", then 13 with "00" inserted, then 14 with
                ' the trailing 0.
                sBarkod = Replace(sBarkod, "/L", "")
                sBarkod = Replace(sBarkod, Mid(sBarkod, 1, 7), Mid(sBarkod, 1, 7) & "00") & "0"
            End If

        ElseIf InStr(sBarkod, "2711111") > 0 Then

            ' A 12-character digit barcode gets a trailing 0 to reach 13. An 11-character one
            ' passes unchanged.
            If Len(sBarkod) = 12 Or Len(sBarkod) = 11 Then
                If Len(sBarkod) = 12 Then
                    sBarkod += "0"
                End If
            End If

        End If

        ' When a start prefix is configured, text shorter than the prefix or not beginning with it
        ' is rejected. GoTo Devam clears the box without adding anything.
        If sStartBarkod <> "" Then

            If Len(sBarkod) < Len(sStartBarkod) Then
                MsgBox("Barkod hatalı!", 64)
                GoTo Devam
            End If

            If Mid(sBarkod, 1, sStartBarkod.Length) <> sStartBarkod Then
                MsgBox("Barkod başlangıcı hatalı!", 64)
                GoTo Devam
            End If

        End If

        ' Example: with nBarkodLength 13, a 14-character barcode keeps only its first 13
        ' characters, and a 12-character one is rejected.
        If nBarkodLength > 0 Then
            If sBarkod.Length < nBarkodLength Then
                MsgBox("Barkod uzunluğu tanımlanan barkod uzunluğundan kısa!", 64)
                GoTo Devam
            End If
            sBarkod = Mid(sBarkod, 1, CInt(nBarkodLength))
        End If

        bBarkodBirimliBulundu = False
        ' With unit-barcode grouping on, a matching existing line has its quantity increased
        ' instead of a new line being added. If nothing matches, the scan falls through to
        ' frmFisItem.
        If hxd_glb_bHizliBirimliBarkodGrupla = 1 Then

            Dim clBarkodBoy1 As clsBARKODBOY
            clBarkodBoy1 = New clsBARKODBOY(True)

            Dim sBarkodAciklama As String
            Dim sBirimCarpanKodu As String
            Dim sBirimCarpanMiktarKodu As String

            ' When bOnlineStokKart is 1, layouts are read from BARKODBOY over the server
            ' connection. Otherwise they come from tbBARKODBOY in the local SQL CE database, using
            ' the same columns and the same matching.
            If bOnlineStokKart = 1 Then

                Dim cmd_getBARKODBOY As SqlCommand
                cmd_getBARKODBOY = New SqlCommand

                Dim dbsyncRead_getBARKODBOY1 As SqlDataReader
                Dim bok As Boolean = False

                bok = False
                ' Without a server connection the click ends here, before the barcode box is
                ' cleared.
                If StartDBConn() = False Then
                    MsgBox("Uzak sunucu bağlantısı yapılamadı!", 64)
                    Exit Sub
                End If
                bok = True

                With cmd_getBARKODBOY
                    .Connection = dbConn
                    .CommandText = "SELECT     BARBOYNO, BARBOYACIKLAMA, BARBOYSKBAS, BARBOYSKBOY, BARBOY1BAS, BARBOY1BOY, BARBOY2BAS " & _
                                   "FROM BARKODBOY " & _
                                   "WHERE (BARBOYNO > 1000) AND BARBOYACIKLAMA <> ''"
                    dbsyncRead_getBARKODBOY1 = .ExecuteReader()

                    ' This loop stops at the first matching row, as the local lookup does.
                    Do While dbsyncRead_getBARKODBOY1.Read

                        sBarkodAciklama = IfDBNull(dbsyncRead_getBARKODBOY1.Item("BARBOYACIKLAMA"), "")

                        ' A row matches when its BARBOYACIKLAMA is a prefix of the barcode. The
                        ' query's filter on empty text matters, because an empty description would
                        ' be a prefix of every barcode.
                        If sBarkodAciklama = Mid(sBarkod, 1, sBarkodAciklama.Length) Then

                            clBarkodBoy1.BARBOYNO = CLng(IfDBNull(dbsyncRead_getBARKODBOY1.Item("BARBOYNO"), 0))
                            clBarkodBoy1.BARBOYACIKLAMA = CStr(IfDBNull(dbsyncRead_getBARKODBOY1.Item("BARBOYACIKLAMA"), ""))
                            clBarkodBoy1.BARBOYSKBAS = CLng(IfDBNull(dbsyncRead_getBARKODBOY1.Item("BARBOYSKBAS"), 0))
                            clBarkodBoy1.BARBOYSKBOY = CLng(IfDBNull(dbsyncRead_getBARKODBOY1.Item("BARBOYSKBOY"), 0))
                            clBarkodBoy1.BARBOY1BAS = CLng(IfDBNull(dbsyncRead_getBARKODBOY1.Item("BARBOY1BAS"), 0))
                            clBarkodBoy1.BARBOY1BOY = CLng(IfDBNull(dbsyncRead_getBARKODBOY1.Item("BARBOY1BOY"), 0))
                            clBarkodBoy1.BARBOY2BAS = CLng(IfDBNull(dbsyncRead_getBARKODBOY1.Item("BARBOY2BAS"), 0))

                            ' The BAS values are zero-based offsets, and +1 turns them into Mid's
                            ' 1-based start. Example: BARBOY1BAS 7, BARBOY1BOY 5 and BARBOY2BAS 2
                            ' take characters 8–10 as the whole part and 11–12 as the fractional
                            ' part.
                            sBirimCarpanKodu = Mid(sBarkod, clBarkodBoy1.BARBOY1BAS + 1, clBarkodBoy1.BARBOY1BOY - clBarkodBoy1.BARBOY2BAS)
                            sBirimCarpanMiktarKodu = Mid(sBarkod, clBarkodBoy1.BARBOY1BAS + 1 + clBarkodBoy1.BARBOY1BOY - clBarkodBoy1.BARBOY2BAS, clBarkodBoy1.BARBOY2BAS)
                            ' The stock part is BARBOYSKBOY characters starting after offset
                            ' BARBOYSKBAS. It is the text searched for in clBarkodlar below.
                            sBarcodeBirim = Mid(sBarkod, clBarkodBoy1.BARBOYSKBAS + 1, clBarkodBoy1.BARBOYSKBOY)
                            Exit Do

                        End If

                    Loop

                    'Close the reader.
                    dbsyncRead_getBARKODBOY1.Close()
                    .Dispose()

                End With

            Else

                Dim cmd_getBARKODBOY As SqlCeCommand
                cmd_getBARKODBOY = New SqlCeCommand

                Dim dbsyncRead_getBARKODBOY1 As SqlCeDataReader

                With cmd_getBARKODBOY
                    .Connection = dbConnCE
                    .CommandText = "SELECT     BARBOYNO, BARBOYACIKLAMA, BARBOYSKBAS, BARBOYSKBOY, BARBOY1BAS, BARBOY1BOY, BARBOY2BAS " & _
                                   "FROM tbBARKODBOY " & _
                                   "WHERE (BARBOYNO > 1000) AND BARBOYACIKLAMA <> ''"
                    dbsyncRead_getBARKODBOY1 = .ExecuteReader()

                    Do While dbsyncRead_getBARKODBOY1.Read

                        sBarkodAciklama = IfDBNull(dbsyncRead_getBARKODBOY1.Item("BARBOYACIKLAMA"), "")

                        ' Same prefix test as the server branch, so both sources pick a layout the
                        ' same way.
                        If sBarkodAciklama = Mid(sBarkod, 1, sBarkodAciklama.Length) Then

                            clBarkodBoy1.BARBOYNO = CLng(IfDBNull(dbsyncRead_getBARKODBOY1.Item("BARBOYNO"), 0))
                            clBarkodBoy1.BARBOYACIKLAMA = CStr(IfDBNull(dbsyncRead_getBARKODBOY1.Item("BARBOYACIKLAMA"), ""))
                            clBarkodBoy1.BARBOYSKBAS = CLng(IfDBNull(dbsyncRead_getBARKODBOY1.Item("BARBOYSKBAS"), 0))
                            clBarkodBoy1.BARBOYSKBOY = CLng(IfDBNull(dbsyncRead_getBARKODBOY1.Item("BARBOYSKBOY"), 0))
                            clBarkodBoy1.BARBOY1BAS = CLng(IfDBNull(dbsyncRead_getBARKODBOY1.Item("BARBOY1BAS"), 0))
                            clBarkodBoy1.BARBOY1BOY = CLng(IfDBNull(dbsyncRead_getBARKODBOY1.Item("BARBOY1BOY"), 0))
                            clBarkodBoy1.BARBOY2BAS = CLng(IfDBNull(dbsyncRead_getBARKODBOY1.Item("BARBOY2BAS"), 0))

                            ' Same offset arithmetic as the server branch. A row whose BARBOY2BAS
                            ' is larger than BARBOY1BOY gives a negative length to Mid, which
                            ' raises an error that goes to ErrHnd.
                            sBirimCarpanKodu = Mid(sBarkod, clBarkodBoy1.BARBOY1BAS + 1, clBarkodBoy1.BARBOY1BOY - clBarkodBoy1.BARBOY2BAS)
                            sBirimCarpanMiktarKodu = Mid(sBarkod, clBarkodBoy1.BARBOY1BAS + 1 + clBarkodBoy1.BARBOY1BOY - clBarkodBoy1.BARBOY2BAS, clBarkodBoy1.BARBOY2BAS)
                            sBarcodeBirim = Mid(sBarkod, clBarkodBoy1.BARBOYSKBAS + 1, clBarkodBoy1.BARBOYSKBOY)
                            Exit Do

                        End If

                    Loop

                    'Close the reader.
                    dbsyncRead_getBARKODBOY1.Close()
                    dbsyncRead_getBARKODBOY1.Dispose()
                    .Dispose()
                End With

            End If

            ' Parsed after the reader is closed. Digits that do not parse raise an error that goes
            ' to ErrHnd.
            If sBirimCarpanKodu IsNot Nothing Then dKatSayi = CDbl(sBirimCarpanKodu & WhatToUseDecimalPointer() & sBirimCarpanMiktarKodu)

            ' The two parts are joined with WhatToUseDecimalPointer's separator, so "012" and "50"
            ' give 12.5. Index i in clBarkodlar pairs with Satir(i + 1). If no layout matched,
            ' sBarcodeBirim is Nothing, Nothing <> "" is False in VB, and no line is touched.
            For i = 0 To clBarkodlar.Count - 1

                If sBarcodeBirim <> "" Then

                    ' This is a containment test, not equality. The first entry that holds the
                    ' stock part anywhere wins.
                    If InStr(clBarkodlar.Item(i), sBarcodeBirim) Then

                        bBarkodBirimliBulundu = True
                        nItem = i + 1

                        ' Subtract mode negates the multiplier. This happens at most once per
                        ' click, because a match always ends at Devam.
                        If chkCikar.Checked = True Then
                            dKatSayi = dKatSayi * -1
                        End If

                        Dim Fiyat1 As Double
                        Dim dKDVTUTAR As Double
                        Dim dKDVMATRAH As Double
                        Dim Tutar As Double
                        Dim Miktar As Double
                        Dim dIskonto1 As Double
                        Dim dIskonto2 As Double
                        Dim dIskonto3 As Double
                        Dim dIskonto4 As Double
                        Dim dIskonto5 As Double
                        Dim TSATIRINDIRIM As Double

                        ' These values are snapshots taken before the change. The tax and discount
                        ' updates below scale by these old totals.
                        Fiyat1 = Satir(nItem).FIYAT
                        dKDVTUTAR = Satir(nItem).KDVTUTAR
                        dKDVMATRAH = Satir(nItem).KDVMATRAH
                        Tutar = Satir(nItem).TUTAR
                        Miktar = Satir(nItem).MIKTAR
                        dIskonto1 = Satir(nItem).INDIRIMTUTAR1
                        dIskonto2 = Satir(nItem).INDIRIMTUTAR2
                        dIskonto3 = Satir(nItem).INDIRIMTUTAR3
                        dIskonto4 = Satir(nItem).INDIRIMTUTAR4
                        dIskonto5 = Satir(nItem).INDIRIMTUTAR5
                        TSATIRINDIRIM = Satir(nItem).TSATIRINDIRIM

                        'incrementit - start

                        If glb_sFisSatirAciklama1 = "OKUTMA_SAYISI" Then
                            If Satir(nItem).ACIKLAMA1 = "" Then
                                Satir(nItem).ACIKLAMA1 = 0
                            End If
                            ' Manual count entry opens the input panel preset to 1. OK stores the
                            ' entered value, while any other result leaves nMiktar at 0, so the
                            ' counter does not change.
                            If glb_bSatirAciklamayaOkutmaSayisiElleGirilsin = 1 And bIlkOkumada = False Then
                                Dim nMiktar As Integer
                                Dim frmINPUT As frmInputPanel = New frmInputPanel
                                With frmINPUT
                                    .Value = 1
                                    .FormInput()
                                    Select Case .Result
                                        Case MsgBoxResult.Ok
                                            nMiktar = .Value
                                    End Select
                                    .Dispose()
                                End With
                                If IsNumeric(Satir(nItem).ACIKLAMA1) And chkCikar.Checked = False Then Satir(nItem).ACIKLAMA1 = CLng(Satir(nItem).ACIKLAMA1) + nMiktar
                                If IsNumeric(Satir(nItem).ACIKLAMA1) And chkCikar.Checked = True Then Satir(nItem).ACIKLAMA1 = CLng(Satir(nItem).ACIKLAMA1) - nMiktar
                            Else
                                If IsNumeric(Satir(nItem).ACIKLAMA1) And chkCikar.Checked = False Then Satir(nItem).ACIKLAMA1 = CLng(Satir(nItem).ACIKLAMA1) + 1
                                If IsNumeric(Satir(nItem).ACIKLAMA1) And chkCikar.Checked = True Then Satir(nItem).ACIKLAMA1 = CLng(Satir(nItem).ACIKLAMA1) - 1
                            End If
                        End If

                        ' Same counter logic for the second description field.
                        If glb_sFisSatirAciklama2 = "OKUTMA_SAYISI" Then
                            If Satir(nItem).ACIKLAMA2 = "" Then
                                Satir(nItem).ACIKLAMA2 = 0
                            End If
                            If glb_bSatirAciklamayaOkutmaSayisiElleGirilsin = 1 And bIlkOkumada = False Then
                                Dim nMiktar As Integer
                                Dim frmINPUT As frmInputPanel = New frmInputPanel
                                With frmINPUT
                                    .Value = 1
                                    .FormInput()
                                    Select Case .Result
                                        Case MsgBoxResult.Ok
                                            nMiktar = .Value
                                    End Select
                                    .Dispose()
                                End With
                                If IsNumeric(Satir(nItem).ACIKLAMA2) And chkCikar.Checked = False Then Satir(nItem).ACIKLAMA2 = CLng(Satir(nItem).ACIKLAMA2) + nMiktar
                                If IsNumeric(Satir(nItem).ACIKLAMA2) And chkCikar.Checked = True Then Satir(nItem).ACIKLAMA2 = CLng(Satir(nItem).ACIKLAMA2) - nMiktar
                            Else
                                If IsNumeric(Satir(nItem).ACIKLAMA2) And chkCikar.Checked = False Then Satir(nItem).ACIKLAMA2 = CLng(Satir(nItem).ACIKLAMA2) + 1
                                If IsNumeric(Satir(nItem).ACIKLAMA2) And chkCikar.Checked = True Then Satir(nItem).ACIKLAMA2 = CLng(Satir(nItem).ACIKLAMA2) - 1
                            End If
                        End If

                        ' Same counter logic for the third description field.
                        If glb_sFisSatirAciklama3 = "OKUTMA_SAYISI" Then
                            If Satir(nItem).ACIKLAMA3 = "" Then
                                Satir(nItem).ACIKLAMA3 = 0
                            End If
                            If glb_bSatirAciklamayaOkutmaSayisiElleGirilsin = 1 And bIlkOkumada = False Then
                                Dim nMiktar As Integer
                                Dim frmINPUT As frmInputPanel = New frmInputPanel
                                With frmINPUT
                                    .Value = 1
                                    .FormInput()
                                    Select Case .Result
                                        Case MsgBoxResult.Ok
                                            nMiktar = .Value
                                    End Select
                                    .Dispose()
                                End With
                                If IsNumeric(Satir(nItem).ACIKLAMA3) And chkCikar.Checked = False Then Satir(nItem).ACIKLAMA3 = CLng(Satir(nItem).ACIKLAMA3) + nMiktar
                                If IsNumeric(Satir(nItem).ACIKLAMA3) And chkCikar.Checked = True Then Satir(nItem).ACIKLAMA3 = CLng(Satir(nItem).ACIKLAMA3) - nMiktar
                            Else
                                If IsNumeric(Satir(nItem).ACIKLAMA3) And chkCikar.Checked = False Then Satir(nItem).ACIKLAMA3 = CLng(Satir(nItem).ACIKLAMA3) + 1
                                If IsNumeric(Satir(nItem).ACIKLAMA3) And chkCikar.Checked = True Then Satir(nItem).ACIKLAMA3 = CLng(Satir(nItem).ACIKLAMA3) - 1
                            End If
                        End If
                        'incrementit - end

                        Satir(nItem).MIKTAR += dKatSayi

                        ' A result below zero resets the whole line instead of storing negative
                        ' amounts. This path also clears the clBarkodlar entry, so the line stops
                        ' matching later scans.
                        If Satir(nItem).MIKTAR < 0 And chkCikar.Enabled = True Then
                            ' Clearing the key text means later scans no longer find this line,
                            ' even after its quantity returns to zero.
                            clBarkodlar.Item(i) = ""
                            With Satir(nItem)
                                .MIKTAR = 0
                                .TUTAR = 0
                                .KDVTUTAR = 0
                                .KDVMATRAH = 0
                                .INDIRIMTUTAR1 = 0
                                .INDIRIMTUTAR2 = 0
                                .INDIRIMTUTAR3 = 0
                                .INDIRIMTUTAR4 = 0
                                .INDIRIMTUTAR5 = 0
                                .TSATIRINDIRIM = 0
                                ' MIKTAR2 is cleared with the rest so the secondary quantity does
                                ' not keep the old amount.
                                .MIKTAR2 = 0
                            End With
                        Else
                            ' Example: Fiyat1 10, old MIKTAR 2, Tutar 20, KDVTUTAR 3.6,
                            ' INDIRIMTUTAR1 4 and dKatSayi 1.5 give TUTAR 35, KDVTUTAR 3.6 × 35 /
                            ' 20 = 6.3, and INDIRIMTUTAR1 4 + 4 × 1.5 / 2 = 7.
                            Satir(nItem).MIKTAR2 += dKatSayi
                            Satir(nItem).TUTAR += Fiyat1 * dKatSayi
                            ' Tax and tax base keep their old ratio to the amount, so they follow
                            ' the new TUTAR rather than adding a price-based delta.
                            Satir(nItem).KDVTUTAR = dKDVTUTAR * Satir(nItem).TUTAR / Tutar
                            Satir(nItem).KDVMATRAH = dKDVMATRAH * Satir(nItem).TUTAR / Tutar
                            ' Each discount grows by its old per-unit share times the added
                            ' quantity, so the per-unit discount stays the same.
                            Satir(nItem).INDIRIMTUTAR1 += dIskonto1 * dKatSayi / Miktar
                            Satir(nItem).INDIRIMTUTAR2 += dIskonto2 * dKatSayi / Miktar
                            Satir(nItem).INDIRIMTUTAR3 += dIskonto3 * dKatSayi / Miktar
                            Satir(nItem).INDIRIMTUTAR4 += dIskonto4 * dKatSayi / Miktar
                            Satir(nItem).INDIRIMTUTAR5 += dIskonto5 * dKatSayi / Miktar
                            Satir(nItem).TSATIRINDIRIM += TSATIRINDIRIM * dKatSayi / Miktar

                            ' A quantity of exactly zero also detaches the line from later scans,
                            ' but its other totals stay as computed.
                            If Satir(nItem).MIKTAR = 0 Then
                                clBarkodlar.Item(i) = ""
                            End If

                        End If

                        ' After updating one line, the grid is redrawn and subtract mode is reset.
                        ' Only the first matching line changes per scan.
                        RefreshItemList(False)
                        chkCikar.Checked = False
                        GoTo Devam

                    End If

                End If

            Next

            ' No line matched. Subtract mode is cleared anyway, and the scan continues as a new
            ' item.
            chkCikar.Checked = False

        End If

        ' frmFisItem receives the current lines and the document header values so it can handle
        ' the scanned item against them.
        frmItem = New frmFisItem
        With frmItem
            .clFisSatir.AddRange(Satir)
            .GCFLAG = GCFLAG
            .DEPKOD = cboDepo.Text
            .cCARKART = cCARKART
            .MAINFIYTIP = MAINFIYTIP
            .MAINIADE = MAINIADE
            .FTNO = FTNO
            .ModulNo = ModulNo

            ' CInt fails on non-numeric VAT text and goes to ErrHnd. Each discount rate is passed
            ' only when it is numeric.
            .FISGENKDVORAN = CInt(txtKDVORAN.Text)
            If IsNumeric(txtIndirimOran1.Text) Then .GENELINDIRIMYUZ1 = CDbl(txtIndirimOran1.Text)
            If IsNumeric(txtIndirimOran2.Text) Then .GENELINDIRIMYUZ2 = CDbl(txtIndirimOran2.Text)
            If IsNumeric(txtIndirimOran3.Text) Then .GENELINDIRIMYUZ3 = CDbl(txtIndirimOran3.Text)

            If glb_bBarkodBulunursaDogrudanListeyeEkle = 1 Then
                bKontrolYapilsin = False
            End If

            ' Only an OK result from the item form adds anything. Other results skip straight to
            ' disposal.
            .FormNewBarkod(sBarkod, bKontrolYapilsin, 0)

            If .Result = MsgBoxResult.Ok Then
                ' Grouping applies when it is on for all documents or for the current module's
                ' document type.
                If glb_GruplaTumu = 1 Or (glb_GruplaFatura = 1 And ModulNo = ModuleNumber.Faturalar) Or (glb_GruplaIrsaliye = 1 And ModulNo = ModuleNumber.Irsaliyeler) Or (glb_GruplaSiparis = 1 And ModulNo = ModuleNumber.Siparisler) Or (glb_GruplaAmbarFisi = 1 And ModulNo = ModuleNumber.StokFisleri) Then
                    bGrupla = True
                End If

                ' Counts lines with a positive quantity before the insert. Zeroed lines are not
                ' counted.
                For i = 1 To UBound(Satir)
                    If Satir(i).MIKTAR > 0 Then
                        j = j + 1
                    End If
                Next i

                If glb_bDemo Then
                    ' In demo mode, a sixth item is refused once five lines already have a
                    ' positive quantity.
                    If j >= 5 Then
                        MsgBox("Program DEMO olduğudan daha fazla ürün ekleyemezsiniz!", 64)
                        frmItem.Dispose()
                        Exit Sub
                    End If
                End If

                ' Example: with glb_MaxSatirGiris 50 and 50 counted lines, the new item is refused
                ' and the form disposed.
                If j >= glb_MaxSatirGiris Then
                    MsgBox("Okutulan satır sayısı " & glb_MaxSatirGiris & " den fazla olamaz!", 64)
                    frmItem.Dispose()
                    Exit Sub
                End If

                ' sBarcodeBirim is set only when the unit lookup ran and a layout matched.
                ' Otherwise it is passed unset.
                InsertItemList(.cFisSatir, True, bGrupla, .hxd_bBirimliBarkod, sBarcodeBirim)

                RefreshItemList(False)

            End If

            ' The item form is disposed whether or not the user confirmed.
            .Dispose()

        End With

Devam:

        ' Every non-error path that reaches Devam clears and refocuses the box, ready for the next
        ' scan.
        txtBarkod.Text = ""
        txtBarkod.Focus()
        Exit Sub

ErrHnd:
        MsgBox("HATA(cmdBul_Click): " & Err.Number & " " & Err.Description)
        ' frmItem is set only after the barcode checks, so earlier errors have nothing to dispose.
        If frmItem IsNot Nothing Then frmItem.Dispose()
    End Sub

End Class
