' Handles the choice of a stock item for one receipt line on frmFisItem. A selection dialog
' returns the item card, and the handler copies its code, name, unit and chosen description fields
' into the line's boxes, reloads the color and size lists, then settles the VAT rate and the unit
' price. The price comes from the first source that applies, in this order: a customer-specific
' price from Apply_CariFiyatIskonto, then the customer's sale or purchase price list picked by
' entry/exit direction and return state, then the general list in MAINFIYTIP. Prices stored with
' VAT are reduced to net, and foreign-currency prices are shown next to their local value from
' GetDovizKuru. The handler reads and writes shared form state such as cSTKKART, cCARKART, GCFLAG,
' MAINIADE and SIPHARFIYTIP, and keeps bNoAction True while it fills the controls. It ends by
' recalculating totals and, when automatic quantity is on, calling cmdTamam_Click for a positive
' quantity.
Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

#Region " Methods "

    Private Sub btnStokSelect_Click(ByVal sender As System.Object, ByVal e As _
        System.EventArgs) Handles btnStokSelect.Click
        ' Any runtime error jumps to Hata_Renamed, which reports the error and releases the dialog
        ' but skips the totals recalculation at the end.
        On Error GoTo Hata_Renamed
        ' Holds the VAT rate as a percentage for every price branch below. It is assigned once,
        ' after the rate text has been settled.
        Dim dKDVOran As Double
        ' bNoAction stays True while the controls are filled. It is reset on the normal path and
        ' in the error handler, so any new exit path must reset it too.
        bNoAction = True
        Dim frm As New frmStokKartSelect
        With frm
            ' FormSelect shows the dialog. Result and cSTKKART are read from the form after it
            ' returns.
            .FormSelect()
            ' Only an Ok result copies anything into the line. On cancel the fields keep their
            ' values, but totals are still recalculated and the automatic confirm check below
            ' still runs.
            If .Result = MsgBoxResult.Ok Then
                Dim cSTKFIYAT As clsSTKFIYAT

                ' cSTKKART is a form-level field. Every price lookup, the VAT fallback and the
                ' balance call below read the item from it.
                cSTKKART = .cSTKKART

                txtSTKKOD.Text = cSTKKART.STKKOD
                txtSTKCINSI.Text = cSTKKART.STKCINSI

                cboSTKBIRIM.Text = cSTKKART.STKBIRIM

1:              If glb_bFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin = 1 And txtMIKTAR2.Text = "" Then
                    ' The quantity is filled only when the setting is 1 and the box is empty. A
                    ' quantity already typed is kept.
                    txtMIKTAR2.Text = "1"
                End If

                ' The label always gets description 1. Each of the three line descriptions that
                ' follow is filled from the stock description named by its setting, STOK_ACIKLAMA1
                ' through STOK_ACIKLAMA5. An empty or other value leaves that box untouched. For
                ' example, glb_sFisSatirAciklama2 = "STOK_ACIKLAMA3" puts STKACIK3 into
                ' txtACIKLAMA2.
                lblSTKACIKLAMA.Text = cSTKKART.STKACIK1
