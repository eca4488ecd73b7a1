' Pulls data from a remote SQL Server into the local SQL Server CE database behind this form, one
' table class at a time. DownloadFromServer runs a fixed chain of numbered steps and saves each
' step number in a setting before it starts, so an interrupted run can jump back to that step's
' label. After each step it checks bStopProses, which the stop button sets while
' Application.DoEvents keeps the form responsive. Other handlers download open orders, account
' movements, account cards and depot stock, and CompactDatabase with DBServis rebuilds the local
' file. DisableControls and EnableControls bracket every long job, and Timer1 copies shared
' progress counters onto the progress bar.
Imports System.Data
Imports System.Data.Sql
Imports Bluebird.Printer
Imports System.ComponentModel
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Public Class frmGuncelle
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set by the stop button and polled between steps and loop passes. Clicks only reach the
    ''' handler because the long jobs call Application.DoEvents, so a step that runs for a long time
    ''' without yielding cannot be stopped until it returns.
    ''' </summary>
    Dim bStopProses As Boolean = False
    ''' <summary>
    ''' True only while DownloadFromServer runs. The Closing handler reads it to refuse closing the
    ''' form in the middle of a download.
    ''' </summary>
    Dim bProcessing As Boolean = False

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        If GetSetting("kisit_GunCariHareket", "") = "0" Then
            ' Only a setting value of exactly "0" disables the button; any other value leaves it
            ' enabled.
            btnCariHarIndir.Enabled = False
        End If

        If GetSetting("kisit_GunSipSevk", "") = "0" Then
            btnSipSevkIndir.Enabled = False
        End If

    End Sub

#End Region

    ''' <summary>
    ''' The full download button is shown when the caller asks for it or when DetectPlatform reports
    ''' desktop Windows. Because of the Or, a desktop run always shows it, whatever ShowTumKart is.
    ''' </summary>
    Public Sub FormShow(ByVal ShowTumKart As Boolean)

        If ShowTumKart = True Or DetectPlatform.Platform.IsDesktopWindows Then
            btnTumunuIndir.Visible = True
        Else
            btnTumunuIndir.Visible = False
        End If
        ' ShowDialog is modal, so FormShow does not return until the form closes.
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs the changed-records download. If glb_bGuncellemeYaparkenCariHareketIndir is 1 it then
    ''' downloads account movements, and it does so even if the download was stopped or failed,
    ''' because DownloadFromServer reports no result.
    ''' </summary>
    Private Sub cmdDegisenleriIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDegisenleriIndir.Click
        DownloadFromServer(True)

        If glb_bGuncellemeYaparkenCariHareketIndir = 1 Then
            CariHareketIndir()
        End If

    End Sub

    ''' <summary>
    ''' bModified picks the changed-records mode (True) or the full mode (False). The mode picks the
    ''' resume setting key and decides, per table, whether the local table is dropped, recreated and
    ''' indexed. On Error routes any failure to L42. Every exit passes through L41, which closes the
    ''' server connection, re-enables the buttons and resets the flags.
    ''' </summary>
    Public Sub DownloadFromServer(ByVal bModified As Boolean)
        On Error GoTo L42
        Dim sqlcmd1 As SqlClient.SqlCommand
        Dim dtr As SqlClient.SqlDataReader

        Dim DeletedTable As ArrayList

        Dim bCompleted As Boolean = False
        Dim bTableProsessing As Boolean = False
        Dim bOptimize As Boolean = False

        '******************************* Liste'nin basına gelecekler (Kriter için o gerekli!) ***************************
        '1-IslemTip  (Tablodaki ISLEMTIP alanında gönderilen Kriter olacak!!!!)
        Dim lastupdateid As Long
        Dim lasttableid As String

        ' Every table object is created fresh on each call. The sFilterX conditions appended later
        ' therefore start from the object's initial filter each run and do not pile up across
        ' runs.
        Dim clsPARTI As clsPARTI = New clsPARTI(False)
        Dim clsDOVHAR As clsDOVHAR = New clsDOVHAR(False)
        Dim clsDOVTUR As clsDOVTUR = New clsDOVTUR(False)
        Dim clsSTKKART As clsSTKKART = New clsSTKKART(False)

        Dim clsISLEMTIP As clsISLEMTIP = New clsISLEMTIP(False)
        '-----------------------------------------------
        '2-STKGENFISTIP
        Dim clsSTKGENFISTIP As clsSTKGENFISTIP = New clsSTKGENFISTIP(False)
        '-----------------------------------------------
        '3-CARGENFISTIP
        Dim clsCARGENFISTIP As clsCARGENFISTIP = New clsCARGENFISTIP(False)
        '-----------------------------------------------
        '4-CARFISTIP
        Dim clsCARFISTIP As clsCARFISTIP = New clsCARFISTIP(False)
        '-----------------------------------------------
        '5-FATGENFISTIP
        Dim clsFATGENFISTIP As clsFATGENFISTIP = New clsFATGENFISTIP(False)
        '-----------------------------------------------
        '6-IRSGENFISTIP
        Dim clsIRSGENFISTIP As clsIRSGENFISTIP = New clsIRSGENFISTIP(False)
        '-----------------------------------------------
        '7-SIPGENFISTIP
        Dim clsSIPGENFISTIP As clsSIPGENFISTIP = New clsSIPGENFISTIP(False)
        '-----------------------------------------------
        '8-KASAGENFISTIP ->YENI
        Dim clsKASGENFISTIP As clsKASGENFISTIP = New clsKASGENFISTIP(False)
        '-----------------------------------------------
        '9-FATFISTIP      (Tablo dolu!!!)
        Dim clsFATFISTIP As clsFATFISTIP = New clsFATFISTIP(False)
        '-----------------------------------------------
        '10-IRSFISTIP    (Tablo dolu!!!)
        Dim clsIRSFISTIP As clsIRSFISTIP = New clsIRSFISTIP(False)
        '-----------------------------------------------
        '11-STKFISTIP    (Tablo dolu!!!)
        Dim clsSTKFISTIP As clsSTKFISTIP = New clsSTKFISTIP(False)
        '-----------------------------------------------
        '12-CARFIYAT
        Dim clsCARFIYAT As clsCARFIYAT = New clsCARFIYAT(False)
        '-----------------------------------------------
        '13-CSNPOZTIP
        Dim clsCSNPOZTIP As clsCSNPOZTIP = New clsCSNPOZTIP(False)
        '-----------------------------------------------
        '14-CSNFISTIP    (Tablo dolu!!!)
        Dim clsCSNFISTIP As clsCSNFISTIP = New clsCSNFISTIP(False)
        '-----------------------------------------------
        '15-DEPO         (Tablo dolu!!!)
        Dim clsDEPO As clsDEPO = New clsDEPO(False)
        '-----------------------------------------------
        '16-STKGRUP    (Alter_ColumnsAndTriggers yapıyorlar)
        Dim clsSTKGRUP As clsSTKGRUP = New clsSTKGRUP(False)
        '-----------------------------------------------
        '17-EVRAKNO
        Dim clsEVRAKNO As clsEVRAKNO = New clsEVRAKNO(False)
        '-----------------------------------------------
        '18-DEPARTMAN
        Dim clsDEPARTMAN As clsDEPARTMAN = New clsDEPARTMAN(False)
        '-----------------------------------------------
        '19-SIPFISTIP
        Dim clsSIPFISTIP As clsSIPFISTIP = New clsSIPFISTIP(False)
        '-----------------------------------------------
        '20-KASAKART 
        Dim clsKASAKART As clsKASAKART = New clsKASAKART(False)
        '-----------------------------------------------
        '21-STKFIYAT
        Dim clsSTKFIYAT As clsSTKFIYAT = New clsSTKFIYAT(False)
        '-----------------------------------------------
        '22-STKFIYTIP  (Kontrol edildi! Index gerektirmiyor)
        Dim clsSTKFIYTIP As clsSTKFIYTIP = New clsSTKFIYTIP(False)
        '-----------------------------------------------
        '23-STKBARKOD
        Dim clsSTKBARKOD As clsSTKBARKOD = New clsSTKBARKOD(False)
        '-----------------------------------------------
        '24-STKBOYUT
        Dim clsSTKBOYUT As clsSTKBOYUT = New clsSTKBOYUT(False)
        '-----------------------------------------------
        '25-RENKBEDEN
        Dim clsRENKBEDEN As clsRENKBEDEN = New clsRENKBEDEN(False)
        '-----------------------------------------------
        '26-STKBIRIM (Kontrol edildi! Index gerektirmiyor)
        Dim clsSTKBIRIM As clsSTKBIRIM = New clsSTKBIRIM(False)
        '-----------------------------------------------
        '27-PERSONEL
        Dim clsPERSONEL As clsPERSONEL = New clsPERSONEL(False)
        '-----------------------------------------------
        '28-CARKART
        Dim clsCARKART As clsCARKART = New clsCARKART(False)
        '-----------------------------------------------
        '29-KASFISTIP (Tablo dolu!!!)
        Dim clsKASFISTIP As clsKASFISTIP = New clsKASFISTIP(False)
        '-----------------------------------------------
        '30-KDVKISIM
        Dim clsKDVKISIM As clsKDVKISIM = New clsKDVKISIM(False)
        '-----------------------------------------------
        '31-SATPLSKART
        Dim clsSATPLSKART As clsSATPLSKART = New clsSATPLSKART(False)
        '-----------------------------------------------
        '32-ADRESLER
        Dim clsADRESLER As clsADRESLER = New clsADRESLER(False)
        '-----------------------------------------------
        '33-OZELKOD
        Dim clsOZELKOD As clsOZELKOD = New clsOZELKOD(False)
        '-----------------------------------------------
        '34-DEPSTKKART
        Dim clsDEPSTKKART As clsDEPSTKKART = New clsDEPSTKKART(False)
        '-----------------------------------------------
        '35-STKFIS
        Dim clsSTKFIS As clsSTKFIS = New clsSTKFIS(False)
        '-----------------------------------------------
        '36-FATFIS
        Dim clsFATFIS As clsFATFIS = New clsFATFIS(False)
        '-----------------------------------------------
        '37-IRSFIS
        Dim clsIRSFIS As clsIRSFIS = New clsIRSFIS(False)
        '-----------------------------------------------
        '38-SIPFIS (Kontrol edildi! Index gerektirmiyor)
        Dim clsSIPFIS As clsSIPFIS = New clsSIPFIS(False)
        '-----------------------------------------------
        '39-CARFIS
        Dim clsCARFIS As clsCARFIS = New clsCARFIS(False)
        '-----------------------------------------------
        '40-KASAFIS
        Dim clsKASAFIS As clsKASAFIS = New clsKASAFIS(False)
        '-----------------------------------------------
        '41-CARHAR
        Dim clsCARHAR As clsCARHAR = New clsCARHAR(False)
        '-----------------------------------------------
        '42-STKHAR
        Dim clsSTKHAR As clsSTKHAR = New clsSTKHAR(False)
        '-----------------------------------------------
        '43-IRSHAR
        Dim clsIRSHAR As clsIRSHAR = New clsIRSHAR(False)
        '-----------------------------------------------
        '44-FATHAR
        Dim clsFATHAR As clsFATHAR = New clsFATHAR(False)
        '-----------------------------------------------
        '45-SIPHAR
        Dim clsSIPHAR As clsSIPHAR = New clsSIPHAR(False)
        '-----------------------------------------------
        '46-KASAHAR
        Dim clsKASAHAR As clsKASAHAR = New clsKASAHAR(False)
        '-----------------------------------------------
        '47-IRSFISTOPLAM
        Dim clsIRSFISTOPLAM As clsIRSFISTOPLAM = New clsIRSFISTOPLAM(False)
        '----------------------------------------------
        '48-FATFISTOPLAM
        Dim clsFATFISTOPLAM As clsFATFISTOPLAM = New clsFATFISTOPLAM(False)
        '----------------------------------------------
        '49-SIPFISTOPLAM
        Dim clsSIPFISTOPLAM As clsSIPFISTOPLAM = New clsSIPFISTOPLAM(False)
        '----------------------------------------------
        '50-BASLIKTAN
        Dim clsBASLIKTAN As clsBASLIKTAN = New clsBASLIKTAN(False)
        '----------------------------------------------
        '51-BARKODBOY
        Dim clsBARKODBOY As clsBARKODBOY = New clsBARKODBOY(False)
        '-----------------------------------------------
        Dim clsZIYARET_HAREKETLERI As clsZIYARET_HAREKETLERI = New clsZIYARET_HAREKETLERI(False)

        ' nCounter indexes the DOVHAR list near the end. sDownKey names the setting that stores
        ' the current step number.
        Dim nCounter As Integer
        Dim sDownKey As String
        ' Each mode has its own key. A stopped full run leaves its step under DownServerTumKart
        ' and does not affect the resume offer of the next changed-records run, and the reverse
        ' holds too.
        If bModified = True Then
            sDownKey = "DownServerDegisen"
        Else
            sDownKey = "DownServerTumKart"
        End If
        Dim strLastUpdateID As String = GetSetting(sDownKey, "")
        ' The stop flag is reset before anything else so an old click is not carried into this
        ' run. bProcessing then blocks closing the form until L41 clears it.
        bStopProses = False
        Call DisableControls()
        bProcessing = True
        txtState.Text = "Uzak sunucu bağlantısı kuruluyor..."
        Application.DoEvents()

        ' If the first connection attempt fails, no step runs and no step number is saved. Control
        ' goes straight to cleanup.
        If StartDBConn() = False Then
            MsgBox("Uzak server a bağlanılamadı!", MsgBoxStyle.Information)
            txtState.Text = "Uzak sunucu bağlantı hatası!..." & vbCrLf & txtState.Text
            GoTo L41
        End If

        If bModified = True Then
            txtState.Text = "Değişen kayıtlar indiriliyor..." & vbCrLf & txtState.Text
            Application.DoEvents()
        Else
            txtState.Text = "Tüm kayıtlar indiriliyor..." & vbCrLf & txtState.Text
            Application.DoEvents()
        End If
        If bStopProses = True Then GoTo L43

        sqlcmd1 = New SqlClient.SqlCommand
        sqlcmd1.Connection = dbConn
        sqlcmd1.CommandText = "SELECT GETDATE() as Tarih"
        dtr = sqlcmd1.ExecuteReader()
        If dtr.Read Then
            If IsDBNull(dtr.Item("Tarih")) = False Then
            End If
        End If
        dtr.Close()

        ' The saved date of the last database service is read with "." turned into "/" before
        ' IsDate parses it. When nothing has been saved, the 1900 default makes the day difference
        ' very large, so any interval rule below fires.
        Dim sSavedDate As String = Replace(GetSetting("glb_dtLastProseedDBServisDate", DateSerial(1900, 1, 1)), ".", "/")
        Dim nDayValue As Integer

        If IsDate(sSavedDate) = True Then
            glb_dtLastProseedDBServisDate = CDate(sSavedDate)
            ' The whole-day difference is compared with the configured frequency. For example, a
            ' last service 9 days ago gives nDayValue 9: the weekly rule (>= 7) sets bOptimize,
            ' while the 15-day rule does not. An unrecognised frequency value, or a saved value
            ' that is not a date, leaves bOptimize False.
            nDayValue = DateDiff(DateInterval.Day, glb_dtLastProseedDBServisDate, Date.Today)
            If glb_sDBServisIslemiYapilmaSikligi = "rbDBServis15GundeBirYapilsin" Then
                If nDayValue >= 15 Then
                    bOptimize = True
                End If
            ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisAydaBirYapilsin" Then
                If nDayValue >= 30 Then
                    bOptimize = True
                End If
            ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisGundeBirYapilsin" Then
                If nDayValue >= 1 Then
                    bOptimize = True
                End If
            ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisHaftadaBirYapilsin" Then
                If nDayValue >= 7 Then
                    bOptimize = True
                End If
            ElseIf glb_sDBServisIslemiYapilmaSikligi = "rbDBServisHerGuncellemedeYapilsin" Then
                bOptimize = True
            End If
        End If

        ' Compaction runs before any data step, while no step number has yet been saved for this
        ' run.
        If bOptimize = True Then
            txtState.Text = "Database optimize ediliyor..." & vbCrLf & txtState.Text
            Application.DoEvents()
            ' CompactDatabase closes and reopens the local connection around the rebuild. On
            ' failure the run ends at L41 and the service date is not updated, so the next run
            ' tries again.
            If CompactDatabase() = False Then
                txtState.Text = "Database optimize sırasında hata oluştu ..." & vbCrLf & txtState.Text
                GoTo L41
            End If
            ' Today's date is stored only after a successful compaction, and it is the starting
            ' point for the next frequency check.
            SaveSetting("glb_dtLastProseedDBServisDate", Date.Today)
            Application.DoEvents()
            If bStopProses = True Then GoTo L43
        End If

        ' Timer1 starts polling the shared progress counters for the table downloads that follow.
        Timer1.Enabled = True
        ProgressBar1.Value = 0

        ' A non-empty saved step means an earlier run in the same mode ended before it cleared the
        ' key. That happens after a stop, an error or a failed connection once steps began.
        ' Answering Yes sets bTableProsessing and jumps to the label for that step; the step is
        ' rerun from its start.
        If strLastUpdateID <> "" Then
            If MsgBox("Bir önceki güncelleme işlemi yarıda kesilmiş. Adım No: " & strLastUpdateID & "." & vbCrLf & "Kaldığı yerden devam etmek ister misiniz?", MsgBoxStyle.YesNo, "Devam?") = MsgBoxResult.Yes Then
                bTableProsessing = True
                lasttableid = strLastUpdateID
                ' For example, a saved "17" jumps to CARKART and skips steps 1 to 16. A saved
                ' value that matches no Case, such as "43" from the DOVHAR step, falls through to
                ' Triggers and reruns every step. Answering No does the same.
                Select Case lasttableid
                    Case "1"
                        GoTo Triggers
                    Case "2"
                        GoTo YerelTablolar
                    Case "3"
                        GoTo ISLEMTIP
                    Case "4"
                        GoTo CARGENFISTIP
                    Case "5"
                        GoTo CARFISTIP
                    Case "6"
                        GoTo STKGENFISTIP
                    Case "7"
                        GoTo FATGENFISTIP
                    Case "8"
                        GoTo IRSGENFISTIP
                    Case "9"
                        GoTo SIPGENFISTIP
                    Case "10"
                        GoTo KASGENFISTIP
                    Case "11"
                        GoTo FATFISTIP
                    Case "12"
                        GoTo IRSFISTIP
                    Case "13"
                        GoTo STKFISTIP
                    Case "14"
                        GoTo KASFISTIP
                    Case "15"
                        GoTo ZENDARIA_MASTER_KDVKISIM
                    Case "16"
                        GoTo STKKART
                    Case "17"
                        GoTo CARKART
                    Case "18"
                        GoTo PERSONEL
                    Case "19"
                        GoTo STKBIRIM
                    Case "20"
                        GoTo RENKBEDEN
                    Case "21"
                        GoTo STKBOYUT
                    Case "22"
                        GoTo STKBARKOD
                    Case "23"
                        GoTo STKFIYTIP
                    Case "24"
                        GoTo STKFIYAT
                    Case "25"
                        GoTo KASAKART
                    Case "26"
                        GoTo SIPFISTIP
                    Case "27"
                        GoTo DEPARTMAN
                    Case "28"
                        GoTo EVRAKNO
                    Case "29"
                        GoTo STKGRUP
                    Case "30"
                        GoTo DEPO
                    Case "31"
                        GoTo CSNFISTIP
                    Case "32"
                        GoTo CARFIYAT
                    Case "33"
                        GoTo CSNPOZTIP
                    Case "34"
                        GoTo YAZICI_SABLONLARI
                    Case "35"
                        GoTo SATPLSKART
                    Case "36"
                        GoTo OZELKOD
                    Case "38"
                        GoTo BASLIKTAN
                    Case "39"
                        GoTo BARKODBOY
                    Case "40"
                        GoTo ZENDARIA_MASTER_DOVTUR
                    Case "41"
                        GoTo ADRESLER
                    Case "42"
                        GoTo PARTI
                End Select
            End If
        End If

