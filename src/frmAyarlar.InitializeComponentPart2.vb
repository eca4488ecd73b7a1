Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart2()
        '
        'panelParametreler
        '
        Me.panelParametreler.Controls.Add(Me.Label102)
        Me.panelParametreler.Controls.Add(Me.chkIrsaliyedeFaturaKapalimiIsaretliGelsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_IrsaliyedeFaturaKapalimiIsaretliGelsin)
        Me.panelParametreler.Controls.Add(Me.Label101)
        Me.panelParametreler.Controls.Add(Me.chkIrsaliyedeKapaliIrsaliyeIsaretliGelsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_IrsaliyedeKapaliIrsaliyeIsaretliGelsin)
        Me.panelParametreler.Controls.Add(Me.Label100)
        Me.panelParametreler.Controls.Add(Me.chkPersonelOzelKod1AlaniSifreOlarakKullanilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_PersonelOzelKod1AlaniSifreOlarakKullanilsin)
        Me.panelParametreler.Controls.Add(Me.Label99)
        Me.panelParametreler.Controls.Add(Me.chkIrsaliyeEvrakno1ElleVerilebilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_IrsaliyeEvrakno1ElleVerilebilsin)
        Me.panelParametreler.Controls.Add(Me.Label98)
        Me.panelParametreler.Controls.Add(Me.chkStokFisEvrakno1ElleVerilebilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_StokFisEvrakno1ElleVerilebilsin)
        Me.panelParametreler.Controls.Add(Me.Label97)
        Me.panelParametreler.Controls.Add(Me.chkFaturaEvrakno1ElleVerilebilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_FaturaEvrakno1ElleVerilebilsin)
        Me.panelParametreler.Controls.Add(Me.Label96)
        Me.panelParametreler.Controls.Add(Me.chkDepoBagimsizStokBakiyeGoster)
        Me.panelParametreler.Controls.Add(Me.btnParam_DepoBagimsizStokBakiyeGoster)
        Me.panelParametreler.Controls.Add(Me.Label95)
        Me.panelParametreler.Controls.Add(Me.chkSiparisEvrakno1ElleVerilebilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_SiparisEvrakno1ElleVerilebilsin)
        Me.panelParametreler.Controls.Add(Me.Label94)
        Me.panelParametreler.Controls.Add(Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3)
        Me.panelParametreler.Controls.Add(Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3)
        Me.panelParametreler.Controls.Add(Me.Label93)
        Me.panelParametreler.Controls.Add(Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2)
        Me.panelParametreler.Controls.Add(Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2)
        Me.panelParametreler.Controls.Add(Me.Label92)
        Me.panelParametreler.Controls.Add(Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1)
        Me.panelParametreler.Controls.Add(Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1)
        Me.panelParametreler.Controls.Add(Me.Label91)
        Me.panelParametreler.Controls.Add(Me.chkDepodakiStok2denFazlaCikisYapilamasin)
        Me.panelParametreler.Controls.Add(Me.btnParam_DepodakiStok2denFazlaCikisYapilamasin)
        Me.panelParametreler.Controls.Add(Me.btnParam_OnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin)
        Me.panelParametreler.Controls.Add(Me.Label90)
        Me.panelParametreler.Controls.Add(Me.chkOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_OfflineCariBakiyeGuncelle)
        Me.panelParametreler.Controls.Add(Me.Label88)
        Me.panelParametreler.Controls.Add(Me.chkOfflineCariBakiyeGuncelle)
        Me.panelParametreler.Controls.Add(Me.btnParam_VergiUygulamaDurumuSorulsun)
        Me.panelParametreler.Controls.Add(Me.Label87)
        Me.panelParametreler.Controls.Add(Me.chkVergiUygulamaDurumuSorulsun)
        Me.panelParametreler.Controls.Add(Me.btnParam_FaturadaFiyatTipiFisAcilisindaSecilsin)
        Me.panelParametreler.Controls.Add(Me.Label85)
        Me.panelParametreler.Controls.Add(Me.chkFaturadaFiyatTipiFisAcilisindaSecilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_OfflineStokBakiyeGuncelle)
        Me.panelParametreler.Controls.Add(Me.Label83)
        Me.panelParametreler.Controls.Add(Me.chkOfflineStokBakiyeGuncelle)
        Me.panelParametreler.Controls.Add(Me.Label81)
        Me.panelParametreler.Controls.Add(Me.Label80)
        Me.panelParametreler.Controls.Add(Me.btnParab_glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin)
        Me.panelParametreler.Controls.Add(Me.btnParam_glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin)
        Me.panelParametreler.Controls.Add(Me.btnParam_glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin)
        Me.panelParametreler.Controls.Add(Me.Label79)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiSecilsin)
        Me.panelParametreler.Controls.Add(Me.btnStoklariListeyeAktarimdaDetayEkraniGelmesin)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bCariBaglantiliTumSiparisDetaylariniGetir)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bFisMiktardaBarkodKatsayisiniGetir)
        Me.panelParametreler.Controls.Add(Me.Label78)
        Me.panelParametreler.Controls.Add(Me.btnParam_BarkodUzunlugunaGoreOtomatikSablonSecilsin)
        Me.panelParametreler.Controls.Add(Me.Label77)
        Me.panelParametreler.Controls.Add(Me.chkBarkodUzunlugunaGoreOtomatikSablonSecilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_EtiketiIPdenDogrudanYazdir)
        Me.panelParametreler.Controls.Add(Me.Label74)
        Me.panelParametreler.Controls.Add(Me.chkEtiketiIPdenDogrudanYazdir)
        Me.panelParametreler.Controls.Add(Me.btnParam_BarkoduDogrudanKaydet)
        Me.panelParametreler.Controls.Add(Me.Label73)
        Me.panelParametreler.Controls.Add(Me.chkBarkoduDogrudanKaydet)
        Me.panelParametreler.Controls.Add(Me.btnParam_YeniBarkodTanimlanabilsin)
        Me.panelParametreler.Controls.Add(Me.Label72)
        Me.panelParametreler.Controls.Add(Me.chkYeniBarkodTanimlanabilsin)
        Me.panelParametreler.Controls.Add(Me.Label71)
        Me.panelParametreler.Controls.Add(Me.chkFisDetaydaTumRenkBedenlerGelsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_FisDetaydaTumRenkBedenlerGelsin)
        Me.panelParametreler.Controls.Add(Me.txtDataAdapterKapasitesi)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bCariFiltreyiTekstinBasinaUygula)
        Me.panelParametreler.Controls.Add(Me.txtBarkodMikAyirac)
        Me.panelParametreler.Controls.Add(Me.Label70)
        Me.panelParametreler.Controls.Add(Me.chkSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala)
        Me.panelParametreler.Controls.Add(Me.btnParam_SiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala)
        Me.panelParametreler.Controls.Add(Me.Label69)
        Me.panelParametreler.Controls.Add(Me.chkSiparisleriTariheGoreKucuktenBuyugeSirala)
        Me.panelParametreler.Controls.Add(Me.btnParam_SiparisleriTariheGoreKucuktenBuyugeSirala)
        Me.panelParametreler.Controls.Add(Me.Label68)
        Me.panelParametreler.Controls.Add(Me.chkKasaDurumuSorulsun)
        Me.panelParametreler.Controls.Add(Me.btnParam_KasaDurumuSorulsun)
        Me.panelParametreler.Controls.Add(Me.Label67)
        Me.panelParametreler.Controls.Add(Me.chkDepodakiStoktanFazlaCikisYapilamasin)
        Me.panelParametreler.Controls.Add(Me.btnParam_DepodakiStoktanFazlaCikisYapilamasin)
        Me.panelParametreler.Controls.Add(Me.Label63)
        Me.panelParametreler.Controls.Add(Me.chkHizliBirimliBarkodGrupla)
        Me.panelParametreler.Controls.Add(Me.btnParam_HizliBirimliBarkodGrupla)
        Me.panelParametreler.Controls.Add(Me.Label62)
        Me.panelParametreler.Controls.Add(Me.chkSatirAciklamayaOkutmaSayisiElleGirilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_SatirAciklamayaOkutmaSayisiElleGirilsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_FaturadanFazlaGirilmesin)
        Me.panelParametreler.Controls.Add(Me.chkFaturadanFazlaGirilmesin)
        Me.panelParametreler.Controls.Add(Me.Label61)
        Me.panelParametreler.Controls.Add(Me.chkFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl)
        Me.panelParametreler.Controls.Add(Me.btnParam_FisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl)
        Me.panelParametreler.Controls.Add(Me.Label60)
        Me.panelParametreler.Controls.Add(Me.chkDegisenKartlariIndirirkenBasliklarIndirilmesin)
        Me.panelParametreler.Controls.Add(Me.cboFisSatirAciklama3)
        Me.panelParametreler.Controls.Add(Me.Label55)
        Me.panelParametreler.Controls.Add(Me.cboFisSatirAciklama2)
        Me.panelParametreler.Controls.Add(Me.Label54)
        Me.panelParametreler.Controls.Add(Me.Label53)
        Me.panelParametreler.Controls.Add(Me.chkSiparistenSevkYapilirkenEvrakNo2Degismesin)
        Me.panelParametreler.Controls.Add(Me.Label52)
        Me.panelParametreler.Controls.Add(Me.chkSiparistenSevkYapilirkenEvrakNo3Degismesin)
        Me.panelParametreler.Controls.Add(Me.btnParam_glb_bFisKayitOldugundaKapatma)
        Me.panelParametreler.Controls.Add(Me.chkFisKayitOldugundaKapatma)
        Me.panelParametreler.Controls.Add(Me.cboFisGenelAciklama2)
        Me.panelParametreler.Controls.Add(Me.Label51)
        Me.panelParametreler.Controls.Add(Me.cboFisGenelAciklama1)
        Me.panelParametreler.Controls.Add(Me.Label50)
        Me.panelParametreler.Controls.Add(Me.cboFisGenelAciklama3)
        Me.panelParametreler.Controls.Add(Me.Label48)
        Me.panelParametreler.Controls.Add(Me.btnParam_glb_bKoliEtiketiKullan)
        Me.panelParametreler.Controls.Add(Me.chkKoliEtiketiKullan)
        Me.panelParametreler.Controls.Add(Me.Label46)
        Me.panelParametreler.Controls.Add(Me.chkSiparistenSevkSecimiSevkAdresineGoreYapilsin)
        Me.panelParametreler.Controls.Add(Me.Label45)
        Me.panelParametreler.Controls.Add(Me.chkSiparistenSevkEksikVeyaFazlaIseUyar)
        Me.panelParametreler.Controls.Add(Me.btnParam_glb_bSiparistenSevkEksikVeyaFazlaIseUyar)
        Me.panelParametreler.Controls.Add(Me.txtKDVORAN)
        Me.panelParametreler.Controls.Add(Me.Label44)
        Me.panelParametreler.Controls.Add(Me.cboFisSatirAciklama1)
        Me.panelParametreler.Controls.Add(Me.Label43)
        Me.panelParametreler.Controls.Add(Me.Label42)
        Me.panelParametreler.Controls.Add(Me.chkSiparisleriStokKodunaGoreSirala)
        Me.panelParametreler.Controls.Add(Me.btnParam_glb_bSiparisleriStokKodunaGoreSirala)
        Me.panelParametreler.Controls.Add(Me.Label41)
        Me.panelParametreler.Controls.Add(Me.chkFisDetayAdanZyeListelensin)
        Me.panelParametreler.Controls.Add(Me.btnParam_glb_bFisDetayAdanZyeListelensin)
        Me.panelParametreler.Controls.Add(Me.Label40)
        Me.panelParametreler.Controls.Add(Me.chkSiparistenSevkTamDegilIseUyar)
        Me.panelParametreler.Controls.Add(Me.btnParam_glb_bSiparistenSevkTamDegilIseUyar)
        Me.panelParametreler.Controls.Add(Me.Label39)
        Me.panelParametreler.Controls.Add(Me.Label38)
        Me.panelParametreler.Controls.Add(Me.chkSadeceSeciliDepoSiparisleriGelsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_glb_bSadeceSeciliDepoSiparisleriGelsin)
        Me.panelParametreler.Controls.Add(Me.btnParam_glb_bKullanilmayanCarileriGoster)
        Me.panelParametreler.Controls.Add(Me.chkKullanilmayanCarileriGoster)
        Me.panelParametreler.Controls.Add(Me.Label37)
        Me.panelParametreler.Controls.Add(Me.chkSevkAdresiSecilmedenKayitEdilirseUyar)
        Me.panelParametreler.Controls.Add(Me.btnParam_glb_bSevkAdresiSecilmedenKayitEdilirseUyar)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bFisYazdirilmasin)
        Me.panelParametreler.Controls.Add(Me.chkFisYazdirilmasin)
        Me.panelParametreler.Controls.Add(Me.Label34)
        Me.panelParametreler.Controls.Add(Me.chkSiparisKapatmaFisindeSevkAdresiSecilsin)
        Me.panelParametreler.Controls.Add(Me.Label12)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir)
        Me.panelParametreler.Controls.Add(Me.chkSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir)
        Me.panelParametreler.Controls.Add(Me.chkFisMiktardaBarkodKatsayisiniGetir)
        Me.panelParametreler.Controls.Add(Me.Label5)
        Me.panelParametreler.Controls.Add(Me.txtSEVNO)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bSIPFISKESINFLAG_SONDURUMGETIR)
        Me.panelParametreler.Controls.Add(Me.chkSIPFISKESINFLAG_SONDURUMGETIR)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bSIPFISKARSILAFLAG_SONDURUMGETIR)
        Me.panelParametreler.Controls.Add(Me.chkSIPFISKARSILAFLAG_SONDURUMGETIR)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bSIPFISREZERVFLAG_SONDURUMGETIR)
        Me.panelParametreler.Controls.Add(Me.chkSIPFISREZERVFLAG_SONDURUMGETIR)
        Me.panelParametreler.Controls.Add(Me.Label32)
        Me.panelParametreler.Controls.Add(Me.chkStoklariListeyeAktarimdaDetayEkraniGelmesin)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bFisYazdirirkenUyarma)
        Me.panelParametreler.Controls.Add(Me.chkFisYazdirirkenUyarma)
        Me.panelParametreler.Controls.Add(Me.Label31)
        Me.panelParametreler.Controls.Add(Me.chkCariFiltreyiTekstinBasinaUygula)
        Me.panelParametreler.Controls.Add(Me.Label30)
        Me.panelParametreler.Controls.Add(Me.chkCariBaglantiliTumSiparisDetaylariniGetir)
        Me.panelParametreler.Controls.Add(Me.Label28)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bGuncellemeYaparkenCariHareketIndir)
        Me.panelParametreler.Controls.Add(Me.chkGuncellemeYaparkenCariHareketIndir)
        Me.panelParametreler.Controls.Add(Me.Label27)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bBarkodBulunursaDogrudanListeyeEkle)
        Me.panelParametreler.Controls.Add(Me.chkBarkodBulunursaDogrudanListeyeEkle)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bFiyatSifirIseUyarma)
        Me.panelParametreler.Controls.Add(Me.chkFiyatSifirIseUyarma)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bSiparistenFazlaGirilmesin)
        Me.panelParametreler.Controls.Add(Me.chkSiparistenFazlaGirilmesin)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bSonFisiHemenGonder)
        Me.panelParametreler.Controls.Add(Me.chkSonFisiHemenGonder)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bSiparisFisiniKodaGoreSirala)
        Me.panelParametreler.Controls.Add(Me.chkSiparisFisiniKodaGoreSirala)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bFisteSadeceKodAramasiYapilsin)
        Me.panelParametreler.Controls.Add(Me.chkFisteSadeceKodAramasiYapilsin)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bOtoMiktarGelsin)
        Me.panelParametreler.Controls.Add(Me.chkOtoMiktarGelsin)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bFiyatSorguyuKisitla)
        Me.panelParametreler.Controls.Add(Me.chkFiyatSorguyuKisitla)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bStokKoduGirerkenKlavyeAcilsin)
        Me.panelParametreler.Controls.Add(Me.chkStokKoduGirerkenKlavyeAcilsin)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bGenelToplamGizleAraToplamGoster)
        Me.panelParametreler.Controls.Add(Me.chkGenelToplamGizleAraToplamGoster)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bSipBilgiSonAyr)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bEditFisTarih)
        Me.panelParametreler.Controls.Add(Me.cmdParam_glb_bUrnListedeVarMi)
        Me.panelParametreler.Controls.Add(Me.Label20)
        Me.panelParametreler.Controls.Add(Me.chkSipBilgiSonAyarlariGetir)
        Me.panelParametreler.Controls.Add(Me.chkFisTarihiDegistirilemesin)
        Me.panelParametreler.Controls.Add(Me.chkUrunListedeVarsaUyar)
        Me.panelParametreler.Location = New System.Drawing.Point(3, 3)
        Me.panelParametreler.Name = "panelParametreler"
        Me.panelParametreler.Size = New System.Drawing.Size(197, 2414)
        '
        'Label112
        '
        Me.Label112.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label112.Location = New System.Drawing.Point(25, 2295)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(144, 26)
        Me.Label112.Text = "084.Fis detayda miktar 2 secili gelsin"
        '
        'chkFisDetaydaMiktar2SeciliGelsin
        '
        Me.chkFisDetaydaMiktar2SeciliGelsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFisDetaydaMiktar2SeciliGelsin.Location = New System.Drawing.Point(4, 2293)
        Me.chkFisDetaydaMiktar2SeciliGelsin.Name = "chkFisDetaydaMiktar2SeciliGelsin"
        Me.chkFisDetaydaMiktar2SeciliGelsin.Size = New System.Drawing.Size(22, 19)
        Me.chkFisDetaydaMiktar2SeciliGelsin.TabIndex = 1799
        '
        'Label111
        '
        Me.Label111.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label111.Location = New System.Drawing.Point(24, 2257)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(144, 38)
        Me.Label111.Text = "083.Fiş detayda stok bakiye 2 ve 3 rezerve giriş ve çıkışla yer değiştirsin"
        '
        'btnParam_FisDetaydaMiktar2SeciliGelsin
        '
        Me.btnParam_FisDetaydaMiktar2SeciliGelsin.Location = New System.Drawing.Point(173, 2294)
        Me.btnParam_FisDetaydaMiktar2SeciliGelsin.Name = "btnParam_FisDetaydaMiktar2SeciliGelsin"
        Me.btnParam_FisDetaydaMiktar2SeciliGelsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_FisDetaydaMiktar2SeciliGelsin.TabIndex = 1798
        Me.btnParam_FisDetaydaMiktar2SeciliGelsin.Text = "?"
        '
        'chkFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin
        '
        Me.chkFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin.Location = New System.Drawing.Point(3, 2255)
        Me.chkFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin.Name = "chkFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin"
        Me.chkFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin.Size = New System.Drawing.Size(22, 19)
        Me.chkFisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin.TabIndex = 1796
        '
        'btnParam_FisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin
        '
        Me.btnParam_FisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin.Location = New System.Drawing.Point(172, 2256)
        Me.btnParam_FisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin.Name = "btnParam_FisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin"
        Me.btnParam_FisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_FisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin.TabIndex = 1795
        Me.btnParam_FisDetaydaStokBakiye2ve3rezerveGirisVeCikislaYerDegistirsin.Text = "?"
        '
        'Label106
        '
        Me.Label106.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label106.Location = New System.Drawing.Point(24, 2236)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(144, 14)
        Me.Label106.Text = "082.Rota takibi yapilsin"
        '
        'chkRotaTakibiYapilsin
        '
        Me.chkRotaTakibiYapilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkRotaTakibiYapilsin.Location = New System.Drawing.Point(3, 2234)
        Me.chkRotaTakibiYapilsin.Name = "chkRotaTakibiYapilsin"
        Me.chkRotaTakibiYapilsin.Size = New System.Drawing.Size(22, 19)
        Me.chkRotaTakibiYapilsin.TabIndex = 1730
        '
        'btnParam_RotaTakibiYapilsin
        '
        Me.btnParam_RotaTakibiYapilsin.Location = New System.Drawing.Point(172, 2235)
        Me.btnParam_RotaTakibiYapilsin.Name = "btnParam_RotaTakibiYapilsin"
        Me.btnParam_RotaTakibiYapilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_RotaTakibiYapilsin.TabIndex = 1729
        Me.btnParam_RotaTakibiYapilsin.Text = "?"
        '
        'Label105
        '
        Me.Label105.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label105.Location = New System.Drawing.Point(25, 2208)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(144, 27)
        Me.Label105.Text = "081.Fislerde genel indirimler ara toplamlara uygulansin"
        '
        'chkFislerdeGenelIndirimlerAraToplamlaraUygulansin
        '
        Me.chkFislerdeGenelIndirimlerAraToplamlaraUygulansin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFislerdeGenelIndirimlerAraToplamlaraUygulansin.Location = New System.Drawing.Point(3, 2213)
        Me.chkFislerdeGenelIndirimlerAraToplamlaraUygulansin.Name = "chkFislerdeGenelIndirimlerAraToplamlaraUygulansin"
        Me.chkFislerdeGenelIndirimlerAraToplamlaraUygulansin.Size = New System.Drawing.Size(22, 19)
        Me.chkFislerdeGenelIndirimlerAraToplamlaraUygulansin.TabIndex = 1665
        '
        'btnParam_FislerdeGenelIndirimlerAraToplamlaraUygulansin
        '
        Me.btnParam_FislerdeGenelIndirimlerAraToplamlaraUygulansin.Location = New System.Drawing.Point(173, 2209)
        Me.btnParam_FislerdeGenelIndirimlerAraToplamlaraUygulansin.Name = "btnParam_FislerdeGenelIndirimlerAraToplamlaraUygulansin"
        Me.btnParam_FislerdeGenelIndirimlerAraToplamlaraUygulansin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_FislerdeGenelIndirimlerAraToplamlaraUygulansin.TabIndex = 1664
        Me.btnParam_FislerdeGenelIndirimlerAraToplamlaraUygulansin.Text = "?"
        '
        'Label104
        '
        Me.Label104.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label104.Location = New System.Drawing.Point(25, 2179)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(144, 27)
        Me.Label104.Text = "080.2D barkod okutmada barkod parser kunnanılsın"
        '
        'chk2DBarkodOkutmadaBarkodParserKullanilsin
        '
        Me.chk2DBarkodOkutmadaBarkodParserKullanilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chk2DBarkodOkutmadaBarkodParserKullanilsin.Location = New System.Drawing.Point(3, 2184)
        Me.chk2DBarkodOkutmadaBarkodParserKullanilsin.Name = "chk2DBarkodOkutmadaBarkodParserKullanilsin"
        Me.chk2DBarkodOkutmadaBarkodParserKullanilsin.Size = New System.Drawing.Size(22, 19)
        Me.chk2DBarkodOkutmadaBarkodParserKullanilsin.TabIndex = 1601
        '
        'btnParam_2DBarkodOkutmadaBarkodParserKullanilsin
        '
        Me.btnParam_2DBarkodOkutmadaBarkodParserKullanilsin.Location = New System.Drawing.Point(173, 2180)
        Me.btnParam_2DBarkodOkutmadaBarkodParserKullanilsin.Name = "btnParam_2DBarkodOkutmadaBarkodParserKullanilsin"
        Me.btnParam_2DBarkodOkutmadaBarkodParserKullanilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_2DBarkodOkutmadaBarkodParserKullanilsin.TabIndex = 1600
        Me.btnParam_2DBarkodOkutmadaBarkodParserKullanilsin.Text = "?"
        '
        'Label103
        '
        Me.Label103.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label103.Location = New System.Drawing.Point(24, 2146)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(144, 27)
        Me.Label103.Text = "079.İrsaliyede Faturalaşabilir mi işaretli gelsin"
        '
        'chkIrsaliyedeFaturalasabilirmiIsaretliGelsin
        '
        Me.chkIrsaliyedeFaturalasabilirmiIsaretliGelsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkIrsaliyedeFaturalasabilirmiIsaretliGelsin.Location = New System.Drawing.Point(2, 2151)
        Me.chkIrsaliyedeFaturalasabilirmiIsaretliGelsin.Name = "chkIrsaliyedeFaturalasabilirmiIsaretliGelsin"
        Me.chkIrsaliyedeFaturalasabilirmiIsaretliGelsin.Size = New System.Drawing.Size(22, 19)
        Me.chkIrsaliyedeFaturalasabilirmiIsaretliGelsin.TabIndex = 1538
        '
        'btnParam_IrsaliyedeFaturalasabilirmiIsaretliGelsin
        '
        Me.btnParam_IrsaliyedeFaturalasabilirmiIsaretliGelsin.Location = New System.Drawing.Point(172, 2147)
        Me.btnParam_IrsaliyedeFaturalasabilirmiIsaretliGelsin.Name = "btnParam_IrsaliyedeFaturalasabilirmiIsaretliGelsin"
        Me.btnParam_IrsaliyedeFaturalasabilirmiIsaretliGelsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_IrsaliyedeFaturalasabilirmiIsaretliGelsin.TabIndex = 1537
        Me.btnParam_IrsaliyedeFaturalasabilirmiIsaretliGelsin.Text = "?"
        '
        'Label102
        '
        Me.Label102.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label102.Location = New System.Drawing.Point(25, 2113)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(144, 27)
        Me.Label102.Text = "078.İrsaliyede fatura kapalımı işaretli gelsin"
        '
        'chkIrsaliyedeFaturaKapalimiIsaretliGelsin
        '
        Me.chkIrsaliyedeFaturaKapalimiIsaretliGelsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkIrsaliyedeFaturaKapalimiIsaretliGelsin.Location = New System.Drawing.Point(3, 2118)
        Me.chkIrsaliyedeFaturaKapalimiIsaretliGelsin.Name = "chkIrsaliyedeFaturaKapalimiIsaretliGelsin"
        Me.chkIrsaliyedeFaturaKapalimiIsaretliGelsin.Size = New System.Drawing.Size(22, 19)
        Me.chkIrsaliyedeFaturaKapalimiIsaretliGelsin.TabIndex = 1476
        '
        'btnParam_IrsaliyedeFaturaKapalimiIsaretliGelsin
        '
        Me.btnParam_IrsaliyedeFaturaKapalimiIsaretliGelsin.Location = New System.Drawing.Point(173, 2114)
        Me.btnParam_IrsaliyedeFaturaKapalimiIsaretliGelsin.Name = "btnParam_IrsaliyedeFaturaKapalimiIsaretliGelsin"
        Me.btnParam_IrsaliyedeFaturaKapalimiIsaretliGelsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_IrsaliyedeFaturaKapalimiIsaretliGelsin.TabIndex = 1475
        Me.btnParam_IrsaliyedeFaturaKapalimiIsaretliGelsin.Text = "?"
        '
        'Label101
        '
        Me.Label101.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label101.Location = New System.Drawing.Point(25, 2084)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(144, 27)
        Me.Label101.Text = "077.İrsaliyede kapalı irsaliye işaretli gelsin"
        '
        'chkIrsaliyedeKapaliIrsaliyeIsaretliGelsin
        '
        Me.chkIrsaliyedeKapaliIrsaliyeIsaretliGelsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkIrsaliyedeKapaliIrsaliyeIsaretliGelsin.Location = New System.Drawing.Point(3, 2089)
        Me.chkIrsaliyedeKapaliIrsaliyeIsaretliGelsin.Name = "chkIrsaliyedeKapaliIrsaliyeIsaretliGelsin"
        Me.chkIrsaliyedeKapaliIrsaliyeIsaretliGelsin.Size = New System.Drawing.Size(22, 19)
        Me.chkIrsaliyedeKapaliIrsaliyeIsaretliGelsin.TabIndex = 1472
        '
        'btnParam_IrsaliyedeKapaliIrsaliyeIsaretliGelsin
        '
        Me.btnParam_IrsaliyedeKapaliIrsaliyeIsaretliGelsin.Location = New System.Drawing.Point(173, 2085)
        Me.btnParam_IrsaliyedeKapaliIrsaliyeIsaretliGelsin.Name = "btnParam_IrsaliyedeKapaliIrsaliyeIsaretliGelsin"
        Me.btnParam_IrsaliyedeKapaliIrsaliyeIsaretliGelsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_IrsaliyedeKapaliIrsaliyeIsaretliGelsin.TabIndex = 1471
        Me.btnParam_IrsaliyedeKapaliIrsaliyeIsaretliGelsin.Text = "?"
        '
        'Label100
        '
        Me.Label100.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label100.Location = New System.Drawing.Point(25, 2054)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(144, 27)
        Me.Label100.Text = "076.Personel ozel kod 1 alani sifre olarak kullanilsin"
        '
        'chkPersonelOzelKod1AlaniSifreOlarakKullanilsin
        '
        Me.chkPersonelOzelKod1AlaniSifreOlarakKullanilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkPersonelOzelKod1AlaniSifreOlarakKullanilsin.Location = New System.Drawing.Point(3, 2059)
        Me.chkPersonelOzelKod1AlaniSifreOlarakKullanilsin.Name = "chkPersonelOzelKod1AlaniSifreOlarakKullanilsin"
        Me.chkPersonelOzelKod1AlaniSifreOlarakKullanilsin.Size = New System.Drawing.Size(22, 19)
        Me.chkPersonelOzelKod1AlaniSifreOlarakKullanilsin.TabIndex = 1412
        '
        'btnParam_PersonelOzelKod1AlaniSifreOlarakKullanilsin
        '
        Me.btnParam_PersonelOzelKod1AlaniSifreOlarakKullanilsin.Location = New System.Drawing.Point(173, 2055)
        Me.btnParam_PersonelOzelKod1AlaniSifreOlarakKullanilsin.Name = "btnParam_PersonelOzelKod1AlaniSifreOlarakKullanilsin"
        Me.btnParam_PersonelOzelKod1AlaniSifreOlarakKullanilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_PersonelOzelKod1AlaniSifreOlarakKullanilsin.TabIndex = 1411
        Me.btnParam_PersonelOzelKod1AlaniSifreOlarakKullanilsin.Text = "?"
        '
        'Label99
        '
        Me.Label99.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label99.Location = New System.Drawing.Point(25, 1994)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(144, 27)
        Me.Label99.Text = "074.İrsaliye evrak no 1 elle verilebilsin"
        '
        'chkIrsaliyeEvrakno1ElleVerilebilsin
        '
        Me.chkIrsaliyeEvrakno1ElleVerilebilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkIrsaliyeEvrakno1ElleVerilebilsin.Location = New System.Drawing.Point(3, 1999)
        Me.chkIrsaliyeEvrakno1ElleVerilebilsin.Name = "chkIrsaliyeEvrakno1ElleVerilebilsin"
        Me.chkIrsaliyeEvrakno1ElleVerilebilsin.Size = New System.Drawing.Size(22, 19)
        Me.chkIrsaliyeEvrakno1ElleVerilebilsin.TabIndex = 1353
        '
        'btnParam_IrsaliyeEvrakno1ElleVerilebilsin
        '
        Me.btnParam_IrsaliyeEvrakno1ElleVerilebilsin.Location = New System.Drawing.Point(173, 1995)
        Me.btnParam_IrsaliyeEvrakno1ElleVerilebilsin.Name = "btnParam_IrsaliyeEvrakno1ElleVerilebilsin"
        Me.btnParam_IrsaliyeEvrakno1ElleVerilebilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_IrsaliyeEvrakno1ElleVerilebilsin.TabIndex = 1352
        Me.btnParam_IrsaliyeEvrakno1ElleVerilebilsin.Text = "?"
        '
        'Label98
        '
        Me.Label98.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label98.Location = New System.Drawing.Point(25, 2024)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(144, 27)
        Me.Label98.Text = "075.Stok fiş evrak no 1 elle verilebilsin"
        '
        'chkStokFisEvrakno1ElleVerilebilsin
        '
        Me.chkStokFisEvrakno1ElleVerilebilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkStokFisEvrakno1ElleVerilebilsin.Location = New System.Drawing.Point(3, 2029)
        Me.chkStokFisEvrakno1ElleVerilebilsin.Name = "chkStokFisEvrakno1ElleVerilebilsin"
        Me.chkStokFisEvrakno1ElleVerilebilsin.Size = New System.Drawing.Size(22, 19)
        Me.chkStokFisEvrakno1ElleVerilebilsin.TabIndex = 1349
        '
        'btnParam_StokFisEvrakno1ElleVerilebilsin
        '
        Me.btnParam_StokFisEvrakno1ElleVerilebilsin.Location = New System.Drawing.Point(173, 2025)
        Me.btnParam_StokFisEvrakno1ElleVerilebilsin.Name = "btnParam_StokFisEvrakno1ElleVerilebilsin"
        Me.btnParam_StokFisEvrakno1ElleVerilebilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_StokFisEvrakno1ElleVerilebilsin.TabIndex = 1348
        Me.btnParam_StokFisEvrakno1ElleVerilebilsin.Text = "?"
        '
        'Label97
        '
        Me.Label97.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label97.Location = New System.Drawing.Point(25, 1966)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(144, 27)
        Me.Label97.Text = "073.Fatura evrak no 1 elle verilebilsin"
        '
        'chkFaturaEvrakno1ElleVerilebilsin
        '
        Me.chkFaturaEvrakno1ElleVerilebilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFaturaEvrakno1ElleVerilebilsin.Location = New System.Drawing.Point(3, 1971)
        Me.chkFaturaEvrakno1ElleVerilebilsin.Name = "chkFaturaEvrakno1ElleVerilebilsin"
        Me.chkFaturaEvrakno1ElleVerilebilsin.Size = New System.Drawing.Size(22, 19)
        Me.chkFaturaEvrakno1ElleVerilebilsin.TabIndex = 1345
        '
        'btnParam_FaturaEvrakno1ElleVerilebilsin
        '
        Me.btnParam_FaturaEvrakno1ElleVerilebilsin.Location = New System.Drawing.Point(173, 1967)
        Me.btnParam_FaturaEvrakno1ElleVerilebilsin.Name = "btnParam_FaturaEvrakno1ElleVerilebilsin"
        Me.btnParam_FaturaEvrakno1ElleVerilebilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_FaturaEvrakno1ElleVerilebilsin.TabIndex = 1344
        Me.btnParam_FaturaEvrakno1ElleVerilebilsin.Text = "?"
        '
        'Label96
        '
        Me.Label96.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label96.Location = New System.Drawing.Point(25, 1938)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(144, 27)
        Me.Label96.Text = "072.Depo bagimsiz stok bakiye goster"
        '
        'chkDepoBagimsizStokBakiyeGoster
        '
        Me.chkDepoBagimsizStokBakiyeGoster.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkDepoBagimsizStokBakiyeGoster.Location = New System.Drawing.Point(3, 1943)
        Me.chkDepoBagimsizStokBakiyeGoster.Name = "chkDepoBagimsizStokBakiyeGoster"
        Me.chkDepoBagimsizStokBakiyeGoster.Size = New System.Drawing.Size(22, 19)
        Me.chkDepoBagimsizStokBakiyeGoster.TabIndex = 1289
        '
        'btnParam_DepoBagimsizStokBakiyeGoster
        '
        Me.btnParam_DepoBagimsizStokBakiyeGoster.Location = New System.Drawing.Point(173, 1939)
        Me.btnParam_DepoBagimsizStokBakiyeGoster.Name = "btnParam_DepoBagimsizStokBakiyeGoster"
        Me.btnParam_DepoBagimsizStokBakiyeGoster.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_DepoBagimsizStokBakiyeGoster.TabIndex = 1288
        Me.btnParam_DepoBagimsizStokBakiyeGoster.Text = "?"
        '
        'Label95
        '
        Me.Label95.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label95.Location = New System.Drawing.Point(25, 1909)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(144, 27)
        Me.Label95.Text = "071.Sipariş evrak no 1 elle verilebilsin"
        '
        'chkSiparisEvrakno1ElleVerilebilsin
        '
        Me.chkSiparisEvrakno1ElleVerilebilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSiparisEvrakno1ElleVerilebilsin.Location = New System.Drawing.Point(3, 1914)
        Me.chkSiparisEvrakno1ElleVerilebilsin.Name = "chkSiparisEvrakno1ElleVerilebilsin"
        Me.chkSiparisEvrakno1ElleVerilebilsin.Size = New System.Drawing.Size(22, 19)
        Me.chkSiparisEvrakno1ElleVerilebilsin.TabIndex = 1234
        '
        'btnParam_SiparisEvrakno1ElleVerilebilsin
        '
        Me.btnParam_SiparisEvrakno1ElleVerilebilsin.Location = New System.Drawing.Point(173, 1910)
        Me.btnParam_SiparisEvrakno1ElleVerilebilsin.Name = "btnParam_SiparisEvrakno1ElleVerilebilsin"
        Me.btnParam_SiparisEvrakno1ElleVerilebilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_SiparisEvrakno1ElleVerilebilsin.TabIndex = 1233
        Me.btnParam_SiparisEvrakno1ElleVerilebilsin.Text = "?"
        '
        'Label94
        '
        Me.Label94.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label94.Location = New System.Drawing.Point(25, 1869)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(144, 38)
        Me.Label94.Text = "070.Yazdirilacak fişe işaret koyna sorulsun (genel açıklama 3)"
        '
        'chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3
        '
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3.Location = New System.Drawing.Point(3, 1874)
    End Sub

#End Region

End Class