1100:           If glb_sFisSatirAciklama1 = "" Then GoTo 1200 Else GoTo 1110
1110:           If glb_sFisSatirAciklama1 = "STOK_ACIKLAMA1" Then txtACIKLAMA1.Text = cSTKKART.STKACIK1 Else GoTo 1120
1120:           If glb_sFisSatirAciklama1 = "STOK_ACIKLAMA2" Then txtACIKLAMA1.Text = cSTKKART.STKACIK2 Else GoTo 1130
1130:           If glb_sFisSatirAciklama1 = "STOK_ACIKLAMA3" Then txtACIKLAMA1.Text = cSTKKART.STKACIK3 Else GoTo 1140
1140:           If glb_sFisSatirAciklama1 = "STOK_ACIKLAMA4" Then txtACIKLAMA1.Text = cSTKKART.STKACIK4 Else GoTo 1150
1150:           If glb_sFisSatirAciklama1 = "STOK_ACIKLAMA5" Then txtACIKLAMA1.Text = cSTKKART.STKACIK5 Else GoTo 1200
1200:           If glb_sFisSatirAciklama2 = "" Then GoTo 1300 Else GoTo 1210
1210:           If glb_sFisSatirAciklama2 = "STOK_ACIKLAMA1" Then txtACIKLAMA2.Text = cSTKKART.STKACIK1 Else GoTo 1220
1220:           If glb_sFisSatirAciklama2 = "STOK_ACIKLAMA2" Then txtACIKLAMA2.Text = cSTKKART.STKACIK2 Else GoTo 1230
1230:           If glb_sFisSatirAciklama2 = "STOK_ACIKLAMA3" Then txtACIKLAMA2.Text = cSTKKART.STKACIK3 Else GoTo 1240
1240:           If glb_sFisSatirAciklama2 = "STOK_ACIKLAMA4" Then txtACIKLAMA2.Text = cSTKKART.STKACIK4 Else GoTo 1250
1250:           If glb_sFisSatirAciklama2 = "STOK_ACIKLAMA5" Then txtACIKLAMA2.Text = cSTKKART.STKACIK5 Else GoTo 1300
1300:           If glb_sFisSatirAciklama3 = "" Then GoTo 1400 Else GoTo 1310
1310:           If glb_sFisSatirAciklama3 = "STOK_ACIKLAMA1" Then txtACIKLAMA3.Text = cSTKKART.STKACIK1 Else GoTo 1320
1320:           If glb_sFisSatirAciklama3 = "STOK_ACIKLAMA2" Then txtACIKLAMA3.Text = cSTKKART.STKACIK2 Else GoTo 1330
1330:           If glb_sFisSatirAciklama3 = "STOK_ACIKLAMA3" Then txtACIKLAMA3.Text = cSTKKART.STKACIK3 Else GoTo 1340
1340:           If glb_sFisSatirAciklama3 = "STOK_ACIKLAMA4" Then txtACIKLAMA3.Text = cSTKKART.STKACIK4 Else GoTo 1350
1350:           If glb_sFisSatirAciklama3 = "STOK_ACIKLAMA5" Then txtACIKLAMA3.Text = cSTKKART.STKACIK5 Else GoTo 1400
1400:           If glb_bFisDetaydaTumRenkBedenlerGelsin = 1 Then GoTo 1410 Else GoTo 1420
1410:           LoadComboRenkAll()
                ' Both combos follow the same setting. A value of 1 loads the full color and size
                ' lists, and any other value uses LoadComboRenk and LoadComboBeden.
                LoadComboBedenAll()
                GoTo 1430
1420:           LoadComboRenk()
                LoadComboBeden()

1430:           cSTKFIYAT = New clsSTKFIYAT(True)
                ' The new object is replaced at once by the result of Apply_CariFiyatIskonto. Its
                ' CARFIYKDVNO, CARFIYNO and CARFIYTUTAR steer the VAT and price choices below.
                Dim cCARFIYAT As New clsCARFIYAT(True)
                cCARFIYAT = Apply_CariFiyatIskonto()
                ' The VAT rate is chosen in order: the receipt header rate FISGENKDVORAN when that
                ' setting is 1; else zero when both zero-rate settings are 1; else the rate for
                ' the customer price's VAT number when it is above 0; else the rate for the
                ' stock's general VAT number. For example, with the header setting 0 and
                ' CARFIYKDVNO 0, the rate comes from STKGENKDVNO.
                If glb_bFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl = 1 Then GoTo 1450 Else GoTo 1500
1450:           txtKDVORAN.Text = FISGENKDVORAN
                GoTo 1580
1500:           If glb_bFisKesetkenHerzamanKdvOraniSifirGelsin = 1 And glb_bVergiUygulamaDurumuSorulsun = 1 Then GoTo 1510 Else GoTo 1550
1510:           txtKDVORAN.Text = 0
                ' The zero rate applies only when both settings are 1. Either one alone falls
                ' through to the VAT-number lookups.
                GoTo 1580
