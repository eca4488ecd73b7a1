' Handles the button, scroll and tree events of a settings form, and builds the data those events
' hand to helper forms. Each designer or info button opens a short-lived helper form and passes it
' a template type, a list control or a key. It copies any result, such as ReportName, back into a
' text box and then disposes the form. Load_YetkiKisit builds the permission tree: it creates
' fixed top-level groups, and one KisitYukle method per group fills child nodes through
' AddSubNode, each with a setting key in Tag and an "[E] " or "[H] " prefix read from that
' setting. The Evet and Hayir buttons only rewrite that prefix, and Kaydet_YetkiKisit writes the
' prefixes back as "1" or "0", so the node text holds the edited state between loading and saving.
Imports OpenNETCF.Net

Partial Public Class frmAyarlar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Flips InputPanel1's Enabled flag on each click; On Error Resume Next keeps any error raised
    ''' by the toggle from reaching the user.
    ''' </summary>
    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye.Click
        On Error Resume Next
        InputPanel1.Enabled = Not InputPanel1.Enabled
    End Sub

    ''' <summary>
    ''' Sends a test print through either a COM port or a network printer, chosen by
    ''' optPrnUseComPort, after checking only the fields that branch needs. Any runtime error in
    ''' either branch jumps to Err and is reported with its number and description.
    ''' </summary>
    Private Sub cmdPRNTest_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPRNTest.Click
        On Error GoTo Err
        If optPrnUseComPort.Checked = True Then
            '*** Com Port ***
            If IsNumeric(cboBaudRate.Text) = False Then
                MsgBox("Baud Rate hatalı!", MsgBoxStyle.Information)
                Exit Sub
            End If
            Dim lBaud As Long = CLng(cboBaudRate.Text)
            With New frmPrintPreview
                .PrintTest(cboCOMPORT.Text, lBaud, "COM")
                .Dispose()
            End With
        Else
            ' An empty IP is refused before the port is checked, so the user sees only the first
            ' failing check on each attempt.
            If txtPrinterIP.Text = "" Then
                MsgBox("Lütfen bir IP adresi belirtiniz!", MsgBoxStyle.Information)
                Exit Sub
            End If
            '*** IP Port ***
            If IsNumeric(txtPrinterIPPort.Text) = False Then
                MsgBox("Printer IP Port sayısal bir ifade olmak zorundadır!", MsgBoxStyle.Information)
                Exit Sub
            End If
            ' Port text such as "9100" becomes 9100 and goes to PrintTest with the IP text and the
            ' "IP" mode string.
            Dim lPort As Long = CLng(txtPrinterIPPort.Text)
            With New frmPrintPreview
                .PrintTest(txtPrinterIP.Text, lPort, "IP")
                .Dispose()
            End With
        End If
        ' Keeps the success path from falling through into the Err handler below.
        Exit Sub
Err:
        MsgBox("Yazdırma hatası!" & vbCrLf & "Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Opens the old-style list designer for invoices. A frmFaturalar instance is created only so
    ''' its lwList control can be handed to the designer together with ListDesignFatura; both forms
    ''' are disposed once FormShow returns.
    ''' </summary>
    Private Sub cmdFatura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFatura.Click
        With New frmListeTasarimEskiStil
            Dim frm As New frmFaturalar
            .FormShow(ListDesignFatura, frm.lwList)
            frm.Dispose()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Same flow as the invoice button, pairing ListDesignIrsaliye with the list control of a
    ''' frmIrsaliyeler instance.
    ''' </summary>
    Private Sub cmdIrsaliye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIrsaliye.Click
        With New frmListeTasarimEskiStil
            Dim frm As New frmIrsaliyeler
            .FormShow(ListDesignIrsaliye, frm.lwList)
            frm.Dispose()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Same flow, pairing ListDesignStokFis with the list control of a frmStokFisleri instance.
    ''' </summary>
    Private Sub cmdAmbarFis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAmbarFis.Click
        With New frmListeTasarimEskiStil
            Dim frm As New frmStokFisleri
            .FormShow(ListDesignStokFis, frm.lwList)
            frm.Dispose()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Same flow, pairing ListDesignSiparis with the list control of a frmSiparisler instance.
    ''' </summary>
    Private Sub cmdSiparis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiparis.Click
        With New frmListeTasarimEskiStil
            Dim frm As New frmSiparisler
            .FormShow(ListDesignSiparis, frm.lwList)
            frm.Dispose()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Uses the new-style designer instead, which takes a list of column definitions rather than a
    ''' list control; DataGridColumnList builds that list afresh on each click.
    ''' </summary>
    Private Sub cmdStok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStok.Click
        With New frmListeTasarimYeniStil
            .FormShow(ListDesignFisDetay, DataGridColumnList)
            .Dispose()
        End With
    End Sub