' From here on, each label is one step. A step saves its number, posts a status line, runs its
' download and then checks the stop flag. Labels are reached either in sequence or by the resume
' jump above.
Triggers:
        ' The number is saved before the work. Stopping or failing inside this step therefore
        ' leaves "1" behind, and a resume repeats this step.
        SaveSetting(sDownKey, "1")
        txtState.Text = "TRIGGERS yaratılıyor..." & vbCrLf & txtState.Text
        Application.DoEvents()
        ' Alter_ColumnsAndTriggers runs before any table download.
        Alter_ColumnsAndTriggers()
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

YerelTablolar:
        SaveSetting(sDownKey, "2")
        txtState.Text = "Yerel tablolar yapılandırılıyor..." & vbCrLf & txtState.Text
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

ISLEMTIP:
        SaveSetting(sDownKey, "3")
        txtState.Text = "ISLEMTIP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsISLEMTIP.Download_All_FromServer()
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

CARGENFISTIP:
        SaveSetting(sDownKey, "4")
        txtState.Text = "CARGENFISTIP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsCARGENFISTIP.Download_All_FromServer()
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

CARFISTIP:
        SaveSetting(sDownKey, "5")
        txtState.Text = "CARFISTIP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsCARFISTIP.Download_All_FromServer()
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

