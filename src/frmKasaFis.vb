' Edits a cash voucher: a header held in cKASAFIS plus detail lines kept in Liste, shown in lwList
' and entered through frmKasaFisItem dialogs. FormNew and FormEdit load the voucher type into
' cKASGENFISTIP and then show the form modally; a new voucher takes its type from FTNO as set
' beforehand, while an edited one reads FTNO from the stored header. Every change to Liste is
' followed by RefreshList, which redraws the list and stores the debit and credit totals on
' cKASAFIS. Saving deletes the voucher under its current number and rewrites it under MAX+1,
' updates the cash card balance, and for each line posts a current-account voucher through
' Kaydet_CARI before inserting the line. Result reports to the caller whether the save completed.
Imports System.Data.SqlServerCe

Public Class frmKasaFis
    ''' <summary>
    ''' Stays Cancel unless cmdKaydet finishes; the Closing handler uses it to decide whether to ask
    ''' for confirmation.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    Public ModulNo As Long
    Public FTNO As Long
    Public cKASAFIS As New clsKASAFIS(True)
    Private cKASGENFISTIP As New clsKASGENFISTIP(True)
    Private cCARFISTIP As New clsCARFISTIP(True)
    Private cCARGENFISTIP As New clsCARGENFISTIP(True)
    ''' <summary>
    ''' Detail lines as clsKASAHAR objects in entry order; a line's 1-based position is the number
    ''' shown in the first column of lwList.
    ''' </summary>
    Private Liste As New ArrayList

    Public Sub New()
        MyBase.New()


        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call 
        LoadIslemTipleri()
        LoadComboKasalar()
        dtGun.Text = Today.Day()
        dtAy.Text = Today.Month()
        dtYil.Text = Today.Year()
        ' When this setting returns "0", the user cannot change the cash box away from the default
        ' that FormNew puts in cboKasa.
        If GetSetting("kisit_KasaDegistirilebilsin", "") = "0" Then
            cboKasa.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' FTNO must already hold the voucher type number, because LoadKASGENFISTIP reads it.
    ''' </summary>
    Public Sub FormNew()

        cboKasa.Text = glb_KasaKod
        LoadKASGENFISTIP()
        ShowDialog()
    End Sub
    ''' <summary>
    ''' LoadForm must run before LoadKASGENFISTIP, since it sets FTNO from the stored header that
    ''' LoadKASGENFISTIP then reads.
    ''' </summary>
    Public Sub FormEdit(ByVal REFNO As Long)

        LoadForm(REFNO)
        LoadKASGENFISTIP()
        ' A voucher whose bTransfer flag is nonzero can be viewed but not saved.
        If cKASAFIS.bTransfer <> 0 Then
            cmdKaydet.Enabled = False
        End If
        ShowDialog()
    End Sub
    ''' <summary>
    ''' Fills the controls from the stored header, then loads each stored line by its MID through
    ''' Load_KASAHAR and appends it to Liste. On any error a message is shown and the remaining
    ''' steps are skipped.
    ''' </summary>
    Private Sub LoadForm(ByVal REFNO As Long)
        On Error GoTo L0
        Dim cKASAHAR As New clsKASAHAR(True)
        Dim dbCECmd As SqlCeCommand
        Dim dbCERead As SqlCeDataReader
        cKASAFIS.KASFISREFNO = REFNO
        cKASAFIS.Select_Local()
        With cKASAFIS
            dtGun.Text = .KASFISTAR.Day
            dtAy.Text = .KASFISTAR.Month
            dtYil.Text = .KASFISTAR.Year
            txtEVRAKNO1.Text = .KASFISEVRAKNO1
            txtEVRAKNO2.Text = .KASFISEVRAKNO2
            txtEVRAKNO3.Text = .KASFISEVRAKNO3
            txtACIKLAMA1.Text = .KASFISACIKLAMA1
            cboKasa.Text = .KASFISKASKOD
            cboKarsiKasa.Text = .KASFISKASKARSIKOD
            ' FTNO is taken from the header so that the type loaded afterwards matches the stored
            ' voucher.
            FTNO = .KASFISTIPI
        End With


        dbCECmd = New SqlCeCommand()
        dbCECmd.Connection = dbConnCE
        dbCECmd.CommandText = "SELECT MID FROM tbKASAHAR WHERE KASHARREFNO = " & REFNO
        dbCERead = dbCECmd.ExecuteReader()
        Do While dbCERead.Read()
            cKASAHAR = New clsKASAHAR(False)
            cKASAHAR = Load_KASAHAR(IfDBNull(dbCERead("MID"), 0))
            Liste.Add(cKASAHAR)
        Loop
        dbCERead.Close()
        dbCERead.Dispose()
        dbCECmd.Dispose()
        ' Draws the loaded lines and sets the header totals, which cmdKaydet later uses for the
        ' balance update.
        RefreshList()
        Exit Sub
L0:
        If Not dbCERead Is Nothing Then dbCERead.Close()
        MsgBox("(LoadForm) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Each click flips the on-screen keyboard between shown and hidden.
    ''' </summary>
    Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
        On Error Resume Next
        If InputPanel1.Enabled = False Then
            InputPanel1.Enabled = True
        Else
            InputPanel1.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Fills cboISLEMTIP with entries of the form "ISLEMNO-ISLEMKOD", ordered by number; a null
    ''' field shows as 0. cmdEkle later splits the selected text on "-" to recover both parts.
    ''' </summary>
    Private Sub LoadIslemTipleri()
        On Error GoTo L0
        Dim dbCECmd As New SqlCeCommand
        Dim dbCERead As SqlCeDataReader
        Dim sAlan As String
        cboISLEMTIP.Items.Clear()
        dbCECmd.Connection = dbConnCE
        dbCECmd.CommandText = "SELECT ISLEMNO,ISLEMKOD FROM tbISLEMTIP ORDER BY ISLEMNO "
        dbCERead = dbCECmd.ExecuteReader
        Do While dbCERead.Read
            sAlan = IfDBNull(dbCERead("ISLEMNO"), 0) & "-" & IfDBNull(dbCERead("ISLEMKOD"), 0)
            cboISLEMTIP.Items.Add(sAlan)
        Loop
        dbCERead.Close()
        dbCERead.Dispose()
        dbCECmd.Dispose()
        Exit Sub
