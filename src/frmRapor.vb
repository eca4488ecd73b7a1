' Shows a modal report window for one of two reports: the day's sales and return invoices, or
' stock balances per depot. FormShow picks the grid column layout for the report, RefreshList
' loads the rows into the shared DataTable and writes a total to lblToplam, and only then is the
' dialog shown. Yazdir runs the same list query again and hands an open reader to the print
' preview form, optionally after letting the user choose a print template. All SQL is built as
' strings by the private query functions below, filtered by the current day or by the global depot
' code.
Imports System.Data.SqlServerCe
Imports System.Drawing.Printing

Public Class frmRapor

    ''' <summary>
    ''' Report the form is showing; set by RefreshList and read by Yazdir to choose the template,
    ''' query and print call.
    ''' </summary>
    Private rapor As Raporlar
    ''' <summary>
    ''' Holds the rows bound to dgList. Each Initialize method replaces it with a table whose name
    ''' matches the table style it registers, so the grid can apply that style.
    ''' </summary>
    Private dt As New DataTable

    Public Sub New()
        MyBase.New()

        '    This call is required by the Windows Form Designer.
        InitializeComponent()

        '    Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Builds the grid layout before loading data and then blocks in ShowDialog. Report values
    ''' other than GunSonuSatis and DepoStokDurum get no table style, and RefreshList runs no list
    ''' query for them.
    ''' </summary>
    Public Sub FormShow(ByVal rapor As Raporlar)
        If rapor = Raporlar.GunSonuSatis Then
            Initialize_DataGrid_GunSonuSatis()
        ElseIf rapor = Raporlar.DepoStokDurum Then
            Initialize_DataGrid_DepoStokDurum()
        End If

        RefreshList(rapor)
        Me.ShowDialog()
    End Sub

    Private Sub Initialize_DataGrid_DepoStokDurum()
        ' Any error jumps to hata, which shows the error number and description, and the grid is
        ' left without this style.
        On Error GoTo hata

        Dim ts As clsDataGridColumns
        Dim tsList As New ArrayList

        ' The table name must be set here, before the style is built, because
        ' DataGridColumnsFormat receives dt.TableName to tie the style to this table.
        dt = New DataTable("DEPO_STOK_DURUMU")

        ts = New clsDataGridColumns
        With ts
            ' Each MappingName must match a column returned by SELECT * on tbDEPSTKKART, since
            ' DepoStokDurumQuery selects every column.
            .MappingName = "DEPSTKSTKKOD"
            .HeaderText = "Stok kodu"
            .Type = eType._STRING
            .Width = 60
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "DEPSTKBAKIYE"
            .HeaderText = "Bakiye 1"
            .Type = eType._DECIMAL
            .Width = 70
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "DEPSTKBAKIYE2"
            .HeaderText = "Bakiye 2"
            .Type = eType._DECIMAL
            .Width = 70
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "DEPSTKBAKIYE3"
            .HeaderText = "Bakiye 3"
            .Type = eType._DECIMAL
            .Width = 70
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "DEPSTKBAKIYE4"
            .HeaderText = "Bakiye 4"
            .Type = eType._DECIMAL
            .Width = 70
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "DEPSTKBAKIYE5"
            .HeaderText = "Bakiye 5"
            .Type = eType._DECIMAL
            .Width = 70
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "DEPSTKDEPOKOD"
            .HeaderText = "Depo koru"
            .Type = eType._STRING
            .Width = 60
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ' Registers the read-only column list as a table style for the named table; dgList shows
        ' no row headers.
        dgList.TableStyles.Add(DataGridColumnsFormat(dt.TableName, tsList))
        dgList.RowHeadersVisible = False
        Exit Sub
hata:
        MsgBox("HATA: Initialize_DataGrid_DepoStokDurum" & Err.Number & " - " & Err.Description)
    End Sub

    Private Sub Initialize_DataGrid_GunSonuSatis()
        On Error GoTo hata

        Dim ts As clsDataGridColumns
        Dim tsList As New ArrayList

        ' Table name paired with the style added at the end of this method.
        dt = New DataTable("GUN_SONU_SATIS")

        ts = New clsDataGridColumns
        With ts
            ' These mapping names match the column names and aliases in GunSonuSatisQuery,
            ' including the computed FATFISTIPI label.
            .MappingName = "FATFISTAR"
            .HeaderText = "Tarih"
            .Type = eType._DATETIME
            .Width = 60
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "FATFISSAAT"
            .HeaderText = "Saat"
            .Type = eType._STRING
            .Width = 40
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "FATFISTIPI"
            .HeaderText = "Fiş tipi"
            .Type = eType._STRING
            .Width = 160
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "FATFISCARKOD"
            .HeaderText = "Cari kod"
            .Type = eType._STRING
            .Width = 80
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "FATFISCARUNVAN"
            .HeaderText = "Cari Ünvan"
            .Type = eType._STRING
            .Width = 80
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "FATFISGENTOPLAM"
            .HeaderText = "Genel Toplam"
            .Type = eType._DECIMAL
            .Width = 80
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "FATFISEVRAKNO1"
            .HeaderText = "Evrak No 1"
            .Type = eType._STRING
            .Width = 80
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "FATFISEVRAKNO2"
            .HeaderText = "Evrak No 2"
            .Type = eType._STRING
            .Width = 80
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "FATFISEVRAKNO3"
            .HeaderText = "Evrak No 3"
            .Type = eType._STRING
            .Width = 80
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "FATFISACIKLAMA1"
            .HeaderText = "E.açıklama 1"
            .Type = eType._STRING
            .Width = 80
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "FATFISACIKLAMA2"
            .HeaderText = "E.açıklama 2"
            .Type = eType._STRING
            .Width = 80
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "FATFISACIKLAMA3"
            .HeaderText = "E.açıklama 3"
            .Type = eType._STRING
            .Width = 80
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        ts = New clsDataGridColumns
        With ts
            .MappingName = "FATFISREFNO"
            ' Zero width and an empty header keep the invoice reference number in the bound row
            ' without giving it a visible column.
            .HeaderText = ""
            .Type = eType._INTEGER
            .Width = 0
            ._ReadOnly = True
        End With
        tsList.Add(ts)

        dgList.TableStyles.Add(DataGridColumnsFormat(dt.TableName, tsList))
        dgList.RowHeadersVisible = False
        Exit Sub
hata:
        MsgBox("HATA: Initialize_DataGrid_GunSonuSatis" & Err.Number & " - " & Err.Description)
    End Sub

    Public Sub RefreshList(ByVal _rapor As Raporlar)
        On Error GoTo hata

        Dim sQuery As String
        Dim dToplamTutar As Double
        Dim cm As SqlCeCommand
        Dim da As SqlCeDataAdapter

        ' Stored so that a later Yazdir prints the same report that was last loaded.
        rapor = _rapor
        sQuery = ""
        cm = New SqlCeCommand
        cm.Connection = dbConnCE
        ' The sales total is net: sales sum minus return sum. For example, 1500 in sales and 200
        ' in returns gives 1300. SUM over no matching rows gives NULL, so each scalar passes
        ' through IfDBNull with 0 before CDbl.
        If rapor = Raporlar.GunSonuSatis Then
            sQuery = GunSonuSatisQuery()
            cm.CommandText = GunSonuSatisTutarQuery()
            dToplamTutar = CDbl(IfDBNull(cm.ExecuteScalar, 0))
            cm.CommandText = GunSonuIadeAlisTutarQuery()
            dToplamTutar -= CDbl(IfDBNull(cm.ExecuteScalar, 0))
        ElseIf rapor = Raporlar.NakitTahsilat Then

        ElseIf rapor = Raporlar.KrediKartiTahsilat Then

        ElseIf rapor = Raporlar.GunSonu Then

        ElseIf rapor = Raporlar.NakitVeKrediKartiTahsilat Then

        ElseIf rapor = Raporlar.DepoStokDurum Then
            ' The depot total adds only DEPSTKBAKIYE, the first balance column, not balances 2 to
            ' 5.
            sQuery = DepoStokDurumQuery()
            cm.CommandText = DepoStokToplamDurumQuery()
            dToplamTutar = CDbl(IfDBNull(cm.ExecuteScalar, 0))
        End If

        ' For reports that set no query, sQuery stays empty when it reaches the adapter.
        da = New SqlCeDataAdapter(sQuery, dbConnCE)
        da.Fill(dt)
        With dgList
            .DataSource = dt
            .RowHeadersVisible = False
            ' Row selection is only attempted when rows exist, so an empty result skips it.
            If dt.Rows.Count > 0 Then .Select(.CurrentRowIndex)
        End With

        da.Dispose()
        cm.Dispose()

        ' The label is written last. GunSonuSatisQuery reads it back through CDbl, so the print
        ' query built in Yazdir carries this total as its GENTOPLAM column.
        lblToplam.Text = Format(dToplamTutar, PARA_FORMAT)
        Exit Sub
hata:
        ' Cleanup on error disposes whichever of the adapter and command were already created.
        If Not da Is Nothing Then da.Dispose()
        If Not cm Is Nothing Then cm.Dispose()
        MsgBox("(RefreshList) HATA: " & Err.Number & " " & Err.Description)
    End Sub

    Private Sub btnYazdir_Click(ByVal sender As System.Object, _
                 ByVal e As System.EventArgs) Handles btnYazdir.Click
        Yazdir()
    End Sub

    Private Sub Yazdir()
        On Error GoTo hata

        Dim dr As SqlCeDataReader
        Dim sSQL As String
        Dim cm As SqlCeCommand
        Dim PreviewPopup As frmPrintPreview
        Dim myFrmPrint As frmPrintDesigners

        ' When the matching global flag equals 1, the user picks a template first. Only an OK
        ' result overwrites the global template name, so the choice carries over to later prints.
        ' Cancelling keeps the previous name.
        If rapor = Raporlar.GunSonuSatis Then
            If glb_bRptGunSonuSatisDokumSorulsun = 1 Then
                myFrmPrint = New frmPrintDesigners

                With myFrmPrint
                    .FormShow(typYazdirmaSablonu.GunSonuSatisDokum)
                    If .Result = MsgBoxResult.Ok Then
                        glb_sRptGunSonuSatisDokum = .ReportName
                    End If
                    .Dispose()
                End With
            End If
        ElseIf rapor = Raporlar.DepoStokDurum Then
            If glb_bRptDepoStokDokumSorulsun = 1 Then
                myFrmPrint = New frmPrintDesigners

                With myFrmPrint
                    .FormShow(typYazdirmaSablonu.DepoStokDokum)
                    If .Result = MsgBoxResult.Ok Then
                        glb_sRptDepoStokDokum = .ReportName
                    End If
                    .Dispose()
                End With
            End If
        End If
        ' The list query is rebuilt here instead of reusing dt, because FormPrint takes a data
        ' reader. Only the two reports handled above set sSQL.
        cm = New SqlCeCommand
        cm.Connection = dbConnCE
        If rapor = Raporlar.GunSonuSatis Then
            sSQL = GunSonuSatisQuery()
        ElseIf rapor = Raporlar.NakitTahsilat Then
        ElseIf rapor = Raporlar.KrediKartiTahsilat Then
        ElseIf rapor = Raporlar.GunSonu Then
        ElseIf rapor = Raporlar.NakitVeKrediKartiTahsilat Then
        ElseIf rapor = Raporlar.DepoStokDurum Then
            sSQL = DepoStokDurumQuery()
        End If
        cm.CommandText = sSQL
        dr = cm.ExecuteReader

        PreviewPopup = New frmPrintPreview
        Dim bPrintPreview As Boolean
        With PreviewPopup
            ' The global setting is stored as 1 or another value; FormPrint receives it as a
            ' Boolean preview flag.
            If glb_bPrintPreview = 1 Then bPrintPreview = True Else bPrintPreview = False
            If rapor = Raporlar.GunSonuSatis Then
                .FormPrint(glb_sRptGunSonuSatisDokum, dr, True, False, bPrintPreview)
            ElseIf rapor = Raporlar.DepoStokDurum Then
                .FormPrint(glb_sRptDepoStokDokum, dr, True, False, bPrintPreview)
            End If
            .Dispose()
        End With
        ' The reader stays open until FormPrint has returned and only then is closed, after the
        ' preview form is disposed.
        dr.Close()
        dr.Dispose()
        cm.Dispose()
        Exit Sub
hata:
        If Not dr Is Nothing Then dr.Close()
        If Not PreviewPopup Is Nothing Then PreviewPopup.Dispose()
        If Not cm Is Nothing Then cm.Dispose()
        ' On error, the reader, preview form and command are released if they exist. The user sees
        ' a fixed "Yazdır" message with style 64 (information icon) and no error details.
        MsgBox("Yazdır", 64)
    End Sub

    Private Sub btnKapat_Click(ByVal sender As System.Object, _
             ByVal e As System.EventArgs) Handles btnKapat.Click
        Me.Close()
    End Sub

    Private Function DepoStokDurumQuery() As String
        Dim sDepo As String

        ' An empty glb_DepoKod leaves sDepo unset, so every depot is listed. Otherwise single
        ' quotes in the code are doubled before it is placed inside the SQL literal.
        If glb_DepoKod <> "" Then sDepo = " AND DEPSTKDEPOKOD = '" & Replace(glb_DepoKod, "'", "''") & "'"
        ' WHERE 1 = 1 lets the optional depot filter be appended as an AND clause without a
        ' separate branch. Ordering by stock code keeps the grid and the printout in the same
        ' order.
        DepoStokDurumQuery = "SELECT * FROM tbDEPSTKKART WHERE 1 = 1 " & _
                sDepo & _
                " ORDER BY DEPSTKSTKKOD "
        Return DepoStokDurumQuery
    End Function

    Private Function DepoStokToplamDurumQuery() As String
        Dim sDepo As String

        ' Same depot filter as DepoStokDurumQuery, so the total covers the same rows as the list.
        If glb_DepoKod <> "" Then sDepo = " AND DEPSTKDEPOKOD = '" & Replace(glb_DepoKod, "'", "''") & "'"

        DepoStokToplamDurumQuery = "SELECT SUM(DEPSTKBAKIYE) as X FROM tbDEPSTKKART WHERE 1 = 1 " & _
                sDepo
        Return DepoStokToplamDurumQuery
    End Function

    Private Function GunSonuSatisQuery() As String
        Dim sDate As String

        ' The date bounds come from sStartDate and sEndDate applied to the current time, so the
        ' report covers only the window around Now that those functions build.
        sDate &= " AND tbFATFIS.FATFISTAR BETWEEN " & sStartDate(Now) & " AND " & sEndDate(Now) & ""

        GunSonuSatisQuery = "SELECT tbFATFIS.FATFISTAR," & _
                        "tbFATFIS.FATFISSAAT," & _
                        "CASE WHEN tbFATGENFISTIP.FATGENFTTIP=2 THEN 'SATIS FATURASI' WHEN tbFATGENFISTIP.FATGENFTTIP=1 THEN 'SATIS IADE FATURASI' END as FATFISTIPI ," & _
                        "tbFATFIS.FATFISCARKOD," & _
                        "tbFATFIS.FATFISCARUNVAN," & _
                        "tbFATFIS.FATFISGENTOPLAM," & _
                        "tbFATFIS.FATFISEVRAKNO1," & _
                        "tbFATFIS.FATFISEVRAKNO2," & _
                        "tbFATFIS.FATFISEVRAKNO3," & _
                        "tbFATFIS.FATFISACIKLAMA1," & _
                        "tbFATFIS.FATFISACIKLAMA2," & _
                        "tbFATFIS.FATFISACIKLAMA3," & _
                        "tbFATFIS.FATFISREFNO," & _
                        "CONVERT(FLOAT," & CommaToPoint(CDbl(lblToplam.Text)) & ") AS GENTOPLAM " & _
                        " FROM tbFATFIS INNER JOIN tbFATGENFISTIP ON tbFATFIS.FATFISTIPI=tbFATGENFISTIP.FATGENFTNO " & _
                        " WHERE ((tbFATGENFISTIP.FATGENFTTIP=2 AND tbFATGENFISTIP.FATGENFTIADE=0) OR (tbFATGENFISTIP.FATGENFTTIP=1 AND tbFATGENFISTIP.FATGENFTIADE=1)) " & _
                        sDate & _
                        " ORDER BY tbFATFIS.FATFISTAR,tbFATFIS.FATFISSAAT"
        Return GunSonuSatisQuery
    End Function

    Private Function GunSonuNetSatisTutarQuery() As String
        Dim sDate As String

        sDate &= " AND tbFATFIS.FATFISTAR BETWEEN " & sStartDate(Now) & " AND " & sEndDate(Now) & ""

        ' Computes the net in one query. The inner SELECT groups by type and negates the return
        ' group, and the outer SUM adds the groups. For example, inner rows 1500 and -200 give
        ' 1300.
        GunSonuNetSatisTutarQuery = "SELECT SUM(FATFISGENTOPLAM) AS FATFISGENTOPLAM " & _
                " FROM( " & _
                " SELECT CASE WHEN tbFATGENFISTIP.FATGENFTTIP=2 THEN SUM(tbFATFIS.FATFISGENTOPLAM) WHEN tbFATGENFISTIP.FATGENFTTIP=1 THEN -SUM(tbFATFIS.FATFISGENTOPLAM) END AS FATFISGENTOPLAM  " & _
                " FROM tbFATFIS INNER JOIN tbFATGENFISTIP ON tbFATFIS.FATFISTIPI=tbFATGENFISTIP.FATGENFTNO " & _
                " WHERE ((tbFATGENFISTIP.FATGENFTTIP=2 AND tbFATGENFISTIP.FATGENFTIADE=0) OR (tbFATGENFISTIP.FATGENFTTIP=1 AND tbFATGENFISTIP.FATGENFTIADE=1)) " & _
                sDate & _
                " GROUP BY tbFATGENFISTIP.FATGENFTTIP) as X"

        Return GunSonuNetSatisTutarQuery
    End Function

    Private Function GunSonuSatisTutarQuery() As String
        Dim sDate As String

        sDate &= " AND tbFATFIS.FATFISTAR BETWEEN " & sStartDate(Now) & " AND " & sEndDate(Now) & ""

        ' Sales half of the net total: type 2 invoices that are not returns, in the same date
        ' window as the list.
        GunSonuSatisTutarQuery = " SELECT SUM(tbFATFIS.FATFISGENTOPLAM) AS FATFISGENTOPLAM  " & _
                " FROM tbFATFIS INNER JOIN tbFATGENFISTIP ON tbFATFIS.FATFISTIPI=tbFATGENFISTIP.FATGENFTNO " & _
                " WHERE ((tbFATGENFISTIP.FATGENFTTIP=2 AND tbFATGENFISTIP.FATGENFTIADE=0)) " & _
                sDate
        Return GunSonuSatisTutarQuery
    End Function

    Private Function GunSonuIadeAlisTutarQuery() As String
        Dim sDate As String

        sDate &= " AND tbFATFIS.FATFISTAR BETWEEN " & sStartDate(Now) & " AND " & sEndDate(Now) & ""

        ' Return half of the net total: type 1 invoices flagged as returns. RefreshList subtracts
        ' this sum from the sales sum.
        GunSonuIadeAlisTutarQuery = " SELECT SUM(tbFATFIS.FATFISGENTOPLAM) AS FATFISGENTOPLAM  " & _
                " FROM tbFATFIS INNER JOIN tbFATGENFISTIP ON tbFATFIS.FATFISTIPI=tbFATGENFISTIP.FATGENFTNO " & _
                " WHERE ((tbFATGENFISTIP.FATGENFTTIP=1 AND tbFATGENFISTIP.FATGENFTIADE=1)) " & _
                sDate
        Return GunSonuIadeAlisTutarQuery
    End Function
End Class
