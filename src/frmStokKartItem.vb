''' <summary>
''' Provides a modal dialog for entering a new stock card and, optionally, one barcode for it,
''' saving both to the local SQL Server CE database. FormNew sizes the form to the screen's working
''' area, fills the unit, VAT section and price type combo boxes from either the local or the remote
''' database depending on bOnlineStokKart, and then blocks in ShowDialog. Saving runs through
''' Kaydet, which validates the inputs, checks for duplicates through StokKodVarMi and BarkodVarMi,
''' copies the fields into the shared cSTKKART and cSTKBARKOD objects and inserts them locally.
''' Result becomes Ok only after a successful save, so callers read it, and the two record objects,
''' once FormNew returns.
''' </summary>
Public Class frmStokKartItem

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Stays Cancel when the form is closed by btnVazgec or the window itself; only btnKaydet_Click
    ''' sets it to Ok, and only after Kaydet returns True.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' Kaydet fills this before Insert_Local, and an empty STKKOD is what tells Kaydet that the
    ''' duplicate code check is still needed, so once a save has copied a code in, later saves on
    ''' the same form skip that check.
    ''' </summary>
    Public cSTKKART As New clsSTKKART(True)
    ''' <summary>
    ''' Written only when a barcode is typed; an empty STKBARKOD likewise gates the duplicate
    ''' barcode check.
    ''' </summary>
    Public cSTKBARKOD As New clsSTKBARKOD(True)

    ''' <summary>
    ''' The combos must be filled before ShowDialog, because ShowDialog does not return until the
    ''' form closes.
    ''' </summary>
    Public Sub FormNew()
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        LoadComboBirim()
        LoadComboKdvKisimNo()
        LoadComboStokFiyatTipi()
        Me.ShowDialog()
    End Sub


    Private Sub btnKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKaydet.Click
        ' Errors not handled inside Kaydet land in the handler below, which reports them and
        ' leaves the form open with Result unchanged.
        On Error GoTo HataBtnKaydet
        ' Kaydet returns its default False on every failed check or handled error, so the form
        ' closes only after the card insert and, when a barcode was typed, the barcode insert have
        ' both run.
        If Kaydet() Then
            Result = MsgBoxResult.Ok
            Me.Close()
        End If
        Exit Sub
