Partial Class frmAyarlar
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        chkSiparisFisiniKodaGoreSirala.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        chkSiparisFisiniKodaGoreSirala.Location = New System.Drawing.Point(1, 189)
        chkSiparisFisiniKodaGoreSirala.Name = "chkSiparisFisiniKodaGoreSirala"
        chkSiparisFisiniKodaGoreSirala.Size = New System.Drawing.Size(22, 16)
        chkSiparisFisiniKodaGoreSirala.TabIndex = 1
        cmdParam_glb_bFisteSadeceKodAramasiYapilsin.Location = New System.Drawing.Point(171, 169)
        cmdParam_glb_bFisteSadeceKodAramasiYapilsin.Name = "cmdParam_glb_bFisteSadeceKodAramasiYapilsin"
        cmdParam_glb_bFisteSadeceKodAramasiYapilsin.Size = New System.Drawing.Size(21, 18)
        cmdParam_glb_bFisteSadeceKodAramasiYapilsin.TabIndex = 2
        cmdParam_glb_bFisteSadeceKodAramasiYapilsin.Text = "?"
        chkFisteSadeceKodAramasiYapilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        chkFisteSadeceKodAramasiYapilsin.Location = New System.Drawing.Point(1, 169)
        chkFisteSadeceKodAramasiYapilsin.Name = "chkFisteSadeceKodAramasiYapilsin"
        chkFisteSadeceKodAramasiYapilsin.Size = New System.Drawing.Size(168, 16)
        chkFisteSadeceKodAramasiYapilsin.TabIndex = 3
        chkFisteSadeceKodAramasiYapilsin.Text = "009.Fişte sadece kod araması yapılsın"
        cmdParam_glb_bOtoMiktarGelsin.Location = New System.Drawing.Point(171, 149)
        cmdParam_glb_bOtoMiktarGelsin.Name = "cmdParam_glb_bOtoMiktarGelsin"
        cmdParam_glb_bOtoMiktarGelsin.Size = New System.Drawing.Size(21, 18)
        cmdParam_glb_bOtoMiktarGelsin.TabIndex = 4
        cmdParam_glb_bOtoMiktarGelsin.Text = "?"
        chkOtoMiktarGelsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        chkOtoMiktarGelsin.Location = New System.Drawing.Point(1, 151)
        chkOtoMiktarGelsin.Name = "chkOtoMiktarGelsin"
        chkOtoMiktarGelsin.Size = New System.Drawing.Size(168, 16)
        chkOtoMiktarGelsin.TabIndex = 5
        chkOtoMiktarGelsin.Text = "008.Oto.Miktar Gelsin"
        cmdParam_glb_bFiyatSorguyuKisitla.Location = New System.Drawing.Point(171, 130)
        cmdParam_glb_bFiyatSorguyuKisitla.Name = "cmdParam_glb_bFiyatSorguyuKisitla"
        cmdParam_glb_bFiyatSorguyuKisitla.Size = New System.Drawing.Size(21, 18)
        cmdParam_glb_bFiyatSorguyuKisitla.TabIndex = 8
        cmdParam_glb_bFiyatSorguyuKisitla.Text = "?"
        chkFiyatSorguyuKisitla.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        chkFiyatSorguyuKisitla.Location = New System.Drawing.Point(1, 128)
        chkFiyatSorguyuKisitla.Name = "chkFiyatSorguyuKisitla"
        chkFiyatSorguyuKisitla.Size = New System.Drawing.Size(168, 18)
        chkFiyatSorguyuKisitla.TabIndex = 9
        chkFiyatSorguyuKisitla.Text = "007.Fiyat sorguyu kısıtla"
        cmdParam_glb_bStokKoduGirerkenKlavyeAcilsin.Location = New System.Drawing.Point(171, 103)
        cmdParam_glb_bStokKoduGirerkenKlavyeAcilsin.Name = "cmdParam_glb_bStokKoduGirerkenKlavyeAcilsin"
        cmdParam_glb_bStokKoduGirerkenKlavyeAcilsin.Size = New System.Drawing.Size(21, 18)
        cmdParam_glb_bStokKoduGirerkenKlavyeAcilsin.TabIndex = 10
        cmdParam_glb_bStokKoduGirerkenKlavyeAcilsin.Text = "?"
        chkStokKoduGirerkenKlavyeAcilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        chkStokKoduGirerkenKlavyeAcilsin.Location = New System.Drawing.Point(1, 102)
        chkStokKoduGirerkenKlavyeAcilsin.Name = "chkStokKoduGirerkenKlavyeAcilsin"
        chkStokKoduGirerkenKlavyeAcilsin.Size = New System.Drawing.Size(23, 16)
        chkStokKoduGirerkenKlavyeAcilsin.TabIndex = 11
        cmdParam_glb_bGenelToplamGizleAraToplamGoster.Location = New System.Drawing.Point(171, 83)
        cmdParam_glb_bGenelToplamGizleAraToplamGoster.Name = "cmdParam_glb_bGenelToplamGizleAraToplamGoster"
        cmdParam_glb_bGenelToplamGizleAraToplamGoster.Size = New System.Drawing.Size(21, 18)
        cmdParam_glb_bGenelToplamGizleAraToplamGoster.TabIndex = 12
        cmdParam_glb_bGenelToplamGizleAraToplamGoster.Text = "?"
        chkGenelToplamGizleAraToplamGoster.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        chkGenelToplamGizleAraToplamGoster.Location = New System.Drawing.Point(1, 83)
        chkGenelToplamGizleAraToplamGoster.Name = "chkGenelToplamGizleAraToplamGoster"
        chkGenelToplamGizleAraToplamGoster.Size = New System.Drawing.Size(173, 16)
        chkGenelToplamGizleAraToplamGoster.TabIndex = 13
        chkGenelToplamGizleAraToplamGoster.Text = "005.Gen top. gizle ara top. göster"
        cmdParam_glb_bSipBilgiSonAyr.Location = New System.Drawing.Point(171, 63)
        cmdParam_glb_bSipBilgiSonAyr.Name = "cmdParam_glb_bSipBilgiSonAyr"
        cmdParam_glb_bSipBilgiSonAyr.Size = New System.Drawing.Size(21, 18)
        cmdParam_glb_bSipBilgiSonAyr.TabIndex = 14
        cmdParam_glb_bSipBilgiSonAyr.Text = "?"
        cmdParam_glb_bEditFisTarih.Location = New System.Drawing.Point(171, 43)
        cmdParam_glb_bEditFisTarih.Name = "cmdParam_glb_bEditFisTarih"
        cmdParam_glb_bEditFisTarih.Size = New System.Drawing.Size(21, 18)
        cmdParam_glb_bEditFisTarih.TabIndex = 15
        cmdParam_glb_bEditFisTarih.Text = "?"
        cmdParam_glb_bUrnListedeVarMi.Location = New System.Drawing.Point(171, 23)
        cmdParam_glb_bUrnListedeVarMi.Name = "cmdParam_glb_bUrnListedeVarMi"
        cmdParam_glb_bUrnListedeVarMi.Size = New System.Drawing.Size(21, 18)
        cmdParam_glb_bUrnListedeVarMi.TabIndex = 16
        cmdParam_glb_bUrnListedeVarMi.Text = "?"
        Label20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Label20.Location = New System.Drawing.Point(3, 4)
        Label20.Name = "Label20"
        Label20.Size = New System.Drawing.Size(126, 20)
        Label20.Text = "001.Barkod Miktar Ayracı"
        chkSipBilgiSonAyarlariGetir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        chkSipBilgiSonAyarlariGetir.Location = New System.Drawing.Point(1, 63)
        chkSipBilgiSonAyarlariGetir.Name = "chkSipBilgiSonAyarlariGetir"
        chkSipBilgiSonAyarlariGetir.Size = New System.Drawing.Size(168, 16)
        chkSipBilgiSonAyarlariGetir.TabIndex = 25
        chkSipBilgiSonAyarlariGetir.Text = "004.Sip. bilgide son ayarları getir"
        chkFisTarihiDegistirilemesin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        chkFisTarihiDegistirilemesin.Location = New System.Drawing.Point(1, 43)
        chkFisTarihiDegistirilemesin.Name = "chkFisTarihiDegistirilemesin"
        chkFisTarihiDegistirilemesin.Size = New System.Drawing.Size(168, 16)
        chkFisTarihiDegistirilemesin.TabIndex = 26
        chkFisTarihiDegistirilemesin.Text = "003.Fiş tarihi değiştirilemesin"
        chkUrunListedeVarsaUyar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        chkUrunListedeVarsaUyar.Location = New System.Drawing.Point(1, 23)
        chkUrunListedeVarsaUyar.Name = "chkUrunListedeVarsaUyar"
        chkUrunListedeVarsaUyar.Size = New System.Drawing.Size(168, 16)
        chkUrunListedeVarsaUyar.TabIndex = 27
        chkUrunListedeVarsaUyar.Text = "002.Ürün listede varsa uyar"
        'TabPage17
        '
        TabPage17.Controls.Add(Label25)
        TabPage17.Controls.Add(chkGruplaAmbarFisi)
        TabPage17.Controls.Add(chkGruplaSiparis)
        TabPage17.Controls.Add(chkGruplaFatura)
        TabPage17.Controls.Add(chkGruplaIrsaliye)
        TabPage17.Controls.Add(chkGruplaTumu)
        TabPage17.Location = New System.Drawing.Point(4, 22)
        TabPage17.Name = "TabPage17"
        TabPage17.Size = New System.Drawing.Size(221, 184)
        TabPage17.Text = "Gruplama"
        '
        'Label25
        '
        Label25.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Label25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Label25.Location = New System.Drawing.Point(9, 115)
        Label25.Name = "Label25"
        Label25.Size = New System.Drawing.Size(198, 32)
        Label25.Text = "* Fiş Girişi yapılırken detayların gruplanması için kullanılır"
        '
        'chkGruplaAmbarFisi
        '
        chkGruplaAmbarFisi.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        chkGruplaAmbarFisi.Location = New System.Drawing.Point(9, 89)
        chkGruplaAmbarFisi.Name = "chkGruplaAmbarFisi"
        chkGruplaAmbarFisi.Size = New System.Drawing.Size(170, 19)
        chkGruplaAmbarFisi.TabIndex = 1
        chkGruplaAmbarFisi.Text = "Ambar Fişlerini Grupla"
        '
        'chkGruplaSiparis
        '
        chkGruplaSiparis.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        chkGruplaSiparis.Location = New System.Drawing.Point(9, 69)
        chkGruplaSiparis.Name = "chkGruplaSiparis"
        chkGruplaSiparis.Size = New System.Drawing.Size(170, 19)
        chkGruplaSiparis.TabIndex = 2
        chkGruplaSiparis.Text = "Siparişleri Grupla"
        '
        'chkGruplaFatura
        '
        chkGruplaFatura.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        chkGruplaFatura.Location = New System.Drawing.Point(9, 48)
        chkGruplaFatura.Name = "chkGruplaFatura"
        chkGruplaFatura.Size = New System.Drawing.Size(170, 19)
        chkGruplaFatura.TabIndex = 3
        chkGruplaFatura.Text = "Faturaları Grupla"
        '
        'chkGruplaIrsaliye
        '
        chkGruplaIrsaliye.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        chkGruplaIrsaliye.Location = New System.Drawing.Point(9, 26)
        chkGruplaIrsaliye.Name = "chkGruplaIrsaliye"
        chkGruplaIrsaliye.Size = New System.Drawing.Size(170, 19)
        chkGruplaIrsaliye.TabIndex = 4
        chkGruplaIrsaliye.Text = "İrsaliyeleri Grupla"
        '
        'chkGruplaTumu
        '
        chkGruplaTumu.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        chkGruplaTumu.Location = New System.Drawing.Point(9, 5)
        chkGruplaTumu.Name = "chkGruplaTumu"
        chkGruplaTumu.Size = New System.Drawing.Size(170, 19)
        chkGruplaTumu.TabIndex = 5
        chkGruplaTumu.Text = "Tümünü Grupla"
        'TabPage2
        '
        TabPage2.Controls.Add(Panel1)
        TabPage2.Location = New System.Drawing.Point(4, 22)
        TabPage2.Name = "TabPage2"
        TabPage2.Size = New System.Drawing.Size(221, 184)
        TabPage2.Text = "DB servis"
        '
        'Panel1
        '
        Panel1.Controls.Add(rbDBServisGundeBirYapilsin)
        Panel1.Controls.Add(rbDBServisAydaBirYapilsin)
        Panel1.Controls.Add(rbDBServis15GundeBirYapilsin)
        Panel1.Controls.Add(rbDBServisHaftadaBirYapilsin)
        Panel1.Controls.Add(rbDBServisHerGuncellemedeYapilsin)
        Panel1.Controls.Add(Label59)
        Panel1.Location = New System.Drawing.Point(3, 3)
        Panel1.Name = "Panel1"
        Panel1.Size = New System.Drawing.Size(215, 181)
        '
        'rbDBServisGundeBirYapilsin
        '
        rbDBServisGundeBirYapilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        rbDBServisGundeBirYapilsin.Location = New System.Drawing.Point(3, 46)
        rbDBServisGundeBirYapilsin.Name = "rbDBServisGundeBirYapilsin"
        rbDBServisGundeBirYapilsin.Size = New System.Drawing.Size(202, 21)
        rbDBServisGundeBirYapilsin.TabIndex = 5
        rbDBServisGundeBirYapilsin.TabStop = False
        rbDBServisGundeBirYapilsin.Tag = "rbDBServisGundeBirYapilsin"
        rbDBServisGundeBirYapilsin.Text = "Günde bir"
        '
        'rbDBServisAydaBirYapilsin
        '
        rbDBServisAydaBirYapilsin.Checked = True
        rbDBServisAydaBirYapilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        rbDBServisAydaBirYapilsin.Location = New System.Drawing.Point(3, 127)
        rbDBServisAydaBirYapilsin.Name = "rbDBServisAydaBirYapilsin"
        rbDBServisAydaBirYapilsin.Size = New System.Drawing.Size(202, 21)
        rbDBServisAydaBirYapilsin.TabIndex = 4
        rbDBServisAydaBirYapilsin.Tag = "rbDBServisAydaBirYapilsin"
        rbDBServisAydaBirYapilsin.Text = "Ayda bir"
        '
        'rbDBServis15GundeBirYapilsin
        '
        rbDBServis15GundeBirYapilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        rbDBServis15GundeBirYapilsin.Location = New System.Drawing.Point(3, 100)
        rbDBServis15GundeBirYapilsin.Name = "rbDBServis15GundeBirYapilsin"
        rbDBServis15GundeBirYapilsin.Size = New System.Drawing.Size(202, 21)
        rbDBServis15GundeBirYapilsin.TabIndex = 3
        rbDBServis15GundeBirYapilsin.TabStop = False
        rbDBServis15GundeBirYapilsin.Tag = "rbDBServis15GundeBirYapilsin"
        rbDBServis15GundeBirYapilsin.Text = "15 günde bir"
        '
        'rbDBServisHaftadaBirYapilsin
        '
        rbDBServisHaftadaBirYapilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        rbDBServisHaftadaBirYapilsin.Location = New System.Drawing.Point(3, 73)
        rbDBServisHaftadaBirYapilsin.Name = "rbDBServisHaftadaBirYapilsin"
        rbDBServisHaftadaBirYapilsin.Size = New System.Drawing.Size(202, 21)
        rbDBServisHaftadaBirYapilsin.TabIndex = 2
        rbDBServisHaftadaBirYapilsin.TabStop = False
        rbDBServisHaftadaBirYapilsin.Tag = "rbDBServisHaftadaBirYapilsin"
        rbDBServisHaftadaBirYapilsin.Text = "Haftada bir"
        '
        'rbDBServisHerGuncellemedeYapilsin
        '
        rbDBServisHerGuncellemedeYapilsin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        rbDBServisHerGuncellemedeYapilsin.Location = New System.Drawing.Point(3, 19)
        rbDBServisHerGuncellemedeYapilsin.Name = "rbDBServisHerGuncellemedeYapilsin"
        rbDBServisHerGuncellemedeYapilsin.Size = New System.Drawing.Size(202, 21)
        rbDBServisHerGuncellemedeYapilsin.TabIndex = 1
        rbDBServisHerGuncellemedeYapilsin.TabStop = False
        rbDBServisHerGuncellemedeYapilsin.Tag = "rbDBServisHerGuncellemedeYapilsin"
        rbDBServisHerGuncellemedeYapilsin.Text = "Her güncellemede"
        '
        'Label59
        '
        Label59.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Label59.Location = New System.Drawing.Point(3, 0)
        Label59.Name = "Label59"
        Label59.Size = New System.Drawing.Size(195, 16)
        Label59.Text = "DB servis yapılma sıklıgı"
        'TabPage4
        '
        TabPage4.Controls.Add(TabControl4)
        TabPage4.Location = New System.Drawing.Point(4, 22)
        TabPage4.Name = "TabPage4"
        TabPage4.Size = New System.Drawing.Size(227, 215)
        TabPage4.Text = "Yazıcı"
        '
        'TabControl4
        '
        TabControl4.Controls.Add(TabPage3)
        TabControl4.Controls.Add(TabPage6)
        TabControl4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        TabControl4.Location = New System.Drawing.Point(4, 4)
        TabControl4.Name = "TabControl4"
        TabControl4.SelectedIndex = 0
        TabControl4.Size = New System.Drawing.Size(216, 211)
        TabControl4.TabIndex = 0
        '
        'TabPage3
        '
        TabPage3.Controls.Add(optPrnUseComPort3)
        TabPage3.Controls.Add(optPrnUseComPort2)
        TabPage3.Controls.Add(optPrnUsePidionBip1300)
        TabPage3.Controls.Add(txtPrinterIP2)
        TabPage3.Controls.Add(txtPrinterIPPort2)
        TabPage3.Controls.Add(Label56)
        TabPage3.Controls.Add(txtPrintCount)
        TabPage3.Controls.Add(chkPrintPreview)
        TabPage3.Controls.Add(Label21)
        TabPage3.Controls.Add(txtPrinterIP)
        TabPage3.Controls.Add(Label15)
        TabPage3.Controls.Add(txtPrinterIPPort)
        TabPage3.Controls.Add(Label14)
        TabPage3.Controls.Add(cboCOMPORT)
        TabPage3.Controls.Add(cmdPRNTest)
        TabPage3.Controls.Add(cboBaudRate)
        TabPage3.Controls.Add(Label6)
        TabPage3.Controls.Add(optPrnUseIPPrinter)
        TabPage3.Controls.Add(optPrnUseComPort)
        TabPage3.Location = New System.Drawing.Point(4, 22)
        TabPage3.Name = "TabPage3"
        TabPage3.Size = New System.Drawing.Size(208, 185)
        TabPage3.Text = "Yazıcı Bağlantısı"
        '
        'optPrnUseComPort3
        '
        optPrnUseComPort3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        optPrnUseComPort3.Location = New System.Drawing.Point(8, 124)
        optPrnUseComPort3.Name = "optPrnUseComPort3"
        optPrnUseComPort3.Size = New System.Drawing.Size(106, 15)
        optPrnUseComPort3.TabIndex = 35
        optPrnUseComPort3.Text = "Seri/Bluetooth 3"
        '
        'optPrnUseComPort2
        '
        optPrnUseComPort2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        optPrnUseComPort2.Location = New System.Drawing.Point(8, 107)
        optPrnUseComPort2.Name = "optPrnUseComPort2"
        optPrnUseComPort2.Size = New System.Drawing.Size(106, 15)
        optPrnUseComPort2.TabIndex = 34
        optPrnUseComPort2.Text = "Seri/Bluetooth 2"
        '
        'optPrnUsePidionBip1300
        '
        optPrnUsePidionBip1300.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        optPrnUsePidionBip1300.Location = New System.Drawing.Point(8, 158)
        optPrnUsePidionBip1300.Name = "optPrnUsePidionBip1300"
        optPrnUsePidionBip1300.Size = New System.Drawing.Size(133, 15)
        optPrnUsePidionBip1300.TabIndex = 28
        optPrnUsePidionBip1300.Text = "Pidion Bip 1300 Printer"
        '
        'txtPrinterIP2
        '
        txtPrinterIP2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        txtPrinterIP2.Location = New System.Drawing.Point(8, 68)
        txtPrinterIP2.Name = "txtPrinterIP2"
        txtPrinterIP2.Size = New System.Drawing.Size(112, 19)
        txtPrinterIP2.TabIndex = 21
        '
        'txtPrinterIPPort2
        '
        txtPrinterIPPort2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        txtPrinterIPPort2.Location = New System.Drawing.Point(128, 68)
        txtPrinterIPPort2.Name = "txtPrinterIPPort2"
        txtPrinterIPPort2.Size = New System.Drawing.Size(56, 19)
        txtPrinterIPPort2.TabIndex = 22
        txtPrinterIPPort2.Text = "9100"
        '
        'Label56
        '
        Label56.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Label56.Location = New System.Drawing.Point(112, 115)
        Label56.Name = "Label56"
        Label56.Size = New System.Drawing.Size(62, 13)
        Label56.Text = "Print count"
        '
        'txtPrintCount
        '
        txtPrintCount.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        txtPrintCount.Location = New System.Drawing.Point(174, 114)
        txtPrintCount.Name = "txtPrintCount"
        txtPrintCount.Size = New System.Drawing.Size(31, 19)
        txtPrintCount.TabIndex = 16
        '
        'chkPrintPreview
        '
        chkPrintPreview.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        chkPrintPreview.Location = New System.Drawing.Point(111, 136)
        chkPrintPreview.Name = "chkPrintPreview"
        chkPrintPreview.Size = New System.Drawing.Size(92, 16)
        chkPrintPreview.TabIndex = 11
        chkPrintPreview.Text = "Print Preview"
        '
        'Label21
        '
        Label21.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Label21.Location = New System.Drawing.Point(8, 36)
        Label21.Name = "Label21"
        Label21.Size = New System.Drawing.Size(64, 12)
        Label21.Text = "IP Printer"
        '
        'txtPrinterIP
        '
        txtPrinterIP.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        txtPrinterIP.Location = New System.Drawing.Point(8, 49)
        txtPrinterIP.Name = "txtPrinterIP"
        txtPrinterIP.Size = New System.Drawing.Size(112, 19)
        txtPrinterIP.TabIndex = 1
        '
        'Label15
        '
        Label15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Label15.Location = New System.Drawing.Point(128, 36)
        Label15.Name = "Label15"
        Label15.Size = New System.Drawing.Size(80, 12)
        Label15.Text = "IP Prn Port"
        '
        'txtPrinterIPPort
        '
        txtPrinterIPPort.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        txtPrinterIPPort.Location = New System.Drawing.Point(128, 49)
        txtPrinterIPPort.Name = "txtPrinterIPPort"
        txtPrinterIPPort.Size = New System.Drawing.Size(56, 19)
        txtPrinterIPPort.TabIndex = 3
        txtPrinterIPPort.Text = "9100"
        '
        'Label14
        '
        Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Label14.Location = New System.Drawing.Point(8, 1)
        Label14.Name = "Label14"
        Label14.Size = New System.Drawing.Size(72, 12)
        Label14.Text = "Yazıcı Portu"
        '
        'cboCOMPORT
        '
        cboCOMPORT.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        cboCOMPORT.Items.Add("COM1")
        cboCOMPORT.Items.Add("COM2")
        cboCOMPORT.Items.Add("COM3")
        cboCOMPORT.Items.Add("COM4")
        cboCOMPORT.Items.Add("COM5")
        cboCOMPORT.Items.Add("COM6")
        cboCOMPORT.Items.Add("COM7")
        cboCOMPORT.Items.Add("COM8")
        cboCOMPORT.Items.Add("COM9")
        cboCOMPORT.Items.Add("COM10")
        cboCOMPORT.Items.Add("COM11")
        cboCOMPORT.Items.Add("COM12")
        cboCOMPORT.Items.Add("BSP1")
        cboCOMPORT.Items.Add("BSP2")
        cboCOMPORT.Items.Add("BSP3")
        cboCOMPORT.Items.Add("BSP4")
        cboCOMPORT.Items.Add("BSP5")
        cboCOMPORT.Items.Add("BSP6")
        cboCOMPORT.Items.Add("BSP7")
        cboCOMPORT.Items.Add("BSP8")
        cboCOMPORT.Items.Add("BSP9")
        cboCOMPORT.Items.Add("BSP10")
        cboCOMPORT.Items.Add("BSP11")
        cboCOMPORT.Items.Add("BSP12")
        cboCOMPORT.Location = New System.Drawing.Point(8, 15)
        cboCOMPORT.Name = "cboCOMPORT"
        cboCOMPORT.Size = New System.Drawing.Size(116, 19)
        cboCOMPORT.TabIndex = 5
        '
        'cmdPRNTest
        '
        cmdPRNTest.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        cmdPRNTest.Location = New System.Drawing.Point(126, 89)
        cmdPRNTest.Name = "cmdPRNTest"
        cmdPRNTest.Size = New System.Drawing.Size(81, 20)
        cmdPRNTest.TabIndex = 6
        cmdPRNTest.Text = "PRN TEST"
        '
        'cboBaudRate
        '
        cboBaudRate.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        cboBaudRate.Items.Add("9600")
        cboBaudRate.Items.Add("19200")
        cboBaudRate.Location = New System.Drawing.Point(128, 15)
        cboBaudRate.Name = "cboBaudRate"
        cboBaudRate.Size = New System.Drawing.Size(77, 19)
        cboBaudRate.TabIndex = 7
        '
        'Label6
        '
        Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Label6.Location = New System.Drawing.Point(128, 1)
        Label6.Name = "Label6"
        Label6.Size = New System.Drawing.Size(72, 12)
        Label6.Text = "Baud Rate"
        '
        'optPrnUseIPPrinter
        '
        optPrnUseIPPrinter.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        optPrnUseIPPrinter.Location = New System.Drawing.Point(8, 141)
        optPrnUseIPPrinter.Name = "optPrnUseIPPrinter"
        optPrnUseIPPrinter.Size = New System.Drawing.Size(103, 15)
        optPrnUseIPPrinter.TabIndex = 9
        optPrnUseIPPrinter.Text = "IP Printer"
        '
        'optPrnUseComPort
        '
        optPrnUseComPort.Checked = True
        optPrnUseComPort.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        optPrnUseComPort.Location = New System.Drawing.Point(8, 89)
        optPrnUseComPort.Name = "optPrnUseComPort"
        optPrnUseComPort.Size = New System.Drawing.Size(106, 16)
        optPrnUseComPort.TabIndex = 10
        optPrnUseComPort.Text = "Seri/Bluetooth 1"
        '
        'TabPage6
        '
        TabPage6.Controls.Add(chkRptDepoStokDokumSorulsun)
        TabPage6.Controls.Add(btnRptDepoStokDokum)
        TabPage6.Controls.Add(txtRptDepoStokDokum)
        TabPage6.Controls.Add(Label84)
        TabPage6.Controls.Add(chkRptGunSonuSatisDokumSorulsun)
        TabPage6.Controls.Add(btnRptGunSonuSatisDokum)
        TabPage6.Controls.Add(txtRptGunSonuSatisDokum)
        TabPage6.Controls.Add(Label82)
        TabPage6.Controls.Add(chkPrnEtiketSorulsun)
        TabPage6.Controls.Add(chkPrnKoliEtiketSorulsun)
        TabPage6.Controls.Add(btnPrnEtiket)
        TabPage6.Controls.Add(btnPrnKoliEtiket)
        TabPage6.Controls.Add(txtPrnEtiket)
        TabPage6.Controls.Add(Label75)
        TabPage6.Controls.Add(chkRptCariDokumSorulsun)
        TabPage6.Controls.Add(btnRptCariDokum)
        TabPage6.Controls.Add(chkRptKasaFisiSorulsun)
        TabPage6.Controls.Add(btnRptKasaFisi)
        TabPage6.Controls.Add(chkRptSiparisSorulsun)
        TabPage6.Controls.Add(btnRptSiparis)
        TabPage6.Controls.Add(chkRptAmbarFisiSorulsun)
        TabPage6.Controls.Add(btnRptAmbarFisi)
        TabPage6.Controls.Add(chkRptIrsaliyeSorulsun)
        TabPage6.Controls.Add(btnRptIrsaliye)
        TabPage6.Controls.Add(chkRptFaturaSorulsun)
        TabPage6.Controls.Add(btnRptFatura)
        TabPage6.Controls.Add(txtPrnKoliEtiket)
        TabPage6.Controls.Add(Label47)
        TabPage6.Controls.Add(txtRptCariDokum)
        TabPage6.Controls.Add(Label29)
        TabPage6.Controls.Add(txtRptKasaTahsilatFisi)
        TabPage6.Controls.Add(Label24)
        TabPage6.Controls.Add(txtRptSiparis)
        TabPage6.Controls.Add(Label17)
        TabPage6.Controls.Add(txtRptIrsaliye)
        TabPage6.Controls.Add(txtRptAmbarFisi)
        TabPage6.Controls.Add(Label16)
        TabPage6.Controls.Add(Label22)
        TabPage6.Controls.Add(txtRptFatura)
        TabPage6.Controls.Add(Label23)
        TabPage6.Location = New System.Drawing.Point(4, 22)
        TabPage6.Name = "TabPage6"
        TabPage6.Size = New System.Drawing.Size(208, 185)
        TabPage6.Text = "Yazıcı Şablonları"
        '
        'chkRptDepoStokDokumSorulsun
        '
        chkRptDepoStokDokumSorulsun.Location = New System.Drawing.Point(183, 170)
        chkRptDepoStokDokumSorulsun.Name = "chkRptDepoStokDokumSorulsun"
        chkRptDepoStokDokumSorulsun.Size = New System.Drawing.Size(17, 17)
        chkRptDepoStokDokumSorulsun.TabIndex = 71
        '
        'btnRptDepoStokDokum
        '
        btnRptDepoStokDokum.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        btnRptDepoStokDokum.Location = New System.Drawing.Point(159, 170)
        btnRptDepoStokDokum.Name = "btnRptDepoStokDokum"
        btnRptDepoStokDokum.Size = New System.Drawing.Size(20, 20)
        btnRptDepoStokDokum.TabIndex = 72
        btnRptDepoStokDokum.Text = "..."
        '
        'txtRptDepoStokDokum
        '
        txtRptDepoStokDokum.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        txtRptDepoStokDokum.Location = New System.Drawing.Point(94, 170)
        txtRptDepoStokDokum.Name = "txtRptDepoStokDokum"
        txtRptDepoStokDokum.ReadOnly = True
        txtRptDepoStokDokum.Size = New System.Drawing.Size(60, 19)
        txtRptDepoStokDokum.TabIndex = 70
        '
        'Label84
        '
        Label84.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Label84.Location = New System.Drawing.Point(3, 170)
        Label84.Name = "Label84"
        Label84.Size = New System.Drawing.Size(88, 16)
        Label84.Text = "Depo stok durumu"
        '
        'chkRptGunSonuSatisDokumSorulsun
        '
        chkRptGunSonuSatisDokumSorulsun.Location = New System.Drawing.Point(183, 152)
        chkRptGunSonuSatisDokumSorulsun.Name = "chkRptGunSonuSatisDokumSorulsun"
        chkRptGunSonuSatisDokumSorulsun.Size = New System.Drawing.Size(17, 17)
        chkRptGunSonuSatisDokumSorulsun.TabIndex = 58
        '
        'btnRptGunSonuSatisDokum
        '
        btnRptGunSonuSatisDokum.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        btnRptGunSonuSatisDokum.Location = New System.Drawing.Point(159, 152)
        btnRptGunSonuSatisDokum.Name = "btnRptGunSonuSatisDokum"
        btnRptGunSonuSatisDokum.Size = New System.Drawing.Size(20, 20)
        btnRptGunSonuSatisDokum.TabIndex = 59
        btnRptGunSonuSatisDokum.Text = "..."
        '
        'txtRptGunSonuSatisDokum
        '
        txtRptGunSonuSatisDokum.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        txtRptGunSonuSatisDokum.Location = New System.Drawing.Point(94, 152)
        txtRptGunSonuSatisDokum.Name = "txtRptGunSonuSatisDokum"
        txtRptGunSonuSatisDokum.ReadOnly = True
        txtRptGunSonuSatisDokum.Size = New System.Drawing.Size(60, 19)
        txtRptGunSonuSatisDokum.TabIndex = 57
        '
        'Label82
        '
        Label82.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Label82.Location = New System.Drawing.Point(3, 152)
        Label82.Name = "Label82"
        Label82.Size = New System.Drawing.Size(85, 16)
        Label82.Text = "Gün sonu satış"
        '
        'chkPrnEtiketSorulsun
        '
        chkPrnEtiketSorulsun.Location = New System.Drawing.Point(183, 114)
        chkPrnEtiketSorulsun.Name = "chkPrnEtiketSorulsun"
        chkPrnEtiketSorulsun.Size = New System.Drawing.Size(17, 17)
        chkPrnEtiketSorulsun.TabIndex = 46
        '
        'chkPrnKoliEtiketSorulsun
        '
        chkPrnKoliEtiketSorulsun.Location = New System.Drawing.Point(183, 133)
        chkPrnKoliEtiketSorulsun.Name = "chkPrnKoliEtiketSorulsun"
        chkPrnKoliEtiketSorulsun.Size = New System.Drawing.Size(17, 17)
        chkPrnKoliEtiketSorulsun.TabIndex = 42
        '
        'btnPrnEtiket
        '
        btnPrnEtiket.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        btnPrnEtiket.Location = New System.Drawing.Point(159, 114)
        btnPrnEtiket.Name = "btnPrnEtiket"
        btnPrnEtiket.Size = New System.Drawing.Size(20, 20)
        btnPrnEtiket.TabIndex = 47
        btnPrnEtiket.Text = "..."
        '
        'btnPrnKoliEtiket
        '
        btnPrnKoliEtiket.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        btnPrnKoliEtiket.Location = New System.Drawing.Point(159, 133)
        btnPrnKoliEtiket.Name = "btnPrnKoliEtiket"
        btnPrnKoliEtiket.Size = New System.Drawing.Size(20, 20)
        btnPrnKoliEtiket.TabIndex = 43
        btnPrnKoliEtiket.Text = "..."
        '
        'txtPrnEtiket
        '
        txtPrnEtiket.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        txtPrnEtiket.Location = New System.Drawing.Point(94, 114)
        txtPrnEtiket.Name = "txtPrnEtiket"
        txtPrnEtiket.ReadOnly = True
        txtPrnEtiket.Size = New System.Drawing.Size(60, 19)
        txtPrnEtiket.TabIndex = 45
        '
        'Label75
        '
        Label75.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Label75.Location = New System.Drawing.Point(4, 114)
        Label75.Name = "Label75"
        Label75.Size = New System.Drawing.Size(100, 16)
        Label75.Text = "Etiket prn ismi"
        '
        'chkRptCariDokumSorulsun
        '
        chkRptCariDokumSorulsun.Location = New System.Drawing.Point(183, 95)
        chkRptCariDokumSorulsun.Name = "chkRptCariDokumSorulsun"
        chkRptCariDokumSorulsun.Size = New System.Drawing.Size(17, 17)
        chkRptCariDokumSorulsun.TabIndex = 40
        '
        'btnRptCariDokum
        '
        btnRptCariDokum.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        btnRptCariDokum.Location = New System.Drawing.Point(159, 95)
        btnRptCariDokum.Name = "btnRptCariDokum"
        btnRptCariDokum.Size = New System.Drawing.Size(20, 20)
        btnRptCariDokum.TabIndex = 41
        btnRptCariDokum.Text = "..."
        '
        'chkRptKasaFisiSorulsun
        '
        chkRptKasaFisiSorulsun.Location = New System.Drawing.Point(183, 76)
        chkRptKasaFisiSorulsun.Name = "chkRptKasaFisiSorulsun"
    End Sub

End Class
