' Turns a scanned or typed code into a product label. The code is looked up first as a barcode,
' then as a stock code, and the form is filled with the stock card's name, descriptions, units,
' colour, size, price and VAT rate. Bul drives each lookup: FindBarcode and FindCode fill the
' controls and replace the shared cSTKKART field, and LoadComboRenk and LoadComboBeden build the
' colour and size lists from that field. Global flags choose between the local SQL Server Compact
' database (dbConnCE) and the remote SQL Server one (dbConn, opened with StartDBConn and closed
' with StopDBConn). PrintFromIP and Kaydet both build a clsEtiketPrint record from the values on
' the form. PrintFromIP prints that record through frmPrintPreview and then deletes it, while
' Kaydet keeps it in the local table.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

''' <summary>
''' State carried between lookups lives in the two fields below and in the controls themselves. The
''' connections and configuration flags are globals read throughout.
''' </summary>
Public Class frmEtiketPrint

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Price that goes on the label. Bul and btnStokSec_Click set it from cboFIYAT just before
    ''' printing or saving, using 0 when that text is not numeric. Kaydet reads this field directly,
    ''' so when it runs from btnKaydet_Click it uses whatever value was last stored here.
    ''' </summary>
    Private m_mFiyat As Double
    ''' <summary>
    ''' Stock card shared by several methods. FindBarcode, FindCode and btnStokSec_Click replace it.
    ''' LoadComboRenk, LoadComboBeden and the price and VAT lookups read its STKKOD and STKGENKDVNO,
    ''' so it must hold the card just found before any of them run.
    ''' </summary>
    Private cSTKKART As New clsSTKKART(True)

    ''' <summary>
    ''' Stretches the form to the primary screen's working area, then shows it modally; the call
    ''' returns only after the form closes.
    ''' </summary>
    Public Sub FormNew()
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows the form modally at its designed size.
    ''' </summary>
    Public Sub FormEdit()
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Lookup button; it takes the same path as pressing Enter in txtBarkod.
    ''' </summary>
    Private Sub btnBul_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBul.Click
        Bul()
    End Sub

    ''' <summary>
    ''' Looks up the text in txtBarkod and, if a stock code and a barcode end up on the form, prints
    ''' or saves a label. Steps: clear the form, open the remote connection in online mode, try the
    ''' text as a barcode, retry 8- or 13-character codes without their last character, optionally
    ''' define a new barcode and start over, then fall back to treating the text as a stock code.
    ''' Any runtime error jumps to L4.
    ''' </summary>
    Private Sub Bul()

        On Error GoTo L4

        Dim bFoundBarcode As Boolean = False

        ' True only when this method opened the remote connection itself; the exits below call
        ' StopDBConn only in that case.
        Dim bFoundCodeDBOpened As Boolean = False

        'Form'u sil
        ResetForm()

        ' In online mode the remote connection is opened up front. If that fails, nothing is
        ' looked up and the form stays cleared.
        If bOnlineStokKart = 1 Then

            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Return
            End If


            bFoundCodeDBOpened = True
        End If

        'Önce barkoddan bul
        Dim sBarcode As String = txtBarkod.Text.Trim
        ' An empty or all-blank entry ends the method here, after closing the connection opened
        ' above.
        If sBarcode = "" Then
            If bFoundCodeDBOpened = True Then StopDBConn()
            Return
        End If




' Retry point. After frmBarkodTanimla saves a new barcode, control jumps back here to look up the
' saved value from the start.
L0:
        ' When it succeeds, FindBarcode has already filled the stock fields, the colour and size
        ' combos, the price, the VAT rate and cboBarkod.
        If FindBarcode(sBarcode) Then
            'barkod bulunduysa
            bFoundBarcode = True
        Else
            'Barkod bulunamadı!

            If Len(sBarcode) = 13 Or Len(sBarcode) = 8 Then

                'Sonondaki karakteri sil ve bul.
                sBarcode = Mid(sBarcode, 1, Len(sBarcode) - 1)

                ' Second try for 8- or 13-character entries, using the text without its final
                ' character. For example, a 13-character scan is retried with its first 12
                ' characters. Entries of any other length get a single try.
                If FindBarcode(sBarcode) Then
                    'barkod bulunduysa
                    bFoundBarcode = True
                End If

            End If

            'Yeni barkod tanımlamak için sor
            If glb_bYeniBarkodTanimlanabilsin = 1 And Not bFoundBarcode Then

                ' Asked only when the global setting allows new barcodes and both tries failed.
                ' For an 8- or 13-character entry, the dialog receives the shortened value.
                If MsgBox("Barkod bulunamadı! Yeni barkod tanımlamak ister misiniz?", MsgBoxStyle.YesNo, "Yeni Barkod?") = MsgBoxResult.Yes Then

                    Dim f As New frmBarkodTanimla
                    With f
                        .FormNew(sBarcode)

                        ' Ok means the dialog stored a barcode. Its text becomes the new search
                        ' value and the whole lookup restarts at L0. The dialog is disposed on
                        ' both paths before leaving this block.
                        If .Result = MsgBoxResult.Ok Then
                            sBarcode = .txtSTKBARKOD.Text

                            'Yeni barkod kaydedildikten sonra tekrar arayalım.
                            .Dispose()
                            GoTo L0
                        End If

                        .Dispose()
                    End With
                End If

            End If


        End If

        ' Barcode lookup failed, so the trimmed entry, not the shortened one, is tried as an exact
        ' stock code. On success FindCode lists all of that card's barcodes in cboBarkod.
        If Not bFoundBarcode Then
            'Stok kodundan dene.
            sBarcode = txtBarkod.Text.Trim
            If FindCode(sBarcode) Then
                'kodu bulunduysa
                bFoundBarcode = True
            End If
        End If

        ' When neither lookup filled the form, txtSTKKOD is empty, so this message is the one the
        ' user sees in that case. The entry is cleared, ready for the next scan.
        If Me.txtSTKKOD.Text = "" Then
            MsgBox("Lütfen stok seçiniz!", MsgBoxStyle.Information)

            Me.txtBarkod.Text = ""
            Me.txtBarkod.Focus()
            Exit Sub
        End If

        ' cboBarkod is filled by FindBarcode with the scanned text, or by FindCode with the card's
        ' barcodes. A card found by code that has no barcodes stops here.
        If Me.cboBarkod.Text = "" Then
            MsgBox("Lütfen barkod seçiniz!", MsgBoxStyle.Information)

            Me.txtBarkod.Text = ""
            Me.txtBarkod.Focus()
            Exit Sub
        End If

        If Not IsNumeric(NumericUpDown1.Value) Then
            MsgBox("Miktar sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' The price is read from the combo as it currently stands, so a value the user typed over
        ' the looked-up price is the one used.
        If IsNumeric(cboFIYAT.Text) Then
            m_mFiyat = CDbl(cboFIYAT.Text)
        Else
            m_mFiyat = 0
        End If

        If Not bFoundBarcode Then
            MsgBox("Barkod bulunamadı!", MsgBoxStyle.Information)

            Me.txtBarkod.Text = ""
            Me.txtBarkod.Focus()

        Else

            ' Direct printing takes precedence. With it on, the label is printed and the stock
            ' fields are cleared. Otherwise a record is saved only when the save-directly setting
            ' is on; if neither is on, the filled form stays for the user to check and save with
            ' btnKaydet.
            If glb_bEtiketiIPdenDogrudanYazdir = 1 Then

                ' Both unit-name arguments are passed as empty strings, so only the unit codes
                ' from txtSTKBIRIM and txtSTKBIRIM2 reach the label record. The quantity from
                ' NumericUpDown1 becomes the print count.
                PrintFromIP(Me.txtSTKKOD.Text, Me.txtSTKCINSI.Text, Me.cboBarkod.Text, Me.txtSTKACIK1.Text,
                Me.txtSTKACIK2.Text, Me.txtSTKBIRIM.Text, "", NumericUpDown1.Value, m_mFiyat, Me.cboRENK.Text,
                 Me.cboBEDEN.Text, Me.txtSTKBIRIM2.Text, "")

                ClearItems()

            Else

                If glb_bBarkoduDogrudanKaydet = 1 Then
                    Kaydet()
                End If

            End If

        End If

        ' The entry is cleared and focused on every normal exit past the checks, ready for the
        ' next scan.
        Me.txtBarkod.Text = ""
        Me.txtBarkod.Focus()

        If bFoundCodeDBOpened = True Then StopDBConn()

        Exit Sub

' Error path: closes the remote connection if this method opened it, then shows the error number
' and text.
L4:

        If bFoundCodeDBOpened = True Then StopDBConn()

        MsgBox("(Bul) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Prints one label without keeping a stored record of it. The values are written as a
    ''' temporary tbEtiketPrint row in the local database and read back by nEtiketPrintID into a
    ''' SqlCe reader. That reader goes to frmPrintPreview along with a template file name, and the
    ''' row is deleted afterwards. The m_mFiyat parameter hides the form field of the same name, so
    ''' the price used is the one passed in. nAdet becomes nPrintCount, while mMiktar is fixed at 1.
    ''' </summary>
    Public Sub PrintFromIP(ByVal sStokKod As String, ByVal sStokIsmi As String, ByVal sBarkod As String,
                            ByVal sAciklama1 As String, ByVal sAciklama2 As String,
                            ByVal sBirimKod As String, ByVal sBirimIsim As String,
                             ByVal nAdet As Integer, ByVal m_mFiyat As Double,
                             ByVal sRenk As String, ByVal sBeden As String,
                             ByVal sBirimKod2 As String, ByVal sBirimIsim2 As String)


        On Error GoTo L0

        Dim myReader As SqlCeDataReader
        Dim myCommand As New SqlCeCommand

        Dim sErr As String = ""


        ' The price is stored twice, as the number and as text formatted with the shared
        ' PARA_FORMAT pattern.
        Dim sFiyatStr As String = Format(m_mFiyat, PARA_FORMAT)

        Dim EtiketPrint As New clsEtiketPrint(False)
        With EtiketPrint
            .dteCreateDate = DateTime.Now
            .dteEditDate = DateTime.Now

            .sKod = sStokKod
            .sIsim = sStokIsmi
            .mFiyat = m_mFiyat
            .sFiyat = sFiyatStr
            .sAciklama1 = sAciklama1
            .sAciklama2 = sAciklama2
            .nPrintCount = nAdet
            .sBirimKod = sBirimKod
            .sBirimIsim = sBirimIsim
            .sBirimKod2 = sBirimKod2
            .sBirimIsim2 = sBirimIsim2
            .dtTarih = Today()

            ' Colour and size arrive as combo text in the form 'RBNO-RBKOD RBACIKLAMA', and
            ' splitting on '-' separates the number from the rest. For example, '12-RED Red' gives
            ' code '12' and description 'RED Red'. An empty string skips the split and leaves
            ' those fields unset.
            If sRenk <> "" Then
                .sRenkKod = Split(sRenk, "-")(0)
                .sRenkAciklama = Split(sRenk, "-")(1)
            End If

            If sBeden <> "" Then
                .sBedenKod = Split(sBeden, "-")(0)
                .sBedenAciklama = Split(sBeden, "-")(1)
            End If

            ' The VAT rate is taken from txtKDVORAN on the form, not from a parameter. Non-numeric
            ' text leaves mKdvOran unset.
            If IsNumeric(Me.txtKDVORAN.Text) Then .mKdvOran = CDbl(Me.txtKDVORAN.Text)


            .sBarkod = sBarkod
            .mMiktar = 1

            ' The SELECT below filters on nEtiketPrintID after this call, so it depends on the
            ' insert giving the object the ID of the stored row.
            If .nEtiketPrintID = 0 Then
                .Insert_Local()
            Else
                .Update_Local()
            End If

        End With

        ' The row is read back through the local connection dbConnCE even when stock lookups run
        ' online, so the local database must be open for printing.
        myCommand.Connection = dbConnCE
        myCommand.CommandText = "SELECT sKod,sIsim,sAciklama1,sAciklama2,mFiyat,sBarkod,nPrintCount,sBirimKod,sBirimIsim,dtTarih,mMiktar,sBirimKod2,sBirimIsim2,sRenkKod,sRenkAciklama,sBedenKod,sBedenAciklama" &
        " FROM tbEtiketPrint WHERE nEtiketPrintID = " & EtiketPrint.nEtiketPrintID

        If myCommand.CommandText = "" Then
            myCommand.Dispose()
            MsgBox("Etiket Sorgusunda hata var!", MsgBoxStyle.Information)
            Exit Sub
        End If


        ' The open reader is handed to the print form, which uses its current row. The reader is
        ' closed only after that form has been disposed.
        myReader = myCommand.ExecuteReader()

        ' No row means there is nothing to print, and the method ends without a message.
        If Not myReader.Read Then Exit Sub

        ' The barcode length picks the template when automatic selection is on. 13 characters use
        ' EAN13.PRN, 8 use EAN8.PRN, and any other length uses glb_sPrnEtiket; for example, a
        ' 12-character code falls back to the default template.
        Dim i As Integer = Len(sBarkod)

        Dim f As New frmPrintPreview

        With f

            Dim bPreview As Boolean

            ' The global integer flag is turned into the Boolean preview argument passed to
            ' FormEtiketPrint.
            If glb_bPrintPreview = 1 Then bPreview = True Else bPreview = False

            If glb_bBarkodUzunlugunaGoreOtomatikSablonSecilsin = 0 Then

                'barkod uzunluğuna göre şablon seçilsin çalışmıyor ise
                .FormEtiketPrint(glb_sPrnEtiket, myReader, bPreview, False)

            Else

                If i = 13 Then

                    .FormEtiketPrint("EAN13.PRN", myReader, bPreview, False)

                Else


                    If i = 8 Then

                        .FormEtiketPrint("EAN8.PRN", myReader, bPreview, False)

                    Else

                        .FormEtiketPrint(glb_sPrnEtiket, myReader, bPreview, False)

                    End If

                End If


            End If

            .Dispose()

        End With

        ' After printing, the temporary row is deleted, so labels printed this way leave nothing
        ' in tbEtiketPrint.
        myReader.Close() : myReader.Dispose()
        EtiketPrint.Delete_Local()
        Exit Sub