HataBtnKaydet:
        MsgBox("(btnKaydet_Click) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub btnVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Me.Close()
    End Sub

    Private Sub btnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye.Click
        ' Each click flips the input panel between enabled and disabled.
        InputPanel1.Enabled = Not InputPanel1.Enabled
    End Sub
    ''' <summary>
    ''' Checks run in a fixed order, and the first failure shows a message and exits with the
    ''' default False, so nothing is written until every check has passed. The card is inserted
    ''' before the barcode so the barcode row can take the card's STKKOD.
    ''' </summary>
    Private Function Kaydet() As Boolean
        ' The handler reports the error and falls off the end, so a failure returns False; nothing
        ' here undoes an insert that already ran.
        On Error GoTo HataLoad
        Dim s_STKGENKDVNO As String = "", s_STKBARFIYTIP As String = ""
        Dim s() As String

        If txtSTKKOD.Text = "" Then
            MsgBox("Lütfen Stok kod giriniz!", MsgBoxStyle.Information)
            Exit Function
        End If

        If txtSTKCINSI.Text = "" Then
            MsgBox("Lütfen Stok cinsi 1'i giriniz!", MsgBoxStyle.Information)
            Exit Function
        End If

        'Aynı kayıt var mı?
        '----------------------------
        'STKKART
        If cSTKKART.STKKOD = "" Then
            ' Both duplicate checks pass True, so they always query the local database, whatever
            ' bOnlineStokKart holds.
            If StokKodVarMi(True, txtSTKKOD.Text) = True Then
                MsgBox("Aynı stok kodundan başka bir kayıt daha var!", MsgBoxStyle.Information)
                Exit Function
            End If
        End If

        'STKBARKOD
        If cSTKBARKOD.STKBARKOD = "" Then
            ' Same rule as for the card: the local tbSTKBARKOD table is searched only while
            ' cSTKBARKOD has no barcode yet.
            If BarkodVarMi(True, txtSTKBARKOD.Text) = True Then
                MsgBox("Aynı barkoddan başka bir kayıt daha var!", MsgBoxStyle.Information)
                Exit Function
            End If
        End If


        'LOCAL'e kaydet
        If Not IsNumeric(txtSTKGENISK1.Text) Then
            MsgBox("İskonto 1 % sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtSTKGENISK2.Text) Then
            MsgBox("İskonto 2 % sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If Not IsNumeric(txtSTKGENISK3.Text) Then
            MsgBox("İskonto 3 % sayısal olmak zorunda!", MsgBoxStyle.Information)
            Exit Function
        End If

        If cboSTKGENKDVNO.Text = "" Then
            MsgBox("Lütfen kdv kısım no seçiniz!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' A coefficient is required only when a barcode is entered, and this check only tests that
        ' the box is not empty.
        If txtSTKBARKOD.Text <> "" Then
            If txtSTKBARKATSAYI.Text = "" Then
                MsgBox("Barkod katsayısı sayısal olmak zorunda!", MsgBoxStyle.Information)
                Exit Function
            End If
        End If

        With cSTKKART
            .STKKOD = txtSTKKOD.Text
            .STKCINSI = txtSTKCINSI.Text
            .STKCINSI2 = txtSTKCINSI2.Text
            .STKCINSI3 = txtSTKCINSI3.Text
            .STKACIK1 = txtSTKACIK1.Text
            .STKACIK2 = txtSTKACIK2.Text
            .STKACIK3 = txtSTKACIK3.Text
            .STKACIK4 = txtSTKACIK4.Text
            .STKACIK5 = txtSTKACIK5.Text

            .STKOZKOD1 = txtSTKOZKOD1.Text
            .STKOZKOD2 = txtSTKOZKOD2.Text
            .STKOZKOD3 = txtSTKOZKOD3.Text
            .STKOZKOD4 = txtSTKOZKOD4.Text
            .STKBIRIM = cboSTKBIRIM.Text
            .STKBIRIM2 = cboSTKBIRIM2.Text

            ' LoadComboKdvKisimNo builds items as "number-number description", so splitting on "-"
            ' and taking the first part yields the number: "8-8 Food" gives "8", stored as 8. If
            ' that part is not numeric, STKGENKDVNO keeps its previous value.
            If Trim(cboSTKGENKDVNO.Text) <> "" Then
                s = Split(Trim(cboSTKGENKDVNO.Text), "-")
                s_STKGENKDVNO = s(0)
                If IsNumeric(Trim(s_STKGENKDVNO)) Then
                    .STKGENKDVNO = CInt(s_STKGENKDVNO)
                End If
            End If

            ' The discount texts already passed IsNumeric above and are assigned as typed.
            .STKGENISK1 = txtSTKGENISK1.Text
            .STKGENISK2 = txtSTKGENISK2.Text
            .STKGENISK3 = txtSTKGENISK3.Text

            ' Every new card gets today's date and the same fixed flag values; STKSEVNO comes from
            ' the global glb_nSEVNO, and bTransfer is 2 on both records.
            .dteEditDate = Today
            .STKCALFLAG = 1
            .STKINDKONT = 3
            .STKFIYDEGALFLAG = 1
            .STKFIYDEGSATFLAG = 1
            .STKIADEALFLAG = 1
            .STKIADESATFLAG = 1
            .STKSEVNO = glb_nSEVNO
            .bTransfer = 2

            ' The card row is written first, so cSTKKART.STKKOD is already set when the barcode
            ' links to it.
            .Insert_Local()
        End With

        If txtSTKBARKOD.Text <> "" Then
            With cSTKBARKOD
                If cboSTKBARBRMNO.Text = "" Then
                    .STKBARBRMNO = 0
                Else
                    ' Only the first character of the unit box is converted, so "3 ABC" gives 3; a
                    ' first character that is not a digit raises an error, which the handler
                    ' reports before the save returns False.
                    .STKBARBRMNO = CLng(Mid(cboSTKBARBRMNO.Text, 1, 1))
                End If

                ' Uses the same "number-number name" format as the VAT combo, built by
                ' LoadComboStokFiyatTipi: "2-2 Retail" stores "2". The number goes through CInt
                ' and back to text, so "02" becomes "2".
                If Trim(cboSTKBARFIYTIP.Text) <> "" Then
                    s = Split(Trim(cboSTKBARFIYTIP.Text), "-")
                    s_STKBARFIYTIP = s(0)
                    If IsNumeric(Trim(s_STKBARFIYTIP)) Then
                        .STKBARFIYTIP = CStr(CInt(s_STKBARFIYTIP))
                    End If
                End If

                ' Each save writes one barcode, always item number 1, tied to the card code just
                ' assigned.
                .STKBARITEMNO = 1
                .STKBARKOD = txtSTKBARKOD.Text
                .STKBARSTKKOD = cSTKKART.STKKOD
                .STKBARKATSAYI = txtSTKBARKATSAYI.Text
                .bTransfer = 2
                .Insert_Local()
            End With
        End If

        Return True
HataLoad:
        MsgBox("(Kaydet) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' bLocal chooses between the local tbSTKKART table through dbConnCE, which must already be
    ''' open, and the remote STKKART table through dbConn; the code is trimmed before matching.
    ''' Returns True when the count is above zero, and False when nothing matches or the remote
    ''' connection cannot be opened.
    ''' </summary>
    Public Function StokKodVarMi(ByVal bLocal As Boolean, ByVal sSTKKOD As String) As Boolean
        Dim cmd As SqlClient.SqlCommand
        Dim cmdCE As SqlServerCe.SqlCeCommand
        Dim bConnOpened As Boolean

        StokKodVarMi = False

        If bLocal Then
            cmdCE = New SqlServerCe.SqlCeCommand
            cmdCE.Connection = dbConnCE
            cmdCE.CommandText = "SELECT COUNT(*) as ToplamKayit FROM tbSTKKART WHERE STKKOD = @STKKOD"
            cmdCE.Parameters.Add(New SqlServerCe.SqlCeParameter("@STKKOD", Trim(sSTKKOD)))
            If IfDBNull(cmdCE.ExecuteScalar, 0) > 0 Then
                StokKodVarMi = True
            End If
            cmdCE.Dispose()
        Else
            cmd = New SqlClient.SqlCommand
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Else
                ' bConnOpened is set only after StartDBConn succeeds, so StopDBConn runs only
                ' for a connection this call opened.
                bConnOpened = True
                cmd.Connection = dbConn
                cmd.CommandText = "SELECT COUNT(*) as ToplamKayit FROM STKKART WHERE STKKOD = @STKKOD"
                cmd.Parameters.Add(New SqlClient.SqlParameter("@STKKOD", Trim(sSTKKOD)))
                If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                    StokKodVarMi = True
                End If
                If bConnOpened Then StopDBConn()
            End If
        End If

    End Function

    ''' <summary>
    ''' Mirrors StokKodVarMi for barcodes: it searches local tbSTKBARKOD or remote STKBARKOD with
    ''' the trimmed input, returning True only when at least one row matches and False after a
    ''' failed remote connection.
    ''' </summary>
    Public Function BarkodVarMi(ByVal bLocal As Boolean, ByVal sSTKBARKOD As String) As Boolean
        Dim cmd As SqlClient.SqlCommand
        Dim cmdCE As SqlServerCe.SqlCeCommand
        Dim bConnOpened As Boolean

        BarkodVarMi = False

        If bLocal Then
            cmdCE = New SqlServerCe.SqlCeCommand
            cmdCE.Connection = dbConnCE
            cmdCE.CommandText = "SELECT COUNT(*) as ToplamKayit FROM tbSTKBARKOD WHERE STKBARKOD = @STKBARKOD"
            cmdCE.Parameters.Add(New SqlServerCe.SqlCeParameter("@STKBARKOD", Trim(sSTKBARKOD)))
            If IfDBNull(cmdCE.ExecuteScalar, 0) > 0 Then
                BarkodVarMi = True
            End If
            cmdCE.Dispose()
        Else
            cmd = New SqlClient.SqlCommand
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Else
                bConnOpened = True
                cmd.Connection = dbConn
                cmd.CommandText = "SELECT COUNT(*) as ToplamKayit FROM STKBARKOD WHERE STKBARKOD = @STKBARKOD"
                cmd.Parameters.Add(New SqlClient.SqlParameter("@STKBARKOD", Trim(sSTKBARKOD)))
                If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                    BarkodVarMi = True
                End If
                If bConnOpened Then StopDBConn()
            End If
        End If

    End Function
    ''' <summary>
    ''' Fills cboSTKGENKDVNO with one entry per VAT section, ordered by number, in the
    ''' "number-number description" form that Kaydet splits on "-". Returns True on success, and
    ''' False when a connection is unavailable or an error occurs.
    ''' </summary>
    Private Function LoadComboKdvKisimNo() As Boolean
        On Error GoTo HataLoadComboKdvKisimNo
        Dim cmd As SqlClient.SqlCommand
        Dim cmdCE As SqlServerCe.SqlCeCommand
        Dim bConnOpened As Boolean = False
        Dim drCE As SqlServerCe.SqlCeDataReader
        Dim dr As SqlClient.SqlDataReader

        Dim sSQL As String = ""

        'cboSTKGENKDVNO
        cboSTKGENKDVNO.Items.Clear()

        ' A value of 0 reads local tbKDVKISIM, which requires dbConnCE to be open already because
        ' it is never opened here; any other value reads the remote table.
        If bOnlineStokKart = 0 Then
            cmdCE = New SqlServerCe.SqlCeCommand
            If dbConnCE.State <> ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                Return False
            End If
            With cmdCE
                .Connection = dbConnCE
                .CommandText = "SELECT     KDVKISNO, KDVKISACIKLAMA, KDVKISOZELKOD, KDVKISORAN  " & _
                                "FROM          tbKDVKISIM  " & _
                                "ORDER BY KDVKISNO "

                drCE = .ExecuteReader
            End With
            Do While drCE.Read
                ' KDVKISNO appears twice: the copy before the dash is what Kaydet parses, and the
                ' second is shown beside the description.
                cboSTKGENKDVNO.Items.Add(CStr(drCE("KDVKISNO")) & "-" & CStr(drCE("KDVKISNO")) & " " & CStr(drCE("KDVKISACIKLAMA")))
            Loop
            drCE.Close()
            drCE.Dispose()
            cmdCE.Dispose()
        Else
            cmd = New SqlClient.SqlCommand
            bConnOpened = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Return False
            Else
                bConnOpened = True
            End If

            With cmd
                .Connection = dbConn
                ' In SQL Server, the database name in sZENDARIA_MASTER followed by ".." reads
                ' KDVKISIM from that database's default schema instead of the connection's current
                ' database; NOLOCK reads without shared locks.
                .CommandText = "SELECT     KDVKISNO, KDVKISACIKLAMA, KDVKISOZELKOD, KDVKISORAN " & _
                                " FROM          " & sZENDARIA_MASTER & "..KDVKISIM WITH (NOLOCK) " & _
                                " ORDER BY KDVKISNO "
                dr = .ExecuteReader
            End With
            Do While dr.Read
                cboSTKGENKDVNO.Items.Add(CStr(dr("KDVKISNO")) & "-" & CStr(dr("KDVKISNO")) & " " & CStr(dr("KDVKISACIKLAMA")))
            Loop
            dr.Close()
            If Not bConnOpened Then StopDBConn()
        End If

        Return True
' Closes any reader that was opened, and stops the remote connection only if this call opened it;
' the function then returns its default False.
HataLoadComboKdvKisimNo:
        If Not drCE Is Nothing Then drCE.Close()
        If Not dr Is Nothing Then dr.Close()
        If bConnOpened Then StopDBConn()

        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Follows the same local and remote pattern as LoadComboKdvKisimNo, but for price types: items
    ''' in "number-number name" form come from STKFIYTIP, ordered by number, and Kaydet parses them
    ''' into STKBARFIYTIP. The remote query uses the connection's current database.
    ''' </summary>
    Private Function LoadComboStokFiyatTipi() As Boolean
        On Error GoTo HataLoadComboStokFiyatTipi
        Dim cmd As SqlClient.SqlCommand
        Dim cmdCE As SqlServerCe.SqlCeCommand
        Dim bConnOpened As Boolean = False
        Dim drCE As SqlServerCe.SqlCeDataReader
        Dim dr As SqlClient.SqlDataReader

        Dim sSQL As String = ""

        'cboSTKBARFIYTIP Load
        cboSTKBARFIYTIP.Items.Clear()

        If bOnlineStokKart = 0 Then
            cmdCE = New SqlServerCe.SqlCeCommand
            If dbConnCE.State <> ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                Return False
            End If
            With cmdCE
                .Connection = dbConnCE
                .CommandText = "SELECT     STKFTFIYNO,STKFTFIYADI  " & _
                                "FROM          tbSTKFIYTIP  " & _
                                "ORDER BY STKFTFIYNO "

                drCE = .ExecuteReader
            End With
            Do While drCE.Read
                cboSTKBARFIYTIP.Items.Add(CStr(drCE("STKFTFIYNO")) & "-" & CStr(drCE("STKFTFIYNO")) & " " & CStr(drCE("STKFTFIYADI")))
            Loop
            drCE.Close()
            drCE.Dispose()
            cmdCE.Dispose()
        Else
            cmd = New SqlClient.SqlCommand
            bConnOpened = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Return False
            Else
                bConnOpened = True
            End If

            With cmd
                .Connection = dbConn
                .CommandText = "SELECT     STKFTFIYNO,STKFTFIYADI " & _
                                " FROM          STKFIYTIP WITH (NOLOCK) " & _
                                " ORDER BY STKFTFIYNO "
                dr = .ExecuteReader
            End With
            Do While dr.Read
                cboSTKBARFIYTIP.Items.Add(CStr(dr("STKFTFIYNO")) & "-" & CStr(dr("STKFTFIYNO")) & " " & CStr(dr("STKFTFIYADI")))
            Loop
            dr.Close()
            If Not bConnOpened Then StopDBConn()
        End If

        Return True
HataLoadComboStokFiyatTipi:
        If Not drCE Is Nothing Then drCE.Close()
        If Not dr Is Nothing Then dr.Close()
        If bConnOpened Then StopDBConn()

        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' A single read fills both cboSTKBIRIM and cboSTKBIRIM2 with the same bare unit codes, with no
    ''' ORDER BY in the query. Kaydet stores the chosen texts as they are, without parsing.
    ''' </summary>
    Private Function LoadComboBirim() As Boolean
        On Error GoTo HataLoadCombo
        Dim cmd As SqlClient.SqlCommand
        Dim cmdCE As SqlServerCe.SqlCeCommand
        Dim bConnOpened As Boolean = False
        Dim drCE As SqlServerCe.SqlCeDataReader
        Dim dr As SqlClient.SqlDataReader
        Dim cBirim As New clsSTKBIRIM(True)
        Dim sSQL As String = ""

        'COMBO LOAD

        'cboSTKBIRIM
        cboSTKBIRIM.Items.Clear()
        cboSTKBIRIM2.Items.Clear()

        If bOnlineStokKart = 0 Then
            cmdCE = New SqlServerCe.SqlCeCommand
            If dbConnCE.State <> ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                Return False
            End If
            With cmdCE
                .Connection = dbConnCE
                .CommandText = "SELECT     STKBIRIMKOD FROM tbSTKBIRIM"
                drCE = .ExecuteReader
            End With
            Do While drCE.Read
                cboSTKBIRIM.Items.Add(CStr(drCE("STKBIRIMKOD")))
                cboSTKBIRIM2.Items.Add(CStr(drCE("STKBIRIMKOD")))
            Loop
            drCE.Close()
            drCE.Dispose()
            cmdCE.Dispose()
        Else
            cmd = New SqlClient.SqlCommand
            bConnOpened = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Return False
            Else
                bConnOpened = True
            End If

            With cmd
                .Connection = dbConn
                .CommandText = "SELECT     STKBIRIMKOD FROM STKBIRIM WITH (NOLOCK)"
                dr = .ExecuteReader
            End With
            Do While dr.Read
                cboSTKBIRIM.Items.Add(CStr(dr("STKBIRIMKOD")))
                cboSTKBIRIM2.Items.Add(CStr(dr("STKBIRIMKOD")))
            Loop

            dr.Close()
            If Not bConnOpened Then StopDBConn()
        End If

        Return True
HataLoadCombo:
        If Not drCE Is Nothing Then drCE.Close()
        If Not dr Is Nothing Then dr.Close()
        If bConnOpened Then StopDBConn()

        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' The current text of the code box serves as the prefix; the box receives the next free code,
    ''' or keeps its text when the lookup fails.
    ''' </summary>
    Private Sub btnNEXTSTKKOD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNEXTSTKKOD.Click
        txtSTKKOD.Text = GetNEXTSTKKOD(txtSTKKOD.Text)
    End Sub

    ''' <summary>
    ''' Finds the highest code starting with the given prefix, then steps it with IncBelgeNo until
    ''' it reaches a code that no row has. On a connection failure or error it returns the given
    ''' text unchanged.
    ''' </summary>
    Private Function GetNEXTSTKKOD(ByVal STKKOD As String) As String
        On Error GoTo HataGetNEXTSTKKOD
        Dim cmdCE As SqlServerCe.SqlCeCommand
        Dim cmd As SqlClient.SqlCommand
        Dim drCE As SqlServerCe.SqlCeDataReader
        Dim dr As SqlClient.SqlDataReader
        Dim sOldSTKKOD As String

        ' A value of 1 searches remote STKKART and any other value searches local tbSTKKART,
        ' whereas the combo loaders treat 0 as local and every other value as remote.
        If bOnlineStokKart = 1 Then

            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Return STKKOD
            End If

            cmd = New SqlClient.SqlCommand
            cmd.Connection = dbConn
            cmd.CommandText = "SELECT TOP 1 STKKOD AS MaxSTKKOD" & _
                        " FROM STKKART  WITH (NOLOCK)" & _
                        " WHERE STKKOD Like @STKKOD ORDER BY STKKOD DESC "
            ' Appending "%" turns LIKE into a prefix match. Rows sort as text, so of "A9" and
            ' "A10", "A9" is taken as the highest.
            cmd.Parameters.Add(New SqlClient.SqlParameter("@STKKOD", STKKOD & "%"))
            sOldSTKKOD = IfDBNull(cmd.ExecuteScalar, "")
        Else
            cmdCE = New SqlServerCe.SqlCeCommand
            cmdCE.Connection = dbConnCE
            cmdCE.CommandText = "SELECT STKKOD AS MaxSTKKOD" & _
                        " FROM tbSTKKART" & _
                        " WHERE STKKOD Like @STKKOD ORDER BY STKKOD DESC "
            cmdCE.Parameters.Add(New SqlServerCe.SqlCeParameter("@STKKOD", STKKOD & "%"))

            ' The local path takes the first row of the descending list. With no match, the remote
            ' path starts IncBelgeNo from an empty string.
            drCE = cmdCE.ExecuteReader
            If drCE.Read = True Then
                sOldSTKKOD = IfDBNull(drCE("MaxSTKKOD"), "")
            End If
            drCE.Close()
            drCE.Dispose()
        End If

        ' Each pass steps the candidate once and checks whether that exact code exists, so a run
        ' of taken codes is skipped one at a time until a free one is found.
        Do
            sOldSTKKOD = IncBelgeNo(sOldSTKKOD, False, False)
            If bOnlineStokKart = 1 Then
                cmd = New SqlClient.SqlCommand
                cmd.Connection = dbConn
                cmd.CommandText = "SELECT TOP 1 STKKOD AS MaxSTKKOD" & _
                            " FROM STKKART WITH (NOLOCK)" & _
                            " WHERE STKKOD Like @STKKOD ORDER BY STKKOD DESC "
                ' Without "%", LIKE compares against the whole candidate; the remote path returns
                ' from inside the loop as soon as the scalar comes back empty.
                cmd.Parameters.Add(New SqlClient.SqlParameter("@STKKOD", sOldSTKKOD))

                If IfDBNull(cmd.ExecuteScalar, "") <> "" Then
                    'Var
                Else
                    Return sOldSTKKOD
                End If
            Else
                cmdCE = New SqlServerCe.SqlCeCommand
                cmdCE.Connection = dbConnCE
                cmdCE.CommandText = "SELECT STKKOD AS MaxSTKKOD" & _
                            " FROM tbSTKKART" & _
                            " WHERE STKKOD Like @STKKOD ORDER BY STKKOD DESC "
                cmdCE.Parameters.Add(New SqlServerCe.SqlCeParameter("@STKKOD", sOldSTKKOD))

                drCE = cmdCE.ExecuteReader
                If drCE.Read = True Then
                    drCE.Close()
                    drCE.Dispose()
                Else
                    Exit Do
                End If
            End If
        Loop

        ' Only the local path reaches this point, leaving the loop with its reader still open.
        drCE.Close()
        drCE.Dispose()

        Return sOldSTKKOD
' Closes any open reader, reports the error and returns the caller's text, so the code box keeps
' its value.
HataGetNEXTSTKKOD:
        If Not drCE Is Nothing Then drCE.Close()
        If Not dr Is Nothing Then dr.Close()
        MsgBox("HATA:(GetNEXTSTKKOD) " & Err.Number & " " & Err.Description)
        Return STKKOD
    End Function
End Class
