' Turns a scanned barcode into a stock line on the receipt item form and fills its quantity, unit,
' color, size, VAT rate and price fields. It first splits off a quantity typed after a separator,
' then strips a barcode layout that is chosen by a prefix and carries an embedded quantity, and
' then looks up the stock barcode. When bOnlineStokKart is 0 the lookup runs against the local SQL
' CE database, and otherwise it runs against the remote server opened by StartDBConn. Both paths
' fill the same temporaries (color, size, price type, layout quantity), which a shared tail then
' uses to load the combos and pick a price list. The tail reads form state such as cCARKART,
' GCFLAG and MAINIADE, records the chosen list in SIPHARFIYTIP, and returns True only when a stock
' card was found.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Convert
Imports OpenNETCF.Net
Imports OpenNETCF.Net.Ftp
Imports ProBarMobile.proBARMobilDataTransfer.DataTransfer
Imports ProBarMobile.proBARMobilRFID.clsRFID
Imports System.text
Imports System.xml

Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

    Private Function FindBarcode(ByVal sBarcode As String) As Boolean
        ' Any runtime error jumps to hata, which closes open readers and shows the error number
        ' and text. This includes a quantity string that does not convert to Double. The function
        ' then returns False.
        On Error GoTo hata

        Dim bLocalTransaction As Boolean
        Dim sBarcodeOzelTanim As String
        ' Holds the barcode layout row whose prefix matched the scan; its offsets drive the
        ' slicing of the embedded quantity and of the stock barcode.
        Dim cBARKODBOY As clsBARKODBOY
        Dim cmd As SqlCeCommand
        Dim cmd2 As SqlClient.SqlCommand
        Dim cSTKBARKOD As clsSTKBARKOD
        Dim tmpRetVal As Boolean
        ' Quantity typed after the separator; when it is above zero it overrides txtMIKTAR at the
        ' very end, after every other quantity rule has run.
        Dim dTmpMiktar As Double
        Dim dKDVOran As Double
        ' Starts as Nothing, so concatenating the STKOZKOD1 filter onto it yields just the filter
        ' clause; when glb_sSTKOZKOD1 is empty it adds nothing to the SQL.
        Dim StkOzkod1Str As String
        Dim iRec As Integer
        Dim dr As SqlCeDataReader
        Dim r As SqlDataReader

        Dim tmpRENK As Long
        Dim tmpBEDEN As Long
        Dim tmpRENKNO As Long
        Dim tmpBEDENNO As Long
        Dim tmpRENKKOD As String
        Dim tmpRENKACIKLAMA As String
        Dim tmpBEDENKOD As String
        Dim tmpBEDENACIKLAMA As String
        Dim tmpSTKFIYTIP As Integer
        ' Quantity taken from inside the barcode by a matched layout; 0 means no layout matched,
        ' and then the unit branches fall back to "1".
        Dim dTmpMiktarOz1 As Double
        ' Boyut1 is the color RBNO and Boyut2 the size RBNO of the stock barcode; 0 means the
        ' barcode has no color or size.
        Dim iStkBarBoyut1, iStkBarBoyut2 As Integer

        'fis deger set
        bFormEdit = False

        cSTKBARKOD = New clsSTKBARKOD(True)
        ' Filled only when a layout prefix matches; otherwise its fields are not read later.
        cBARKODBOY = New clsBARKODBOY(True)

        ' Stays False until a stock barcode row is read, and every later step that fills the form
        ' is guarded by it.
        tmpRetVal = False

        Dim strBarkod As String = ""
        Dim strMiktar As String = ""

        'barkod ile miktar arasında ayraç tanımlıysa miktar barkoddan ayrılıyor
        If glb_BarkodMiktarAyraci <> "" Then
            ' Only the first occurrence of the separator splits the text. With "*" as separator,
            ' "ABC123*2,5" has InStr 7, so the barcode is Mid(1,6)="ABC123" and the quantity is
            ' Mid(8,10-7)="2,5".
            If InStr(sBarcode, glb_BarkodMiktarAyraci) > 0 Then
                strBarkod = Mid(sBarcode, 1, InStr(sBarcode, glb_BarkodMiktarAyraci) - 1)
                strMiktar = Mid(sBarcode, InStr(sBarcode, glb_BarkodMiktarAyraci) + 1, sBarcode.Length - InStr(sBarcode, glb_BarkodMiktarAyraci))
                ' Both comma and dot are mapped to the decimal character from
                ' WhatToUseDecimalPointer, so "2,5" and "2.5" read the same before the implicit
                ' conversion to Double.
                strMiktar = Replace(strMiktar, ",", WhatToUseDecimalPointer())
                strMiktar = Replace(strMiktar, ".", WhatToUseDecimalPointer())
                dTmpMiktar = strMiktar
                sBarcode = strBarkod
            End If
        End If

        ' 0 selects the local SQL CE tables (tb prefix); any other value selects the remote tables
        ' over dbConn.
        If bOnlineStokKart = 0 Then

            'sql komutu oluştur
            cmd = New SqlCeCommand

            ' Without an open local connection the function leaves with its default False result
            ' and changes no field.
            If dbConnCE.State <> ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.Information)
                Exit Function
            End If

            With cmd
                .Connection = dbConnCE

                'barkod boylarını oku
                .CommandText = "SELECT     BARBOYNO, BARBOYACIKLAMA, BARBOYSKBAS, BARBOYSKBOY, BARBOY1BAS, BARBOY1BOY, BARBOY2BAS FROM tbBARKODBOY WHERE (BARBOYNO > 1000) AND BARBOYACIKLAMA <> ''"

                ' Each layout above 1000 with a non-empty prefix is tried in turn. The loop stops
                ' at the first match.
                dr = .ExecuteReader()
                ' Layout offsets are zero-based, which is why each Mid call below adds 1.
                Do While dr.Read

                    'Marka Kod Okutuldu
                    'Boyut 7 hanelikse
                    'Miktar okutulmuş 5 hanelidir bu; 41318
                    '3 Hanesi Tam Sayı Olarak Kabul Edilecek;1 Hanesi
                    'Ondalık kısmı olarak kabul edilecek,1 hanesi sıfır olarak girilecek (GİRİLMİYOR)
                    sBarcodeOzelTanim = IfDBNull(dr("BARBOYACIKLAMA"), "")

                    ' When the prefix is longer than the scan, Mid returns the whole shorter scan,
                    ' so the comparison fails and the next layout is tried.
                    If Not sBarcodeOzelTanim = Mid(sBarcode, 1, sBarcodeOzelTanim.Length) Then
                        Continue Do
                    Else

                        Dim sMiktarKisim1 As String
                        Dim sMiktarKisim2 As String

                        cBARKODBOY.BARBOYNO = IfDBNull(dr("BARBOYNO"), 0)
                        cBARKODBOY.BARBOYACIKLAMA = IfDBNull(dr("BARBOYACIKLAMA"), "")
                        cBARKODBOY.BARBOYSKBAS = IfDBNull(dr("BARBOYSKBAS"), 0)
                        cBARKODBOY.BARBOYSKBOY = IfDBNull(dr("BARBOYSKBOY"), 0)
                        cBARKODBOY.BARBOY1BAS = IfDBNull(dr("BARBOY1BAS"), 0)
                        cBARKODBOY.BARBOY1BOY = IfDBNull(dr("BARBOY1BOY"), 0)
                        cBARKODBOY.BARBOY2BAS = IfDBNull(dr("BARBOY2BAS"), 0)

                        ' The quantity field starts at BARBOY1BAS and is BARBOY1BOY characters
                        ' long, and its last BARBOY2BAS characters are the decimals. Example with
                        ' 1BAS 7, 1BOY 5, 2BAS 2 on "271234500350": part 1 is Mid(8,3)="003" and
                        ' part 2 is Mid(11,2)="50". Joined they give 3.5.
                        sMiktarKisim1 = Mid(sBarcode, cBARKODBOY.BARBOY1BAS + 1, cBARKODBOY.BARBOY1BOY - cBARKODBOY.BARBOY2BAS)
                        sMiktarKisim2 = Mid(sBarcode, cBARKODBOY.BARBOY1BAS + 1 + cBARKODBOY.BARBOY1BOY - cBARKODBOY.BARBOY2BAS, cBARKODBOY.BARBOY2BAS)
                        dTmpMiktarOz1 = sMiktarKisim1 & WhatToUseDecimalPointer() & sMiktarKisim2

                        ' From here on sBarcode holds only the stock barcode slice, so the
                        ' tbSTKBARKOD lookup and txtBARKOD use it instead of the raw scan.
                        ' Example: SKBAS 0 and SKBOY 7 give "2712345".
                        sBarcode = Mid(sBarcode, cBARKODBOY.BARBOYSKBAS + 1, cBARKODBOY.BARBOYSKBOY)
                        Exit Do

                    End If

                Loop

                ' The layout reader must be closed before the same command runs the barcode query.
                dr.Close()

                dr.Dispose()


                .CommandText = "SELECT  tbSTKBARKOD.STKBARKOD, tbSTKBARKOD.STKBARSTKKOD, tbSTKBARKOD.STKBARBRMNO, tbSTKBARKOD.STKBARBOYUT1, tbSTKBARKOD.STKBARBOYUT2,tbSTKBARKOD.STKBARKATSAYI,tbSTKBARKOD.STKBARFIYTIP " & _
                " FROM tbSTKBARKOD WHERE STKBARKOD = @STKBARKOD"
                ' The scan is trimmed, so leading or trailing spaces from the scanner do not stop
                ' the barcode match.
                .Parameters.AddWithValue("@STKBARKOD", Trim(sBarcode))

                dr = .ExecuteReader

                If dr.Read() = True Then

                    ' The optional STKOZKOD1 filter narrows which stock cards count as found. A
                    ' barcode whose card has another STKOZKOD1 gives iRec 0 and the function
                    ' returns False.
                    If glb_sSTKOZKOD1 <> "" Then
                        StkOzkod1Str = StkOzkod1Str & " AND tbSTKKART.STKOZKOD1 = @STKOZKOD1"
                    End If

                    cmd.CommandText = "SELECT COUNT(*) as TK FROM tbSTKKART WHERE STKKOD = @STKKOD" & (StkOzkod1Str)
                    ' The barcode parameter must be cleared before the count query adds its own
                    ' parameters on the same command.
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@STKKOD", dr("STKBARSTKKOD"))
                    If glb_sSTKOZKOD1 <> "" Then
                        cmd.Parameters.AddWithValue("@STKOZKOD1", glb_sSTKOZKOD1)
                    End If

                    iRec = cmd.ExecuteScalar

                    ' A barcode row whose stock card is absent or filtered out ends the function
                    ' here. The readers and command are disposed, and no form field has been
                    ' changed.
                    If iRec = 0 Then

                        dr.Close()
                        dr.Dispose()
                        cmd.Dispose()
                        Return False

                    End If

                    tmpRetVal = True

                    cSTKKART = New clsSTKKART(True)
                    cSTKKART.STKKOD = dr("STKBARSTKKOD")

                    ' Select_Local fills the rest of cSTKKART from the local card, including the
                    ' five STKACIK texts and STKGENKDVNO used for VAT later.
                    cSTKKART.Select_Local()

                    txtSTKKOD.Text = cSTKKART.STKKOD
                    txtSTKCINSI.Text = cSTKKART.STKCINSI
                    lblSTKACIKLAMA.Text = cSTKKART.STKACIK1

                    ' Each of the three line-description boxes is fed from the stock description
                    ' chosen in its setting. An empty or unknown setting leaves the box as it was.
                    If glb_sFisSatirAciklama1 = "" Then

                    ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA1" Then
                        txtACIKLAMA1.Text = cSTKKART.STKACIK1
                    ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA2" Then
                        txtACIKLAMA1.Text = cSTKKART.STKACIK2
                    ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA3" Then
                        txtACIKLAMA1.Text = cSTKKART.STKACIK3
                    ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA4" Then
                        txtACIKLAMA1.Text = cSTKKART.STKACIK4
                    ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA5" Then
                        txtACIKLAMA1.Text = cSTKKART.STKACIK5
                    End If


                    If glb_sFisSatirAciklama2 = "" Then

                    ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA1" Then
                        txtACIKLAMA2.Text = cSTKKART.STKACIK1
                    ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA2" Then
                        txtACIKLAMA2.Text = cSTKKART.STKACIK2
                    ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA3" Then
                        txtACIKLAMA2.Text = cSTKKART.STKACIK3
                    ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA4" Then
                        txtACIKLAMA2.Text = cSTKKART.STKACIK4
                    ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA5" Then
                        txtACIKLAMA2.Text = cSTKKART.STKACIK5
                    End If


                    If glb_sFisSatirAciklama3 = "" Then

                    ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA1" Then
                        txtACIKLAMA3.Text = cSTKKART.STKACIK1
                    ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA2" Then
                        txtACIKLAMA3.Text = cSTKKART.STKACIK2
                    ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA3" Then
                        txtACIKLAMA3.Text = cSTKKART.STKACIK3
                    ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA4" Then
                        txtACIKLAMA3.Text = cSTKKART.STKACIK4
                    ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA5" Then
                        txtACIKLAMA3.Text = cSTKKART.STKACIK5
                    End If

                    cboSTKBIRIM.Text = cSTKKART.STKBIRIM

                    ' STKBARBRMNO selects which unit the barcode counts in. Values 0 and 1 fill
                    ' the main quantity, and 2 fills the second-unit quantity and its label.
                    ' Values 3 to 5 leave both quantities alone.
                    If dr("STKBARBRMNO") = 0 Then

                        ' When the setting is 1, the barcode's multiplier becomes the quantity and
                        ' any quantity embedded by a layout is ignored. Example: a pack barcode
                        ' with STKBARKATSAYI 12 puts 12.
                        If glb_bFisMiktardaBarkodKatsayisiniGetir = 1 Then
                            txtMIKTAR.Text = dr("STKBARKATSAYI")
                        Else
                            'Birimli Barkod Ozel Tanımlıyorsa
                            If Not dTmpMiktarOz1 = 0 Then
                                txtMIKTAR.Text = dTmpMiktarOz1
                                ' hxd_bBirimliBarkod records that the quantity came from inside
                                ' the barcode; it is only set here, never cleared in this
                                ' function.
                                hxd_bBirimliBarkod = True
                            Else
                                txtMIKTAR.Text = "1"
                            End If

                        End If
                        ' MiktarHesapla receives the quantity text and unit index 1 or 2, matching
                        ' the box that was just filled.
                        MiktarHesapla(txtMIKTAR.Text, 1)

                    ElseIf dr("STKBARBRMNO") = 1 Then

                        If glb_bFisMiktardaBarkodKatsayisiniGetir = 1 Then
                            txtMIKTAR.Text = dr("STKBARKATSAYI")
                        Else
                            'Birimli Barkod Ozel Tanımlıyorsa
                            If Not dTmpMiktarOz1 = 0 Then
                                txtMIKTAR.Text = dTmpMiktarOz1
                                hxd_bBirimliBarkod = True
                            Else
                                txtMIKTAR.Text = "1"
                            End If
                        End If
                        MiktarHesapla(txtMIKTAR.Text, 1)

                    ElseIf dr("STKBARBRMNO") = 2 Then

                        ' The second unit never takes the layout quantity; it gets either the
                        ' multiplier or "1".
                        If glb_bFisMiktardaBarkodKatsayisiniGetir = 1 Then
                            txtMIKTAR2.Text = dr("STKBARKATSAYI")
                        Else
                            txtMIKTAR2.Text = "1"
                        End If

                        lblBirim2.Text = cSTKKART.STKBIRIM2
                        MiktarHesapla(txtMIKTAR2.Text, 2)

                    ElseIf dr("STKBARBRMNO") = 3 Then
                    ElseIf dr("STKBARBRMNO") = 4 Then
                    ElseIf dr("STKBARBRMNO") = 5 Then
                        'iş barkodu komisyon işleminin karşılığı olarak kullanılmıyor

                    End If

                    ' These are read only when a barcode row exists; otherwise both stay 0 and the
                    ' color and size lookups below are skipped.
                    iStkBarBoyut1 = IfDBNull(dr("STKBARBOYUT1"), 0)
                    iStkBarBoyut2 = IfDBNull(dr("STKBARBOYUT2"), 0)

                    ' The check is on the value or 0, so a null price type leaves tmpSTKFIYTIP at
                    ' 0 and the price tail falls through to MAINFIYTIP.
                    If IsNumeric(IfDBNull(dr("STKBARFIYTIP"), 0)) Then

                        tmpSTKFIYTIP = IfDBNull(dr("STKBARFIYTIP"), 0)

                    End If

                End If

                dr.Close()
                dr.Dispose()

                ' Parameters are cleared because the color and size queries below put the RBNO
                ' number directly into the SQL text.
                .Parameters.Clear()

                'Stk Barkoda ait renk ve beden kodu renkbeden tablosundan aktarılıyor
                If Not iStkBarBoyut2 = 0 Then

                    ' The size row is read under the same aliases as the online join, and
                    ' RBSIRANO2 becomes tmpBEDEN, which later decides whether the size combo is
                    ' loaded.
                    .CommandText = "SELECT tbRENKBEDEN.RBSIRANO AS RBSIRANO2, tbRENKBEDEN.RBNO AS RBNO2, tbRENKBEDEN.RBKOD AS RBKOD2, tbRENKBEDEN.RBACIKLAMA AS RBACIKLAMA2 " & _
                    " FROM tbRENKBEDEN WHERE RBNO = " & iStkBarBoyut2 & ""
                    dr = .ExecuteReader

                    If dr.Read = True Then
                        tmpBEDEN = IfDBNull(dr("RBSIRANO2"), 0)
                        tmpBEDENNO = IfDBNull(dr("RBNO2"), 0)
                        tmpBEDENKOD = IfDBNull(dr("RBKOD2"), "")
                        tmpBEDENACIKLAMA = IfDBNull(dr("RBACIKLAMA2"), "")
                    End If
                    dr.Close()
                    dr.Dispose()

                End If


                ' The color lookup mirrors the size lookup with Boyut1; a missing tbRENKBEDEN row
                ' leaves tmpRENK at 0, and then the color combo is not touched.
                If Not iStkBarBoyut1 = 0 Then

                    .CommandText = "SELECT tbRENKBEDEN.RBSIRANO, tbRENKBEDEN.RBNO, tbRENKBEDEN.RBKOD, tbRENKBEDEN.RBACIKLAMA " & _
                    " FROM tbRENKBEDEN WHERE RBNO = " & iStkBarBoyut1 & ""
                    dr = .ExecuteReader
                    If dr.Read = True Then
                        tmpRENK = IfDBNull(dr("RBSIRANO"), 0)
                        tmpRENKNO = IfDBNull(dr("RBNO"), 0)
                        tmpRENKKOD = IfDBNull(dr("RBKOD"), "")
                        tmpRENKACIKLAMA = IfDBNull(dr("RBACIKLAMA"), "")
                    End If
                    dr.Close()
                    dr.Dispose()

                End If

            End With

            cmd.Dispose()

        Else

            ' The remote filter names STKKART without the tb prefix because the remote tables have
            ' no tb prefix.
            If glb_sSTKOZKOD1 <> "" Then
                StkOzkod1Str = StkOzkod1Str & " AND STKKART.STKOZKOD1 = @STKOZKOD1"
            End If

            ' The remote branch covers layouts, barcode, stock card, color and size in two reader
            ' passes, where the local branch needs up to five queries.
            cmd2 = New SqlClient.SqlCommand

            'flag reset
            bLocalTransaction = False

            ' A failed connection leaves the function with False before any field is changed.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Exit Function
            End If

            'flag set
            bLocalTransaction = True

            ' bLocalTransaction becomes True only after the connection opens, so the hata handler
            ' calls StopDBConn only for a connection this call opened.
            With cmd2

                .Connection = dbConn

                ' Same layout rule as the local branch, read from the remote BARKODBOY table.
                .CommandText = "SELECT     BARBOYNO, BARBOYACIKLAMA, BARBOYSKBAS, BARBOYSKBOY, BARBOY1BAS, BARBOY1BOY, BARBOY2BAS FROM BARKODBOY WHERE (BARBOYNO > 1000) AND BARBOYACIKLAMA <> ''"

                'select işlemi çalıştır
                r = .ExecuteReader

                'çözdürme ömrü belli değil dolayısıyla kayıt okundukça denenir ve bitene kadar dener
                Do While r.Read = True

                    'Marka Kod Okutuldu
                    'Boyut 7 hanelikse
                    'Miktar okutulmuş 5 hanelidir bu; 41318
                    '3 Hanesi Tam Sayı Olarak Kabul Edilecek;1 Hanesi
                    'Ondalık kısmı olarak kabul edilecek,1 hanesi sıfır olarak girilecek (GİRİLMİYOR)
                    sBarcodeOzelTanim = IfDBNull(r("BARBOYACIKLAMA"), "")

                    If Not sBarcodeOzelTanim = Mid(sBarcode, 1, sBarcodeOzelTanim.Length) Then
                        Continue Do
                    Else

                        Dim sMiktarKisim1 As String
                        Dim sMiktarKisim2 As String

                        cBARKODBOY.BARBOYNO = IfDBNull(r("BARBOYNO"), 0)
                        cBARKODBOY.BARBOYACIKLAMA = IfDBNull(r("BARBOYACIKLAMA"), "")
                        cBARKODBOY.BARBOYSKBAS = IfDBNull(r("BARBOYSKBAS"), 0)
                        cBARKODBOY.BARBOYSKBOY = IfDBNull(r("BARBOYSKBOY"), 0)
                        cBARKODBOY.BARBOY1BAS = IfDBNull(r("BARBOY1BAS"), 0)
                        cBARKODBOY.BARBOY1BOY = IfDBNull(r("BARBOY1BOY"), 0)
                        cBARKODBOY.BARBOY2BAS = IfDBNull(r("BARBOY2BAS"), 0)

                        ' Same slicing as the local branch; see the worked example there.
                        sMiktarKisim1 = Mid(sBarcode, cBARKODBOY.BARBOY1BAS + 1, cBARKODBOY.BARBOY1BOY - cBARKODBOY.BARBOY2BAS)
                        sMiktarKisim2 = Mid(sBarcode, cBARKODBOY.BARBOY1BAS + 1 + cBARKODBOY.BARBOY1BOY - cBARKODBOY.BARBOY2BAS, cBARKODBOY.BARBOY2BAS)
                        dTmpMiktarOz1 = sMiktarKisim1 & WhatToUseDecimalPointer() & sMiktarKisim2

                        sBarcode = Mid(sBarcode, cBARKODBOY.BARBOYSKBAS + 1, cBARKODBOY.BARBOYSKBOY)
                        Exit Do

                    End If

                Loop

                ' The layout reader is closed first because the same connection then opens a
                ' second reader for the barcode query.
                r.Close()

                ' The inner join on STKKART makes a barcode without a stock card return no row,
                ' which plays the role of the local count check. The two left joins bring color
                ' (Boyut1) and size (Boyut2). A linked color or size row whose RBBOYUT is not 1
                ' removes the whole row.
                .CommandText = "SELECT     STKKART.STKCINSI,STKKART.STKBIRIM,STKKART.STKBIRIM2,STKBARKOD.STKBARKOD, STKBARKOD.STKBARSTKKOD, STKBARKOD.STKBARBOYUT1, STKBARKOD.STKBARBOYUT2,STKBARKOD.STKBARKATSAYI, RENKBEDEN.RBSIRANO,                       RENKBEDEN.RBNO, RENKBEDEN.RBKOD, RENKBEDEN.RBACIKLAMA, RENKBEDEN_1.RBSIRANO AS RBSIRANO2, RENKBEDEN_1.RBNO AS RBNO2,                        RENKBEDEN_1.RBKOD AS RBKOD2, RENKBEDEN_1.RBACIKLAMA AS RBACIKLAMA2,STKBARKOD.STKBARBRMNO,STKBARKOD.STKBARFIYTIP FROM         STKBARKOD LEFT OUTER JOIN                       RENKBEDEN RENKBEDEN_1 ON STKBARKOD.STKBARBOYUT2 = RENKBEDEN_1.RBNO LEFT OUTER JOIN                       RENKBEDEN ON STKBARKOD.STKBARBOYUT1 = RENKBEDEN.RBNO  INNER JOIN STKKART ON STKKART.STKKOD = STKBARKOD.STKBARSTKKOD WHERE     (RENKBEDEN.RBBOYUT = 1 OR                       RENKBEDEN.RBBOYUT IS NULL) AND (RENKBEDEN_1.RBBOYUT = 1 OR                       RENKBEDEN_1.RBBOYUT IS NULL) AND (STKBARKOD.STKBARKOD = @STKBARKOD)" & (StkOzkod1Str)
                .Parameters.AddWithValue("@STKBARKOD", Trim(sBarcode))
                If glb_sSTKOZKOD1 <> "" Then
                    .Parameters.AddWithValue("@STKOZKOD1", glb_sSTKOZKOD1)
                End If

                r = .ExecuteReader

            End With

            ' At most one row is used; the color, size, price type and unit data all come from
            ' this one joined row.
            If r.Read = True Then

                tmpRetVal = True

                cSTKKART = New clsSTKKART(True)
                ' Single quotes in text columns are turned into spaces before they reach cSTKKART
                ' and the form fields.
                cSTKKART.STKKOD = Replace(r("STKBARSTKKOD"), "'", " ")

                ' Null join columns leave the temporaries at 0 or Nothing, so a barcode without
                ' color or size loads no combo.
                If Not IsDBNull(r("RBSIRANO")) Then tmpRENK = r("RBSIRANO")
                If Not IsDBNull(r("RBSIRANO2")) Then tmpBEDEN = r("RBSIRANO2")
                If Not IsDBNull(r("RBNO")) Then tmpRENKNO = r("RBNO")
                If Not IsDBNull(r("RBNO2")) Then tmpBEDENNO = r("RBNO2")
                If Not IsDBNull(r("RBKOD")) Then tmpRENKKOD = Replace(r("RBKOD"), "'", " ")
                If Not IsDBNull(r("RBKOD2")) Then tmpBEDENKOD = Replace(r("RBKOD2"), "'", " ")
                If Not IsDBNull(r("RBACIKLAMA")) Then tmpRENKACIKLAMA = Replace(r("RBACIKLAMA"), "'", " ")
                If Not IsDBNull(r("RBACIKLAMA2")) Then tmpBEDENACIKLAMA = Replace(r("RBACIKLAMA2"), "'", " ")
                If IsNumeric(IfDBNull(r("STKBARFIYTIP"), 0)) Then tmpSTKFIYTIP = IfDBNull(r("STKBARFIYTIP"), 0)

                txtSTKKOD.Text = cSTKKART.STKKOD
                txtSTKCINSI.Text = Replace(r("STKCINSI"), "'", " ")
                cboSTKBIRIM.Text = Replace(r("STKBIRIM"), "'", " ")

                ' Same unit rules as the local branch, except that the second-unit label comes
                ' from the joined STKBIRIM2 column rather than from the card object.
                If r("STKBARBRMNO") = 0 Then
                    If glb_bFisMiktardaBarkodKatsayisiniGetir = 1 Then
                        txtMIKTAR.Text = r("STKBARKATSAYI")
                    Else
                        'Birimli barkod özel tanımlama
                        If Not dTmpMiktarOz1 = 0 Then
                            txtMIKTAR.Text = dTmpMiktarOz1 : hxd_bBirimliBarkod = True
                        Else
                            txtMIKTAR.Text = "1"
                        End If
                    End If
                    MiktarHesapla(txtMIKTAR.Text, 1)
                ElseIf r("STKBARBRMNO") = 1 Then

                    If glb_bFisMiktardaBarkodKatsayisiniGetir = 1 Then
                        txtMIKTAR.Text = r("STKBARKATSAYI")
                    Else
                        'Birimli barkod özel tanımlama
                        If Not dTmpMiktarOz1 = 0 Then
                            txtMIKTAR.Text = dTmpMiktarOz1 : hxd_bBirimliBarkod = True
                        Else
                            txtMIKTAR.Text = "1"
                        End If
                    End If
                    MiktarHesapla(txtMIKTAR.Text, 1)
                ElseIf r("STKBARBRMNO") = 2 Then
                    If glb_bFisMiktardaBarkodKatsayisiniGetir = 1 Then
                        txtMIKTAR2.Text = r("STKBARKATSAYI")
                    Else
                        txtMIKTAR2.Text = "1"
                    End If
                    lblBirim2.Text = r("STKBIRIM2")
                    MiktarHesapla(txtMIKTAR2.Text, 2)
                ElseIf r("STKBARBRMNO") = 3 Then
                ElseIf r("STKBARBRMNO") = 4 Then
                ElseIf r("STKBARBRMNO") = 5 Then
                    'iş barkodu komisyon işleminin karşılığı olarak kullanılmıyor

                End If

            End If

            ' The reader is closed before Select_Online, which reads the full card for its
            ' description texts.
            r.Close()

            If bLocalTransaction = False Then
                StopDBConn()
            End If

            If tmpRetVal = True Then
                ' Only the description texts are taken from the full card here; code, kind and
                ' unit were already filled from the joined row.
                cSTKKART.Select_Online()
                lblSTKACIKLAMA.Text = cSTKKART.STKACIK1

                If glb_sFisSatirAciklama1 = "" Then

                ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA1" Then
                    txtACIKLAMA1.Text = cSTKKART.STKACIK1
                ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA2" Then
                    txtACIKLAMA1.Text = cSTKKART.STKACIK2
                ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA3" Then
                    txtACIKLAMA1.Text = cSTKKART.STKACIK3
                ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA4" Then
                    txtACIKLAMA1.Text = cSTKKART.STKACIK4
                ElseIf glb_sFisSatirAciklama1 = "STOK_ACIKLAMA5" Then
                    txtACIKLAMA1.Text = cSTKKART.STKACIK5
                End If


                If glb_sFisSatirAciklama2 = "" Then

                ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA1" Then
                    txtACIKLAMA2.Text = cSTKKART.STKACIK1
                ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA2" Then
                    txtACIKLAMA2.Text = cSTKKART.STKACIK2
                ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA3" Then
                    txtACIKLAMA2.Text = cSTKKART.STKACIK3
                ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA4" Then
                    txtACIKLAMA2.Text = cSTKKART.STKACIK4
                ElseIf glb_sFisSatirAciklama2 = "STOK_ACIKLAMA5" Then
                    txtACIKLAMA2.Text = cSTKKART.STKACIK5
                End If


                If glb_sFisSatirAciklama3 = "" Then

                ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA1" Then
                    txtACIKLAMA3.Text = cSTKKART.STKACIK1
                ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA2" Then
                    txtACIKLAMA3.Text = cSTKKART.STKACIK2
                ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA3" Then
                    txtACIKLAMA3.Text = cSTKKART.STKACIK3
                ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA4" Then
                    txtACIKLAMA3.Text = cSTKKART.STKACIK4
                ElseIf glb_sFisSatirAciklama3 = "STOK_ACIKLAMA5" Then
                    txtACIKLAMA3.Text = cSTKKART.STKACIK5
                End If
            End If

        End If

        ' Appends a "-BSF" marker and the time of day to glb_timer. Ticks are 100 ns, so dividing
        ' by 100000 gives units of 10 ms.
        glb_timer = glb_timer & "-BSF" & Now.TimeOfDay.Ticks / 100000 & vbCrLf

        If tmpRetVal = True Then

            ' tmpRENK is the RBSIRANO of the color row, and only a positive value loads the color
            ' combo.
            If tmpRENK > 0 Then

                If glb_bFisDetaydaTumRenkBedenlerGelsin = 1 Then
                    LoadComboRenkAll()
                Else
                    LoadComboRenk()
                End If

                ' The combo text is built as RBNO-RBKOD RBACIKLAMA, so RBNO 12, code "K01" and
                ' text "Dark" give "12-K01 Dark". It must match an entry the load routine added.
                cboRENK.Text = tmpRENKNO & "-" & tmpRENKKOD & " " & tmpRENKACIKLAMA

            End If

            If tmpBEDEN > 0 Then

                If glb_bFisDetaydaTumRenkBedenlerGelsin = 1 Then
                    LoadComboBedenAll()
                Else
                    LoadComboBeden()
                End If

                cboBEDEN.Text = tmpBEDENNO & "-" & tmpBEDENKOD & " " & tmpBEDENACIKLAMA

            End If

            Dim cSTKFIYAT As clsSTKFIYAT
            Dim cCARFIYAT As clsCARFIYAT
            cSTKFIYAT = New clsSTKFIYAT(True)
            ' Apply_CariFiyatIskonto replaces this empty object with the customer-specific price
            ' record. Its CARFIYNO, CARFIYTUTAR and CARFIYKDVNO steer both the VAT rate and the
            ' price choice below.
            cCARFIYAT = New clsCARFIYAT(True)

            'cari fiyat kontrolü yapılacak burada
            cCARFIYAT = Apply_CariFiyatIskonto()

            ' The VAT rate is picked in this order: the receipt header rate when that setting is
            ' on; 0 when both the zero-VAT and ask-tax settings are 1; the customer price's VAT
            ' number; and last, the card's general VAT number.
            If glb_bFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl = 1 Then
                txtKDVORAN.Text = FISGENKDVORAN
            Else
                'SipKesKdvYoksaSifirKdvGelecek
                If glb_bFisKesetkenHerzamanKdvOraniSifirGelsin = 1 And glb_bVergiUygulamaDurumuSorulsun = 1 Then

                    txtKDVORAN.Text = 0

                ElseIf cCARFIYAT.CARFIYKDVNO > 0 Then

                    txtKDVORAN.Text = GetStokKDVOran(cCARFIYAT.CARFIYKDVNO)

                Else

                    txtKDVORAN.Text = GetStokKDVOran(cSTKKART.STKGENKDVNO)

                End If
            End If

            ' A non-numeric rate leaves dKDVOran at 0, so a VAT-inclusive list price is then
            ' divided by 1 and passes through unchanged.
            If Not IsNumeric(txtKDVORAN.Text) Then
                'SipKesKdvYoksaSifirKdvGelecek
            Else
                dKDVOran = txtKDVORAN.Text
            End If

            ' And binds tighter than Or, so the test reads (outgoing and the customer has a price
            ' list) or the customer has an explicit amount. An explicit amount therefore wins for
            ' both directions.
            If GCFLAG = typGirisCikisFlag.Cikis And Trim(cCARFIYAT.CARFIYNO) <> "" Or cCARFIYAT.CARFIYTUTAR <> 0 Then

                'eğer yeni girilmiş bir fiyat varsa o yeni girilen fiyatı getir

                If cCARFIYAT.CARFIYTUTAR <> 0 Then

                    ' The explicit customer amount is used as is, with no VAT reduction or
                    ' currency conversion. SIPHARFIYTIP is left unchanged in this case.
                    txtFIYAT.Text = cCARFIYAT.CARFIYTUTAR

                Else 'yoksa o carinin üzerindeki fiyat no yu temel fiyat listesinde ara ve onu getir

                    cSTKFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", cCARFIYAT.CARFIYNO)

                    ' KDVFLAG 1 means the list price includes VAT, and net = gross / (1 +
                    ' rate/100). Example: 118 at 18% gives 100. For a foreign-currency price the
                    ' local price is the reduced foreign price times the exchange rate.
                    If cSTKFIYAT.STKFIYKDVFLAG = 1 Then
                        If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then
                            txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                            lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                            lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                            txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1) * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                        Else
                            txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                            txtDOVIZLIFIYAT.Text = ""
                            lblDOVIZKODU.Text = ""
                            lblDOVIZTURU.Text = ""
                        End If
                    Else
                        ' For a net foreign price the foreign amount is shown as is and converted
                        ' at GetDovizKuru's rate. Example: 10 at rate 30 gives txtFIYAT 300.
                        If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then
                            txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                            lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                            lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                            txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                        Else
                            txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                            txtDOVIZLIFIYAT.Text = ""
                            lblDOVIZKODU.Text = ""
                            lblDOVIZTURU.Text = ""
                        End If
                    End If

                    'siparişe fiyat atanacak
                    SIPHARFIYTIP = cCARFIYAT.CARFIYNO

                End If

            ElseIf GCFLAG = typGirisCikisFlag.Cikis And Trim(cCARKART.CARSTKSATISFIYNO) <> "" And Not (MAINIADE = typNormalIade.Iade And Trim(cCARKART.CARSTKALISFIYNO) <> "") Then

                cSTKFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", cCARKART.CARSTKSATISFIYNO)

                If cSTKFIYAT.STKFIYKDVFLAG = 1 Then
                    If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                        lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1) * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                Else
                    If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                        lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                End If

                'siparişe fiyat atanacak
                SIPHARFIYTIP = cCARKART.CARSTKSATISFIYNO

            ElseIf GCFLAG = typGirisCikisFlag.Giris And Trim(cCARKART.CARSTKALISFIYNO) <> "" And Not (MAINIADE = typNormalIade.Iade And Trim(cCARKART.CARSTKSATISFIYNO) <> "") Then

                cSTKFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", cCARKART.CARSTKALISFIYNO)

                If cSTKFIYAT.STKFIYKDVFLAG = 1 Then
                    If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                        lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1) * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                Else
                    If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                        lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                End If

                'siparişe fiyat atanacak
                SIPHARFIYTIP = cCARKART.CARSTKALISFIYNO
            ElseIf GCFLAG = typGirisCikisFlag.Giris And Trim(cCARKART.CARSTKSATISFIYNO) <> "" And MAINIADE = typNormalIade.Iade Then

                cSTKFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", cCARKART.CARSTKSATISFIYNO)

                If cSTKFIYAT.STKFIYKDVFLAG = 1 Then
                    If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                        lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1) * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                Else
                    If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                        lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                End If

                'siparişe fiyat atanacak
                SIPHARFIYTIP = cCARKART.CARSTKSATISFIYNO
            ElseIf GCFLAG = typGirisCikisFlag.Cikis And Trim(cCARKART.CARSTKALISFIYNO) <> "" And MAINIADE = typNormalIade.Iade Then

                cSTKFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", cCARKART.CARSTKALISFIYNO)

                If cSTKFIYAT.STKFIYKDVFLAG = 1 Then
                    If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                        lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1) * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                Else
                    If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                        lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                End If

                'siparişe fiyat atanacak
                SIPHARFIYTIP = cCARKART.CARSTKALISFIYNO
            ElseIf tmpSTKFIYTIP > 0 Then

                cSTKFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", tmpSTKFIYTIP)

                If cSTKFIYAT.STKFIYKDVFLAG = 1 Then
                    If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                        lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1) * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                Else
                    If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                        lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                End If

                'siparişe fiyat atanacak
                SIPHARFIYTIP = tmpSTKFIYTIP

            Else

                ' The last fallback is the receipt's main price type MAINFIYTIP.
                cSTKFIYAT = GetStokFiyat(cSTKKART.STKKOD, GCFLAG, "", MAINFIYTIP)

                If cSTKFIYAT.STKFIYKDVFLAG = 1 Then
                    If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                        lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1) * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR / ((dKDVOran / 100) + 1)
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                Else
                    If Trim(cSTKFIYAT.STKFIYDOVKOD) <> "" Then
                        txtDOVIZLIFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                        lblDOVIZKODU.Text = cSTKFIYAT.STKFIYDOVKOD
                        lblDOVIZTURU.Text = cSTKFIYAT.STKFIYDOVTUR
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR * GetDovizKuru(cSTKFIYAT.STKFIYDOVKOD, cSTKFIYAT.STKFIYDOVTUR)
                    Else
                        txtFIYAT.Text = cSTKFIYAT.STKFIYTUTAR
                        txtDOVIZLIFIYAT.Text = ""
                        lblDOVIZKODU.Text = ""
                        lblDOVIZTURU.Text = ""
                    End If
                End If

                'siparişe fiyat atanacak
                SIPHARFIYTIP = MAINFIYTIP

            End If


            ' Runs only after txtFIYAT and SIPHARFIYTIP are set for the chosen list.
            OnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin()

            ' The box gets the trimmed stock barcode, not the raw scan with its separator quantity
            ' or layout digits.
            txtBARKOD.Text = sBarcode

        End If

        ' Not-found scans return here with the form fields unchanged except bFormEdit.
        If tmpRetVal = False Then
            Return tmpRetVal
        End If

        ' A quantity typed after the separator overwrites txtMIKTAR even when the barcode counts
        ' in the second unit. It is written after MiktarHesapla has run.
        If dTmpMiktar > 0 Then

            txtMIKTAR.Text = dTmpMiktar

        End If

        ' When the setting is on, an empty second quantity gets "1". A value filled by a unit-2
        ' barcode is kept.
        If glb_bFisDetaydaYeniUrunSecimindeMiktar2BosIse1OlarakGelsin = 1 And txtMIKTAR2.Text = "" Then

            txtMIKTAR2.Text = "1"

        End If


        Return True

' Error path: dr or r may still be open from any step, and each is closed if it was ever assigned.
' The remote connection is stopped only if this call opened it.
hata:
        If Not dr Is Nothing Then
            dr.Close()
        End If
        If Not r Is Nothing Then
            r.Close()
        End If
        If bLocalTransaction = True Then
            StopDBConn()
        End If

        MsgBox("(FindBarcode) Hata:" & Err.Number & "-" & Err.Description)
        Return False

    End Function

End Class
