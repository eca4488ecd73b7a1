' Finds the customer's special price and discount rates for the current stock card and writes them
' into the item form's price and discount boxes. It also manages the two quantity boxes. The
' lookup reads the cCARKART and cSTKKART cards. When bOnlineStokKart is zero it queries the local
' SQL Server CE tables on dbConnCE; otherwise it queries the remote server over a connection it
' opens and closes itself. Both branches try the same four queries in the same order and stop at
' the first hit, then call clsCARFIYAT's Select_Local or Select_Online on the filled key fields.
' Quantities typed in txtMIKTAR are converted into txtMIKTAR2 and back using the stock card's
' STKBRM2CAR and STKBRM2BOL factors, and UrunListeyeEklensin asks before a stock already on the
' slip (clFisSatir) is added again.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the clsCARFIYAT that was filled. When the customer has no CARLISFIYNO it returns the
    ''' newly built object and leaves the text boxes alone. It returns Nothing when StartDBConn
    ''' fails or an error reaches HrErrH, so callers must allow for Nothing.
    ''' </summary>
    Private Function Apply_CariFiyatIskonto() As clsCARFIYAT
        'bu fonksiyon cari fiyatlarını ve iskontolarını uygular
        Dim StkGrupKod As String
        ' Holds the tariff code read in step 4 of the local branch; StkGrupKod does the same job
        ' in the online branch. Either stays Nothing when that lookup returns no row, and If(...,
        ' "") then sends an empty string.
        Dim CarFiyKod As String

        On Error GoTo HrErrH
        Dim Local_CeCmd As SqlCeCommand
        Dim SqlCmd As SqlClient.SqlCommand
        Dim Local_CeRds As SqlCeDataReader
        Dim SRV_SqlRds As SqlDataReader

        Dim bFiyatBulundu As Boolean
        ' Set only after StartDBConn succeeds, so StopDBConn runs (on the normal path or in
        ' HrErrH) only for a connection this call opened.
        Dim bUzakBaglantiAcik As Boolean
        bUzakBaglantiAcik = False

        Dim oCarFiyat As clsCARFIYAT

        bFiyatBulundu = False
        ' If none of the steps finds a row, this same object is returned, and its values are still
        ' copied into the price and discount boxes at the end.
        oCarFiyat = New clsCARFIYAT(True)


        If (cCARKART.CARLISFIYNO = "") Then
            Return oCarFiyat
        End If


        ' Zero selects the local tb-prefixed tables on dbConnCE; any other value selects the
        ' remote tables without the prefix. The query logic is identical in both branches.
        If (bOnlineStokKart = 0) Then

            'Önce sadece stoğa yapılmış özel tarife=1 olanları bul

            Local_CeCmd = New SqlCeCommand
            Local_CeCmd.Connection = dbConnCE
            bFiyatBulundu = False


            ' glb_timer collects timestamped trace labels, one per line (CR LF), for timing each
            ' lookup step.
            glb_timer = glb_timer & "-0Stok Fiyat pak öncesi- " & " " & System.DateTime.Now.TimeOfDay.ToString & Chr(13) + Chr(10)

            ' Step 1 looks for a row in the customer's list (CARFIYKODTIP 1) written directly for
            ' this stock code. In the date condition AND binds tighter than OR, so a row qualifies
            ' when now lies between CARFIYBASTAR and CARFIYBITTAR, or when both dates equal
            ' 1900-01-01 00:00:00. Every dated query below repeats this condition.
            Local_CeCmd.CommandText = "SELECT     CARFIYKODTIP, CARFIYKOD, CARFIYITEMNO  FROM  tbCARFIYAT  WHERE CARFIYKODTIP = 1 AND CARFIYKOD = @LISFIYNO AND CARFIYSTKKOD = @STKKOD  AND ((((tbCARFIYAT.CARFIYBASTAR <=" & SQLDateTime(System.DateTime.Now) & ") AND (tbCARFIYAT.CARFIYBITTAR >=" & SQLDateTime(System.DateTime.Now) & ")) OR ((tbCARFIYAT.CARFIYBASTAR =CONVERT(DATETIME,'1900-01-01 00:00:00',102))) AND (tbCARFIYAT.CARFIYBITTAR =CONVERT(DATETIME,'1900-01-01 00:00:00',102))))"
            Local_CeCmd.Parameters.Clear()
            Local_CeCmd.Parameters.Add(New SqlCeParameter("@LISFIYNO", cCARKART.CARLISFIYNO))
            ' A Nothing stock code is sent as an empty string instead of Nothing.
            Local_CeCmd.Parameters.Add(New SqlCeParameter("@STKKOD", If(cSTKKART.STKKOD, "")))
            Local_CeRds = Local_CeCmd.ExecuteReader()
            ' Only the first row is read, and there is no ORDER BY, so with several matches the
            ' database decides which one wins. Select_Local is called while this reader is still
            ' open.
            If Local_CeRds.Read Then
                glb_timer = glb_timer & "-1Stok Fiyat pak öncesi- " & " " & System.DateTime.Now.TimeOfDay.ToString & Chr(13) + Chr(10)
                With oCarFiyat
                    .CARFIYKODTIP = IfDBNull(Local_CeRds("CARFIYKODTIP"), 0)
                    .CARFIYKOD = IfDBNull(Local_CeRds("CARFIYKOD"), "")
                    .CARFIYITEMNO = IfDBNull(Local_CeRds("CARFIYITEMNO"), 0)
                    .Select_Local()
                End With
                bFiyatBulundu = True
            End If
            Local_CeRds.Close()
            Local_CeRds.Dispose()

            ' Step 2 runs only when step 1 found nothing. It matches rows written for the stock's
            ' group code, limited to CARFIYSTKTIP '2'.
            If (bFiyatBulundu = False) Then
                'Yoksa stok gruplarına yapılmış özel tarife=1 olanları bul

                Local_CeCmd.CommandText = "SELECT     CARFIYKODTIP, CARFIYKOD, CARFIYITEMNO  FROM  tbCARFIYAT  WHERE CARFIYKODTIP = 1 AND CARFIYKOD = @LISFIYNO AND CARFIYSTKKOD = @STKGRUPKOD And CARFIYSTKTIP = '2'  AND ((((tbCARFIYAT.CARFIYBASTAR <=" & SQLDateTime(System.DateTime.Now) & ") AND (tbCARFIYAT.CARFIYBITTAR >=" & SQLDateTime(System.DateTime.Now) & ")) OR ((tbCARFIYAT.CARFIYBASTAR =CONVERT(DATETIME,'1900-01-01 00:00:00',102))) AND (tbCARFIYAT.CARFIYBITTAR =CONVERT(DATETIME,'1900-01-01 00:00:00',102))))"
                Local_CeCmd.Parameters.Clear()
                Local_CeCmd.Parameters.Add(New SqlCeParameter("@LISFIYNO", cCARKART.CARLISFIYNO))
                Local_CeCmd.Parameters.Add(New SqlCeParameter("@STKGRUPKOD", If(cSTKKART.STKGRUPKOD, "")))
                Local_CeRds = Local_CeCmd.ExecuteReader()
                If Local_CeRds.Read Then
                    glb_timer = glb_timer & "-1Stok Fiyat pak öncesi- " & " " & System.DateTime.Now.TimeOfDay.ToString & Chr(13) + Chr(10)
                    With oCarFiyat
                        .CARFIYKODTIP = IfDBNull(Local_CeRds("CARFIYKODTIP"), 0)
                        .CARFIYKOD = IfDBNull(Local_CeRds("CARFIYKOD"), "")
                        .CARFIYITEMNO = IfDBNull(Local_CeRds("CARFIYITEMNO"), 0)
                        .Select_Local()
                    End With
                    bFiyatBulundu = True
                End If
                Local_CeRds.Close()
                Local_CeRds.Dispose()
            End If


            glb_timer = glb_timer & "-2Stok Fiyat pak öncesi- " & " " & System.DateTime.Now.TimeOfDay.ToString & Chr(13) + Chr(10)

            If (bFiyatBulundu = False) Then
                'Yoksa yine yukarıdakilerin her birisi için yine kendi stok grubuna yapılan özel fiyatları bul=tipi 3

                Local_CeCmd.CommandText = "SELECT     tbCARFIYAT_1.CARFIYKODTIP, tbCARFIYAT_1.CARFIYKOD, tbCARFIYAT_1.CARFIYITEMNO FROM         tbCARFIYAT INNER JOIN                       tbCARFIYAT AS tbCARFIYAT_1 ON tbCARFIYAT.CARFIYSTKKOD = tbCARFIYAT_1.CARFIYKOD WHERE     (tbCARFIYAT.CARFIYKOD = @LISFIYNO)  AND (tbCARFIYAT.CARFIYSTKTIP = 3)  AND  tbCARFIYAT_1.CARFIYSTKKOD = @STKKOD  AND ((((tbCARFIYAT.CARFIYBASTAR <=" & SQLDateTime(System.DateTime.Now) & ") AND (tbCARFIYAT.CARFIYBITTAR >=" & SQLDateTime(System.DateTime.Now) & ")) OR ((tbCARFIYAT.CARFIYBASTAR =CONVERT(DATETIME,'1900-01-01 00:00:00',102))) AND (tbCARFIYAT.CARFIYBITTAR =CONVERT(DATETIME,'1900-01-01 00:00:00',102))))"
                Local_CeCmd.Parameters.Clear()
                Local_CeCmd.Parameters.Add(New SqlCeParameter("@LISFIYNO", cCARKART.CARLISFIYNO))
                Local_CeCmd.Parameters.Add(New SqlCeParameter("@STKKOD", If(cSTKKART.STKKOD, "")))
                Local_CeRds = Local_CeCmd.ExecuteReader()
                If Local_CeRds.Read Then
                    With oCarFiyat
                        .CARFIYKODTIP = IfDBNull(Local_CeRds("CARFIYKODTIP"), 0)
                        .CARFIYKOD = IfDBNull(Local_CeRds("CARFIYKOD"), "")
                        .CARFIYITEMNO = IfDBNull(Local_CeRds("CARFIYITEMNO"), 0)
                        .Select_Local()
                    End With
                    bFiyatBulundu = True
                End If
                Local_CeRds.Close()
                Local_CeRds.Dispose()
            End If


            glb_timer = glb_timer & "-Stok Fiyat pak son- " & " " & System.DateTime.Now.TimeOfDay.ToString & Chr(13) + Chr(10)

            If (bFiyatBulundu = False) Then
                'bir de bu tarifeyi barındıran stok grupları vardır
                'bu stok gruplarının da kontrol edilmesi lazım
                '***************************************
                Local_CeCmd.CommandText = "select CARFIYSTKKOD from  tbCARFIYAT   where  CARFIYKODTIP=1 AND CARFIYSTKTIP= 3  AND CARFIYKOD =@LISFIYNO "
                Local_CeCmd.Parameters.Clear()
                Local_CeCmd.Parameters.Add(New SqlCeParameter("@LISFIYNO", cCARKART.CARLISFIYNO))
                Local_CeRds = Local_CeCmd.ExecuteReader()
                If Local_CeRds.Read Then
                    CarFiyKod = IfDBNull(Local_CeRds("CARFIYSTKKOD"), "")
                End If
                Local_CeRds.Close()
                Local_CeRds.Dispose()

                glb_timer = glb_timer & "-Stok Gruplarına bak carfiyiskkod- " & " " & System.DateTime.Now.TimeOfDay.ToString & Chr(13) + Chr(10)

                ' Step 4, second part. It looks up rows of the tariff found above that are written
                ' for the stock's group (CARFIYSTKTIP 2, CARFIYKODTIP '2'). The join to tbSTKKART
                ' only requires that some stock card carries that group code; a join producing
                ' several rows does no harm because only the first is read.
                Local_CeCmd.CommandText = "SELECT  tbCARFIYAT.CARFIYKODTIP, tbCARFIYAT.CARFIYKOD, tbCARFIYAT.CARFIYITEMNO  FROM         tbCARFIYAT INNER JOIN                       tbSTKKART ON   tbCARFIYAT.CARFIYSTKKOD = tbSTKKART.STKGRUPKOD WHERE       (tbCARFIYAT.CARFIYKOD = @FIYKOD) AND (tbCARFIYAT.CARFIYSTKTIP = 2) AND   (tbCARFIYAT.CARFIYSTKKOD = @STKGRUPKOD) AND tbCARFIYAT.CARFIYKODTIP ='2'  AND ((((tbCARFIYAT.CARFIYBASTAR <=" & SQLDateTime(System.DateTime.Now) & ") AND (tbCARFIYAT.CARFIYBITTAR >=" & SQLDateTime(System.DateTime.Now) & ")) OR ((tbCARFIYAT.CARFIYBASTAR =CONVERT(DATETIME,'1900-01-01 00:00:00',102))) AND (tbCARFIYAT.CARFIYBITTAR =CONVERT(DATETIME,'1900-01-01 00:00:00',102))))"
                Local_CeCmd.Parameters.Clear()
                Local_CeCmd.Parameters.Add(New SqlCeParameter("@FIYKOD", If(CarFiyKod, "")))
                Local_CeCmd.Parameters.Add(New SqlCeParameter("@STKGRUPKOD", If(cSTKKART.STKGRUPKOD, "")))
                Local_CeRds = Local_CeCmd.ExecuteReader()
                If Local_CeRds.Read Then
                    With oCarFiyat
                        .CARFIYKODTIP = IfDBNull(Local_CeRds("CARFIYKODTIP"), 0)
                        .CARFIYKOD = IfDBNull(Local_CeRds("CARFIYKOD"), "")
                        .CARFIYITEMNO = IfDBNull(Local_CeRds("CARFIYITEMNO"), 0)
                        .Select_Local()
                    End With
                    bFiyatBulundu = True
                End If
                Local_CeRds.Close()
                Local_CeRds.Dispose()

                glb_timer = glb_timer & "-Stok Gruplarına paket sonr- " & " " & System.DateTime.Now.TimeOfDay.ToString & Chr(13) + Chr(10)
            End If
            ' Only the command is disposed; dbConnCE is left as it was.
            Local_CeCmd.Dispose()

        Else
            SqlCmd = New SqlCommand

            ' On failure the function returns Nothing before touching any text box, after telling
            ' the user the remote server could not be reached.
            If (StartDBConn() = False) Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Function
            Else
                bUzakBaglantiAcik = True
                SqlCmd.Connection = dbConn
            End If

            'Önce sadece stoğa yapılmış özel tarife=1 olanları bul

            SqlCmd.CommandText = "SELECT     CARFIYKODTIP, CARFIYKOD, CARFIYITEMNO  FROM  CARFIYAT  WHERE CARFIYKODTIP = 1 AND CARFIYKOD = @LISFIYNO AND CARFIYSTKKOD = @STKKOD  AND ((((CARFIYAT.CARFIYBASTAR <=" & SQLDateTime(System.DateTime.Now) & ") AND (CARFIYAT.CARFIYBITTAR >=" & SQLDateTime(System.DateTime.Now) & ")) OR ((CARFIYAT.CARFIYBASTAR =CONVERT(DATETIME,'1900-01-01 00:00:00',102))) AND (CARFIYAT.CARFIYBITTAR =CONVERT(DATETIME,'1900-01-01 00:00:00',102))))"
            SqlCmd.Parameters.Clear()
            SqlCmd.Parameters.Add(New SqlParameter("@LISFIYNO", cCARKART.CARLISFIYNO))
            SqlCmd.Parameters.Add(New SqlParameter("@STKKOD", If(cSTKKART.STKKOD, "")))
            SRV_SqlRds = SqlCmd.ExecuteReader()
            If SRV_SqlRds.Read Then
                glb_timer = glb_timer & "-1Stok Fiyat pak öncesi- " & " " & System.DateTime.Now.TimeOfDay.ToString & Chr(13) + Chr(10)
                With oCarFiyat
                    .CARFIYKODTIP = IfDBNull(SRV_SqlRds("CARFIYKODTIP"), 0)
                    .CARFIYKOD = IfDBNull(SRV_SqlRds("CARFIYKOD"), "")
                    .CARFIYITEMNO = IfDBNull(SRV_SqlRds("CARFIYITEMNO"), 0)
                End With
                bFiyatBulundu = True
            End If
            SRV_SqlRds.Close()
            ' Unlike the local branch, Select_Online is called only after SRV_SqlRds is closed, so
            ' no reader is open on dbConn while it runs. Every online step below keeps this order.
            If (bFiyatBulundu = True) Then
                oCarFiyat.Select_Online()
            End If


            If (bFiyatBulundu = False) Then
                'Yoksa stok gruplarına yapılmış özel tarife=1 olanları bul

                SqlCmd.CommandText = "SELECT     CARFIYKODTIP, CARFIYKOD, CARFIYITEMNO  FROM  CARFIYAT  WHERE CARFIYKODTIP = 1 AND CARFIYKOD = @LISFIYNO AND CARFIYSTKKOD = @STKGRUPKOD And CARFIYSTKTIP = '2'  AND ((((CARFIYAT.CARFIYBASTAR <=" & SQLDateTime(System.DateTime.Now) & ") AND (CARFIYAT.CARFIYBITTAR >=" & SQLDateTime(System.DateTime.Now) & ")) OR ((CARFIYAT.CARFIYBASTAR =CONVERT(DATETIME,'1900-01-01 00:00:00',102))) AND (CARFIYAT.CARFIYBITTAR =CONVERT(DATETIME,'1900-01-01 00:00:00',102))))"
                SqlCmd.Parameters.Clear()
                SqlCmd.Parameters.Add(New SqlParameter("@LISFIYNO", cCARKART.CARLISFIYNO))
                SqlCmd.Parameters.Add(New SqlParameter("@STKGRUPKOD", If(cSTKKART.STKGRUPKOD, "")))
                SRV_SqlRds = SqlCmd.ExecuteReader()
                If SRV_SqlRds.Read Then
                    glb_timer = glb_timer & "-1Stok Fiyat pak öncesi- " & " " & System.DateTime.Now.TimeOfDay.ToString & Chr(13) + Chr(10)
                    With oCarFiyat
                        .CARFIYKODTIP = IfDBNull(SRV_SqlRds("CARFIYKODTIP"), 0)
                        .CARFIYKOD = IfDBNull(SRV_SqlRds("CARFIYKOD"), "")
                        .CARFIYITEMNO = IfDBNull(SRV_SqlRds("CARFIYITEMNO"), 0)
                    End With
                    bFiyatBulundu = True
                End If
                SRV_SqlRds.Close()
                If (bFiyatBulundu = True) Then
                    oCarFiyat.Select_Online()
                End If
            End If


            glb_timer = glb_timer & "-2Stok Fiyat pak öncesi- " & " " & System.DateTime.Now.TimeOfDay.ToString & Chr(13) + Chr(10)

            If (bFiyatBulundu = False) Then
                'Bul yukarıdakilerin her birisi için yine kendi stok grubuna yapılan özel fiyatları bul=tipi 3

                SqlCmd.CommandText = "SELECT     CARFIYAT_1.CARFIYKODTIP, CARFIYAT_1.CARFIYKOD, CARFIYAT_1.CARFIYITEMNO FROM         CARFIYAT INNER JOIN                       CARFIYAT AS CARFIYAT_1 ON CARFIYAT.CARFIYSTKKOD = CARFIYAT_1.CARFIYKOD WHERE     (CARFIYAT.CARFIYKOD = @LISFIYNO)  AND (CARFIYAT.CARFIYSTKTIP = 3)  AND  CARFIYAT_1.CARFIYSTKKOD = @STKKOD  AND ((((CARFIYAT.CARFIYBASTAR <=" & SQLDateTime(System.DateTime.Now) & ") AND (CARFIYAT.CARFIYBITTAR >=" & SQLDateTime(System.DateTime.Now) & ")) OR ((CARFIYAT.CARFIYBASTAR =CONVERT(DATETIME,'1900-01-01 00:00:00',102))) AND (CARFIYAT.CARFIYBITTAR =CONVERT(DATETIME,'1900-01-01 00:00:00',102))))"
                SqlCmd.Parameters.Clear()
                SqlCmd.Parameters.Add(New SqlParameter("@LISFIYNO", cCARKART.CARLISFIYNO))
                SqlCmd.Parameters.Add(New SqlParameter("@STKKOD", If(cSTKKART.STKKOD, "")))
                SRV_SqlRds = SqlCmd.ExecuteReader()
                If SRV_SqlRds.Read Then
                    With oCarFiyat
                        .CARFIYKODTIP = IfDBNull(SRV_SqlRds("CARFIYKODTIP"), 0)
                        .CARFIYKOD = IfDBNull(SRV_SqlRds("CARFIYKOD"), "")
                        .CARFIYITEMNO = IfDBNull(SRV_SqlRds("CARFIYITEMNO"), 0)
                    End With
                    bFiyatBulundu = True
                End If
                SRV_SqlRds.Close()
                If (bFiyatBulundu = True) Then
                    oCarFiyat.Select_Online()
                End If
            End If


            glb_timer = glb_timer & "-Stok Fiyat pak son- " & " " & System.DateTime.Now.TimeOfDay.ToString & Chr(13) + Chr(10)

            If (bFiyatBulundu = False) Then
                'bir de bu tarifeyi barındıran stok grupları vardır
                'bu stok gruplarının da kontrol edilmesi lazım
                '***************************************
                SqlCmd.CommandText = "select CARFIYSTKKOD from  CARFIYAT   where  CARFIYKODTIP=1 AND CARFIYSTKTIP= 3  AND CARFIYKOD =@LISFIYNO "
                SqlCmd.Parameters.Clear()
                SqlCmd.Parameters.Add(New SqlParameter("@LISFIYNO", cCARKART.CARLISFIYNO))
                SRV_SqlRds = SqlCmd.ExecuteReader()
                If SRV_SqlRds.Read Then
                    StkGrupKod = IfDBNull(SRV_SqlRds("CARFIYSTKKOD"), "")
                End If
                SRV_SqlRds.Close()

                glb_timer = glb_timer & "-Stok Gruplarına bak carfiyiskkod- " & " " & System.DateTime.Now.TimeOfDay.ToString & Chr(13) + Chr(10)

                SqlCmd.CommandText = "SELECT  CARFIYAT.CARFIYKODTIP, CARFIYAT.CARFIYKOD, CARFIYAT.CARFIYITEMNO  FROM         CARFIYAT INNER JOIN                       STKKART ON   CARFIYAT.CARFIYSTKKOD = STKKART.STKGRUPKOD WHERE       (CARFIYAT.CARFIYKOD = @FIYKOD) AND (CARFIYAT.CARFIYSTKTIP = 2) AND   (CARFIYAT.CARFIYSTKKOD = @STKGRUPKOD) AND CARFIYAT.CARFIYKODTIP ='2'  AND ((((CARFIYAT.CARFIYBASTAR <=" & SQLDateTime(System.DateTime.Now) & ") AND (CARFIYAT.CARFIYBITTAR >=" & SQLDateTime(System.DateTime.Now) & ")) OR ((CARFIYAT.CARFIYBASTAR =CONVERT(DATETIME,'1900-01-01 00:00:00',102))) AND (CARFIYAT.CARFIYBITTAR =CONVERT(DATETIME,'1900-01-01 00:00:00',102))))"
                SqlCmd.Parameters.Clear()
                ' A Nothing StkGrupKod (no type-3 entry found) goes in as an empty string.
                SqlCmd.Parameters.Add(New SqlParameter("@FIYKOD", If(StkGrupKod, "")))
                SqlCmd.Parameters.Add(New SqlParameter("@STKGRUPKOD", If(cSTKKART.STKGRUPKOD, "")))
                SRV_SqlRds = SqlCmd.ExecuteReader()
                If SRV_SqlRds.Read Then
                    With oCarFiyat
                        .CARFIYKODTIP = IfDBNull(SRV_SqlRds("CARFIYKODTIP"), 0)
                        .CARFIYKOD = IfDBNull(SRV_SqlRds("CARFIYKOD"), "")
                        .CARFIYITEMNO = IfDBNull(SRV_SqlRds("CARFIYITEMNO"), 0)
                    End With
                    bFiyatBulundu = True
                End If
                SRV_SqlRds.Close()
                If (bFiyatBulundu = True) Then
                    oCarFiyat.Select_Online()
                End If
                glb_timer = glb_timer & "-Stok Gruplarına paket sonr- " & " " & System.DateTime.Now.TimeOfDay.ToString & Chr(13) + Chr(10)
            End If
            SqlCmd.Dispose()
            ' The remote connection is closed on the normal path here; HrErrH closes it on the
            ' error path.
            If (bUzakBaglantiAcik = True) Then
                StopDBConn()
            End If
        End If


        ' Applies the result to the form whether or not a row was found, so with no match the
        ' newly built object's values land in the boxes.
        With oCarFiyat
            ' A zero price leaves whatever txtFIYAT already holds. For example, a tariff that only
            ' gives discounts keeps the list price.
            If Not (.CARFIYTUTAR = 0) Then
                txtFIYAT.Text = .CARFIYTUTAR
            End If
            ' The five discount rates are always overwritten, including zeros, unlike the price
            ' above.
            txtIndirimOran1.Text = .CARFIYISKYUZ1
            txtIndirimOran2.Text = .CARFIYISKYUZ2
            txtIndirimOran3.Text = .CARFIYISKYUZ3
            txtIndirimOran4.Text = .CARFIYISKYUZ4
            txtIndirimOran5.Text = .CARFIYISKYUZ5
        End With
        Return oCarFiyat

' Error path. It closes whichever readers were created, releases a remote connection this call
' opened, and shows the error number and text.
HrErrH:
        If Not Local_CeRds Is Nothing Then
            Local_CeRds.Close()
        End If
        If Not SRV_SqlRds Is Nothing Then
            SRV_SqlRds.Close()
        End If
        If (bUzakBaglantiAcik = True) Then
            StopDBConn()
        End If

        ' After the message, control falls to End Function, so the function returns Nothing.
        MsgBox("(Apply_CariFiyatIskonto) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' True once the first Paint after activation has placed focus. It starts False, so the first
    ''' paint after loading also sets focus.
    ''' </summary>
    Private bMiktarOdakVerildi As Boolean

    ''' <summary>
    ''' Clears the flag whenever the form loses activation, so that the next activation's first
    ''' Paint moves focus again.
    ''' </summary>
    Private Sub frmFisItem_MiktarOdakSifirla(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        bMiktarOdakVerildi = False
    End Sub

    Private Sub frmFisItem_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Moves focus to the configured quantity box on the first repaint after the form becomes active.
        If bMiktarOdakVerildi Then Exit Sub
        bMiktarOdakVerildi = True
        ' A value of 1 starts entry in the second-unit quantity box; any other value uses the main
        ' quantity box.
        If (glb_bFisDetaydaMiktar2SeciliGelsin = 1) Then
            txtMIKTAR2.Focus()
        Else
            txtMIKTAR.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Returns True unless the user answers No. When glb_bUrnListedeVarMi is not 1, no check is
    ''' made and True is returned at once.
    ''' </summary>
    Private Function UrunListeyeEklensin() As Boolean
        'bu fonksiyonn amac:
        'Ekleneck urun listede varsa mesaj göster.
        'tekrar eklensin mi? sorusunu sor.

        On Error GoTo HrErrH
        Dim Durum As MsgBoxResult
        Dim i As Long
        Dim nMiktarToplam As Double

        ' Set first, so that an error later in the function still returns True through the
        ' handler.
        UrunListeyeEklensin = True


        If (glb_bUrnListedeVarMi = 1) Then
            'önce toplamı bul.
            nMiktarToplam = 0
            ' Adds up MIKTAR over every slip line with the same STKKOD that is not marked deleted;
            ' deleted lines never trigger the question.
            For i = 0 To (clFisSatir.Count - 1)
                ' VB's And does not short-circuit, so both comparisons run for every line.
                If (cSTKKART.STKKOD = CType(clFisSatir(i), clsFisSatir).STKKOD And CType(clFisSatir(i), clsFisSatir).bDeleted = 0) Then
                    'Bu madde kotrol edilsin
                    nMiktarToplam = nMiktarToplam + CType(clFisSatir.Item(i), clsFisSatir).MIKTAR
                End If
            Next


            ' The question is asked only for a positive total. Matching lines whose quantities add
            ' up to zero or less let the item be added silently.
            If (nMiktarToplam > 0) Then
                Durum = MsgBox("Seçtiğiniz stoktan listede " & nMiktarToplam & " " & cboSTKBIRIM.Text & " mevcut. Devam edilsin mi?", MsgBoxStyle.YesNo)
                If (Durum = MsgBoxResult.No) Then
                    UrunListeyeEklensin = False
                End If
            End If
        End If
        Exit Function

' After the message the function returns its current value: True, or False if the user had already
' answered No.
HrErrH:
        MsgBox("(UrunListeyeEklensin) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    Private Sub txtMIKTAR_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMIKTAR.LostFocus
        'Eğer sayı girilmişse tutar=miktar x fiyat
        If IsNumeric(txtMIKTAR.Text) Then
            ' The text is converted to Double implicitly, which is why IsNumeric guards the call.
            ' Pointer 1 refreshes txtMIKTAR2 from the main quantity.
            MiktarHesapla(txtMIKTAR.Text, 1)
        End If
    End Sub

    Private Sub txtMIKTAR_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMIKTAR.TextChanged
        ' Recalculates the totals on every change to txtMIKTAR, including the one MiktarHesapla
        ' makes when it writes this box for pointer 2.
        ToplamHesapla(True)
    End Sub
    ''' <summary>
    ''' Converts a quantity between the two units using STKBRM2CAR (divisor one way, multiplier the
    ''' other) and STKBRM2BOL (the reverse). A factor of zero or less is skipped, so with both at
    ''' zero the quantity is copied unchanged. Pointers 3 to 5 do nothing.
    ''' </summary>
    Private Sub MiktarHesapla(ByVal mMiktar As Double, ByVal nBirimPointer As Integer)
        On Error GoTo HrErrH
        Dim tmpMiktar As Double
        tmpMiktar = mMiktar

        If (nBirimPointer = 1) Then
            '************************************************************************************
            'Geldi miktar 1 kutudan yani 1 üst birimden
            'Eğer carpan varsa kuruyum
            'Kuruyum o halde
            If (cSTKKART.STKBRM2CAR > 0) Then
                ' Example: STKBRM2CAR 12 and STKBRM2BOL 0 turn 24 into 24 / 12 = 2. With
                ' STKBRM2BOL 3 as well, the result becomes 2 * 3 = 6.
                tmpMiktar = mMiktar / cSTKKART.STKBRM2CAR
            End If

            If (cSTKKART.STKBRM2BOL > 0) Then
                tmpMiktar = tmpMiktar * cSTKKART.STKBRM2BOL
            End If
            ' The result is written to the second-unit box only; txtMIKTAR itself is not rewritten
            ' here.
            txtMIKTAR2.Text = tmpMiktar
            '************************************************************************************
        ElseIf (nBirimPointer = 2) Then
            '************************************************************************************
            'Geldi miktar 2 kusarden yani 1 altbirimden
            'Eğer carpan varsa kuruyum
            'Kuruyum o halde
            If (cSTKKART.STKBRM2CAR > 0) Then
                ' This is the inverse of pointer 1. With STKBRM2CAR 12 and STKBRM2BOL 3, 6 becomes
                ' 6 * 12 = 72 and then 72 / 3 = 24, which gives back pointer 1's input.
                tmpMiktar = mMiktar * cSTKKART.STKBRM2CAR
            End If

            If (cSTKKART.STKBRM2BOL > 0) Then
                tmpMiktar = tmpMiktar / cSTKKART.STKBRM2BOL
            End If
            ' Writing txtMIKTAR raises its TextChanged event, so the totals are recalculated from
            ' the converted quantity.
            txtMIKTAR.Text = tmpMiktar
            '************************************************************************************

        ElseIf (nBirimPointer = 3) Then
            '************************************************************************************
            'Eğer scaning Kodu girilmişse
        ElseIf (nBirimPointer = 4) Then
            '************************************************************************************
            'Eğer serino girilmişse
        ElseIf (nBirimPointer = 5) Then
            '************************************************************************************
            'Eğer orjinal barkod girilmişse
        End If
        Exit Sub

HrErrH:
        MsgBox("(UrunListeyeEklensin) Hata:" & Err.Number & "-" & Err.Description)
    End Sub


End Class
