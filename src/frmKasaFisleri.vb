' Lists the cash slips stored in the local SQL CE database, with each slip's type code taken from
' tbKASGENFISTIP, and lets the user add, edit, delete, print, send or purge them. The constructor
' disables each action button whose restriction setting is "0". FormShow fills the list and then
' opens the form modally. Handlers that may change data reload the list through RefreshList. Edit,
' delete and print read the slip's reference number back from the first column of the focused row.
' Sending opens the remote connection, uploads the visit and then every unsent slip; Temizle
' deletes the slips already sent.
Imports PrilaLio.modZendaria
Imports PrilaLio.modTerminal
Imports PrilaLio.modDatabase
Imports System.Data.SqlServerCe
Imports PrilaLio.modDefinitions
Imports PrilaLio.modMain
Imports PrilaLio.modPrint
Imports PrilaLio.modUtility

Public Class frmKasaFisleri

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Dim fis As New clsKASAFIS(True)
        Dim har As New clsKASAHAR(True)

        'ziyarette kisitlarin kontrolu....
        If GetSetting("kisit_KasaFisiYeni", "") = "0" Then
            cmdYeni.Enabled = False
        End If
        If GetSetting("kisit_KasaFisiDuzelt", "") = "0" Then
            cmdDuzelt.Enabled = False
        End If
        If GetSetting("kisit_KasaFisiSilme", "") = "0" Then
            cmdSil.Enabled = False
        End If
        If GetSetting("kisit_KasaFisiYazdir", "") = "0" Then
            cmdYazdir.Enabled = False
        End If

    End Sub

