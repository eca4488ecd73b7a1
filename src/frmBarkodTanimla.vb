''' <summary>
''' Defines a new barcode for a stock card in a modal dialog, either in the local SQL Server CE
''' database or on the remote SQL Server, chosen by the global bOnlineStokKart. FormNew pre-fills
''' the barcode text, loads the price-type list and blocks in ShowDialog; the caller then reads
''' Result, which becomes Ok only after a successful save. The stock selector replaces the form-wide
''' cSTKKART and rebuilds the unit list, and the save handler reads both. The save handler validates
''' the inputs, rejects a barcode that already exists, and numbers the new row one past the stock's
''' highest item number. The next-barcode button builds a suggested barcode from the highest stored
''' barcode that carries the configured prefix.
''' </summary>
Public Class frmBarkodTanimla

    'Global Classes
    Private cSTKKART As New clsSTKKART(True)
    ''' <summary>
    ''' Starts as Cancel so that closing the dialog any way other than a completed save reports
    ''' Cancel to the caller.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel

    ''' <summary>
    ''' The barcode is filled in and the combo is loaded before ShowDialog, because ShowDialog does
    ''' not return until the form closes.
    ''' </summary>
    Public Sub FormNew(ByVal sBarcode As String)
        txtSTKBARKOD.Text = sBarcode

        LoadCombo_FiyatTipi()

        Me.ShowDialog()
    End Sub

    Private Sub btnStokSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStokSelect.Click

        ' The list is cleared only once a new item is chosen, so a cancelled selection keeps it.

        With New frmStokKartSelect

            ' FormSelect runs the selector modally, so its Result and cSTKKART are already set
            ' when the next line reads them.
            .FormSelect()

            If .Result = MsgBoxResult.Ok Then

                cboSTKBIRIM.Items.Clear()

                ' From here on the save handler works with the selected stock's object, replacing
                ' whichever one was held before.
                cSTKKART = .cSTKKART

                txtSTKKOD.Text = cSTKKART.STKKOD
                txtSTKCINSI.Text = cSTKKART.STKCINSI

                If Trim(cSTKKART.STKBIRIM) <> "" Then
                    ' Each entry is "slot number,unit name", and the save handler stores the part
                    ' before the comma as the unit number; for example "2,KOLI" stores 2.
                    cboSTKBIRIM.Items.Add("1," & cSTKKART.STKBIRIM)
                    cboSTKBIRIM.Text = cSTKKART.STKBIRIM
                End If
                If Trim(cSTKKART.STKBIRIM2) <> "" Then
                    cboSTKBIRIM.Items.Add("2," & cSTKKART.STKBIRIM2)
                    ' The first non-empty unit slot, in order 1 to 5, becomes the displayed text,
                    ' and later slots only fill it when it is still empty.
                    If cboSTKBIRIM.Text = "" Then
                        cboSTKBIRIM.Text = cSTKKART.STKBIRIM2
                    End If
                End If
                If Trim(cSTKKART.STKBIRIM3) <> "" Then
                    cboSTKBIRIM.Items.Add("3," & cSTKKART.STKBIRIM3)
                    If cboSTKBIRIM.Text = "" Then
                        cboSTKBIRIM.Text = cSTKKART.STKBIRIM3
                    End If
                End If
                If Trim(cSTKKART.STKBIRIM4) <> "" Then
                    cboSTKBIRIM.Items.Add("4," & cSTKKART.STKBIRIM4)
                    If cboSTKBIRIM.Text = "" Then
                        cboSTKBIRIM.Text = cSTKKART.STKBIRIM4
                    End If
                End If
                If Trim(cSTKKART.STKBIRIM5) <> "" Then
                    cboSTKBIRIM.Items.Add("5," & cSTKKART.STKBIRIM5)
                    If cboSTKBIRIM.Text = "" Then
                        cboSTKBIRIM.Text = cSTKKART.STKBIRIM5
                    End If
                End If

            End If

            ' The selector is disposed whether or not a stock was chosen.
            .Dispose()

        End With

    End Sub

    Private Sub btnVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKaydet.Click

        On Error GoTo err_

        ' Saving is blocked until the form holds a stock card with a non-empty code, which
        ' normally means one was chosen in the selector.
        If cSTKKART.STKKOD = "" Then
            MsgBox("Lütfen bir stok seçiniz!", MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' A unit must be picked only when the stock has at least one unit; a stock with no units
        ' passes with an empty list.
        If cboSTKBIRIM.Items.Count > 0 And cboSTKBIRIM.SelectedIndex < 0 Then
            MsgBox("Lütfen bir birim seçiniz!", MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' Empty or non-numeric text is rejected here. The designer default "0" passes.
        If Not IsNumeric(txtSTKBARKATSAYI.Text) Then
            MsgBox("Katsayı sayısal olmak zorunda!", MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' The barcode type is required, and its part before the first comma is what gets stored.
        If cboSTKBARTIP.Text = "" Then
            MsgBox("Lürfen barkod tipi seçiniz!", MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim bRecordExist As Boolean = False
        Dim bOpenConn As Boolean
        Dim dba_cmd As New System.Data.SqlServerCe.SqlCeCommand
        Dim dbs_cmd As New System.Data.SqlClient.SqlCommand

        bOpenConn = False

        With New clsSTKBARKOD(True)

            ' A value of 0 uses the local tbSTKBARKOD table, and any other value uses the remote
            ' STKBARKOD table over dbConn.
            Select Case bOnlineStokKart

                Case 0

                    With dba_cmd
                        .Connection = dbConnCE
                        .CommandText = "SELECT COUNT(*) as X FROM tbSTKBARKOD WHERE STKBARKOD = @STKBARKOD"
                        .Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@STKBARKOD", txtSTKBARKOD.Text))
                        ' Any existing row with the same barcode, on any stock, counts as a
                        ' duplicate.
                        If IfDBNull(.ExecuteScalar, 0) > 0 Then bRecordExist = True
                    End With

                    If bRecordExist Then
                        MsgBox("Aynı barkod tanımından başka bir kayıt var!", MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If

                    ' ITEM NO'yu bul
                    Dim nItemNo As Integer
                    With dba_cmd
                        .CommandText = "SELECT MAX(STKBARITEMNO) as X FROM tbSTKBARKOD WHERE STKBARSTKKOD = @STKBARSTKKOD"
                        .Parameters.Clear()
                        .Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@STKBARSTKKOD", cSTKKART.STKKOD))
                        ' Item numbers run per stock code; for example, if the stock's highest
                        ' item number is 3, the new row gets 4. With no rows, MAX returns NULL, 0
                        ' is the fallback, and the first barcode gets 1.
                        nItemNo = IfDBNull(.ExecuteScalar, 0)
                        nItemNo = nItemNo + 1
                    End With

                    ' The command is disposed before Insert_Local runs, so the insert does not
                    ' reuse it.
                    dba_cmd.Dispose()

                    ' Local barkod tablosu

                    .STKBARKOD = txtSTKBARKOD.Text
                    .STKBARSTKKOD = cSTKKART.STKKOD
                    If cboSTKBIRIM.Text <> "" Then .STKBARBRMNO = Split(cboSTKBIRIM.Text, ",")(0)
                    .STKBARKATSAYI = txtSTKBARKATSAYI.Text
                    If Trim(cboSTKBARTIP.Text) <> "" Then .STKBARTIP = Split(cboSTKBARTIP.Text, ",")(0)
                    .STKBARITEMNO = nItemNo
                    ' The transfer flag is set only on this local path; the remote path leaves it
                    ' untouched.
                    .bTransfer = 2

                    .Insert_Local()

                Case Else

                    ' The connection is opened before bOpenConn is set, so a failed open exits
                    ' without the error handler trying to stop it.
                    If Not StartDBConn() Then
                        MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                    bOpenConn = True

                    With dbs_cmd
                        .Connection = dbConn
                        .CommandText = "SELECT COUNT(*) as X FROM STKBARKOD WHERE STKBARKOD = @STKBARKOD"
                        .Parameters.Add(New System.Data.SqlClient.SqlParameter("@STKBARKOD", txtSTKBARKOD.Text))
                        If IfDBNull(.ExecuteScalar, 0) > 0 Then bRecordExist = True
                    End With

                    If bRecordExist Then
                        MsgBox("Aynı barkod tanımından başka bir kayıt var!", MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly)
                        ' The flag is cleared before StopDBConn, so an error raised inside
                        ' StopDBConn does not make the handler call it a second time.
                        bOpenConn = False
                        StopDBConn()
                        Exit Sub
                    End If

                    ' ITEM NO'yu bul
                    Dim nItemNo As Integer
                    With dbs_cmd
                        .CommandText = "SELECT MAX(STKBARITEMNO) as X FROM STKBARKOD WHERE STKBARSTKKOD = @STKBARSTKKOD"
                        .Parameters.Clear()
                        .Parameters.Add(New System.Data.SqlClient.SqlParameter("@STKBARSTKKOD", cSTKKART.STKKOD))
                        nItemNo = IfDBNull(.ExecuteScalar, 0)
                        nItemNo = nItemNo + 1
                    End With

                    dbs_cmd.Dispose()

                    .STKBARKOD = txtSTKBARKOD.Text
                    .STKBARSTKKOD = cSTKKART.STKKOD
                    If cboSTKBIRIM.Text <> "" Then .STKBARBRMNO = Split(cboSTKBIRIM.Text, ",")(0)
                    .STKBARKATSAYI = txtSTKBARKATSAYI.Text
                    If Trim(cboSTKBARTIP.Text) <> "" Then .STKBARTIP = Split(cboSTKBARTIP.Text, ",")(0)
                    .STKBARITEMNO = nItemNo

                    ' Unlike the local path, the new barcode is written to the server through
                    ' UploadToServer, while the connection opened above is still open.
                    .UploadToServer()

                    bOpenConn = False
                    StopDBConn()

            End Select

        End With

        ' Result is set to Ok only here, after the local insert or the upload has finished without
        ' raising.
        Result = MsgBoxResult.Ok

        Me.Close()
        Exit Sub

err_:
        ' An error closes the remote connection only if it was opened and not yet stopped, then
        ' reports the error and leaves the dialog open.
        If bOpenConn Then StopDBConn()
        MsgBox("(btnKaydet) Hata:" & Err.Number & "-" & Err.Description, MsgBoxStyle.Information + MsgBoxStyle.OkOnly + MsgBoxStyle.ApplicationModal)
    End Sub

    Private Sub btnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye.Click
        On Error Resume Next
        ' Each press toggles the on-screen input panel, and any error from it is ignored.
        InputPanel1.Enabled = Not (InputPanel1.Enabled)
    End Sub

    Private Sub LoadCombo_FiyatTipi()

        On Error GoTo err_

        Dim nCriteria As Long
        Dim dba_cmd As System.Data.SqlServerCe.SqlCeCommand
        Dim dbs_cmd As System.Data.SqlClient.SqlCommand
        Dim dbs_dr As System.Data.SqlClient.SqlDataReader
        Dim dba_dr As System.Data.SqlServerCe.SqlCeDataReader
        Dim bOpenConn As Boolean
        Dim sTemp As String

        bOpenConn = False

        ' Fiyat Sorguyu Kisitla
        If glb_bFiyatSorguyuKisitla = 1 Then
            sTemp = glb_VarsayilanFiyatTipi
            cboSTKBARFIYTIP.Enabled = False
        Else
            sTemp = GetSetting("frmStokSorguFiyTip", "")
        End If

        ' A missing or non-numeric setting leaves nCriteria at 0, so only a price type numbered 0
        ' could then be preselected.
        If IsNumeric(sTemp) Then nCriteria = CLng(sTemp)

        Select Case bOnlineStokKart

            Case 0

                dba_cmd = New System.Data.SqlServerCe.SqlCeCommand

                dba_cmd.Connection = dbConnCE
                dba_cmd.CommandText = "SELECT STKFTFIYNO, STKFTFIYADI FROM tbSTKFIYTIP ORDER BY STKFTFIYNO "

                dba_dr = dba_cmd.ExecuteReader

                Do While dba_dr.Read

                    Dim o As New clsCombo(dba_dr("STKFTFIYNO"), dba_dr("STKFTFIYNO") & "-" & dba_dr("STKFTFIYADI"))

                    o.nID = dba_dr("STKFTFIYNO")
                    o.sKod = dba_dr("STKFTFIYNO")

                    cboSTKBARFIYTIP.Items.Add(o)

                    ' The row whose number equals nCriteria becomes the selected entry; if more
                    ' rows match, the last one wins.
                    If o.nID = nCriteria Then cboSTKBARFIYTIP.SelectedIndex = cboSTKBARFIYTIP.Items.Count - 1

                Loop

                dba_dr.Close()
                dba_dr.Dispose()

                dba_cmd.Dispose()

            Case Else

                bOpenConn = False
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
                bOpenConn = True

                dbs_cmd = New System.Data.SqlClient.SqlCommand

                dbs_cmd.Connection = dbConn
                dbs_cmd.CommandText = "SELECT STKFTFIYNO, STKFTFIYADI FROM STKFIYTIP ORDER BY STKFTFIYNO "

                dbs_dr = dbs_cmd.ExecuteReader

                Do While dbs_dr.Read

                    Dim o As New clsCombo(dbs_dr("STKFTFIYNO"), dbs_dr("STKFTFIYNO") & "-" & dbs_dr("STKFTFIYADI"))

                    o.nID = dbs_dr("STKFTFIYNO")
                    o.sKod = dbs_dr("STKFTFIYNO")

                    cboSTKBARFIYTIP.Items.Add(o)

                    If o.nID = nCriteria Then cboSTKBARFIYTIP.SelectedIndex = cboSTKBARFIYTIP.Items.Count - 1

                Loop

                dbs_dr.Close()

                dbs_cmd.Dispose()

                ' The remote connection is opened only for this read and closed once the reader is
                ' finished.
                If bOpenConn Then StopDBConn()

        End Select

        ' These fixed code entries are added after the database rows as plain "code,description"
        ' strings, so they follow the numbered price types in the list.
        cboSTKBARFIYTIP.Items.Add("YOA,Yıllık ortalama alış")
        cboSTKBARFIYTIP.Items.Add("YOS,Yıllık ortalama satış")
        cboSTKBARFIYTIP.Items.Add("YAO,Yürüyen ağırlıklı ortalama")
        cboSTKBARFIYTIP.Items.Add("SA,Son alış")
        cboSTKBARFIYTIP.Items.Add("SS,Son satış")
        cboSTKBARFIYTIP.Items.Add("SAB,Son alış brüt")
        cboSTKBARFIYTIP.Items.Add("SSB,Son satış brüt")
        cboSTKBARFIYTIP.Items.Add("FIFO,İlk girin ilk çıkış")
        cboSTKBARFIYTIP.Items.Add("LIFO,Son giren ilk çıkar")
        cboSTKBARFIYTIP.Items.Add("EUA,En ucuz alış")
        cboSTKBARFIYTIP.Items.Add("EPA,En pahalı alış")
        cboSTKBARFIYTIP.Items.Add("EUS,En ucuz satış")
        cboSTKBARFIYTIP.Items.Add("EPS,En pahalı satış")
        cboSTKBARFIYTIP.Items.Add("YOAD,Depo yıllık ortalama alış")
        cboSTKBARFIYTIP.Items.Add("YOSD,Depo yıllık ortalama satış")
        cboSTKBARFIYTIP.Items.Add("YAOD,Depo yürüyen ağırlıklı ortalama")
        cboSTKBARFIYTIP.Items.Add("SAD,Depo son alış")
        cboSTKBARFIYTIP.Items.Add("SSD,Depo son satış")
        cboSTKBARFIYTIP.Items.Add("SADB,Depo son alış brüt")
        cboSTKBARFIYTIP.Items.Add("SSDB,Depo son satış brüt")
        cboSTKBARFIYTIP.Items.Add("FIFOD,Depo ilk giren ilk çıkar")
        cboSTKBARFIYTIP.Items.Add("FIFOE,İlk giren ilk çıkar eşlemeli")
        cboSTKBARFIYTIP.Items.Add("LIFOE,Son giren ilk çıkar eşlemeli")
        cboSTKBARFIYTIP.Items.Add("FIFODE,Depo ilk giren ilk çıkar eşlemeli")
        cboSTKBARFIYTIP.Items.Add("LIFODE,Depo son giren ilk çıkar eşlemeli")

        ' When no database row matched nCriteria, SelectedIndex is -1, and the first entry is
        ' chosen.
        If cboSTKBARFIYTIP.SelectedIndex <= 0 Then cboSTKBARFIYTIP.SelectedIndex = 0

        Exit Sub

err_:
        ' Only the readers are closed on failure, and the error text names this method.
        If dbs_dr IsNot Nothing Then dbs_dr.Close()
        If dba_dr IsNot Nothing Then dba_dr.Close()

        MsgBox("(LoadCombo_FiyatTipi) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub SiradakiBarkoduGetir()

        On Error GoTo err_

        Dim sTemp, sSQL, sLastBarkod As String
        Dim bOnlineNow As Boolean = False

        ' The remote table is used only when bOnlineStokKart is exactly 1; any other value reads
        ' the local tbSTKBARKOD table.
        If bOnlineStokKart = 1 Then

            sSQL = "SELECT MAX(STKBARKOD) as STKBARKOD FROM STKBARKOD WHERE STKBARKOD Like @Onek " & sTemp
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            bOnlineNow = True

            With New System.Data.SqlClient.SqlCommand

                .CommandText = sSQL
                .Connection = dbConn
                ' The parameter is the configured prefix followed by "%", so LIKE matches every
                ' barcode that begins with that prefix.
                .Parameters.Add(New System.Data.SqlClient.SqlParameter("@Onek", glb_sYeniBarkodOnek & "%"))

                ' When no barcode has the prefix, MAX returns NULL and sLastBarkod becomes an
                ' empty string.
                sLastBarkod = IfDBNull(.ExecuteScalar, "")

                .Dispose()
            End With

        Else

            sSQL = "SELECT MAX(STKBARKOD) as STKBARKOD FROM tbSTKBARKOD WHERE STKBARKOD Like @Onek " & sTemp

            With New System.Data.SqlServerCe.SqlCeCommand
                .CommandText = sSQL
                .Connection = dbConnCE
                .Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@Onek", glb_sYeniBarkodOnek & "%"))

                sLastBarkod = IfDBNull(.ExecuteScalar, "")

                .Dispose()
            End With
        End If

        ' The highest matching barcode, or an empty string, is passed to IncBelgeNo, and its
        ' result replaces whatever was in the barcode box.
        txtSTKBARKOD.Text = IncBelgeNo(sLastBarkod, False, False)

        Exit Sub
err_:
        MsgBox("HATA(SiradakiBarkoduGetir):", , Err.Number & " " & Err.Description)
    End Sub

    Private Sub btnSiradakiBarkod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSiradakiBarkod.Click
        SiradakiBarkoduGetir()
    End Sub
End Class