STKGENFISTIP:
        SaveSetting(sDownKey, "6")
        txtState.Text = "STKGENFISTIP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsSTKGENFISTIP.Download_All_FromServer()
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

FATGENFISTIP:
        SaveSetting(sDownKey, "7")
        txtState.Text = "FATGENFISTIP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsFATGENFISTIP.Download_All_FromServer()
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

IRSGENFISTIP:
        SaveSetting(sDownKey, "8")
        txtState.Text = "IRSGENFISTIP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsIRSGENFISTIP.Download_All_FromServer()
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

SIPGENFISTIP:
        SaveSetting(sDownKey, "9")
        txtState.Text = "SIPGENFISTIP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsSIPGENFISTIP.Download_All_FromServer()
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

KASGENFISTIP:
        SaveSetting(sDownKey, "10")
        txtState.Text = "KASGENFISTIP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsKASGENFISTIP.Download_All_FromServer(False)
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

FATFISTIP:
        SaveSetting(sDownKey, "11")
        txtState.Text = "FATFISTIP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsFATFISTIP.Download_All_FromServer()
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

IRSFISTIP:
        SaveSetting(sDownKey, "12")
        txtState.Text = "IRSFISTIP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsIRSFISTIP.Download_All_FromServer()
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

STKFISTIP:
        SaveSetting(sDownKey, "13")
        txtState.Text = "STKFISTIP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsSTKFISTIP.Download_All_FromServer()
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

KASFISTIP:
        SaveSetting(sDownKey, "14")
        txtState.Text = "KASFISTIP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsKASFISTIP.Download_All_FromServer(False)
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

ZENDARIA_MASTER_KDVKISIM:
        SaveSetting(sDownKey, "15")
        txtState.Text = "ZENDARIA_MASTER..KDVKISIM ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsKDVKISIM.Download_All_FromServer()
        ' Clearing bTableProsessing here means a resume that started at any step from 1 to 15
        ' reaches the card tables with the flag off. Those tables are then rebuilt normally in a
        ' full run.
        bTableProsessing = False
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

STKKART:
        SaveSetting(sDownKey, "16")
        txtState.Text = "STKKART ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        ' When bOnlineStokKart is not 0, stock cards are not copied locally and the step only logs
        ' a status line. The barcode, stock price and PARTI steps test the same flag.
        If bOnlineStokKart = 0 Then
            ' Filter values are quoted with SqlLiteral before they are appended to the SQL filter
            ' text, so an embedded apostrophe cannot end the literal.
            If glb_sSTKOZKOD1 <> "" Then clsSTKKART.sFilterX &= " AND STKOZKOD1 = " & SqlLiteral(glb_sSTKOZKOD1)

            ' The local table is dropped, recreated and indexed only in a full run that was not
            ' resumed at this step. A resumed run (bTableProsessing True) keeps the rows already
            ' downloaded and passes the flag on to Download_All_FromServer. The flag is cleared
            ' right after, so later tables in the same run are rebuilt normally.
            If bModified = False And bTableProsessing = False Then
                clsSTKKART.DropTable()
                clsSTKKART.CreateTable_Local()
                clsSTKKART.Download_All_FromServer(bModified, bTableProsessing)
                CreateIndexCE_tbSTKKART()
            Else
                clsSTKKART.Download_All_FromServer(bModified, bTableProsessing)
            End If
            bTableProsessing = False
        Else
            txtState.Text = "STKKART ONLINE..." & vbCrLf & txtState.Text
            Application.DoEvents()
        End If
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

CARKART:
        SaveSetting(sDownKey, "17")
        txtState.Text = "CARKART ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        ' Account cards are narrowed by several optional conditions that are all joined with AND.
        ' For example, a start code and an end code together limit CARKOD to that inclusive range,
        ' and a blank setting adds no condition.
        If bOnlineCariKart = 0 Then
            If glb_bKullanilmayanCarileriGoster = 0 Then clsCARKART.sFilterX &= " AND CARCALFLAG <> 0 "
            If sStartCariKod <> "" Then clsCARKART.sFilterX &= " AND CARKART.CARKOD>=" & SqlLiteral(sStartCariKod) & " "
            If sEndCariKod <> "" Then clsCARKART.sFilterX &= " AND CARKART.CARKOD<=" & SqlLiteral(sEndCariKod) & " "
            If glb_sCAROZKOD1 <> "" Then clsCARKART.sFilterX &= " AND CAROZKOD1 = " & SqlLiteral(glb_sCAROZKOD1)
            If glb_sCAROZKOD2 <> "" Then clsCARKART.sFilterX &= " AND CAROZKOD2 = " & SqlLiteral(glb_sCAROZKOD2)
            If glb_sCAROZKOD3 <> "" Then clsCARKART.sFilterX &= " AND CAROZKOD3 = " & SqlLiteral(glb_sCAROZKOD3)
            If glb_sCAROZKOD4 <> "" Then clsCARKART.sFilterX &= " AND CAROZKOD4 = " & SqlLiteral(glb_sCAROZKOD4)
            If glb_sCAROZKOD5 <> "" Then clsCARKART.sFilterX &= " AND CAROZKOD5 = " & SqlLiteral(glb_sCAROZKOD5)

            ' In a full run the table is not dropped here. Download_All_FromServer is called with
            ' False and then the indexes are created; in the changed-records mode no index call is
            ' made.
            If bModified = False Then
                clsCARKART.Download_All_FromServer(bModified)
                CreateIndexCE_tbCARKART()
            Else
                clsCARKART.Download_All_FromServer(bModified)
            End If
        Else
            txtState.Text = "CARKART ONLINE..." & vbCrLf & txtState.Text
            Application.DoEvents()
        End If
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

PERSONEL:
        SaveSetting(sDownKey, "18")
        txtState.Text = "PERSONEL ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsPERSONEL.Download_All_FromServer(False)
        bTableProsessing = False
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

STKBIRIM:
        SaveSetting(sDownKey, "19")
        txtState.Text = "STKBIRIM ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsSTKBIRIM.Download_All_FromServer(bModified)
        bTableProsessing = False
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

RENKBEDEN:
        SaveSetting(sDownKey, "20")
        txtState.Text = "RENKBEDEN ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsRENKBEDEN.Download_All_FromServer(False)
        bTableProsessing = False
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

STKBOYUT:
        SaveSetting(sDownKey, "21")
        txtState.Text = "STKBOYUT ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsSTKBOYUT.Download_All_FromServer(bModified)
        bTableProsessing = False
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