L0:
        If Not dbCERead Is Nothing Then dbCERead.Close()
        MsgBox("HELL(LoadIslemTipleri): " & Err.Number & " " & Err.Description)
    End Sub
    ''' <summary>
    ''' Both combos receive a blank first entry and then every cash box code. This lets a selection
    ''' stay empty; cmdKaydet rejects an empty cboKasa, and an empty cboKarsiKasa too when the
    ''' voucher type needs a counter box.
    ''' </summary>
    Private Sub LoadComboKasalar()
        On Error GoTo L0
        Dim bRemote As Boolean = False
        Dim dbCECmd As New SqlCeCommand
        Dim dbCmd As New SqlClient.SqlCommand
        Dim dbRead As SqlClient.SqlDataReader
        Dim dbCERead As SqlCeDataReader
        cboKasa.Items.Clear()
        cboKasa.Items.Add("")
        cboKarsiKasa.Items.Clear()
        cboKarsiKasa.Items.Add("")

        dbCECmd.Connection = dbConnCE
        dbCECmd.CommandText = "SELECT KASKOD FROM tbKASAKART ORDER BY KASKOD"
        dbCERead = dbCECmd.ExecuteReader
        Do While dbCERead.Read

            cboKasa.Items.Add(IfDBNull(dbCERead("KASKOD"), ""))
            cboKarsiKasa.Items.Add(IfDBNull(dbCERead("KASKOD"), ""))
        Loop
        dbCERead.Close()
        dbCERead.Dispose()
        dbCECmd.Dispose()
        Exit Sub
L0:
        If Not dbCERead Is Nothing Then dbCERead.Close()
        If Not dbRead Is Nothing Then dbRead.Close()
        MsgBox("(LoadComboKasalar) - Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Adds a line through the item dialog. It is appended to Liste only when the dialog returns
    ''' Ok.
    ''' </summary>
    Private Sub cmdEkle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEkle.Click
        If cboISLEMTIP.SelectedIndex < 0 Then
            MsgBox("Lütfen bir işlem tipi seçiniz.", MsgBoxStyle.Information)
            Exit Sub

        End If
        Dim formKasaFisItem As New frmKasaFisItem
        Dim sAlan As String
        Dim ISLEMNO As Long
        Dim ISLEMKOD As String
        sAlan = cboISLEMTIP.Text
        ' The trailing "-" guarantees that Split returns at least two parts. For example,
        ' "5-TAHSILAT" becomes "5-TAHSILAT-", giving ISLEMNO 5 and ISLEMKOD "TAHSILAT". Text with
        ' no dash yields an empty code, and a non-numeric first part leaves ISLEMNO at 0.
        sAlan = sAlan & "-"
        If IsNumeric(Split(sAlan, "-")(0)) Then
            ISLEMNO = Split(sAlan, "-")(0)
        End If
        ISLEMKOD = Split(sAlan, "-")(1)
        With formKasaFisItem
            ' The new line is prefilled with the current account of the last line entered, so
            ' consecutive lines for the same account need no new lookup.
            If Liste.Count > 0 Then
                .cCARKART.CARKOD = CType(Liste(Liste.Count - 1), clsKASAHAR).KASHARCARKOD
                .cCARKART.CARUNVAN = CType(Liste(Liste.Count - 1), clsKASAHAR).KASHARCARUNVAN
            End If
            .cKASAHAR.KASHARISTIPNO = ISLEMNO
            .cKASAHAR.KASHARISTIPKOD = ISLEMKOD
            .cKASGENFISTIP = cKASGENFISTIP
            .FormNew()
            If .Result = MsgBoxResult.Ok Then
                Liste.Add(.cKASAHAR)
                RefreshList()
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds lwList with the last element of Liste at the top. Each row is labelled with its
    ''' 1-based position, which cmdSatirSil and cmdSatirDuzelt convert back into an index. With
    ''' three lines, the top row shows "3" and refers to Liste(2).
    ''' </summary>
    Private Sub RefreshList()
        Dim intIndex As Long
        Dim tmpLI As New ListViewItem
        Dim Alacak, Borc, Toplam As Double
        lwList.Visible = False
        lwList.Items.Clear()
        For intIndex = Liste.Count - 1 To 0 Step -1
            tmpLI = New ListViewItem
            tmpLI.Text = intIndex + 1
            With CType(Liste(intIndex), clsKASAHAR)
                tmpLI.SubItems.Add(Format(.KASHARTUTAR, PARA_FORMAT))
                ' Flag 1 is shown as "B" and added to the debit total. Every other flag goes
                ' through the Else branch below into the credit total, including values that
                ' display as "Error".
                If .KASHARGCFLAG = 1 Then
                    tmpLI.SubItems.Add("B")
                ElseIf .KASHARGCFLAG = 2 Then
                    tmpLI.SubItems.Add("A")
                Else
                    tmpLI.SubItems.Add("Error")
                End If
                tmpLI.SubItems.Add(.KASHARISTIPNO & "-" & .KASHARISTIPKOD)
                tmpLI.SubItems.Add(.KASHARCARKOD)
                tmpLI.SubItems.Add(.KASHARCARUNVAN)
                Toplam += .KASHARTUTAR
                If .KASHARGCFLAG = 1 Then
                    Borc += .KASHARTUTAR
                Else
                    Alacak += .KASHARTUTAR
                End If

            End With
            lwList.Items.Add(tmpLI)
        Next
        lblTBorc.Text = Format(Borc, PARA_FORMAT)
        lblTAlacak.Text = Format(Alacak, PARA_FORMAT)
        ' The header totals are refreshed only here, so any code that changes Liste must call
        ' RefreshList before a save.
        cKASAFIS.KASFISBORCTOP = Borc
        cKASAFIS.KASFISALACAKTOP = Alacak
        lwList.Visible = True
    End Sub

    Private Sub cmdVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the general voucher type for FTNO. When its KASGENFTKARSI is 0, the counter cash box
    ''' controls are hidden; cmdKaydet demands a counter box only when that value is above 0.
    ''' </summary>
    Private Sub LoadKASGENFISTIP()
        Dim cmd As New SqlCeCommand
        Dim read As SqlCeDataReader
        cKASGENFISTIP.KASGENFTNO = FTNO
        cKASGENFISTIP.Select_Local()
        ' ModulNo is later written as the source module of both the cash header and each
        ' current-account voucher.
        ModulNo = ModuleNumber.KasaFisi
        If cKASGENFISTIP.KASGENFTKARSI = 0 Then
            lblKarsiKasa.Visible = False
            cboKarsiKasa.Visible = False
        End If
    End Sub

    Private Sub cmdSatirSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSatirSil.Click
        Dim lngIndex As Long
        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        End If
        If IsNumeric(lwList.FocusedItem.Text) = False Then
            Exit Sub
        End If
        ' The row text is the 1-based position in Liste, so subtracting one gives the element to
        ' remove; RefreshList then renumbers the remaining rows.
        lngIndex = lwList.FocusedItem.Text
        If MsgBox("Sıra No: " & lngIndex & vbCrLf & "Satırı silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Satır Sil?") = MsgBoxResult.Yes Then

            Liste.RemoveAt(lngIndex - 1)
            RefreshList()
        End If
    End Sub

    ''' <summary>
    ''' When the form closes without a completed save (Result not Ok), the user is asked to confirm,
    ''' and answering No cancels the close. cmdKaydet sets Result to Ok before calling Close, so a
    ''' successful save skips the prompt.
    ''' </summary>
    Private Sub frmKasaFis_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Result <> MsgBoxResult.Ok Then
            If MsgBox("Fiş üzerinde yaptığınız tüm işlemler iptal edilecektir. Çıkmak istediğinizden emin misiniz?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Çıkış?") <> MsgBoxResult.Yes Then
                e.Cancel = True
                Exit Sub
            Else
                Exit Sub
            End If

        Else
            Exit Sub

        End If
    End Sub

    ''' <summary>
    ''' Validates the input, then rewrites the whole voucher. Any runtime error jumps to L0, which
    ''' shows the error number and leaves Result unchanged.
    ''' </summary>
    Private Sub cmdKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKaydet.Click
        On Error GoTo L0
        Dim X As Long

        Dim KASFISREFNO As Long = 0
        Dim dbKASAHAR As New clsKASAHAR(True)
        Dim dbCECmd As SqlCeCommand
        Dim dbCERead As SqlCeDataReader

        If Liste.Count <= 0 Then
            MsgBox("Hiç detay girilmemiş!", MsgBoxStyle.Information)
            Exit Sub
        End If

        If cboKasa.Text = "" Then
            MsgBox("Lütfen kasa seçiniz!", MsgBoxStyle.Information)
            Exit Sub
        End If
        If (cKASGENFISTIP.KASGENFTKARSI > 0) And (cboKarsiKasa.Text = "") Then
            MsgBox("Lütfen karşı kasa seçiniz!", MsgBoxStyle.Information)
            Exit Sub
        End If

        'INSERT NEW RECORD
        DELETE_KASFIS(cKASAFIS.KASFISREFNO)
        dbCECmd = New SqlCeCommand()
        dbCECmd.Connection = dbConnCE
        dbCECmd.CommandText = "SELECT MAX(KASFISREFNO) as MAXREFNO FROM tbKASAFIS"
        ' An empty table gives a null MAX, which is treated as 0, so the first voucher gets number
        ' 1; when the maximum is 41, the voucher is saved as 42.
        KASFISREFNO = IfDBNull(dbCECmd.ExecuteScalar(), 0)
        dbCECmd.Dispose()

        With cKASAFIS
            .KASFISREFNO = KASFISREFNO + 1
            .KASFISKASKOD = cboKasa.Text

            ' The header's in/out flag is copied from the first line only.
            .KASFISGCFLAG = CType(Liste(0), clsKASAHAR).KASHARGCFLAG
            .KASFISTIPI = cKASGENFISTIP.KASGENFTNO
            .KASFISKAYONC = cKASGENFISTIP.KASGENFTKAYONC
            .KASFISOZELFIS = cKASGENFISTIP.KASGENFTOZELFIS
            .KASFISKAYNAK = ModulNo

            dbCECmd = New SqlCeCommand
            dbCECmd.Connection = dbConnCE
            dbCECmd.CommandText = "SELECT KASKOD,KASADI FROM tbKASAKART WHERE KASKOD = @KASKOD"
            dbCECmd.Parameters.AddWithValue("@KASKOD", cboKasa.Text)
            dbCERead = dbCECmd.ExecuteReader
            If dbCERead.Read Then

                ' Apostrophes in names and texts are replaced with spaces before storing.
                .KASFISKASADI = Replace(IfDBNull(dbCERead("KASADI"), ""), "'", " ")


            End If
            dbCERead.Close()
            dbCERead.Dispose()
            dbCECmd.Dispose()


            ' The counter box fields are cleared first, so a voucher type without a counter box
            ' never keeps a value from the loaded header.
            .KASFISKASKARSIADI = ""
            .KASFISKASKARSIKOD = ""

            If cKASGENFISTIP.KASGENFTKARSI > 0 Then
                .KASFISKASKARSIKOD = cboKarsiKasa.Text


                dbCECmd = New SqlCeCommand
                dbCECmd.Connection = dbConnCE
                dbCECmd.CommandText = "SELECT KASKOD,KASADI FROM tbKASAKART WHERE KASKOD = @KASKOD"
                dbCECmd.Parameters.AddWithValue("@KASKOD", cboKarsiKasa.Text)
                dbCERead = dbCECmd.ExecuteReader
                If dbCERead.Read Then

                    .KASFISKASKARSIADI = Replace(IfDBNull(dbCERead("KASADI"), ""), "'", " ")


                End If
                dbCERead.Close()
                dbCERead.Dispose()
                dbCECmd.Dispose()


            End If
            .KASFISTAR = DateSerial(dtYil.Value, dtAy.Value, dtGun.Value)
            .KASFISEVRAKNO1 = Replace(txtEVRAKNO1.Text, "'", " ")
            .KASFISEVRAKNO2 = Replace(txtEVRAKNO2.Text, "'", " ")
            .KASFISEVRAKNO3 = Replace(txtEVRAKNO3.Text, "'", " ")
            .KASFISACIKLAMA1 = Replace(txtACIKLAMA1.Text, "'", " ")

            .KASFISSEVNO = glb_nSEVNO
            .Insert_Local()
        End With


        ' Uses the debit and credit totals that RefreshList placed on cKASAFIS to adjust the cash
        ' card balance.
        KasaKartBakiyeGuncelle(cKASAFIS.KASFISKASKOD, cKASAFIS.KASFISBORCTOP, cKASAFIS.KASFISALACAKTOP, IslemTipi.Insert)

        ' Each line receives the header's new number, date, type and cash box fields, plus a
        ' sequence number X+1. The line is inserted only after its current-account voucher has
        ' been written, so that it can store that voucher's number.
        For X = 0 To Liste.Count - 1
            dbKASAHAR = New clsKASAHAR(True)
            With CType(Liste(X), clsKASAHAR)
                .KASHARREFNO = cKASAFIS.KASFISREFNO
                .KASHARTAR = cKASAFIS.KASFISTAR
                .KASHARTIPI = cKASAFIS.KASFISTIPI
                .KASHARKAYNAK = cKASAFIS.KASFISKAYNAK
                .KASHARKAYONC = cKASAFIS.KASFISKAYONC

                .KASHARKASKOD = cKASAFIS.KASFISKASKOD
                .KASHARKASADI = cKASAFIS.KASFISKASADI

                .KASHARKASKARSIKOD = cKASAFIS.KASFISKASKARSIKOD
                .KASHARKASKARSIADI = cKASAFIS.KASFISKASKARSIADI
                .KASHARSIRANO = X + 1
                .KASHAREVRAKNO = cKASAFIS.KASFISEVRAKNO1

                ' Kaydet_CARI returns 0 when no current-account voucher was written.
                .KASHARTOPCARREFNO = Kaydet_CARI(Liste(X))


                .Insert_Local()
            End With

        Next
        Result = MsgBoxResult.Ok
        Me.Close()
        Exit Sub
L0:
        If Not dbCERead Is Nothing Then dbCERead.Close()
        MsgBox("(cmdKaydet) Hata :" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Writes one current-account voucher with a single movement for a cash line and returns its
    ''' reference number. The function ends with 0 when the local connection is closed, when the
    ''' cash type has no linked current-account type, or after an error message.
    ''' </summary>
    Private Function Kaydet_CARI(ByVal cKASHAR As clsKASAHAR) As Long
        On Error GoTo L0
        Dim X, i As Long
        Dim KARSIBORC, KARSIALACAK As Double

        Dim dbCMD As New SqlCeCommand
        Dim cCARHAR As New clsCARHAR(True)
        Dim cCarFis As New clsCARFIS(True)
        Dim CARFTNO As Integer

        KARSIALACAK = 0
        KARSIBORC = 0

        Dim REFNO As Long = 0
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.Information)
            Exit Function
        End If
        'Fişin fatura tipini bul
        With dbCMD
            .Connection = dbConnCE
            ' Looks up the current-account voucher type linked to this cash voucher type; a null
            ' or 0 result means the line is not posted to a current account.
            .CommandText = "SELECT KASFTCARFTNO FROM tbKASFISTIP WHERE KASFTNO = " & FTNO
            CARFTNO = IfDBNull(.ExecuteScalar(), 0)
        End With
        If CARFTNO = 0 Then
            Exit Function
        End If
        LoadCARFISTIPI(2, CARFTNO)

        'Yeni cari fişi için reference no bul
        REFNO = 0
        With dbCMD
            .Connection = dbConnCE
            .CommandText = "SELECT MAX(CARFISREFNO) as MAXFISNO FROM tbCARFIS "
            REFNO = IfDBNull(.ExecuteScalar(), 0)
        End With
        dbCMD.Dispose()

        ' The new current-account voucher number is MAX+1, with an empty table giving 1.
        REFNO += 1
        'Cari başlığı tablosuna başlığı yaz
        With cCarFis
            .CARFISTAR = DateSerial(dtYil.Value, dtAy.Value, dtGun.Value)
            .CARFISREFNO = REFNO
            .CARFISTIPI = cCARFISTIP.CARFTNO
            .CARFISKAYONC = cCARGENFISTIP.CARGENFTKAYONC
            .CARFISOZELFIS = cCARGENFISTIP.CARGENFTOZELFIS
            .CARFISKAYNAK = ModulNo
            .CARFISCARKOD = cKASHAR.KASHARCARKOD
            .CARFISCARUNVAN = cKASHAR.KASHARCARUNVAN
            .CARFISKARREFNO = 0
            .CARFISEVRAKNO1 = ""
            .CARFISEVRAKNO2 = cKASAFIS.KASFISEVRAKNO1
            .CARFISDOVTAR = DateSerial(dtYil.Value, dtAy.Value, dtGun.Value)
            ' A cash line with flag 1 becomes a credit on the current-account header and any other
            ' flag a debit. For example, a line of 100 with flag 1 gives CARFISALACAKTOP 100 and
            ' CARFISBORCTOP 0.
            If cKASHAR.KASHARGCFLAG = 1 Then
                .CARFISALACAKTOP = cKASHAR.KASHARTUTAR
                .CARFISBORCTOP = 0
            Else
                .CARFISALACAKTOP = 0
                .CARFISBORCTOP = cKASHAR.KASHARTUTAR
            End If
            .CARFISHAZKOD = glb_SATPLSKART
            .CARFISSEVNO = glb_nSEVNO
            .Insert_Local()
        End With
        'Fiş Hareketini CARHAR Tablosuna Yaz
        i = 1
        cCARHAR = New clsCARHAR(True)
        With cCARHAR
            .CARHARTAR = cCarFis.CARFISTAR
            .CARHARTAR = cCarFis.CARFISTAR
            .CARHARREFNO = cCarFis.CARFISREFNO
            .CARHARTIPI = cCarFis.CARFISTIPI
            .CARHARKAYONC = cCarFis.CARFISKAYONC
            .CARHARKAYNAK = cCarFis.CARFISKAYNAK
            .CARHAROZELFIS = cCarFis.CARFISOZELFIS
            .CARHARCARKOD = cCarFis.CARFISCARKOD
            .CARHARCARUNVAN = cCarFis.CARFISCARUNVAN
            .CARHARCARKARSIUNVAN = cCarFis.CARFISCARKARSIUNVAN
            .CARHARCARKARSIKOD = cCarFis.CARFISCARKARSIKOD
            .CARHARCARKARSIUNVAN = cCarFis.CARFISCARKARSIUNVAN
            .CARHARSIRANO = 1
            .CARHARISTIPNO = cKASHAR.KASHARISTIPNO
            .CARHARISTIPKOD = cKASHAR.KASHARISTIPKOD
            .CARHARACIKLAMA = ""
            .CARHAREVRAKNO = cCarFis.CARFISEVRAKNO2
            .CARHARTOPREFNO = cCarFis.CARFISTOPREFNO
            ' The movement's direction follows the cash voucher type: KASGENFTTIP 2 gives flag 1,
            ' and any other value gives 2.
            If cKASGENFISTIP.KASGENFTTIP = 2 Then
                .CARHARGCFLAG = 1
            Else
                .CARHARGCFLAG = 2
            End If
            .CARHARTUTAR = cKASHAR.KASHARTUTAR
            .CARHARCSKENDI = 0
            .CARHARODENDI = 1
            .Insert_Local()
        End With
        ' Passes the stored movement's values on to CariHareketGuncelle before the new voucher
        ' number is returned.
        CariHareketGuncelle(cCARHAR.CARHARREFNO, cCARHAR.CARHARCARKOD, cCARHAR.CARHARTAR, cCARHAR.CARHARISTIPKOD, cCARHAR.CARHAREVRAKNO, cCARHAR.CARHARTUTAR, cCARHAR.CARHARGCFLAG, cCARHAR.CARHARVADETAR)
        Return cCarFis.CARFISREFNO
