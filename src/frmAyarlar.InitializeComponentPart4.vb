Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

#Region " Designer / InitializeComponent "
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        '
        'Label55
        '
        Me.Label55.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label55.Location = New System.Drawing.Point(2, 927)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(115, 18)
        Me.Label55.Text = "037.Fiş satır açıklama3"
        '
        'cboFisSatirAciklama2
        '
        Me.cboFisSatirAciklama2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboFisSatirAciklama2.Items.Add("STOK_ACIKLAMA1")
        Me.cboFisSatirAciklama2.Items.Add("STOK_ACIKLAMA2")
        Me.cboFisSatirAciklama2.Items.Add("STOK_ACIKLAMA3")
        Me.cboFisSatirAciklama2.Items.Add("STOK_ACIKLAMA4")
        Me.cboFisSatirAciklama2.Items.Add("STOK_ACIKLAMA5")
        Me.cboFisSatirAciklama2.Items.Add("OKUTMA_SAYISI")
        Me.cboFisSatirAciklama2.Items.Add("KOLI_ETIKET")
        Me.cboFisSatirAciklama2.Items.Add("BOS")
        Me.cboFisSatirAciklama2.Location = New System.Drawing.Point(123, 903)
        Me.cboFisSatirAciklama2.Name = "cboFisSatirAciklama2"
        Me.cboFisSatirAciklama2.Size = New System.Drawing.Size(71, 19)
        Me.cboFisSatirAciklama2.TabIndex = 433
        '
        'Label54
        '
        Me.Label54.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label54.Location = New System.Drawing.Point(2, 904)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(115, 18)
        Me.Label54.Text = "036.Fiş satır açıklama2"
        '
        'Label53
        '
        Me.Label53.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label53.Location = New System.Drawing.Point(26, 1141)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(148, 30)
        Me.Label53.Text = "046.Siparişten sevk yapılırken evrak no 2 değişmesin"
        '
        'chkSiparistenSevkYapilirkenEvrakNo2Degismesin
        '
        Me.chkSiparistenSevkYapilirkenEvrakNo2Degismesin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSiparistenSevkYapilirkenEvrakNo2Degismesin.Location = New System.Drawing.Point(3, 1146)
        Me.chkSiparistenSevkYapilirkenEvrakNo2Degismesin.Name = "chkSiparistenSevkYapilirkenEvrakNo2Degismesin"
        Me.chkSiparistenSevkYapilirkenEvrakNo2Degismesin.Size = New System.Drawing.Size(22, 18)
        Me.chkSiparistenSevkYapilirkenEvrakNo2Degismesin.TabIndex = 408
        '
        'Label52
        '
        Me.Label52.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label52.Location = New System.Drawing.Point(26, 1173)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(148, 30)
        Me.Label52.Text = "047.Siparişten sevk yapılırken evrak no 3 değişmesin"
        '
        'chkSiparistenSevkYapilirkenEvrakNo3Degismesin
        '
        Me.chkSiparistenSevkYapilirkenEvrakNo3Degismesin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSiparistenSevkYapilirkenEvrakNo3Degismesin.Location = New System.Drawing.Point(3, 1178)
        Me.chkSiparistenSevkYapilirkenEvrakNo3Degismesin.Name = "chkSiparistenSevkYapilirkenEvrakNo3Degismesin"
        Me.chkSiparistenSevkYapilirkenEvrakNo3Degismesin.Size = New System.Drawing.Size(22, 18)
        Me.chkSiparistenSevkYapilirkenEvrakNo3Degismesin.TabIndex = 383
        '
        'btnParam_glb_bFisKayitOldugundaKapatma
        '
        Me.btnParam_glb_bFisKayitOldugundaKapatma.Location = New System.Drawing.Point(172, 1119)
        Me.btnParam_glb_bFisKayitOldugundaKapatma.Name = "btnParam_glb_bFisKayitOldugundaKapatma"
        Me.btnParam_glb_bFisKayitOldugundaKapatma.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_glb_bFisKayitOldugundaKapatma.TabIndex = 379
        Me.btnParam_glb_bFisKayitOldugundaKapatma.Text = "?"
        '
        'chkFisKayitOldugundaKapatma
        '
        Me.chkFisKayitOldugundaKapatma.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFisKayitOldugundaKapatma.Location = New System.Drawing.Point(3, 1118)
        Me.chkFisKayitOldugundaKapatma.Name = "chkFisKayitOldugundaKapatma"
        Me.chkFisKayitOldugundaKapatma.Size = New System.Drawing.Size(175, 18)
        Me.chkFisKayitOldugundaKapatma.TabIndex = 380
        Me.chkFisKayitOldugundaKapatma.Text = "045.Fiş kayıt olduğunda kapatma"
        '
        'cboFisGenelAciklama2
        '
        Me.cboFisGenelAciklama2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboFisGenelAciklama2.Items.Add("SAAT")
        Me.cboFisGenelAciklama2.Items.Add("KOLI_SAYISI")
        Me.cboFisGenelAciklama2.Items.Add("SABIT_DEGER")
        Me.cboFisGenelAciklama2.Items.Add("BOS")
        Me.cboFisGenelAciklama2.Location = New System.Drawing.Point(122, 970)
        Me.cboFisGenelAciklama2.Name = "cboFisGenelAciklama2"
        Me.cboFisGenelAciklama2.Size = New System.Drawing.Size(73, 19)
        Me.cboFisGenelAciklama2.TabIndex = 377
        '
        'Label51
        '
        Me.Label51.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label51.Location = New System.Drawing.Point(3, 971)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(122, 18)
        Me.Label51.Text = "039.Fiş genel açıklama2"
        '
        'cboFisGenelAciklama1
        '
        Me.cboFisGenelAciklama1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboFisGenelAciklama1.Items.Add("SAAT")
        Me.cboFisGenelAciklama1.Items.Add("KOLI_SAYISI")
        Me.cboFisGenelAciklama1.Items.Add("SABIT_DEGER")
        Me.cboFisGenelAciklama1.Items.Add("BOS")
        Me.cboFisGenelAciklama1.Location = New System.Drawing.Point(122, 948)
        Me.cboFisGenelAciklama1.Name = "cboFisGenelAciklama1"
        Me.cboFisGenelAciklama1.Size = New System.Drawing.Size(73, 19)
        Me.cboFisGenelAciklama1.TabIndex = 374
        '
        'Label50
        '
        Me.Label50.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label50.Location = New System.Drawing.Point(3, 949)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(122, 18)
        Me.Label50.Text = "038.Fiş genel açıklama1"
        '
        'cboFisGenelAciklama3
        '
        Me.cboFisGenelAciklama3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboFisGenelAciklama3.Items.Add("SAAT")
        Me.cboFisGenelAciklama3.Items.Add("KOLI_SAYISI")
        Me.cboFisGenelAciklama3.Items.Add("SABIT_DEGER")
        Me.cboFisGenelAciklama3.Items.Add("BOS")
        Me.cboFisGenelAciklama3.Location = New System.Drawing.Point(122, 990)
        Me.cboFisGenelAciklama3.Name = "cboFisGenelAciklama3"
        Me.cboFisGenelAciklama3.Size = New System.Drawing.Size(73, 19)
        Me.cboFisGenelAciklama3.TabIndex = 352
        '
        'Label48
        '
        Me.Label48.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label48.Location = New System.Drawing.Point(3, 991)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(122, 18)
        Me.Label48.Text = "040.Fiş genel açıklama3"
        '
        'btnParam_glb_bKoliEtiketiKullan
        '
        Me.btnParam_glb_bKoliEtiketiKullan.Location = New System.Drawing.Point(172, 1098)
        Me.btnParam_glb_bKoliEtiketiKullan.Name = "btnParam_glb_bKoliEtiketiKullan"
        Me.btnParam_glb_bKoliEtiketiKullan.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_glb_bKoliEtiketiKullan.TabIndex = 330
        Me.btnParam_glb_bKoliEtiketiKullan.Text = "?"
        '
        'chkKoliEtiketiKullan
        '
        Me.chkKoliEtiketiKullan.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkKoliEtiketiKullan.Location = New System.Drawing.Point(3, 1097)
        Me.chkKoliEtiketiKullan.Name = "chkKoliEtiketiKullan"
        Me.chkKoliEtiketiKullan.Size = New System.Drawing.Size(168, 18)
        Me.chkKoliEtiketiKullan.TabIndex = 331
        Me.chkKoliEtiketiKullan.Text = "044.Koli etiketi kullan"
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label46.Location = New System.Drawing.Point(25, 1067)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(149, 30)
        Me.Label46.Text = "043.Siparişten sevk seçimi sevk adresine göre yapılsın"
        '
        'chkSiparistenSevkSecimiSevkAdresineGoreYapilsin
        '
        Me.chkSiparistenSevkSecimiSevkAdresineGoreYapilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSiparistenSevkSecimiSevkAdresineGoreYapilsin.Location = New System.Drawing.Point(3, 1072)
        Me.chkSiparistenSevkSecimiSevkAdresineGoreYapilsin.Name = "chkSiparistenSevkSecimiSevkAdresineGoreYapilsin"
        Me.chkSiparistenSevkSecimiSevkAdresineGoreYapilsin.Size = New System.Drawing.Size(22, 18)
        Me.chkSiparistenSevkSecimiSevkAdresineGoreYapilsin.TabIndex = 311
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label45.Location = New System.Drawing.Point(25, 1038)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(144, 30)
        Me.Label45.Text = "042.Siparişten sevk eksik veya fazla ise uyar"
        '
        'chkSiparistenSevkEksikVeyaFazlaIseUyar
        '
        Me.chkSiparistenSevkEksikVeyaFazlaIseUyar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSiparistenSevkEksikVeyaFazlaIseUyar.Location = New System.Drawing.Point(3, 1043)
        Me.chkSiparistenSevkEksikVeyaFazlaIseUyar.Name = "chkSiparistenSevkEksikVeyaFazlaIseUyar"
        Me.chkSiparistenSevkEksikVeyaFazlaIseUyar.Size = New System.Drawing.Size(22, 18)
        Me.chkSiparistenSevkEksikVeyaFazlaIseUyar.TabIndex = 291
        '
        'btnParam_glb_bSiparistenSevkEksikVeyaFazlaIseUyar
        '
        Me.btnParam_glb_bSiparistenSevkEksikVeyaFazlaIseUyar.Location = New System.Drawing.Point(172, 1039)
        Me.btnParam_glb_bSiparistenSevkEksikVeyaFazlaIseUyar.Name = "btnParam_glb_bSiparistenSevkEksikVeyaFazlaIseUyar"
        Me.btnParam_glb_bSiparistenSevkEksikVeyaFazlaIseUyar.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_glb_bSiparistenSevkEksikVeyaFazlaIseUyar.TabIndex = 290
        Me.btnParam_glb_bSiparistenSevkEksikVeyaFazlaIseUyar.Text = "?"
        '
        'txtKDVORAN
        '
        Me.txtKDVORAN.AcceptsReturn = True
        Me.txtKDVORAN.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtKDVORAN.Location = New System.Drawing.Point(96, 1014)
        Me.txtKDVORAN.Name = "txtKDVORAN"
        Me.txtKDVORAN.Size = New System.Drawing.Size(96, 19)
        Me.txtKDVORAN.TabIndex = 271
        Me.txtKDVORAN.Text = "0"
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label44.Location = New System.Drawing.Point(3, 1018)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(68, 16)
        Me.Label44.Text = "041.KDV oran"
        '
        'cboFisSatirAciklama1
        '
        Me.cboFisSatirAciklama1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cboFisSatirAciklama1.Items.Add("STOK_ACIKLAMA1")
        Me.cboFisSatirAciklama1.Items.Add("STOK_ACIKLAMA2")
        Me.cboFisSatirAciklama1.Items.Add("STOK_ACIKLAMA3")
        Me.cboFisSatirAciklama1.Items.Add("STOK_ACIKLAMA4")
        Me.cboFisSatirAciklama1.Items.Add("STOK_ACIKLAMA5")
        Me.cboFisSatirAciklama1.Items.Add("OKUTMA_SAYISI")
        Me.cboFisSatirAciklama1.Items.Add("KOLI_ETIKET")
        Me.cboFisSatirAciklama1.Items.Add("BOS")
        Me.cboFisSatirAciklama1.Location = New System.Drawing.Point(123, 880)
        Me.cboFisSatirAciklama1.Name = "cboFisSatirAciklama1"
        Me.cboFisSatirAciklama1.Size = New System.Drawing.Size(71, 19)
        Me.cboFisSatirAciklama1.TabIndex = 253
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label43.Location = New System.Drawing.Point(2, 881)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(115, 18)
        Me.Label43.Text = "035.Fiş satır açıklama1"
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label42.Location = New System.Drawing.Point(25, 851)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(144, 30)
        Me.Label42.Text = "034.Siparisleri stok koduna göre sırala"
        '
        'chkSiparisleriStokKodunaGoreSirala
        '
        Me.chkSiparisleriStokKodunaGoreSirala.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSiparisleriStokKodunaGoreSirala.Location = New System.Drawing.Point(1, 854)
        Me.chkSiparisleriStokKodunaGoreSirala.Name = "chkSiparisleriStokKodunaGoreSirala"
        Me.chkSiparisleriStokKodunaGoreSirala.Size = New System.Drawing.Size(22, 16)
        Me.chkSiparisleriStokKodunaGoreSirala.TabIndex = 237
        '
        'btnParam_glb_bSiparisleriStokKodunaGoreSirala
        '
        Me.btnParam_glb_bSiparisleriStokKodunaGoreSirala.Location = New System.Drawing.Point(172, 850)
        Me.btnParam_glb_bSiparisleriStokKodunaGoreSirala.Name = "btnParam_glb_bSiparisleriStokKodunaGoreSirala"
        Me.btnParam_glb_bSiparisleriStokKodunaGoreSirala.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_glb_bSiparisleriStokKodunaGoreSirala.TabIndex = 236
        Me.btnParam_glb_bSiparisleriStokKodunaGoreSirala.Text = "?"
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label41.Location = New System.Drawing.Point(25, 824)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(144, 30)
        Me.Label41.Text = "033.Fiş detay A dan Z ye listelensin"
        '
        'chkFisDetayAdanZyeListelensin
        '
        Me.chkFisDetayAdanZyeListelensin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFisDetayAdanZyeListelensin.Location = New System.Drawing.Point(1, 827)
        Me.chkFisDetayAdanZyeListelensin.Name = "chkFisDetayAdanZyeListelensin"
        Me.chkFisDetayAdanZyeListelensin.Size = New System.Drawing.Size(22, 16)
        Me.chkFisDetayAdanZyeListelensin.TabIndex = 221
        '
        'btnParam_glb_bFisDetayAdanZyeListelensin
        '
        Me.btnParam_glb_bFisDetayAdanZyeListelensin.Location = New System.Drawing.Point(172, 823)
        Me.btnParam_glb_bFisDetayAdanZyeListelensin.Name = "btnParam_glb_bFisDetayAdanZyeListelensin"
        Me.btnParam_glb_bFisDetayAdanZyeListelensin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_glb_bFisDetayAdanZyeListelensin.TabIndex = 220
        Me.btnParam_glb_bFisDetayAdanZyeListelensin.Text = "?"
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label40.Location = New System.Drawing.Point(25, 789)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(144, 35)
        Me.Label40.Text = "032.Siparişten sevk tam değil ise uyar"
        '
        'chkSiparistenSevkTamDegilIseUyar
        '
        Me.chkSiparistenSevkTamDegilIseUyar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSiparistenSevkTamDegilIseUyar.Location = New System.Drawing.Point(1, 792)
        Me.chkSiparistenSevkTamDegilIseUyar.Name = "chkSiparistenSevkTamDegilIseUyar"
        Me.chkSiparistenSevkTamDegilIseUyar.Size = New System.Drawing.Size(22, 16)
        Me.chkSiparistenSevkTamDegilIseUyar.TabIndex = 206
        '
        'btnParam_glb_bSiparistenSevkTamDegilIseUyar
        '
        Me.btnParam_glb_bSiparistenSevkTamDegilIseUyar.Location = New System.Drawing.Point(172, 788)
        Me.btnParam_glb_bSiparistenSevkTamDegilIseUyar.Name = "btnParam_glb_bSiparistenSevkTamDegilIseUyar"
        Me.btnParam_glb_bSiparistenSevkTamDegilIseUyar.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_glb_bSiparistenSevkTamDegilIseUyar.TabIndex = 205
        Me.btnParam_glb_bSiparistenSevkTamDegilIseUyar.Text = "?"
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label39.Location = New System.Drawing.Point(1, 766)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(142, 20)
        Me.Label39.Text = "031.Data adapter kapasitesi"
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label38.Location = New System.Drawing.Point(25, 728)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(144, 35)
        Me.Label38.Text = "030.Sadece seçili depo siparişlerini getir"
        '
        'chkSadeceSeciliDepoSiparisleriGelsin
        '
        Me.chkSadeceSeciliDepoSiparisleriGelsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSadeceSeciliDepoSiparisleriGelsin.Location = New System.Drawing.Point(1, 731)
        Me.chkSadeceSeciliDepoSiparisleriGelsin.Name = "chkSadeceSeciliDepoSiparisleriGelsin"
        Me.chkSadeceSeciliDepoSiparisleriGelsin.Size = New System.Drawing.Size(22, 16)
        Me.chkSadeceSeciliDepoSiparisleriGelsin.TabIndex = 180
        '
        'btnParam_glb_bSadeceSeciliDepoSiparisleriGelsin
        '
        Me.btnParam_glb_bSadeceSeciliDepoSiparisleriGelsin.Location = New System.Drawing.Point(172, 727)
        Me.btnParam_glb_bSadeceSeciliDepoSiparisleriGelsin.Name = "btnParam_glb_bSadeceSeciliDepoSiparisleriGelsin"
        Me.btnParam_glb_bSadeceSeciliDepoSiparisleriGelsin.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_glb_bSadeceSeciliDepoSiparisleriGelsin.TabIndex = 179
        Me.btnParam_glb_bSadeceSeciliDepoSiparisleriGelsin.Text = "?"
        '
        'btnParam_glb_bKullanilmayanCarileriGoster
        '
        Me.btnParam_glb_bKullanilmayanCarileriGoster.Location = New System.Drawing.Point(172, 704)
        Me.btnParam_glb_bKullanilmayanCarileriGoster.Name = "btnParam_glb_bKullanilmayanCarileriGoster"
        Me.btnParam_glb_bKullanilmayanCarileriGoster.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_glb_bKullanilmayanCarileriGoster.TabIndex = 166
        Me.btnParam_glb_bKullanilmayanCarileriGoster.Text = "?"
        '
        'chkKullanilmayanCarileriGoster
        '
        Me.chkKullanilmayanCarileriGoster.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkKullanilmayanCarileriGoster.Location = New System.Drawing.Point(1, 703)
        Me.chkKullanilmayanCarileriGoster.Name = "chkKullanilmayanCarileriGoster"
        Me.chkKullanilmayanCarileriGoster.Size = New System.Drawing.Size(168, 16)
        Me.chkKullanilmayanCarileriGoster.TabIndex = 167
        Me.chkKullanilmayanCarileriGoster.Text = "029.Kullanılmayan carileri göster"
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label37.Location = New System.Drawing.Point(25, 671)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(144, 35)
        Me.Label37.Text = "028.Sevk adresi seçilmeden kayıt edilirse uyar"
        '
        'chkSevkAdresiSecilmedenKayitEdilirseUyar
        '
        Me.chkSevkAdresiSecilmedenKayitEdilirseUyar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSevkAdresiSecilmedenKayitEdilirseUyar.Location = New System.Drawing.Point(1, 675)
        Me.chkSevkAdresiSecilmedenKayitEdilirseUyar.Name = "chkSevkAdresiSecilmedenKayitEdilirseUyar"
        Me.chkSevkAdresiSecilmedenKayitEdilirseUyar.Size = New System.Drawing.Size(22, 16)
        Me.chkSevkAdresiSecilmedenKayitEdilirseUyar.TabIndex = 156
        '
        'btnParam_glb_bSevkAdresiSecilmedenKayitEdilirseUyar
        '
        Me.btnParam_glb_bSevkAdresiSecilmedenKayitEdilirseUyar.Location = New System.Drawing.Point(172, 671)
        Me.btnParam_glb_bSevkAdresiSecilmedenKayitEdilirseUyar.Name = "btnParam_glb_bSevkAdresiSecilmedenKayitEdilirseUyar"
        Me.btnParam_glb_bSevkAdresiSecilmedenKayitEdilirseUyar.Size = New System.Drawing.Size(21, 18)
        Me.btnParam_glb_bSevkAdresiSecilmedenKayitEdilirseUyar.TabIndex = 154
        Me.btnParam_glb_bSevkAdresiSecilmedenKayitEdilirseUyar.Text = "?"
        '
        'cmdParam_glb_bFisYazdirilmasin
        '
        Me.cmdParam_glb_bFisYazdirilmasin.Location = New System.Drawing.Point(171, 642)
        Me.cmdParam_glb_bFisYazdirilmasin.Name = "cmdParam_glb_bFisYazdirilmasin"
        Me.cmdParam_glb_bFisYazdirilmasin.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bFisYazdirilmasin.TabIndex = 143
        Me.cmdParam_glb_bFisYazdirilmasin.Text = "?"
        '
        'chkFisYazdirilmasin
        '
        Me.chkFisYazdirilmasin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFisYazdirilmasin.Location = New System.Drawing.Point(1, 643)
        Me.chkFisYazdirilmasin.Name = "chkFisYazdirilmasin"
        Me.chkFisYazdirilmasin.Size = New System.Drawing.Size(168, 16)
        Me.chkFisYazdirilmasin.TabIndex = 144
        Me.chkFisYazdirilmasin.Text = "027.Fiş yazdırılmasın"
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label34.Location = New System.Drawing.Point(23, 600)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(149, 41)
        Me.Label34.Text = "026.Sipariş kapatma fişinde sevk adresi ilk ürün seçiminde seçilsin"
        '
        'chkSiparisKapatmaFisindeSevkAdresiSecilsin
        '
        Me.chkSiparisKapatmaFisindeSevkAdresiSecilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSiparisKapatmaFisindeSevkAdresiSecilsin.Location = New System.Drawing.Point(1, 603)
        Me.chkSiparisKapatmaFisindeSevkAdresiSecilsin.Name = "chkSiparisKapatmaFisindeSevkAdresiSecilsin"
        Me.chkSiparisKapatmaFisindeSevkAdresiSecilsin.Size = New System.Drawing.Size(22, 16)
        Me.chkSiparisKapatmaFisindeSevkAdresiSecilsin.TabIndex = 134
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(23, 553)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(143, 39)
        Me.Label12.Text = "025.Sipariş kapatma fişinde sevk adresini açma fişinden getir"
        '
        'cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir
        '
        Me.cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir.Location = New System.Drawing.Point(170, 556)
        Me.cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir.Name = "cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir"
        Me.cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir.TabIndex = 123
        Me.cmdParam_glb_bSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir.Text = "?"
        '
        'chkSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir
        '
        Me.chkSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir.Location = New System.Drawing.Point(1, 556)
        Me.chkSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir.Name = "chkSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir"
        Me.chkSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir.Size = New System.Drawing.Size(22, 16)
        Me.chkSiparisKapatmaFisindeSevkAdresiniAcmaFisindenGetir.TabIndex = 124
        '
        'chkFisMiktardaBarkodKatsayisiniGetir
        '
        Me.chkFisMiktardaBarkodKatsayisiniGetir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFisMiktardaBarkodKatsayisiniGetir.Location = New System.Drawing.Point(1, 525)
        Me.chkFisMiktardaBarkodKatsayisiniGetir.Name = "chkFisMiktardaBarkodKatsayisiniGetir"
        Me.chkFisMiktardaBarkodKatsayisiniGetir.Size = New System.Drawing.Size(30, 16)
        Me.chkFisMiktardaBarkodKatsayisiniGetir.TabIndex = 106
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(2, 505)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 15)
        Me.Label5.Text = "023.Seviye No"
        '
        'txtSEVNO
        '
        Me.txtSEVNO.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSEVNO.Location = New System.Drawing.Point(117, 503)
        Me.txtSEVNO.Name = "txtSEVNO"
        Me.txtSEVNO.Size = New System.Drawing.Size(76, 19)
        Me.txtSEVNO.TabIndex = 98
        Me.txtSEVNO.Text = "999"
        '
        'cmdParam_glb_bSIPFISKESINFLAG_SONDURUMGETIR
        '
        Me.cmdParam_glb_bSIPFISKESINFLAG_SONDURUMGETIR.Location = New System.Drawing.Point(171, 482)
        Me.cmdParam_glb_bSIPFISKESINFLAG_SONDURUMGETIR.Name = "cmdParam_glb_bSIPFISKESINFLAG_SONDURUMGETIR"
        Me.cmdParam_glb_bSIPFISKESINFLAG_SONDURUMGETIR.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bSIPFISKESINFLAG_SONDURUMGETIR.TabIndex = 96
        Me.cmdParam_glb_bSIPFISKESINFLAG_SONDURUMGETIR.Text = "?"
        '
        'chkSIPFISKESINFLAG_SONDURUMGETIR
        '
        Me.chkSIPFISKESINFLAG_SONDURUMGETIR.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSIPFISKESINFLAG_SONDURUMGETIR.Location = New System.Drawing.Point(1, 482)
        Me.chkSIPFISKESINFLAG_SONDURUMGETIR.Name = "chkSIPFISKESINFLAG_SONDURUMGETIR"
        Me.chkSIPFISKESINFLAG_SONDURUMGETIR.Size = New System.Drawing.Size(168, 16)
        Me.chkSIPFISKESINFLAG_SONDURUMGETIR.TabIndex = 97
        Me.chkSIPFISKESINFLAG_SONDURUMGETIR.Text = "022.Kesin sipariş  son durum"
        '
        'cmdParam_glb_bSIPFISKARSILAFLAG_SONDURUMGETIR
        '
        Me.cmdParam_glb_bSIPFISKARSILAFLAG_SONDURUMGETIR.Location = New System.Drawing.Point(171, 455)
        Me.cmdParam_glb_bSIPFISKARSILAFLAG_SONDURUMGETIR.Name = "cmdParam_glb_bSIPFISKARSILAFLAG_SONDURUMGETIR"
        Me.cmdParam_glb_bSIPFISKARSILAFLAG_SONDURUMGETIR.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bSIPFISKARSILAFLAG_SONDURUMGETIR.TabIndex = 94
        Me.cmdParam_glb_bSIPFISKARSILAFLAG_SONDURUMGETIR.Text = "?"
        '
        'chkSIPFISKARSILAFLAG_SONDURUMGETIR
        '
        Me.chkSIPFISKARSILAFLAG_SONDURUMGETIR.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSIPFISKARSILAFLAG_SONDURUMGETIR.Location = New System.Drawing.Point(1, 455)
        Me.chkSIPFISKARSILAFLAG_SONDURUMGETIR.Name = "chkSIPFISKARSILAFLAG_SONDURUMGETIR"
        Me.chkSIPFISKARSILAFLAG_SONDURUMGETIR.Size = New System.Drawing.Size(169, 16)
        Me.chkSIPFISKARSILAFLAG_SONDURUMGETIR.TabIndex = 95
        '
        'cmdParam_glb_bSIPFISREZERVFLAG_SONDURUMGETIR
        '
        Me.cmdParam_glb_bSIPFISREZERVFLAG_SONDURUMGETIR.Location = New System.Drawing.Point(171, 433)
        Me.cmdParam_glb_bSIPFISREZERVFLAG_SONDURUMGETIR.Name = "cmdParam_glb_bSIPFISREZERVFLAG_SONDURUMGETIR"
        Me.cmdParam_glb_bSIPFISREZERVFLAG_SONDURUMGETIR.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bSIPFISREZERVFLAG_SONDURUMGETIR.TabIndex = 92
        Me.cmdParam_glb_bSIPFISREZERVFLAG_SONDURUMGETIR.Text = "?"
        '
        'chkSIPFISREZERVFLAG_SONDURUMGETIR
        '
        Me.chkSIPFISREZERVFLAG_SONDURUMGETIR.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSIPFISREZERVFLAG_SONDURUMGETIR.Location = New System.Drawing.Point(1, 433)
        Me.chkSIPFISREZERVFLAG_SONDURUMGETIR.Name = "chkSIPFISREZERVFLAG_SONDURUMGETIR"
        Me.chkSIPFISREZERVFLAG_SONDURUMGETIR.Size = New System.Drawing.Size(180, 16)
        Me.chkSIPFISREZERVFLAG_SONDURUMGETIR.TabIndex = 93
        Me.chkSIPFISREZERVFLAG_SONDURUMGETIR.Text = "020.Rezerve ayırma son durum"
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label32.Location = New System.Drawing.Point(23, 404)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(149, 27)
        Me.Label32.Text = "019.Stokları listeye aktarımda detay ekranı gelmesin"
        '
        'chkStoklariListeyeAktarimdaDetayEkraniGelmesin
        '
        Me.chkStoklariListeyeAktarimdaDetayEkraniGelmesin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkStoklariListeyeAktarimdaDetayEkraniGelmesin.Location = New System.Drawing.Point(1, 410)
        Me.chkStoklariListeyeAktarimdaDetayEkraniGelmesin.Name = "chkStoklariListeyeAktarimdaDetayEkraniGelmesin"
        Me.chkStoklariListeyeAktarimdaDetayEkraniGelmesin.Size = New System.Drawing.Size(23, 18)
        Me.chkStoklariListeyeAktarimdaDetayEkraniGelmesin.TabIndex = 86
        '
        'cmdParam_glb_bFisYazdirirkenUyarma
        '
        Me.cmdParam_glb_bFisYazdirirkenUyarma.Location = New System.Drawing.Point(171, 386)
        Me.cmdParam_glb_bFisYazdirirkenUyarma.Name = "cmdParam_glb_bFisYazdirirkenUyarma"
        Me.cmdParam_glb_bFisYazdirirkenUyarma.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bFisYazdirirkenUyarma.TabIndex = 67
        Me.cmdParam_glb_bFisYazdirirkenUyarma.Text = "?"
        '
        'chkFisYazdirirkenUyarma
        '
        Me.chkFisYazdirirkenUyarma.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFisYazdirirkenUyarma.Location = New System.Drawing.Point(1, 385)
        Me.chkFisYazdirirkenUyarma.Name = "chkFisYazdirirkenUyarma"
        Me.chkFisYazdirirkenUyarma.Size = New System.Drawing.Size(168, 16)
        Me.chkFisYazdirirkenUyarma.TabIndex = 68
        Me.chkFisYazdirirkenUyarma.Text = "018.Fiş yazdırırken uyarma"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label31.Location = New System.Drawing.Point(23, 367)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(150, 15)
        Me.Label31.Text = "017.Cari filtreyi tekstin başına uygula"
        '
        'chkCariFiltreyiTekstinBasinaUygula
        '
        Me.chkCariFiltreyiTekstinBasinaUygula.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkCariFiltreyiTekstinBasinaUygula.Location = New System.Drawing.Point(1, 364)
        Me.chkCariFiltreyiTekstinBasinaUygula.Name = "chkCariFiltreyiTekstinBasinaUygula"
        Me.chkCariFiltreyiTekstinBasinaUygula.Size = New System.Drawing.Size(23, 18)
        Me.chkCariFiltreyiTekstinBasinaUygula.TabIndex = 60
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label30.Location = New System.Drawing.Point(23, 338)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(149, 27)
        Me.Label30.Text = "016.Cari baglantılı tüm Sipariş detaylarını getir"
        '
        'chkCariBaglantiliTumSiparisDetaylariniGetir
        '
        Me.chkCariBaglantiliTumSiparisDetaylariniGetir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkCariBaglantiliTumSiparisDetaylariniGetir.Location = New System.Drawing.Point(1, 338)
        Me.chkCariBaglantiliTumSiparisDetaylariniGetir.Name = "chkCariBaglantiliTumSiparisDetaylariniGetir"
        Me.chkCariBaglantiliTumSiparisDetaylariniGetir.Size = New System.Drawing.Size(23, 18)
        Me.chkCariBaglantiliTumSiparisDetaylariniGetir.TabIndex = 52
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label28.Location = New System.Drawing.Point(22, 309)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(147, 33)
        Me.Label28.Text = "015.Güncelleme yaparken cari hareket indir"
        '
        'cmdParam_glb_bGuncellemeYaparkenCariHareketIndir
        '
        Me.cmdParam_glb_bGuncellemeYaparkenCariHareketIndir.Location = New System.Drawing.Point(171, 309)
        Me.cmdParam_glb_bGuncellemeYaparkenCariHareketIndir.Name = "cmdParam_glb_bGuncellemeYaparkenCariHareketIndir"
        Me.cmdParam_glb_bGuncellemeYaparkenCariHareketIndir.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bGuncellemeYaparkenCariHareketIndir.TabIndex = 44
        Me.cmdParam_glb_bGuncellemeYaparkenCariHareketIndir.Text = "?"
        '
        'chkGuncellemeYaparkenCariHareketIndir
        '
        Me.chkGuncellemeYaparkenCariHareketIndir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkGuncellemeYaparkenCariHareketIndir.Location = New System.Drawing.Point(1, 309)
        Me.chkGuncellemeYaparkenCariHareketIndir.Name = "chkGuncellemeYaparkenCariHareketIndir"
        Me.chkGuncellemeYaparkenCariHareketIndir.Size = New System.Drawing.Size(23, 18)
        Me.chkGuncellemeYaparkenCariHareketIndir.TabIndex = 45
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label27.Location = New System.Drawing.Point(22, 281)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(145, 33)
        Me.Label27.Text = "014.Barkod (stok) bulunursa dogrudan listeye ekle"
        '
        'cmdParam_glb_bBarkodBulunursaDogrudanListeyeEkle
        '
        Me.cmdParam_glb_bBarkodBulunursaDogrudanListeyeEkle.Location = New System.Drawing.Point(171, 281)
        Me.cmdParam_glb_bBarkodBulunursaDogrudanListeyeEkle.Name = "cmdParam_glb_bBarkodBulunursaDogrudanListeyeEkle"
        Me.cmdParam_glb_bBarkodBulunursaDogrudanListeyeEkle.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bBarkodBulunursaDogrudanListeyeEkle.TabIndex = 40
        Me.cmdParam_glb_bBarkodBulunursaDogrudanListeyeEkle.Text = "?"
        '
        'chkBarkodBulunursaDogrudanListeyeEkle
        '
        Me.chkBarkodBulunursaDogrudanListeyeEkle.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkBarkodBulunursaDogrudanListeyeEkle.Location = New System.Drawing.Point(1, 281)
        Me.chkBarkodBulunursaDogrudanListeyeEkle.Name = "chkBarkodBulunursaDogrudanListeyeEkle"
        Me.chkBarkodBulunursaDogrudanListeyeEkle.Size = New System.Drawing.Size(23, 18)
        Me.chkBarkodBulunursaDogrudanListeyeEkle.TabIndex = 41
        '
        'cmdParam_glb_bFiyatSifirIseUyarma
        '
        Me.cmdParam_glb_bFiyatSifirIseUyarma.Location = New System.Drawing.Point(171, 262)
        Me.cmdParam_glb_bFiyatSifirIseUyarma.Name = "cmdParam_glb_bFiyatSifirIseUyarma"
        Me.cmdParam_glb_bFiyatSifirIseUyarma.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bFiyatSifirIseUyarma.TabIndex = 38
        Me.cmdParam_glb_bFiyatSifirIseUyarma.Text = "?"
        '
        'chkFiyatSifirIseUyarma
        '
        Me.chkFiyatSifirIseUyarma.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkFiyatSifirIseUyarma.Location = New System.Drawing.Point(1, 262)
        Me.chkFiyatSifirIseUyarma.Name = "chkFiyatSifirIseUyarma"
        Me.chkFiyatSifirIseUyarma.Size = New System.Drawing.Size(168, 16)
        Me.chkFiyatSifirIseUyarma.TabIndex = 39
        Me.chkFiyatSifirIseUyarma.Text = "013.Fiyat sıfır ise uyarma"
        '
        'cmdParam_glb_bSiparistenFazlaGirilmesin
        '
        Me.cmdParam_glb_bSiparistenFazlaGirilmesin.Location = New System.Drawing.Point(171, 242)
        Me.cmdParam_glb_bSiparistenFazlaGirilmesin.Name = "cmdParam_glb_bSiparistenFazlaGirilmesin"
        Me.cmdParam_glb_bSiparistenFazlaGirilmesin.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bSiparistenFazlaGirilmesin.TabIndex = 33
        Me.cmdParam_glb_bSiparistenFazlaGirilmesin.Text = "?"
        '
        'chkSiparistenFazlaGirilmesin
        '
        Me.chkSiparistenFazlaGirilmesin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSiparistenFazlaGirilmesin.Location = New System.Drawing.Point(1, 242)
        Me.chkSiparistenFazlaGirilmesin.Name = "chkSiparistenFazlaGirilmesin"
        Me.chkSiparistenFazlaGirilmesin.Size = New System.Drawing.Size(168, 16)
        Me.chkSiparistenFazlaGirilmesin.TabIndex = 34
        Me.chkSiparistenFazlaGirilmesin.Text = "012.Siparişten fazla girilmesin"
        '
        'cmdParam_glb_bSonFisiHemenGonder
        '
        Me.cmdParam_glb_bSonFisiHemenGonder.Location = New System.Drawing.Point(171, 222)
        Me.cmdParam_glb_bSonFisiHemenGonder.Name = "cmdParam_glb_bSonFisiHemenGonder"
        Me.cmdParam_glb_bSonFisiHemenGonder.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bSonFisiHemenGonder.TabIndex = 28
        Me.cmdParam_glb_bSonFisiHemenGonder.Text = "?"
        '
        'chkSonFisiHemenGonder
        '
        Me.chkSonFisiHemenGonder.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkSonFisiHemenGonder.Location = New System.Drawing.Point(1, 222)
        Me.chkSonFisiHemenGonder.Name = "chkSonFisiHemenGonder"
        Me.chkSonFisiHemenGonder.Size = New System.Drawing.Size(168, 16)
        Me.chkSonFisiHemenGonder.TabIndex = 29
        Me.chkSonFisiHemenGonder.Text = "011.Son fişi hemen gönder"
        '
        'cmdParam_glb_bSiparisFisiniKodaGoreSirala
        '
        Me.cmdParam_glb_bSiparisFisiniKodaGoreSirala.Location = New System.Drawing.Point(171, 189)
        Me.cmdParam_glb_bSiparisFisiniKodaGoreSirala.Name = "cmdParam_glb_bSiparisFisiniKodaGoreSirala"
        Me.cmdParam_glb_bSiparisFisiniKodaGoreSirala.Size = New System.Drawing.Size(21, 18)
        Me.cmdParam_glb_bSiparisFisiniKodaGoreSirala.TabIndex = 0
        Me.cmdParam_glb_bSiparisFisiniKodaGoreSirala.Text = "?"
        '
    End Sub
#End Region

End Class
