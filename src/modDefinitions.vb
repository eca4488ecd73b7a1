' Holds the program's shared settings and state as public module-level fields, plus two small
' value types. No method is declared here, so there is no call order inside the file. Because a
' Module's members are implicitly Shared, every form and thread reads and writes the same single
' copy of each field. A value assigned in one place is seen everywhere, and it lasts until it is
' reassigned or the process ends. Fields without an initializer hold their type's default until
' some code assigns them.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Drawing.Graphics
Imports PrilaLio.clsDefinitions

''' <summary>
''' Field initializers in this module run once, before the first access to any of its fields. After
''' that, nothing resets them, so a value written during one screen's work is still there for the
''' next.
''' </summary>
Module modDefinitions
    ''' <summary>
    ''' String fields declared without an initializer start as Nothing, not as an empty string.
    ''' Calling an instance member such as Length on one before it is assigned throws
    ''' NullReferenceException.
    ''' </summary>
    Public OndalikAyrac As String
    Public GLB_URUN As typUrun
    Public glb_sProgramAdi As String
    Public glb_sFirmaUnvani As String
    Public glb_sFirmaWebSiteAdi As String
    Public glb_sFirmaLisansSozlesmesi As String
    Public glb_sFirmaLogoYolu As String
    Public glb_PrinterIP As String
    Public glb_PrinterIP2 As String
    Public glb_PrinterBaudRate As Integer
    Public glb_PrinterIPPortNo As Integer
    Public glb_PrinterIPPortNo2 As Integer

    ''' <summary>
    ''' Each report string below has a matching Date field. A Date field that has never been
    ''' assigned holds Date.MinValue, so code comparing timestamps sees that value until a real one
    ''' is stored.
    ''' </summary>
    Public glb_RptFatura As String
    Public glb_RptIrsaliye As String
    Public glb_RptAmbarFisi As String
    Public glb_RptSiparis As String
    Public glb_RptKasaTahsilatFisi As String
    Public glb_RptCariDokum As String

    Public glb_RptFatura_LastUpdate As Date
    Public glb_RptIrsaliye_LastUpdate As Date
    Public glb_RptAmbarFisi_LastUpdate As Date
    Public glb_RptSiparis_LastUpdate As Date
    Public glb_RptKasaTahsilatFisi_LastUpdate As Date
    Public glb_RptCariDokum_LastUpdate As Date


    ''' <summary>
    ''' Starts as Nothing. Any member access on it before a grid is assigned throws
    ''' NullReferenceException.
    ''' </summary>
    Public glbDataGrid As DataGrid

    ''' <summary>
    ''' These are held as Byte, so they accept only 0 through 255. With Visual Basic's default
    ''' integer overflow checking, assigning 256 or -1 throws OverflowException instead of wrapping
    ''' around.
    ''' </summary>
    Public glb_bUrnListedeVarMi As Byte
    Public glb_bEditFisTarih As Byte
    Public glb_bSipBilgiSonAyr As Byte
    Public glb_bRezerveAyirma As Byte
    Public glb_bTslimattaKrsila As Byte

    Public glb_bKesinSiparis As Byte

    Public glb_timer As String
    Public ListFatura As String
    Public ListIrsaliye As String
    Public ListAmbarFis As String
    Public ListSiparis As String
    Public glb_SATPLSKART As String
    Public glb_GruplaTumu As Byte
    Public glb_GruplaIrsaliye As Byte
    Public glb_GruplaFatura As Byte
    Public glb_GruplaAmbarFisi As Byte
    Public glb_GruplaSiparis As Byte


    ''' <summary>
    ''' Declared as Long, a 64-bit integer in Visual Basic, so counts past the Integer limit of
    ''' about 2.1 billion still fit.
    ''' </summary>
    Public glb_ProsesMaxRecord As Long
    Public glb_ProsesActiveRecord As Long

    Public glb_bStokKoduGirerkenKlavyeAcilsin As Byte
    Public glb_sCAROZKOD1 As String
    Public glb_sCAROZKOD2 As String
    Public glb_sCAROZKOD3 As String
    Public glb_sCAROZKOD4 As String
    Public glb_sCAROZKOD5 As String

    ''' <summary>
    ''' A Const with no As clause takes its initializer's type, here String. Under the default
    ''' Option Compare Binary, = is case-sensitive, so ".xml" does not equal this value.
    ''' </summary>
    Public Const sExtensionXml = ".XML"
    Public sProgramFullPath As String
    Public glb_nKdvOran As Integer

    Public glb_sFisGenelAciklama1 As String
    Public glb_sFisGenelAciklama2 As String
    Public glb_sFisGenelAciklama3 As String
    Public glb_sFisSatirAciklama1 As String
    Public glb_sFisSatirAciklama2 As String
    Public glb_sFisSatirAciklama3 As String


