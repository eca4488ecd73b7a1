Imports PrilaLio.modDefinitions
Imports PrilaLio.modMain
Imports PrilaLio.modFunctions
Imports PrilaLio.modDSLimit
Imports PrilaLio.modUtility
Imports System.Data.SqlClient

Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing unless the global setting is 1 and either bOnlineStokKart or bOnlineCariKart is
    ''' 1. Only an outgoing, normal (non-return) slip gets a lookup; other combinations open and
    ''' close the connection without querying.
    ''' </summary>
    Private Sub OnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin()

        ' Any runtime error jumps to HataVar, which reports it and releases the reader and
        ' connection.
        On Error GoTo HataVar

        Dim anaSiparisCmd As SqlCommand
        Dim anaSiparisData As SqlDataReader
        ' Records whether this call opened the connection, so StopDBConn runs only for a
        ' connection opened here.
        Dim _KapatilacakConnection As Boolean = False

        If glb_bOnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin = 1 And _
        (bOnlineStokKart = 1 Or bOnlineCariKart = 1) Then

            anaSiparisCmd = New SqlCommand

            ' On failure the method shows a message and leaves before any field changes; the flag
            ' stays False, so nothing is closed.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Sub
            Else
                _KapatilacakConnection = True

            End If

            If (GCFLAG = typGirisCikisFlag.Cikis) And _
                (MAINIADE = typNormalIade.Normal) And ModulNo = ModuleNumber.Faturalar Then

                anaSiparisCmd = New SqlCommand
                anaSiparisCmd.Connection = dbConn

                ' ORDER BY the date column DESC puts the newest matching row first, so the single
                ' Read below picks the latest line; FTNO limits rows to the current type value.
                anaSiparisCmd.CommandText = "SELECT FATHARFIYAT,FATHARDOVFIYAT,FATHARKDVYUZ,FATHARFIYTIP," + _
                        "FATHARDOVKOD,FATHARDOVTUR," + _
                        "FATHARISKYUZ1,FATHARISKYUZ2,FATHARISKYUZ3,FATHARISKYUZ4,FATHARISKYUZ5 " + _
                        "FROM FATHAR" + " WHERE " + _
                        "FATHARCARKOD = @CARKOD" + " AND " + _
                        "FATHARSTKKOD = @STKKOD" + " AND " + _
                        "FATHARTIPI = " & FTNO & _
                        " ORDER BY FATHARTAR DESC"
                ' If(…, "") passes "" instead of Nothing when a code is not set.
                anaSiparisCmd.Parameters.AddWithValue("@CARKOD", If(cCARKART.CARKOD, ""))
                anaSiparisCmd.Parameters.AddWithValue("@STKKOD", If(cSTKKART.STKKOD, ""))

                anaSiparisData = anaSiparisCmd.ExecuteReader()

                ' Only the first row is used; with no matching rows every field keeps its current
                ' value.
                If anaSiparisData.Read = True Then

                    ' SIPHARFIYTIP is a form-level field shared by all three branches, whatever
                    ' table the row came from.
                    SIPHARFIYTIP = IfDBNull(anaSiparisData.Item("FATHARFIYTIP"), "")

                    ' When the global setting is 1, the row's VAT rate is ignored and txtKDVORAN
                    ' keeps the rate already on the form.
                    If glb_bFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl <> 1 Then
                        txtKDVORAN.Text = IfDBNull(anaSiparisData.Item("FATHARKDVYUZ"), 0)
                    End If

                    txtFIYAT.Text = IfDBNull(anaSiparisData.Item("FATHARFIYAT"), 0)

                    ' In this branch only, the foreign-currency price is copied just when the
                    ' trimmed currency code is non-blank. A code of "   " therefore leaves
                    ' txtDOVIZLIFIYAT unchanged, while the labels below are still overwritten.
                    If Trim(IfDBNull(anaSiparisData.Item("FATHARDOVKOD"), "")) <> "" Then
                        txtDOVIZLIFIYAT.Text = IfDBNull(anaSiparisData.Item("FATHARDOVFIYAT"), 0)
                    End If

                    lblDOVIZKODU.Text = IfDBNull(anaSiparisData.Item("FATHARDOVKOD"), "")
                    lblDOVIZTURU.Text = IfDBNull(anaSiparisData.Item("FATHARDOVTUR"), "")

                    ' DBNull discount columns show as 0; for example, a row with only
                    ' FATHARISKYUZ1 = 5 gives 5, 0, 0, 0, 0.
                    txtIndirimOran1.Text = IfDBNull(anaSiparisData.Item("FATHARISKYUZ1"), 0)
                    txtIndirimOran2.Text = IfDBNull(anaSiparisData.Item("FATHARISKYUZ2"), 0)
                    txtIndirimOran3.Text = IfDBNull(anaSiparisData.Item("FATHARISKYUZ3"), 0)
                    txtIndirimOran4.Text = IfDBNull(anaSiparisData.Item("FATHARISKYUZ4"), 0)
                    txtIndirimOran5.Text = IfDBNull(anaSiparisData.Item("FATHARISKYUZ5"), 0)

                End If

                anaSiparisCmd.Dispose()

            ElseIf (GCFLAG = typGirisCikisFlag.Cikis) And _
                    (MAINIADE = typNormalIade.Normal) And ModulNo = ModuleNumber.Irsaliyeler Then

                ' Same lookup as the Faturalar branch, against IRSHAR columns.
                anaSiparisCmd = New SqlCommand
                anaSiparisCmd.Connection = dbConn

                anaSiparisCmd.CommandText = "SELECT IRSHARFIYAT,IRSHARDOVFIYAT,IRSHARKDVYUZ,IRSHARFIYTIP," + _
                        "IRSHARDOVKOD,IRSHARDOVTUR," + _
                        "IRSHARISKYUZ1,IRSHARISKYUZ2,IRSHARISKYUZ3,IRSHARISKYUZ4,IRSHARISKYUZ5 " + _
                        "FROM IRSHAR" + " WHERE " + _
                        "IRSHARCARKOD = @CARKOD" + " AND " + _
                        "IRSHARSTKKOD = @STKKOD" + " AND " + _
                        "IRSHARTIPI = " & FTNO & _
                        " ORDER BY IRSHARTAR DESC"
                anaSiparisCmd.Parameters.AddWithValue("@CARKOD", If(cCARKART.CARKOD, ""))
                anaSiparisCmd.Parameters.AddWithValue("@STKKOD", If(cSTKKART.STKKOD, ""))

                anaSiparisData = anaSiparisCmd.ExecuteReader()

                If anaSiparisData.Read = True Then

                    SIPHARFIYTIP = IfDBNull(anaSiparisData.Item("IRSHARFIYTIP"), "")

                    If glb_bFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl <> 1 Then
                        txtKDVORAN.Text = IfDBNull(anaSiparisData.Item("IRSHARKDVYUZ"), 0)
                    End If

                    txtFIYAT.Text = IfDBNull(anaSiparisData.Item("IRSHARFIYAT"), 0)
                    ' Unlike the Faturalar branch, the foreign price is written even when the
                    ' currency code is blank.
                    txtDOVIZLIFIYAT.Text = IfDBNull(anaSiparisData.Item("IRSHARDOVFIYAT"), 0)
                    lblDOVIZKODU.Text = IfDBNull(anaSiparisData.Item("IRSHARDOVKOD"), "")
                    lblDOVIZTURU.Text = IfDBNull(anaSiparisData.Item("IRSHARDOVTUR"), "")

                    txtIndirimOran1.Text = IfDBNull(anaSiparisData.Item("IRSHARISKYUZ1"), 0)
                    txtIndirimOran2.Text = IfDBNull(anaSiparisData.Item("IRSHARISKYUZ2"), 0)
                    txtIndirimOran3.Text = IfDBNull(anaSiparisData.Item("IRSHARISKYUZ3"), 0)
                    txtIndirimOran4.Text = IfDBNull(anaSiparisData.Item("IRSHARISKYUZ4"), 0)
                    txtIndirimOran5.Text = IfDBNull(anaSiparisData.Item("IRSHARISKYUZ5"), 0)

                End If

                anaSiparisCmd.Dispose()
            ElseIf (GCFLAG = typGirisCikisFlag.Cikis) And _
                    (MAINIADE = typNormalIade.Normal) And ModulNo = ModuleNumber.Siparisler Then

                ' Same lookup again, against SIPHAR columns.
                anaSiparisCmd = New SqlCommand
                anaSiparisCmd.Connection = dbConn

                anaSiparisCmd.CommandText = "SELECT SIPHARFIYAT,SIPHARDOVFIYAT,SIPHARKDVYUZ,SIPHARFIYTIP," + _
                        "SIPHARDOVKOD,SIPHARDOVTUR," + _
                        "SIPHARISKYUZ1,SIPHARISKYUZ2,SIPHARISKYUZ3,SIPHARISKYUZ4,SIPHARISKYUZ5 " + _
                        "FROM SIPHAR" + " WHERE " + _
                        "SIPHARCARKOD = @CARKOD" + " AND " + _
                        "SIPHARSTKKOD = @STKKOD" + " AND " + _
                        "SIPHARTIPI = " & FTNO & _
                        " ORDER BY SIPHARTAR DESC"
                anaSiparisCmd.Parameters.AddWithValue("@CARKOD", If(cCARKART.CARKOD, ""))
                anaSiparisCmd.Parameters.AddWithValue("@STKKOD", If(cSTKKART.STKKOD, ""))

                anaSiparisData = anaSiparisCmd.ExecuteReader()

                If anaSiparisData.Read = True Then

                    SIPHARFIYTIP = IfDBNull(anaSiparisData.Item("SIPHARFIYTIP"), "")

                    If glb_bFisKeserkenHerZamanFisGenelindekiKdvOraniniDikkateAl <> 1 Then
                        txtKDVORAN.Text = IfDBNull(anaSiparisData.Item("SIPHARKDVYUZ"), 0)
                    End If

                    txtFIYAT.Text = IfDBNull(anaSiparisData.Item("SIPHARFIYAT"), 0)
                    txtDOVIZLIFIYAT.Text = IfDBNull(anaSiparisData.Item("SIPHARDOVFIYAT"), 0)
                    lblDOVIZKODU.Text = IfDBNull(anaSiparisData.Item("SIPHARDOVKOD"), "")
                    lblDOVIZTURU.Text = IfDBNull(anaSiparisData.Item("SIPHARDOVTUR"), "")

                    txtIndirimOran1.Text = IfDBNull(anaSiparisData.Item("SIPHARISKYUZ1"), 0)
                    txtIndirimOran2.Text = IfDBNull(anaSiparisData.Item("SIPHARISKYUZ2"), 0)
                    txtIndirimOran3.Text = IfDBNull(anaSiparisData.Item("SIPHARISKYUZ3"), 0)
                    txtIndirimOran4.Text = IfDBNull(anaSiparisData.Item("SIPHARISKYUZ4"), 0)
                    txtIndirimOran5.Text = IfDBNull(anaSiparisData.Item("SIPHARISKYUZ5"), 0)

                End If

                anaSiparisCmd.Dispose()

            End If

            ' Reaching here inside the outer If means StartDBConn succeeded, so the connection
            ' opened above is closed.
            If _KapatilacakConnection = True Then
                StopDBConn()
            End If


        End If

        ' Leaves before the handler so a successful run does not show an error message.
        Exit Sub

HataVar:

        ' Shows the method name with the VB error number and description.
        MsgBox("HATA(OnlineSatisFisindeCariyeAitSonSatisFiyatiGelsin): " & _
        Err.Number & " " & Err.Description)

        ' The reader is still Nothing when the error came before ExecuteReader, for example during
        ' StartDBConn or command setup.
        If Not anaSiparisData Is Nothing Then
            anaSiparisData.Close()
        End If

        ' Closes the connection only if this call opened it, so a failure inside StartDBConn does
        ' not trigger StopDBConn.
        If _KapatilacakConnection = True Then
            StopDBConn()
        End If

    End Sub

End Class
