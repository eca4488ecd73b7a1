' Shows the rows of tbFATFIS from the local SQL CE connection dbConnCE in a ListView, newest
' reference number first, with the columns chosen by a stored list design. The form also lets the
' user create, edit, delete and print a row, delete every row flagged with bTransfer = 1, and
' clear that flag on one row. It can also push local data to the remote connection dbConn, always
' between a StartDBConn and a StopDBConn call. Every action that changes data ends by calling
' RefreshList, which rebuilds the list control from scratch.
Imports System.Data.SqlServerCe
Imports Microsoft.VisualBasic

Partial Public Class frmFaturalar

	''' <summary>
	''' After the designer controls are built, each action button whose matching kisit_ value is 0
	''' is disabled; any other value leaves it enabled.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

        If kisit_FaturaYeni = 0 Then cmdYeni.Enabled = False
        If kisit_FaturaDuzeltme = 0 Then cmdDuzelt.Enabled = False
        If kisit_FaturaSilme = 0 Then cmdSil.Enabled = False
        If kisit_FaturaYazdirma = 0 Then cmdYazdir.Enabled = False
        If kisit_FaturaGIK = 0 Then cmdGonderildiIsaretiKaldir.Enabled = False

	End Sub

    Public Sub FormShow()
        ' The list is filled before ShowDialog so the dialog opens populated; ShowDialog blocks
        ' until the form closes.
        RefreshList()
        Me.ShowDialog()
    End Sub
    Private Sub RefreshList()

        ' Any runtime error jumps to hata, which closes the reader if one was opened, makes the
        ' list visible again and shows the error number and text.
        On Error GoTo hata
        Dim cmd As New SqlCeCommand
        Dim dr As SqlCeDataReader

        Dim arrListIndexes As New ArrayList

        ' If no layout is stored for ListDesignFatura yet, one is first created from the current
        ' control, so GetListIndexes below has something to read.
        If IsListExists(ListDesignFatura) = False Then
            frmListeTasarimEskiStil.ListeSira(ListDesignFatura, lwList)
        End If

        ' Holds column codes 1 to 7 in display order; the loop below turns each code into one
        ' sub-item.
        arrListIndexes = GetListIndexes(ListDesignFatura)

        lwList.Visible = False
        lwList.Columns.Clear()
        lwList.Items.Clear()

        ' The old control is kept in a local before lwList is reassigned, so it can still be
        ' removed from Controls and disposed once the new control of the same size and position
        ' replaces it.
        Dim eskiListe As ListView = lwList
        lwList = GetListView(ListDesignFatura, lwList.Left, lwList.Top, lwList.Width, lwList.Height, True, ColumnHeaderStyle.Nonclickable)
        Me.Controls.Remove(eskiListe)
        eskiListe.Dispose()
        Me.Controls.Add(lwList)

        
        cmd.Connection = dbConnCE
        ' Because of the INNER JOIN, a row whose FATFISTIPI has no match in tbFATFISTIP is not
        ' listed.
        cmd.CommandText = "SELECT tbFATFIS.FATFISREFNO,tbFATFIS.bTransfer,tbFATFIS.FATFISTAR,tbFATFIS.FATFISCARKOD,tbFATFIS.FATFISCARUNVAN,tbFATFIS.FATFISTIPI,tbFATFIS.FATFISGENTOPLAM,tbFATFISTIP.FATFTACIKLAMA,tbFATFIS.FATFISEVRAKNO3, " & _
                        " tbFATFIS.FATFISACIKLAMA1,tbFATFIS.FATFISACIKLAMA2,FATFISACIKLAMA3 " & _
                            " FROM tbFATFIS INNER JOIN " & _
                        " tbFATFISTIP ON tbFATFISTIP.FATFTNO =tbFATFIS.FATFISTIPI " & _
                        " ORDER BY tbFATFIS.FATFISREFNO DESC"

        dr = cmd.ExecuteReader
        Dim li As ListViewItem
        Dim i As Integer
        Do While dr.Read

            li = New ListViewItem

            ' The first column is always the reference number; the edit, delete, print and
            ' flag-reset handlers read it back from FocusedItem.Text.
            li.Text = IfDBNull(dr("FATFISREFNO"), 0)

            ' For example, codes {3, 5} give a date cell then a money cell; a code outside 1 to 7
            ' adds nothing, so the cells after it shift one column left.
            For i = 0 To arrListIndexes.Count - 1

                If arrListIndexes.Item(i) = 1 Then
                    li.SubItems.Add(IfDBNull(dr("bTransfer"), 0))
                ElseIf arrListIndexes.Item(i) = 2 Then
                    li.SubItems.Add(IfDBNull(dr("FATFTACIKLAMA"), ""))
                ElseIf arrListIndexes.Item(i) = 3 Then
                    li.SubItems.Add(Format(IfDBNull(dr("FATFISTAR"), 0), TARIH_FORMAT))
                ElseIf arrListIndexes.Item(i) = 4 Then
                    ' Code 4 joins two fields into one cell as "code - name".
                    li.SubItems.Add(IfDBNull(dr("FATFISCARKOD"), "") & " - " & IfDBNull(dr("FATFISCARUNVAN"), ""))
                ElseIf arrListIndexes.Item(i) = 5 Then
                    li.SubItems.Add(Format(IfDBNull(dr("FATFISGENTOPLAM"), 0), PARA_FORMAT))
                ElseIf arrListIndexes.Item(i) = 6 Then
                    li.SubItems.Add(IfDBNull(dr("FATFISACIKLAMA1"), ""))
                ElseIf arrListIndexes.Item(i) = 7 Then
                    li.SubItems.Add(IfDBNull(dr("FATFISEVRAKNO3"), ""))
                End If

            Next
            lwList.Items.Add(li)
        Loop
        dr.Close()
        dr.Dispose()

        cmd.Dispose()

        lwList.Visible = True
        Exit Sub

hata:
        If Not dr Is Nothing Then
            dr.Close()
        End If

        lwList.Visible = True

        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click

        Me.Close()

    End Sub

    Private Sub cmdYeni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYeni.Click
        Yeni()
    End Sub
    ''' <summary>
    ''' Only continues when the selection form returns OK.
    ''' </summary>
    Private Sub Yeni()

        Dim frmSelect As New frmFisTipSelect
        Dim baglantiKuruldu As Boolean
        With frmSelect
            .FormSelect(ModuleNumber.Faturalar)
            If .Result = MsgBoxResult.Ok Then

                ' When glb_bSonFisiHemenGonder is 1, the new record is sent at once: connect,
                ' check the server version, then SendCariToServer before Send_tbFATFIS. A False
                ' from either call jumps to hata.
                If glb_bSonFisiHemenGonder = 1 Then

                    baglantiKuruldu = False
                    If StartDBConn() = False Then
                        MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                        .Dispose()
                        Exit Sub
                    End If

                    baglantiKuruldu = True
                    versiyon_kontrol_server()

                    If SendCariToServer() = False Then
                        .Dispose()
                        GoTo hata
                    End If

                    If Send_tbFATFIS() = False Then
                        .Dispose()
                        GoTo hata
                    End If

                    ' The flag is cleared after closing so the error path does not try to close
                    ' the connection again.
                    StopDBConn()
                    baglantiKuruldu = False

                End If

                RefreshList()

            End If
            .Dispose()
        End With
        frmSelect = Nothing

        Exit Sub