' Error path: closes the reader if one was opened and deletes the temporary row only if it got a
' nonzero ID, then shows the error.
L0:

        If Not myReader Is Nothing Then myReader.Close()
        If Not EtiketPrint Is Nothing AndAlso EtiketPrint.nEtiketPrintID <> 0 Then EtiketPrint.Delete_Local()
        MsgBox("HATA:(PrintFromID)" & Err.Number & " - " & Err.Description)


    End Sub

    ''' <summary>
    ''' Looks up a barcode and, on success, fills the stock fields, colour and size combos, price,
    ''' VAT and cboBarkod, and returns True. Before the lookup the text can be cut twice: once to
    ''' drop a quantity part after glb_BarkodMiktarAyraci, and once when its start matches a
    ''' BARKODBOY prefix. Local mode reads the tb-prefixed tables through dbConnCE in several
    ''' queries. Online mode fetches the card and both colour and size rows in one joined query on
    ''' dbConn. bReturn is never assigned, so every early or error return gives False.
    ''' </summary>
    Private Function FindBarcode(ByVal sBarcode As String) As Boolean

        On Error GoTo L0

        Dim bReturn As Boolean
        Dim bFoundCodeDBOpen As Boolean

        Dim dBarkodTutar As Double

        Dim bFoundCodeDB As Boolean
        Dim STKBARKOD As New clsSTKBARKOD(True)
        Dim BARKODBOY As New clsBARKODBOY(True)
        bFoundCodeDB = False


        Dim dBarkodMiktar As Double
        Dim myReader As SqlCeDataReader
        Dim myreader2 As SqlDataReader

        Dim sBarkodMiktar As String = ""
        Dim sBarkodMiktar2 As String = ""

        Dim nRBSIRANO As Long
        Dim nRBNO As Long
        Dim sRBKOD As String
        Dim sRBACIKLAMA As String

        Dim nRBSIRANO2 As Long
        Dim nRBNO2 As Long
        Dim sRBKOD2 As String
        Dim sRBACIKLAMA2 As String

        Dim sWHERE As String

        Dim nBOYUT1 As Integer
        Dim nBOYUT2 As Integer

        ' Quantity separator handling, shown with '*' as an example separator. The entry
        ' '1234*2,5' splits into barcode '1234' and quantity text '2,5' (InStr gives 5, the first
        ' Mid takes 4 characters and the second takes 8-5=3). Commas and dots are then replaced by
        ' WhatToUseDecimalPointer before CDbl. Text without the separator passes through
        ' unchanged.
        If glb_BarkodMiktarAyraci <> "" Then

            If InStr(sBarcode, glb_BarkodMiktarAyraci) > 0 Then

                sBarkodMiktar = Mid(sBarcode, 1, InStr(sBarcode, glb_BarkodMiktarAyraci) - 1)
                sBarkodMiktar2 = Mid(sBarcode, InStr(sBarcode, glb_BarkodMiktarAyraci) + 1, sBarcode.Length - InStr(sBarcode, glb_BarkodMiktarAyraci))

                sBarkodMiktar2 = Replace(sBarkodMiktar2, ",", WhatToUseDecimalPointer)
                sBarkodMiktar2 = Replace(sBarkodMiktar2, ".", WhatToUseDecimalPointer)

                dBarkodMiktar = CDbl(sBarkodMiktar2)
                sBarcode = sBarkodMiktar

            End If

        End If

        '*** TÜM BARKODLARDA AŞAĞIDAKİ İŞLEMLER YAPILACAK ***


        If bOnlineStokKart = 0 Then

            Dim myCommand As New SqlCeCommand

            ' Local mode expects dbConnCE to be open already; this method never opens it.
            If Not dbConnCE.State = ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.Information)
                Return False
            End If

            With myCommand


                'VARSA ÖZEL BARKOD BOY KONTROLÜ YAP *************************

                .Connection = dbConnCE
                ' Special barcode layouts. Each tbBARKODBOY row numbered above 1000 with a
                ' non-empty BARBOYACIKLAMA acts as a prefix, and its start and length columns say
                ' how to cut a matching barcode. Every matching row is applied in turn, each to
                ' the text as already cut.
                .CommandText = "SELECT     BARBOYNO, BARBOYACIKLAMA, BARBOYSKBAS, BARBOYSKBOY, BARBOY1BAS, BARBOY1BOY, BARBOY2BAS" & _
                " FROM tbBARKODBOY WHERE (BARBOYNO > 1000) AND BARBOYACIKLAMA <> ''"
                myReader = .ExecuteReader()

                While myReader.Read

                    Dim sTmp As String = IfDBNull(myReader("BARBOYACIKLAMA"), "")

                    ' Mid returns at most sTmp.Length leading characters, so a barcode shorter
                    ' than the prefix never matches.
                    If sTmp = Mid(sBarcode, 1, sTmp.Length) Then

                        'Barkod Tipi bulundu
                        BARKODBOY.BARBOYNO = IfDBNull(myReader("BARBOYNO"), 0)
                        BARKODBOY.BARBOYACIKLAMA = IfDBNull(myReader("BARBOYACIKLAMA"), "")
                        BARKODBOY.BARBOYSKBAS = IfDBNull(myReader("BARBOYSKBAS"), 0)
                        BARKODBOY.BARBOYSKBOY = IfDBNull(myReader("BARBOYSKBOY"), 0)
                        BARKODBOY.BARBOY1BAS = IfDBNull(myReader("BARBOY1BAS"), 0)
                        BARKODBOY.BARBOY1BOY = IfDBNull(myReader("BARBOY1BOY"), 0)
                        BARKODBOY.BARBOY2BAS = IfDBNull(myReader("BARBOY2BAS"), 0)

                        ' Positions are zero-based offsets, which is why 1 is added for Mid. With
                        ' BARBOY1BAS=7, BARBOY1BOY=5, BARBOY2BAS=2 and the text '2100042012345',
                        ' sTmp2 = Mid(text,8,3) = '012' and sTmp3 = Mid(text,11,2) = '34'. Joined
                        ' with the local decimal sign, that gives 12.34.
                        Dim sTmp2 As String = Mid(sBarcode, BARKODBOY.BARBOY1BAS + 1, BARKODBOY.BARBOY1BOY - BARKODBOY.BARBOY2BAS)
                        Dim sTmp3 As String = Mid(sBarcode, BARKODBOY.BARBOY1BAS + 1 + BARKODBOY.BARBOY1BOY - BARKODBOY.BARBOY2BAS, BARKODBOY.BARBOY2BAS)

                        dBarkodTutar = CDbl(sTmp2 & WhatToUseDecimalPointer() & sTmp3)

                        ' The text is then replaced by the stock-barcode slice. Continuing the
                        ' example, BARBOYSKBAS=2 and BARBOYSKBOY=5 keep characters 3 to 7,
                        ' '00042'. That cut value is what tbSTKBARKOD is searched for and what is
                        ' later written to txtBarkod.
                        sBarcode = Mid(sBarcode, BARKODBOY.BARBOYSKBAS + 1, BARKODBOY.BARBOYSKBOY)

                    End If

                End While

                myReader.Close() : myReader.Dispose()


                'BARKOD BOYUDUR**************************
                .CommandText = "SELECT  tbSTKBARKOD.STKBARKOD, tbSTKBARKOD.STKBARSTKKOD, tbSTKBARKOD.STKBARBRMNO, tbSTKBARKOD.STKBARBOYUT1, tbSTKBARKOD.STKBARBOYUT2,tbSTKBARKOD.STKBARKATSAYI " & _
                " FROM tbSTKBARKOD WHERE STKBARKOD =@STKBARKOD"
                ' The parameters on this reused command are cleared before the count query below
                ' reuses the same command.
                .Parameters.AddWithValue("@STKBARKOD", Trim(sBarcode))
                myReader = .ExecuteReader()

                Dim nRG As Integer

                Dim sSQL As String

                If myReader.Read Then

                    ' Optional STKOZKOD1 filter. A barcode whose stock card fails it gives a count
                    ' of 0 and is treated as not found, and the method returns before any control
                    ' is filled.
                    If glb_sSTKOZKOD1 <> "" Then sWHERE = sWHERE & " AND tbSTKKART.STKOZKOD1 = @STKOZKOD1"

                    sSQL = "SELECT COUNT(*) as TK FROM tbSTKKART WHERE STKKOD = @STKKOD" & sWHERE

                    myCommand.CommandText = sSQL
                    myCommand.Parameters.Clear()
                    myCommand.Parameters.AddWithValue("@STKKOD", myReader("STKBARSTKKOD"))
                    If sWHERE <> "" Then myCommand.Parameters.AddWithValue("@STKOZKOD1", glb_sSTKOZKOD1)

                    nRG = myCommand.ExecuteScalar
                    myCommand.Parameters.Clear()

                    If nRG = 0 Then

                        myReader.Close() : myReader.Dispose()
                        myCommand.Dispose()
                        Return bReturn
                    End If

                    bFoundCodeDB = True

                    ' A fresh card object is loaded by code. The shared tail of this method reads
                    ' its descriptions and STKGENKDVNO.
                    cSTKKART = New clsSTKKART(True)
                    cSTKKART.STKKOD = myReader("STKBARSTKKOD")
                    cSTKKART.Select_Local()

                    Me.txtSTKKOD.Text = cSTKKART.STKKOD
                    Me.txtSTKCINSI.Text = cSTKKART.STKCINSI
                    Me.txtSTKACIK1.Text = cSTKKART.STKACIK1
                    Me.txtSTKACIK2.Text = cSTKKART.STKACIK2
                    txtSTKBIRIM.Text = cSTKKART.STKBIRIM
                    Me.txtSTKBIRIM2.Text = cSTKKART.STKBIRIM2

                    ' Zero or NULL in either dimension column skips the matching tbRENKBEDEN query
                    ' below and leaves that colour or size unset.
                    nBOYUT1 = IfDBNull(myReader("STKBARBOYUT1"), 0)
                    nBOYUT2 = IfDBNull(myReader("STKBARBOYUT2"), 0)

                End If

                ' The reader must be closed before the dimension queries reuse the same command
                ' and connection.
                myReader.Close() : myReader.Dispose()



                'ikinci boyut op tablosundan almalı
                If nBOYUT2 <> 0 Then

                    ''Renk bedenin 2. boyutu dır. cboRENK e de bedenin sadece ilk boyutu atılmalı.
                    .CommandText = "SELECT tbRENKBEDEN.RBSIRANO AS RBSIRANO2, tbRENKBEDEN.RBNO AS RBNO2, tbRENKBEDEN.RBKOD AS RBKOD2, tbRENKBEDEN.RBACIKLAMA AS RBACIKLAMA2 " & _
                " FROM tbRENKBEDEN WHERE RBNO = " & nBOYUT2 & ""
                    myReader = .ExecuteReader()

                    If myReader.Read Then

                        nRBSIRANO2 = IfDBNull(myReader("RBSIRANO2"), 0)
                        nRBNO2 = IfDBNull(myReader("RBNO2"), 0)
                        sRBKOD2 = IfDBNull(myReader("RBKOD2"), "")
                        sRBACIKLAMA2 = IfDBNull(myReader("RBACIKLAMA2"), "")

                    End If
                    myReader.Close() : myReader.Dispose()

                End If


                '1. boyut değerinden renk bilgisi oluştur. Renk bilgisi ilk boyut. beden bilgisi 2. boyut
                If nBOYUT1 <> 0 Then

                    'Renk bilgisi ilk boyut. beden bilgisi 2. boyut
                    .CommandText = "SELECT tbRENKBEDEN.RBSIRANO, tbRENKBEDEN.RBNO, tbRENKBEDEN.RBKOD, tbRENKBEDEN.RBACIKLAMA " & _
                    " FROM tbRENKBEDEN WHERE RBNO = " & nBOYUT1

                    myReader = .ExecuteReader()

                    If myReader.Read Then

                        nRBSIRANO = IfDBNull(myReader("RBSIRANO"), 0)
                        nRBNO = IfDBNull(myReader("RBNO"), 0)
                        sRBKOD = IfDBNull(myReader("RBKOD"), "")
                        sRBACIKLAMA = IfDBNull(myReader("RBACIKLAMA"), "")
                    End If

                    myReader.Close() : myReader.Dispose()

                End If

                ' The local branch never opens or closes the remote connection.
                .Dispose()

            End With


        Else
            'Online stok kart seçili ise ...

            If glb_sSTKOZKOD1 <> "" Then sWHERE = sWHERE & " AND STKKART.STKOZKOD1 = @STKOZKOD1"

            Dim myCommand As New SqlClient.SqlCommand


            ' Marks that this method opened the remote connection, so the error path at L0 closes
            ' it.
            bFoundCodeDBOpen = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Return bReturn
            End If

            bFoundCodeDBOpen = True

            With myCommand
                'VARSA ÖZEL BARKOD BOY KONTROLÜ YAP ***********************

                .Connection = dbConn
                ' Same prefix handling as in the local branch, run against the remote BARKODBOY
                ' table.
                .CommandText = "SELECT     BARBOYNO, BARBOYACIKLAMA, BARBOYSKBAS, BARBOYSKBOY, BARBOY1BAS, BARBOY1BOY, BARBOY2BAS" & _
                " FROM BARKODBOY WHERE (BARBOYNO > 1000) AND BARBOYACIKLAMA <> ''"
                myreader2 = .ExecuteReader()

                While myreader2.Read

                    Dim sTmp As String = IfDBNull(myreader2("BARBOYACIKLAMA"), "")

                    If sTmp = Mid(sBarcode, 1, sTmp.Length) Then

                        'Barkod Tipi bulundu
                        BARKODBOY.BARBOYNO = IfDBNull(myreader2("BARBOYNO"), 0)
                        BARKODBOY.BARBOYACIKLAMA = IfDBNull(myreader2("BARBOYACIKLAMA"), "")
                        BARKODBOY.BARBOYSKBAS = IfDBNull(myreader2("BARBOYSKBAS"), 0)
                        BARKODBOY.BARBOYSKBOY = IfDBNull(myreader2("BARBOYSKBOY"), 0)
                        BARKODBOY.BARBOY1BAS = IfDBNull(myreader2("BARBOY1BAS"), 0)
                        BARKODBOY.BARBOY1BOY = IfDBNull(myreader2("BARBOY1BOY"), 0)
                        BARKODBOY.BARBOY2BAS = IfDBNull(myreader2("BARBOY2BAS"), 0)

                        Dim sTmp2 As String = Mid(sBarcode, BARKODBOY.BARBOY1BAS + 1, BARKODBOY.BARBOY1BOY - BARKODBOY.BARBOY2BAS)
                        Dim sTmp3 As String = Mid(sBarcode, BARKODBOY.BARBOY1BAS + 1 + BARKODBOY.BARBOY1BOY - BARKODBOY.BARBOY2BAS, BARKODBOY.BARBOY2BAS)


                        dBarkodTutar = CDbl(sTmp2 & WhatToUseDecimalPointer() & sTmp3)

                        sBarcode = Mid(sBarcode, BARKODBOY.BARBOYSKBAS + 1, BARKODBOY.BARBOYSKBOY)

                    End If

                End While

                myreader2.Close()


                'BARKOD BOYUDUR**************************
                .CommandText = "SELECT     STKKART.STKCINSI,STKKART.STKBIRIM,STKKART.STKBIRIM2,STKBARKOD.STKBARKOD, STKBARKOD.STKBARSTKKOD, STKBARKOD.STKBARBOYUT1, STKBARKOD.STKBARBOYUT2,STKBARKOD.STKBARKATSAYI, RENKBEDEN.RBSIRANO, " & _
                "                      RENKBEDEN.RBNO, RENKBEDEN.RBKOD, RENKBEDEN.RBACIKLAMA, RENKBEDEN_1.RBSIRANO AS RBSIRANO2, RENKBEDEN_1.RBNO AS RBNO2, " & _
                "                       RENKBEDEN_1.RBKOD AS RBKOD2, RENKBEDEN_1.RBACIKLAMA AS RBACIKLAMA2,STKBARKOD.STKBARBRMNO " & _
                "FROM         STKBARKOD LEFT OUTER JOIN " & _
                "                      RENKBEDEN RENKBEDEN_1 ON STKBARKOD.STKBARBOYUT2 = RENKBEDEN_1.RBNO LEFT OUTER JOIN " & _
                "                      RENKBEDEN ON STKBARKOD.STKBARBOYUT1 = RENKBEDEN.RBNO  INNER JOIN STKKART ON STKKART.STKKOD = STKBARKOD.STKBARSTKKOD" & _
                " WHERE     (RENKBEDEN.RBBOYUT = 1 OR " & _
                "                      RENKBEDEN.RBBOYUT IS NULL) AND (RENKBEDEN_1.RBBOYUT = 1 OR " & _
                "                      RENKBEDEN_1.RBBOYUT IS NULL) AND (STKBARKOD.STKBARKOD = @STKBARKOD)" & sWHERE
                .Parameters.AddWithValue("@STKBARKOD", Trim(sBarcode))
                If sWHERE <> "" Then .Parameters.AddWithValue("@STKOZKOD1", glb_sSTKOZKOD1)

                myreader2 = .ExecuteReader()


                If myreader2.Read Then

                    bFoundCodeDB = True

                    cSTKKART = New clsSTKKART(True)
                    ' Apostrophes are replaced with spaces in the text copied from the remote row.
                    cSTKKART.STKKOD = Replace(myreader2("STKBARSTKKOD"), "'", " ")

                    ' Colour and size values come straight from the joined row here. Each one
                    ' keeps its default when its column is NULL.
                    If Not IsDBNull(myreader2("RBSIRANO")) Then nRBSIRANO = myreader2("RBSIRANO")
                    If Not IsDBNull(myreader2("RBSIRANO2")) Then nRBSIRANO2 = myreader2("RBSIRANO2")
                    If Not IsDBNull(myreader2("RBNO")) Then nRBNO = myreader2("RBNO")
                    If Not IsDBNull(myreader2("RBNO2")) Then nRBNO2 = myreader2("RBNO2")

                    If Not IsDBNull(myreader2("RBKOD")) Then sRBKOD = Replace(myreader2("RBKOD"), "'", " ")
                    If Not IsDBNull(myreader2("RBKOD2")) Then sRBKOD2 = Replace(myreader2("RBKOD2"), "'", " ")

                    If Not IsDBNull(myreader2("RBACIKLAMA")) Then sRBACIKLAMA = Replace(myreader2("RBACIKLAMA"), "'", " ")
                    If Not IsDBNull(myreader2("RBACIKLAMA2")) Then sRBACIKLAMA2 = Replace(myreader2("RBACIKLAMA2"), "'", " ")

                    Me.txtSTKKOD.Text = cSTKKART.STKKOD
                    Me.txtSTKCINSI.Text = Replace(myreader2("STKCINSI"), "'", " ")
                    Me.txtSTKBIRIM.Text = Replace(myreader2("STKBIRIM"), "'", " ")
                    Me.txtSTKBIRIM2.Text = Replace(myreader2("STKBIRIM2"), "'", " ")

                    Me.txtSTKACIK1.Text = cSTKKART.STKACIK1
                    Me.txtSTKACIK2.Text = cSTKKART.STKACIK2

                End If

                myreader2.Close()

                If nBOYUT2 <> 0 Then

                    ''Renk bedenin 2. boyutu dır. cboRENK e de bedenin sadece ilk boyutu atılmalı.
                    .Connection = dbConn
                    .CommandText = "SELECT tbRENKBEDEN.RBSIRANO AS RBSIRANO2, tbRENKBEDEN.RBNO AS RBNO2, tbRENKBEDEN.RBKOD AS RBKOD2, tbRENKBEDEN.RBACIKLAMA AS RBACIKLAMA2 " & _
                      " FROM tbRENKBEDEN WHERE RBNO = " & nBOYUT2 & ""
                    myreader2 = .ExecuteReader()

                    If myreader2.Read Then

                        nRBSIRANO2 = IfDBNull(myreader2("RBSIRANO2"), 0)
                        nRBNO2 = IfDBNull(myreader2("RBNO2"), 0)
                        sRBKOD2 = IfDBNull(myreader2("RBKOD2"), "")
                        sRBACIKLAMA2 = IfDBNull(myreader2("RBACIKLAMA2"), "")

                    End If
                    myreader2.Close()

                End If


                '1. boyut değerinden renk bilgisi oluştur. Renk bilgisi ilk boyut. beden bilgisi 2. boyut
                If nBOYUT1 <> 0 Then

                    'Renk bilgisi ilk boyut. beden bilgisi 2. boyut
                    .Connection = dbConn
                    .CommandText = "SELECT tbRENKBEDEN.RBSIRANO, tbRENKBEDEN.RBNO, tbRENKBEDEN.RBKOD, tbRENKBEDEN.RBACIKLAMA" & _
                      "  FROM tbRENKBEDEN WHERE RBNO = " & nBOYUT1

                    myreader2 = .ExecuteReader()

                    If myreader2.Read Then

                        nRBSIRANO = IfDBNull(myreader2("RBSIRANO"), 0)
                        nRBNO = IfDBNull(myreader2("RBNO"), 0)
                        sRBKOD = IfDBNull(myreader2("RBKOD"), "")
                        sRBACIKLAMA = IfDBNull(myreader2("RBACIKLAMA"), "")
                    End If

                    myreader2.Close()

                End If

            End With

            If Not bFoundCodeDBOpen Then StopDBConn()

            ' Select_Online loads the rest of the card, including its descriptions and VAT group,
            ' which the joined query did not return.
            cSTKKART.Select_Online()

        End If


        '*** TÜM BARKODLARDA AŞAĞIDAKİ İŞLEMLER YAPILACAK (SON)***


        If bFoundCodeDB Then

            ' Shared tail for both modes: descriptions, colour and size, price, VAT and barcode
            ' are set from cSTKKART and the values gathered above.
            Me.txtSTKACIK1.Text = cSTKKART.STKACIK1
            Me.txtSTKACIK2.Text = cSTKKART.STKACIK2

            ' An RBSIRANO above 0 marks a colour as found. The combo is first filled with all of
            ' the card's colours, then its text is set to the found one in the same 'RBNO-RBKOD
            ' RBACIKLAMA' form, for example '12-RED Red'.
            If nRBSIRANO > 0 Then

                Call LoadComboRenk()
                Me.cboRENK.Text = (nRBNO & "-" & sRBKOD & " " & sRBACIKLAMA)

            End If

            If nRBSIRANO2 > 0 Then
                Call LoadComboBeden()
                Me.cboBEDEN.Text = (nRBNO2 & "-" & sRBKOD2 & " " & sRBACIKLAMA2)
            End If


            'Fiyat
            Dim mSTKFIYAT As New clsSTKFIYAT(True)
            ' GetStokFiyat is called with the fixed arguments 2, "" and 2. The STKFIYTUTAR it
            ' returns is added to cboFIYAT and shown there.
            mSTKFIYAT = GetStokFiyat(cSTKKART.STKKOD, 2, "", 2)

            Me.cboFIYAT.Items.Add(mSTKFIYAT.STKFIYTUTAR)
            Me.cboFIYAT.Text = mSTKFIYAT.STKFIYTUTAR

            'KDV
            Me.txtKDVORAN.Text = GetStokKDVOran(cSTKKART.STKGENKDVNO)

            ' cboBarkod, whose text becomes the label's barcode, gets the entry exactly as it
            ' stands in txtBarkod, while txtBarkod is overwritten with the cut value. For example,
            ' when Bul retried a 13-character scan without its last character, cboBarkod still
            ' shows all 13.
            Me.cboBarkod.Items.Clear()
            Me.cboBarkod.Items.Add(Me.txtBarkod.Text)
            Me.cboBarkod.Text = Me.txtBarkod.Text

            Me.txtBarkod.Text = sBarcode

        End If


        ' Success depends only on bFoundCodeDB, which is set only when a barcode row was read.
        If Not bFoundCodeDB Then Return bReturn

        Return True

