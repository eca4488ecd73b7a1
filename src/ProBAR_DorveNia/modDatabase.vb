Imports PrilaLio
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe


Namespace Global.ProBAR_DorveNia
Partial Module modDatabase

#Region "Normal Functions"

    ''' <summary>
    ''' Shrinks the local SQL CE database by compacting it into a sibling ".tmp" file and then
    ''' swapping that file in under the original path, so sLocalDB and later ConnectSQLCe calls keep
    ''' using the same file name. Returns True on success. On any error it returns False, shows a
    ''' message box and tries to leave dbConnCE open again, so callers don't have to reconnect on
    ''' their own.
    ''' </summary>
    Public Function CompactDatabase() As Boolean
        ' Unstructured handling: any runtime error from here on jumps to the hata label, including
        ' errors raised inside Compact, File.Delete or File.Move.
        On Error GoTo hata
        ' Stays Nothing until the engine is created, which lets the handler tell whether there is
        ' an engine to dispose.
        Dim engine As SqlCeEngine
        Dim sPath As String
        Dim sTarget As String

        ' Both paths come from the same setting: for sLocalDB "app.sdf" the target is
        ' "app.sdf.tmp" in the same folder, so the later Move only renames the file within that
        ' folder.
        sPath = sLocalDB
        sTarget = sLocalDB & ".tmp"
        ' The connection string is built from the data source alone; no other connection options
        ' are added here.
        engine = New SqlCeEngine("Data Source = " & sPath)
        ' Set before any work so that every exit through the handler reports failure; only the
        ' explicit Return reports success.
        CompactDatabase = False
        ' A leftover .tmp file is removed first, because compacting into an existing file fails.
        If System.IO.File.Exists(sTarget) = True Then
            System.IO.File.Delete(sTarget)
        End If
        ' Compacting needs the database file free, so the shared connection is closed first, and
        ' the loop waits until it reports Closed.
        dbConnCE.Close()
        ' DoEvents keeps the window message loop running while the close completes, so the UI
        ' stays responsive and other queued events can run during the wait.
        Do Until dbConnCE.State = ConnectionState.Closed
            System.Windows.Forms.Application.DoEvents()
        Loop
        ' Compact reads the now-closed source file and writes a new, compacted database to
        ' sTarget; the source file itself is not changed by this call.
        engine.Compact("Data Source = " & sTarget)
        ' On success the engine is disposed here; on failure the handler disposes it instead.
        engine.Dispose()
        ' The original is deleted before the compacted copy is moved onto its path, because
        ' File.Move fails when the destination file already exists.
        System.IO.File.Delete(sPath)
        System.IO.File.Move(sTarget, sPath)
        ' The global connection is reopened on the compacted file.
        dbConnCE = ConnectSQLCe(sLocalDB)
        ' Returning here keeps a successful run from falling through into the error handler below.
        Return True
' Reached only through On Error. The handler ends without Resume, so the function exits with the
' False return value it sets.
hata:
        CompactDatabase = False
        ' engine is still Nothing when the failure happened before it was created, so this check
        ' keeps the handler from calling Dispose on Nothing.
        If Not (engine Is Nothing) Then engine.Dispose()
        ' The error number and description are appended, joined by a hyphen; for example, error 5
        ' with description "Bad path" adds "5-Bad path" to the text.
        MsgBox("Database compact işlemi sırasında hata oluştu. " & Err.Number & "-" & Err.Description)
        ' Reconnects only when the shared connection is not open, as after a failure between the
        ' close and the reconnect; if the error came before the close, the connection is still
        ' open and is kept.
        If dbConnCE.State <> ConnectionState.Open Then dbConnCE = ConnectSQLCe(sLocalDB)
    End Function

    ''' <summary>
    ''' Reads every row of tbVariants into the module's globals through SetProperty, then derives
    ''' sServer and OndalikAyrac from what was loaded. Returns True when all of this finishes.
    ''' Returns False silently when dbConnCE is not open, and with a message box when any step
    ''' raises an error. After CompactDatabase it reads through the reopened connection.
    ''' </summary>
    Public Function LoadSettings() As Boolean

        ' This handler also catches errors raised inside SetProperty, such as text that can't be
        ' converted to a global's type. An error in a called procedure that has no handler of its
        ' own passes up to this one.
        On Error GoTo HATA_VAR
        Dim SQL As String
        Dim cmdVariants As New SqlCeCommand
        ' Stays Nothing until ExecuteReader succeeds; the handler checks this before closing.
        Dim drReader As SqlCeDataReader
        Dim sVar1 As String
        Dim sVal1 As String
        Dim bOK As Boolean

        ' Starts False so that the early return below reports failure.
        bOK = False
        ' Returns False without a message when the connection is not open.
        If dbConnCE.State <> ConnectionState.Open Then
            Return bOK
        End If

        With cmdVariants
            .Connection = dbConnCE
            ' SELECT * returns columns in table order, so the ordinal reads below depend on the
            ' column layout of tbVariants; column 0 is never read.
            .CommandText = "SELECT * FROM tbVariants "
        End With
        drReader = cmdVariants.ExecuteReader()
        ' Rows are applied in reader order. If two rows share a name, each call overwrites the
        ' global, and the last row read wins.
        While drReader.Read()
            ' Column 1 holds the setting name and column 2 its value.
            sVar1 = Trim(drReader.GetString(1))
            sVal1 = Trim(drReader.GetString(2))
            SetProperty(sVar1, sVal1)
        End While
        ' Closed before the remaining steps so no open reader is left on the shared connection.
        drReader.Close()
        ' bDisIP equal to 1 selects DBServerName2.
        If bDisIP = 1 Then
            sServer = DBServerName2
        Else
            sServer = DBServerName
        End If
        ' Runs only after every row has been applied; the result of WhatToUseDecimalPointer is
        ' stored as is and is not checked here.
        OndalikAyrac = WhatToUseDecimalPointer()
        ' bOK becomes True only after the loop, the server choice and the separator step have all
        ' finished without error.
        bOK = True
        Return bOK
' Any error after the connection check ends up here. Globals set before the failure keep their new
' values, and the function returns False.
HATA_VAR:
        LoadSettings = False
        ' Closes the reader when the failure came after it was opened, so the shared connection is
        ' not left holding an open reader.
        If Not (drReader Is Nothing) Then drReader.Close()
        MsgBox("LoadSettings!Hata oluştu!" & vbNewLine & Err.Number & ":" & Err.Description)
    End Function

    ''' <summary>
    ''' Sets the global that SaveSetting stores under sVariant (the key, sometimes without the
    ''' global's prefix); Option Strict Off converts the text to the global's type. Unknown keys
    ''' (settings only read back with GetSetting) are ignored.
    ''' </summary>
    Public Sub SetProperty(ByVal sVariant As String, ByVal sValue As String)
        ' Each Case compares sVariant with one literal key and runs only that single assignment.
        ' The text is converted as part of the assignment, so text the global's type can't hold
        ' raises an error in the caller; in LoadSettings that stops the whole load. For a Boolean
        ' global, "True" and "False" convert directly, "0" gives False and any other numeric
        ' string gives True.
        Select Case sVariant
            ' Values arrive already trimmed from LoadSettings, so no stored setting can keep
            ' leading or trailing spaces from tbVariants; this also holds for format strings and
            ' descriptions further down.
            Case "AyarlarGirisParolasi" : glb_sAyarlarGirisParolasi = sValue
            ' The key here differs from the global's name, so stored rows only keep matching if
            ' this literal key stays unchanged when the global is renamed.
            Case "BarkodLength" : nBarkodLength = sValue
            Case "BarkodMiktarAyraci" : glb_BarkodMiktarAyraci = sValue
            ' bDisIP is read back at the end of LoadSettings to choose sServer. The choice happens
            ' after the row loop, so the position of this row in the table does not matter.
            Case "bDisIP" : bDisIP = sValue
            Case "bOnlineCariKart" : bOnlineCariKart = sValue
            Case "bOnlineSiparisSevk" : bOnlineSiparisSevk = sValue
            Case "bOnlineStokKart" : bOnlineStokKart = sValue
            ' DBDatabase and DBPort set sDatabase and nDBPortNo, whose names do not match their
            ' keys; searching the code for the key alone will not find these globals.
            Case "DBDatabase" : sDatabase = sValue
            Case "DBPassword" : sDBPassword = sValue
            Case "DBPort" : nDBPortNo = sValue
            ' Both server names are only stored here; LoadSettings later copies one of them into
            ' sServer.
            Case "DBServerName" : DBServerName = sValue
            Case "DBServerName2" : DBServerName2 = sValue
            Case "DBUserName" : sDBUserName = sValue
            Case "DepoKod" : glb_DepoKod = sValue
            Case "EndCariKod" : sEndCariKod = sValue
            Case "EndStokKod" : sEndStokKod = sValue
            ' From here most keys are spelled exactly like the globals they set, so searching for
            ' a global's name also finds its key. The exceptions are KarsiDepoKod, KasaKod,
            ' PrinterBaudRate, PrinterPort, the Rpt keys, the Start keys and ZENDARIA_MASTER near
            ' the end.
            Case "glb_AcceptLicense" : glb_AcceptLicense = sValue
            Case "glb_b2DBarkodOkutmadaBarkodParserKullanilsin" : glb_b2DBarkodOkutmadaBarkodParserKullanilsin = sValue
            Case "glb_bBarkodBulunursaDogrudanListeyeEkle" : glb_bBarkodBulunursaDogrudanListeyeEkle = sValue
            Case "glb_bBarkoduDogrudanKaydet" : glb_bBarkoduDogrudanKaydet = sValue
            Case "glb_bBarkodUzunlugunaGoreOtomatikSablonSecilsin" : glb_bBarkodUzunlugunaGoreOtomatikSablonSecilsin = sValue
            Case "glb_bCariAdresSecimiZorunlu" : glb_bCariAdresSecimiZorunlu = sValue
            Case "glb_bCariAdresSorulsun" : glb_bCariAdresSorulsun = sValue
            Case "glb_bCariBaglantiliTumSiparisDetaylariniGetir" : glb_bCariBaglantiliTumSiparisDetaylariniGetir = sValue
            Case "glb_bCariFiltreyiTekstinBasinaUygula" : glb_bCariFiltreyiTekstinBasinaUygula = sValue
            Case "glb_bCariKartSecimiZorunlu" : glb_bCariKartSecimiZorunlu = sValue
            Case "glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin" : glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin = sValue
            Case "glb_bDepoBagimsizStokBakiyeGoster" : glb_bDepoBagimsizStokBakiyeGoster = sValue
            Case "glb_bDepodakiStok2denFazlaCikisYapilamasin" : glb_bDepodakiStok2denFazlaCikisYapilamasin = sValue
            Case "glb_bDepodakiStoktanFazlaCikisYapilamasin" : glb_bDepodakiStoktanFazlaCikisYapilamasin = sValue
            Case "glb_bEditFisTarih" : glb_bEditFisTarih = sValue
            Case "glb_bEtiketiIPdenDogrudanYazdir" : glb_bEtiketiIPdenDogrudanYazdir = sValue
            Case "glb_bFaturadaFiyatTipiFisAcilisindaSecilsin" : glb_bFaturadaFiyatTipiFisAcilisindaSecilsin = sValue
            Case "glb_bFaturadanFazlaGirilmesin" : glb_bFaturadanFazlaGirilmesin = sValue
            Case "glb_bFaturaEvrakno1ElleVerilebilsin" : glb_bFaturaEvrakno1ElleVerilebilsin = sValue
            Case "glb_bFisDetayAdanZyeListelensin" : glb_bFisDetayAdanZyeListelensin = sValue
            Case "glb_bFisDetaydaMiktar2SeciliGelsin" : glb_bFisDetaydaMiktar2SeciliGelsin = sValue
            Case "glb_bFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin" : glb_bFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin = sValue
            Case "glb_bFisDetaydaTumRenkBedenlerGelsin" : glb_bFisDetaydaTumRenkBedenlerGelsin = sValue
            Case "glb_bFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin" : glb_bFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin = sValue
            Case "glb_bFisKayitOldugundaKapatma" : glb_bFisKayitOldugundaKapatma = sValue
            Case "glb_bFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl" : glb_bFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl = sValue
            Case "glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin" : glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin = sValue
            Case "glb_bFisMiktardaBarkodKatsayisiniGetir" : glb_bFisMiktardaBarkodKatsayisiniGetir = sValue
            Case "glb_bFisteSadeceKodAramasiYapilsin" : glb_bFisteSadeceKodAramasiYapilsin = sValue
            Case "glb_bFisYazdirilmasin" : glb_bFisYazdirilmasin = sValue
            Case "glb_bFisYazdirirkenUyarma" : glb_bFisYazdirirkenUyarma = sValue
            Case "glb_bFiyatSifirIseUyarma" : glb_bFiyatSifirIseUyarma = sValue
            Case "glb_bFiyatSorguyuKisitla" : glb_bFiyatSorguyuKisitla = sValue
            Case "glb_bGenelToplamGizleAraToplamGoster" : glb_bGenelToplamGizleAraToplamGoster = sValue
            Case "glb_bGuncellemeYaparkenCariHareketIndir" : glb_bGuncellemeYaparkenCariHareketIndir = sValue
            Case "glb_bIrsaliyedeFaturaKapalimiIsaretliGelsin" : glb_bIrsaliyedeFaturaKapalimiIsaretliGelsin = sValue
            Case "glb_bIrsaliyedeFaturalasabilirmiIsaretliGelsin" : glb_bIrsaliyedeFaturalasabilirmiIsaretliGelsin = sValue
            Case "glb_bIrsaliyedeKapaliIrsaliyeIsaretliGelsin" : glb_bIrsaliyedeKapaliIrsaliyeIsaretliGelsin = sValue
            Case "glb_bIrsaliyeEvrakno1ElleVerilebilsin" : glb_bIrsaliyeEvrakno1ElleVerilebilsin = sValue
            Case "glb_bKasaDurumuSorulsun" : glb_bKasaDurumuSorulsun = sValue
            Case "glb_bKesinSiparis" : glb_bKesinSiparis = sValue
            Case "glb_bKoliEtiketiKullan" : glb_bKoliEtiketiKullan = sValue
            Case "glb_bKullanilmayanCarileriGoster" : glb_bKullanilmayanCarileriGoster = sValue
            Case "glb_bOfflineCariBakiyeGuncelle" : glb_bOfflineCariBakiyeGuncelle = sValue
            Case "glb_bOfflineStokBakiyeGuncelle" : glb_bOfflineStokBakiyeGuncelle = sValue
            Case "glb_bOnlineDepoKart" : glb_bOnlineDepoKart = sValue
            Case "glb_bOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin" : glb_bOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin = sValue
            Case "glb_bOnlineStokBakiye" : glb_bOnlineStokBakiye = sValue
            Case "glb_bOtoMiktarGelsin" : glb_bOtoMiktarGelsin = sValue
            Case "glb_bPersonelOzelKod1AlaniSifreOlarakKullanilsin" : glb_bPersonelOzelKod1AlaniSifreOlarakKullanilsin = sValue
            Case "glb_bPersonelSecimiZorunlu" : glb_bPersonelSecimiZorunlu = sValue
            Case "glb_bPrintPreview" : glb_bPrintPreview = sValue
            Case "glb_bPrnEtiketSorulsun" : glb_bPrnEtiketSorulsun = sValue
            Case "glb_bPrnKoliEtiketSorulsun" : glb_bPrnKoliEtiketSorulsun = sValue
            Case "glb_bRezerveAyirma" : glb_bRezerveAyirma = sValue
            Case "glb_bRotaTakibiYapilsin" : glb_bRotaTakibiYapilsin = sValue
            Case "glb_bRptAmbarFisiSorulsun" : glb_bRptAmbarFisiSorulsun = sValue
            Case "glb_bRptCariDokumSorulsun" : glb_bRptCariDokumSorulsun = sValue
            Case "glb_bRptDepoStokDokumSorulsun" : glb_bRptDepoStokDokumSorulsun = sValue
            Case "glb_bRptFaturaSorulsun" : glb_bRptFaturaSorulsun = sValue
            Case "glb_bRptGunSonuSatisDokumSorulsun" : glb_bRptGunSonuSatisDokumSorulsun = sValue
            Case "glb_bRptIrsaliyeSorulsun" : glb_bRptIrsaliyeSorulsun = sValue
            Case "glb_bRptKasaFisiSorulsun" : glb_bRptKasaFisiSorulsun = sValue
            Case "glb_bRptSiparisSorulsun" : glb_bRptSiparisSorulsun = sValue
            Case "glb_bSadeceSeciliDepoSiparisleriGelsin" : glb_bSadeceSeciliDepoSiparisleriGelsin = sValue
            Case "glb_bSatirAciklamayaOkutmaSayisiElleGirilsin" : glb_bSatirAciklamayaOkutmaSayisiElleGirilsin = sValue
            Case "glb_bSevkAdresiSecilmedenKayitEdilirseUyar" : glb_bSevkAdresiSecilmedenKayitEdilirseUyar = sValue
            Case "glb_bSiparisEvrakno1ElleVerilebilsin" : glb_bSiparisEvrakno1ElleVerilebilsin = sValue
            Case "glb_bSiparisFisiniKodaGodeSirala" : glb_bSiparisFisiniKodaGodeSirala = sValue
            Case "glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir" : glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir = sValue
            Case "glb_bSiparisKapatmaFisindeSevkAdresiSecilsin" : glb_bSiparisKapatmaFisindeSevkAdresiSecilsin = sValue
            Case "glb_bSiparisleriStokKodunaGoreSirala" : glb_bSiparisleriStokKodunaGoreSirala = sValue
            Case "glb_bSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala" : glb_bSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala = sValue
            Case "glb_bSiparisleriTariheGoreKucuktenBuyugeSirala" : glb_bSiparisleriTariheGoreKucuktenBuyugeSirala = sValue
            Case "glb_bSiparistenFazlaGirilmesin" : glb_bSiparistenFazlaGirilmesin = sValue
            Case "glb_bSiparistenSevkEksikVeyaFazlaIseUyar" : glb_bSiparistenSevkEksikVeyaFazlaIseUyar = sValue
            Case "glb_bSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan" : glb_bSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan = sValue
            Case "glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin" : glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin = sValue
            Case "glb_bSiparistenSevkTamDegilIseUyar" : glb_bSiparistenSevkTamDegilIseUyar = sValue
            Case "glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin" : glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin = sValue
            Case "glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin" : glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin = sValue
            Case "glb_bSipBilgiSonAyr" : glb_bSipBilgiSonAyr = sValue
            Case "glb_bSIPFISKARSILAFLAG" : glb_bSIPFISKARSILAFLAG = sValue
            Case "glb_bSIPFISKARSILAFLAG_SONDURUMGETIR" : glb_bSIPFISKARSILAFLAG_SONDURUMGETIR = sValue
            Case "glb_bSIPFISKESINFLAG" : glb_bSIPFISKESINFLAG = sValue
            Case "glb_bSIPFISKESINFLAG_SONDURUMGETIR" : glb_bSIPFISKESINFLAG_SONDURUMGETIR = sValue
            Case "glb_bSIPFISREZERVFLAG" : glb_bSIPFISREZERVFLAG = sValue
            Case "glb_bSIPFISREZERVFLAG_SONDURUMGETIR" : glb_bSIPFISREZERVFLAG_SONDURUMGETIR = sValue
            Case "glb_bSonFisiHemenGonder" : glb_bSonFisiHemenGonder = sValue
            Case "glb_bStokFisEvrakno1ElleVerilebilsin" : glb_bStokFisEvrakno1ElleVerilebilsin = sValue
            Case "glb_bStokKoduGirerkenKlavyeAcilsin" : glb_bStokKoduGirerkenKlavyeAcilsin = sValue
            Case "glb_bStoklariListeyeAktarimdaDetayEkraniGelmesin" : glb_bStoklariListeyeAktarimdaDetayEkraniGelmesin = sValue
            Case "glb_bTslimattaKrsila" : glb_bTslimattaKrsila = sValue
            Case "glb_bUrnListedeVarMi" : glb_bUrnListedeVarMi = sValue
            Case "glb_bUseDefaultCari" : glb_bUseDefaultCari = sValue
            Case "glb_bVergiUygulamaDurumuSorulsun" : glb_bVergiUygulamaDurumuSorulsun = sValue
            Case "glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1" : glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1 = sValue
            Case "glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2" : glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2 = sValue
            Case "glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3" : glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3 = sValue
            Case "glb_bYeniBarkodTanimlanabilsin" : glb_bYeniBarkodTanimlanabilsin = sValue
            Case "glb_GruplaAmbarFisi" : glb_GruplaAmbarFisi = sValue
            Case "glb_GruplaFatura" : glb_GruplaFatura = sValue
            Case "glb_GruplaIrsaliye" : glb_GruplaIrsaliye = sValue
            Case "glb_GruplaSiparis" : glb_GruplaSiparis = sValue
            Case "glb_GruplaTumu" : glb_GruplaTumu = sValue
            Case "glb_MaxSatirGiris" : glb_MaxSatirGiris = sValue
            ' Counter and number settings are assigned the same way as flags. A row missing from
            ' tbVariants never reaches SetProperty, so its global keeps whatever value it held
            ' before loading.
            Case "glb_nCalismaYili" : glb_nCalismaYili = sValue
            Case "glb_nDataAdapterKapasitesi" : glb_nDataAdapterKapasitesi = sValue
            Case "glb_nIndirilecekMaximumCariHareketSayisi" : glb_nIndirilecekMaximumCariHareketSayisi = sValue
            Case "glb_nKdvOran" : glb_nKdvOran = sValue
            Case "glb_nPrintCount" : glb_nPrintCount = sValue
            Case "glb_nSEVNO" : glb_nSEVNO = sValue
            Case "glb_nStokMiktarMaximumUzunluk" : glb_nStokMiktarMaximumUzunluk = sValue
            ' Printer address and port settings come in two parallel pairs; each key sets only its
            ' own global, so filling one pair does not affect the other.
            Case "glb_PrinterIP" : glb_PrinterIP = sValue
            Case "glb_PrinterIP2" : glb_PrinterIP2 = sValue
            Case "glb_PrinterIPPortNo" : glb_PrinterIPPortNo = sValue
            Case "glb_PrinterIPPortNo2" : glb_PrinterIPPortNo2 = sValue
            Case "glb_PrnUse" : glb_PrnUse = sValue
            Case "glb_SATPLSKART" : glb_SATPLSKART = sValue
            Case "glb_sCAROZKOD1" : glb_sCAROZKOD1 = sValue
            Case "glb_sCAROZKOD2" : glb_sCAROZKOD2 = sValue
            Case "glb_sCAROZKOD3" : glb_sCAROZKOD3 = sValue
            Case "glb_sCAROZKOD4" : glb_sCAROZKOD4 = sValue
            Case "glb_sCAROZKOD5" : glb_sCAROZKOD5 = sValue
            Case "glb_sDBServisIslemiYapilmaSikligi" : glb_sDBServisIslemiYapilmaSikligi = sValue
            Case "glb_sDefaultCariKod" : glb_sDefaultCariKod = sValue
            Case "glb_sDefaultCariUnvan" : glb_sDefaultCariUnvan = sValue
            Case "glb_sDepoKodKisit" : glb_sDepoKodKisit = sValue
            ' Each document-number key sets exactly one global; the order keys are split into
            ' separate opening and closing keys, and the closing group has its own keys for
            ' numbers 2 and 3.
            Case "glb_sEvrakNoFatura1" : glb_sEvrakNoFatura1 = sValue
            Case "glb_sEvrakNoFatura2" : glb_sEvrakNoFatura2 = sValue
            Case "glb_sEvrakNoFatura3" : glb_sEvrakNoFatura3 = sValue
            Case "glb_sEvrakNoIrsalye1" : glb_sEvrakNoIrsalye1 = sValue
            Case "glb_sEvrakNoIrsalye2" : glb_sEvrakNoIrsalye2 = sValue
            Case "glb_sEvrakNoIrsalye3" : glb_sEvrakNoIrsalye3 = sValue
            Case "glb_sEvrakNoSiparis2" : glb_sEvrakNoSiparis2 = sValue
            Case "glb_sEvrakNoSiparis3" : glb_sEvrakNoSiparis3 = sValue
            Case "glb_sEvrakNoSiparisAcma1" : glb_sEvrakNoSiparisAcma1 = sValue
            Case "glb_sEvrakNoSiparisKapama1" : glb_sEvrakNoSiparisKapama1 = sValue
            Case "glb_sEvrakNoSiparisKapama2" : glb_sEvrakNoSiparisKapama2 = sValue
            Case "glb_sEvrakNoSiparisKapama3" : glb_sEvrakNoSiparisKapama3 = sValue
            Case "glb_sEvrakNoStokFis1" : glb_sEvrakNoStokFis1 = sValue
            Case "glb_sEvrakNoStokFis2" : glb_sEvrakNoStokFis2 = sValue
            Case "glb_sEvrakNoStokFis3" : glb_sEvrakNoStokFis3 = sValue
            Case "glb_sFisAcilistaFiyatTipiKisitListesi" : glb_sFisAcilistaFiyatTipiKisitListesi = sValue
            Case "glb_sFisGenelAciklama1" : glb_sFisGenelAciklama1 = sValue
            Case "glb_sFisGenelAciklama1SabitDeger" : glb_sFisGenelAciklama1SabitDeger = sValue
            Case "glb_sFisGenelAciklama2" : glb_sFisGenelAciklama2 = sValue
            Case "glb_sFisGenelAciklama2SabitDeger" : glb_sFisGenelAciklama2SabitDeger = sValue
            Case "glb_sFisGenelAciklama3" : glb_sFisGenelAciklama3 = sValue
            Case "glb_sFisGenelAciklama3SabitDeger" : glb_sFisGenelAciklama3SabitDeger = sValue
            Case "glb_sFisSatirAciklama1" : glb_sFisSatirAciklama1 = sValue
            Case "glb_sFisSatirAciklama2" : glb_sFisSatirAciklama2 = sValue
            Case "glb_sFisSatirAciklama3" : glb_sFisSatirAciklama3 = sValue
            Case "glb_sFisSatirindaGozukecekKalemSayisi" : glb_sFisSatirindaGozukecekKalemSayisi = sValue
            Case "glb_sPrnEtiket" : glb_sPrnEtiket = sValue
            Case "glb_sPrnKoliEtiket" : glb_sPrnKoliEtiket = sValue
            Case "glb_sRptDepoStokDokum" : glb_sRptDepoStokDokum = sValue
            Case "glb_sRptGunSonuSatisDokum" : glb_sRptGunSonuSatisDokum = sValue
            Case "glb_sSTKOZKOD1" : glb_sSTKOZKOD1 = sValue
            Case "glb_sUpgradeUrl" : glb_sUpgradeUrl = sValue
            Case "glb_sYeniBarkodOnek" : glb_sYeniBarkodOnek = sValue
            Case "glb_VarsayilanFiyatTipi" : glb_VarsayilanFiyatTipi = sValue
            Case "glb_Versiyon" : glb_Versiyon = sValue
            Case "glb_Versiyon_Server" : glb_Versiyon_Server = sValue
            Case "hxd_glb_bHizliBirimliBarkodGrupla" : hxd_glb_bHizliBirimliBarkodGrupla = sValue
            ' KarsiDepoKod and KasaKod are stored in globals with a glb_ prefix that their keys
            ' leave out.
            Case "KarsiDepoKod" : glb_KarsiDepoKod = sValue
            Case "KasaKod" : glb_KasaKod = sValue
            ' The kisit_ keys, unlike the two above, keep their global's full name, prefix
            ' included.
            Case "kisit_CariDokum" : kisit_CariDokum = sValue
            Case "kisit_DepoDegistirilebilsin" : kisit_DepoDegistirilebilsin = sValue
            Case "kisit_DigerFisFiyatTutar" : kisit_DigerFisFiyatTutar = sValue
            Case "kisit_DigerFisKDVDeg" : kisit_DigerFisKDVDeg = sValue
            Case "kisit_DigerFiyatDeg" : kisit_DigerFiyatDeg = sValue
            Case "kisit_DigerIskontoKullan" : kisit_DigerIskontoKullan = sValue
            Case "kisit_FaturaDuzeltme" : kisit_FaturaDuzeltme = sValue
            Case "kisit_FaturaGIK" : kisit_FaturaGIK = sValue
            Case "kisit_FaturaGiris" : kisit_FaturaGiris = sValue
            Case "kisit_FaturaSilme" : kisit_FaturaSilme = sValue
            Case "kisit_FaturaYazdirma" : kisit_FaturaYazdirma = sValue
            Case "kisit_FaturaYeni" : kisit_FaturaYeni = sValue
            Case "kisit_IrsaliyeDuzelt" : kisit_IrsaliyeDuzelt = sValue
            Case "kisit_IrsaliyeGIK" : kisit_IrsaliyeGIK = sValue
            Case "kisit_IrsaliyeGiris" : kisit_IrsaliyeGiris = sValue
            Case "kisit_IrsaliyeSilme" : kisit_IrsaliyeSilme = sValue
            Case "kisit_IrsaliyeYazdir" : kisit_IrsaliyeYazdir = sValue
            Case "kisit_IrsaliyeYeni" : kisit_IrsaliyeYeni = sValue
            Case "kisit_KasaFisiGiris" : kisit_KasaFisiGiris = sValue
            Case "kisit_SiparisDuzelt" : kisit_SiparisDuzelt = sValue
            Case "kisit_SiparisGIK" : kisit_SiparisGIK = sValue
            Case "kisit_SiparisGiris" : kisit_SiparisGiris = sValue
            Case "kisit_SiparisSilme" : kisit_SiparisSilme = sValue
            Case "kisit_SiparisYazdir" : kisit_SiparisYazdir = sValue
            Case "kisit_SiparisYeni" : kisit_SiparisYeni = sValue
            Case "kisit_StokFisGiris" : kisit_StokFisGiris = sValue
            Case "kisit_YerelAyarlarGiris" : kisit_YerelAyarlarGiris = sValue
            ' The two format strings are stored exactly as passed in, with no check that they are
            ' valid format patterns.
            Case "MIKTAR_FORMAT" : MIKTAR_FORMAT = sValue
            Case "PARA_FORMAT" : PARA_FORMAT = sValue
            ' PrinterBaudRate and PrinterPort set glb_PrinterBaudRate and sPrinterPort, so their
            ' keys and global names differ.
            Case "PrinterBaudRate" : glb_PrinterBaudRate = sValue
            Case "PrinterPort" : sPrinterPort = sValue
            ' The Rpt keys set globals named with a glb_ prefix, such as RptFatura setting
            ' glb_RptFatura.
            Case "RptAmbarFisi" : glb_RptAmbarFisi = sValue
            Case "RptCariDokum" : glb_RptCariDokum = sValue
            Case "RptFatura" : glb_RptFatura = sValue
            Case "RptIrsaliye" : glb_RptIrsaliye = sValue
            Case "RptKasaTahsilatFisi" : glb_RptKasaTahsilatFisi = sValue
            Case "RptSiparis" : glb_RptSiparis = sValue
            ' The Start keys set s-prefixed globals, the same pattern used for EndCariKod and
            ' EndStokKod higher up.
            Case "StartBarkod" : sStartBarkod = sValue
            Case "StartCariKod" : sStartCariKod = sValue
            Case "StartStokKod" : sStartStokKod = sValue
            ' The last key also sets a global whose name adds a prefix. There is no Case Else, so
            ' after this line an unmatched key leaves every global as it was.
            Case "ZENDARIA_MASTER" : sZENDARIA_MASTER = sValue
        End Select
    End Sub

#End Region


#Region "Class Functions"

#End Region


End Module
End Namespace