STKBARKOD:
        SaveSetting(sDownKey, "22")
        txtState.Text = "STKBARKOD ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        ' Follows the same drop, recreate and index rule as STKKART, keyed on bModified and
        ' bTableProsessing.
        If bOnlineStokKart = 0 Then
            If bModified = False And bTableProsessing = False Then
                clsSTKBARKOD.DropTable()
                clsSTKBARKOD.CreateTable_Local()
                clsSTKBARKOD.Download_All_FromServer(bModified, bTableProsessing)
                '*******DİKKAT DİKKAT !!!!!!!
                'Sunucuda alternatif birim barkodlarından sonra değerlendirmeyenler ana stok kart barkodları indirilmesin denmiş ise
                'Alternatif barkodlar yerel veritabanına indirilmiyor. Ancak kodlar bu nedenle bir hüküm içermiyor.
                CreateIndexCE_tbSTKBARKOD()
            Else
                clsSTKBARKOD.Download_All_FromServer(bModified, bTableProsessing)
            End If
            bTableProsessing = False
        Else
            txtState.Text = "STKBARKOD ONLINE..." & vbCrLf & txtState.Text
            Application.DoEvents()
        End If
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

STKFIYTIP:
        SaveSetting(sDownKey, "23")
        txtState.Text = "STKFIYTIP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsSTKFIYTIP.Download_All_FromServer(False)
        bTableProsessing = False
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

STKFIYAT:
        SaveSetting(sDownKey, "24")
        txtState.Text = "STKFIYAT ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        If bOnlineStokKart = 0 Then

            ' Same rule again: a fresh full run rebuilds tbSTKFIYAT and indexes it, and a resumed
            ' or changed-records run downloads into the existing table.
            If bModified = False And bTableProsessing = False Then
                clsSTKFIYAT.DropTable()
                clsSTKFIYAT.CreateTable_Local()
                clsSTKFIYAT.Download_All_FromServer(bModified, bTableProsessing)
                CreateIndexCE_tbSTKFIYAT()
            Else
                clsSTKFIYAT.Download_All_FromServer(bModified, bTableProsessing)
            End If
            bTableProsessing = False
        Else
            txtState.Text = "STKFIYAT ONLINE..." & vbCrLf & txtState.Text
            Application.DoEvents()
        End If
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

KASAKART:
        SaveSetting(sDownKey, "25")
        txtState.Text = "KASAKART ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsKASAKART.Download_All_FromServer(False)
        bTableProsessing = False
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

SIPFISTIP:
        SaveSetting(sDownKey, "26")
        txtState.Text = "SIPFISTIP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsSIPFISTIP.Download_All_FromServer(False)
        bTableProsessing = False
        If bStopProses = True Then GoTo L43

DEPARTMAN:
        SaveSetting(sDownKey, "27")
        txtState.Text = "DEPARTMAN ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsDEPARTMAN.Download_All_FromServer(False)
        bTableProsessing = False
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

EVRAKNO:
        SaveSetting(sDownKey, "28")
        txtState.Text = "EVRAKNO ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsEVRAKNO.Download_All_FromServer()
        bTableProsessing = False
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

STKGRUP:
        SaveSetting(sDownKey, "29")
        txtState.Text = "STKGRUP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsSTKGRUP.Download_All_FromServer(False)
        bTableProsessing = False
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

DEPO:
        SaveSetting(sDownKey, "30")
        txtState.Text = "DEPO ..." & vbCrLf & txtState.Text
        Application.DoEvents()

        ' When glb_bOnlineDepoKart is not 0, depot cards are not downloaded.
        If glb_bOnlineDepoKart = 0 Then
            clsDEPO.Download_All_FromServer(False)
        Else
            txtState.Text = "DEPO KART ONLINE..." & vbCrLf & txtState.Text
            Application.DoEvents()
        End If
        bTableProsessing = False
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

CSNFISTIP:
        SaveSetting(sDownKey, "31")
        txtState.Text = "CSNFISTIP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsCSNFISTIP.Download_All_FromServer()
        bTableProsessing = False
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

CARFIYAT:
        SaveSetting(sDownKey, "32")
        txtState.Text = "CARFIYAT ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        ' In a full run tbCARFIYAT is always dropped and rebuilt, whether or not the run was
        ' resumed, because this step does not look at bTableProsessing.
        If bOnlineCariKart = 0 Then
            If bModified = False Then
                clsCARFIYAT.DropTable()
                clsCARFIYAT.CreateTable_Local()
                clsCARFIYAT.Download_All_FromServer(bModified)
                CreateIndexCE_tbCARFIYAT()
            Else
                clsCARFIYAT.Download_All_FromServer(bModified)
            End If
        Else
            txtState.Text = "CARFIYAT ONLINE..." & vbCrLf & txtState.Text
            Application.DoEvents()
        End If
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

CSNPOZTIP:
        SaveSetting(sDownKey, "33")
        txtState.Text = "CSNPOZTIP ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsCSNPOZTIP.Download_All_FromServer(False)
        bTableProsessing = False
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

YAZICI_SABLONLARI:
        SaveSetting(sDownKey, "34")
        txtState.Text = "Yazıcı Şablonları indiriliyor..." & vbCrLf & txtState.Text
        Application.DoEvents()
        ' The printer template step has no stop check, so a stop click during it is handled after
        ' the SATPLSKART step.
        Update_PrinterDesign()

SATPLSKART:
        SaveSetting(sDownKey, "35")
        txtState.Text = "SATPLSKART ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsSATPLSKART.Download_All_FromServer(False)
        bTableProsessing = False
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

OZELKOD:
        SaveSetting(sDownKey, "36")
        txtState.Text = "OZELKOD ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsOZELKOD.Download_All_FromServer(False)
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

BASLIKTAN:
        SaveSetting(sDownKey, "38")
        txtState.Text = "BASLIKTAN ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        ' Full runs always download BASLIKTAN. A changed-records run skips it when
        ' glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin is not 0.
        If bModified = False Then
            clsBASLIKTAN.Download_All_FromServer(False)
        Else
            If glb_bDegisenKartlariIndirirkenBasliklarIndirilmesin = 0 Then
                clsBASLIKTAN.Download_All_FromServer(False)
            End If
        End If
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

BARKODBOY:
        SaveSetting(sDownKey, "39")
        txtState.Text = "BARKODBOY ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        If bModified = False Then
            clsBARKODBOY.Download_All_FromServer(False)
        Else
            ' Both modes make the same call, with False.
            clsBARKODBOY.Download_All_FromServer(False)    'DİKKAT!!!! DİKKAT !!!!!!!!!!
        End If
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

ZENDARIA_MASTER_DOVTUR:
        SaveSetting(sDownKey, "40")
        txtState.Text = "ZENDARIA_MASTER..DOVTUR ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        clsDOVTUR.Download_All_FromServer()
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

ADRESLER:
        SaveSetting(sDownKey, "41")
        txtState.Text = "ADRESLER ..." & vbCrLf & txtState.Text
        Application.DoEvents()

        ' As with CARFIYAT, a full run always rebuilds and indexes the local table, whatever the
        ' resume state.
        If bModified = False Then
            clsADRESLER.DropTable()
            clsADRESLER.CreateTable_Local()
            clsADRESLER.Download_All_FromServer(bModified)
            CreateIndexCE_tbADRESLER()
        Else
            clsADRESLER.Download_All_FromServer(bModified)
        End If
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

PARTI:
        SaveSetting(sDownKey, "42")
        txtState.Text = "PARTI ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        ' PARTI is skipped when stock cards are online. In a full run the table is indexed after
        ' the download, without a drop first.
        If bOnlineStokKart = 0 Then
            If bModified = False Then
                clsPARTI.Download_All_FromServer(bModified)
                CreateIndexCE_tbPARTI()
            Else
                clsPARTI.Download_All_FromServer(bModified)
            End If
        Else
            txtState.Text = "PARTI ONLINE..." & vbCrLf & txtState.Text
            Application.DoEvents()
        End If
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

        ' Step 43 has no resume label. A saved "43" therefore restarts the chain from Triggers.
        SaveSetting(sDownKey, "43")
        txtState.Text = "ZENDARIA_MASTER..DOVHAR ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        ' The local DOVHAR table is emptied and recreated in both modes, so it always holds
        ' exactly one row per pair found below.
        clsDOVHAR.DropTable()
        clsDOVHAR.CreateTable_Local()

        ' The server connection is started again before the rate queries. If this fails, the run
        ' ends with "43" still saved.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
            GoTo L41
        End If
        Dim ArrDOVHAR As ArrayList = New ArrayList

        sqlcmd1 = New SqlClient.SqlCommand
        sqlcmd1.Connection = dbConn
        ' All distinct code and type pairs are read into a list first, and the reader is closed
        ' before any per-pair query. By default SqlClient allows one open reader per connection,
        ' and the per-pair queries reuse the same command and connection.
        sqlcmd1.CommandText = "SELECT DISTINCT DOVHARKOD, DOVHARTUR FROM " & sZENDARIA_MASTER & "..DOVHAR "
        dtr = sqlcmd1.ExecuteReader
        While dtr.Read
            clsDOVHAR = New clsDOVHAR(True)
            clsDOVHAR.DOVHARKOD = IfDBNull(dtr.Item("DOVHARKOD"), "")
            clsDOVHAR.DOVHARTUR = IfDBNull(dtr.Item("DOVHARTUR"), "")
            ArrDOVHAR.Add(clsDOVHAR)
        End While
        dtr.Close()

        ' Each list item is reused as the row to insert, so the object created just before the
        ' assignment is immediately replaced.
        For nCounter = 0 To ArrDOVHAR.Count - 1
            clsDOVHAR = New clsDOVHAR(True)
            clsDOVHAR = ArrDOVHAR(nCounter)
            ' For each pair, the newest row with a positive DOVHARTUT is taken. For example, if
            ' the newest row has 0 and the one before it has 32.5, the 32.5 row is inserted. A
            ' pair with no positive amount gets no local row.
            sqlcmd1.CommandText = "SELECT TOP 1 DOVHARTUT,DOVHARTAR FROM " & sZENDARIA_MASTER & "..DOVHAR WHERE DOVHARKOD = @DOVHARKOD AND DOVHARTUR = @DOVHARTUR AND DOVHARTUT > 0 ORDER BY DOVHARTAR DESC"
            sqlcmd1.Parameters.Clear()
            sqlcmd1.Parameters.AddWithValue("@DOVHARKOD", clsDOVHAR.DOVHARKOD)
            sqlcmd1.Parameters.AddWithValue("@DOVHARTUR", clsDOVHAR.DOVHARTUR)
            dtr = sqlcmd1.ExecuteReader
            If dtr.Read Then
                clsDOVHAR.DOVHARTUT = IfDBNull(dtr.Item("DOVHARTUT"), "")
                clsDOVHAR.DOVHARTAR = IfDBNull(dtr.Item("DOVHARTAR"), DateSerial(1900, 1, 1))
                clsDOVHAR.Insert_Local()
            End If
            dtr.Close()
        Next
        Application.DoEvents()
        If bStopProses = True Then GoTo L43

        ' The connection is stopped here and again at L41. The stop check below still runs before
        ' the key is cleared.
        StopDBConn()
        txtState.Text = "Güncelleme işlemi tamamlandı ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        txtState.Text = "Uzak sunucu bağlantısı kapatılıyor ..." & vbCrLf & txtState.Text
        Application.DoEvents()
        If bStopProses = True Then GoTo L43
        ' Clearing the key marks the chain as finished, so the next run in this mode offers no
        ' resume.
        SaveSetting(sDownKey, "")
        bCompleted = True