#Region "KISITLAMALAR"
    Public kisit_FaturaYeni As Byte
    Public kisit_FaturaDuzeltme As Byte
    Public kisit_FaturaSilme As Byte
    Public kisit_FaturaYazdirma As Byte
    Public kisit_FaturaGIK As Byte
    Public kisit_DepoDegistirilebilsin As Byte
    ''' <summary>
    ''' These five fields and kisit_CariDokum are Integer, while the neighbouring kisit_ fields are
    ''' Byte. Copying one of these into a Byte throws OverflowException when the value is outside 0
    ''' to 255.
    ''' </summary>
    Public kisit_IrsaliyeYeni As Integer
    Public kisit_IrsaliyeDuzelt As Integer
    Public kisit_IrsaliyeSilme As Integer
    Public kisit_IrsaliyeYazdir As Integer
    Public kisit_IrsaliyeGIK As Integer
    Public kisit_CariDokum As Integer
    Public kisit_StokFisGiris As Byte

    Public kisit_YerelAyarlarGiris As Byte

    Public kisit_FaturaGiris As Byte
    Public kisit_IrsaliyeGiris As Byte
    Public kisit_SiparisGiris As Byte
    Public kisit_KasaFisiGiris As Byte

    Public kisit_SiparisYeni As Byte
    Public kisit_SiparisDuzelt As Byte
    Public kisit_SiparisSilme As Byte
    Public kisit_SiparisYazdir As Byte
    Public kisit_SiparisGIK As Byte
    Public glb_sFisGenelAciklama1SabitDeger As String
    Public glb_sFisGenelAciklama2SabitDeger As String
    Public glb_sFisGenelAciklama3SabitDeger As String

    Public glb_sDepoKodKisit As String
    ''' <summary>
    ''' These four start at 1, unlike the many Byte fields further down that start at 0.
    ''' </summary>
    Public kisit_DigerFisFiyatTutar As Byte = 1
    Public kisit_DigerIskontoKullan As Byte = 1
    Public kisit_DigerFisKDVDeg As Byte = 1
    Public kisit_DigerFiyatDeg As Byte = 1


#End Region

#Region "BUTTONS"
    Public glb_sResimSayfa1 As String
    Public glb_sResimSayfa2 As String
    Public glb_sResimKisaYollar As String
    Public glb_sResimYerelAyarlar As String
    Public glb_sResimGuncelle As String
    Public glb_sResimInternetAc As String
    Public glb_sResimAraclar As String
    Public glb_sResimProgramHakkinda As String
    Public glb_sResimIsSonu As String
    Public glb_sResimCariIslemler As String
    Public glb_sResimAmbarFisleri As String
    Public glb_sResimMasraf As String
    Public glb_sResimBaglantiyiTestEt As String
    Public glb_sResimFaturalar As String
    Public glb_sResimSiparisler As String
    Public glb_sResimIrsaliyeler As String
    Public glb_sResimKasaFisleri As String
    Public glb_sResimCariKartlar As String
    Public glb_sResimAnaMenu As String
    Public glb_sResimTumunuGonder As String
    Public glb_sResimTumunuTemizle As String
    Public glb_sResimRaporlar As String
    Public glb_sResimEtiket As String
    Public glb_sResimStokFiyatSorgu As String
    Public glb_sResimAyarlar As String

#End Region


#Region "PRINTERS"
    Public glb_sPrnEtiket As String
    Public glb_sYeniBarkodOnek As String

#End Region

#Region "REPORTS"
    Public glb_sRptGunSonuSatisDokum As String
    Public glb_sRptDepoStokDokum As String