#Region "Public Methods"


    ''' <summary>
    ''' The list is filled before ShowDialog, so the dialog opens already populated, and the call
    ''' blocks until the form closes.
    ''' </summary>
    Public Sub FormShow()

        Call RefreshList()
        Me.ShowDialog()

    End Sub

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Rebuilds the list from scratch with one row per slip, ordered by MID. Because of the INNER
    ''' JOIN, a slip whose KASFISTIPI has no matching KASGENFTNO is not shown. Columns are:
    ''' reference number, sent flag, type code, date, document number, debit total, credit total,
    ''' cash code and counter code. The first column must stay the reference number, since the other
    ''' handlers parse it from the focused row.
    ''' </summary>
    Private Sub RefreshList()
        Dim l As ListViewItem
        Dim sqlcmd As SqlCeCommand

        On Error GoTo L0

        sqlcmd = New SqlCeCommand
        l = New ListViewItem

        ' The list is hidden while it is cleared and refilled, and the error path at L0 makes it
        ' visible again.
        lwList.Visible = False
        lwList.Items.Clear()

        sqlcmd.Connection = dbConnCE
        sqlcmd.CommandText = "SELECT tbKASAFIS.MID,tbKASAFIS.KASFISREFNO,tbKASAFIS.bTransfer,tbKASAFIS.KASFISTAR," & _
                                    "tbKASAFIS.KASFISTIPI,  " & _
                                    "tbKASAFIS.KASFISKASKOD,tbKASAFIS.KASFISKASKARSIKOD,tbKASAFIS.KASFISEVRAKNO1,tbKASAFIS.KASFISBORCTOP," & _
                                    "tbKASAFIS.KASFISALACAKTOP,tbKASGENFISTIP.KASGENFTKOD " & _
                                  "FROM tbKASAFIS INNER JOIN " & _
                                    " tbKASGENFISTIP ON tbKASGENFISTIP.KASGENFTNO=tbKASAFIS.KASFISTIPI  " & _
                                  " ORDER BY tbKASAFIS.MID"

        Dim sqldr As SqlCeDataReader
        sqldr = sqlcmd.ExecuteReader
        Do While sqldr.Read
            l = New ListViewItem
            ' A null reference number is shown as "0", which still passes the IsNumeric checks in
            ' the handlers.
            l.Text = CStr(IfDBNull(sqldr.Item("KASFISREFNO"), 0))

            ' Any nonzero bTransfer value is shown as "1", so this column only tells sent and
            ' unsent slips apart.
            If IfDBNull(sqldr.Item("bTransfer"), 0) = 0 Then
                l.SubItems.Add("0")
            Else
                l.SubItems.Add("1")
            End If
            l.SubItems.Add(CStr(IfDBNull(sqldr.Item("KASGENFTKOD"), "")))
            l.SubItems.Add(Format(IfDBNull(sqldr.Item("KASFISTAR"), ""), TARIH_FORMAT))
            l.SubItems.Add(CStr(IfDBNull(sqldr.Item("KASFISEVRAKNO1"), "")))
            l.SubItems.Add(Format(IfDBNull(sqldr.Item("KASFISBORCTOP"), ""), PARA_FORMAT))
            l.SubItems.Add(Format(IfDBNull(sqldr.Item("KASFISALACAKTOP"), ""), PARA_FORMAT))
            l.SubItems.Add(CStr(IfDBNull(sqldr.Item("KASFISKASKOD"), "")))
            l.SubItems.Add(CStr(IfDBNull(sqldr.Item("KASFISKASKARSIKOD"), "")))

            lwList.Items.Add(l)

        Loop

        sqldr.Close()
        sqldr.Dispose()
        sqlcmd.Dispose()

        lwList.Visible = True

        Exit Sub

L0:
        ' On error the list is shown with the rows added before the failure, followed by the error
        ' number and description.
        lwList.Visible = True

        MsgBox("(RefreshList) Hata:" & CStr(Err.Number) & "-" & Err.Description)

    End Sub


    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Creation starts from the slip-type selection form for the cash-slip module. The list reloads
    ''' only when that form returns Ok, so a cancelled creation leaves it unchanged.
    ''' </summary>
    Private Sub cmdYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYeni.Click

        Dim frm As New frmFisTipSelect
        With frm
            .FormSelect(ModuleNumber.KasaFisi)

            If .Result = MsgBoxResult.Ok Then
                Call RefreshList()
            End If

            .Dispose()
            frm = Nothing
        End With

    End Sub

    ''' <summary>
    ''' Both guards exit silently when no row is focused or the first column is not numeric. For
    ''' example, a focused row showing "1024" opens the edit form with 1024.
    ''' </summary>
    Private Sub cmdDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDuzelt.Click

        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        End If

        If Not IsNumeric(lwList.FocusedItem.Text) Then
            Exit Sub
        End If

        Dim pReferansNo As Long
        pReferansNo = CLng(lwList.FocusedItem.Text)

        Dim frm As New frmKasaFis

        With frm
            .FormEdit(pReferansNo)
            If .Result = MsgBoxResult.Ok Then
                Call RefreshList()
            End If
            .Dispose()
            frm = Nothing
        End With

    End Sub

    ''' <summary>
    ''' The user must confirm with Yes, and the list reloads only when DELETE_KASFIS reports
    ''' success.
    ''' </summary>
    Private Sub cmdSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSil.Click

        On Error GoTo L0

        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        End If

        If Not IsNumeric(lwList.FocusedItem.Text) Then
            Exit Sub
        End If


        If MsgBox("Fişi silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Sil?") <> MsgBoxResult.Yes Then
            Exit Sub
        End If


        If DELETE_KASFIS(CLng(lwList.FocusedItem.Text)) Then
            Call RefreshList()
        End If

        Exit Sub

L0:
        MsgBox("(cmdSil) Hata:" & CStr(Err.Number) & "-" & Err.Description)

    End Sub

    Private Sub cmdTemizle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTemizle.Click

        On Error GoTo L0

        ' The emptiness check uses the displayed list, not the table itself.
        If lwList.Items.Count = 0 Then
            GoTo CloseSub
        End If

        If MsgBox("Sisteme gönderilmiş kayıtlar silinecektir. Onaylıyor musunuz?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Temizle?") <> MsgBoxResult.Yes Then
            GoTo CloseSub
        End If

        Call Temizle()

        Call RefreshList()

CloseSub:
        Exit Sub

L0:
        MsgBox("(cmdTemizle) Hata:" & CStr(Err.Number) & "-" & Err.Description)

    End Sub

    ''' <summary>
    ''' Being Shared, this can run without a form instance. It deletes each slip whose bTransfer is
    ''' nonzero, calling DELETE_KASFIS while the reader is still open. Each delete's result is
    ''' ignored, so one failure does not stop the loop. A null reference number is passed as 0.
    ''' </summary>
    Public Shared Function Temizle()
        On Error GoTo L0

        Dim sqlcmd As New SqlCeCommand
        Dim dr As SqlCeDataReader

        sqlcmd.Connection = dbConnCE

        sqlcmd.CommandText = "SELECT KASFISREFNO FROM tbKASAFIS WHERE bTransfer<>0 "

        dr = sqlcmd.ExecuteReader
        Do While dr.Read

            Call DELETE_KASFIS(IfDBNull(dr.Item("KASFISREFNO"), 0))

        Loop

        dr.Close()
        dr.Dispose()
        sqlcmd.Dispose()

        Exit Function