' Error path: closes whichever reader was opened, closes the remote connection if the flag says
' this method opened it, then reports the error.
L0:

        If Not myReader Is Nothing Then myReader.Close()
        If Not myreader2 Is Nothing Then myreader2.Close()
        If bFoundCodeDBOpen Then StopDBConn()

        MsgBox("(FindBarcode) Hata:" & Err.Number & "-" & Err.Description)

        Return bReturn

    End Function

    ''' <summary>
    ''' Finds a stock card by exact STKKOD, also matching STKOZKOD1 when that global is set, and
    ''' returns True only when the card exists. On success it fills the stock fields and lists every
    ''' barcode of the card in cboBarkod with the first one selected. It also sets the price and VAT
    ''' and clears txtBarkod. Unlike FindBarcode, it leaves the colour and size combos untouched.
    ''' </summary>
    Private Function FindCode(ByVal sCode As String) As Boolean

        On Error GoTo L0

        Dim bReturn As Boolean
        Dim bFoundCodeDB, bFoundCodeDBOpen As Boolean
        bFoundCodeDB = False
        Dim sWHERE As String


        Dim bLoadCombo As Boolean = True
        Dim myReader As SqlCeDataReader
        Dim myreader2 As SqlClient.SqlDataReader

        Dim mKDVDahilTutar As Double = 1

        Dim sBarkodMiktar As String = ""
        Dim sBarkodMiktar2 As String = ""


        ' The filter uses the bare column name, so the same text fits both the local tbSTKKART
        ' query and the remote STKKART query.
        If glb_sSTKOZKOD1 <> "" Then sWHERE = sWHERE & " AND STKOZKOD1 = @STKOZKOD1"

        If bOnlineStokKart = 0 Then

            Dim myCommand As New SqlCeCommand


            If Not dbConnCE.State = ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.Information)
                Return bReturn
            End If

            With myCommand
                .Connection = dbConnCE
                .CommandText = "SELECT  STKKOD FROM tbSTKKART  WHERE STKKOD = @STKKOD" & sWHERE
                .Parameters.AddWithValue("@STKKOD", sCode)
                If sWHERE <> "" Then .Parameters.AddWithValue("@STKOZKOD1", glb_sSTKOZKOD1)

                myReader = .ExecuteReader()

                ' When the code is found, the card is loaded in full with Select_Local. Otherwise
                ' the reader and command are released and False is returned.
                If myReader.Read Then
                    bFoundCodeDB = True
                    cSTKKART = New clsSTKKART(True)
                    cSTKKART.STKKOD = myReader("STKKOD")
                    cSTKKART.Select_Local()

                    Me.txtSTKKOD.Text = cSTKKART.STKKOD
                    Me.txtSTKCINSI.Text = cSTKKART.STKCINSI
                    Me.txtSTKBIRIM.Text = cSTKKART.STKBIRIM
                    Me.txtSTKBIRIM2.Text = cSTKKART.STKBIRIM2
                    Me.txtSTKACIK1.Text = cSTKKART.STKACIK1
                    Me.txtSTKACIK2.Text = cSTKKART.STKACIK2
                Else
                    myReader.Close()
                    myReader.Dispose()
                    myCommand.Dispose()
                    Return bReturn
                End If

                myReader.Close()
                myReader.Dispose()

                Me.cboBarkod.Items.Clear()

                ' The command still holds @STKKOD from the first query (and @STKOZKOD1, which the
                ' barcode table has no column for; the card passed that filter above).
                .CommandText = "SELECT  STKBARKOD FROM tbSTKBARKOD  WHERE STKBARSTKKOD = @STKKOD"

                ' bLoadCombo makes the first row returned the selected barcode. The query has no
                ' ORDER BY, so which barcode that is depends on the database.
                myReader = .ExecuteReader()
                While myReader.Read
                    Me.cboBarkod.Items.Add(IfDBNull(myReader("STKBARKOD"), ""))
                    If bLoadCombo Then
                        Me.cboBarkod.Text = IfDBNull(myReader("STKBARKOD"), "")
                        bLoadCombo = False
                    End If
                End While
                myReader.Close()
                myReader.Dispose()
                .Dispose()

            End With
        Else

            Dim myCommand As New SqlClient.SqlCommand

            ' In the online branch, bFoundCodeDBOpen is never set, so each StopDBConn guarded by
            ' it below runs.
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Return bReturn
            End If

            With myCommand
                .Connection = dbConn
                .CommandText = "SELECT STKKOD FROM STKKART  WHERE STKKOD = @STKKOD" & sWHERE
                .Parameters.AddWithValue("@STKKOD", sCode)
                If sWHERE <> "" Then .Parameters.AddWithValue("@STKOZKOD1", glb_sSTKOZKOD1)

                myreader2 = .ExecuteReader()
            End With

            If myreader2.Read Then
                bFoundCodeDB = True
                cSTKKART = New clsSTKKART(True)
                ' The reader is closed before Select_Online loads the full card on the same
                ' connection.
                cSTKKART.STKKOD = myreader2("STKKOD")
                myreader2.Close()

                cSTKKART.Select_Online()

                Me.txtSTKKOD.Text = cSTKKART.STKKOD
                Me.txtSTKCINSI.Text = cSTKKART.STKCINSI
                Me.txtSTKBIRIM.Text = cSTKKART.STKBIRIM
                Me.txtSTKBIRIM2.Text = cSTKKART.STKBIRIM2
                Me.txtSTKACIK1.Text = cSTKKART.STKACIK1
                Me.txtSTKACIK2.Text = cSTKKART.STKACIK2

            Else
                myreader2.Close()
                If Not bFoundCodeDBOpen Then StopDBConn()
                Return bReturn
            End If

            Me.cboBarkod.Items.Clear()

            ' The remote connection is opened again for the barcode list. If that fails, the
            ' method returns False even though the card fields are already filled.
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Return bReturn
            End If

            myCommand = New SqlClient.SqlCommand
            myCommand.Connection = dbConn
            myCommand.CommandText = "SELECT  STKBARKOD FROM STKBARKOD  WHERE STKBARSTKKOD = @STKKOD"
            ' The barcode list is keyed by sCode as passed in, not by the STKKOD read back from
            ' the first query.
            myCommand.Parameters.AddWithValue("@STKKOD", sCode)
            If sWHERE <> "" Then myCommand.Parameters.AddWithValue("@STKOZKOD1", glb_sSTKOZKOD1)

            myreader2 = myCommand.ExecuteReader()
            While myreader2.Read
                Me.cboBarkod.Items.Add(IfDBNull(myreader2("STKBARKOD"), ""))
                If bLoadCombo Then
                    Me.cboBarkod.Text = IfDBNull(myreader2("STKBARKOD"), "")
                    bLoadCombo = False
                End If
            End While
            myreader2.Close()

            myCommand.Dispose()

            If Not bFoundCodeDBOpen Then StopDBConn()

        End If

        '*** TÜM BARKODLARDA AŞAĞIDAKİ İŞLEMLER YAPILACAK (SON)***

        If bFoundCodeDB Then

            'Fiyat
            Dim mSTKFIYAT As New clsSTKFIYAT(True)
            ' Same price and VAT steps as in FindBarcode, again with the fixed GetStokFiyat
            ' arguments.
            mSTKFIYAT = GetStokFiyat(cSTKKART.STKKOD, 2, "", 2)

            Me.cboFIYAT.Items.Add(mSTKFIYAT.STKFIYTUTAR)
            Me.cboFIYAT.Text = mSTKFIYAT.STKFIYTUTAR

            'KDV
            Me.txtKDVORAN.Text = GetStokKDVOran(cSTKKART.STKGENKDVNO)
            ' txtBarkod is cleared on success; the barcode to print is now in cboBarkod.
            Me.txtBarkod.Text = ""

        End If

        If Not bFoundCodeDB Then Return bReturn

        Return True