' Common exit for success, connection failure, compaction failure and, through L42 and L43, errors
' and stops. The saved step is not cleared here, which is what lets an unfinished run be resumed.
L41:
        StopDBConn()
        EnableControls()
        bProcessing = False
        bStopProses = False
        Timer1.Enabled = False
        ProgressBar1.Value = 0
        Exit Sub

' Reached through On Error for any failure in the steps, the table classes they call, or the
' reads. The error number and text are shown and cleanup continues at L41.
L42:

        EnableControls()
        MsgBox("Güncelleme sırasında hata oluştu!" & vbCrLf & "Hata:" & Err.Number & "-" & Err.Description, MsgBoxStyle.OkOnly)
        GoTo L41

' Reached when a step sees the stop flag. The flag is reset and the timer halted before L41
' repeats the common cleanup.
L43:
        EnableControls()
        txtState.Text = "İşlem durduruldu..." & vbCrLf & txtState.Text
        Application.DoEvents()
        Timer1.Enabled = False
        ProgressBar1.Value = 0
        bStopProses = False
        GoTo L41

    End Sub

    ''' <summary>
    ''' Only sets the flag. The running job notices it at its next check, so a step that is already
    ''' running is not interrupted.
    ''' </summary>
    Private Sub cmdDURDUR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDURDUR.Click
        bStopProses = True
    End Sub

    ''' <summary>
    ''' Cancels the close while a DownloadFromServer run is in progress, so the user has to stop it
    ''' first.
    ''' </summary>
    Private Sub frmGuncelle_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If bProcessing = True Then
            MsgBox("Güncelleme devam ederken formdan çıkamazsınız. Önce güncellemeyi durdurunuz.", MsgBoxStyle.OkOnly)
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Same as the changed-records handler but runs the full download, followed by the optional
    ''' account movement download.
    ''' </summary>
    Private Sub cmdTumunuIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTumunuIndir.Click
        DownloadFromServer(False)

        If glb_bGuncellemeYaparkenCariHareketIndir = 1 Then
            CariHareketIndir()
        End If

    End Sub

    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKapat.Click
        Close()
    End Sub

    ''' <summary>
    ''' Asks whether to continue after an error with the named item. Returns True only for Yes.
    ''' </summary>
    Private Function UpdateError(ByVal sMsg As String) As Boolean
        If MsgBox("'" & sMsg & "' güncellenirken hata oluştu! Güncellemeye devam etmek ister misiniz?", MsgBoxStyle.YesNo, "Devam?") = MsgBoxResult.Yes Then
            UpdateError = True
        Else
            UpdateError = False
        End If
    End Function

    ''' <summary>
    ''' Wraps the value in single quotes and doubles every embedded quote so it reads as one SQL
    ''' string literal. For example, AB'C becomes 'AB''C'.
    ''' </summary>
    Private Function SqlLiteral(ByVal sValue As String) As String
        Return "'" & Replace(sValue, "'", "''") & "'"
    End Function

    ''' <summary>
    ''' Downloads the server's open orders into the local tables, marking every copied row with
    ''' bTransfer -1. Local orders not yet sent must be sent first, because the count check below
    ''' refuses to continue while any remain. bConnOpened makes sure only an opened connection is
    ''' stopped at either exit.
    ''' </summary>
    Private Sub btnSipSevkIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSipSevkIndir.Click
        On Error GoTo L1
        Dim sqlcmd As SqlCeCommand = New SqlCeCommand
        Dim sqlcmd1 As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim dtr1 As SqlClient.SqlDataReader
        Dim ArrSIPFIS As ArrayList
        Dim ArrSIPHAR As ArrayList
        Dim ArrSIPFISTOPLAM As ArrayList
        Dim clsSIPFIS As clsSIPFIS = New clsSIPFIS(True)
        Dim clsSIPHAR As clsSIPHAR = New clsSIPHAR(True)
        Dim clsSIPFISTOPLAM As clsSIPFISTOPLAM = New clsSIPFISTOPLAM(True)
        Dim sCounter As Long
        Dim sCounter1 As Long

        Dim bConnOpened As Boolean = False

        ArrSIPFIS = New ArrayList
        ArrSIPFISTOPLAM = New ArrayList
        ArrSIPHAR = New ArrayList

        sqlcmd.Connection = dbConnCE
        ' Counts local orders with bTransfer 0 from source 17. Any such order stops the handler
        ' before the buttons are disabled or a connection is opened.
        sqlcmd.CommandText = "SELECT COUNT(MID) as ToplamKayit FROM tbSIPFIS  WHERE bTransfer=0 AND SIPFISKAYNAK=17 "
        Dim SipNumNotTransfered As Long = CInt(sqlcmd.ExecuteScalar)
        If SipNumNotTransfered > 0 Then
            MsgBox("Siparişleri indirebilmeniz için önce gönderilmemiş siparişleri göndermeniz gerekmektedir!", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' The buttons stay disabled until L0 or L1 re-enables them.
        DisableControls()
        txtState.Text = "Uzak sunucu bağlantısı kuruluyor..."
        If StartDBConn() = False Then
            txtState.Text = "Uzak sunucu bağlantısı kurulamadı." & vbCrLf & txtState.Text
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            GoTo L0
        Else
            bConnOpened = True
        End If

        Dim sHAVDEPO As String
        txtState.Text = "İndirilecek siparişler belirleniyor..." & vbCrLf & txtState.Text
        sqlcmd1.Connection = dbConn

        ' The depot filter is added only when this setting is on and a depot code is set. The same
        ' parameter must be added again to the new command below, since parameters belong to the
        ' command object.
        If glb_bSadeceSeciliDepoSiparisleriGelsin = 1 And Not glb_DepoKod = "" Then
            sHAVDEPO = "AND SIPFIS.SIPFISANADEPO = @DEPOKOD"
            sqlcmd1.Parameters.AddWithValue("@DEPOKOD", glb_DepoKod)
        End If

        ' The count uses the same conditions as the key query below. That way the progress maximum
        ' and the confirmation prompt match the number of orders that will be read.
        sqlcmd1.CommandText = "SELECT    count(*) as T " & _
            " FROM         SIPFIS WITH (NOLOCK) " & _
            " WHERE (SIPFISKAYNAK = 17) AND (SIPFISKAYONC = 1) AND (SIPFISAKFLAG = 1) AND (SIPFISTESLIMFLAG = 0)  " & sHAVDEPO & " "

        Dim nToplamSipSevkAdet As Long = IfDBNull(sqlcmd1.ExecuteScalar, 0)
        txtState.Text = "Toplam Sipariş Adedi: " & nToplamSipSevkAdet & vbCrLf & txtState.Text

        ' The user is asked only when there are orders. With zero orders, control goes on without
        ' a prompt: the old -1 rows are still deleted below and nothing new is inserted.
        If nToplamSipSevkAdet > 0 Then
            If MsgBox("Toplam " & nToplamSipSevkAdet & " sipariş var. Indirmek ister misiniz?", MsgBoxStyle.YesNo, "Sipariş Indir?") <> MsgBoxResult.Yes Then
                txtState.Text = "İşlem iptal edildi." & vbCrLf & txtState.Text
                GoTo L0
            End If
        End If

        txtState.Text = "Siparişler indiriliyor..." & vbCrLf & txtState.Text

        ' Eski kayıtlar local'de varsa sil (bTransfer=-1 olanlar)
        sqlcmd.CommandText = "DELETE FROM tbSIPHAR WHERE bTransfer = -1  AND SIPHARREFNO IN (SELECT SIPFISREFNO FROM tbSIPFIS WHERE bTransfer = -1)"
        ' Line rows are deleted before their headers, because the subquery finds them through the
        ' bTransfer -1 headers that the next statement removes.
        sqlcmd.ExecuteNonQuery()
        sqlcmd.CommandText = "DELETE FROM tbSIPFIS WHERE bTransfer = -1 "
        sqlcmd.ExecuteNonQuery()
        sqlcmd.CommandText = "DELETE FROM tbSIPFISTOPLAM WHERE bTransfer = -1 "
        sqlcmd.ExecuteNonQuery()

        txtState.Text = "Fiş başlıkları indiriliyor..." & vbCrLf & txtState.Text
        sqlcmd1 = New SqlClient.SqlCommand
        sqlcmd1.Connection = dbConn
        If sHAVDEPO <> "" Then sqlcmd1.Parameters.AddWithValue("@DEPOKOD", glb_DepoKod)

        If nToplamSipSevkAdet > 0 Then ProgressBar1.Maximum = nToplamSipSevkAdet
        ProgressBar1.Value = 0
        'Hangi sipfis aktar (yani, devreden ve veya genel kasaya devretmeyen siparişleri bul)
        sqlcmd1.CommandText = "SELECT  SIPFISREFNO " & _
            " FROM         SIPFIS WITH (NOLOCK) " & _
            " WHERE     (SIPFISKAYNAK = 17) AND (SIPFISKAYONC = 1) AND (SIPFISAKFLAG = 1) AND (SIPFISTESLIMFLAG = 0)  " & sHAVDEPO & " ORDER BY SIPFISREFNO"
        ' Only the keys are read here, into ArrSIPFIS. The reader is closed before Select_Online
        ' and the line queries run on the same connection.
        dtr1 = sqlcmd1.ExecuteReader
        While dtr1.Read
            ProgressBar1.Value += 1
            Application.DoEvents()
            clsSIPFIS = New clsSIPFIS(True)
            clsSIPFIS.SIPFISREFNO = IfDBNull(dtr1.Item("SIPFISREFNO"), 0)
            ArrSIPFIS.Add(clsSIPFIS)
        End While
        dtr1.Close()

        ' The progress bar is reset to the actual number of keys read, which can differ from the
        ' earlier count.
        If ArrSIPFIS.Count > 0 Then ProgressBar1.Maximum = ArrSIPFIS.Count
        ProgressBar1.Value = 0
        For sCounter = 0 To ArrSIPFIS.Count - 1
            ProgressBar1.Value += 1
            clsSIPFIS = ArrSIPFIS(sCounter)
            ' Select_Online fills the header fields for the key that was set above. bTransfer -1
            ' marks the local copy as downloaded, which the next run's deletes rely on.
            clsSIPFIS.Select_Online()
            clsSIPFIS.bTransfer = -1
            txtState.Text = "Evrak No:" & clsSIPFIS.SIPFISEVRAKNO1 & vbCrLf & txtState.Text
            Application.DoEvents()
            clsSIPFIS.Insert_Local()

            'FIŞ Satırlarını bul, aktar
            ArrSIPHAR = New ArrayList
            ' Only lines with SIPHARTESFLAG 0 are copied. Their keys are gathered first and each
            ' line is loaded and inserted after the reader closes, for the same one-reader reason.
            sqlcmd1.CommandText = "SELECT SIPHARREFNO,SIPHARSIRANO FROM SIPHAR WITH (NOLOCK) WHERE SIPHARTESFLAG = 0 AND SIPHARREFNO = " & clsSIPFIS.SIPFISREFNO & " ORDER BY SIPHARSIRANO"
            dtr1 = sqlcmd1.ExecuteReader()
            While dtr1.Read
                clsSIPHAR = New clsSIPHAR(True)
                clsSIPHAR.SIPHARREFNO = IfDBNull(dtr1.Item("SIPHARREFNO"), 0)
                clsSIPHAR.SIPHARSIRANO = IfDBNull(dtr1.Item("SIPHARSIRANO"), 0)
                ArrSIPHAR.Add(clsSIPHAR)
            End While
            dtr1.Close()

            For sCounter1 = 0 To ArrSIPHAR.Count - 1
                clsSIPHAR = ArrSIPHAR(sCounter1)
                clsSIPHAR.Select_Online()
                clsSIPHAR.bTransfer = -1
                clsSIPHAR.Insert_Local()
                clsSIPHAR = Nothing
            Next

            '******  SIPFISTOPLAM oku ve yaz
            ArrSIPFISTOPLAM = New ArrayList
            ' Only SPTKONU values 31 to 35 are copied, and each row is inserted while the reader
            ' is still open, since Insert_Local writes to the local database.
            sqlcmd1.CommandText = "SELECT SPTKONU,SPTORAN FROM SIPFISTOPLAM WHERE SPTREFNO = " & clsSIPFIS.SIPFISREFNO & " AND (SPTKONU=31 or SPTKONU=32 or SPTKONU=33 or SPTKONU=34 or SPTKONU=35) ORDER BY SPTKONU "
            dtr1 = sqlcmd1.ExecuteReader()
            While dtr1.Read
                clsSIPFISTOPLAM = New clsSIPFISTOPLAM(True)
                clsSIPFISTOPLAM.SPTREFNO = clsSIPFIS.SIPFISREFNO
                clsSIPFISTOPLAM.SPTKONU = IfDBNull(dtr1.Item("SPTKONU"), 0)
                clsSIPFISTOPLAM.SPTORAN = IfDBNull(dtr1.Item("SPTORAN"), 0)
                clsSIPFISTOPLAM.bTransfer = -1
                clsSIPFISTOPLAM.Insert_Local()
            End While
            dtr1.Close()

            clsSIPFIS = Nothing
        Next

        txtState.Text = "Siparişler indirildi." & vbCrLf & txtState.Text
        Application.DoEvents()
' Normal exit, also used when the connection fails or the user declines. The server connection is
' stopped only if it was opened.
L0:
        ProgressBar1.Value = 0
        EnableControls()
        ' The server connection is stopped only if it was opened, which bConnOpened records.
        If bConnOpened = True Then StopDBConn()
        Exit Sub
' Error exit: closes any reader still assigned, restores the buttons, stops an opened connection
' and shows the error.
L1:

        If Not dtr1 Is Nothing Then dtr1.Close()

        EnableControls()
        If bConnOpened = True Then StopDBConn()

        MsgBox("(btnSipSevkIndir) Hata:" & Err.Number & "-" & Err.Description, MsgBoxStyle.OkOnly)
    End Sub

    Private Sub cmdCariHarIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCariHarIndir.Click
        CariHareketIndir()
    End Sub

    ''' <summary>
    ''' Downloads only the account cards, with the same filters as the CARKART step of
    ''' DownloadFromServer. Because bModified is fixed at False, the full-download-then-index branch
    ''' is always taken.
    ''' </summary>
    Private Sub CariKartIndir()
        On Error GoTo L0

        Call DisableControls()
        bStopProses = False

        Dim clsCARKART As clsCARKART = New clsCARKART(True)
        ' Always False here, so the Else branch below never runs.
        Dim bModified As Boolean = False

        Timer1.Enabled = True
        ProgressBar1.Value = 0

        txtState.Text = "Cari kartlar indiriliyor..." & vbCrLf & txtState.Text
        Application.DoEvents()

        If bOnlineCariKart = 0 Then

            If glb_bKullanilmayanCarileriGoster = 0 Then clsCARKART.sFilterX &= " AND CARCALFLAG <> 0 "
            If sStartCariKod <> "" Then clsCARKART.sFilterX &= " AND CARKART.CARKOD>=" & SqlLiteral(sStartCariKod) & " "
            If sEndCariKod <> "" Then clsCARKART.sFilterX &= " AND CARKART.CARKOD<=" & SqlLiteral(sEndCariKod) & " "
            If glb_sCAROZKOD1 <> "" Then clsCARKART.sFilterX &= " AND CAROZKOD1 = " & SqlLiteral(glb_sCAROZKOD1)
            If glb_sCAROZKOD2 <> "" Then clsCARKART.sFilterX &= " AND CAROZKOD2 = " & SqlLiteral(glb_sCAROZKOD2)
            If glb_sCAROZKOD3 <> "" Then clsCARKART.sFilterX &= " AND CAROZKOD3 = " & SqlLiteral(glb_sCAROZKOD3)
            If glb_sCAROZKOD4 <> "" Then clsCARKART.sFilterX &= " AND CAROZKOD4 = " & SqlLiteral(glb_sCAROZKOD4)
            If glb_sCAROZKOD5 <> "" Then clsCARKART.sFilterX &= " AND CAROZKOD5 = " & SqlLiteral(glb_sCAROZKOD5)
            If bModified = False Then
                clsCARKART.Download_All_FromServer(bModified)
                CreateIndexCE_tbCARKART()
            Else
                clsCARKART.Download_All_FromServer(bModified)
            End If
        Else
            txtState.Text = "CARKART ONLINE..." & vbCrLf & txtState.Text
            Application.DoEvents()
        End If
        Application.DoEvents()

        txtState.Text = "Cari kartlar indirildi." & vbCrLf & txtState.Text
        txtState.Text = "İşlem bitti." & vbCrLf & txtState.Text
        ProgressBar1.Value = 0
        Timer1.Enabled = False

        Call EnableControls()
        bStopProses = False
        Exit Sub