#End Region

    ''' <summary>
    ''' A Const is substituted into every use at compile time, so changing it takes effect only
    ''' after recompiling the code that uses it.
    ''' </summary>
    Public Const DEMO_ULUN_ICIN_MAXIMUM_KALEM_SAYISI As Integer = 5

    ''' <summary>
    ''' These patterns are Public variables, not constants, so any code can replace one at run time,
    ''' and later formatting uses the new pattern. With comma grouping and a dot decimal, 1234.5
    ''' formats as "1,234.50" and 0.5 as "0.50", because of the 0 before the point. The current
    ''' culture decides which separator characters actually appear. The three numeric patterns are
    ''' separate strings, so changing one leaves the others as they were.
    ''' </summary>
    Public PARA_FORMAT As String = "#,##0.00"
    Public MIKTAR_FORMAT As String = "#,##0.00"
    Public FIYAT_FORMAT As String = "#,##0.00"
    ''' <summary>
    ''' This pattern gives a two-digit day and month and a four-digit year separated by dots, so day
    ''' 5 of month 3 shows as "05.03." followed by the year. MM is month; lower-case mm would be
    ''' minutes.
    ''' </summary>
    Public TARIH_FORMAT As String = "dd.MM.yyyy"
    ''' <summary>
    ''' HH is the 24-hour clock, so 2:07 in the afternoon shows as "14:07". Lower-case hh would give
    ''' "02:07".
    ''' </summary>
    Public SAAT_FORMAT As String = "HH:mm"


    Public glb_PrnUse As String = "COM"
    Public glb_DepoKod As String = ""
    Public glb_KarsiDepoKod As String = ""
    Public glb_KasaKod As String = ""
    Public glb_KarsiKasaKod As String = ""
    Public glb_BarkodMiktarAyraci As String = ""
    ''' <summary>
    ''' In Visual Basic the number in the declaration is the upper bound, so this array has 11
    ''' elements, indexed 0 through 10.
    ''' </summary>
    Public ShortcutButton(10) As Long

    ''' <summary>
    ''' An explicit 0 here is the same as Byte's default. It only makes the starting value visible
    ''' at the declaration.
    ''' </summary>
    Public glb_bGenelToplamGizleAraToplamGoster As Byte = 0
    Public glb_bFiyatSorguyuKisitla As Byte = 0
    Public glb_VarsayilanFiyatTipi As Long = 0
    Public glb_bOtoMiktarGelsin As Byte = 0
    Public glb_bKasaDegistirmeyiEngelle As Byte = 0
    Public glb_bDepoDegistirmeyiEngelle As Byte = 0
    Public glb_bFisteSadeceKodAramasiYapilsin As Byte = 0
    Public glb_bSiparisFisiniKodaGodeSirala As Byte = 0

    Public glb_sDefaultCariKod As String = ""
    Public glb_sDefaultCariUnvan As String = ""
    Public glb_bUseDefaultCari As Byte = 0
    Public glb_bCariKartSecimiZorunlu As Byte = 0
    Public glb_bCariAdresSecimiZorunlu As Byte = 0
    Public glb_bCariAdresSorulsun As Byte = 0
    Public glb_bSonFisiHemenGonder As Byte = 0
    Public glb_bSiparistenFazlaGirilmesin As Byte = 0
    Public glb_bFiyatSifirIseUyarma As Byte = 0
    Public glb_bBarkodBulunursaDogrudanListeyeEkle As Byte = 0
    Public glb_bGuncellemeYaparkenCariHareketIndir As Byte = 0

#Region "EVRAKNO3"
    ''' <summary>
    ''' The document-number strings in these three regions start as "" rather than Nothing, so
    ''' reading Length on them is valid before any assignment.
    ''' </summary>
    Public glb_sEvrakNoFatura3 As String = ""
    Public glb_sEvrakNoIrsalye3 As String = ""
    Public glb_sEvrakNoSiparis3 As String = ""
    Public glb_sEvrakNoSiparisKapama3 As String = ""
    Public glb_sEvrakNoStokFis3 As String = ""
#End Region

#Region "EVRAKNO2"
    Public glb_sEvrakNoFatura2 As String = ""
    Public glb_sEvrakNoIrsalye2 As String = ""
    Public glb_sEvrakNoSiparis2 As String = ""
    Public glb_sEvrakNoSiparisKapama2 As String = ""
    Public glb_sEvrakNoStokFis2 As String = ""
#End Region

#Region "EVRAKNO1"
    Public glb_sEvrakNoSiparisAcma1 As String = ""
    Public glb_sEvrakNoSiparisKapama1 As String = ""
    Public glb_sEvrakNoFatura1 As String = ""
    Public glb_sEvrakNoIrsalye1 As String = ""
    Public glb_sEvrakNoStokFis1 As String = ""