L0:

        If Not myReader Is Nothing Then myReader.Close()
        If Not myreader2 Is Nothing Then myreader2.Close()
        If bFoundCodeDBOpen Then StopDBConn()

        MsgBox("(FindCode) Hata:" & Err.Number & "-" & Err.Description)

        Return bReturn

    End Function

    ''' <summary>
    ''' Fills cboRENK with the colours defined for the current cSTKKART. It reads the card's
    ''' STKBOYUT rows joined to RENKBEDEN on the first dimension column, keeps RBBOYUT = 1, and
    ''' sorts by RBKOD. Each item reads 'RBNO-RBKOD RBACIKLAMA', the text that PrintFromIP and
    ''' Kaydet later split on '-'. The list is cleared first, so a failed load leaves it empty.
    ''' Returns True on success and False after showing an error.
    ''' </summary>
    Private Function LoadComboRenk() As Boolean

        On Error GoTo L0

        Dim bReturn As Boolean
        Dim bFoundCodeDBOpen As Boolean

        Dim sERR As String = ""
        Dim myreader As SqlCeDataReader
        Dim myreader2 As SqlClient.SqlDataReader

        Dim rb As New clsRENKBEDEN(True)
        Dim stkboy As New clsSTKBOYUT(True)

        Me.cboRENK.Items.Clear()

        If bOnlineStokKart = 0 Then

            Dim myCommand As New SqlCeCommand

            ' Local mode needs dbConnCE already open; otherwise the list stays empty and False is
            ' returned.
            If Not dbConnCE.State = ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                Return bReturn
            End If

            With myCommand

                .Connection = dbConnCE
                .CommandText = "SELECT     tbRENKBEDEN.RBNO, tbRENKBEDEN.RBKOD, tbRENKBEDEN.RBACIKLAMA" & _
                           " FROM         tbSTKBOYUT INNER JOIN " & _
                           "                      tbRENKBEDEN ON tbSTKBOYUT.STKBOYBOYUT1 = tbRENKBEDEN.RBNO" & _
                           " WHERE     (tbSTKBOYUT.STKBOYSTOKKOD = @STKKOD)" & _
                           " AND (tbRENKBEDEN.RBBOYUT = 1)" & _
                           " ORDER BY tbRENKBEDEN.RBKOD"
                .Parameters.AddWithValue("@STKKOD", Trim(cSTKKART.STKKOD))

                myreader = .ExecuteReader()

                While myreader.Read
                    'satırları oluştur
                    Me.cboRENK.Items.Add(CStr(myreader("RBNO")) & "-" & CStr(myreader("RBKOD")) & " " & CStr(myreader("RBACIKLAMA")))
                End While

                myreader.Close()
                myreader.Dispose()
                .Dispose()

            End With
        Else

            Dim myCommand As New SqlClient.SqlCommand

            bFoundCodeDBOpen = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Return bReturn
            End If
            bFoundCodeDBOpen = True

            With myCommand

                .Connection = dbConn
                .CommandText = "SELECT     RENKBEDEN.RBNO, RENKBEDEN.RBKOD, RENKBEDEN.RBACIKLAMA" & _
                           " FROM         STKBOYUT INNER JOIN " & _
                           "                      RENKBEDEN ON STKBOYUT.STKBOYBOYUT1 = RENKBEDEN.RBNO" & _
                           " WHERE     (STKBOYUT.STKBOYSTOKKOD = @STKKOD)" & _
                           " AND (RENKBEDEN.RBBOYUT = 1)" & _
                           " ORDER BY RENKBEDEN.RBKOD"
                .Parameters.AddWithValue("@STKKOD", Trim(cSTKKART.STKKOD))

                myreader2 = .ExecuteReader()

                While myreader2.Read
                    'satırları oluştur
                    Me.cboRENK.Items.Add(CStr(myreader2("RBNO")) & "-" & CStr(myreader2("RBKOD")) & " " & CStr(myreader2("RBACIKLAMA")))
                End While

                myreader2.Close()

                If Not bFoundCodeDBOpen Then StopDBConn()

            End With

        End If

        Return True

L0:

        If Not myreader Is Nothing Then myreader.Close()
        If Not myreader2 Is Nothing Then myreader2.Close()
        If bFoundCodeDBOpen Then StopDBConn()

        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

        Return bReturn

    End Function

    ''' <summary>
    ''' Same as LoadComboRenk but for sizes. It joins on the second dimension column STKBOYBOYUT2,
    ''' keeps RBBOYUT = 2, and fills cboBEDEN with items in the same 'RBNO-RBKOD RBACIKLAMA' form.
    ''' </summary>
    Private Function LoadComboBeden() As Boolean

        On Error GoTo L0

        Dim bReturn As Boolean
        Dim bFoundCodeDBOpen As Boolean

        Dim sERR As String = ""
        Dim myreader As SqlCeDataReader

        Dim myreader2 As SqlClient.SqlDataReader

        Dim rb As New clsRENKBEDEN(True)
        Dim stkboy As New clsSTKBOYUT(True)

        Me.cboBEDEN.Items.Clear()

        If bOnlineStokKart = 0 Then

            Dim myCommand As New SqlCeCommand

            ' Local mode needs dbConnCE already open; otherwise the list stays empty and False is
            ' returned.
            If Not dbConnCE.State = ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                Return bReturn
            End If

            With myCommand

                .Connection = dbConnCE
                .CommandText = "SELECT     tbRENKBEDEN.RBNO, tbRENKBEDEN.RBKOD, tbRENKBEDEN.RBACIKLAMA" & _
                           " FROM         tbSTKBOYUT INNER JOIN " & _
                           "                      tbRENKBEDEN ON tbSTKBOYUT.STKBOYBOYUT2 = tbRENKBEDEN.RBNO" & _
                           " WHERE     (tbSTKBOYUT.STKBOYSTOKKOD = @STKKOD)" & _
                           " AND (tbRENKBEDEN.RBBOYUT = 2)" & _
                           " ORDER BY tbRENKBEDEN.RBKOD"
                .Parameters.AddWithValue("@STKKOD", Trim(cSTKKART.STKKOD))

                myreader = .ExecuteReader()

                While myreader.Read
                    'satırları oluştur
                    Me.cboBEDEN.Items.Add(CStr(myreader("RBNO")) & "-" & CStr(myreader("RBKOD")) & " " & CStr(myreader("RBACIKLAMA")))
                End While

                myreader.Close()
                myreader.Dispose()
                .Dispose()

            End With

        Else

            Dim myCommand As New SqlClient.SqlCommand

            bFoundCodeDBOpen = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Return bReturn
            End If

            bFoundCodeDBOpen = True

            With myCommand

                .Connection = dbConn
                .CommandText = "SELECT     RENKBEDEN.RBNO, RENKBEDEN.RBKOD, RENKBEDEN.RBACIKLAMA" & _
                           " FROM         STKBOYUT INNER JOIN " & _
                           "                      RENKBEDEN ON STKBOYUT.STKBOYBOYUT2 = RENKBEDEN.RBNO" & _
                           " WHERE     (STKBOYUT.STKBOYSTOKKOD = @STKKOD)" & _
                           " AND (RENKBEDEN.RBBOYUT = 2)" & _
                           " ORDER BY RENKBEDEN.RBKOD"
                .Parameters.AddWithValue("@STKKOD", Trim(cSTKKART.STKKOD))

                myreader2 = .ExecuteReader()

                While myreader2.Read
                    'satırları oluştur
                    Me.cboBEDEN.Items.Add(CStr(myreader2("RBNO")) & "-" & CStr(myreader2("RBKOD")) & " " & CStr(myreader2("RBACIKLAMA")))
                End While

                myreader2.Close()

                If Not bFoundCodeDBOpen Then StopDBConn()

            End With

        End If

        Return True

L0:

        If Not myreader Is Nothing Then myreader.Close()
        If Not myreader2 Is Nothing Then myreader2.Close()
        If bFoundCodeDBOpen Then StopDBConn()

        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

        Return bReturn

    End Function

    ''' <summary>
    ''' Empties every stock field and list, including the texts of cboFIYAT and cboBarkod. txtBarkod
    ''' and NumericUpDown1 are left alone, so the scanned text survives for Bul to read right after
    ''' this call.
    ''' </summary>
    Private Sub ResetForm()

        Me.txtSTKKOD.Text = ""
        Me.txtSTKCINSI.Text = ""
        Me.txtSTKACIK1.Text = ""
        Me.txtSTKACIK2.Text = ""

        Me.cboFIYAT.Text = ""
        Me.cboFIYAT.Items.Clear()

        Me.txtKDVORAN.Text = ""
        Me.cboBarkod.Text = ""
        Me.cboBarkod.Items.Clear()

        Me.txtSTKBIRIM.Text = ""
        Me.txtSTKBIRIM2.Text = ""

        Me.cboRENK.Text = ""
        Me.cboRENK.Items.Clear()
        Me.cboBEDEN.Text = ""
        Me.cboBEDEN.Items.Clear()


    End Sub

    ''' <summary>
    ''' Clears the stock fields after a label has been printed or saved. Unlike ResetForm, it does
    ''' not set cboFIYAT.Text or cboBarkod.Text itself; it only empties their lists.
    ''' </summary>
    Private Sub ClearItems()

        'Stok bilgilerini silelim (sonraki Bulmak okutma için..)
        Me.txtSTKKOD.Text = ""
        Me.txtSTKCINSI.Text = ""

        Me.cboFIYAT.Items.Clear()
        Me.cboBarkod.Items.Clear()

        Me.txtKDVORAN.Text = ""
        Me.txtSTKACIK1.Text = ""
        Me.txtSTKACIK2.Text = ""
        Me.txtSTKBIRIM.Text = ""
        Me.txtSTKBIRIM2.Text = ""

        Me.cboRENK.Text = ""
        Me.cboRENK.Items.Clear()
        Me.cboBEDEN.Text = ""
        Me.cboBEDEN.Items.Clear()

    End Sub

    ''' <summary>
    ''' Stores a label record in the local tbEtiketPrint from the current form values, then clears
    ''' the stock fields. Unlike PrintFromIP, it reads everything from the controls, writes each
    ''' unit code into both the code and the name field, and keeps the record. The price comes from
    ''' the m_mFiyat field rather than from cboFIYAT.
    ''' </summary>
    Private Sub Kaydet()

        On Error GoTo L0

        Dim sBarcode As String = Me.cboBarkod.Text

        'Etiket print kayıtlarını oluştur.

        Dim sFiyat As String

        Dim sErr As String = ""


        sFiyat = Format(m_mFiyat, PARA_FORMAT)

        Dim EtiketPrint As New clsEtiketPrint(False)

        With EtiketPrint
            .dteCreateDate = DateTime.Now
            .dteEditDate = DateTime.Now

            .sKod = Me.txtSTKKOD.Text
            .sIsim = Me.txtSTKCINSI.Text
            .mFiyat = m_mFiyat
            .sFiyat = sFiyat
            .sAciklama1 = Me.txtSTKACIK1.Text
            .sAciklama2 = Me.txtSTKACIK2.Text
            .nPrintCount = NumericUpDown1.Value
            .sBirimKod = Me.txtSTKBIRIM.Text
            .sBirimIsim = Me.txtSTKBIRIM.Text
            .sBirimKod2 = Me.txtSTKBIRIM2.Text
            .sBirimIsim2 = Me.txtSTKBIRIM2.Text ' birim2 i almak için..hat notu
            .dtTarih = Today()

            ' Same '-' split as in PrintFromIP: '12-RED Red' stores code '12' and description 'RED
            ' Red'.
            If Me.cboRENK.Text <> "" Then
                .sRenkKod = Split(Me.cboRENK.Text, "-")(0)
                .sRenkAciklama = Split(Me.cboRENK.Text, "-")(1)
            End If

            If Me.cboBEDEN.Text <> "" Then
                .sBedenKod = Split(Me.cboBEDEN.Text, "-")(0)
                .sBedenAciklama = Split(Me.cboBEDEN.Text, "-")(1)
            End If

            If IsNumeric(Me.txtKDVORAN.Text) Then .mKdvOran = CDbl(Me.txtKDVORAN.Text)

            .sBarkod = sBarcode
            .mMiktar = 1

            If .nEtiketPrintID = 0 Then
                .Insert_Local()
            Else
                .Update_Local()
            End If

        End With

        ' Reached only when the record was written. The error path skips this, so the form keeps
        ' its values for another try.
        ClearItems()

        Exit Sub