1550:           If cCARFIYAT.CARFIYKDVNO > 0 Then GoTo 1560 Else GoTo 1570
1560:           txtKDVORAN.Text = GetStokKDVOran(cCARFIYAT.CARFIYKDVNO)
                GoTo 1580
1570:           txtKDVORAN.Text = GetStokKDVOran(cSTKKART.STKGENKDVNO)
1580:           If IsNumeric(txtKDVORAN.Text) Then GoTo 1590 Else GoTo 1850
1590:           dKDVOran = CDbl(txtKDVORAN.Text)

1850:
                ' And binds tighter than Or, so this reads as (exit with a non-blank customer
                ' price number) or (a non-zero customer amount). An entry with CARFIYTUTAR 50
                ' therefore takes the customer branch. An exit with CARFIYNO set and amount 0
                ' takes it too, through the list lookup at 1858.
                If (GCFLAG = typGirisCikisFlag.Cikis) And (Trim(cCARFIYAT.CARFIYNO) <> "") Or cCARFIYAT.CARFIYTUTAR <> 0 Then GoTo CariFiyatGiris
                ' Without a customer price, the search moves on to the customer's price lists and
                ' then the general list.
                GoTo 1900
' A non-zero customer amount becomes the local price as it is, with no VAT division and no
' currency. SIPHARFIYTIP is not set on this path.
CariFiyatGiris: If cCARFIYAT.CARFIYTUTAR <> 0 Then GoTo 1855 Else GoTo 1858
1855:           txtFIYAT.Text = cCARFIYAT.CARFIYTUTAR
                txtDOVIZLIFIYAT.Text = ""
                lblDOVIZKODU.Text = ""
                lblDOVIZTURU.Text = ""

                ' Jumping to 2160 skips OnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin. That call
                ' runs only on the general-list path.
                GoTo 2160
1858:           cSTKFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", cCARFIYAT.CARFIYNO)
                ' When the flag is 1 the stored amount is divided by 1 + rate/100. For example,
                ' 118 at 18 percent gives 100. If the rate was not numeric, dKDVOran stays 0 and the
                ' amount is unchanged.
                If cSTKFIYAT.STKFIYKDVFLAG = 1 Then GoTo 1860 Else GoTo 1870
1860:           If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then GoTo 1862 Else GoTo 1864
1862:           txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                ' The local price is the amount without VAT times the rate for its currency code and
                ' type. For example, 10 at a rate of 30 gives 300.
                txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1) * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                GoTo 1880
1864:           txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                txtDOVIZLIFIYAT.Text = ""
                lblDOVIZKODU.Text = ""
                lblDOVIZTURU.Text = ""

                GoTo 1880
1870:           If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then GoTo 1872 Else GoTo 1874
1872:           txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                ' Without VAT division, the local price is the stored amount times the currency
                ' rate. For example, 5 at a rate of 30 gives 150.
                txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                GoTo 1880
1874:           txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                txtDOVIZLIFIYAT.Text = ""
                lblDOVIZKODU.Text = ""
                lblDOVIZTURU.Text = ""

1880:           SIPHARFIYTIP = cCARFIYAT.CARFIYNO
                ' SIPHARFIYTIP keeps the list number whose price was used, so it always matches
                ' the shown price on the list paths.
                GoTo 2160
1900:
                ' Without a usable customer price, an exit uses the customer's sale price list,
                ' except a return that the purchase list below takes.
                If (GCFLAG = typGirisCikisFlag.Cikis) And (Trim(cCARKART.CARSTKSATISFIYNO) <> "") And Not (MAINIADE = typNormalIade.Iade And Trim(cCARKART.CARSTKALISFIYNO) <> "") Then GoTo OnlineFiyatGenel1 Else GoTo 1950

OnlineFiyatGenel1:
                ' The four-way split on VAT flag and currency code repeats in each of the five
                ' list blocks and in the customer-list block above. A change to price conversion
                ' has to be made in all six.
                cSTKFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", cCARKART.CARSTKSATISFIYNO)
                If cSTKFIYAT.STKFIYKDVFLAG = 1 Then GoTo 1910 Else GoTo 1920