L0:
        MsgBox("(Kaydet_CARI) Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' The parameters ModulNo and FTNO hide the form fields of the same name, so the query uses the
    ''' arguments. When no joined type row matches, cCARFISTIP and cCARGENFISTIP keep whatever
    ''' values they held before.
    ''' </summary>
    Private Sub LoadCARFISTIPI(ByVal ModulNo As Long, ByVal FTNO As Long)
        On Error GoTo L0

        Dim dbCmd As New SqlCeCommand
        Dim dbRead As SqlCeDataReader

        With dbCmd
            .Connection = dbConnCE
            .CommandText = "SELECT  * FROM tbCARFISTIP,tbCARGENFISTIP " & _
            "WHERE  tbCARFISTIP.CARFTNO=tbCARGENFISTIP.CARGENFTNO AND " & _
            "(tbCARFISTIP.CARFTMODUL = " & ModulNo & ") AND " & _
            "tbCARFISTIP.CARFTNO =" & FTNO

            dbRead = .ExecuteReader
        End With

        If dbRead.Read Then

            With cCARFISTIP
                .CARFTMODUL = dbRead.Item("CARFTMODUL")
                .CARFTNO = dbRead.Item("CARFTNO")
                .CARFTKOD = dbRead.Item("CARFTKOD")
                .CARFTACIKLAMA = dbRead.Item("CARFTACIKLAMA")
                .CARFTONAY = dbRead.Item("CARFTONAY")
                .CARFTEVRAKNO = dbRead.Item("CARFTEVRAKNO")
                .CARFTMUHFTNO = dbRead.Item("CARFTMUHFTNO")
                .CARFTMUHGRUP = dbRead.Item("CARFTMUHGRUP")
                .CARFTKARFTNO = dbRead.Item("CARFTKARFTNO")
            End With
            With cCARGENFISTIP
                .CARGENFTNO = dbRead.Item("CARGENFTNO")
                .CARGENFTKOD = dbRead.Item("CARGENFTKOD")
                .CARGENFTACIKLAMA = dbRead.Item("CARGENFTACIKLAMA")
                .CARGENFTKAYONC = dbRead.Item("CARGENFTKAYONC")
                .CARGENFTOZELFIS = dbRead.Item("CARGENFTOZELFIS")
                .CARGENFTKARSI = dbRead.Item("CARGENFTKARSI")
                .CARGENFTMUH = dbRead.Item("CARGENFTMUH")
            End With

        End If

        dbRead.Close()
        dbRead.Dispose()
        dbCmd.Dispose()

        Exit Sub

L0:
        If Not dbRead Is Nothing Then dbRead.Close()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' The item dialog receives the element stored in Liste, and nothing is assigned back
    ''' afterwards; an Ok result only triggers RefreshList to redraw the lines and recompute the
    ''' totals.
    ''' </summary>
    Private Sub cmdSatirDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSatirDuzelt.Click
        Dim X As Long
        Dim formKasaFisItem As frmKasaFisItem
        If lwList.FocusedItem Is Nothing Then
            Exit Sub
        End If
        If IsNumeric(lwList.FocusedItem.Text) = False Then
            Exit Sub
        End If
        ' Converts the 1-based row label into the Liste index.
        X = CLng(lwList.FocusedItem.Text) - 1
        formKasaFisItem = New frmKasaFisItem

        With formKasaFisItem
            .cKASAHAR = Liste(X)
            .FormEdit()
            If .Result = MsgBoxResult.Ok Then

                RefreshList()
            End If
        End With
    End Sub
End Class