' Closes the remote connection only if this method opened it and it is still open, then refreshes
' and reports that the send failed.
hata:
        If baglantiKuruldu = True And dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If
        RefreshList()
        MsgBox("Veriler gönderilemedi!", MsgBoxStyle.Information)

    End Sub

    Private Sub cmdDuzelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDuzelt.Click


        ' Without a focused row whose text is numeric, the click does nothing.
        If lwList.FocusedItem Is Nothing = True Then Exit Sub
        If IsNumeric(lwList.FocusedItem.Text) = False Then Exit Sub

        Dim frmFis As New frmFis
        Dim faturaID As Long
        faturaID = lwList.FocusedItem.Text
        With frmFis
            .FormEdit_Fatura(faturaID)
            If .Result = MsgBoxResult.Ok Then
                RefreshList()
            End If
            .Dispose()
        End With
        frmFis = Nothing
    End Sub

    Private Sub cmdSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSil.Click
        On Error GoTo hata

        Dim faturaID As Long


        If lwList.FocusedItem Is Nothing = True Then Exit Sub
        If IsNumeric(lwList.FocusedItem.Text) = False Then Exit Sub


        If MsgBox("Fişi silmek istediğinizden emin misiniz?", MsgBoxStyle.YesNo, "Sil?") = MsgBoxResult.No Then Exit Sub

        faturaID = lwList.FocusedItem.Text

        ' The list is rebuilt only when the delete reports success.
        If Delete_FATFIS(faturaID) = True Then
            RefreshList()
        End If

        Exit Sub