1910:           If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then GoTo 1912 Else GoTo 1914
1912:           txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1) * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                GoTo 1930
1914:           txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                txtDOVIZLIFIYAT.Text = ""
                lblDOVIZKODU.Text = ""
                lblDOVIZTURU.Text = ""


                GoTo 1930
1920:           If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then GoTo 1922 Else GoTo 1924
1922:           txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                GoTo 1930
1924:           txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                txtDOVIZLIFIYAT.Text = ""
                lblDOVIZKODU.Text = ""
                lblDOVIZTURU.Text = ""

1930:           SIPHARFIYTIP = cCARKART.CARSTKSATISFIYNO
                GoTo 2160

                'giriş alış
1950:
                ' An entry uses the customer's purchase price list, except a return that the
                ' sales list below takes.
                If (GCFLAG = typGirisCikisFlag.Giris) And (Trim(cCARKART.CARSTKALISFIYNO) <> "") And Not (MAINIADE = typNormalIade.Iade And Trim(cCARKART.CARSTKSATISFIYNO) <> "") Then GoTo OnlineFiyatGenel2 Else GoTo 2000

OnlineFiyatGenel2:

                ' The customer's purchase list is looked up for the same item and direction. For
                ' example, an ordinary entry with CARSTKALISFIYNO set lands here, while an entry
                ' return with a sale list goes to 2000.
                cSTKFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", cCARKART.CARSTKALISFIYNO)
                If cSTKFIYAT.STKFIYKDVFLAG = 1 Then GoTo 1960 Else GoTo 1970
1960:           If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then GoTo 1962 Else GoTo 1964
1962:           txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1) * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                GoTo 1980
1964:           txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                txtDOVIZLIFIYAT.Text = ""
                lblDOVIZKODU.Text = ""
                lblDOVIZTURU.Text = ""

                GoTo 1980
1970:           If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then GoTo 1972 Else GoTo 1974
1972:           txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                GoTo 1980
1974:           txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                txtDOVIZLIFIYAT.Text = ""
                lblDOVIZKODU.Text = ""
                lblDOVIZTURU.Text = ""

1980:           SIPHARFIYTIP = cCARKART.CARSTKALISFIYNO
                GoTo 2160


2000:
                ' An entry return uses the sale list, even when the customer also has a purchase
                ' list.
                If (GCFLAG = typGirisCikisFlag.Giris) And (Trim(cCARKART.CARSTKSATISFIYNO) <> "") And MAINIADE = typNormalIade.Iade Then GoTo OnlineFiyatGenel3 Else GoTo 2050

OnlineFiyatGenel3:

                cSTKFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", cCARKART.CARSTKSATISFIYNO)
                If cSTKFIYAT.STKFIYKDVFLAG = 1 Then GoTo 2010 Else GoTo 2020
2010:           If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then GoTo 2012 Else GoTo 2014
2012:           txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1) * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                GoTo 2030
2014:           txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                txtDOVIZLIFIYAT.Text = ""
                lblDOVIZKODU.Text = ""
                lblDOVIZTURU.Text = ""

                GoTo 2030
2020:           If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then GoTo 2022 Else GoTo 2024
2022:           txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                GoTo 2030
2024:           txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                txtDOVIZLIFIYAT.Text = ""
                lblDOVIZKODU.Text = ""
                lblDOVIZTURU.Text = ""

2030:           SIPHARFIYTIP = cCARKART.CARSTKSATISFIYNO
                GoTo 2160

                'iade burada çıkış alış sorgulanacak
2050:
                ' An exit return uses the purchase list, even when the customer also has a sale
                ' list.
                If (GCFLAG = typGirisCikisFlag.Cikis) And (Trim(cCARKART.CARSTKALISFIYNO) <> "") And MAINIADE = typNormalIade.Iade Then GoTo OnlineFiyatGenel4 Else GoTo 2100

