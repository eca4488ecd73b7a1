' Lists current accounts and records the start and end of today's visit to the one the user picks,
' in tbZIYARET_HAREKETLERI. FormShow fills lwList and then opens the form modally. Choosing a row
' loads the account into cCARKART and copies today's start time, if any, into the shared
' cZIYARET_HAREKETLERI. Baslat and Bitir then look up today's row for that account, insert or
' update it, set pZiyaretDurumu and Result, and close the form. Callers read Result and
' ZiyaretDurumu after ShowDialog returns.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Public Class frmZiyaretTakip

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' One visit record is reused for the form's lifetime. Row selection copies today's start time
    ''' into it, so Bitir's write keeps that start; Baslat and Bitir fill the remaining fields just
    ''' before writing.
    ''' </summary>
    Dim cZIYARET_HAREKETLERI As New clsZIYARET_HAREKETLERI(False)
    ''' <summary>
    ''' Public so the caller can read the chosen account after the dialog closes. Selection replaces
    ''' it, and Baslat, Bitir and Dokum treat an empty CARKOD as meaning no account is chosen.
    ''' </summary>
    Public cCARKART As New clsCARKART(True)

    ''' <summary>
    ''' Becomes Ok only after a visit start or end is written; Vazgec and any other close leave it
    ''' Cancel.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel

    Public Enum eZiyaretDurumu
        Belirsiz = 0
        Basladi = 1
        Bitti = 2
    End Enum
    ''' <summary>
    ''' Changes only after a successful write, just before the form closes.
    ''' </summary>
    Dim pZiyaretDurumu As eZiyaretDurumu = eZiyaretDurumu.Belirsiz

    ''' <summary>
    ''' RefreshList must run before ShowDialog because this is the only place the list is filled;
    ''' ShowDialog blocks until the form closes.
    ''' </summary>
    Public Sub FormShow()

        Call RefreshList()
        ShowDialog()

    End Sub

    Private Sub cmdKlavye_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click

        InputPanel1.Enabled = Not InputPanel1.Enabled

    End Sub

    Private Sub RefreshList()

        ' On any error, HELL closes whichever reader is open, stops the online connection if this
        ' method opened it, and shows the message. Rows added before the error stay in the list.
        On Error GoTo HELL

        Dim bRes As Boolean = False
        Dim bLocal As Boolean = True

        Dim cmd As SqlCeCommand
        Dim cmd2 As SqlCommand
        Dim LwItem As ListViewItem
        Dim rd As SqlCeDataReader
        Dim rd2 As SqlDataReader

        Dim sWhere As String = ""

        ' When bOnlineCariKart is 0, the local tbCARKART is read through dbConnCE; otherwise
        ' CARKART is read on the server through dbConn.
        If bOnlineCariKart = 0 Then
            cmd = New SqlCeCommand
            cmd.Connection = dbConnCE

            ' Route filter: the trimmed CAROZKOD5 must be exactly seven characters, with today's
            ' letter at today's position. On Wednesday (DayOfWeek 3) the pattern is '__C____', so
            ' a seven-character code with C third matches, and a six-character code never does
            ' because each _ needs one character.
            If glb_bRotaTakibiYapilsin = 1 Then
                Select Case Now.DayOfWeek
                    Case 1 ''> Pazartesi
                        sWhere = sWhere & " AND LTRIM(RTRIM(CAROZKOD5)) LIKE 'P______'"
                    Case 2 ''> SalÄ±
                        sWhere = sWhere & " AND LTRIM(RTRIM(CAROZKOD5)) LIKE '_S_____'"
                    Case 3 ''> Ãarşamba
                        sWhere = sWhere & " AND LTRIM(RTRIM(CAROZKOD5)) LIKE '__C____'"
                    Case 4 ''> PerĹembe
                        sWhere = sWhere & " AND LTRIM(RTRIM(CAROZKOD5)) LIKE '___P___'"
                    Case 5 ''> Cuma
                        sWhere = sWhere & " AND LTRIM(RTRIM(CAROZKOD5)) LIKE '____C__'"
                    Case 6 ''> Cumartesi
                        sWhere = sWhere & " AND LTRIM(RTRIM(CAROZKOD5)) LIKE '_____C_'"
                    Case 0 ''> Pazar
                        sWhere = sWhere & " AND LTRIM(RTRIM(CAROZKOD5)) LIKE '______P'"
                End Select
            End If

            ' With WHERE 1 = 1 the filter can always begin with AND, and with no filter every
            ' account is returned.
            cmd.CommandText = "SELECT CARKOD,CARKOD,CARUNVAN,CARBAKIYE FROM tbCARKART WHERE 1 = 1 " & sWhere
            rd = cmd.ExecuteReader()

            While rd.Read()
                LwItem = New ListViewItem()
                ' The row's final colour is Red, and the selection handler enables the visit
                ' buttons for any row that is not Aqua.
                LwItem.BackColor = Color.Aqua
                ' Text is SubItems(0), which the selection handler reads as the account code. The
                ' two empty subitems keep CARBAKIYE in the sixth column.
                LwItem.Text = rd.Item("CARKOD")
                LwItem.SubItems.Add(rd.Item("CARKOD"))
                LwItem.SubItems.Add(rd.Item("CARUNVAN"))
                LwItem.SubItems.Add("")
                LwItem.SubItems.Add("")
                LwItem.SubItems.Add(rd.Item("CARBAKIYE"))
                LwItem.BackColor = Color.Red
                lwList.Items.Add(LwItem)
            End While
            rd.Close()
            rd.Dispose()
        Else
            If glb_bRotaTakibiYapilsin = 1 Then
                Select Case Now.DayOfWeek
                    Case 1 ''> Pazartesi
                        sWhere = sWhere & " AND LTRIM(RTRIM(CAROZKOD5)) LIKE 'P______'"
                    Case 2 ''> SalÄ±
                        sWhere = sWhere & " AND LTRIM(RTRIM(CAROZKOD5)) LIKE '_S_____'"
                    Case 3 ''> Ãarşamba
                        sWhere = sWhere & " AND LTRIM(RTRIM(CAROZKOD5)) LIKE '__C____'"
                    Case 4 ''> PerĹembe
                        sWhere = sWhere & " AND LTRIM(RTRIM(CAROZKOD5)) LIKE '___P___'"
                    Case 5 ''> Cuma
                        sWhere = sWhere & " AND LTRIM(RTRIM(CAROZKOD5)) LIKE '____C__'"
                    Case 6 ''> Cumartesi
                        sWhere = sWhere & " AND LTRIM(RTRIM(CAROZKOD5)) LIKE '_____C_'"
                    Case 0 ''> Pazar
                        sWhere = sWhere & " AND LTRIM(RTRIM(CAROZKOD5)) LIKE '______P'"
                End Select
            End If

            ' If the connection cannot be opened, the method returns with no online rows. bRes
            ' records that this method opened the connection, so it is stopped on both the normal
            ' and the error path.
            If StartDBConn() = False Then
                Exit Sub
            Else
                bRes = True
            End If

            cmd2 = New SqlCommand
            cmd2.Connection = dbConn
            cmd2.CommandText = "SELECT CARKOD,CARKOD,CARUNVAN,CARBAKIYE FROM CARKART WHERE 1 = 1 " & sWhere
            rd2 = cmd2.ExecuteReader()

            While rd2.Read()
                LwItem = New ListViewItem()
                LwItem.BackColor = Color.Aqua
                LwItem.Text = rd2.Item("CARKOD")
                LwItem.SubItems.Add(rd2.Item("CARKOD"))
                LwItem.SubItems.Add(rd2.Item("CARUNVAN"))
                LwItem.SubItems.Add("")
                LwItem.SubItems.Add("")
                LwItem.SubItems.Add(rd2.Item("CARBAKIYE"))
                LwItem.BackColor = Color.Red
                lwList.Items.Add(LwItem)
            End While
            rd2.Close()

            If bRes = True Then
                StopDBConn()
            End If
        End If


        ' Focusing the first row means FocusedItem is set even before the user taps a row; Baslat
        ' and Bitir still need a selection to have filled cCARKART.
        If lwList.Items.Count > 0 Then
            lwList.Items.Item(0).Focused = True
        End If

        Exit Sub

HELL:
        If Not rd Is Nothing Then rd.Close()
        If Not rd2 Is Nothing Then rd2.Close()
        If bRes = True Then StopDBConn()
        MsgBox("(RefreshList) HELL:" & Err.Number & " " & Err.Description)

    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click

        Me.Close()

    End Sub

    Private Sub lwList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lwList.SelectedIndexChanged

        On Error GoTo HELL

        If IsNothing(lwList.FocusedItem) Then
            Exit Sub
        End If

        ' A fresh object for each selection, so values from the previously chosen account cannot
        ' carry over.
        cCARKART = New clsCARKART(True)

        Dim sCARKOD As String

        sCARKOD = lwList.FocusedItem.SubItems(0).Text

        If bOnlineCariKart = 0 Then
            cCARKART.CARKOD = sCARKOD
            cCARKART.Select_Local()
        Else
            cCARKART.CARKOD = sCARKOD
            cCARKART.Select_Online()
        End If

        ' Today's visit of this account, when started, shows its start time and note, and Bitir keeps that start.
        ' With no visit the start is 00:00:00, which TimeFormat shows as "", and the note box is emptied.
        Dim cmd As New SqlCeCommand
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT ID FROM tbZIYARET_HAREKETLERI WHERE sCariKod = @sCariKod AND dtTarih = @dtTarih"
        cmd.Parameters.AddWithValue("@sCariKod", sCARKOD)
        ' DateSerial gives today's date at midnight, the same date-only value that Baslat and
        ' Bitir store in dtTarih.
        cmd.Parameters.AddWithValue("@dtTarih", DateSerial(Now.Year, Now.Month, Now.Day))
        With New clsZIYARET_HAREKETLERI(True)
            .ID = IfDBNull(cmd.ExecuteScalar, 0)
            .Select_Local()
            cZIYARET_HAREKETLERI.dtZiyaretBaslamaZamani = .dtZiyaretBaslamaZamani
            lblBaslamaZamani.Text = TimeFormat(.dtZiyaretBaslamaZamani.Hour, .dtZiyaretBaslamaZamani.Minute, .dtZiyaretBaslamaZamani.Second)
            cboAciklama.Text = .sAciklama
        End With
        cmd.Dispose()

        ' Both visit buttons are disabled for Aqua rows.
        If lwList.FocusedItem.BackColor = Color.Aqua Then
            cmdZiyaretBaslat.Enabled = False
            cmdZiyaretBitir.Enabled = False
        Else
            cmdZiyaretBaslat.Enabled = True
            cmdZiyaretBitir.Enabled = True
        End If

        ' Brings up the tab that holds the start time, note and visit buttons.
        TabControl1.SelectedIndex = TabControl1.TabPages.IndexOf(TabPage2)

        Exit Sub
HELL:

        MsgBox("HATA(lwList_SelectedIndexChanged) : " & Err.Number & " " & Err.Description)

    End Sub

    ''' <summary>
    ''' Builds HH:MM:SS with each part zero-padded to two digits; for example 9, 5, 30 gives
    ''' "09:05:30". Exactly 00:00:00 returns "", which Bitir reads as no start recorded, so a visit
    ''' started at midnight also shows as not started.
    ''' </summary>
    Public Function TimeFormat(ByVal Hour As Integer, ByVal Minute As Integer, ByVal Second As Integer) As String

        Dim res As String = ""

        If Hour = 0 And Minute = 0 And Second = 0 Then
            Return res
        End If

        If Hour < 10 Then
            res = "0" & Hour & ":"
        Else
            res = "" & Hour & ":"
        End If

        If Minute < 10 Then
            res = res & "0" & Minute & ":"
        Else
            res = res & Minute & ":"
        End If

        If Second < 10 Then
            res = res & "0" & Second
        Else
            res = res & Second
        End If

        TimeFormat = res

    End Function

    ''' <summary>
    ''' Starts the visit: it finds today's row for the chosen account, writes the start time and
    ''' note into it, and closes the form.
    ''' </summary>
    Private Sub cmdZiyaretBaslat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdZiyaretBaslat.Click

        On Error GoTo HELL

        Dim iID As Integer

        If IsNothing(lwList.FocusedItem) Then
            Exit Sub
        End If

        If cCARKART.CARKOD = "" Then
            MsgBox("Lütfen önce bir cari kart seçiniz!", MsgBoxStyle.Information)
            Exit Sub
        End If

        ''> tbZIYARET_HAREKETLERI i sorgula
        Dim cmd As New SqlCeCommand
        cmd.Connection = dbConnCE
        ' The account code is passed as a parameter and the date is built into the text by
        ' sStartDate. The ID found decides between insert and update.
        cmd.CommandText = "SELECT ID FROM tbZIYARET_HAREKETLERI WHERE sCariKod = @sCariKod AND dtTarih = " & sStartDate(Now) & ""
        cmd.Parameters.AddWithValue("@sCariKod", cCARKART.CARKOD)
        Dim drX As SqlCeDataReader = cmd.ExecuteReader

        ' Only the first row's ID is used; iID stays 0 when the account has no visit today.
        If drX.Read() = True Then
            iID = IfDBNull(drX.Item("ID"), 0)
        End If

        drX.Close()
        cmd.Dispose()

        cZIYARET_HAREKETLERI.sCariKod = cCARKART.CARKOD
        ' Pressing Baslat again on the same day overwrites the earlier start time on the same row.
        cZIYARET_HAREKETLERI.dtZiyaretBaslamaZamani = Now
        cZIYARET_HAREKETLERI.sAciklama = cboAciklama.Text
        cZIYARET_HAREKETLERI.bTransfer = 0
        cZIYARET_HAREKETLERI.dtTarih = DateSerial(Now.Year, Now.Month, Now.Day)

        ' With no row for today a new one is inserted; otherwise the existing row is updated by
        ' ID.
        If iID = 0 Then
            cZIYARET_HAREKETLERI.Insert_Local()
        Else
            cZIYARET_HAREKETLERI.ID = iID
            cZIYARET_HAREKETLERI.Update_Local()
        End If

        pZiyaretDurumu = eZiyaretDurumu.Basladi
        Result = MsgBoxResult.Ok
        ' Closing ends the ShowDialog in FormShow, after which the caller can read Result and
        ' ZiyaretDurumu.
        Me.Close()

        Exit Sub