L0:
        bStopProses = False
        Call EnableControls()
        Timer1.Enabled = False
        MsgBox("(CariKartIndir) Hata:" & Err.Number & "-" & Err.Description, MsgBoxStyle.OkOnly)

    End Sub

    ''' <summary>
    ''' Lists the matching account codes on the server, then downloads movements per account through
    ''' DownloadCariHareket. At most glb_nIndirilecekMaximumCariHareketSayisi movements are
    ''' requested for each account. The stop button is honoured between accounts, and a failed
    ''' account asks whether to go on.
    ''' </summary>
    Private Sub CariHareketIndir()
        On Error GoTo L1

        DisableControls()

        bStopProses = False

        Dim sqlCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim ArrCARKOD As ArrayList = New ArrayList
        Dim bConnOpened As Boolean = False
        Dim sCounter As Long
        Dim dtr As SqlClient.SqlDataReader
        Dim sWhere As String = ""
        Dim sTotalRecord As Long = 0

        ' CreateCariHareket(True) runs before the connection is opened, so it is done even when
        ' the connection then fails.
        CreateCariHareket(True)

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            GoTo L0
        End If
        ' bConnOpened records that the server connection was opened, so both exits
        ' know to stop it.
        bConnOpened = True

        txtState.Text = "İndirilecek kayıtlar hesaplanıyor..." & vbCrLf & txtState.Text

        ' Each optional filter adds both its condition and its parameter to the same command. The
        ' count query and the code list query both reuse this command, so they see identical
        ' filters.
        If sStartCariKod <> "" Then
            sWhere &= " AND CARKART.CARKOD>=@StartCariKod "
            sqlCmd.Parameters.AddWithValue("@StartCariKod", sStartCariKod)
        End If
        If sEndCariKod <> "" Then
            sWhere &= " AND CARKART.CARKOD<=@EndCariKod "
            sqlCmd.Parameters.AddWithValue("@EndCariKod", sEndCariKod)
        End If
        If glb_sCAROZKOD1 <> "" Then
            sWhere &= " AND CAROZKOD1 = @CAROZKOD1"
            sqlCmd.Parameters.AddWithValue("@CAROZKOD1", glb_sCAROZKOD1)
        End If
        If glb_sCAROZKOD2 <> "" Then
            sWhere &= " AND CAROZKOD2 = @CAROZKOD2"
            sqlCmd.Parameters.AddWithValue("@CAROZKOD2", glb_sCAROZKOD2)
        End If
        If glb_sCAROZKOD3 <> "" Then
            sWhere &= " AND CAROZKOD3 = @CAROZKOD3"
            sqlCmd.Parameters.AddWithValue("@CAROZKOD3", glb_sCAROZKOD3)
        End If
        If glb_sCAROZKOD4 <> "" Then
            sWhere &= " AND CAROZKOD4 = @CAROZKOD4"
            sqlCmd.Parameters.AddWithValue("@CAROZKOD4", glb_sCAROZKOD4)
        End If
        If glb_sCAROZKOD5 <> "" Then
            sWhere &= " AND CAROZKOD5 = @CAROZKOD5"
            sqlCmd.Parameters.AddWithValue("@CAROZKOD5", glb_sCAROZKOD5)
        End If

        ' The count query with the same WHERE text sets the progress maximum. When the count is 0
        ' the maximum keeps its previous value.
        sqlCmd.Connection = dbConn
        sqlCmd.CommandText = "SELECT COUNT(*) as ToplamKayit FROM CARKART WHERE 1=1 " & sWhere
        dtr = sqlCmd.ExecuteReader
        If dtr.Read Then
            sTotalRecord = IfDBNull(dtr.Item("ToplamKayit"), 0)
        End If
        dtr.Close()

        txtState.Text = "Toplam cari : " & sTotalRecord & vbCrLf & txtState.Text
        If sTotalRecord > 0 Then ProgressBar1.Maximum = sTotalRecord

        txtState.Text = "Kayıtlar ön belleğe alınıyor..." & vbCrLf & txtState.Text
        ProgressBar1.Value = 0
        ' All codes are cached in ArrCARKOD and the reader is closed before any movement download
        ' uses the connection. A stop here goes to L0 with the reader still open.
        sqlCmd.CommandText = "SELECT CARKOD FROM CARKART WHERE 1=1 " & sWhere
        dtr = sqlCmd.ExecuteReader
        While dtr.Read
            ArrCARKOD.Add(IfDBNull(dtr.Item("CARKOD"), ""))
            ProgressBar1.Value += 1
            ' The percentage is Value divided by Maximum. For example, 25 of 200 shows 12.5%.
            lblPercent.Text = Format(CDbl(ProgressBar1.Value) / CDbl(ProgressBar1.Maximum) * 100, "#,##0.0") & "%"
            Application.DoEvents()
            If bStopProses = True Then
                txtState.Text = "İşlem durduruldu!" & vbCrLf & txtState.Text
                GoTo L0
            End If
        End While
        dtr.Close()

        txtState.Text = "Cari hareketler indiriliyor..." & vbCrLf & txtState.Text
        ProgressBar1.Value = 0
        For sCounter = 0 To ArrCARKOD.Count - 1
            ProgressBar1.Value += 1
            lblPercent.Text = Format(CDbl(ProgressBar1.Value) / CDbl(ProgressBar1.Maximum) * 100, "#,##0.0") & "%"
            Application.DoEvents()
            If bStopProses = True Then
                txtState.Text = "İşlem durduruldu!" & vbCrLf & txtState.Text
                GoTo L0
            End If
            ' A False result asks the user. Answering No ends the loop through L0, and answering
            ' Yes moves on to the next account.
            If DownloadCariHareket(ArrCARKOD(sCounter), glb_nIndirilecekMaximumCariHareketSayisi) = False Then
                If MsgBox("Cari Hareketler indirilirken hata oluştu. Devam etmek iste misiniz?", MsgBoxStyle.YesNo, "Devam?") <> MsgBoxResult.Yes Then
                    GoTo L0
                End If
            End If
        Next
        txtState.Text = "Cari hareketler indirildi." & vbCrLf & txtState.Text
