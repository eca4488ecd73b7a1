Imports System.Data.SqlClient

Partial Public Class frmAyarlar

    ''' <summary>
    ''' Copies the saved settings into this screen's controls. Most values come from in-memory
    ''' globals and some are read straight from stored settings with GetSetting. The method changes
    ''' only controls, except for the upgrade address, print count and maximum stock quantity
    ''' length, which it also writes back to their globals.
    ''' </summary>
    Private Sub frmAyarlar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If the local database is not open, nothing is filled and the method returns at once.
        ' Every control then keeps its designer value, and the closing Load_YetkiKisit call is
        ' skipped too.
        If dbConnCE.State = ConnectionState.Open Then

        Else
            Exit Sub
        End If
        ' The report names from glb_RptFatura to glb_sRptGunSonuSatisDokum are copied without any
        ' check. Whatever string each global holds is shown unchanged, including a wrong one.
        txtRptFatura.Text = glb_RptFatura
        txtRptIrsaliye.Text = glb_RptIrsaliye
        txtRptAmbarFisi.Text = glb_RptAmbarFisi
        txtRptSiparis.Text = glb_RptSiparis
        txtRptKasaTahsilatFisi.Text = glb_RptKasaTahsilatFisi
        txtRptCariDokum.Text = glb_RptCariDokum
        ' This global uses the glb_s prefix, unlike the six report names above it, but it is
        ' copied in the same direct way.
        txtRptGunSonuSatisDokum.Text = glb_sRptGunSonuSatisDokum
        ' Only the value 1 checks this box. Because this block sets both states explicitly, 0, 2
        ' or any other value clears it.
        If glb_bRptGunSonuSatisDokumSorulsun = 1 Then
            chkRptGunSonuSatisDokumSorulsun.Checked = True
        Else
            chkRptGunSonuSatisDokumSorulsun.Checked = False
        End If
        ' A missing key comes back as the empty default, so an unconfigured terminal shows blank
        ' server boxes.
        txtServer.Text = GetSetting("DBServerName", "")
        ' DBServerName2 is read as its own key, so either server box can be blank while the other
        ' is filled.
        txtServer2.Text = GetSetting("DBServerName2", "")
        ' Only the exact stored string "1" selects the outer address. An empty or missing value,
        ' "0" or anything else falls through to the inner one, so one of the two buttons is always
        ' checked.
        If GetSetting("bDisIP", "") = "1" Then
            rbDisIp.Checked = True
        Else
            rbIcIp.Checked = True
        End If
        ' Unlike the master name just below, sDatabase gets no fallback here, so an empty value
        ' leaves txtDatabase empty.
        txtDatabase.Text = sDatabase
        txtZENDARIA_MASTER.Text = sZENDARIA_MASTER


        ' This fills only the text box when the stored name is empty; sZENDARIA_MASTER itself is not
        ' changed here.
        If txtZENDARIA_MASTER.Text = "" Then
            txtZENDARIA_MASTER.Text = "ZENDARIA_MASTER"
        End If
        ' The user name and password are copied exactly as they are held in memory. This method
        ' does no conversion or checking of them.
        txtDBUserName.Text = sDBUserName
        txtDBPassword.Text = sDBPassword
        ' The start and end codes are copied in pairs for accounts and stock, with sStartBarkod on
        ' its own. Nothing here checks that a start code comes before its end code.
        txtStartCariKod.Text = sStartCariKod
        txtEndCariKod.Text = sEndCariKod
        txtStartStokKod.Text = sStartStokKod
        txtEndStokKod.Text = sEndStokKod
        txtStartBarkod.Text = sStartBarkod
        ' Numeric globals like this one, the port number and the counts further down reach Text
        ' through implicit conversion, so a value of 13 shows as "13".
        txtBarkodLength.Text = nBarkodLength
        ' A lone "= 1" test with no Else can only ever check the box. For 0 or any other value the
        ' box is not cleared but keeps its designer state.
        If bOnlineCariKart = 1 Then chkOnlineCariKart.Checked = True
        ' The stock and order flags follow the same one-sided rule as the account flag above.
        If bOnlineStokKart = 1 Then chkOnlineStokKart.Checked = True
        If bOnlineSiparisSevk = 1 Then chkOnlineSiparisSevk.Checked = True

        txtBarkodMikAyirac.Text = glb_BarkodMiktarAyraci
        ' The port and baud rate are set through Text rather than by picking an item index, so
        ' each stored value is handed to its combo box as it is.
        cboCOMPORT.Text = sPrinterPort
        cboBaudRate.Text = glb_PrinterBaudRate
        ' nDBPortNo reaches the box by the same implicit conversion as the barcode length, so a
        ' port of 1433 shows as "1433".
        txtPort.Text = nDBPortNo
        ' From here down to glb_bFisYazdirilmasin the flags are mixed. Most use the one-sided
        ' test, while the grouping and preview flags use full If/Else pairs, and only the paired
        ' ones can clear a box the designer left checked.
        If glb_bUrnListedeVarMi = 1 Then
            chkUrunListedeVarsaUyar.Checked = True
        End If
        If glb_bEditFisTarih = 1 Then
            chkFisTarihiDegistirilemesin.Checked = True
        End If
        If glb_bSipBilgiSonAyr = 1 Then
            chkSipBilgiSonAyarlariGetir.Checked = True
        End If
        If glb_GruplaIrsaliye = 1 Then
            chkGruplaIrsaliye.Checked = True
        Else
            chkGruplaIrsaliye.Checked = False
        End If
        If glb_GruplaFatura = 1 Then
            chkGruplaFatura.Checked = True
        Else
            chkGruplaFatura.Checked = False
        End If
        If glb_GruplaAmbarFisi = 1 Then
            chkGruplaAmbarFisi.Checked = True
        Else
            chkGruplaAmbarFisi.Checked = False
        End If
        If glb_GruplaSiparis = 1 Then
            chkGruplaSiparis.Checked = True
        Else
            chkGruplaSiparis.Checked = False
        End If
        ' The five grouping flags are each tested on their own. Nothing here ties chkGruplaTumu to
        ' the four single-document boxes, so it can be clear while all four are checked.
        If glb_GruplaTumu = 1 Then
            chkGruplaTumu.Checked = True
        Else
            chkGruplaTumu.Checked = False
        End If
        ' The settings entry password goes into the box as stored in glb_sAyarlarGirisParolasi.
        ' This method applies no masking of its own.
        txtAyarlarGirisParolasi.Text = glb_sAyarlarGirisParolasi
        If glb_bGenelToplamGizleAraToplamGoster = 1 Then
            chkGenelToplamGizleAraToplamGoster.Checked = True
        End If
        If glb_bStokKoduGirerkenKlavyeAcilsin = 1 Then
            chkStokKoduGirerkenKlavyeAcilsin.Checked = True
        End If
        If glb_bFiyatSorguyuKisitla = 1 Then
            chkFiyatSorguyuKisitla.Checked = True
        End If
        If glb_bOtoMiktarGelsin = 1 Then
            chkOtoMiktarGelsin.Checked = True
        End If
        If glb_bFisteSadeceKodAramasiYapilsin = 1 Then
            chkFisteSadeceKodAramasiYapilsin.Checked = True
        End If
        ' The global is spelled glb_bSiparisFisiniKodaGodeSirala while the box is
        ' chkSiparisFisiniKodaGoreSirala, so a search on one spelling will not find the other.
        If glb_bSiparisFisiniKodaGodeSirala = 1 Then
            chkSiparisFisiniKodaGoreSirala.Checked = True
        End If
        If glb_bSonFisiHemenGonder = 1 Then
            chkSonFisiHemenGonder.Checked = True
        End If
        If glb_bSiparistenFazlaGirilmesin = 1 Then
            chkSiparistenFazlaGirilmesin.Checked = True
        End If
        If glb_bFiyatSifirIseUyarma = 1 Then
            chkFiyatSifirIseUyarma.Checked = True
        End If

        If glb_bBarkodBulunursaDogrudanListeyeEkle = 1 Then
            chkBarkodBulunursaDogrudanListeyeEkle.Checked = True
        End If


        If glb_bGuncellemeYaparkenCariHareketIndir = 1 Then
            chkGuncellemeYaparkenCariHareketIndir.Checked = True
        End If


        ' The value must equal one of these five strings. Any other value, including an empty one,
        ' leaves every printer option as the designer set it.
        If glb_PrnUse = "COM" Then
            optPrnUseComPort.Checked = True
        ElseIf glb_PrnUse = "COM2" Then
            ' This branch runs only when glb_PrnUse is exactly "COM2". The test compares whole
            ' strings rather than prefixes, so "COM2" never matches the "COM" branch above it.
            optPrnUseComPort2.Checked = True
        ElseIf glb_PrnUse = "COM3" Then
            optPrnUseComPort3.Checked = True
        ElseIf glb_PrnUse = "IP" Then
            optPrnUseIPPrinter.Checked = True
        ElseIf glb_PrnUse = "PIDIONBIP1300" Then
            optPrnUsePidionBip1300.Checked = True
        End If
        ' All four IP printer boxes are filled whichever printer option was selected above.
        ' Switching the option on screen therefore still shows the stored addresses, and the port
        ' numbers convert to text as elsewhere.
        txtPrinterIP.Text = glb_PrinterIP
        txtPrinterIP2.Text = glb_PrinterIP2
        txtPrinterIPPort.Text = glb_PrinterIPPortNo
        txtPrinterIPPort2.Text = glb_PrinterIPPortNo2
        If glb_bCariBaglantiliTumSiparisDetaylariniGetir = 1 Then
            chkCariBaglantiliTumSiparisDetaylariniGetir.Checked = True
        End If
        If glb_bCariFiltreyiTekstinBasinaUygula = 1 Then
            chkCariFiltreyiTekstinBasinaUygula.Checked = True
        End If
        ' These three tests are on 0 rather than 1. Only 0 clears the box and every other value
        ' checks it, so a stored 2 checks a box here but fails an "= 1" test elsewhere.
        If glb_bPrintPreview = 0 Then
            chkPrintPreview.Checked = False
        Else
            chkPrintPreview.Checked = True
        End If
        If glb_bFisYazdirirkenUyarma = 0 Then
            chkFisYazdirirkenUyarma.Checked = False
        Else
            chkFisYazdirirkenUyarma.Checked = True
        End If
        If glb_bStoklariListeyeAktarimdaDetayEkraniGelmesin = 0 Then
            chkStoklariListeyeAktarimdaDetayEkraniGelmesin.Checked = False
        Else
            chkStoklariListeyeAktarimdaDetayEkraniGelmesin.Checked = True
        End If
        ' The three SONDURUMGETIR flags use the one-sided test, so only a value of 1 changes their
        ' boxes.
        If glb_bSIPFISREZERVFLAG_SONDURUMGETIR = 1 Then
            chkSIPFISREZERVFLAG_SONDURUMGETIR.Checked = True
        End If
        If glb_bSIPFISKARSILAFLAG_SONDURUMGETIR = 1 Then
            chkSIPFISKARSILAFLAG_SONDURUMGETIR.Checked = True
        End If
        If glb_bSIPFISKESINFLAG_SONDURUMGETIR = 1 Then
            chkSIPFISKESINFLAG_SONDURUMGETIR.Checked = True
        End If
        ' glb_nSEVNO is shown by implicit conversion, with no range check in this method.
        txtSEVNO.Text = glb_nSEVNO
        If glb_bFisMiktardaBarkodKatsayisiniGetir = 1 Then
            chkFisMiktardaBarkodKatsayisiniGetir.Checked = True
        End If
        If glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir = 1 Then
            chkSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir.Checked = True
        End If
        ' The five CAROZKOD globals map one to one onto txtCAROZKOD1 through txtCAROZKOD5, in the
        ' same order.
        txtCAROZKOD1.Text = glb_sCAROZKOD1
        txtCAROZKOD2.Text = glb_sCAROZKOD2
        txtCAROZKOD3.Text = glb_sCAROZKOD3
        txtCAROZKOD4.Text = glb_sCAROZKOD4
        txtCAROZKOD5.Text = glb_sCAROZKOD5

        If glb_bSiparisKapatmaFisindeSevkAdresiSecilsin = 1 Then
            chkSiparisKapatmaFisindeSevkAdresiSecilsin.Checked = True
        End If
        If glb_bFisYazdirilmasin = 1 Then
            chkFisYazdirilmasin.Checked = True
        End If

        ' Like glb_MaxSatirGiris and glb_nDataAdapterKapasitesi further down, this count is shown
        ' as converted text and is not checked against any bound.
        txtIndirilecekMaximunCariHareketSayisi.Text = glb_nIndirilecekMaximumCariHareketSayisi
        txtSTKOZKOD1.Text = glb_sSTKOZKOD1

        If glb_bSevkAdresiSecilmedenKayitEdilirseUyar = 1 Then
            chkSevkAdresiSecilmedenKayitEdilirseUyar.Checked = True
        End If
        txtMaxSatirGiris.Text = glb_MaxSatirGiris
        If glb_bKullanilmayanCarileriGoster = 1 Then
            chkKullanilmayanCarileriGoster.Checked = True
        End If
        If glb_bSadeceSeciliDepoSiparisleriGelsin = 1 Then
            chkSadeceSeciliDepoSiparisleriGelsin.Checked = True
        End If
        ' The value is displayed as converted text only. Any limit on it is left to whatever reads
        ' the box later.
        txtDataAdapterKapasitesi.Text = glb_nDataAdapterKapasitesi
        If glb_bSiparistenSevkTamDegilIseUyar = 1 Then
            chkSiparistenSevkTamDegilIseUyar.Checked = True
        End If
        If glb_bFisDetayAdanZyeListelensin = 1 Then
            chkFisDetayAdanZyeListelensin.Checked = True
        End If

        If glb_bSiparisleriStokKodunaGoreSirala = 1 Then
            chkSiparisleriStokKodunaGoreSirala.Checked = True
        End If

        ' The three line description combos and the three general description combos are filled at
        ' separate points in this method. Each is independent of the others, so their order here
        ' has no effect.
        cboFisSatirAciklama1.Text = glb_sFisSatirAciklama1
        ' glb_nKdvOran is converted to text implicitly. If it holds a fractional value, the
        ' decimal separator shown follows the current culture.
        txtKDVORAN.Text = glb_nKdvOran


        If glb_bSiparistenSevkEksikVeyaFazlaIseUyar = 1 Then
            chkSiparistenSevkEksikVeyaFazlaIseUyar.Checked = True
        End If

        If glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin = 1 Then
            chkSiparistenSevkSecimiSevkAdresineGoreYapilsin.Checked = True
        End If


        ' This flag uses a full If/Else, so chkKoliEtiketiKullan mirrors the global even when the
        ' designer left it checked.
        If glb_bKoliEtiketiKullan = 1 Then
            chkKoliEtiketiKullan.Checked = True
        Else
            chkKoliEtiketiKullan.Checked = False
        End If

        ' The label template name is copied as stored, whether or not chkKoliEtiketiKullan ends up
        ' checked.
        txtPrnKoliEtiket.Text = glb_sPrnKoliEtiket

        cboFisGenelAciklama3.Text = glb_sFisGenelAciklama3

        ' These report-prompt flags are read from stored settings on every load rather than from
        ' globals. Only the string "1" checks the box, and a missing key counts as unchecked.
        If GetSetting("glb_bRptFaturaSorulsun", "") = "1" Then
            chkRptFaturaSorulsun.Checked = True
        Else
            chkRptFaturaSorulsun.Checked = False
        End If
        If GetSetting("glb_bRptIrsaliyeSorulsun", "") = "1" Then
            chkRptIrsaliyeSorulsun.Checked = True
        Else
            chkRptIrsaliyeSorulsun.Checked = False
        End If
        If GetSetting("glb_bRptAmbarFisiSorulsun", "") = "1" Then
            chkRptAmbarFisiSorulsun.Checked = True
        Else
            chkRptAmbarFisiSorulsun.Checked = False
        End If
        If GetSetting("glb_bRptSiparisSorulsun", "") = "1" Then
            chkRptSiparisSorulsun.Checked = True
        Else
            chkRptSiparisSorulsun.Checked = False
        End If
        If GetSetting("glb_bRptCariDokumSorulsun", "") = "1" Then
            chkRptCariDokumSorulsun.Checked = True
        Else
            chkRptCariDokumSorulsun.Checked = False
        End If

        ' The stored key is named glb_bRptKasaFisiSorulsun while the matching report box is
        ' txtRptKasaTahsilatFisi, so renaming one does not rename the other.
        If GetSetting("glb_bRptKasaFisiSorulsun", "") = "1" Then
            chkRptKasaFisiSorulsun.Checked = True
        Else
            chkRptKasaFisiSorulsun.Checked = False
        End If

        ' chkPrnKoliEtiketSorulsun is read from stored settings, while chkPrnEtiketSorulsun just
        ' below comes from a global. The two neighbouring boxes are therefore loaded from
        ' different sources.
        If GetSetting("glb_bPrnKoliEtiketSorulsun", "") = "1" Then
            chkPrnKoliEtiketSorulsun.Checked = True
        Else
            chkPrnKoliEtiketSorulsun.Checked = False
        End If
        If glb_bPrnEtiketSorulsun = 1 Then
            chkPrnEtiketSorulsun.Checked = True
        Else
            chkPrnEtiketSorulsun.Checked = False
        End If
        txtPrnEtiket.Text = glb_sPrnEtiket
        ' This also overwrites the global, so opening the screen reloads the upgrade address from
        ' storage. When the key is missing, the built-in default is used.
        glb_sUpgradeUrl = GetSetting("glb_sUpgradeUrl", "www.upgrade-server.example")
        ' The box shows the value that was just written to the global, so after load both hold the
        ' same address.
        txtUpgradeUrl.Text = glb_sUpgradeUrl

        cboFisGenelAciklama1.Text = glb_sFisGenelAciklama1

        cboFisGenelAciklama2.Text = glb_sFisGenelAciklama2

        If GetSetting("glb_bFisKayitOldugundaKapatma", "") = "1" Then
            chkFisKayitOldugundaKapatma.Checked = True
        Else
            chkFisKayitOldugundaKapatma.Checked = False
        End If

        ' The EvrakNo2 and EvrakNo3 flags are separate keys, and each stays unchecked when its key
        ' is missing. Either one can be on without the other.
        If GetSetting("glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin", "") = "1" Then
            chkSiparistenSevkYapilirkenEvrakNo2Degismesin.Checked = True
        Else
            chkSiparistenSevkYapilirkenEvrakNo2Degismesin.Checked = False
        End If

        If GetSetting("glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin", "") = "1" Then
            chkSiparistenSevkYapilirkenEvrakNo3Degismesin.Checked = True
        Else
            chkSiparistenSevkYapilirkenEvrakNo3Degismesin.Checked = False
        End If

        cboFisSatirAciklama2.Text = glb_sFisSatirAciklama2
        cboFisSatirAciklama3.Text = glb_sFisSatirAciklama3

        ' The print count is reloaded from storage into the global before it is shown, defaulting
        ' to 1 when nothing is saved. The maximum stock quantity length below is handled the same
        ' way, defaulting to 6.
        glb_nPrintCount = GetSetting("glb_nPrintCount", 1)
        ' On a terminal with no saved key, glb_nPrintCount becomes 1 and the box then shows "1".
        txtPrintCount.Text = glb_nPrintCount

        glb_nStokMiktarMaximumUzunluk = GetSetting("glb_nStokMiktarMaximumUzunluk", 6)
        ' With no saved key, glb_nStokMiktarMaximumUzunluk becomes 6 and the box shows "6". A
        ' saved value replaces both the global and the box.
        txtStokMiktarMaximumUzunluk.Text = glb_nStokMiktarMaximumUzunluk

        ' glb_sFisSatirindaGozukecekKalemSayisi is copied straight into the box, with no check on
        ' its content.
        txtFisSatirindaGozukecekKalemSayisi.Text = glb_sFisSatirindaGozukecekKalemSayisi

        ' The stored value is the name of the radio button to check. A value that matches none of
        ' the five names leaves all of them as the designer set them.
        If glb_sDBServisIslemiYapilmaSikligi = "rbDBServis15GundeBirYapilsin" Then
            rbDBServis15GundeBirYapilsin.Checked = True
        ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisAydaBirYapilsin" Then
            rbDBServisAydaBirYapilsin.Checked = True
        ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisGundeBirYapilsin" Then
            rbDBServisGundeBirYapilsin.Checked = True
        ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisHaftadaBirYapilsin" Then
            rbDBServisHaftadaBirYapilsin.Checked = True
        ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisHerGuncellemedeYapilsin" Then
            rbDBServisHerGuncellemedeYapilsin.Checked = True
        End If

        ' These boxes take the global directly through conversion to Boolean. If the globals hold
        ' numbers, any nonzero value checks the box, so 2 gives True here while failing the "= 1"
        ' tests used elsewhere.
        chkDegisenKartlariIndirirkenBasliklarIndirilmesin.Checked = glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin
        chkFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl.Checked = glb_bFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl
        chkFaturadanFazlaGirilmesin.Checked = glb_bFaturadanFazlaGirilmesin
        chkSatirAciklamayaOkutmaSayisiElleGirilsin.Checked = glb_bSatirAciklamayaOkutmaSayisiElleGirilsin
        ' hxd_glb_bHizliBirimliBarkodGrupla goes through the same Boolean conversion as the four
        ' globals above it.
        chkHizliBirimliBarkodGrupla.Checked = hxd_glb_bHizliBirimliBarkodGrupla
        ' The three fixed-value boxes are separate from the general description combos filled
        ' earlier, so each pair can hold different text.
        txtFisGenelAciklama1SabitDeger.Text = glb_sFisGenelAciklama1SabitDeger
        txtFisGenelAciklama2SabitDeger.Text = glb_sFisGenelAciklama2SabitDeger
        txtFisGenelAciklama3SabitDeger.Text = glb_sFisGenelAciklama3SabitDeger
        ' These two depot flags are the last one-sided tests in the method.
        If glb_bDepodakiStoktanFazlaCikisYapilamasin = 1 Then
            chkDepodakiStoktanFazlaCikisYapilamasin.Checked = True
        End If
        If glb_bDepodakiStok2denFazlaCikisYapilamasin = 1 Then
            chkDepodakiStok2denFazlaCikisYapilamasin.Checked = True
        End If


        ' From here to the end, every flag uses a full If/Else on 1. Each of these boxes therefore
        ' ends up matching its global, where 1 checks it and 0 or any other value clears it,
        ' whatever the designer state.
        If glb_bKasaDurumuSorulsun = 1 Then
            chkKasaDurumuSorulsun.Checked = True
        Else
            chkKasaDurumuSorulsun.Checked = False
        End If


        ' The two date-sort flags are set independently, so both boxes can come out checked at
        ' once. Nothing here makes them exclusive.
        If glb_bSiparisleriTariheGoreKucuktenBuyugeSirala = 1 Then
            chkSiparisleriTariheGoreKucuktenBuyugeSirala.Checked = True
        Else
            chkSiparisleriTariheGoreKucuktenBuyugeSirala.Checked = False
        End If

        If glb_bSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala = 1 Then
            chkSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala.Checked = True
        Else
            chkSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala.Checked = False
        End If

        ' glb_sDepoKodKisit is shown as the raw stored string. This method does not split or check
        ' it.
        txtDepoKodKisit.Text = glb_sDepoKodKisit


        If glb_bFisDetaydaTumRenkBedenlerGelsin = 1 Then
            chkFisDetaydaTumRenkBedenlerGelsin.Checked = True
        Else
            chkFisDetaydaTumRenkBedenlerGelsin.Checked = False
        End If


        If glb_bYeniBarkodTanimlanabilsin = 1 Then
            chkYeniBarkodTanimlanabilsin.Checked = True
        Else
            chkYeniBarkodTanimlanabilsin.Checked = False
        End If

        If glb_bEtiketiIPdenDogrudanYazdir = 1 Then
            chkEtiketiIPdenDogrudanYazdir.Checked = True
        Else
            chkEtiketiIPdenDogrudanYazdir.Checked = False
        End If

        If glb_bBarkoduDogrudanKaydet = 1 Then
            chkBarkoduDogrudanKaydet.Checked = True
        Else
            chkBarkoduDogrudanKaydet.Checked = False
        End If

        ' glb_nCalismaYili is shown by implicit conversion and is not checked against any range
        ' here.
        txtCalismaYili.Text = glb_nCalismaYili

        If glb_bBarkodUzunlugunaGoreOtomatikSablonSecilsin = 1 Then
            chkBarkodUzunlugunaGoreOtomatikSablonSecilsin.Checked = True
        Else
            chkBarkodUzunlugunaGoreOtomatikSablonSecilsin.Checked = False
        End If


        If glb_bOfflineStokBakiyeGuncelle = 1 Then
            chkOfflineStokBakiyeGuncelle.Checked = True
        Else
            chkOfflineStokBakiyeGuncelle.Checked = False
        End If

        ' The earlier report prompts are read from stored settings, but this depot stock report
        ' prompt comes from a global, as does its report name below.
        If glb_bRptDepoStokDokumSorulsun = 1 Then
            chkRptDepoStokDokumSorulsun.Checked = True
        Else
            chkRptDepoStokDokumSorulsun.Checked = False
        End If
        txtRptDepoStokDokum.Text = glb_sRptDepoStokDokum

        If glb_bFaturadaFiyatTipiFisAcilisindaSecilsin = 1 Then
            chkFaturadaFiyatTipiFisAcilisindaSecilsin.Checked = True
        Else
            chkFaturadaFiyatTipiFisAcilisindaSecilsin.Checked = False
        End If

        ' The restriction list is shown as one string, and no parsing of its entries happens in
        ' this method.
        txtFisAcilistaFiyatTipiKisitListesi.Text = glb_sFisAcilistaFiyatTipiKisitListesi


        If glb_bVergiUygulamaDurumuSorulsun = 1 Then
            chkVergiUygulamaDurumuSorulsun.Checked = True
        Else
            chkVergiUygulamaDurumuSorulsun.Checked = False
        End If

        If glb_bOfflineCariBakiyeGuncelle = 1 Then
            chkOfflineCariBakiyeGuncelle.Checked = True
        Else
            chkOfflineCariBakiyeGuncelle.Checked = False
        End If

        If glb_bOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin = 1 Then
            chkOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin.Checked = True
        Else
            chkOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin.Checked = False
        End If


        ' The GenelAciklama1 to 3 flags all follow one shape. A further one would need its own
        ' global, box and block here.
        If glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1 = 1 Then
            chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1.Checked = True
        Else
            chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1.Checked = False
        End If



        If glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2 = 1 Then
            chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2.Checked = True
        Else
            chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2.Checked = False
        End If

        If glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3 = 1 Then
            chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3.Checked = True
        Else
            chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3.Checked = False
        End If

        ' The manual document number flags for Siparis, Fatura, Irsaliye and StokFis each have
        ' their own global and box and are set independently of one another.
        If glb_bSiparisEvrakno1ElleVerilebilsin = 1 Then
            chkSiparisEvrakno1ElleVerilebilsin.Checked = True
        Else
            chkSiparisEvrakno1ElleVerilebilsin.Checked = False
        End If


        If glb_bDepoBagimsizStokBakiyeGoster = 1 Then
            chkDepoBagimsizStokBakiyeGoster.Checked = True
        Else
            chkDepoBagimsizStokBakiyeGoster.Checked = False
        End If


        If glb_bFaturaEvrakno1ElleVerilebilsin = 1 Then
            chkFaturaEvrakno1ElleVerilebilsin.Checked = True
        Else
            chkFaturaEvrakno1ElleVerilebilsin.Checked = False
        End If

        If glb_bIrsaliyeEvrakno1ElleVerilebilsin = 1 Then
            chkIrsaliyeEvrakno1ElleVerilebilsin.Checked = True
        Else
            chkIrsaliyeEvrakno1ElleVerilebilsin.Checked = False
        End If

        If glb_bStokFisEvrakno1ElleVerilebilsin = 1 Then
            chkStokFisEvrakno1ElleVerilebilsin.Checked = True
        Else
            chkStokFisEvrakno1ElleVerilebilsin.Checked = False
        End If

        ' glb_bOnlineDepoKart is tested with a full If/Else. This differs from the online cari,
        ' stok and siparis flags near the top, which can only check their boxes.
        If glb_bOnlineDepoKart = 1 Then
            chkOnlineDepoKart.Checked = True
        Else
            chkOnlineDepoKart.Checked = False
        End If


        If glb_bPersonelOzelKod1AlaniSifreOlarakKullanilsin = 1 Then
            chkPersonelOzelKod1AlaniSifreOlarakKullanilsin.Checked = True
        Else
            chkPersonelOzelKod1AlaniSifreOlarakKullanilsin.Checked = False
        End If


        ' The three Irsaliye flags are independent, so any combination of the three boxes can
        ' result.
        If glb_bIrsaliyedeFaturaKapalimiIsaretliGelsin = 1 Then
            chkIrsaliyedeFaturaKapalimiIsaretliGelsin.Checked = True
        Else
            chkIrsaliyedeFaturaKapalimiIsaretliGelsin.Checked = False
        End If

        If glb_bIrsaliyedeKapaliIrsaliyeIsaretliGelsin = 1 Then
            chkIrsaliyedeKapaliIrsaliyeIsaretliGelsin.Checked = True
        Else
            chkIrsaliyedeKapaliIrsaliyeIsaretliGelsin.Checked = False
        End If

        If glb_bIrsaliyedeFaturalasabilirmiIsaretliGelsin = 1 Then
            chkIrsaliyedeFaturalasabilirmiIsaretliGelsin.Checked = True
        Else
            chkIrsaliyedeFaturalasabilirmiIsaretliGelsin.Checked = False
        End If


        If glb_b2DBarkodOkutmadaBarkodParserKullanilsin = 1 Then
            chk2DBarkodOkutmadaBarkodParserKullanilsin.Checked = True
        Else
            chk2DBarkodOkutmadaBarkodParserKullanilsin.Checked = False
        End If


        If glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin = 1 Then
            chkFislerdeGenelIndirimlerAraToplamlaraUygulansin.Checked = True
        Else
            chkFislerdeGenelIndirimlerAraToplamlaraUygulansin.Checked = False
        End If


        If glb_bRotaTakibiYapilsin = 1 Then
            chkRotaTakibiYapilsin.Checked = True
        Else
            chkRotaTakibiYapilsin.Checked = False
        End If

        If glb_bSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan = 1 Then
            chkSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan.Checked = True
        Else
            chkSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan.Checked = False
        End If

        If glb_bOnlineStokBakiye = 1 Then
            chkOnlineStokBakiye.Checked = True
        Else
            chkOnlineStokBakiye.Checked = False
        End If


        If glb_bFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin = 1 Then
            chkFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin.Checked = True
        Else
            chkFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin.Checked = False
        End If


        ' chkFisDetaydaMiktar2SeciliGelsin and the flag below it are set separately, so the second
        ' can be checked while the first is clear.
        If glb_bFisDetaydaMiktar2SeciliGelsin = 1 Then
            chkFisDetaydaMiktar2SeciliGelsin.Checked = True
        Else
            chkFisDetaydaMiktar2SeciliGelsin.Checked = False
        End If
        If glb_bFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin = 1 Then
            chkFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin.Checked = True
        Else
            chkFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin.Checked = False
        End If
        ' This call is kept last so it acts on controls that are already filled. Assignments
        ' placed after it could override whatever it sets on them.
        Load_YetkiKisit()

    End Sub

End Class