#End Region


    ''' <summary>
    ''' Both timeouts are Integer and start at the same value. Code can change each one
    ''' independently at run time.
    ''' </summary>
    Public Glb_TcpTimeout As Integer = 2000
    Public Glb_TcpSendDataTimeOut As Integer = 2000


    Public glb_bCariBaglantiliTumSiparisDetaylariniGetir As Byte = 0
    Public glb_bCariFiltreyiTekstinBasinaUygula As Byte = 0
    Public glb_bPrintPreview As Byte = 0
    Public glb_bFisYazdirirkenUyarma As Byte = 0
    Public glb_bStoklariListeyeAktarimdaDetayEkraniGelmesin As Byte = 0
    Public glb_sAyarlarGirisParolasi As String = ""

    Public glb_bSIPFISREZERVFLAG As Byte = 0
    Public glb_bSIPFISKARSILAFLAG As Byte = 0
    Public glb_bSIPFISKESINFLAG As Byte = 0

    Public glb_bSIPFISREZERVFLAG_SONDURUMGETIR As Byte = 0
    Public glb_bSIPFISKARSILAFLAG_SONDURUMGETIR As Byte = 0
    Public glb_bSIPFISKESINFLAG_SONDURUMGETIR As Byte = 0

    Public glb_bFisMiktardaBarkodKatsayisiniGetir As Byte = 0
    Public glb_nSEVNO As Integer = 999
    Public glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir As Byte = 0
    Public glb_bSiparisKapatmaFisindeSevkAdresiSecilsin As Byte = 0
    Public glb_bSiparisSevkAdresiSecilsin As Byte = 0
    Public glb_bFisYazdirilmasin As Byte = 0

    ''' <summary>
    ''' These Integer fields start at the nonzero values shown. Each can be overwritten at run time
    ''' like any other field in this module.
    ''' </summary>
    Public glb_nIndirilecekMaximumCariHareketSayisi As Integer = 10
    Public glb_sSTKOZKOD1 As String = ""
    Public glb_bSevkAdresiSecilmedenKayitEdilirseUyar As Byte = 0
    Public glb_MaxSatirGiris As Integer = 250
    Public glb_bKullanilmayanCarileriGoster As Byte = 0
    Public glb_bSadeceSeciliDepoSiparisleriGelsin As Byte = 0
    Public glb_nDataAdapterKapasitesi As Integer = 1000
    Public glb_bSiparistenSevkTamDegilIseUyar As Byte = 0
    Public glb_bFisDetayAdanZyeListelensin As Byte = 0
    Public glb_bSiparisleriStokKodunaGoreSirala As Byte = 0
    Public glb_bSiparistenSevkEksikVeyaFazlaIseUyar As Byte = 0
    Public glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin As Byte = 0

    Public glb_bKoliEtiketiKullan As Byte = 0
    Public glb_sPrnKoliEtiket As String = ""
    Public glb_nKoliNo As Integer = 1

    Public glb_sUpgradeUrl As String = "www.barcode-vendor.example"
    Public glb_bRptFaturaSorulsun As Byte = 0
    Public glb_bRptIrsaliyeSorulsun As Byte = 0
    Public glb_bRptAmbarFisiSorulsun As Byte = 0
    Public glb_bRptCariDokumSorulsun As Byte = 0
    Public glb_bRptSiparisSorulsun As Byte = 0
    Public glb_bRptKasaFisiSorulsun As Byte = 0
    Public glb_bPrnKoliEtiketSorulsun As Byte = 0
    Public glb_bFisKayitOldugundaKapatma As Byte = 0

    Public glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin As Byte = 0
    Public glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin As Byte = 0
    Public glb_nPrintCount As Integer = 1
    Public bDisIP As Integer = 0
    Public DBServerName As String = ""
    Public DBServerName2 As String = ""
    Public glb_nStokMiktarMaximumUzunluk As Integer = 6

    Public glb_sFisSatirindaGozukecekKalemSayisi As Integer = 0
    Public glb_sDBServisIslemiYapilmaSikligi As String = ""
    ''' <summary>
    ''' DateSerial builds the value from year, month and day parts, so this field starts at a fixed
    ''' early date instead of Date.MinValue.
    ''' </summary>
    Public glb_dtLastProseedDBServisDate As Date = DateSerial(1900, 1, 1)

    Public glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin As Byte = 0
    Public glb_bFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl As Byte = 0
    Public glb_bFaturadanFazlaGirilmesin As Byte = 0
    Public hxd_glb_bHizliBirimliBarkodGrupla As Byte = 0
    Public glb_bSatirAciklamayaOkutmaSayisiElleGirilsin As Byte = 0
    Public glb_bDepodakiStoktanFazlaCikisYapilamasin As Byte = 0
    Public glb_bDepodakiStok2denFazlaCikisYapilamasin As Byte = 0
    Public glb_bKasaDurumuSorulsun As Byte = 0
    Public glb_bSiparisleriTariheGoreKucuktenBuyugeSirala As Byte = 0
    Public glb_bSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala As Byte = 0
    Public glb_bFisDetaydaTumRenkBedenlerGelsin As Byte = 0
    Public glb_bYeniBarkodTanimlanabilsin As Byte = 0

    Public glb_bEtiketiIPdenDogrudanYazdir As Byte = 0
    Public glb_bBarkoduDogrudanKaydet As Byte = 0
    Public glb_bPrnEtiketSorulsun As Byte = 0

    Public glb_nCalismaYili As Integer = 2014
    Public glb_bBarkodUzunlugunaGoreOtomatikSablonSecilsin As Byte = 0
    Public glb_bRptGunSonuSatisDokumSorulsun As Byte = 0
    Public glb_bOfflineStokBakiyeGuncelle As Byte = 0
    Public glb_bRptDepoStokDokumSorulsun As Byte = 0
    Public glb_bFaturadaFiyatTipiFisAcilisindaSecilsin As Byte = 0
    Public glb_bVergiUygulamaDurumuSorulsun As Byte = 0
    ''' <summary>
    ''' This field has no initializer, unlike its neighbours, so it is Nothing until it is assigned.
    ''' </summary>
    Public glb_sFisAcilistaFiyatTipiKisitListesi As String
    Public glb_bFisKesetkenHerzamanKdvOraniSifirGelsin As Byte = 0
    Public glb_bOfflineCariBakiyeGuncelle As Byte = 0
    Public glb_bOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin As Byte = 0
    Public glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1 As Byte = 0
    Public glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2 As Byte = 0
    Public glb_bYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3 As Byte = 0

    Public glb_bSiparisEvrakno1ElleVerilebilsin As Byte = 0
    Public glb_bDepoBagimsizStokBakiyeGoster As Byte = 0

    Public glb_bFaturaEvrakno1ElleVerilebilsin As Byte = 0
    Public glb_bIrsaliyeEvrakno1ElleVerilebilsin As Byte = 0
    Public glb_bStokFisEvrakno1ElleVerilebilsin As Byte = 0
    Public glb_bOnlineDepoKart As Byte = 0
    Public glb_bPersonelSecimiZorunlu As Byte = 0
    Public glb_bFisDetaydaMiktar2SeciliGelsin As Byte = 0
    Public glb_bFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin As Byte = 0
    Public glb_bPersonelOzelKod1AlaniSifreOlarakKullanilsin As Byte = 0
    Public glb_bIrsaliyedeFaturaKapalimiIsaretliGelsin As Byte = 0
    Public glb_bIrsaliyedeKapaliIrsaliyeIsaretliGelsin As Byte = 0
    Public glb_bIrsaliyedeFaturalasabilirmiIsaretliGelsin As Byte = 0
    Public glb_b2DBarkodOkutmadaBarkodParserKullanilsin As Byte = 0
    ''' <summary>
    ''' This Byte field starts at 1 rather than the 0 used by most fields around it.
    ''' </summary>
    Public glb_bFislerdeGenelIndirimlerAraToplamlaraUygulansin As Byte = 1
    Public glb_bRotaTakibiYapilsin As Byte = 0
    Public glb_bSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan As Byte = 0
    Public glb_bFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin As Byte = 0
    Public glb_bOnlineStokBakiye As Byte = 0

    ''' <summary>
    ''' Being a Structure, this is a value type: assignment copies every field. Reading an element
    ''' from a List(Of STOKMIKTAR) and setting a field on the result changes only the copy, not the
    ''' item in the list.
    ''' </summary>
    Public Structure STOKMIKTAR
        Public SIPHARMIKTAR As Double
        Public STOKKOD As String
        Public DEPOKODKAYNAK As String
        Public SIPHARTAKIPNO As String

    End Structure

    ''' <summary>
    ''' Fields start at their defaults: 0 for the Double and the Integer GCFLAG, and Nothing for the
    ''' three strings. Like STOKMIKTAR, this type is copied on assignment.
    ''' </summary>
    Public Structure DEPOSTOKMIKTAR
        Public STOKMIKTAR As Double
        Public STOKKOD As String
        Public DEPOKODKAYNAK As String
        Public DEPOKODHEDEF As String
        Public GCFLAG As Integer
    End Structure

End Module