' Shared by normal completion, stop, decline and a failed connection. It stops the server
' connection only when bConnOpened is set.
L0:
        txtState.Text = "İşlem bitti." & vbCrLf & txtState.Text
        ProgressBar1.Value = 0
        If bConnOpened = True Then
            StopDBConn()
        End If

        EnableControls()
        bStopProses = False
        Exit Sub
L1:
        bStopProses = False
        EnableControls()
        If bConnOpened = True Then
            StopDBConn()
        End If
        MsgBox("(CariHareketIndir) Hata:" & Err.Number & "-" & Err.Description, MsgBoxStyle.OkOnly)

    End Sub

    ''' <summary>
    ''' Disables every action button listed here and enables only the stop button while a job runs.
    ''' EnableControls is its exact inverse.
    ''' </summary>
    Private Sub DisableControls()
        btnKapat.Enabled = False
        btnDegisenleriIndir.Enabled = False
        btnTumunuIndir.Enabled = False
        btnSipSevkIndir.Enabled = False
        btnCariHarIndir.Enabled = False
        btnDepoStoguIndir.Enabled = False
        btnCariKartIndir.Enabled = False
        btnDURDUR.Enabled = True
    End Sub

    ''' <summary>
    ''' Re-enables every button that DisableControls turned off and disables the stop button again.
    ''' </summary>
    Private Sub EnableControls()
        btnKapat.Enabled = True
        btnDegisenleriIndir.Enabled = True
        btnTumunuIndir.Enabled = True
        btnSipSevkIndir.Enabled = True
        btnCariHarIndir.Enabled = True
        btnDepoStoguIndir.Enabled = True
        btnCariKartIndir.Enabled = True
        btnDURDUR.Enabled = False
    End Sub

    ''' <summary>
    ''' Copies glb_ProsesMaxRecord and glb_ProsesActiveRecord onto the progress bar while Timer1 is
    ''' enabled. On Error Resume Next skips any assignment the progress bar rejects, so a tick never
    ''' raises an error.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        If glb_ProsesMaxRecord > 0 Then
            ProgressBar1.Maximum = glb_ProsesMaxRecord
            ProgressBar1.Value = glb_ProsesActiveRecord
        Else
            ProgressBar1.Value = 0
        End If
        Application.DoEvents()
        If ProgressBar1.Maximum <> 0 Then
            ' The ratio is rounded to two places and then formatted with one. For example, 50 of
            ' 200 shows 25.0% and the counter reads 50/200.
            lblPercent.Text = Format(Math.Round(CDbl(ProgressBar1.Value) / CDbl(ProgressBar1.Maximum) * 100, 2), "#,##0.0") & "%"
            lblKalan.Text = glb_ProsesActiveRecord.ToString & "/" & glb_ProsesMaxRecord.ToString
        End If
    End Sub

    ''' <summary>
    ''' Each index helper passes the table name and a comma-separated column list to CreateIndexCE.
    ''' They are called only right after a table has been downloaded in a full run, or after a depot
    ''' stock download.
    ''' </summary>
    Private Function CreateIndexCE_tbSTKFIYAT()
        CreateIndexCE("tbSTKFIYAT", "STKFIYSTKKOD,STKFIYNO", False, False)
        CreateIndexCE("tbSTKFIYAT", "STKFIYSTKKOD,STKFIYNO,STKFIYITEMNO", False, False)
    End Function

    Private Function CreateIndexCE_tbCARKART()
        CreateIndexCE("tbCARKART", "CARKOD", False, False)
        CreateIndexCE("tbCARKART", "CARUNVAN", False, False)
    End Function

    Private Function CreateIndexCE_tbPARTI()
        CreateIndexCE("tbPARTI", "PARTIKOD", False, False)
    End Function

    Private Function CreateIndexCE_tbSTKKART()
        CreateIndexCE("tbSTKKART", "STKKOD", False, False)
        CreateIndexCE("tbSTKKART", "STKCINSI", False, False)
        CreateIndexCE("tbSTKKART", "STKKOD,STKOZKOD1", False, False)
    End Function

    Private Function CreateIndexCE_tbDEPSTKKART()
        CreateIndexCE("tbDEPSTKKART", "DEPSTKSTKKOD,DEPSTKDEPOKOD", False, False)
    End Function

    Private Function CreateIndexCE_tbSTKBARKOD()
        CreateIndexCE("tbSTKBARKOD", "STKBARKOD", False, False)
    End Function

    ''' <summary>
    ''' tbCARFIYAT gets eight indexes. The first one passes False as the last argument, and the
    ''' other seven pass True.
    ''' </summary>
    Private Function CreateIndexCE_tbCARFIYAT()
        CreateIndexCE("tbCARFIYAT", "CARFIYKOD,CARFIYITEMNO,CARFIYKODTIP", False, False)
        CreateIndexCE("tbCARFIYAT", "CARFIYKOD", False, True)
        CreateIndexCE("tbCARFIYAT", "CARFIYKODTIP", False, True)
        CreateIndexCE("tbCARFIYAT", "CARFIYSTKKOD,CARFIYKODTIP", False, True)
        CreateIndexCE("tbCARFIYAT", "CARFIYSTKKOD,CARFIYBASTAR,CARFIYBITTAR", False, True)
        CreateIndexCE("tbCARFIYAT", "CARFIYSTKKOD,CARFIYKODTIP,CARFIYBASTAR,CARFIYBITTAR", False, True)
        CreateIndexCE("tbCARFIYAT", "CARFIYSTKKOD,CARFIYKODTIP,CARFIYKOD,CARFIYBASTAR,CARFIYBITTAR", False, True)

        CreateIndexCE("tbCARFIYAT", "CARFIYKOD,CARFIYKODTIP,CARFIYSTKTIP", False, True)
    End Function

    Private Sub frmGuncelle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Downloads depot stock cards, optionally limited to the depot codes in glb_sDepoKodKisit,
    ''' then indexes tbDEPSTKKART. Unlike the other jobs it does not check the stop flag.
    ''' </summary>
    Private Sub cmdDepoStoguIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDepoStoguIndir.Click
        On Error GoTo L0
        Dim clsDEPSTKKART As clsDEPSTKKART = New clsDEPSTKKART(False)
        Dim Counter As Integer
        Dim ArrDEPOKODKisit As ArrayList
        Dim strDepo As String
        txtState.Text = "DEPSTKKART ..." & vbCrLf & txtState.Text
        Timer1.Enabled = True
        ProgressBar1.Value = 0
        DisableControls()
        Application.DoEvents()
        ' The list is used only when it is non-blank after Trim.
        If Trim(glb_sDepoKodKisit) <> "" Then
            ArrDEPOKODKisit = New ArrayList
            ArrDEPOKODKisit.AddRange(Split(glb_sDepoKodKisit, ","))
            For Counter = 0 To ArrDEPOKODKisit.Count - 1
                ' Each comma-separated code is quoted with SqlLiteral and joined with commas. For
                ' example, "01,02" gives " AND DEPSTKDEPOKOD IN ('01','02')". Items are not
                ' trimmed, so "01, 02" yields ' 02' with its space.
                strDepo &= SqlLiteral(CStr(ArrDEPOKODKisit(Counter)))
                If ArrDEPOKODKisit.Count - 1 <> Counter Then
                    strDepo &= ","
                End If
            Next
            clsDEPSTKKART.sFilterX &= " AND DEPSTKDEPOKOD IN (" & strDepo & ")"
        End If
        clsDEPSTKKART.Download_All_FromServer(False)
        CreateIndexCE_tbDEPSTKKART()
        txtState.Text = "İndirme işlemi tamamlandı..." & vbCrLf & txtState.Text
        Timer1.Enabled = False
        ProgressBar1.Value = 0
        EnableControls()
        Application.DoEvents()
        Exit Sub