hata:
        MsgBox("(cmdSil) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub cmdSisGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSisGonder.Click
        SisGonder()
    End Sub
    Private Sub SisGonder()
        On Error GoTo hata

        ' The label covers the whole form, and DoEvents lets it paint before the long blocking
        ' send starts.
        With Me.lblWait
            .Text = vbCrLf & vbCrLf & "Lütfen bekleyiniz. Faturalar sisteme gönderiliyor..."
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
            .BringToFront()
        End With
        Application.DoEvents()

        Dim baglantiKuruldu As Boolean

        baglantiKuruldu = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
            lblWait.Visible = False
            Exit Sub
        End If

        baglantiKuruldu = True
        versiyon_kontrol_server()

        ' The results of these two sends are not checked, so the chain always goes on to
        ' SendCariToServer.
        SendZiyaretToServer()
        GC.Collect()
        SendNewBarcodesToServer()
        GC.Collect()

        ' A False from SendCariToServer, SendStokToServer or SendPartiToServer skips every later
        ' send, including Send_tbFATFIS. Control still reaches bitir, so the connection is closed
        ' and the list refreshed.
        If SendCariToServer() = False Then
            GoTo bitir
        End If
        GC.Collect()

        If SendStokToServer() = False Then
            GoTo bitir
        End If
        GC.Collect()

        If modZendaria.SendPartiToServer() = False Then
            GoTo bitir
        End If

        GC.Collect()
        ' A failure here only shows a message; cleanup at bitir still runs.
        If Send_tbFATFIS() = False Then
            MsgBox("Faturalar sisteme gönderilirken hata oluştu!", MsgBoxStyle.Information)
        End If
        GC.Collect()

' Reached both after a full run and after an early stop in the chain.
bitir:
        If baglantiKuruldu Then
            StopDBConn()
        End If

        RefreshList()
        lblWait.Visible = False
        Application.DoEvents()

        Exit Sub
hata:
        If baglantiKuruldu = True And dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If
        lblWait.Visible = False
        Application.DoEvents()

        MsgBox("(SisGonder) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    Private Sub cmdTemizle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTemizle.Click
        On Error GoTo hata

        ' Answering No exits before the overlay is shown.
        If MsgBox("Sistem gönderilmiş fişler temizlenecektir. Onaylıyor musunuz?", MsgBoxStyle.YesNo, "Temizle?") = MsgBoxResult.No Then Exit Sub

        With Me.lblWait
            .Text = vbCrLf & vbCrLf & "Lütfen bekleyiniz. Sisteme gönderilmiş fişler siliniyor..."
            .Left = 0
            .Top = 0
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
            .BringToFront()
        End With

        Application.DoEvents()


        Temizle()

        lblWait.Visible = False
        RefreshList()

        Exit Sub
hata:
        lblWait.Visible = False
        MsgBox("(cmdTemizle) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Shared, so it can run without a form instance. Each row with bTransfer = 1 is deleted
    ''' through Delete_FATFIS while the reader is still open. An error stops the loop, so rows
    ''' already deleted stay deleted. No value is ever assigned to the function's result.
    ''' </summary>
    Public Shared Function Temizle()
        On Error GoTo hata

        Dim cmd As New SqlCeCommand
        Dim dr As SqlCeDataReader

        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT FATFISREFNO FROM tbFATFIS WHERE bTransfer =1 "
        dr = cmd.ExecuteReader
        Do While dr.Read()

            ' A null reference number is passed on as 0.
            Delete_FATFIS(IfDBNull(dr("FATFISREFNO"), 0))

        Loop
        dr.Close()
        dr.Dispose()
        cmd.Dispose()
        Exit Function
hata:
        If Not dr Is Nothing Then dr.Close()

        MsgBox("(Temizle) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    Private Sub cmdYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYazdir.Click


        If lwList.FocusedItem Is Nothing = True Then Exit Sub
        If IsNumeric(lwList.FocusedItem.Text) = False Then Exit Sub


        ' The text is converted to a Long before it is passed to PrintFatura.
        Dim refNo As Long = lwList.FocusedItem.Text
        PrintFatura(refNo)

    End Sub

    Private Sub cmdGonderildiIsaretiKaldir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGonderildiIsaretiKaldir.Click

        If lwList.FocusedItem Is Nothing = True Then Exit Sub
        If IsNumeric(lwList.FocusedItem.Text) = False Then Exit Sub

        Dim sorResult As MsgBoxResult
        sorResult = MsgBox("Gönderildi işaretini kaldırmak istediğinizden eminmisiniz?", MsgBoxStyle.YesNo)

        If sorResult = MsgBoxResult.No Then
            Exit Sub
        End If


        Dim FATFISREFNO As Long = lwList.FocusedItem.Text


        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' After this update the row has bTransfer = 0, so Temizle no longer selects it for
            ' deletion. The number is passed as a parameter rather than joined into the SQL text.
            .CommandText = "UPDATE tbFATFIS SET bTransfer =0 WHERE FATFISREFNO = @FATFISREFNO"
            .Parameters.AddWithValue("@FATFISREFNO", FATFISREFNO)
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing

        RefreshList()

    End Sub
End Class