OnlineFiyatGenel4:
                cSTKFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", cCARKART.CARSTKALISFIYNO)
                If cSTKFIYAT.STKFIYKDVFLAG = 1 Then GoTo 2060 Else GoTo 2070
2060:           If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then GoTo 2062 Else GoTo 2064
2062:           txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1) * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                GoTo 2080
2064:           txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                txtDOVIZLIFIYAT.Text = ""
                lblDOVIZKODU.Text = ""
                lblDOVIZTURU.Text = ""

                GoTo 2080
2070:           If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then GoTo 2072 Else GoTo 2074
2072:           txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                GoTo 2080
2074:           txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                txtDOVIZLIFIYAT.Text = ""
                lblDOVIZKODU.Text = ""
                lblDOVIZTURU.Text = ""

2080:           SIPHARFIYTIP = cCARKART.CARSTKALISFIYNO
                GoTo 2160

                'burada çıkış -- stok fiyatları alır - genel
2100:

                ' Reached when no customer list applies. For example, both of the customer's list
                ' numbers are blank, or the entry is a return and only the purchase list is set.
                cSTKFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", MAINFIYTIP)

                If cSTKFIYAT.STKFIYKDVFLAG = 1 Then GoTo 2110 Else GoTo 2120
2110:           If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then GoTo 2112 Else GoTo 2114
2112:           txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1) * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                GoTo 2130
2114:           txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                txtDOVIZLIFIYAT.Text = ""
                lblDOVIZKODU.Text = ""
                lblDOVIZTURU.Text = ""

                GoTo 2130
2120:           If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then GoTo 2122 Else GoTo 2124
2122:           txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                GoTo 2130
2124:           txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                txtDOVIZLIFIYAT.Text = ""
                lblDOVIZKODU.Text = ""
                lblDOVIZTURU.Text = ""

2130:           SIPHARFIYTIP = MAINFIYTIP
2140:           Call OnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin()

2160:           If glb_bOtoMiktarGelsin = 1 Then
                    ' With automatic quantity on, cmdMiktarGir_Click is called and the exit
                    ' balance lookup below is skipped.
                    cmdMiktarGir_Click(Nothing, Nothing)
                Else
                    If GCFLAG = typGirisCikisFlag.Cikis Then
                        ' Only exits refresh the balances. GetStokBakiye is called with the
                        ' current DEPKOD and the chosen item, and then the order balance label is
                        ' filled from GetSiparisBakiye.
                        Call GetStokBakiye(DEPKOD, cSTKKART.STKKOD)
                        lblBakiyeSiparis.Text = GetSiparisBakiye()
                    End If
                End If

            End If
            ' The dialog is disposed whether the user chose Ok or cancelled.
            .Dispose()
        End With
        ' Clearing frm stops the error handler from disposing the dialog a second time if
        ' ToplamHesapla or cmdTamam_Click fails.
        frm = Nothing
        bNoAction = False
        ' Totals are recalculated after bNoAction is back to False, on both Ok and cancel.
        ToplamHesapla(True)

2170:     If glb_bOtoMiktarGelsin = 1 Then
            ' This check sits outside the With block, so it also runs after a cancel. It confirms
            ' only a numeric quantity above zero, so "" or "0" does nothing.
            If IsNumeric(txtMIKTAR.Text) Then
                If CDbl(txtMIKTAR.Text) > 0 Then
                    cmdTamam_Click(Nothing, Nothing)
                End If
            End If
        End If
' Keeps the normal flow from running into the error handler.
Exit Sub

Hata_Renamed:
        ' Shows the handler name with the error number and description. No totals are recalculated
        ' after an error.
        MsgBox("(btnStokSelect_Click) Hata:" & Err.Number & "-" & Err.Description)
        If frm IsNot Nothing Then frm.Dispose()
        ' Resetting bNoAction here keeps the form out of the fill state after a failed selection.
        bNoAction = False
    End Sub


#End Region

End Class