L0:

        MsgBox("HATA(Kaydet): " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' The entry box is white while it has focus and gray otherwise.
    ''' </summary>
    Private Sub txtBarkod_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarkod.GotFocus
        Me.txtBarkod.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Enter (character code 13) runs the same lookup as btnBul; any other key is typed normally.
    ''' </summary>
    Private Sub txtBarkod_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBarkod.KeyPress

        If Asc(e.KeyChar) = 13 Then
            Bul()
        End If

    End Sub

    Private Sub txtBarkod_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarkod.LostFocus
        Me.txtBarkod.BackColor = Color.Gray
    End Sub

    ''' <summary>
    ''' Activated and Load both move focus to the entry box, so input goes there without the user
    ''' selecting it first.
    ''' </summary>
    Private Sub frmEtiketPrint_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.txtBarkod.Focus()
    End Sub

    Private Sub frmEtiketPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtBarkod.Focus()
    End Sub

    ''' <summary>
    ''' The first tick switches the timer off, so it fires at most once each time it is enabled.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Saves a record from the current form values, then returns focus to the entry box.
    ''' </summary>
    Private Sub btnKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKaydet.Click
        Kaydet()
        Me.txtBarkod.Focus()
    End Sub

    Private Sub btnKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKapat.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Toggles InputPanel1 on or off. On Error Resume Next ignores any error from the toggle.
    ''' </summary>
    Private Sub btnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye.Click
        On Error Resume Next
        InputPanel1.Enabled = Not InputPanel1.Enabled
    End Sub

    ''' <summary>
    ''' Lets the user pick a card in frmStokKartSelect, then runs FindCode on its code so that
    ''' price, VAT and barcodes are loaded. The same checks and print-or-save choice as in Bul
    ''' follow. If the dialog is cancelled or the chosen code is blank, nothing but refocusing
    ''' happens.
    ''' </summary>
    Private Sub btnStokSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStokSec.Click

        On Error GoTo L0

        'Yeni stok kart ı seçtikten sonra bulacaz. bulmaz ise izin yok.

        Dim f As New frmStokKartSelect
        Dim bSecildi As Boolean = False
        With f
            .FormSelect()

            If .Result = MsgBoxResult.Ok Then
                bSecildi = True
                ' The dialog's card replaces cSTKKART, and FindCode then replaces it again with a
                ' freshly loaded object.
                cSTKKART = .cSTKKART
                Me.txtSTKKOD.Text = cSTKKART.STKKOD
                Me.txtSTKCINSI.Text = cSTKKART.STKCINSI
            End If
            .Dispose()

        End With

        If bSecildi AndAlso Trim(cSTKKART.STKKOD) <> "" Then
            'stok kodu bulundu ise yazdır.

            If FindCode(cSTKKART.STKKOD) Then

                ' These checks mirror Bul. Here the card was already found, so the barcode check
                ' is what catches a card that has no barcodes.
                If Me.txtSTKKOD.Text = "" Then
                    MsgBox("Lütfen stok seçiniz!", MsgBoxStyle.Information)

                    Me.txtBarkod.Text = ""
                    Me.txtBarkod.Focus()
                    Exit Sub
                End If

                If Me.cboBarkod.Text = "" Then
                    MsgBox("Lütfen barkod seçiniz!", MsgBoxStyle.Information)

                    Me.txtBarkod.Text = ""
                    Me.txtBarkod.Focus()
                    Exit Sub
                End If

                If Not IsNumeric(NumericUpDown1.Value) Then
                    MsgBox("Miktar sayısal olmak zorunda!", MsgBoxStyle.Information)
                    Exit Sub
                End If

                ' The price is read from cboFIYAT as FindCode left it, or as the user edited it,
                ' with 0 for non-numeric text.
                If IsNumeric(cboFIYAT.Text) Then
                    m_mFiyat = CDbl(cboFIYAT.Text)
                Else
                    m_mFiyat = 0
                End If

                ' Same precedence as in Bul: direct printing first, otherwise saving only when
                ' that setting is on.
                If glb_bEtiketiIPdenDogrudanYazdir = 1 Then

                    PrintFromIP(Me.txtSTKKOD.Text, Me.txtSTKCINSI.Text, Me.cboBarkod.Text, Me.txtSTKACIK1.Text,
                 Me.txtSTKACIK2.Text, Me.txtSTKBIRIM.Text, "", NumericUpDown1.Value, m_mFiyat, Me.cboRENK.Text,
                  Me.cboBEDEN.Text, Me.txtSTKBIRIM2.Text, "")

                    ClearItems()

                Else

                    If glb_bBarkoduDogrudanKaydet = 1 Then
                        Kaydet()
                    End If

                End If

            End If

        End If


        ' The entry is cleared and focused after every path that does not exit early.
        Me.txtBarkod.Text = ""
        Me.txtBarkod.Focus()

        Exit Sub

L0:
        MsgBox("(btnStokSelect_Click) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    ''' <summary>
    ''' Opens frmInputPanel2 for manual entry. A non-empty value is put into txtBarkod and looked up
    ''' through btnBul_Click before the dialog is disposed.
    ''' </summary>
    Private Sub btnInputPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputPanel.Click

        Dim f As New frmInputPanel2
        With f
            .FormInput()
            Me.txtBarkod.Text = .Value

            If Me.txtBarkod.Text <> "" Then
                btnBul_Click(sender, e)
            End If

            .Dispose()
        End With

    End Sub
End Class