HELL:

        ' drX is Nothing if the error happened before ExecuteReader, so the check prevents a
        ' second error inside the handler.
        If Not drX Is Nothing Then drX.Close()
        MsgBox("HATA(cmdZiyaretBaslat_Click): " & Err.Number & " " & Err.Description)

    End Sub

    ''' <summary>
    ''' Ends the visit: it stores the end time, the completed flag and the note on today's row for
    ''' the account, then closes the form.
    ''' </summary>
    Private Sub cmdZiyaretBitir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdZiyaretBitir.Click
        On Error GoTo HELL

        Dim iID As Long

        If IsNothing(lwList.FocusedItem) Then
            Exit Sub
        End If

        If cCARKART.CARKOD = "" Then
            MsgBox("Lütfen önce bir cari kart seçiniz!", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Yes stores bZiyaretTamamlandi as 1 and No stores 0; either answer still records the end
        ' time and closes the form.
        Dim res As MsgBoxResult = MsgBox("Ziyaret kapatılsın mı?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)

        If res = MsgBoxResult.Yes Then
            chkZiyaretTamamlandi.Checked = True
        Else
            chkZiyaretTamamlandi.Checked = False
        End If

        ' An empty label means no start time was shown for today. The start is then set to now, so
        ' the record gets start and end times only moments apart.
        If lblBaslamaZamani.Text = "" Then
            cZIYARET_HAREKETLERI.dtZiyaretBaslamaZamani = Now
        End If

        Dim iZiyaretTamamlandi As Integer

        If chkZiyaretTamamlandi.Checked = True Then
            iZiyaretTamamlandi = 1
        Else
            iZiyaretTamamlandi = 0
        End If

        ''> tbZIYARET_HAREKETLERI i sorgula
        Dim cmd As New SqlCeCommand
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT ID FROM tbZIYARET_HAREKETLERI WHERE sCariKod = @sCariKod AND dtTarih = " & sStartDate(Now) & ""
        cmd.Parameters.AddWithValue("@sCariKod", cCARKART.CARKOD)
        Dim drX As SqlCeDataReader = cmd.ExecuteReader

        If drX.Read() = True Then
            iID = IfDBNull(drX.Item("ID"), 0)
        End If

        drX.Close()
        cmd.Dispose()

        cZIYARET_HAREKETLERI.bZiyaretTamamlandi = iZiyaretTamamlandi
        ' The start time is not set here. It comes from the value copied in at row selection, or
        ' from the line above when no start was shown.
        cZIYARET_HAREKETLERI.dtZiyaretBitisZamani = Now
        cZIYARET_HAREKETLERI.sCariKod = cCARKART.CARKOD
        cZIYARET_HAREKETLERI.sAciklama = cboAciklama.Text
        cZIYARET_HAREKETLERI.bTransfer = 0
        cZIYARET_HAREKETLERI.dtTarih = DateSerial(Now.Year, Now.Month, Now.Day)

        If iID = 0 Then
            cZIYARET_HAREKETLERI.Insert_Local()
        Else
            cZIYARET_HAREKETLERI.ID = iID
            cZIYARET_HAREKETLERI.Update_Local()
        End If

        pZiyaretDurumu = eZiyaretDurumu.Bitti
        Result = MsgBoxResult.Ok
        Me.Close()

        Exit Sub
HELL:

        If Not drX Is Nothing Then drX.Close()
        MsgBox("HATA(cmdZiyaretBitir_Click): " & Err.Number & " " & Err.Description)

    End Sub

    ''' <summary>
    ''' Gives callers the outcome after the dialog closes: Basladi, Bitti, or Belirsiz when nothing
    ''' was written.
    ''' </summary>
    Public Property ZiyaretDurumu() As eZiyaretDurumu
        Get
            Return pZiyaretDurumu
        End Get
        Set(ByVal Value As eZiyaretDurumu)
            pZiyaretDurumu = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens the account movement form for the chosen account, passing only CARKOD, and disposes it
    ''' once FormShow returns.
    ''' </summary>
    Private Sub btnDokum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDokum.Click

        On Error GoTo HELL


        If cCARKART.CARKOD = "" Then
            MsgBox("Lütfen bir cari seçiniz!", MsgBoxStyle.Information)
            Exit Sub
        End If

        With New frmCariHareket
            .FormShow(cCARKART.CARKOD)
            .Dispose()
        End With

        Exit Sub
HELL:

        MsgBox("HATA(btnDokum_Click): " & Err.Number & " " & Err.Description)

    End Sub

End Class