#Region " Veri Görüntüleme Kısıtları "

    ''' <summary>
    ''' Builds ten column definitions in display order: SN, code, description, three quantity
    ''' columns, unit, price, amount and line note. Each entry sets MappingName, HeaderText, value
    ''' type, width and Visible = 1. The widths add up to 20+80+200+40*4+50*2+120 = 680. To add a
    ''' column, create a new clsDataGridColumns and Add it at the position where it should appear,
    ''' since list order is the column order.
    ''' </summary>
    Private Function DataGridColumnList() As ArrayList
        Dim DBColumn As clsDataGridColumns
        Dim ColumnList As New ArrayList
        ColumnList = New ArrayList

        DBColumn = New clsDataGridColumns
        With DBColumn
            .MappingName = "SN"
            .HeaderText = "SN"
            .Type = eType._INTEGER
            .Width = 20
            .Visible = 1
        End With
        ColumnList.Add(DBColumn)
        DBColumn = New clsDataGridColumns
        With DBColumn
            .MappingName = "STKKOD"
            .HeaderText = "Kod"
            .Type = eType._STRING
            .Width = 80
            .Visible = 1
        End With
        ColumnList.Add(DBColumn)
        '****************************************************************************************
        DBColumn = New clsDataGridColumns
        With DBColumn
            .MappingName = "STKCINSI"
            .HeaderText = "Stok açıklama"
            .Type = eType._STRING
            .Width = 200
            .Visible = 1
        End With
        ColumnList.Add(DBColumn)
        '****************************************************************************************
        DBColumn = New clsDataGridColumns
        With DBColumn
            .MappingName = "MIKTAR"
            .HeaderText = "Miktar"
            ' All three quantity columns, as well as FIYAT and TUTAR, use eType._DECIMAL_MIKTAR,
            ' so they share one type value.
            .Type = eType._DECIMAL_MIKTAR
            .Width = 40
            .Visible = 1
        End With
        ColumnList.Add(DBColumn)
        '**********************************************
        DBColumn = New clsDataGridColumns
        With DBColumn
            .MappingName = "SIPMIKTAR"
            .HeaderText = "Sip.Miktar"
            .Type = eType._DECIMAL_MIKTAR
            .Width = 40
            .Visible = 1
        End With
        ColumnList.Add(DBColumn)
        '**********************************************
        DBColumn = New clsDataGridColumns
        With DBColumn
            .MappingName = "SIPKMIKTAR"
            .HeaderText = "Sip.K.Miktar"
            .Type = eType._DECIMAL_MIKTAR
            .Width = 40
            .Visible = 1
        End With
        ColumnList.Add(DBColumn)
        '**********************************************
        DBColumn = New clsDataGridColumns
        With DBColumn
            .MappingName = "STKBIRIM"
            .HeaderText = "Birim"
            .Type = eType._STRING
            .Width = 40
            .Visible = 1
        End With
        ColumnList.Add(DBColumn)
        '**************************************
        DBColumn = New clsDataGridColumns
        With DBColumn
            .MappingName = "FIYAT"
            .HeaderText = "Fiyat"
            .Type = eType._DECIMAL_MIKTAR
            .Width = 50
            .Visible = 1
        End With
        ColumnList.Add(DBColumn)
        '********************************
        DBColumn = New clsDataGridColumns
        With DBColumn
            .MappingName = "TUTAR"
            .HeaderText = "Tutar"
            .Type = eType._DECIMAL_MIKTAR
            .Width = 50
            .Visible = 1
        End With
        ColumnList.Add(DBColumn)
        '********************************
        DBColumn = New clsDataGridColumns
        With DBColumn
            .MappingName = "ACIKLAMA1"
            .HeaderText = "Satır Açıklama"
            .Type = eType._STRING
            .Width = 120
            .Visible = 1
        End With
        ColumnList.Add(DBColumn)
        Return ColumnList
    End Function


#End Region


#Region "Kısıtlamalar"


    ''' <summary>
    ''' Rebuilds the permission tree from scratch. Clear removes any earlier tree so a second load
    ''' does not duplicate groups. The ten groups appear in the order added here, while each
    ''' KisitYukle call fills only the node it is given, so the order of the calls below does not
    ''' change the tree.
    ''' </summary>
    Private Sub Load_YetkiKisit()
        With TreeView1.Nodes

            .Clear()
            Dim NodeFatura As TreeNode = .Add("Faturalar")
            Dim NodeIrsaliye As TreeNode = .Add("İrsaliteler")
            Dim NodeSiparis As TreeNode = .Add("Siparişler")
            Dim NodeStokFis As TreeNode = .Add("Stok Fişleri")
            Dim NodeCariIslemler As TreeNode = .Add("Cari İşlemler")
            Dim NodeKasaFisi As TreeNode = .Add("Kasa Fişleri")
            Dim NodeYerelAyarlar As TreeNode = .Add("Yerel Ayarlar")
            Dim NodeGuncelleme As TreeNode = .Add("Güncelleme")
            Dim NodeDiger As TreeNode = .Add("Diğer")
            Dim NodeStokFiyatSorgu As TreeNode = .Add("Stok/Fiyat Sorgu")

            ' Each loader clears its node's children and adds one child per permission key, so the
            ' tree reflects the settings as stored at this moment.
            KisitYukle_Fatura(NodeFatura)
            KisitYukle_Irsaliye(NodeIrsaliye)
            KisitYukle_StokFis(NodeStokFis)
            KisitYukle_Siparis(NodeSiparis)
            KisitYukle_CariIslemler(NodeCariIslemler)
            KisitYukle_KasaFisi(NodeKasaFisi)
            KisitYukle_StokFiyatSorgu(NodeStokFiyatSorgu)
            KisitYukle_YerelAyarlar(NodeYerelAyarlar)
            KisitYukle_Guncelleme(NodeGuncelleme)
            KisitYukle_Diger(NodeDiger)

        End With
    End Sub

    ''' <summary>
    ''' Adds the six invoice permissions. An error while adding is shown with the method name, and
    ''' the children after the failing one are not added.
    ''' </summary>
    Private Sub KisitYukle_Fatura(ByVal Node As TreeNode)
        On Error GoTo Err

        Node.Nodes.Clear()

        AddSubNode(Node, "Faturalara Giriş", "kisit_FaturaGiris")
        AddSubNode(Node, "Yeni", "kisit_FaturaYeni")
        AddSubNode(Node, "Düzeltme", "kisit_FaturaDuzeltme")
        AddSubNode(Node, "Silme", "kisit_FaturaSilme")
        AddSubNode(Node, "Yazdirma", "kisit_FaturaYazdirma")
        AddSubNode(Node, "Gönderildi İşaretini Kaldır", "kisit_FaturaGIK")

        Exit Sub
Err:
        MsgBox("(KisitYukle_Fatura) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Adds one child node whose text is prefixed "[H] " when the stored setting is "0" and "[E] "
    ''' for anything else, including the empty default when the key was never saved, so a new key
    ''' shows as "[E]". The key goes into Tag for Kaydet_YetkiKisit to use. A key longer than 50
    ''' characters shows a message and adds no node, and the function then returns Nothing.
    ''' </summary>
    Private Function AddSubNode(ByVal MainNode As TreeNode, ByVal Text As String, ByVal sTag As String)
        If Len(sTag) > 50 Then
            MsgBox("Tag değeri 50 karakterden fazla olamaz!")
            Exit Function
        End If
        Dim sRet As String = GetSetting(sTag, "")
        If sRet = "0" Then
            Text = "[H] " & Text
        Else
            Text = "[E] " & Text
        End If
        Dim NewTree As TreeNode = MainNode.Nodes.Add(Text)
        NewTree.Tag = sTag

        Return NewTree
    End Function

    ''' <summary>
    ''' Writes each child node's prefix back to its Tag key: "[E]" saves "1" and "[H]" saves "0".
    ''' Only the second tree level is visited, which is where AddSubNode puts the keyed nodes, and a
    ''' child whose text has neither prefix is not saved. A later Load_YetkiKisit reads the same
    ''' values and shows the same prefixes.
    ''' </summary>
    Private Sub Kaydet_YetkiKisit()
        Dim NodeText As String
        For Each Node As TreeNode In TreeView1.Nodes
            For Each SubNode As TreeNode In Node.Nodes
                If SubNode.Tag <> "" Then
                    NodeText = SubNode.Text
                    ' The length check guarantees three characters for Mid to compare; texts built
                    ' by AddSubNode are longer, e.g. "[E] Yeni" has 8.
                    If Len(NodeText) > 3 Then
                        If Mid(NodeText, 1, 3) = "[E]" Then SaveSetting(SubNode.Tag, "1")
                        If Mid(NodeText, 1, 3) = "[H]" Then SaveSetting(SubNode.Tag, "0")
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Marks the selected node as "[E]" by replacing its first three characters. For "[H] Silme" (9
    ''' characters), Mid(text, 4, 6) gives " Silme" and the result is "[E] Silme". A group node such
    ''' as "Faturalar" has no prefix and is written back unchanged. Nothing is saved here, and focus
    ''' returns to the tree so the user can keep moving through it.
    ''' </summary>
    Private Sub cmdKisit_Evet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKisit_Evet.Click
        If TreeView1.SelectedNode Is Nothing Then Exit Sub
        Dim NodeText As String = TreeView1.SelectedNode.Text
        If Len(NodeText) > 3 Then
            If Mid(NodeText, 1, 3) = "[E]" Or Mid(NodeText, 1, 3) = "[H]" _
                Then NodeText = "[E]" & Mid(NodeText, 4, Len(NodeText) - 3)
        End If
        TreeView1.SelectedNode.Text = NodeText
        TreeView1.Focus()
    End Sub

    ''' <summary>
    ''' Mirror of the Evet button that sets the prefix to "[H]"; "[E] Yeni" becomes "[H] Yeni".
    ''' Again, only the node text changes until Kaydet_YetkiKisit runs.
    ''' </summary>
    Private Sub cmdKisit_Hayir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKisit_Hayir.Click
        If TreeView1.SelectedNode Is Nothing Then Exit Sub
        Dim NodeText As String = TreeView1.SelectedNode.Text
        If Len(NodeText) > 3 Then
            If Mid(NodeText, 1, 3) = "[E]" Or Mid(NodeText, 1, 3) = "[H]" _
                Then NodeText = "[H]" & Mid(NodeText, 4, Len(NodeText) - 3)
        End If
        TreeView1.SelectedNode.Text = NodeText
        TreeView1.Focus()
    End Sub

    ''' <summary>
    ''' This and the following loaders repeat the invoice pattern: clear the group, add its keyed
    ''' children in order, and report any error with the method name.
    ''' </summary>
    Private Sub KisitYukle_Irsaliye(ByVal Node As TreeNode)
        On Error GoTo Err

        Node.Nodes.Clear()

        AddSubNode(Node, "Irsaliyelere Giriş", "kisit_IrsaliyeGiris")
        AddSubNode(Node, "Yeni", "kisit_IrsaliyeYeni")
        AddSubNode(Node, "Düzeltme", "kisit_IrsaliyeDuzelt")
        AddSubNode(Node, "Silme", "kisit_IrsaliyeSilme")
        AddSubNode(Node, "Yazdırma", "kisit_IrsaliyeYazdir")
        AddSubNode(Node, "Gönderildi İşaretini Kaldır", "kisit_IrsaliyeGIK")

        Exit Sub
Err:
        MsgBox("(KisitYukle_Irsaliye) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub KisitYukle_StokFis(ByVal Node As TreeNode)
        On Error GoTo Err

        Node.Nodes.Clear()

        AddSubNode(Node, "Malzeme Fişlerine Giriş", "kisit_StokFisGiris")
        AddSubNode(Node, "Yeni", "kisit_StokFisYeni")
        AddSubNode(Node, "Düzeltme", "kisit_StokFisDuzelt")
        AddSubNode(Node, "Silme", "kisit_StokFisSilme")
        AddSubNode(Node, "Yazdırma", "kisit_StokFisYazdir")
        AddSubNode(Node, "Gönderildi İşaretini Kaldır", "kisit_StokFisGIK")

        Exit Sub
Err:
        MsgBox("(KisitYukle_StokFis) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub KisitYukle_Siparis(ByVal Node As TreeNode)
        On Error GoTo Err

        Node.Nodes.Clear()

        AddSubNode(Node, "Siparişlere Giriş", "kisit_SiparisGiris")
        AddSubNode(Node, "Yeni", "kisit_SiparisYeni")
        AddSubNode(Node, "Düzeltme", "kisit_SiparisDuzelt")
        AddSubNode(Node, "Silme", "kisit_SiparisSilme")
        AddSubNode(Node, "Yazdırma", "kisit_SiparisYazdir")
        AddSubNode(Node, "Gönderildi İşaretini Kaldır", "kisit_SiparisGIK")

        Exit Sub
Err:
        MsgBox("(KisitYukle_Siparis) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub KisitYukle_KasaFisi(ByVal Node As TreeNode)
        On Error GoTo Err

        Node.Nodes.Clear()

        AddSubNode(Node, "Kasa Fişlerine Giriş", "kisit_KasaFisiGiris")
        AddSubNode(Node, "Yeni", "kisit_KasaFisiYeni")
        AddSubNode(Node, "Düzeltme", "kisit_KasaFisiDuzelt")
        AddSubNode(Node, "Silme", "kisit_KasaFisiSilme")
        AddSubNode(Node, "Yazdırma", "kisit_KasaFisiYazdir")
        AddSubNode(Node, "Gönderildi İşaretini Kaldır", "kisit_KasaFisiGIK")

        Exit Sub
Err:
        MsgBox("(KisitYukle_KasaFisi) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' This group gets a single keyed child.
    ''' </summary>
    Private Sub KisitYukle_CariIslemler(ByVal Node As TreeNode)
        On Error GoTo Err

        Node.Nodes.Clear()

        AddSubNode(Node, "Cari Döküm", "kisit_CariDokum")
        Exit Sub