L0:
        If Not dr Is Nothing Then
            dr.Close()
        End If

        MsgBox("(Temizle) Hata:" & CStr(Err.Number) & "-" & Err.Description)
    End Function

    Private Sub cmdSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSisGonder.Click

        On Error GoTo L0

        Dim bRemoteConnected As Boolean

        ' sisteme yazdirilacak..
        With lblWait
            ' The label is stretched over the whole form as a wait overlay, and DoEvents lets it
            ' paint before the blocking work begins.
            .Text = vbCrLf & vbCrLf & "Lütfen bekleyiniz. Fişler" & _
                    " sisteme gönderiliyor..."
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
            .BringToFront()
        End With


        Application.DoEvents()

        bRemoteConnected = False

        '// Veritabani baglantisini ac..
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
            lblWait.Visible = False
            Exit Sub
        Else
            bRemoteConnected = True

        End If

        ' The steps run in order: version check, visit upload, slip upload, disconnect, then
        ' reload. A slip-upload failure is only reported, so the connection is still closed and
        ' the list still reloaded.
        versiyon_kontrol_server()

        '//Yeni ziyaret bilgisini server'a aktar...
        SendZiyaretToServer()

        GC.Collect()

        If Not Send_KasaFisleri() Then
            MsgBox("Kasa Fişleri sisteme gönderilirken hata oluştu!", MsgBoxStyle.Information)
        Else
            GC.Collect()

        End If

        If bRemoteConnected Then
            StopDBConn()
        End If

        Call RefreshList()
        lblWait.Visible = False

        Exit Sub
L0:

        ' The remote connection is closed here only if this handler opened it and dbConn is still
        ' open.
        If bRemoteConnected And dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If
        lblWait.Visible = False
        MsgBox("(cmdSisGonder) Hata:" & CStr(Err.Number) & "-" & Err.Description)

    End Sub

    ''' <summary>
    ''' Sends each slip whose bTransfer is 0 and returns True when all succeed or none are pending.
    ''' It stops at the first slip that SendKasaFisToServer rejects. For example, with three unsent
    ''' slips where the second fails, the first is sent, the third is not attempted, and the result
    ''' is False.
    ''' </summary>
    Public Shared Function Send_KasaFisleri() As Boolean

        On Error GoTo L0

        Dim bRet As Boolean
        bRet = True

        Dim sqlcmd As New SqlCeCommand
        sqlcmd.Connection = dbConnCE

        sqlcmd.CommandText = "SELECT KASFISREFNO FROM tbKASAFIS WHERE bTransfer = 0 "

        Dim sqldr As SqlCeDataReader
        sqldr = sqlcmd.ExecuteReader
        Do While sqldr.Read

            If Not SendKasaFisToServer(IfDBNull(sqldr.Item("KASFISREFNO"), 0)) Then
                bRet = False
                Exit Do
            End If

        Loop

        sqldr.Close()
        sqldr.Dispose()
        sqlcmd.Dispose()

        Return bRet

' On a runtime error the reader is closed, the command disposed, the error shown and False
' returned.
L0:
        bRet = False
        If Not sqldr Is Nothing Then
            sqldr.Close()
        End If
        If Not sqlcmd Is Nothing Then
            sqlcmd.Dispose()
        End If
        MsgBox("(Send_KasaFisleri) Hata:" & CStr(Err.Number) & "-" & Err.Description)
        Return bRet
    End Function

    ''' <summary>
    ''' Uses the same focused-row guards as edit, then prints the collection slip for that reference
    ''' number without reloading the list.
    ''' </summary>
    Private Sub cmdYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYazdir.Click


        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        End If

        If Not IsNumeric(lwList.FocusedItem.Text) Then
            Exit Sub
        End If

        Dim pReferansNo As Long
        pReferansNo = CLng(lwList.FocusedItem.Text)

        Call PrintKasaTahsilatFisi(pReferansNo)


    End Sub
#End Region

End Class
