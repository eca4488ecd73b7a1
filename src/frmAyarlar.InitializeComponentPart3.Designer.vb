Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3.Name = "chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3"
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3.Size = New System.Drawing.Size(22, 19)
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3.TabIndex = 1180
        '
        'btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3
        '
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3.Location = New System.Drawing.Point(173, 1870)
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3.Name = "btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3"
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3.TabIndex = 1179
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama3.Text = "?"
        '
        'Label93
        '
        Me.Label93.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label93.Location = New System.Drawing.Point(24, 1827)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(144, 38)
        Me.Label93.Text = "069.Yazdirilacak fişe işaret koyna sorulsun (genel açıklama 2)"
        '
        'chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2
        '
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2.Location = New System.Drawing.Point(2, 1832)
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2.Name = "chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2"
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2.Size = New System.Drawing.Size(22, 19)
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2.TabIndex = 1176
        '
        'btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2
        '
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2.Location = New System.Drawing.Point(172, 1828)
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2.Name = "btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2"
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2.TabIndex = 1175
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama2.Text = "?"
        '
        'Label92
        '
        Me.Label92.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label92.Location = New System.Drawing.Point(25, 1787)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(144, 38)
        Me.Label92.Text = "068.Yazdirilacak fişe işaret koyna sorulsun (genel açıklama 1)"
        '
        'chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1
        '
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1.Location = New System.Drawing.Point(3, 1792)
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1.Name = "chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1"
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1.Size = New System.Drawing.Size(22, 19)
        Me.chkYazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1.TabIndex = 1172
        '
        'btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1
        '
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1.Location = New System.Drawing.Point(173, 1788)
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1.Name = "btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1"
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1.TabIndex = 1171
        Me.btnParam_YazdirilacakFiseIsaretKoymaSorulsunGenelAciklama1.Text = "?"
        '
        'Label91
        '
        Me.Label91.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label91.Location = New System.Drawing.Point(25, 1758)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(144, 26)
        Me.Label91.Text = "067.Depodaki stok 2'den fazla çıkış yapılamasın"
        '
        'chkDepodakiStok2denFazlaCikisYapilamasin
        '
        Me.chkDepodakiStok2denFazlaCikisYapilamasin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkDepodakiStok2denFazlaCikisYapilamasin.Location = New System.Drawing.Point(3, 1763)
        Me.chkDepodakiStok2denFazlaCikisYapilamasin.Name = "chkDepodakiStok2denFazlaCikisYapilamasin"
        Me.chkDepodakiStok2denFazlaCikisYapilamasin.Size = New System.Drawing.Size(22, 19)
        Me.chkDepodakiStok2denFazlaCikisYapilamasin.TabIndex = 1121
        '
        'btnParam_DepodakiStok2denFazlaCikisYapilamasin
        '
        Me.btnParam_DepodakiStok2denFazlaCikisYapilamasin.Location = New System.Drawing.Point(173, 1759)
        Me.btnParam_DepodakiStok2denFazlaCikisYapilamasin.Name = "btnParam_DepodakiStok2denFazlaCikisYapilamasin"
        Me.btnParam_DepodakiStok2denFazlaCikisYapilamasin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_DepodakiStok2denFazlaCikisYapilamasin.TabIndex = 1120
        Me.btnParam_DepodakiStok2denFazlaCikisYapilamasin.Text = "?"
        '
        'btnParam_OnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin
        '
        Me.btnParam_OnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin.Location = New System.Drawing.Point(172, 1733)
        Me.btnParam_OnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin.Name = "btnParam_OnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin"
        Me.btnParam_OnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_OnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin.TabIndex = 1070
        Me.btnParam_OnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin.Text = "?"
        '
        'Label90
        '
        Me.Label90.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label90.Location = New System.Drawing.Point(23, 1728)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(153, 27)
        Me.Label90.Text = "066.(Online) Satış fişinde cariye ait son satış fiyatı gelsin"
        '
        'chkOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin
        '
        Me.chkOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin.Location = New System.Drawing.Point(3, 1732)
        Me.chkOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin.Name = "chkOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin"
        Me.chkOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin.Size = New System.Drawing.Size(22, 16)
        Me.chkOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin.TabIndex = 1071
        '
        'btnParam_OfflineCariBakiyeGuncelle
        '
        Me.btnParam_OfflineCariBakiyeGuncelle.Location = New System.Drawing.Point(172, 1704)
        Me.btnParam_OfflineCariBakiyeGuncelle.Name = "btnParam_OfflineCariBakiyeGuncelle"
        Me.btnParam_OfflineCariBakiyeGuncelle.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_OfflineCariBakiyeGuncelle.TabIndex = 1021
        Me.btnParam_OfflineCariBakiyeGuncelle.Text = "?"
        '
        'Label88
        '
        Me.Label88.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label88.Location = New System.Drawing.Point(23, 1699)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(148, 27)
        Me.Label88.Text = "065.Offline cari bakiye güncelle"
        '
        'chkOfflineCariBakiyeGuncelle
        '
        Me.chkOfflineCariBakiyeGuncelle.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkOfflineCariBakiyeGuncelle.Location = New System.Drawing.Point(3, 1703)
        Me.chkOfflineCariBakiyeGuncelle.Name = "chkOfflineCariBakiyeGuncelle"
        Me.chkOfflineCariBakiyeGuncelle.Size = New System.Drawing.Size(22, 16)
        Me.chkOfflineCariBakiyeGuncelle.TabIndex = 1022
        '
        'btnParam_VergiUygulamaDurumuSorulsun
        '
        Me.btnParam_VergiUygulamaDurumuSorulsun.Location = New System.Drawing.Point(172, 1674)
        Me.btnParam_VergiUygulamaDurumuSorulsun.Name = "btnParam_VergiUygulamaDurumuSorulsun"
        Me.btnParam_VergiUygulamaDurumuSorulsun.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_VergiUygulamaDurumuSorulsun.TabIndex = 973
        Me.btnParam_VergiUygulamaDurumuSorulsun.Text = "?"
        '
        'Label87
        '
        Me.Label87.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label87.Location = New System.Drawing.Point(23, 1669)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(148, 27)
        Me.Label87.Text = "064.Vergi uygulama durumu sorulsun"
        '
        'chkVergiUygulamaDurumuSorulsun
        '
        Me.chkVergiUygulamaDurumuSorulsun.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkVergiUygulamaDurumuSorulsun.Location = New System.Drawing.Point(3, 1673)
        Me.chkVergiUygulamaDurumuSorulsun.Name = "chkVergiUygulamaDurumuSorulsun"
        Me.chkVergiUygulamaDurumuSorulsun.Size = New System.Drawing.Size(22, 16)
        Me.chkVergiUygulamaDurumuSorulsun.TabIndex = 974
        '
        'btnParam_FaturadaFiyatTipiFisAcilisindaSecilsin
        '
        Me.btnParam_FaturadaFiyatTipiFisAcilisindaSecilsin.Location = New System.Drawing.Point(172, 1647)
        Me.btnParam_FaturadaFiyatTipiFisAcilisindaSecilsin.Name = "btnParam_FaturadaFiyatTipiFisAcilisindaSecilsin"
        Me.btnParam_FaturadaFiyatTipiFisAcilisindaSecilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_FaturadaFiyatTipiFisAcilisindaSecilsin.TabIndex = 926
        Me.btnParam_FaturadaFiyatTipiFisAcilisindaSecilsin.Text = "?"
        '
        'Label85
        '
        Me.Label85.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label85.Location = New System.Drawing.Point(23, 1642)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(148, 27)
        Me.Label85.Text = "063.Faturada fiyat tipi fiş açılışında seçilsin"
        '
        'chkFaturadaFiyatTipiFisAcilisindaSecilsin
        '
        Me.chkFaturadaFiyatTipiFisAcilisindaSecilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFaturadaFiyatTipiFisAcilisindaSecilsin.Location = New System.Drawing.Point(3, 1646)
        Me.chkFaturadaFiyatTipiFisAcilisindaSecilsin.Name = "chkFaturadaFiyatTipiFisAcilisindaSecilsin"
        Me.chkFaturadaFiyatTipiFisAcilisindaSecilsin.Size = New System.Drawing.Size(22, 16)
        Me.chkFaturadaFiyatTipiFisAcilisindaSecilsin.TabIndex = 927
        '
        'btnParam_OfflineStokBakiyeGuncelle
        '
        Me.btnParam_OfflineStokBakiyeGuncelle.Location = New System.Drawing.Point(172, 1619)
        Me.btnParam_OfflineStokBakiyeGuncelle.Name = "btnParam_OfflineStokBakiyeGuncelle"
        Me.btnParam_OfflineStokBakiyeGuncelle.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_OfflineStokBakiyeGuncelle.TabIndex = 880
        Me.btnParam_OfflineStokBakiyeGuncelle.Text = "?"
        '
        'Label83
        '
        Me.Label83.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label83.Location = New System.Drawing.Point(23, 1614)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(148, 27)
        Me.Label83.Text = "062.Offline stok bakiye güncelle"
        '
        'chkOfflineStokBakiyeGuncelle
        '
        Me.chkOfflineStokBakiyeGuncelle.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkOfflineStokBakiyeGuncelle.Location = New System.Drawing.Point(3, 1618)
        Me.chkOfflineStokBakiyeGuncelle.Name = "chkOfflineStokBakiyeGuncelle"
        Me.chkOfflineStokBakiyeGuncelle.Size = New System.Drawing.Size(22, 16)
        Me.chkOfflineStokBakiyeGuncelle.TabIndex = 881
        '
        'Label81
        '
        Me.Label81.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label81.Location = New System.Drawing.Point(22, 188)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(149, 27)
        Me.Label81.Text = "010.Sipariş fişini koda göre sırala"
        '
        'Label80
        '
        Me.Label80.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label80.Location = New System.Drawing.Point(22, 101)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(149, 27)
        Me.Label80.Text = "006.Stok kodu girerken klavye açılsın"
        '
        'btnParab_glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin
        '
        Me.btnParab_glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin.Location = New System.Drawing.Point(172, 1068)
        Me.btnParab_glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin.Name = "btnParab_glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin"
        Me.btnParab_glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParab_glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin.TabIndex = 310
        Me.btnParab_glb_bSiparistenSevkSecimiSevkAdresineGoreYapilsin.Text = "?"
        '
        'btnParam_glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin
        '
        Me.btnParam_glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin.Location = New System.Drawing.Point(172, 1142)
        Me.btnParam_glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin.Name = "btnParam_glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin"
        Me.btnParam_glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin.TabIndex = 407
        Me.btnParam_glb_bSiparistenSevkYapilirkenEvrakNo2Degismesin.Text = "?"
        '
        'btnParam_glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin
        '
        Me.btnParam_glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin.Location = New System.Drawing.Point(172, 1174)
        Me.btnParam_glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin.Name = "btnParam_glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin"
        Me.btnParam_glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin.TabIndex = 382
        Me.btnParam_glb_bSiparistenSevkYapilirkenEvrakNo3Degismesin.Text = "?"
        '
        'btnParam_glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin
        '
        Me.btnParam_glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin.Location = New System.Drawing.Point(172, 1205)
        Me.btnParam_glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin.Name = "btnParam_glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin"
        Me.btnParam_glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin.TabIndex = 464
        Me.btnParam_glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin.Text = "?"
        '
        'Label79
        '
        Me.Label79.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label79.Location = New System.Drawing.Point(23, 454)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(146, 27)
        Me.Label79.Text = "021.Teslimatta karşıla son durum"
        '
        'cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiSecilsin
        '
        Me.cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiSecilsin.Location = New System.Drawing.Point(170, 603)
        Me.cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiSecilsin.Name = "cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiSecilsin"
        Me.cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiSecilsin.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiSecilsin.TabIndex = 132
        Me.cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiSecilsin.Text = "?"
        '
        'btnStoklariListeyeAktarimdaDetayEkraniGelmesin
        '
        Me.btnStoklariListeyeAktarimdaDetayEkraniGelmesin.Location = New System.Drawing.Point(171, 406)
        Me.btnStoklariListeyeAktarimdaDetayEkraniGelmesin.Name = "btnStoklariListeyeAktarimdaDetayEkraniGelmesin"
        Me.btnStoklariListeyeAktarimdaDetayEkraniGelmesin.Size = New System.Drawing.Size(21, 18)
        Me.btnStoklariListeyeAktarimdaDetayEkraniGelmesin.TabIndex = 76
        Me.btnStoklariListeyeAktarimdaDetayEkraniGelmesin.Text = "?"
        '
        'cmdParam_glb_bCariBaglantiliTumSiparisDetaylariniGetir
        '
        Me.cmdParam_glb_bCariBaglantiliTumSiparisDetaylariniGetir.Location = New System.Drawing.Point(171, 344)
        Me.cmdParam_glb_bCariBaglantiliTumSiparisDetaylariniGetir.Name = "cmdParam_glb_bCariBaglantiliTumSiparisDetaylariniGetir"
        Me.cmdParam_glb_bCariBaglantiliTumSiparisDetaylariniGetir.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bCariBaglantiliTumSiparisDetaylariniGetir.TabIndex = 51
        Me.cmdParam_glb_bCariBaglantiliTumSiparisDetaylariniGetir.Text = "?"
        '
        'cmdParam_glb_bFisMiktardaBarkodKatsayisiniGetir
        '
        Me.cmdParam_glb_bFisMiktardaBarkodKatsayisiniGetir.Location = New System.Drawing.Point(170, 529)
        Me.cmdParam_glb_bFisMiktardaBarkodKatsayisiniGetir.Name = "cmdParam_glb_bFisMiktardaBarkodKatsayisiniGetir"
        Me.cmdParam_glb_bFisMiktardaBarkodKatsayisiniGetir.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bFisMiktardaBarkodKatsayisiniGetir.TabIndex = 105
        Me.cmdParam_glb_bFisMiktardaBarkodKatsayisiniGetir.Text = "?"
        '
        'Label78
        '
        Me.Label78.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label78.Location = New System.Drawing.Point(24, 525)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(152, 27)
        Me.Label78.Text = "024.Fiş mik. barkod katsayısını getir"
        '
        'btnParam_BarkodUzunlugunaGoreOtomatikSablonSecilsin
        '
        Me.btnParam_BarkodUzunlugunaGoreOtomatikSablonSecilsin.Location = New System.Drawing.Point(172, 1587)
        Me.btnParam_BarkodUzunlugunaGoreOtomatikSablonSecilsin.Name = "btnParam_BarkodUzunlugunaGoreOtomatikSablonSecilsin"
        Me.btnParam_BarkodUzunlugunaGoreOtomatikSablonSecilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_BarkodUzunlugunaGoreOtomatikSablonSecilsin.TabIndex = 839
        Me.btnParam_BarkodUzunlugunaGoreOtomatikSablonSecilsin.Text = "?"
        '
        'Label77
        '
        Me.Label77.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label77.Location = New System.Drawing.Point(23, 1584)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(160, 27)
        Me.Label77.Text = "061.Barkod uzunluguna göre otomatik şablon seçilsin"
        '
        'chkBarkodUzunlugunaGoreOtomatikSablonSecilsin
        '
        Me.chkBarkodUzunlugunaGoreOtomatikSablonSecilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkBarkodUzunlugunaGoreOtomatikSablonSecilsin.Location = New System.Drawing.Point(3, 1586)
        Me.chkBarkodUzunlugunaGoreOtomatikSablonSecilsin.Name = "chkBarkodUzunlugunaGoreOtomatikSablonSecilsin"
        Me.chkBarkodUzunlugunaGoreOtomatikSablonSecilsin.Size = New System.Drawing.Size(22, 16)
        Me.chkBarkodUzunlugunaGoreOtomatikSablonSecilsin.TabIndex = 840
        '
        'btnParam_EtiketiIPdenDogrudanYazdir
        '
        Me.btnParam_EtiketiIPdenDogrudanYazdir.Location = New System.Drawing.Point(172, 1539)
        Me.btnParam_EtiketiIPdenDogrudanYazdir.Name = "btnParam_EtiketiIPdenDogrudanYazdir"
        Me.btnParam_EtiketiIPdenDogrudanYazdir.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_EtiketiIPdenDogrudanYazdir.TabIndex = 799
        Me.btnParam_EtiketiIPdenDogrudanYazdir.Text = "?"
        '
        'Label74
        '
        Me.Label74.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label74.Location = New System.Drawing.Point(23, 1535)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(160, 26)
        Me.Label74.Text = "059.Etiketi IP'den dogrudan Yazdır"
        '
        'chkEtiketiIPdenDogrudanYazdir
        '
        Me.chkEtiketiIPdenDogrudanYazdir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkEtiketiIPdenDogrudanYazdir.Location = New System.Drawing.Point(3, 1538)
        Me.chkEtiketiIPdenDogrudanYazdir.Name = "chkEtiketiIPdenDogrudanYazdir"
        Me.chkEtiketiIPdenDogrudanYazdir.Size = New System.Drawing.Size(22, 16)
        Me.chkEtiketiIPdenDogrudanYazdir.TabIndex = 800
        '
        'btnParam_BarkoduDogrudanKaydet
        '
        Me.btnParam_BarkoduDogrudanKaydet.Location = New System.Drawing.Point(172, 1563)
        Me.btnParam_BarkoduDogrudanKaydet.Name = "btnParam_BarkoduDogrudanKaydet"
        Me.btnParam_BarkoduDogrudanKaydet.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_BarkoduDogrudanKaydet.TabIndex = 795
        Me.btnParam_BarkoduDogrudanKaydet.Text = "?"
        '
        'Label73
        '
        Me.Label73.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label73.Location = New System.Drawing.Point(23, 1563)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(160, 19)
        Me.Label73.Text = "060.Barkodu dogrudan kaydet"
        '
        'chkBarkoduDogrudanKaydet
        '
        Me.chkBarkoduDogrudanKaydet.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkBarkoduDogrudanKaydet.Location = New System.Drawing.Point(3, 1562)
        Me.chkBarkoduDogrudanKaydet.Name = "chkBarkoduDogrudanKaydet"
        Me.chkBarkoduDogrudanKaydet.Size = New System.Drawing.Size(22, 16)
        Me.chkBarkoduDogrudanKaydet.TabIndex = 796
        '
        'btnParam_YeniBarkodTanimlanabilsin
        '
        Me.btnParam_YeniBarkodTanimlanabilsin.Location = New System.Drawing.Point(172, 1514)
        Me.btnParam_YeniBarkodTanimlanabilsin.Name = "btnParam_YeniBarkodTanimlanabilsin"
        Me.btnParam_YeniBarkodTanimlanabilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_YeniBarkodTanimlanabilsin.TabIndex = 791
        Me.btnParam_YeniBarkodTanimlanabilsin.Text = "?"
        '
        'Label72
        '
        Me.Label72.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label72.Location = New System.Drawing.Point(23, 1514)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(160, 19)
        Me.Label72.Text = "058.Yeni barkod tanımlanabilsin"
        '
        'chkYeniBarkodTanimlanabilsin
        '
        Me.chkYeniBarkodTanimlanabilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkYeniBarkodTanimlanabilsin.Location = New System.Drawing.Point(3, 1513)
        Me.chkYeniBarkodTanimlanabilsin.Name = "chkYeniBarkodTanimlanabilsin"
        Me.chkYeniBarkodTanimlanabilsin.Size = New System.Drawing.Size(22, 16)
        Me.chkYeniBarkodTanimlanabilsin.TabIndex = 792
        '
        'Label71
        '
        Me.Label71.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label71.Location = New System.Drawing.Point(25, 1479)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(144, 29)
        Me.Label71.Text = "057.Fiş detayda tüm renk bedenler gelsin"
        '
        'chkFisDetaydaTumRenkBedenlerGelsin
        '
        Me.chkFisDetaydaTumRenkBedenlerGelsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFisDetaydaTumRenkBedenlerGelsin.Location = New System.Drawing.Point(3, 1479)
        Me.chkFisDetaydaTumRenkBedenlerGelsin.Name = "chkFisDetaydaTumRenkBedenlerGelsin"
        Me.chkFisDetaydaTumRenkBedenlerGelsin.Size = New System.Drawing.Size(22, 19)
        Me.chkFisDetaydaTumRenkBedenlerGelsin.TabIndex = 755
        '
        'btnParam_FisDetaydaTumRenkBedenlerGelsin
        '
        Me.btnParam_FisDetaydaTumRenkBedenlerGelsin.Location = New System.Drawing.Point(172, 1475)
        Me.btnParam_FisDetaydaTumRenkBedenlerGelsin.Name = "btnParam_FisDetaydaTumRenkBedenlerGelsin"
        Me.btnParam_FisDetaydaTumRenkBedenlerGelsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_FisDetaydaTumRenkBedenlerGelsin.TabIndex = 754
        Me.btnParam_FisDetaydaTumRenkBedenlerGelsin.Text = "?"
        '
        'txtDataAdapterKapasitesi
        '
        Me.txtDataAdapterKapasitesi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDataAdapterKapasitesi.Location = New System.Drawing.Point(139, 765)
        Me.txtDataAdapterKapasitesi.Name = "txtDataAdapterKapasitesi"
        Me.txtDataAdapterKapasitesi.Size = New System.Drawing.Size(54, 19)
        Me.txtDataAdapterKapasitesi.TabIndex = 192
        Me.txtDataAdapterKapasitesi.Text = "1000"
        '
        'cmdParam_glb_bCariFiltreyiTekstinBasinaUygula
        '
        Me.cmdParam_glb_bCariFiltreyiTekstinBasinaUygula.Location = New System.Drawing.Point(171, 365)
        Me.cmdParam_glb_bCariFiltreyiTekstinBasinaUygula.Name = "cmdParam_glb_bCariFiltreyiTekstinBasinaUygula"
        Me.cmdParam_glb_bCariFiltreyiTekstinBasinaUygula.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bCariFiltreyiTekstinBasinaUygula.TabIndex = 59
        Me.cmdParam_glb_bCariFiltreyiTekstinBasinaUygula.Text = "?"
        '
        'txtBarkodMikAyirac
        '
        Me.txtBarkodMikAyirac.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtBarkodMikAyirac.Location = New System.Drawing.Point(127, 3)
        Me.txtBarkodMikAyirac.Name = "txtBarkodMikAyirac"
        Me.txtBarkodMikAyirac.Size = New System.Drawing.Size(65, 19)
        Me.txtBarkodMikAyirac.TabIndex = 22
        '
        'Label70
        '
        Me.Label70.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label70.Location = New System.Drawing.Point(25, 1437)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(146, 41)
        Me.Label70.Text = "056.Siparişleri 1.tarihe,2.evrak numarasına göre büyükten küçüğe sırala"
        '
        'chkSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala
        '
        Me.chkSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala.Location = New System.Drawing.Point(3, 1450)
        Me.chkSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala.Name = "chkSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala"
        Me.chkSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala.Size = New System.Drawing.Size(22, 19)
        Me.chkSiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala.TabIndex = 719
        '
        'btnParam_SiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala
        '
        Me.btnParam_SiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala.Location = New System.Drawing.Point(172, 1436)
        Me.btnParam_SiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala.Name = "btnParam_SiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala"
        Me.btnParam_SiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala.Size = New System.Drawing.Size(21, 17)
        Me.btnParam_SiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala.TabIndex = 718
        Me.btnParam_SiparisleriTariheEvrakNumarasinaGoreBuyuktenKucugeSirala.Text = "?"
        '
        'Label69
        '
        Me.Label69.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label69.Location = New System.Drawing.Point(25, 1408)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(144, 29)
        Me.Label69.Text = "055.Siparişleri tarihe göre küçükten büyüge sırala"
        '
        'chkSiparisleriTariheGoreKucuktenBuyugeSirala
        '
        Me.chkSiparisleriTariheGoreKucuktenBuyugeSirala.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSiparisleriTariheGoreKucuktenBuyugeSirala.Location = New System.Drawing.Point(3, 1409)
        Me.chkSiparisleriTariheGoreKucuktenBuyugeSirala.Name = "chkSiparisleriTariheGoreKucuktenBuyugeSirala"
        Me.chkSiparisleriTariheGoreKucuktenBuyugeSirala.Size = New System.Drawing.Size(22, 21)
        Me.chkSiparisleriTariheGoreKucuktenBuyugeSirala.TabIndex = 684
        '
        'btnParam_SiparisleriTariheGoreKucuktenBuyugeSirala
        '
        Me.btnParam_SiparisleriTariheGoreKucuktenBuyugeSirala.Location = New System.Drawing.Point(172, 1407)
        Me.btnParam_SiparisleriTariheGoreKucuktenBuyugeSirala.Name = "btnParam_SiparisleriTariheGoreKucuktenBuyugeSirala"
        Me.btnParam_SiparisleriTariheGoreKucuktenBuyugeSirala.Size = New System.Drawing.Size(21, 17)
        Me.btnParam_SiparisleriTariheGoreKucuktenBuyugeSirala.TabIndex = 683
        Me.btnParam_SiparisleriTariheGoreKucuktenBuyugeSirala.Text = "?"
        '
        'Label68
        '
        Me.Label68.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label68.Location = New System.Drawing.Point(25, 1389)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(144, 17)
        Me.Label68.Text = "054.Kasa durumu sorulsun"
        '
        'chkKasaDurumuSorulsun
        '
        Me.chkKasaDurumuSorulsun.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkKasaDurumuSorulsun.Location = New System.Drawing.Point(3, 1389)
        Me.chkKasaDurumuSorulsun.Name = "chkKasaDurumuSorulsun"
        Me.chkKasaDurumuSorulsun.Size = New System.Drawing.Size(22, 19)
        Me.chkKasaDurumuSorulsun.TabIndex = 650
        '
        'btnParam_KasaDurumuSorulsun
        '
        Me.btnParam_KasaDurumuSorulsun.Location = New System.Drawing.Point(172, 1385)
        Me.btnParam_KasaDurumuSorulsun.Name = "btnParam_KasaDurumuSorulsun"
        Me.btnParam_KasaDurumuSorulsun.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_KasaDurumuSorulsun.TabIndex = 649
        Me.btnParam_KasaDurumuSorulsun.Text = "?"
        '
        'Label67
        '
        Me.Label67.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label67.Location = New System.Drawing.Point(25, 1354)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(144, 26)
        Me.Label67.Text = "053.Depodaki stoktan fazla çıkış yapılamasın"
        '
        'chkDepodakiStoktanFazlaCikisYapilamasin
        '
        Me.chkDepodakiStoktanFazlaCikisYapilamasin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkDepodakiStoktanFazlaCikisYapilamasin.Location = New System.Drawing.Point(3, 1359)
        Me.chkDepodakiStoktanFazlaCikisYapilamasin.Name = "chkDepodakiStoktanFazlaCikisYapilamasin"
        Me.chkDepodakiStoktanFazlaCikisYapilamasin.Size = New System.Drawing.Size(22, 19)
        Me.chkDepodakiStoktanFazlaCikisYapilamasin.TabIndex = 617
        '
        'btnParam_DepodakiStoktanFazlaCikisYapilamasin
        '
        Me.btnParam_DepodakiStoktanFazlaCikisYapilamasin.Location = New System.Drawing.Point(172, 1355)
        Me.btnParam_DepodakiStoktanFazlaCikisYapilamasin.Name = "btnParam_DepodakiStoktanFazlaCikisYapilamasin"
        Me.btnParam_DepodakiStoktanFazlaCikisYapilamasin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_DepodakiStoktanFazlaCikisYapilamasin.TabIndex = 616
        Me.btnParam_DepodakiStoktanFazlaCikisYapilamasin.Text = "?"
        '
        'Label63
        '
        Me.Label63.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label63.Location = New System.Drawing.Point(25, 1331)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(144, 15)
        Me.Label63.Text = "052.Hızlı birimli barkod grupla"
        '
        'chkHizliBirimliBarkodGrupla
        '
        Me.chkHizliBirimliBarkodGrupla.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkHizliBirimliBarkodGrupla.Location = New System.Drawing.Point(3, 1330)
        Me.chkHizliBirimliBarkodGrupla.Name = "chkHizliBirimliBarkodGrupla"
        Me.chkHizliBirimliBarkodGrupla.Size = New System.Drawing.Size(22, 19)
        Me.chkHizliBirimliBarkodGrupla.TabIndex = 585
        '
        'btnParam_HizliBirimliBarkodGrupla
        '
        Me.btnParam_HizliBirimliBarkodGrupla.Location = New System.Drawing.Point(172, 1332)
        Me.btnParam_HizliBirimliBarkodGrupla.Name = "btnParam_HizliBirimliBarkodGrupla"
        Me.btnParam_HizliBirimliBarkodGrupla.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_HizliBirimliBarkodGrupla.TabIndex = 584
        Me.btnParam_HizliBirimliBarkodGrupla.Text = "?"
        '
        'Label62
        '
        Me.Label62.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label62.Location = New System.Drawing.Point(25, 1301)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(144, 32)
        Me.Label62.Text = "051.Satır açıklamaya okutma sayısı elle girilsin"
        '
        'chkSatirAciklamayaOkutmaSayisiElleGirilsin
        '
        Me.chkSatirAciklamayaOkutmaSayisiElleGirilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSatirAciklamayaOkutmaSayisiElleGirilsin.Location = New System.Drawing.Point(3, 1306)
        Me.chkSatirAciklamayaOkutmaSayisiElleGirilsin.Name = "chkSatirAciklamayaOkutmaSayisiElleGirilsin"
        Me.chkSatirAciklamayaOkutmaSayisiElleGirilsin.Size = New System.Drawing.Size(22, 19)
        Me.chkSatirAciklamayaOkutmaSayisiElleGirilsin.TabIndex = 554
        '
        'btnParam_SatirAciklamayaOkutmaSayisiElleGirilsin
        '
        Me.btnParam_SatirAciklamayaOkutmaSayisiElleGirilsin.Location = New System.Drawing.Point(172, 1302)
        Me.btnParam_SatirAciklamayaOkutmaSayisiElleGirilsin.Name = "btnParam_SatirAciklamayaOkutmaSayisiElleGirilsin"
        Me.btnParam_SatirAciklamayaOkutmaSayisiElleGirilsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_SatirAciklamayaOkutmaSayisiElleGirilsin.TabIndex = 553
        Me.btnParam_SatirAciklamayaOkutmaSayisiElleGirilsin.Text = "?"
        '
        'btnParam_FaturadanFazlaGirilmesin
        '
        Me.btnParam_FaturadanFazlaGirilmesin.Location = New System.Drawing.Point(172, 1275)
        Me.btnParam_FaturadanFazlaGirilmesin.Name = "btnParam_FaturadanFazlaGirilmesin"
        Me.btnParam_FaturadanFazlaGirilmesin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_FaturadanFazlaGirilmesin.TabIndex = 522
        Me.btnParam_FaturadanFazlaGirilmesin.Text = "?"
        '
        'chkFaturadanFazlaGirilmesin
        '
        Me.chkFaturadanFazlaGirilmesin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFaturadanFazlaGirilmesin.Location = New System.Drawing.Point(3, 1275)
        Me.chkFaturadanFazlaGirilmesin.Name = "chkFaturadanFazlaGirilmesin"
        Me.chkFaturadanFazlaGirilmesin.Size = New System.Drawing.Size(168, 17)
        Me.chkFaturadanFazlaGirilmesin.TabIndex = 523
        Me.chkFaturadanFazlaGirilmesin.Text = "050.Faturadan fazla girilmesin"
        '
        'Label61
        '
        Me.Label61.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label61.Location = New System.Drawing.Point(25, 1235)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(146, 39)
        Me.Label61.Text = "049.Fiş keserken her zaman fiş genelindeki kdv oranını dikkate al"
        '
        'chkFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl
        '
        Me.chkFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl.Location = New System.Drawing.Point(3, 1240)
        Me.chkFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl.Name = "chkFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl"
        Me.chkFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl.Size = New System.Drawing.Size(22, 18)
        Me.chkFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl.TabIndex = 494
        '
        'btnParam_FisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl
        '
        Me.btnParam_FisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl.Location = New System.Drawing.Point(172, 1236)
        Me.btnParam_FisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl.Name = "btnParam_FisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl"
        Me.btnParam_FisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_FisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl.TabIndex = 493
        Me.btnParam_FisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl.Text = "?"
        '
        'Label60
        '
        Me.Label60.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label60.Location = New System.Drawing.Point(25, 1204)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(150, 30)
        Me.Label60.Text = "048.Değisen kartları indirirken başlıklar indirilmesin"
        '
        'chkDegisenKartlariIndirirkenBasliklarIndirilmesin
        '
        Me.chkDegisenKartlariIndirirkenBasliklarIndirilmesin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkDegisenKartlariIndirirkenBasliklarIndirilmesin.Location = New System.Drawing.Point(3, 1209)
        Me.chkDegisenKartlariIndirirkenBasliklarIndirilmesin.Name = "chkDegisenKartlariIndirirkenBasliklarIndirilmesin"
        Me.chkDegisenKartlariIndirirkenBasliklarIndirilmesin.Size = New System.Drawing.Size(22, 18)
        Me.chkDegisenKartlariIndirirkenBasliklarIndirilmesin.TabIndex = 465
        '
        'cboFisSatirAciklama3
        '
        Me.cboFisSatirAciklama3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboFisSatirAciklama3.Items.Add("STOK_ACIKLAMA1")
        Me.cboFisSatirAciklama3.Items.Add("STOK_ACIKLAMA2")
        Me.cboFisSatirAciklama3.Items.Add("STOK_ACIKLAMA3")
        Me.cboFisSatirAciklama3.Items.Add("STOK_ACIKLAMA4")
        Me.cboFisSatirAciklama3.Items.Add("STOK_ACIKLAMA5")
        Me.cboFisSatirAciklama3.Items.Add("OKUTMA_SAYISI")
        Me.cboFisSatirAciklama3.Items.Add("KOLI_ETIKET")
        Me.cboFisSatirAciklama3.Items.Add("BOS")
        Me.cboFisSatirAciklama3.Location = New System.Drawing.Point(123, 926)
        Me.cboFisSatirAciklama3.Name = "cboFisSatirAciklama3"
        Me.cboFisSatirAciklama3.Size = New System.Drawing.Size(71, 19)
        Me.cboFisSatirAciklama3.TabIndex = 436
    End Sub
End Class
