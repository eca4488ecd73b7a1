' Validates the settings form's numeric inputs, then copies every option on the form into shared
' global variables and persists each one through SaveSetting under a string key. Control runs in a
' single pass: seven numeric checks come first, and the globals are overwritten only when all of
' them pass. Each global is assigned and then saved immediately, so the in-memory value and the
' stored value change together. Check boxes become 1 or 0, radio groups become a code string, free
' text is stored as typed, and a few numeric fields get a default when their text is not numeric.
' After every setting is saved, Kaydet_YetkiKisit runs, and the Boolean result tells the caller
' whether the whole save reached its end.
Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when every validation passed, every setting was written and
    ''' Kaydet_YetkiKisit returned. Returns False when a numeric field is rejected, and in that case
    ''' nothing has been assigned or saved yet. An exception raised partway through leaves the
    ''' function without a result, and the settings written before that point stay written.
    ''' </summary>
    Private Function AyarlariKaydet() As Boolean
        ' The function name is used as the return variable, so setting it to False first makes
        ' each bare Exit Function below return False without repeating the value.
        AyarlariKaydet = False

        ' All seven IsNumeric checks run before the first assignment, so a rejected field leaves
        ' every global and every stored setting exactly as it was. IsNumeric returns False for an
        ' empty string, which means a blank required field is rejected just like text such as
        ' "abc". Only the first failing field is reported, because each check exits at once after
        ' its message box.
        If Not IsNumeric(txtIndirilecekMaximunCariHareketSayisi.Text) Then
            MsgBox("İndirilecek maksimum cari hareket sayısı sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' The tax rate must pass this check because it is later assigned from the text with no
        ' fallback. A value such as "18" or "8,5" passes, depending on the current culture's
        ' decimal separator, while an empty box stops the save here.
        If Not IsNumeric(txtKDVORAN.Text) Then
            MsgBox("KDV oranı sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' Once this check passes, the fallback of 999 applied further down is not reached within
        ' this method, because the same text is tested again there.
        If Not IsNumeric(txtSEVNO.Text) Then
            MsgBox("Seviye numarası sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' The print count is checked here as well as further down. A non-numeric entry stops the
        ' whole save instead of silently becoming the default of 1.
        If Not IsNumeric(txtPrintCount.Text) Then
            MsgBox("Print count sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' This length limit is assigned later directly from the text, so this check is what
        ' guarantees that the assignment gets numeric text.
        If Not IsNumeric(txtStokMiktarMaximumUzunluk.Text) Then
            MsgBox("Stok miktar maksimum uzunluk degeri sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' The working year is assigned later straight from the text. For example, "2023" passes
        ' this check, while "yirmi" stops the save before anything is written.
        If Not IsNumeric(txtCalismaYili.Text) Then
            MsgBox("Çalışma yılı sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' The value is numeric-checked even though its target variable carries an s prefix, and it
        ' is later stored through CStr.
        If Not IsNumeric(txtFisSatirindaGozukecekKalemSayisi.Text) Then
            MsgBox("Fiş satırında gözükecek kalem sayısı sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' From here on, each global is assigned and then saved right away. Report names and paths
        ' are stored exactly as typed, with no check, so an empty box stores an empty value.
        glb_RptFatura = txtRptFatura.Text
        SaveSetting("RptFatura", glb_RptFatura)

        glb_RptAmbarFisi = txtRptAmbarFisi.Text
        SaveSetting("RptAmbarFisi", glb_RptAmbarFisi)

        glb_RptIrsaliye = txtRptIrsaliye.Text
        SaveSetting("RptIrsaliye", glb_RptIrsaliye)

        glb_RptSiparis = txtRptSiparis.Text
        SaveSetting("RptSiparis", glb_RptSiparis)

        glb_RptKasaTahsilatFisi = txtRptKasaTahsilatFisi.Text
        SaveSetting("RptKasaTahsilatFisi", glb_RptKasaTahsilatFisi)

        glb_RptCariDokum = txtRptCariDokum.Text
        SaveSetting("RptCariDokum", glb_RptCariDokum)

        ' The two server names are free text and are stored unchecked. A changed server name takes
        ' effect in the global at once, but this method does not reconnect to anything.
        DBServerName = txtServer.Text
        SaveSetting("DBServerName", DBServerName)

        DBServerName2 = txtServer2.Text
        SaveSetting("DBServerName2", DBServerName2)

        '------------------------------------------------------------------------
        If rbDisIp.Checked = True Then
            ' Only rbDisIp being checked yields 1. Any other selection, including no selection at
            ' all, yields 0, so this stores a two-state flag rather than which radio button was
            ' chosen.
            bDisIP = 1
        Else
            bDisIP = 0
        End If

        ' The flag is stored as the text "1" or "0", and the same CStr pattern is used for every
        ' check-box flag below.
        SaveSetting("bDisIP", CStr(bDisIP))
        '------------------------------------------------------------------------

        sDatabase = txtDatabase.Text
        ' The global sDatabase is assigned here, while the value is stored under the key
        ' "DBDatabase". The key string, not the variable name, identifies the stored entry.
        SaveSetting("DBDatabase", sDatabase)

        sDatabase = txtDatabase.Text
        SaveSetting("DBDatabase", sDatabase)

        sDBUserName = txtDBUserName.Text
        SaveSetting("DBUserName", sDBUserName)

        ' The user name and this master-database name are copied as typed. Empty text is accepted
        ' and saved.
        sZENDARIA_MASTER = txtZENDARIA_MASTER.Text
        SaveSetting("ZENDARIA_MASTER", sZENDARIA_MASTER)

        ' The database password is stored under the key "DBPassword" exactly as typed in the text
        ' box.
        sDBPassword = txtDBPassword.Text
        SaveSetting("DBPassword", sDBPassword)

        ' The port text is not validated by the early checks. It is assigned directly, so its
        ' conversion depends on the declared type of nDBPortNo. It is then passed to SaveSetting
        ' without CStr.
        nDBPortNo = txtPort.Text
        SaveSetting("DBPort", nDBPortNo)

        ' The start and end account codes are saved as plain text pairs. Nothing here checks that
        ' the start code sorts before the end code or that either code is present.
        sStartCariKod = txtStartCariKod.Text
        SaveSetting("StartCariKod", sStartCariKod)
        sEndCariKod = txtEndCariKod.Text
        SaveSetting("EndCariKod", sEndCariKod)

        ' The stock code range follows the same unchecked pairing as the account code range above.
        sStartStokKod = txtStartStokKod.Text
        SaveSetting("StartStokKod", sStartStokKod)
        sEndStokKod = txtEndStokKod.Text
        SaveSetting("EndStokKod", sEndStokKod)

        ' The barcode prefix text is stored as entered. Its length is not compared with the
        ' barcode length set just below.
        sStartBarkod = txtStartBarkod.Text
        SaveSetting("StartBarkod", sStartBarkod)

        ' The barcode length is optional. Numeric text such as "13" is assigned as is, while blank
        ' or non-numeric text becomes 0 instead of blocking the save.
        If IsNumeric(txtBarkodLength.Text) Then
            nBarkodLength = txtBarkodLength.Text
        Else
            nBarkodLength = 0
        End If
        ' The value reaches SaveSetting without an explicit CStr, unlike the flags, so any
        ' conversion to text happens inside SaveSetting or implicitly.
        SaveSetting("BarkodLength", nBarkodLength)

        ' This block and the two after it store the three online switches for stock cards, account
        ' cards and order shipping. Each one is independent: ticked gives 1, unticked gives 0.
        If chkOnlineStokKart.Checked = True Then
            bOnlineStokKart = 1
        Else
            bOnlineStokKart = 0
        End If
        SaveSetting("bOnlineStokKart", CStr(bOnlineStokKart))

        If chkOnlineCariKart.Checked = True Then
            bOnlineCariKart = 1
        Else
            bOnlineCariKart = 0
        End If
        SaveSetting("bOnlineCariKart", CStr(bOnlineCariKart))

        If chkOnlineSiparisSevk.Checked = True Then
            bOnlineSiparisSevk = 1
        Else
            bOnlineSiparisSevk = 0
        End If
        SaveSetting("bOnlineSiparisSevk", CStr(bOnlineSiparisSevk))

        ' The quantity separator used when reading barcodes is stored raw. An empty box stores an
        ' empty separator.
        glb_BarkodMiktarAyraci = txtBarkodMikAyirac.Text
        SaveSetting("BarkodMiktarAyraci", glb_BarkodMiktarAyraci)

        ' The combo box's Text is read rather than its selected item, so a port typed by hand is
        ' stored just as a listed one would be.
        sPrinterPort = cboCOMPORT.Text
        SaveSetting("PrinterPort", sPrinterPort)

        ' Both printer addresses are free text. No address format is checked before they are
        ' saved.
        glb_PrinterIP = txtPrinterIP.Text
        SaveSetting("glb_PrinterIP", glb_PrinterIP)

        glb_PrinterIP2 = txtPrinterIP2.Text
        SaveSetting("glb_PrinterIP2", glb_PrinterIP2)

        ' When the text is numeric, CInt converts it. For example, "19200" is stored as "19200",
        ' while blank or "fast" falls back to 9600. CInt rounds fractional text, and numeric text
        ' outside the Integer range makes CInt throw, which ends the method with the earlier
        ' settings already saved.
        If IsNumeric(cboBaudRate.Text) Then
            glb_PrinterBaudRate = CInt(cboBaudRate.Text)
        Else
            glb_PrinterBaudRate = 9600
        End If
        SaveSetting("PrinterBaudRate", CStr(glb_PrinterBaudRate))

        ' Both IP printer ports use 9100 when their text is not numeric. For example, an empty box
        ' saves "9100", and "6101" saves "6101".
        If IsNumeric(txtPrinterIPPort.Text) Then
            glb_PrinterIPPortNo = CInt(txtPrinterIPPort.Text)
        Else
            glb_PrinterIPPortNo = 9100
        End If
        SaveSetting("glb_PrinterIPPortNo", CStr(glb_PrinterIPPortNo))

        If IsNumeric(txtPrinterIPPort2.Text) Then
            glb_PrinterIPPortNo2 = CInt(txtPrinterIPPort2.Text)
        Else
            glb_PrinterIPPortNo2 = 9100
        End If
        SaveSetting("glb_PrinterIPPortNo2", CStr(glb_PrinterIPPortNo2))

        ' The first checked option in this If-chain decides the printer route code: COM, COM2,
        ' COM3, IP or PIDIONBIP1300. If none of the five is checked, glb_PrnUse keeps its previous
        ' value, and that old value is saved again.
        If optPrnUseComPort.Checked = True Then
            glb_PrnUse = "COM"
        ElseIf optPrnUseComPort2.Checked = True Then
            glb_PrnUse = "COM2"
        ElseIf optPrnUseComPort3.Checked = True Then
            glb_PrnUse = "COM3"
        ElseIf optPrnUseIPPrinter.Checked = True Then
            glb_PrnUse = "IP"
        ElseIf optPrnUsePidionBip1300.Checked = True Then
            glb_PrnUse = "PIDIONBIP1300"
        End If
        ' The stored value is one of the five literal codes above, or the carried-over previous
        ' value, never the radio button's name.
        SaveSetting("glb_PrnUse", glb_PrnUse)

        ' From here on, most check boxes are stored the same way, as a 1 or 0 flag saved as "1" or
        ' "0". Each flag is set from the current check state, whatever it was before.
        If chkUrunListedeVarsaUyar.Checked = True Then
            glb_bUrnListedeVarMi = 1
        Else
            glb_bUrnListedeVarMi = 0
        End If
        SaveSetting("glb_bUrnListedeVarMi", CStr(glb_bUrnListedeVarMi))

        ' The saved value is 1 when the box is ticked, following the box's state with no
        ' inversion.
        If chkFisTarihiDegistirilemesin.Checked = True Then
            glb_bEditFisTarih = 1
        Else
            glb_bEditFisTarih = 0
        End If
        SaveSetting("glb_bEditFisTarih", CStr(glb_bEditFisTarih))

        If chkSipBilgiSonAyarlariGetir.Checked = True Then
            glb_bSipBilgiSonAyr = 1
        Else
            glb_bSipBilgiSonAyr = 0
        End If
        SaveSetting("glb_bSipBilgiSonAyr", CStr(glb_bSipBilgiSonAyr))

        ' The five grouping flags are all assigned first and saved together afterwards. Their
        ' saving order differs from the assignment order, but the flags are independent, so the
        ' order does not change any stored value.
        If chkGruplaTumu.Checked = True Then
            glb_GruplaTumu = 1
        Else
            glb_GruplaTumu = 0
        End If

        If chkGruplaIrsaliye.Checked = True Then
            glb_GruplaIrsaliye = 1
        Else
            glb_GruplaIrsaliye = 0
        End If

        If chkGruplaFatura.Checked = True Then
            glb_GruplaFatura = 1
        Else
            glb_GruplaFatura = 0
        End If

        If chkGruplaSiparis.Checked = True Then
            glb_GruplaSiparis = 1
        Else
            glb_GruplaSiparis = 0
        End If

        If chkGruplaAmbarFisi.Checked = True Then
            glb_GruplaAmbarFisi = 1
        Else
            glb_GruplaAmbarFisi = 0
        End If

        ' These saves use the values computed just above, so each stored flag matches its check
        ' box at the moment the method ran.
        SaveSetting("glb_GruplaTumu", CStr(glb_GruplaTumu))
        SaveSetting("glb_GruplaIrsaliye", CStr(glb_GruplaIrsaliye))
        SaveSetting("glb_GruplaFatura", CStr(glb_GruplaFatura))
        SaveSetting("glb_GruplaAmbarFisi", CStr(glb_GruplaAmbarFisi))
        SaveSetting("glb_GruplaSiparis", CStr(glb_GruplaSiparis))

        ' This flag and the keyboard, price-query and auto-quantity flags below each follow the
        ' ticked-is-1 rule and are saved under a key equal to the variable's name.
        If chkGenelToplamGizleAraToplamGoster.Checked = True Then
            glb_bGenelToplamGizleAraToplamGoster = 1
        Else
            glb_bGenelToplamGizleAraToplamGoster = 0
        End If
        SaveSetting("glb_bGenelToplamGizleAraToplamGoster", CStr(glb_bGenelToplamGizleAraToplamGoster))

        If chkStokKoduGirerkenKlavyeAcilsin.Checked = True Then
            glb_bStokKoduGirerkenKlavyeAcilsin = 1
        Else
            glb_bStokKoduGirerkenKlavyeAcilsin = 0
        End If
        SaveSetting("glb_bStokKoduGirerkenKlavyeAcilsin", CStr(glb_bStokKoduGirerkenKlavyeAcilsin))

        If chkFiyatSorguyuKisitla.Checked = True Then
            glb_bFiyatSorguyuKisitla = 1
        Else
            glb_bFiyatSorguyuKisitla = 0
        End If
        SaveSetting("glb_bFiyatSorguyuKisitla", CStr(glb_bFiyatSorguyuKisitla))

        If chkOtoMiktarGelsin.Checked = True Then
            glb_bOtoMiktarGelsin = 1
        Else
            glb_bOtoMiktarGelsin = 0
        End If
        SaveSetting("glb_bOtoMiktarGelsin", CStr(glb_bOtoMiktarGelsin))

        If chkFisteSadeceKodAramasiYapilsin.Checked = True Then
            glb_bFisteSadeceKodAramasiYapilsin = 1
        Else
            glb_bFisteSadeceKodAramasiYapilsin = 0
        End If
        SaveSetting("glb_bFisteSadeceKodAramasiYapilsin", CStr(glb_bFisteSadeceKodAramasiYapilsin))

        ' The key string is spelled the same as the variable, including "Gode", so the stored key
        ' follows the variable's spelling rather than the check box's spelling.
        If chkSiparisFisiniKodaGoreSirala.Checked = True Then
            glb_bSiparisFisiniKodaGodeSirala = 1
        Else
            glb_bSiparisFisiniKodaGodeSirala = 0
        End If
        SaveSetting("glb_bSiparisFisiniKodaGodeSirala", CStr(glb_bSiparisFisiniKodaGodeSirala))

        ' The settings-screen password is stored exactly as typed. An empty box saves an empty
        ' value, and this method applies no length or content rule.
        glb_sAyarlarGirisParolasi = txtAyarlarGirisParolasi.Text
        SaveSetting("AyarlarGirisParolasi", glb_sAyarlarGirisParolasi)

        ' This block and the next several each handle one independent behaviour switch. None of
        ' them depends on another, so they can be reordered without changing the stored values.
        If chkSonFisiHemenGonder.Checked = True Then
            glb_bSonFisiHemenGonder = 1
        Else
            glb_bSonFisiHemenGonder = 0
        End If
        SaveSetting("glb_bSonFisiHemenGonder", CStr(glb_bSonFisiHemenGonder))

        If chkSiparistenFazlaGirilmesin.Checked = True Then
            glb_bSiparistenFazlaGirilmesin = 1
        Else
            glb_bSiparistenFazlaGirilmesin = 0
        End If
        SaveSetting("glb_bSiparistenFazlaGirilmesin", CStr(glb_bSiparistenFazlaGirilmesin))

        If chkFiyatSifirIseUyarma.Checked = True Then
            glb_bFiyatSifirIseUyarma = 1
        Else
            glb_bFiyatSifirIseUyarma = 0
        End If
        SaveSetting("glb_bFiyatSifirIseUyarma", CStr(glb_bFiyatSifirIseUyarma))

        If chkBarkodBulunursaDogrudanListeyeEkle.Checked = True Then
            glb_bBarkodBulunursaDogrudanListeyeEkle = 1
        Else
            glb_bBarkodBulunursaDogrudanListeyeEkle = 0
        End If
        SaveSetting("glb_bBarkodBulunursaDogrudanListeyeEkle", CStr(glb_bBarkodBulunursaDogrudanListeyeEkle))

        ' Ticking this box stores 1. How the account-movement download uses it is decided outside
        ' this method.
        If chkGuncellemeYaparkenCariHareketIndir.Checked = True Then
            glb_bGuncellemeYaparkenCariHareketIndir = 1
        Else
            glb_bGuncellemeYaparkenCariHareketIndir = 0
        End If
        SaveSetting("glb_bGuncellemeYaparkenCariHareketIndir", CStr(glb_bGuncellemeYaparkenCariHareketIndir))

        If chkCariBaglantiliTumSiparisDetaylariniGetir.Checked = True Then
            glb_bCariBaglantiliTumSiparisDetaylariniGetir = 1
        Else
            glb_bCariBaglantiliTumSiparisDetaylariniGetir = 0
        End If
        SaveSetting("glb_bCariBaglantiliTumSiparisDetaylariniGetir", CStr(glb_bCariBaglantiliTumSiparisDetaylariniGetir))

        If chkCariFiltreyiTekstinBasinaUygula.Checked = True Then
            glb_bCariFiltreyiTekstinBasinaUygula = 1
        Else
            glb_bCariFiltreyiTekstinBasinaUygula = 0
        End If
        SaveSetting("glb_bCariFiltreyiTekstinBasinaUygula", CStr(glb_bCariFiltreyiTekstinBasinaUygula))

        ' The print-preview flag is saved independently of the "fiş yazdırılmasın" flag further
        ' down, and both may be 1 at the same time.
        If chkPrintPreview.Checked = True Then
            glb_bPrintPreview = 1
        Else
            glb_bPrintPreview = 0
        End If
        SaveSetting("glb_bPrintPreview", CStr(glb_bPrintPreview))

        If chkFisYazdirirkenUyarma.Checked = True Then
            glb_bFisYazdirirkenUyarma = 1
        Else
            glb_bFisYazdirirkenUyarma = 0
        End If
        SaveSetting("glb_bFisYazdirirkenUyarma", CStr(glb_bFisYazdirirkenUyarma))

        If chkStoklariListeyeAktarimdaDetayEkraniGelmesin.Checked = True Then
            glb_bStoklariListeyeAktarimdaDetayEkraniGelmesin = 1
        Else
            glb_bStoklariListeyeAktarimdaDetayEkraniGelmesin = 0
        End If
        SaveSetting("glb_bStoklariListeyeAktarimdaDetayEkraniGelmesin", CStr(glb_bStoklariListeyeAktarimdaDetayEkraniGelmesin))

        ' The three order-flag options for reserve, match and cut are stored as three separate 0/1
        ' values rather than as one combined code.
        If chkSIPFISREZERVFLAG_SONDURUMGETIR.Checked = True Then
            glb_bSIPFISREZERVFLAG_SONDURUMGETIR = 1
        Else
            glb_bSIPFISREZERVFLAG_SONDURUMGETIR = 0
        End If
        SaveSetting("glb_bSIPFISREZERVFLAG_SONDURUMGETIR", CStr(glb_bSIPFISREZERVFLAG_SONDURUMGETIR))

        If chkSIPFISKARSILAFLAG_SONDURUMGETIR.Checked = True Then
            glb_bSIPFISKARSILAFLAG_SONDURUMGETIR = 1
        Else
            glb_bSIPFISKARSILAFLAG_SONDURUMGETIR = 0
        End If
        SaveSetting("glb_bSIPFISKARSILAFLAG_SONDURUMGETIR", CStr(glb_bSIPFISKARSILAFLAG_SONDURUMGETIR))

        If chkSIPFISKESINFLAG_SONDURUMGETIR.Checked = True Then
            glb_bSIPFISKESINFLAG_SONDURUMGETIR = 1
        Else
            glb_bSIPFISKESINFLAG_SONDURUMGETIR = 0
        End If
        SaveSetting("glb_bSIPFISKESINFLAG_SONDURUMGETIR", CStr(glb_bSIPFISKESINFLAG_SONDURUMGETIR))

        ' The level number was already required to be numeric at the top, so here the text is
        ' assigned directly. The 999 fallback applies only when the text is not numeric.
        If IsNumeric(txtSEVNO.Text) Then
            glb_nSEVNO = txtSEVNO.Text
        Else
            glb_nSEVNO = 999
        End If
        SaveSetting("glb_nSEVNO", CStr(glb_nSEVNO))

        ' This is another independent 0/1 switch. Its state is captured at save time only, so
        ' ticking the box has no effect until this method runs.
        If chkFisMiktardaBarkodKatsayisiniGetir.Checked = True Then
            glb_bFisMiktardaBarkodKatsayisiniGetir = 1
        Else
            glb_bFisMiktardaBarkodKatsayisiniGetir = 0
        End If
        SaveSetting("glb_bFisMiktardaBarkodKatsayisiniGetir", CStr(glb_bFisMiktardaBarkodKatsayisiniGetir))

        If chkSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir.Checked = True Then
            glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir = 1
        Else
            glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir = 0
        End If
        SaveSetting("glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir", CStr(glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir))

        ' The five account special-code fields are stored as five separate texts. Empty entries
        ' are saved as empty values, not skipped.
        glb_sCAROZKOD1 = txtCAROZKOD1.Text
        SaveSetting("glb_sCAROZKOD1", glb_sCAROZKOD1)

        glb_sCAROZKOD2 = txtCAROZKOD2.Text
        SaveSetting("glb_sCAROZKOD2", glb_sCAROZKOD2)

        glb_sCAROZKOD3 = txtCAROZKOD3.Text
        SaveSetting("glb_sCAROZKOD3", glb_sCAROZKOD3)

        glb_sCAROZKOD4 = txtCAROZKOD4.Text
        SaveSetting("glb_sCAROZKOD4", glb_sCAROZKOD4)

        glb_sCAROZKOD5 = txtCAROZKOD5.Text
        SaveSetting("glb_sCAROZKOD5", glb_sCAROZKOD5)

        If chkSiparisKapatmaFisindeSevkAdresiSecilsin.Checked = True Then
            glb_bSiparisKapatmaFisindeSevkAdresiSecilsin = 1
        Else
            glb_bSiparisKapatmaFisindeSevkAdresiSecilsin = 0
        End If
        SaveSetting("glb_bSiparisKapatmaFisindeSevkAdresiSecilsin", CStr(glb_bSiparisKapatmaFisindeSevkAdresiSecilsin))

        If chkFisYazdirilmasin.Checked = True Then
            glb_bFisYazdirilmasin = 1
        Else
            glb_bFisYazdirilmasin = 0
        End If
        SaveSetting("glb_bFisYazdirilmasin", CStr(glb_bFisYazdirilmasin))

        ' The text is assigned without a fallback because the first validation already rejected
        ' non-numeric input. For example, "500" is stored as "500" through CStr.
        glb_nIndirilecekMaximumCariHareketSayisi = txtIndirilecekMaximunCariHareketSayisi.Text
        SaveSetting("glb_nIndirilecekMaximumCariHareketSayisi", CStr(glb_nIndirilecekMaximumCariHareketSayisi))

        ' Only the first stock special-code field is saved here, as text taken straight from its
        ' box.
        glb_sSTKOZKOD1 = txtSTKOZKOD1.Text
        SaveSetting("glb_sSTKOZKOD1", glb_sSTKOZKOD1)

        If chkSevkAdresiSecilmedenKayitEdilirseUyar.Checked = True Then
            glb_bSevkAdresiSecilmedenKayitEdilirseUyar = 1
        Else
            glb_bSevkAdresiSecilmedenKayitEdilirseUyar = 0
        End If
        SaveSetting("glb_bSevkAdresiSecilmedenKayitEdilirseUyar", CStr(glb_bSevkAdresiSecilmedenKayitEdilirseUyar))

        ' A numeric entry is converted with CInt and then clamped. Zero or a negative number
        ' becomes 250, so "0" and "-5" both save "250", while "100" saves "100". Non-numeric text
        ' also gives 250.
        If IsNumeric(txtMaxSatirGiris.Text) Then
            glb_MaxSatirGiris = CInt(txtMaxSatirGiris.Text)
            If glb_MaxSatirGiris <= 0 Then
                glb_MaxSatirGiris = 250
            End If
        Else
            glb_MaxSatirGiris = 250
        End If
        SaveSetting("glb_MaxSatirGiris", CStr(glb_MaxSatirGiris))

        If chkKullanilmayanCarileriGoster.Checked = True Then
            glb_bKullanilmayanCarileriGoster = 1
        Else
            glb_bKullanilmayanCarileriGoster = 0
        End If
        SaveSetting("glb_bKullanilmayanCarileriGoster", CStr(glb_bKullanilmayanCarileriGoster))

        If chkSadeceSeciliDepoSiparisleriGelsin.Checked = True Then
            glb_bSadeceSeciliDepoSiparisleriGelsin = 1
        Else
            glb_bSadeceSeciliDepoSiparisleriGelsin = 0
        End If
        SaveSetting("glb_bSadeceSeciliDepoSiparisleriGelsin", CStr(glb_bSadeceSeciliDepoSiparisleriGelsin))

        ' Same shape as the row limit above, with 1000 as the default. For example, "-1" becomes
        ' 1000, and "5000" stays 5000.
        If IsNumeric(txtDataAdapterKapasitesi.Text) Then
            glb_nDataAdapterKapasitesi = CInt(txtDataAdapterKapasitesi.Text)
            If glb_nDataAdapterKapasitesi <= 0 Then
                glb_nDataAdapterKapasitesi = 1000
            End If
        Else
            glb_nDataAdapterKapasitesi = 1000
        End If
        SaveSetting("glb_nDataAdapterKapasitesi", CStr(glb_nDataAdapterKapasitesi))

        If chkSiparistenSevkTamDegilIseUyar.Checked = True Then
            glb_bSiparistenSevkTamDegilIseUyar = 1
        Else
            glb_bSiparistenSevkTamDegilIseUyar = 0
        End If
        SaveSetting("glb_bSiparistenSevkTamDegilIseUyar", CStr(glb_bSiparistenSevkTamDegilIseUyar))

        If chkFisDetayAdanZyeListelensin.Checked = True Then
            glb_bFisDetayAdanZyeListelensin = 1
        Else
            glb_bFisDetayAdanZyeListelensin = 0
        End If
        SaveSetting("glb_bFisDetayAdanZyeListelensin", CStr(glb_bFisDetayAdanZyeListelensin))

        If chkSiparisleriStokKodunaGoreSirala.Checked = True Then
            glb_bSiparisleriStokKodunaGoreSirala = 1
        Else
            glb_bSiparisleriStokKodunaGoreSirala = 0
        End If
        SaveSetting("glb_bSiparisleriStokKodunaGoreSirala", CStr(glb_bSiparisleriStokKodunaGoreSirala))

        ' The line description combo's Text is stored, so a typed value is kept even if it is not
        ' one of the listed items.
        glb_sFisSatirAciklama1 = cboFisSatirAciklama1.Text
        SaveSetting("glb_sFisSatirAciklama1", glb_sFisSatirAciklama1)

        ' Assigned straight from validated text. For example, "18" is stored as "18".
        glb_nKdvOran = txtKDVORAN.Text
        SaveSetting("glb_nKdvOran", CStr(glb_nKdvOran))

        If chkSiparistenSevkEksikVeyaFazlaIseUyar.Checked = True Then
            glb_bSiparistenSevkEksikVeyaFazlaIseUyar = 1
        Else
            glb_bSiparistenSevkEksikVeyaFazlaIseUyar = 0
        End If
        SaveSetting("glb_bSiparistenSevkEksikVeyaFazlaIseUyar", CStr(glb_bSiparistenSevkEksikVeyaFazlaIseUyar))

        If chkSiparistenSevkSecimiSevkAdresineGoreYapilsin.Checked = True Then
            glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin = 1
        Else
            glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin = 0
        End If
        SaveSetting("glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin", CStr(glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin))

        ' The box-label switch is stored separately from the label printer setting saved next, so
        ' the label text is kept even while the switch is 0.
        If chkKoliEtiketiKullan.Checked = True Then
            glb_bKoliEtiketiKullan = 1
        Else
            glb_bKoliEtiketiKullan = 0
        End If
        SaveSetting("glb_bKoliEtiketiKullan", CStr(glb_bKoliEtiketiKullan))

        glb_sPrnKoliEtiket = txtPrnKoliEtiket.Text
        SaveSetting("glb_sPrnKoliEtiket", glb_sPrnKoliEtiket)

        ' All three general description combos store their Text, whether it was typed or chosen
        ' from the list.
        glb_sFisGenelAciklama1 = cboFisGenelAciklama1.Text
        SaveSetting("glb_sFisGenelAciklama1", glb_sFisGenelAciklama1)

        glb_sFisGenelAciklama2 = cboFisGenelAciklama2.Text
        SaveSetting("glb_sFisGenelAciklama2", glb_sFisGenelAciklama2)

        glb_sFisGenelAciklama3 = cboFisGenelAciklama3.Text
        SaveSetting("glb_sFisGenelAciklama3", glb_sFisGenelAciklama3)

        ' The upgrade address is stored as typed. It is not validated or contacted here.
        glb_sUpgradeUrl = txtUpgradeUrl.Text
        SaveSetting("glb_sUpgradeUrl", glb_sUpgradeUrl)

        ' Each of the "sorulsun" report flags below is stored separately for its own report kind,
        ' using the same ticked-is-1 rule.
        If chkRptFaturaSorulsun.Checked = True Then
            glb_bRptFaturaSorulsun = 1
        Else
            glb_bRptFaturaSorulsun = 0
        End If
        SaveSetting("glb_bRptFaturaSorulsun", CStr(glb_bRptFaturaSorulsun))

        If chkRptIrsaliyeSorulsun.Checked = True Then
            glb_bRptIrsaliyeSorulsun = 1
        Else
            glb_bRptIrsaliyeSorulsun = 0
        End If
        SaveSetting("glb_bRptIrsaliyeSorulsun", CStr(glb_bRptIrsaliyeSorulsun))

        If chkRptAmbarFisiSorulsun.Checked = True Then
            glb_bRptAmbarFisiSorulsun = 1
        Else
            glb_bRptAmbarFisiSorulsun = 0
        End If
        SaveSetting("glb_bRptAmbarFisiSorulsun", CStr(glb_bRptAmbarFisiSorulsun))

        If chkRptCariDokumSorulsun.Checked = True Then
            glb_bRptCariDokumSorulsun = 1
        Else
            glb_bRptCariDokumSorulsun = 0
        End If
        SaveSetting("glb_bRptCariDokumSorulsun", CStr(glb_bRptCariDokumSorulsun))

        If chkRptSiparisSorulsun.Checked = True Then
            glb_bRptSiparisSorulsun = 1
        Else
            glb_bRptSiparisSorulsun = 0
        End If
        SaveSetting("glb_bRptSiparisSorulsun", CStr(glb_bRptSiparisSorulsun))
        '-------------------------------------------------------
        If chkRptKasaFisiSorulsun.Checked = True Then
            glb_bRptKasaFisiSorulsun = 1
        Else
            glb_bRptKasaFisiSorulsun = 0
        End If
        SaveSetting("glb_bRptKasaFisiSorulsun", CStr(glb_bRptKasaFisiSorulsun))
        '-------------------------------------------------------

        If chkPrnKoliEtiketSorulsun.Checked = True Then
            glb_bPrnKoliEtiketSorulsun = 1
        Else
            glb_bPrnKoliEtiketSorulsun = 0
        End If
        SaveSetting("glb_bPrnKoliEtiketSorulsun", CStr(glb_bPrnKoliEtiketSorulsun))

        ' This and the two document-number switches that follow are plain 0/1 flags saved under
        ' keys equal to their variable names.
        If chkFisKayitOldugundaKapatma.Checked = True Then
            glb_bFisKayitOldugundaKapatma = 1
        Else
            glb_bFisKayitOldugundaKapatma = 0
        End If
        SaveSetting("glb_bFisKayitOldugundaKapatma", CStr(glb_bFisKayitOldugundaKapatma))

        If chkSiparistenSevkYapilirkenEvrakNo2Degismesin.Checked = True Then
            glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin = 1
        Else
            glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin = 0
        End If
        SaveSetting("glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin", CStr(glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin))

        If chkSiparistenSevkYapilirkenEvrakNo3Degismesin.Checked = True Then
            glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin = 1
        Else
            glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin = 0
        End If
        SaveSetting("glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin", CStr(glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin))

        ' The second and third line descriptions are saved here, apart from the first one, which
        ' was saved earlier. Their position in the method does not affect the stored values.
        glb_sFisSatirAciklama2 = cboFisSatirAciklama2.Text
        SaveSetting("glb_sFisSatirAciklama2", glb_sFisSatirAciklama2)

        glb_sFisSatirAciklama3 = cboFisSatirAciklama3.Text
        SaveSetting("glb_sFisSatirAciklama3", glb_sFisSatirAciklama3)

        ' The print count was validated at the top, so the default of 1 applies only if the text
        ' is not numeric when this line runs. Fractional or zero text is not clamped here.
        If IsNumeric(txtPrintCount.Text) Then
            glb_nPrintCount = txtPrintCount.Text
        Else
            glb_nPrintCount = 1
        End If
        SaveSetting("glb_nPrintCount", CStr(glb_nPrintCount))

        ' The quantity length limit is stored from the validated text, with no range check, so "0"
        ' is accepted and saved.
        glb_nStokMiktarMaximumUzunluk = txtStokMiktarMaximumUzunluk.Text
        SaveSetting("glb_nStokMiktarMaximumUzunluk", CStr(glb_nStokMiktarMaximumUzunluk))

        ' The item count is assigned from the validated text into a variable with an s prefix and
        ' saved through CStr, so "5" is stored as "5".
        glb_sFisSatirindaGozukecekKalemSayisi = txtFisSatirindaGozukecekKalemSayisi.Text
        SaveSetting("glb_sFisSatirindaGozukecekKalemSayisi", CStr(glb_sFisSatirindaGozukecekKalemSayisi))

        ' The stored frequency code is the literal string naming the chosen radio button. If none
        ' of the five is checked, the previous value is kept and saved again.
        If rbDBServisHerGuncellemedeYapilsin.Checked = True Then
            glb_sDBServisIslemiYapilmaSikligi = "rbDBServisHerGuncellemedeYapilsin"
        ElseIf rbDBServisGundeBirYapilsin.Checked = True Then
            glb_sDBServisIslemiYapilmaSikligi = "rbDBServisGundeBirYapilsin"
        ElseIf rbDBServisHaftadaBirYapilsin.Checked = True Then
            glb_sDBServisIslemiYapilmaSikligi = "rbDBServisHaftadaBirYapilsin"
        ElseIf rbDBServis15GundeBirYapilsin.Checked = True Then
            glb_sDBServisIslemiYapilmaSikligi = "rbDBServis15GundeBirYapilsin"
        ElseIf rbDBServisAydaBirYapilsin.Checked = True Then
            glb_sDBServisIslemiYapilmaSikligi = "rbDBServisAydaBirYapilsin"
        End If
        ' Because the literals are written out in the code, renaming the radio buttons would not
        ' change what is stored.
        SaveSetting("glb_sDBServisIslemiYapilmaSikligi", glb_sDBServisIslemiYapilmaSikligi)

        ' Another independent 0/1 switch, captured from the check box's state at the moment of
        ' saving.
        If chkDegisenKartlariIndirirkenBasliklarIndirilmesin.Checked = True Then
            glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin = 1
        Else
            glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin = 0
        End If
        SaveSetting("glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin", CStr(glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin))

        If chkFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl.Checked = True Then
            glb_bFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl = 1
        Else
            glb_bFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl = 0
        End If
        SaveSetting("glb_bFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl", CStr(glb_bFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl))

        If chkFaturadanFazlaGirilmesin.Checked = True Then
            glb_bFaturadanFazlaGirilmesin = 1
        Else
            glb_bFaturadanFazlaGirilmesin = 0
        End If
        SaveSetting("glb_bFaturadanFazlaGirilmesin", CStr(glb_bFaturadanFazlaGirilmesin))

        If chkSatirAciklamayaOkutmaSayisiElleGirilsin.Checked = True Then
            glb_bSatirAciklamayaOkutmaSayisiElleGirilsin = 1
        Else
            glb_bSatirAciklamayaOkutmaSayisiElleGirilsin = 0
        End If
        SaveSetting("glb_bSatirAciklamayaOkutmaSayisiElleGirilsin", CStr(glb_bSatirAciklamayaOkutmaSayisiElleGirilsin))

        ' This flag uses an hxd_ prefix on both the variable and the key, but it is otherwise
        ' handled exactly like the glb_ flags.
        If chkHizliBirimliBarkodGrupla.Checked = True Then
            hxd_glb_bHizliBirimliBarkodGrupla = 1
        Else
            hxd_glb_bHizliBirimliBarkodGrupla = 0
        End If
        SaveSetting("hxd_glb_bHizliBirimliBarkodGrupla", CStr(hxd_glb_bHizliBirimliBarkodGrupla))

        ' The three fixed general-description values are saved as typed text and kept separate
        ' from the three combo box descriptions saved earlier.
        glb_sFisGenelAciklama1SabitDeger = txtFisGenelAciklama1SabitDeger.Text
        SaveSetting("glb_sFisGenelAciklama1SabitDeger", glb_sFisGenelAciklama1SabitDeger)
        glb_sFisGenelAciklama2SabitDeger = txtFisGenelAciklama2SabitDeger.Text
        SaveSetting("glb_sFisGenelAciklama2SabitDeger", glb_sFisGenelAciklama2SabitDeger)
        glb_sFisGenelAciklama3SabitDeger = txtFisGenelAciklama3SabitDeger.Text
        SaveSetting("glb_sFisGenelAciklama3SabitDeger", glb_sFisGenelAciklama3SabitDeger)

        ' The two stock-exit limits are stored as two independent flags, so either one, both or
        ' neither may be set.
        If chkDepodakiStoktanFazlaCikisYapilamasin.Checked = True Then
            glb_bDepodakiStoktanFazlaCikisYapilamasin = 1
        Else
            glb_bDepodakiStoktanFazlaCikisYapilamasin = 0
        End If
        SaveSetting("glb_bDepodakiStoktanFazlaCikisYapilamasin", CStr(glb_bDepodakiStoktanFazlaCikisYapilamasin))

        If chkDepodakiStok2denFazlaCikisYapilamasin.Checked = True Then
            glb_bDepodakiStok2denFazlaCikisYapilamasin = 1
        Else
            glb_bDepodakiStok2denFazlaCikisYapilamasin = 0
        End If
        SaveSetting("glb_bDepodakiStok2denFazlaCikisYapilamasin", CStr(glb_bDepodakiStok2denFazlaCikisYapilamasin))

        If chkKasaDurumuSorulsun.Checked = True Then
            glb_bKasaDurumuSorulsun = 1
        Else
            glb_bKasaDurumuSorulsun = 0
        End If
        SaveSetting("glb_bKasaDurumuSorulsun", CStr(glb_bKasaDurumuSorulsun))

        If chkSiparisleriTariheGoreKucuktenBuyugeSirala.Checked = True Then
            glb_bSiparisleriTariheGoreKucuktenBuyugeSirala = 1
        Else
            glb_bSiparisleriTariheGoreKucuktenBuyugeSirala = 0
        End If
        SaveSetting("glb_bSiparisleriTariheGoreKucuktenBuyugeSirala", CStr(glb_bSiparisleriTariheGoreKucuktenBuyugeSirala))

        If chkSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala.Checked = True Then
            glb_bSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala = 1
        Else
            glb_bSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala = 0
        End If
        SaveSetting("glb_bSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala", CStr(glb_bSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala))

        ' The warehouse code restriction is stored as free text. This method neither parses nor
        ' validates its format.
        glb_sDepoKodKisit = txtDepoKodKisit.Text
        SaveSetting("glb_sDepoKodKisit", glb_sDepoKodKisit)

        If chkFisDetaydaTumRenkBedenlerGelsin.Checked = True Then
            glb_bFisDetaydaTumRenkBedenlerGelsin = 1
        Else
            glb_bFisDetaydaTumRenkBedenlerGelsin = 0
        End If
        SaveSetting("glb_bFisDetaydaTumRenkBedenlerGelsin", CStr(glb_bFisDetaydaTumRenkBedenlerGelsin))

        If chkYeniBarkodTanimlanabilsin.Checked = True Then
            glb_bYeniBarkodTanimlanabilsin = 1
        Else
            glb_bYeniBarkodTanimlanabilsin = 0
        End If
        SaveSetting("glb_bYeniBarkodTanimlanabilsin", CStr(glb_bYeniBarkodTanimlanabilsin))

        If chkEtiketiIPdenDogrudanYazdir.Checked = True Then
            glb_bEtiketiIPdenDogrudanYazdir = 1
        Else
            glb_bEtiketiIPdenDogrudanYazdir = 0
        End If
        SaveSetting("glb_bEtiketiIPdenDogrudanYazdir", CStr(glb_bEtiketiIPdenDogrudanYazdir))

        If chkBarkoduDogrudanKaydet.Checked = True Then
            glb_bBarkoduDogrudanKaydet = 1
        Else
            glb_bBarkoduDogrudanKaydet = 0
        End If
        SaveSetting("glb_bBarkoduDogrudanKaydet", CStr(glb_bBarkoduDogrudanKaydet))

        ' The label printer text is stored raw. The related "sorulsun" flag right after it is
        ' saved independently.
        glb_sPrnEtiket = txtPrnEtiket.Text
        SaveSetting("glb_sPrnEtiket", glb_sPrnEtiket)

        If chkPrnEtiketSorulsun.Checked = True Then
            glb_bPrnEtiketSorulsun = 1
        Else
            glb_bPrnEtiketSorulsun = 0
        End If
        SaveSetting("glb_bPrnEtiketSorulsun", CStr(glb_bPrnEtiketSorulsun))

        ' Assigned straight from the validated text. For example, "2024" is stored as "2024".
        glb_nCalismaYili = txtCalismaYili.Text
        SaveSetting("glb_nCalismaYili", CStr(glb_nCalismaYili))

        If chkBarkodUzunlugunaGoreOtomatikSablonSecilsin.Checked = True Then
            glb_bBarkodUzunlugunaGoreOtomatikSablonSecilsin = 1
        Else
            glb_bBarkodUzunlugunaGoreOtomatikSablonSecilsin = 0
        End If
        SaveSetting("glb_bBarkodUzunlugunaGoreOtomatikSablonSecilsin", CStr(glb_bBarkodUzunlugunaGoreOtomatikSablonSecilsin))

        ' The end-of-day sales report name and its "sorulsun" flag are saved as a separate text
        ' and flag, following the pattern of the other reports.
        glb_sRptGunSonuSatisDokum = txtRptGunSonuSatisDokum.Text
        SaveSetting("glb_sRptGunSonuSatisDokum", glb_sRptGunSonuSatisDokum)

        If chkRptGunSonuSatisDokumSorulsun.Checked = True Then
            glb_bRptGunSonuSatisDokumSorulsun = 1
        Else
            glb_bRptGunSonuSatisDokumSorulsun = 0
        End If
        SaveSetting("glb_bRptGunSonuSatisDokumSorulsun", CStr(glb_bRptGunSonuSatisDokumSorulsun))

        If chkOfflineStokBakiyeGuncelle.Checked = True Then
            glb_bOfflineStokBakiyeGuncelle = 1
        Else
            glb_bOfflineStokBakiyeGuncelle = 0
        End If
        SaveSetting("glb_bOfflineStokBakiyeGuncelle", CStr(glb_bOfflineStokBakiyeGuncelle))

        If chkRptDepoStokDokumSorulsun.Checked = True Then
            glb_bRptDepoStokDokumSorulsun = 1
        Else
            glb_bRptDepoStokDokumSorulsun = 0
        End If
        SaveSetting("glb_bRptDepoStokDokumSorulsun", CStr(glb_bRptDepoStokDokumSorulsun))

        ' This report name is saved after its "sorulsun" flag, the reverse of the end-of-day pair.
        ' The order does not change the stored values.
        glb_sRptDepoStokDokum = txtRptDepoStokDokum.Text
        SaveSetting("glb_sRptDepoStokDokum", glb_sRptDepoStokDokum)

        If chkFaturadaFiyatTipiFisAcilisindaSecilsin.Checked = True Then
            glb_bFaturadaFiyatTipiFisAcilisindaSecilsin = 1
        Else
            glb_bFaturadaFiyatTipiFisAcilisindaSecilsin = 0
        End If
        SaveSetting("glb_bFaturadaFiyatTipiFisAcilisindaSecilsin", CStr(glb_bFaturadaFiyatTipiFisAcilisindaSecilsin))

        ' The price-type restriction list is stored as one raw string. Any list separator inside
        ' it is kept as typed.
        glb_sFisAcilistaFiyatTipiKisitListesi = txtFisAcilistaFiyatTipiKisitListesi.Text
        SaveSetting("glb_sFisAcilistaFiyatTipiKisitListesi", glb_sFisAcilistaFiyatTipiKisitListesi)

        If chkVergiUygulamaDurumuSorulsun.Checked = True Then
            glb_bVergiUygulamaDurumuSorulsun = 1
        Else
            glb_bVergiUygulamaDurumuSorulsun = 0
        End If
        SaveSetting("glb_bVergiUygulamaDurumuSorulsun", CStr(glb_bVergiUygulamaDurumuSorulsun))

        If chkOfflineCariBakiyeGuncelle.Checked = True Then
            glb_bOfflineCariBakiyeGuncelle = 1
        Else
            glb_bOfflineCariBakiyeGuncelle = 0
        End If
        SaveSetting("glb_bOfflineCariBakiyeGuncelle", CStr(glb_bOfflineCariBakiyeGuncelle))

        If chkOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin.Checked = True Then
            glb_bOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin = 1
        Else
            glb_bOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin = 0
        End If
        SaveSetting("glb_bOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin", CStr(glb_bOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin))

        ' The three "işaret koyma" flags are independent, one for each general description field,
        ' each stored as 1 or 0.
        If chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1.Checked = True Then
            glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1 = 1
        Else
            glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1 = 0
        End If
        SaveSetting("glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1", CStr(glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1))

        If chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2.Checked = True Then
            glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2 = 1
        Else
            glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2 = 0
        End If
        SaveSetting("glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2", CStr(glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2))

        If chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3.Checked = True Then
            glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3 = 1
        Else
            glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3 = 0
        End If
        SaveSetting("glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3", CStr(glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3))

        ' The manual document-number permissions for orders, invoices, dispatch notes and stock
        ' slips are stored as four separate flags.
        If chkSiparisEvrakno1ElleVerilebilsin.Checked = True Then
            glb_bSiparisEvrakno1ElleVerilebilsin = 1
        Else
            glb_bSiparisEvrakno1ElleVerilebilsin = 0
        End If
        SaveSetting("glb_bSiparisEvrakno1ElleVerilebilsin", CStr(glb_bSiparisEvrakno1ElleVerilebilsin))

        If chkDepoBagimsizStokBakiyeGoster.Checked = True Then
            glb_bDepoBagimsizStokBakiyeGoster = 1
        Else
            glb_bDepoBagimsizStokBakiyeGoster = 0
        End If
        SaveSetting("glb_bDepoBagimsizStokBakiyeGoster", CStr(glb_bDepoBagimsizStokBakiyeGoster))

        If chkFaturaEvrakno1ElleVerilebilsin.Checked = True Then
            glb_bFaturaEvrakno1ElleVerilebilsin = 1
        Else
            glb_bFaturaEvrakno1ElleVerilebilsin = 0
        End If
        SaveSetting("glb_bFaturaEvrakno1ElleVerilebilsin", CStr(glb_bFaturaEvrakno1ElleVerilebilsin))

        If chkIrsaliyeEvrakno1ElleVerilebilsin.Checked = True Then
            glb_bIrsaliyeEvrakno1ElleVerilebilsin = 1
        Else
            glb_bIrsaliyeEvrakno1ElleVerilebilsin = 0
        End If
        SaveSetting("glb_bIrsaliyeEvrakno1ElleVerilebilsin", CStr(glb_bIrsaliyeEvrakno1ElleVerilebilsin))

        If chkStokFisEvrakno1ElleVerilebilsin.Checked = True Then
            glb_bStokFisEvrakno1ElleVerilebilsin = 1
        Else
            glb_bStokFisEvrakno1ElleVerilebilsin = 0
        End If
        SaveSetting("glb_bStokFisEvrakno1ElleVerilebilsin", CStr(glb_bStokFisEvrakno1ElleVerilebilsin))

        If chkOnlineDepoKart.Checked = True Then
            glb_bOnlineDepoKart = 1
        Else
            glb_bOnlineDepoKart = 0
        End If
        SaveSetting("glb_bOnlineDepoKart", CStr(glb_bOnlineDepoKart))

        ' This stores only the flag. What the special-code field is used for when the flag is 1 is
        ' decided outside this method.
        If chkPersonelOzelKod1AlaniSifreOlarakKullanilsin.Checked = True Then
            glb_bPersonelOzelKod1AlaniSifreOlarakKullanilsin = 1
        Else
            glb_bPersonelOzelKod1AlaniSifreOlarakKullanilsin = 0
        End If
        SaveSetting("glb_bPersonelOzelKod1AlaniSifreOlarakKullanilsin", CStr(glb_bPersonelOzelKod1AlaniSifreOlarakKullanilsin))

        ' The three dispatch-note default-mark options are independent 0/1 flags, each saved under
        ' its own key.
        If chkIrsaliyedeFaturaKapalimiIsaretliGelsin.Checked = True Then
            glb_bIrsaliyedeFaturaKapalimiIsaretliGelsin = 1
        Else
            glb_bIrsaliyedeFaturaKapalimiIsaretliGelsin = 0
        End If
        SaveSetting("glb_bIrsaliyedeFaturaKapalimiIsaretliGelsin", CStr(glb_bIrsaliyedeFaturaKapalimiIsaretliGelsin))

        If chkIrsaliyedeKapaliIrsaliyeIsaretliGelsin.Checked = True Then
            glb_bIrsaliyedeKapaliIrsaliyeIsaretliGelsin = 1
        Else
            glb_bIrsaliyedeKapaliIrsaliyeIsaretliGelsin = 0
        End If
        SaveSetting("glb_bIrsaliyedeKapaliIrsaliyeIsaretliGelsin", CStr(glb_bIrsaliyedeKapaliIrsaliyeIsaretliGelsin))

        If chkIrsaliyedeFaturalasabilirmiIsaretliGelsin.Checked = True Then
            glb_bIrsaliyedeFaturalasabilirmiIsaretliGelsin = 1
        Else
            glb_bIrsaliyedeFaturalasabilirmiIsaretliGelsin = 0
        End If
        SaveSetting("glb_bIrsaliyedeFaturalasabilirmiIsaretliGelsin", CStr(glb_bIrsaliyedeFaturalasabilirmiIsaretliGelsin))

        If chk2DBarkodOkutmadaBarkodParserKullanilsin.Checked = True Then
            glb_b2DBarkodOkutmadaBarkodParserKullanilsin = 1
        Else
            glb_b2DBarkodOkutmadaBarkodParserKullanilsin = 0
        End If
        SaveSetting("glb_b2DBarkodOkutmadaBarkodParserKullanilsin", CStr(glb_b2DBarkodOkutmadaBarkodParserKullanilsin))

        If chkFislerdeGenelIndirimlerAraToplamlaraUygulansin.Checked = True Then
            glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin = 1
        Else
            glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin = 0
        End If
        SaveSetting("glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin", CStr(glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin))

        'glb_bRotaTakibiYapilsin
        If chkRotaTakibiYapilsin.Checked = True Then
            ' The route-tracking flag follows the same ticked-is-1 rule and is saved under a key
            ' that matches its variable name.
            glb_bRotaTakibiYapilsin = 1
        Else
            glb_bRotaTakibiYapilsin = 0
        End If
        SaveSetting("glb_bRotaTakibiYapilsin", CStr(glb_bRotaTakibiYapilsin))

        'glb_bSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan
        If chkSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan.Checked = True Then
            glb_bSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan = 1
        Else
            glb_bSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan = 0
        End If
        SaveSetting("glb_bSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan", CStr(glb_bSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan))

        If chkOnlineStokBakiye.Checked = True Then
            glb_bOnlineStokBakiye = 1
        Else
            glb_bOnlineStokBakiye = 0
        End If
        SaveSetting("glb_bOnlineStokBakiye", CStr(glb_bOnlineStokBakiye))

        ' The last few fiş-detail flags are saved the same way and are the final settings written
        ' before the permission step.
        If chkFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin.Checked = True Then
            glb_bFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin = 1
        Else
            glb_bFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin = 0
        End If
        SaveSetting("glb_bFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin", CStr(glb_bFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin))

        If chkFisDetaydaMiktar2SeciliGelsin.Checked = True Then
            glb_bFisDetaydaMiktar2SeciliGelsin = 1
        Else
            glb_bFisDetaydaMiktar2SeciliGelsin = 0
        End If
        SaveSetting("glb_bFisDetaydaMiktar2SeciliGelsin", CStr(glb_bFisDetaydaMiktar2SeciliGelsin))

        If chkFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin.Checked = True Then
            glb_bFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin = 1
        Else
            glb_bFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin = 0
        End If
        SaveSetting("glb_bFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin", CStr(glb_bFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin))

        ' Runs only after every setting above has been assigned and saved. If it throws, the
        ' method ends without returning True, even though all of the settings are already stored.
        Kaydet_YetkiKisit()
        ' Reached only when everything above completed, which tells the caller the save succeeded.
        AyarlariKaydet = True

    End Function

End Class
