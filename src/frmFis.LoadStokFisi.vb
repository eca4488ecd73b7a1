' Loads a stored stock slip, identified by REFNO, into this form and returns True only when the
' whole load succeeds. It reads the slip header through cSTKFIS and fetches the account card,
' either locally or online. It copies the header fields into the controls and applies the settings
' for the slip type. It then reads the slip's rows from tbSTKHAR, builds a clsFisSatir for each
' row with stock card figures added, and passes each one to InsertItemList before one final
' RefreshItemList. Every early exit returns False, and any runtime error jumps to hata, which
' shows the error number and description.
Imports System.Data.SqlServerCe

Partial Public Class frmFis
    Inherits System.Windows.Forms.Form

#Region " Value Types "

#End Region

#Region " Controls "

#End Region

#Region " Methods "

    Private Function LoadStokFisi(ByVal REFNO As Long) As Boolean

        ' The handler at hata closes the reader and the command, so an error during row reading
        ' does not leave them open.
        On Error GoTo hata

        ' The result starts as False, so every Exit Function before the end of the method reports
        ' failure to the caller.
        LoadStokFisi = False

        'fiş özel kod atamaları
        cboFISOZELKOD1 = LoadComboOZELKOD(cboFISOZELKOD1, 1, 6)
        ' The combos are refilled before the header is read so that SetComboOZELKOD can later
        ' select the stored codes. The numeric arguments must match the ones passed to
        ' SetComboOZELKOD further down.
        cboFISOZELKOD2 = LoadComboOZELKOD(cboFISOZELKOD2, 1, 7)
        cboFISOZELKOD3 = LoadComboOZELKOD(cboFISOZELKOD3, 1, 8)

        cSTKFIS.STKFISREFNO = REFNO
        ' If the header is not found locally, the method returns False with only the combos
        ' filled.
        If cSTKFIS.Select_Local = False Then
            Exit Function

        End If
        ' A slip that has already been sent is still shown in full, but saving is disabled.
        If cSTKFIS.bTransfer = 1 Then
            btnKaydet.Enabled = False
            MsgBox("Fiş sisteme gönderilmiş! Fişin üzerinde değişiklik yapamazsınız!", MsgBoxStyle.Information)
        End If
        Dim command As New System.Data.SqlServerCe.SqlCeCommand
        Dim cFisSatir As clsFisSatir = New clsFisSatir
        Dim cSTKKART As New clsSTKKART(True)

        '-----------------------------------------------------------------
        'cari kartı doldur
        '-----------------------------------------------------------------
        cCARKART.CARKOD = cSTKFIS.STKFISCARKOD

        'belge bilgileri
        cCARKART.CARKOD = cSTKFIS.STKFISCARKOD
        'performansı arttırmak için eklendi
        If bOnlineCariKart = 0 Then
            ' bOnlineCariKart decides where the account card is read from. A failed read from
            ' either source returns False before any header field reaches the form.
            If cCARKART.Select_Local = False Then
                Exit Function
            End If
        Else
            If cCARKART.Select_Online = False Then
                Exit Function
            End If
        End If
        txtCARKOD.Text = cCARKART.CARKOD
        txtCARUNVAN.Text = cCARKART.CARUNVAN
        txtCARDOVKOD1.Text = cCARKART.CARDOVKOD1

        ' DateSerial rebuilds the date from its year, month and day, so any time part of STKFISTAR
        ' is dropped.
        dtTarih.Value = DateSerial(cSTKFIS.STKFISTAR.Year, cSTKFIS.STKFISTAR.Month, cSTKFIS.STKFISTAR.Day)
        cboDepo.Text = cSTKFIS.STKFISANADEPO
        cboKarsiDepo.Text = cSTKFIS.STKFISKARDEPO

        txtEVRAKNO1.Text = cSTKFIS.STKFISEVRAKNO1
        txtEVRAKNO2.Text = cSTKFIS.STKFISEVRAKNO2
        txtEVRAKNO3.Text = cSTKFIS.STKFISEVRAKNO3

        txtACIKLAMA1.Text = cSTKFIS.STKFISACIKLAMA1
        txtACIKLAMA2.Text = cSTKFIS.STKFISACIKLAMA2
        txtACIKLAMA3.Text = cSTKFIS.STKFISACIKLAMA3

        ' Any of the three description fields can be configured to carry the box count. The fields
        ' are checked in order 1, 2, 3, so the last numeric one wins: with fields 1 and 3
        ' configured and holding "4" and "7", glb_nKoliNo ends as 7. Non-numeric text leaves the
        ' earlier value unchanged.
        If glb_sFisGenelAciklama1 = "KOLI_SAYISI" Then
            If IsNumeric(cSTKFIS.STKFISACIKLAMA1) = True Then
                glb_nKoliNo = CInt(cSTKFIS.STKFISACIKLAMA1)
                lblKoliNo.Text = CStr(glb_nKoliNo)
            End If
        End If
        If glb_sFisGenelAciklama2 = "KOLI_SAYISI" Then
            If IsNumeric(cSTKFIS.STKFISACIKLAMA2) = True Then
                glb_nKoliNo = CInt(cSTKFIS.STKFISACIKLAMA2)
                lblKoliNo.Text = CStr(glb_nKoliNo)
            End If
        End If
        If glb_sFisGenelAciklama3 = "KOLI_SAYISI" Then
            If IsNumeric(cSTKFIS.STKFISACIKLAMA3) = True Then
                glb_nKoliNo = CInt(cSTKFIS.STKFISACIKLAMA3)
                lblKoliNo.Text = CStr(glb_nKoliNo)
            End If
        End If

        ' ModulNo and FTNO are form-level state that LoadSTKFISTIPI reads. The slip-type settings
        ' are applied before any row is inserted.
        ModulNo = ModuleNumber.StokFisleri
        FTNO = cSTKFIS.STKFISTIPI
        'Fiş tipi ayarları
        If Not LoadSTKFISTIPI(ModulNo, FTNO) Then Exit Function

        'fiş özel kod atamaları
        cboFISOZELKOD1.Text = SetComboOZELKOD(cboFISOZELKOD1, 1, 6, cSTKFIS.STKFISOZKOD1)
        ' SetComboOZELKOD returns the text to show for the stored code, using the list that was
        ' loaded earlier.
        cboFISOZELKOD2.Text = SetComboOZELKOD(cboFISOZELKOD2, 1, 7, cSTKFIS.STKFISOZKOD2)
        cboFISOZELKOD3.Text = SetComboOZELKOD(cboFISOZELKOD3, 1, 8, cSTKFIS.STKFISOZKOD3)
        '-----------------------------------------------------------------
        'KALEMLER
        '-----------------------------------------------------------------
        command.Connection = dbConnCE
        ' Ordering by STKHARSIRANO makes the rows reach InsertItemList in their saved sequence.
        command.CommandText = "SELECT * FROM tbSTKHAR WHERE STKHARREFNO=@REFNO ORDER BY STKHARSIRANO"
        command.Parameters.Add(New SqlCeParameter("@REFNO", REFNO))

        Dim reader As SqlCeDataReader = command.ExecuteReader()
        Do While reader.Read()
            ' A new object is made for each row, so each list entry is a separate instance.
            cFisSatir = New clsFisSatir
            With cFisSatir
                .INDIRIMTUTAR1 = CType(IfDBNull(reader("STKHARISKGTUT1"), 0), Double)
                .INDIRIMYUZ1 = CType(IfDBNull(reader("STKHARISKYUZ1"), 0), Double)
                .INDIRIMTUTAR2 = CType(IfDBNull(reader("STKHARISKGTUT2"), 0), Double)
                .INDIRIMYUZ2 = CType(IfDBNull(reader("STKHARISKYUZ2"), 0), Double)
                .INDIRIMTUTAR3 = CType(IfDBNull(reader("STKHARISKGTUT3"), 0), Double)
                .INDIRIMYUZ3 = CType(IfDBNull(reader("STKHARISKYUZ3"), 0), Double)
                .INDIRIMTUTAR4 = CType(IfDBNull(reader("STKHARISKGTUT4"), 0), Double)
                .INDIRIMYUZ4 = CType(IfDBNull(reader("STKHARISKYUZ4"), 0), Double)
                .INDIRIMTUTAR5 = CType(IfDBNull(reader("STKHARISKGTUT5"), 0), Double)
                .INDIRIMYUZ5 = CType(IfDBNull(reader("STKHARISKYUZ5"), 0), Double)
                ' The total row discount adds the five STKHARISKYTUT amounts and then, on the next
                ' line, the five STKHARISKGTUT amounts, with null counting as 0. For example,
                ' YTUT1=10 and GTUT1=5 with every other column null gives 15.
                .TSATIRINDIRIM = CType(IfDBNull(reader("STKHARISKYTUT1"), 0) + IfDBNull(reader("STKHARISKYTUT2"), 0) + IfDBNull(reader("STKHARISKYTUT3"), 0) + IfDBNull(reader("STKHARISKYTUT4"), 0) + IfDBNull(reader("STKHARISKYTUT5"), 0), Double)
                .TSATIRINDIRIM += IfDBNull(reader("STKHARISKGTUT1"), 0) + IfDBNull(reader("STKHARISKGTUT2"), 0) + IfDBNull(reader("STKHARISKGTUT3"), 0) + IfDBNull(reader("STKHARISKGTUT4"), 0) + IfDBNull(reader("STKHARISKGTUT5"), 0)
                .FIYAT = IfDBNull(reader("STKHARFIYAT"), "")
                ' The unit currency price is the currency total divided by the quantity, for
                ' example 150 / 3 = 50. It is set only when the quantity is positive, which avoids
                ' dividing by zero; otherwise the field keeps its default.
                If IfDBNull(reader("STKHARMIKTAR"), 0) > 0 Then
                    .DOVIZLIFIYAT = CType(IfDBNull(reader("STKHARDOVTUTAR"), 0) / IfDBNull(reader("STKHARMIKTAR"), 0), Double) 'birimetil fiuyat diyebilirsin.
                End If
                .DOVIZKODU = IfDBNull(reader("STKHARDOVKOD"), "")
                .DOVIZTURU = IfDBNull(reader("STKHARDOVTUR"), "")
                .PARTIKOD = IfDBNull(reader("STKHARPARTINO"), "")
                .ACIKLAMA1 = IfDBNull(reader("STKHARACIKLAMA"), "")
                .ACIKLAMA2 = IfDBNull(reader("STKHARACIKLAMA2"), "")
                .ACIKLAMA3 = IfDBNull(reader("STKHARACIKLAMA3"), "")
                .KDVMATRAH = IfDBNull(reader("STKHARKDVMATRAH"), 0)
                .KDVTUTAR = IfDBNull(reader("STKHARKDVTUTAR"), 0)
                .KDVYUZ = IfDBNull(reader("STKHARKDVYUZ"), 0)
                .MIKTAR = IfDBNull(reader("STKHARMIKTAR"), 0)
                .MIKTAR2 = IfDBNull(reader("STKHARMIKTAR2"), 0)
                .MIKTAR3 = IfDBNull(reader("STKHARMIKTAR3"), 0)
                .MIKTAR4 = IfDBNull(reader("STKHARMIKTAR4"), 0)
                .MIKTAR5 = IfDBNull(reader("STKHARMIKTAR5"), 0)
                .NETFIYAT = IfDBNull(reader("STKHARNETFIYAT"), 0)
                .NETTUTAR = IfDBNull(reader("STKHARNETTUTAR"), 0)
                .OTVORAN = IfDBNull(reader("STKHAROTVORAN"), 0)
                .OTVTUTAR = IfDBNull(reader("STKHAROTVTUTAR"), 0)
                .RB1 = IfDBNull(reader("STKHARRB1"), "")
                .RB2 = IfDBNull(reader("STKHARRB2"), "")
                .SERINO1 = IfDBNull(reader("STKHARSERINO1"), "")
                .SERINO2 = IfDBNull(reader("STKHARSERINO2"), "")
                .SIRANO = IfDBNull(reader("STKHARSIRANO"), 0)
                .STKBARKOD = IfDBNull(reader("STKHARBARKOD"), "")
                .STKBIRIM = IfDBNull(reader("STKHARSTKBRM"), "")
                .STKCINSI = IfDBNull(reader("STKHARSTKCINS"), "")
                .STKKOD = IfDBNull(reader("STKHARSTKKOD"), "")
                .OZELKOD = IfDBNull(reader("STKHAROZKOD"), "")
                .TOPLAMIND = IfDBNull(reader("STKHARTOPLAMIND"), 0)
                .TOPLAMMASRAF = IfDBNull(reader("STKHARTOPLAMMAS"), 0)
                ' TOPLAMTUT is filled from the same STKHARKDVMATRAH column as KDVMATRAH.
                .TOPLAMTUT = IfDBNull(reader("STKHARKDVMATRAH"), 0)
                .TUTAR = IfDBNull(reader("STKHARTUTAR"), 0)
                ' Only rows that have a stock code look up the stock card. If that lookup fails,
                ' the reader and command are closed and the method returns False, although the
                ' rows read before it are already in the list.
                If IfDBNull(reader("STKHARSTKKOD"), "") <> "" Then
                    cSTKKART = New clsSTKKART(True)
                    cSTKKART.STKKOD = IfDBNull(reader("STKHARSTKKOD"), "")
                    If cSTKKART.Select_Local = False Then
                        reader.Close()
                        reader.Dispose()
                        command.Dispose()
                        Exit Function
                    End If
                    .StokMiktar = cSTKKART.STKBAKIYE
                    .SiparisMiktarAlis = cSTKKART.STKREZGIRSIPMIK
                    .SiparisMiktarSatis = cSTKKART.STKREZCIKSIPMIK

                    .StokBakiye = cSTKKART.STKBAKIYE

                End If

            End With
            ' Each row is added as soon as it is built, and the list is redrawn only once, at the
            ' end.
            InsertItemList(cFisSatir, True, False, False, "")
        Loop
        reader.Close()
        reader.Dispose()
        command.Dispose()

        ' chkCikar is shown only when grouping by unit barcode is turned on.
        If hxd_glb_bHizliBirimliBarkodGrupla = 1 Then
            chkCikar.Visible = True
        End If

        ' Success is recorded before the refresh, so an error raised inside RefreshItemList goes
        ' to hata but the method still returns True.
        LoadStokFisi = True

        RefreshItemList(False)
        Exit Function
hata:

        ' The reader is checked before it is closed because an error can happen before it is
        ' opened.
        If Not reader Is Nothing Then reader.Close()
        If Not command Is Nothing Then command.Dispose()

        MsgBox("(LoadStokFisi) Hata:" + CStr(Err.Number) + "-" + Err.Description)

    End Function

#End Region

End Class