Err:
        MsgBox("(KisitYukle_CariIslemler) Hata:" & Err.Number & "-" & Err.Description)

    End Sub
    Private Sub KisitYukle_YerelAyarlar(ByVal Node As TreeNode)
        On Error GoTo Err

        Node.Nodes.Clear()
        AddSubNode(Node, "Yerel Ayarlara Girebilsin", "kisit_YerelAyarlarGiris")
        AddSubNode(Node, "Kısa Yollar Değiştirilebilsin", "kisit_YerelKisayol")
        AddSubNode(Node, "Depolar Değiştirilebilsin", "kisit_DepoDegistirilebilsin")
        AddSubNode(Node, "Kasa Değiştirilebilsin", "kisit_KasaDegistirilebilsin")
        AddSubNode(Node, "Plasiyer Değiştirilebilsin", "kisit_PlasiyerDegistirilebilsin")
        AddSubNode(Node, "Fiyat Tipi Değiştirilebilsin", "kisit_FiyatTipiDegistirilebilsin")

        Exit Sub
Err:
        MsgBox("(KisitYukle_YerelAyarlar) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub KisitYukle_Diger(ByVal Node As TreeNode)
        On Error GoTo Err

        Node.Nodes.Clear()
        AddSubNode(Node, "Fişlerde Fiyat ve Tutar Görünsün", "kisit_DigerFisFiyatTutar")
        AddSubNode(Node, "Fişlerde İskonto Kullanılabilsin", "kisit_DigerIskontoKullan")
        AddSubNode(Node, "Fiyatlar Değiştirilebilsin", "kisit_DigerFiyatDeg")
        AddSubNode(Node, "KDV Değiştirilebilsin", "kisit_DigerFisKDVDeg")

        Exit Sub
Err:
        MsgBox("(KisitYukle_Diger) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub KisitYukle_Guncelleme(ByVal Node As TreeNode)
        On Error GoTo Err

        Node.Nodes.Clear()
        AddSubNode(Node, "Cari Hareket Güncellenebilsin", "kisit_GunCariHareket")
        AddSubNode(Node, "Siparişten Sevk Güncellenebilsin", "kisit_GunSipSevk")

        Exit Sub
Err:
        MsgBox("(KisitYukle_Guncelleme) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' One keyed child; like every other child, it shows "[E]" until its key is saved as "0".
    ''' </summary>
    Private Sub KisitYukle_StokFiyatSorgu(ByVal Node As TreeNode)
        On Error GoTo Err

        Node.Nodes.Clear()
        AddSubNode(Node, "Stok Fiyat Sorguya Girilebilsin", "kisit_SFSorguGiris")

        Exit Sub
Err:
        MsgBox("(KisitYukle_StokFiyatSorgu) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
#End Region


#Region "Parametreler"

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Scrolls the parameter panel by moving it up as the bar value grows, with Top = 2 - Value. A
    ''' value of 40 puts the panel at -38, so its first 38 pixels sit above the visible area.
    ''' </summary>
    Private Sub vsBar_Parametreler_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vsBar_Parametreler.ValueChanged
        panelParametreler.Top = 2 + (-1 * vsBar_Parametreler.Value)
    End Sub

    ''' <summary>
    ''' Opens the parameter info form for one key and disposes it after FormShow returns; each
    ''' cmdParam handler below only passes its own key string.
    ''' </summary>
    Private Sub ShowParameterInfo(ByVal ParamName As String)
        With New frmAyarlar_ParameterInfo
            .FormShow(ParamName)
            .Dispose()
        End With
    End Sub

    Private Sub cmdParam_bLastMiktar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowParameterInfo("bLastMiktar")
    End Sub

    Private Sub cmdParam_bLastFiyat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowParameterInfo("bLastFiyat")
    End Sub

    Private Sub cmdParam_glb_bUrnListedeVarMi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bUrnListedeVarMi.Click
        ShowParameterInfo("bUrnListedeVarMi")
    End Sub

    Private Sub cmdParam_glb_bEditFisTarih_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bEditFisTarih.Click
        ShowParameterInfo("glb_bEditFisTarih")
    End Sub

    Private Sub cmdParam_glb_bSipBilgiSonAyr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bSipBilgiSonAyr.Click
        ShowParameterInfo("glb_bSipBilgiSonAyr")
    End Sub

    ''' <summary>
    ''' Opens the local database settings form with ShowDialog, which blocks until the form closes,
    ''' so Dispose runs only after the user is done.
    ''' </summary>
    Private Sub cmdYerelVeriTabani_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYerelVeriTabani.Click
        With New frmAyarlar_YerelVeriTabani
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Private Sub cmdParam_glb_bGenelToplamGizleAraToplamGoster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bGenelToplamGizleAraToplamGoster.Click
        ShowParameterInfo("glb_bGenelToplamGizleAraToplamGoster")
    End Sub

    Private Sub cmdParam_glb_bStokKoduGirerkenKlavyeAcilsin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bStokKoduGirerkenKlavyeAcilsin.Click
        ShowParameterInfo("glb_bStokKoduGirerkenKlavyeAcilsin")
    End Sub

    Private Sub cmdParam_glb_bFiyatSorguyuKisitla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bFiyatSorguyuKisitla.Click
        ShowParameterInfo("glb_bFiyatSorguyuKisitla")
    End Sub

    Private Sub cmdParam_glb_bOtoMiktarGelsin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bOtoMiktarGelsin.Click
        ShowParameterInfo("glb_bOtoMiktarGelsin")
    End Sub

    Private Sub cmdParam_glb_bFisteSadeceKodAramasiYapilsin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bFisteSadeceKodAramasiYapilsin.Click
        ShowParameterInfo("glb_bFisteSadeceKodAramasiYapilsin")
    End Sub

    Private Sub cmdParam_glb_bSiparisFisiniKodaGoreSirala_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bSiparisFisiniKodaGoreSirala.Click
        ShowParameterInfo("glb_bSiparisFisiniKodaGodeSirala")
    End Sub
    Private Sub cmdParam_glb_bSonFisiHemenGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bSonFisiHemenGonder.Click
        ShowParameterInfo("glb_bSonFisiHemenGonder")
    End Sub

    Private Sub cmdParam_glb_bSiparistenFazlaGirilmesin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParam_glb_bSiparistenFazlaGirilmesin.Click
        ShowParameterInfo("glb_bSiparistenFazlaGirilmesin")
    End Sub

#End Region

#Region " Rapor Dizaynları "

    ''' <summary>
    ''' Opens the report designer for the invoice template and copies the chosen ReportName into the
    ''' text box. The value is read after FormShow returns but before Dispose, while the designer
    ''' object still exists.
    ''' </summary>
    Private Sub btnRptFatura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRptFatura.Click
        With New frmPrintDesigners
            .FormShow(FisTipi.Fatura)
            txtRptFatura.Text = .ReportName
            .Dispose()
        End With
    End Sub

    Private Sub btnRptIrsaliye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRptIrsaliye.Click
        With New frmPrintDesigners
            .FormShow(FisTipi.Irsaliye)
            txtRptIrsaliye.Text = .ReportName
            .Dispose()
        End With
    End Sub

    Private Sub btnRptAmbarFisi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRptAmbarFisi.Click
        With New frmPrintDesigners
            .FormShow(FisTipi.AmbarFis)
            txtRptAmbarFisi.Text = .ReportName
            .Dispose()
        End With
    End Sub
    Private Sub btnRptSiparis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRptSiparis.Click
        With New frmPrintDesigners
            .FormShow(FisTipi.Siparis)
            txtRptSiparis.Text = .ReportName
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' From here on, the template type comes from typYazdirmaSablonu rather than FisTipi; the
    ''' copy-back pattern stays the same.
    ''' </summary>
    Private Sub btnRptKasaFisi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRptKasaFisi.Click
        With New frmPrintDesigners
            .FormShow(typYazdirmaSablonu.KasaFisi)
            txtRptKasaTahsilatFisi.Text = .ReportName
            .Dispose()
        End With
    End Sub

    Private Sub btnRptCariDokum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRptCariDokum.Click
        With New frmPrintDesigners
            .FormShow(typYazdirmaSablonu.CariDokum)
            txtRptCariDokum.Text = .ReportName
            .Dispose()
        End With
    End Sub
#End Region

#Region "Kod Kısıtları"

    ''' <summary>
    ''' Parcel label template, copied back into txtPrnKoliEtiket by the same pattern.
    ''' </summary>
    Private Sub btnPrnKoliEtiket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrnKoliEtiket.Click
        With New frmPrintDesigners
            .FormShow(typYazdirmaSablonu.KoliEtiket)
            txtPrnKoliEtiket.Text = .ReportName
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Applies the same scrolling rule as the parameter panel to pnlKodKisitlari: Top = 2 - Value.
    ''' </summary>
    Private Sub vsBar_KodKisitlari_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vsBar_KodKisitlari.ValueChanged
        pnlKodKisitlari.Top = 2 + (-1 * vsBar_KodKisitlari.Value)
    End Sub


    ''' <summary>
    ''' CheckedChanged also fires when a radio button is cleared, so the Checked test moves focus
    ''' only for the button that became selected; choosing rbDisIp sends the cursor to txtServer2.
    ''' </summary>
    Private Sub rbDisIp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDisIp.CheckedChanged
        If rbDisIp.Checked = True Then txtServer2.Focus()
    End Sub

    ''' <summary>
    ''' Choosing rbIcIp sends the cursor to txtServer.
    ''' </summary>
    Private Sub rbIcIp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbIcIp.CheckedChanged
        If rbIcIp.Checked = True Then txtServer.Focus()
    End Sub
#End Region
    ''' <summary>
    ''' Label template designer, copied back into txtPrnEtiket by the same pattern.
    ''' </summary>
    Private Sub btnPrnEtiket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrnEtiket.Click
        With New frmPrintDesigners
            .FormShow(typYazdirmaSablonu.Etiket)
            txtPrnEtiket.Text = .ReportName
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Copies the ReportName chosen for GunSonuSatisDokum into txtRptGunSonuSatisDokum.
    ''' </summary>
    Private Sub btnRptGunSonuSatisDokum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRptGunSonuSatisDokum.Click

        With New frmPrintDesigners
            .FormShow(typYazdirmaSablonu.GunSonuSatisDokum)
            txtRptGunSonuSatisDokum.Text = .ReportName
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Copies the ReportName chosen for DepoStokDokum into txtRptDepoStokDokum.
    ''' </summary>
    Private Sub btnRptDepoStokDokum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRptDepoStokDokum.Click
        With New frmPrintDesigners
            .FormShow(typYazdirmaSablonu.DepoStokDokum)
            txtRptDepoStokDokum.Text = .ReportName
            .Dispose()
        End With
    End Sub

    Private Sub btnParam_DepoBagimsizStokBakiyeGoster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParam_DepoBagimsizStokBakiyeGoster.Click

    End Sub
End Class