L0:
        Timer1.Enabled = False
        ProgressBar1.Value = 0
        EnableControls()
        MsgBox("(cmdDepoStoguIndir) Hata:" & Err.Number & "-" & Err.Description, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' bDisable records whether this handler disabled the buttons, so it re-enables them only in
    ''' that case.
    ''' </summary>
    Private Sub cmdDBCompact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBCompact.Click
        On Error GoTo L0
        Dim bDisable As Boolean = False
        If btnDBCompact.Enabled = True Then
            DisableControls()
            bDisable = True
        End If
        txtState.Text = "Database optimize ediliyor" & vbCrLf & txtState.Text
        Application.DoEvents()
        ' Compacts into the staging path db_yedek.sdf under sProgramPath with errors not shown.
        ' DBServis then moves that file over the local database, so no file is left at the staging
        ' path afterwards.
        If CompactDatabase(sProgramPath & "db_yedek.sdf", False) = False Then
            txtState.Text = "Database optimize edilemedi." & vbCrLf & txtState.Text
        Else
            txtState.Text = "Database başarı ile optimize edildi" & vbCrLf & txtState.Text
        End If
        Application.DoEvents()
        If bDisable = True Then
            EnableControls()
        End If
        Exit Sub
L0:
        If bDisable = True Then
            EnableControls()
        End If
        MsgBox("(cmdDBCompact) Hata:" & Err.Number & "-" & Err.Description, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Closes the local CE connection, waits until it reports Closed, rebuilds the file through
    ''' DBServis and reopens dbConnCE from sLocalDB. Returns True only when DBServis succeeds. A
    ''' False result from DBServis runs on into L0, which also reopens the connection.
    ''' </summary>
    Public Function CompactDatabase(Optional ByVal sdestination As String = "", Optional ByVal bShowError As Boolean = True) As Boolean
        On Error GoTo L0

        ' The file must not be held open while DBServis deletes and replaces it. The loop yields
        ' to the message queue until the state reads Closed.
        dbConnCE.Close()

        Do While dbConnCE.State <> ConnectionState.Closed
            Application.DoEvents()
        Loop

        If DBServis(sdestination, bShowError) Then
            dbConnCE = ConnectSQLCe(sLocalDB)
            Return True
        End If
' Reopens the connection whatever went wrong, so later local queries have a connection object, and
' shows the error when bShowError is set.
L0:
        CompactDatabase = False
        dbConnCE = ConnectSQLCe(sLocalDB)
        If bShowError = True Then
            MsgBox("Database compact işlemi sırasında hata oluştu. " & Err.Number & "-" & Err.Description, MsgBoxStyle.OkOnly)
        End If
    End Function

    ''' <summary>
    ''' Compacts or, with bRepair, repairs the local database into a temporary file, then deletes
    ''' the original and moves the temporary file into its place. Returns True only when all of
    ''' these steps succeed. The caller must close the local connection first, as CompactDatabase
    ''' does.
    ''' </summary>
    Public Function DBServis(Optional ByVal sdestination As String = "", Optional ByVal bShowError As Boolean = True, Optional ByVal bRepair As Boolean = False) As Boolean
        Dim sTemp As String
        Dim sqlCompact As SqlServerCe.SqlCeEngine

        DBServis = False

        On Error GoTo L0

        Dim Conn As String
        Dim ConnStr As String

        Conn = sLocalDB
        ConnStr = "Data Source = " & Conn


        ' Now create SqlCeEngine for repair and compact operations
        sqlCompact = New SqlServerCe.SqlCeEngine(ConnStr)

        ' Without a destination, the staging file is the database path plus ".tmp".
        If sdestination = "" Then
            sTemp = sLocalDB & ".tmp"
        Else
            sTemp = sdestination
        End If

        ' An old staging file is removed first, since the compaction writes a new database to that
        ' path.
        If System.IO.File.Exists(sTemp) = True Then System.IO.File.Delete(sTemp)

        ' RecoverCorruptedRows keeps the rows that can be read when repairing. Otherwise a plain
        ' Compact writes the compacted copy.
        If bRepair = True Then
            sqlCompact.Repair("Data Source = " & sTemp, RepairOption.RecoverCorruptedRows)
        Else
            sqlCompact.Compact("Data Source = " & sTemp)
        End If

        ' The engine is disposed before the file operations.
        sqlCompact.Dispose()

        ' The original is deleted before the move. If the move then fails, L0 runs with only the
        ' staging file left at sTemp.
        System.IO.File.Delete(Conn)

        System.IO.File.Move(sTemp, Conn)

        Return True
' Disposes the engine if it was created and shows the error when bShowError is set. The original
' file is untouched if the failure came before the delete.
L0:
        If Not sqlCompact Is Nothing Then sqlCompact.Dispose()
        DBServis = False
        If bShowError = True Then
            MsgBox("DBServis işlemi sırasında hata oluştu. " & Err.Number & "-" & Err.Description, MsgBoxStyle.OkOnly)
        End If
    End Function

    ''' <summary>
    ''' Runs the standalone account card download.
    ''' </summary>
    Private Sub btnCariKartIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCariKartIndir.Click
        CariKartIndir()
    End Sub

    Private Sub btnDovizKuruIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDovizKuruIndir.Click

    End Sub
End Class
