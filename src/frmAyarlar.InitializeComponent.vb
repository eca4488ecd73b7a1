Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btnVazgec = New System.Windows.Forms.Button()
        Me.btnKaydet = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.rbDisIp = New System.Windows.Forms.RadioButton()
        Me.txtServer2 = New System.Windows.Forms.TextBox()
        Me.rbIcIp = New System.Windows.Forms.RadioButton()
        Me.cmdYerelVeriTabani = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtZENDARIA_MASTER = New System.Windows.Forms.TextBox()
        Me.cmdConnTest = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDBPassword = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDBUserName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDatabase = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.TabPage14 = New System.Windows.Forms.TabPage()
        Me.TabControl3 = New System.Windows.Forms.TabControl()
        Me.TabPage15 = New System.Windows.Forms.TabPage()
        Me.chkOnlineStokBakiye = New System.Windows.Forms.CheckBox()
        Me.Label152 = New System.Windows.Forms.Label()
        Me.chkSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan = New System.Windows.Forms.CheckBox()
        Me.chkOnlineDepoKart = New System.Windows.Forms.CheckBox()
        Me.chkOnlineSiparisSevk = New System.Windows.Forms.CheckBox()
        Me.chkOnlineStokKart = New System.Windows.Forms.CheckBox()
        Me.chkOnlineCariKart = New System.Windows.Forms.CheckBox()
        Me.TabPage16 = New System.Windows.Forms.TabPage()
        Me.vsBar_Parametreler = New System.Windows.Forms.VScrollBar()
        Me.panelParametreler = New System.Windows.Forms.Panel()
        Me.Label112 = New System.Windows.Forms.Label()
        Me.chkFisDetaydaMiktar2SeciliGelsin = New System.Windows.Forms.CheckBox()
        Me.Label111 = New System.Windows.Forms.Label()
        Me.btnParam_FisDetaydaMiktar2SeciliGelsin = New System.Windows.Forms.Button()
        Me.chkFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_FisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin = New System.Windows.Forms.Button()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.chkRotaTakibiYapilsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_RotaTakibiYapilsin = New System.Windows.Forms.Button()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.chkFislerdeGenelIndirimlerAraToplamlaraUygulansin = New System.Windows.Forms.CheckBox()
        Me.btnParam_FislerdeGenelIndirimlerAraToplamlaraUygulansin = New System.Windows.Forms.Button()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.chk2DBarkodOkutmadaBarkodParserKullanilsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_2DBarkodOkutmadaBarkodParserKullanilsin = New System.Windows.Forms.Button()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.chkIrsaliyedeFaturalasabilirmiIsaretliGelsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_IrsaliyedeFaturalasabilirmiIsaretliGelsin = New System.Windows.Forms.Button()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.chkIrsaliyedeFaturaKapalimiIsaretliGelsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_IrsaliyedeFaturaKapalimiIsaretliGelsin = New System.Windows.Forms.Button()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.chkIrsaliyedeKapaliIrsaliyeIsaretliGelsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_IrsaliyedeKapaliIrsaliyeIsaretliGelsin = New System.Windows.Forms.Button()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.chkPersonelOzelKod1AlaniSifreOlarakKullanilsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_PersonelOzelKod1AlaniSifreOlarakKullanilsin = New System.Windows.Forms.Button()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.chkIrsaliyeEvrakno1ElleVerilebilsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_IrsaliyeEvrakno1ElleVerilebilsin = New System.Windows.Forms.Button()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.chkStokFisEvrakno1ElleVerilebilsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_StokFisEvrakno1ElleVerilebilsin = New System.Windows.Forms.Button()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.chkFaturaEvrakno1ElleVerilebilsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_FaturaEvrakno1ElleVerilebilsin = New System.Windows.Forms.Button()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.chkDepoBagimsizStokBakiyeGoster = New System.Windows.Forms.CheckBox()
        Me.btnParam_DepoBagimsizStokBakiyeGoster = New System.Windows.Forms.Button()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.chkSiparisEvrakno1ElleVerilebilsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_SiparisEvrakno1ElleVerilebilsin = New System.Windows.Forms.Button()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3 = New System.Windows.Forms.CheckBox()
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3 = New System.Windows.Forms.Button()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2 = New System.Windows.Forms.CheckBox()
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2 = New System.Windows.Forms.Button()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1 = New System.Windows.Forms.CheckBox()
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1 = New System.Windows.Forms.Button()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.chkDepodakiStok2denFazlaCikisYapilamasin = New System.Windows.Forms.CheckBox()
        Me.btnParam_DepodakiStok2denFazlaCikisYapilamasin = New System.Windows.Forms.Button()
        Me.btnParam_OnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin = New System.Windows.Forms.Button()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.chkOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_OfflineCariBakiyeGuncelle = New System.Windows.Forms.Button()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.chkOfflineCariBakiyeGuncelle = New System.Windows.Forms.CheckBox()
        Me.btnParam_VergiUygulamaDurumuSorulsun = New System.Windows.Forms.Button()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.chkVergiUygulamaDurumuSorulsun = New System.Windows.Forms.CheckBox()
        Me.btnParam_FaturadaFiyatTipiFisAcilisindaSecilsin = New System.Windows.Forms.Button()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.chkFaturadaFiyatTipiFisAcilisindaSecilsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_OfflineStokBakiyeGuncelle = New System.Windows.Forms.Button()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.chkOfflineStokBakiyeGuncelle = New System.Windows.Forms.CheckBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.btnParab_glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin = New System.Windows.Forms.Button()
        Me.btnParam_glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin = New System.Windows.Forms.Button()
        Me.btnParam_glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin = New System.Windows.Forms.Button()
        Me.btnParam_glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin = New System.Windows.Forms.Button()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiSecilsin = New System.Windows.Forms.Button()
        Me.btnStoklariListeyeAktarimdaDetayEkraniGelmesin = New System.Windows.Forms.Button()
        Me.cmdParam_glb_bCariBaglantiliTumSiparisDetaylariniGetir = New System.Windows.Forms.Button()
        Me.cmdParam_glb_bFisMiktardaBarkodKatsayisiniGetir = New System.Windows.Forms.Button()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.btnParam_BarkodUzunlugunaGoreOtomatikSablonSecilsin = New System.Windows.Forms.Button()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.chkBarkodUzunlugunaGoreOtomatikSablonSecilsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_EtiketiIPdenDogrudanYazdir = New System.Windows.Forms.Button()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.chkEtiketiIPdenDogrudanYazdir = New System.Windows.Forms.CheckBox()
        Me.btnParam_BarkoduDogrudanKaydet = New System.Windows.Forms.Button()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.chkBarkoduDogrudanKaydet = New System.Windows.Forms.CheckBox()
        Me.btnParam_YeniBarkodTanimlanabilsin = New System.Windows.Forms.Button()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.chkYeniBarkodTanimlanabilsin = New System.Windows.Forms.CheckBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.chkFisDetaydaTumRenkBedenlerGelsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_FisDetaydaTumRenkBedenlerGelsin = New System.Windows.Forms.Button()
        Me.txtDataAdapterKapasitesi = New System.Windows.Forms.TextBox()
        Me.cmdParam_glb_bCariFiltreyiTekstinBasinaUygula = New System.Windows.Forms.Button()
        Me.txtBarkodMikAyirac = New System.Windows.Forms.TextBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.chkSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala = New System.Windows.Forms.CheckBox()
        Me.btnParam_SiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala = New System.Windows.Forms.Button()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.chkSiparisleriTariheGoreKucuktenBuyugeSirala = New System.Windows.Forms.CheckBox()
        Me.btnParam_SiparisleriTariheGoreKucuktenBuyugeSirala = New System.Windows.Forms.Button()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.chkKasaDurumuSorulsun = New System.Windows.Forms.CheckBox()
        Me.btnParam_KasaDurumuSorulsun = New System.Windows.Forms.Button()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.chkDepodakiStoktanFazlaCikisYapilamasin = New System.Windows.Forms.CheckBox()
        Me.btnParam_DepodakiStoktanFazlaCikisYapilamasin = New System.Windows.Forms.Button()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.chkHizliBirimliBarkodGrupla = New System.Windows.Forms.CheckBox()
        Me.btnParam_HizliBirimliBarkodGrupla = New System.Windows.Forms.Button()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.chkSatirAciklamayaOkutmaSayisiElleGirilsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_SatirAciklamayaOkutmaSayisiElleGirilsin = New System.Windows.Forms.Button()
        Me.btnParam_FaturadanFazlaGirilmesin = New System.Windows.Forms.Button()
        Me.chkFaturadanFazlaGirilmesin = New System.Windows.Forms.CheckBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.chkFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl = New System.Windows.Forms.CheckBox()
        Me.btnParam_FisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl = New System.Windows.Forms.Button()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.chkDegisenKartlariIndirirkenBasliklarIndirilmesin = New System.Windows.Forms.CheckBox()
        Me.cboFisSatirAciklama3 = New System.Windows.Forms.ComboBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.cboFisSatirAciklama2 = New System.Windows.Forms.ComboBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.chkSiparistenSevkYapilirkenEvrakNo2Degismesin = New System.Windows.Forms.CheckBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.chkSiparistenSevkYapilirkenEvrakNo3Degismesin = New System.Windows.Forms.CheckBox()
        Me.btnParam_glb_bFisKayitOldugundaKapatma = New System.Windows.Forms.Button()
        Me.chkFisKayitOldugundaKapatma = New System.Windows.Forms.CheckBox()
        Me.cboFisGenelAciklama2 = New System.Windows.Forms.ComboBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.cboFisGenelAciklama1 = New System.Windows.Forms.ComboBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.cboFisGenelAciklama3 = New System.Windows.Forms.ComboBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.btnParam_glb_bKoliEtiketiKullan = New System.Windows.Forms.Button()
        Me.chkKoliEtiketiKullan = New System.Windows.Forms.CheckBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.chkSiparistenSevkSecimiSevkAdresineGoreYapilsin = New System.Windows.Forms.CheckBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.chkSiparistenSevkEksikVeyaFazlaIseUyar = New System.Windows.Forms.CheckBox()
        Me.btnParam_glb_bSiparistenSevkEksikVeyaFazlaIseUyar = New System.Windows.Forms.Button()
        Me.txtKDVORAN = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.cboFisSatirAciklama1 = New System.Windows.Forms.ComboBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.chkSiparisleriStokKodunaGoreSirala = New System.Windows.Forms.CheckBox()
        Me.btnParam_glb_bSiparisleriStokKodunaGoreSirala = New System.Windows.Forms.Button()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.chkFisDetayAdanZyeListelensin = New System.Windows.Forms.CheckBox()
        Me.btnParam_glb_bFisDetayAdanZyeListelensin = New System.Windows.Forms.Button()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.chkSiparistenSevkTamDegilIseUyar = New System.Windows.Forms.CheckBox()
        Me.btnParam_glb_bSiparistenSevkTamDegilIseUyar = New System.Windows.Forms.Button()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.chkSadeceSeciliDepoSiparisleriGelsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_glb_bSadeceSeciliDepoSiparisleriGelsin = New System.Windows.Forms.Button()
        Me.btnParam_glb_bKullanilmayanCarileriGoster = New System.Windows.Forms.Button()
        Me.chkKullanilmayanCarileriGoster = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.chkSevkAdresiSecilmedenKayitEdilirseUyar = New System.Windows.Forms.CheckBox()
        Me.btnParam_glb_bSevkAdresiSecilmedenKayitEdilirseUyar = New System.Windows.Forms.Button()
        Me.cmdParam_glb_bFisYazdirilmasin = New System.Windows.Forms.Button()
        Me.chkFisYazdirilmasin = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.chkSiparisKapatmaFisindeSevkAdresiSecilsin = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir = New System.Windows.Forms.Button()
        Me.chkSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir = New System.Windows.Forms.CheckBox()
        Me.chkFisMiktardaBarkodKatsayisiniGetir = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSEVNO = New System.Windows.Forms.TextBox()
        Me.cmdParam_glb_bSIPFISKESINFLAG_SONDURUMGETIR = New System.Windows.Forms.Button()
        Me.chkSIPFISKESINFLAG_SONDURUMGETIR = New System.Windows.Forms.CheckBox()
        Me.cmdParam_glb_bSIPFISKARSILAFLAG_SONDURUMGETIR = New System.Windows.Forms.Button()
        Me.chkSIPFISKARSILAFLAG_SONDURUMGETIR = New System.Windows.Forms.CheckBox()
        Me.cmdParam_glb_bSIPFISREZERVFLAG_SONDURUMGETIR = New System.Windows.Forms.Button()
        Me.chkSIPFISREZERVFLAG_SONDURUMGETIR = New System.Windows.Forms.CheckBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.chkStoklariListeyeAktarimdaDetayEkraniGelmesin = New System.Windows.Forms.CheckBox()
        Me.cmdParam_glb_bFisYazdirirkenUyarma = New System.Windows.Forms.Button()
        Me.chkFisYazdirirkenUyarma = New System.Windows.Forms.CheckBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.chkCariFiltreyiTekstinBasinaUygula = New System.Windows.Forms.CheckBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.chkCariBaglantiliTumSiparisDetaylariniGetir = New System.Windows.Forms.CheckBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cmdParam_glb_bGuncellemeYaparkenCariHareketIndir = New System.Windows.Forms.Button()
        Me.chkGuncellemeYaparkenCariHareketIndir = New System.Windows.Forms.CheckBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.cmdParam_glb_bBarkodBulunursaDogrudanListeyeEkle = New System.Windows.Forms.Button()
        Me.chkBarkodBulunursaDogrudanListeyeEkle = New System.Windows.Forms.CheckBox()
        Me.cmdParam_glb_bFiyatSifirIseUyarma = New System.Windows.Forms.Button()
        Me.chkFiyatSifirIseUyarma = New System.Windows.Forms.CheckBox()
        Me.cmdParam_glb_bSiparistenFazlaGirilmesin = New System.Windows.Forms.Button()
        Me.chkSiparistenFazlaGirilmesin = New System.Windows.Forms.CheckBox()
        Me.cmdParam_glb_bSonFisiHemenGonder = New System.Windows.Forms.Button()
        Me.chkSonFisiHemenGonder = New System.Windows.Forms.CheckBox()
        Me.cmdParam_glb_bSiparisFisiniKodaGoreSirala = New System.Windows.Forms.Button()
        Me.chkSiparisFisiniKodaGoreSirala = New System.Windows.Forms.CheckBox()
        Me.cmdParam_glb_bFisteSadeceKodAramasiYapilsin = New System.Windows.Forms.Button()
        Me.chkFisteSadeceKodAramasiYapilsin = New System.Windows.Forms.CheckBox()
        Me.cmdParam_glb_bOtoMiktarGelsin = New System.Windows.Forms.Button()
        Me.chkOtoMiktarGelsin = New System.Windows.Forms.CheckBox()
        Me.cmdParam_glb_bFiyatSorguyuKisitla = New System.Windows.Forms.Button()
        Me.chkFiyatSorguyuKisitla = New System.Windows.Forms.CheckBox()
        Me.cmdParam_glb_bStokKoduGirerkenKlavyeAcilsin = New System.Windows.Forms.Button()
        Me.chkStokKoduGirerkenKlavyeAcilsin = New System.Windows.Forms.CheckBox()
        Me.cmdParam_glb_bGenelToplamGizleAraToplamGoster = New System.Windows.Forms.Button()
        Me.chkGenelToplamGizleAraToplamGoster = New System.Windows.Forms.CheckBox()
        Me.cmdParam_glb_bSipBilgiSonAyr = New System.Windows.Forms.Button()
        Me.cmdParam_glb_bEditFisTarih = New System.Windows.Forms.Button()
        Me.cmdParam_glb_bUrnListedeVarMi = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.chkSipBilgiSonAyarlariGetir = New System.Windows.Forms.CheckBox()
        Me.chkFisTarihiDegistirilemesin = New System.Windows.Forms.CheckBox()
        Me.chkUrunListedeVarsaUyar = New System.Windows.Forms.CheckBox()
        Me.TabPage17 = New System.Windows.Forms.TabPage()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.chkGruplaAmbarFisi = New System.Windows.Forms.CheckBox()
        Me.chkGruplaSiparis = New System.Windows.Forms.CheckBox()
        Me.chkGruplaFatura = New System.Windows.Forms.CheckBox()
        Me.chkGruplaIrsaliye = New System.Windows.Forms.CheckBox()
        Me.chkGruplaTumu = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rbDBServisGundeBirYapilsin = New System.Windows.Forms.RadioButton()
        Me.rbDBServisAydaBirYapilsin = New System.Windows.Forms.RadioButton()
        Me.rbDBServis15GundeBirYapilsin = New System.Windows.Forms.RadioButton()
        Me.rbDBServisHaftadaBirYapilsin = New System.Windows.Forms.RadioButton()
        Me.rbDBServisHerGuncellemedeYapilsin = New System.Windows.Forms.RadioButton()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabControl4 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.optPrnUseComPort3 = New System.Windows.Forms.RadioButton()
        Me.optPrnUseComPort2 = New System.Windows.Forms.RadioButton()
        Me.optPrnUsePidionBip1300 = New System.Windows.Forms.RadioButton()
        Me.txtPrinterIP2 = New System.Windows.Forms.TextBox()
        Me.txtPrinterIPPort2 = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.txtPrintCount = New System.Windows.Forms.TextBox()
        Me.chkPrintPreview = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtPrinterIP = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtPrinterIPPort = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboCOMPORT = New System.Windows.Forms.ComboBox()
        Me.cmdPRNTest = New System.Windows.Forms.Button()
        Me.cboBaudRate = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.optPrnUseIPPrinter = New System.Windows.Forms.RadioButton()
        Me.optPrnUseComPort = New System.Windows.Forms.RadioButton()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.chkRptDepoStokDokumSorulsun = New System.Windows.Forms.CheckBox()
        Me.btnRptDepoStokDokum = New System.Windows.Forms.Button()
        Me.txtRptDepoStokDokum = New System.Windows.Forms.TextBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.chkRptGunSonuSatisDokumSorulsun = New System.Windows.Forms.CheckBox()
        Me.btnRptGunSonuSatisDokum = New System.Windows.Forms.Button()
        Me.txtRptGunSonuSatisDokum = New System.Windows.Forms.TextBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.chkPrnEtiketSorulsun = New System.Windows.Forms.CheckBox()
        Me.chkPrnKoliEtiketSorulsun = New System.Windows.Forms.CheckBox()
        Me.btnPrnEtiket = New System.Windows.Forms.Button()
        Me.btnPrnKoliEtiket = New System.Windows.Forms.Button()
        Me.txtPrnEtiket = New System.Windows.Forms.TextBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.chkRptCariDokumSorulsun = New System.Windows.Forms.CheckBox()
        Me.btnRptCariDokum = New System.Windows.Forms.Button()
        Me.chkRptKasaFisiSorulsun = New System.Windows.Forms.CheckBox()
        Me.btnRptKasaFisi = New System.Windows.Forms.Button()
        Me.chkRptSiparisSorulsun = New System.Windows.Forms.CheckBox()
        Me.btnRptSiparis = New System.Windows.Forms.Button()
        Me.chkRptAmbarFisiSorulsun = New System.Windows.Forms.CheckBox()
        Me.btnRptAmbarFisi = New System.Windows.Forms.Button()
        Me.chkRptIrsaliyeSorulsun = New System.Windows.Forms.CheckBox()
        Me.btnRptIrsaliye = New System.Windows.Forms.Button()
        Me.chkRptFaturaSorulsun = New System.Windows.Forms.CheckBox()
        Me.btnRptFatura = New System.Windows.Forms.Button()
        Me.txtPrnKoliEtiket = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txtRptCariDokum = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtRptKasaTahsilatFisi = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtRptSiparis = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtRptIrsaliye = New System.Windows.Forms.TextBox()
        Me.txtRptAmbarFisi = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtRptFatura = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.cmdStok = New System.Windows.Forms.Button()
        Me.cmdSiparis = New System.Windows.Forms.Button()
        Me.cmdAmbarFis = New System.Windows.Forms.Button()
        Me.cmdIrsaliye = New System.Windows.Forms.Button()
        Me.cmdFatura = New System.Windows.Forms.Button()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.txtUpgradeUrl = New System.Windows.Forms.TextBox()
        Me.txtAyarlarGirisParolasi = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.cmdKisit_Hayir = New System.Windows.Forms.Button()
        Me.cmdKisit_Evet = New System.Windows.Forms.Button()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.pnlKodKisitlari = New System.Windows.Forms.Panel()
        Me.txtCAROZKOD5 = New System.Windows.Forms.TextBox()
        Me.Label110 = New System.Windows.Forms.Label()
        Me.txtCAROZKOD4 = New System.Windows.Forms.TextBox()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.txtCAROZKOD3 = New System.Windows.Forms.TextBox()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.txtCAROZKOD2 = New System.Windows.Forms.TextBox()
        Me.Label107 = New System.Windows.Forms.Label()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.txtFisAcilistaFiyatTipiKisitListesi = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.txtCalismaYili = New System.Windows.Forms.TextBox()
        Me.Label122 = New System.Windows.Forms.Label()
        Me.txtDepoKodKisit = New System.Windows.Forms.TextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.txtFisGenelAciklama3SabitDeger = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.txtFisGenelAciklama2SabitDeger = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.txtFisGenelAciklama1SabitDeger = New System.Windows.Forms.TextBox()
        Me.txtFisSatirindaGozukecekKalemSayisi = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.txtStokMiktarMaximumUzunluk = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtMaxSatirGiris = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtStartCariKod = New System.Windows.Forms.TextBox()
        Me.txtSTKOZKOD1 = New System.Windows.Forms.TextBox()
        Me.txtEndCariKod = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtIndirilecekMaximunCariHareketSayisi = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtStartStokKod = New System.Windows.Forms.TextBox()
        Me.txtCAROZKOD1 = New System.Windows.Forms.TextBox()
        Me.txtEndStokKod = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtBarkodLength = New System.Windows.Forms.TextBox()
        Me.txtStartBarkod = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.vsBar_KodKisitlari = New System.Windows.Forms.VScrollBar()
        Me.btnKlavye = New System.Windows.Forms.Button()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.Label113 = New System.Windows.Forms.Label()
        Me.chkFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin = New System.Windows.Forms.CheckBox()
        Me.btnParam_FisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        Me.TabPage16.SuspendLayout()
        Me.panelParametreler.SuspendLayout()
        Me.TabPage17.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabControl4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.pnlKodKisitlari.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnVazgec
        '
        Me.btnVazgec.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnVazgec.Location = New System.Drawing.Point(165, 240)
        Me.btnVazgec.Name = "btnVazgec"
        Me.btnVazgec.Size = New System.Drawing.Size(56, 24)
        Me.btnVazgec.TabIndex = 1
        Me.btnVazgec.Text = "Vazgeç"
        '
        'btnKaydet
        '
        Me.btnKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnKaydet.Location = New System.Drawing.Point(90, 240)
        Me.btnKaydet.Name = "btnKaydet"
        Me.btnKaydet.Size = New System.Drawing.Size(64, 24)
        Me.btnKaydet.TabIndex = 2
        Me.btnKaydet.Text = "Kaydet"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage14)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Controls.Add(Me.TabPage11)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(235, 241)
        Me.TabControl1.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.rbDisIp)
        Me.TabPage1.Controls.Add(Me.txtServer2)
        Me.TabPage1.Controls.Add(Me.rbIcIp)
        Me.TabPage1.Controls.Add(Me.cmdYerelVeriTabani)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.txtZENDARIA_MASTER)
        Me.TabPage1.Controls.Add(Me.cmdConnTest)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.txtPort)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.txtDBPassword)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.txtDBUserName)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtDatabase)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.txtServer)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(227, 215)
        Me.TabPage1.Text = "Server"
        '
        'rbDisIp
        '
        Me.rbDisIp.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.rbDisIp.Location = New System.Drawing.Point(5, 41)
        Me.rbDisIp.Name = "rbDisIp"
        Me.rbDisIp.Size = New System.Drawing.Size(57, 20)
        Me.rbDisIp.TabIndex = 16
        Me.rbDisIp.Text = "Dıs ip"
        '
        'txtServer2
        '
        Me.txtServer2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtServer2.Location = New System.Drawing.Point(74, 42)
        Me.txtServer2.Name = "txtServer2"
        Me.txtServer2.Size = New System.Drawing.Size(138, 19)
        Me.txtServer2.TabIndex = 15
        '
        'rbIcIp
        '
        Me.rbIcIp.Checked = True
        Me.rbIcIp.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.rbIcIp.Location = New System.Drawing.Point(5, 16)
        Me.rbIcIp.Name = "rbIcIp"
        Me.rbIcIp.Size = New System.Drawing.Size(46, 20)
        Me.rbIcIp.TabIndex = 14
        Me.rbIcIp.Text = "Ic ip"
        '
        'cmdYerelVeriTabani
        '
        Me.cmdYerelVeriTabani.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdYerelVeriTabani.Location = New System.Drawing.Point(84, 195)
        Me.cmdYerelVeriTabani.Name = "cmdYerelVeriTabani"
        Me.cmdYerelVeriTabani.Size = New System.Drawing.Size(130, 20)
        Me.cmdYerelVeriTabani.TabIndex = 0
        Me.cmdYerelVeriTabani.Text = "Yerel Veri Tabanı"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label19.ForeColor = System.Drawing.Color.Navy
        Me.Label19.Location = New System.Drawing.Point(6, 152)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(117, 11)
        Me.Label19.Text = "Zendaria Master Database"
        '
        'txtZENDARIA_MASTER
        '
        Me.txtZENDARIA_MASTER.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtZENDARIA_MASTER.Location = New System.Drawing.Point(6, 167)
        Me.txtZENDARIA_MASTER.Name = "txtZENDARIA_MASTER"
        Me.txtZENDARIA_MASTER.Size = New System.Drawing.Size(117, 19)
        Me.txtZENDARIA_MASTER.TabIndex = 2
        '
        'cmdConnTest
        '
        Me.cmdConnTest.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdConnTest.Location = New System.Drawing.Point(130, 167)
        Me.cmdConnTest.Name = "cmdConnTest"
        Me.cmdConnTest.Size = New System.Drawing.Size(84, 21)
        Me.cmdConnTest.TabIndex = 3
        Me.cmdConnTest.Text = "B. Test Et"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label8.ForeColor = System.Drawing.Color.Navy
        Me.Label8.Location = New System.Drawing.Point(164, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 16)
        Me.Label8.Text = "DBPort"
        '
        'txtPort
        '
        Me.txtPort.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtPort.Location = New System.Drawing.Point(164, 88)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(50, 19)
        Me.txtPort.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Location = New System.Drawing.Point(114, 111)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 16)
        Me.Label4.Text = "DB Password"
        '
        'txtDBPassword
        '
        Me.txtDBPassword.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDBPassword.Location = New System.Drawing.Point(114, 127)
        Me.txtDBPassword.Name = "txtDBPassword"
        Me.txtDBPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtDBPassword.Size = New System.Drawing.Size(96, 19)
        Me.txtDBPassword.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Location = New System.Drawing.Point(5, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.Text = "DBUser"
        '
        'txtDBUserName
        '
        Me.txtDBUserName.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDBUserName.Location = New System.Drawing.Point(5, 127)
        Me.txtDBUserName.Name = "txtDBUserName"
        Me.txtDBUserName.Size = New System.Drawing.Size(96, 19)
        Me.txtDBUserName.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(5, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(117, 16)
        Me.Label2.Text = "Database"
        '
        'txtDatabase
        '
        Me.txtDatabase.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDatabase.Location = New System.Drawing.Point(5, 88)
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.Size = New System.Drawing.Size(150, 19)
        Me.txtDatabase.TabIndex = 11
        Me.txtDatabase.Text = "ZENDARIA_"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(4, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.Text = "Server"
        '
        'txtServer
        '
        Me.txtServer.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtServer.Location = New System.Drawing.Point(74, 17)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(138, 19)
        Me.txtServer.TabIndex = 13
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.TabControl3)
        Me.TabPage14.Location = New System.Drawing.Point(4, 22)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Size = New System.Drawing.Size(227, 215)
        Me.TabPage14.Text = "Parametre"
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.TabPage15)
        Me.TabControl3.Controls.Add(Me.TabPage16)
        Me.TabControl3.Controls.Add(Me.TabPage17)
        Me.TabControl3.Controls.Add(Me.TabPage2)
        Me.TabControl3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl3.Location = New System.Drawing.Point(2, 2)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(229, 210)
        Me.TabControl3.TabIndex = 0
        '
        'TabPage15
        '
        Me.TabPage15.Controls.Add(Me.chkOnlineStokBakiye)
        Me.TabPage15.Controls.Add(Me.Label152)
        Me.TabPage15.Controls.Add(Me.chkSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan)
        Me.TabPage15.Controls.Add(Me.chkOnlineDepoKart)
        Me.TabPage15.Controls.Add(Me.chkOnlineSiparisSevk)
        Me.TabPage15.Controls.Add(Me.chkOnlineStokKart)
        Me.TabPage15.Controls.Add(Me.chkOnlineCariKart)
        Me.TabPage15.Location = New System.Drawing.Point(4, 22)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Size = New System.Drawing.Size(221, 184)
        Me.TabPage15.Text = "On/Off line"
        '
        'chkOnlineStokBakiye
        '
        Me.chkOnlineStokBakiye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkOnlineStokBakiye.Location = New System.Drawing.Point(8, 128)
        Me.chkOnlineStokBakiye.Name = "chkOnlineStokBakiye"
        Me.chkOnlineStokBakiye.Size = New System.Drawing.Size(203, 18)
        Me.chkOnlineStokBakiye.TabIndex = 17
        Me.chkOnlineStokBakiye.Text = "Online Stok Bakiye"
        '
        'Label152
        '
        Me.Label152.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label152.Location = New System.Drawing.Point(28, 100)
        Me.Label152.Name = "Label152"
        Me.Label152.Size = New System.Drawing.Size(183, 28)
        Me.Label152.Text = "Siparişlen sevk işlemi esnasında siparişi online çek ve offline kullan"
        '
        'chkSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan
        '
        Me.chkSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan.Location = New System.Drawing.Point(8, 104)
        Me.chkSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan.Name = "chkSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan"
        Me.chkSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan.Size = New System.Drawing.Size(24, 18)
        Me.chkSiparistenSevkIslemiEsnasindaSiparisiOnlineCekVeOfflineKullan.TabIndex = 16
        '
        'chkOnlineDepoKart
        '
        Me.chkOnlineDepoKart.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkOnlineDepoKart.Location = New System.Drawing.Point(8, 41)
        Me.chkOnlineDepoKart.Name = "chkOnlineDepoKart"
        Me.chkOnlineDepoKart.Size = New System.Drawing.Size(203, 18)
        Me.chkOnlineDepoKart.TabIndex = 8
        Me.chkOnlineDepoKart.Text = "Online Depo Kart"
        '
        'chkOnlineSiparisSevk
        '
        Me.chkOnlineSiparisSevk.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkOnlineSiparisSevk.Location = New System.Drawing.Point(8, 79)
        Me.chkOnlineSiparisSevk.Name = "chkOnlineSiparisSevk"
        Me.chkOnlineSiparisSevk.Size = New System.Drawing.Size(203, 18)
        Me.chkOnlineSiparisSevk.TabIndex = 0
        Me.chkOnlineSiparisSevk.Text = "Online Sipariş Sevk"
        '
        'chkOnlineStokKart
        '
        Me.chkOnlineStokKart.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkOnlineStokKart.Location = New System.Drawing.Point(8, 22)
        Me.chkOnlineStokKart.Name = "chkOnlineStokKart"
        Me.chkOnlineStokKart.Size = New System.Drawing.Size(203, 18)
        Me.chkOnlineStokKart.TabIndex = 6
        Me.chkOnlineStokKart.Text = "Online Stok Kart"
        '
        'chkOnlineCariKart
        '
        Me.chkOnlineCariKart.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkOnlineCariKart.Location = New System.Drawing.Point(8, 3)
        Me.chkOnlineCariKart.Name = "chkOnlineCariKart"
        Me.chkOnlineCariKart.Size = New System.Drawing.Size(203, 18)
        Me.chkOnlineCariKart.TabIndex = 7
        Me.chkOnlineCariKart.Text = "Online Cari Kart"
        '
        'TabPage16
        '
        Me.TabPage16.Controls.Add(Me.vsBar_Parametreler)
        Me.TabPage16.Controls.Add(Me.panelParametreler)
        Me.TabPage16.Location = New System.Drawing.Point(4, 22)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Size = New System.Drawing.Size(221, 184)
        Me.TabPage16.Text = "Parametreler"
        '
        'vsBar_Parametreler
        '
        Me.vsBar_Parametreler.LargeChange = 20
        Me.vsBar_Parametreler.Location = New System.Drawing.Point(200, 0)
        Me.vsBar_Parametreler.Maximum = 2900
        Me.vsBar_Parametreler.Name = "vsBar_Parametreler"
        Me.vsBar_Parametreler.Size = New System.Drawing.Size(16, 181)
        Me.vsBar_Parametreler.SmallChange = 10
        Me.vsBar_Parametreler.TabIndex = 0
        '
        'panelParametreler
        '
        Me.panelParametreler.BackColor = System.Drawing.Color.Transparent
        Me.panelParametreler.Controls.Add(Me.Label113)
        Me.panelParametreler.Controls.Add(Me.chkFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin)
        Me.panelParametreler.Controls.Add(Me.Label112)
        Me.panelParametreler.Controls.Add(Me.btnParam_FisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin)
        Me.panelParametreler.Controls.Add(Me.chkFisDetaydaMiktar2SeciliGelsin)
        Me.panelParametreler.Controls.Add(Me.Label111)
        Me.panelParametreler.Controls.Add(Me.btnParam_FisDetaydaMiktar2SeciliGelsin)
        Me.panelParametreler.Controls.Add(Me.chkFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_FisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin)
        Me.panelParametreler.Controls.Add(Me.Label106)
        Me.panelParametreler.Controls.Add(Me.chkRotaTakibiYapilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_RotaTakibiYapilsin)
        Me.panelParametreler.Controls.Add(Me.Label105)
        Me.panelParametreler.Controls.Add(Me.chkFislerdeGenelIndirimlerAraToplamlaraUygulansin)
        Me.panelParametreler.Controls.Add(Me.btnParam_FislerdeGenelIndirimlerAraToplamlaraUygulansin)
        Me.panelParametreler.Controls.Add(Me.Label104)
        Me.panelParametreler.Controls.Add(Me.chk2DBarkodOkutmadaBarkodParserKullanilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_2DBarkodOkutmadaBarkodParserKullanilsin)
        Me.panelParametreler.Controls.Add(Me.Label103)
        Me.panelParametreler.Controls.Add(Me.chkIrsaliyedeFaturalasabilirmiIsaretliGelsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_IrsaliyedeFaturalasabilirmiIsaretliGelsin)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
        InitializeComponentPart7()
    End Sub

#End Region

End Class
