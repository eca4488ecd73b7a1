' Brings a customer account's recent movements from the remote SQL Server into the local SQL CE
' table tbCariHareket, and keeps running debit, credit and balance totals on local and server
' account and cash cards. DownloadCariHareket replaces an account's local rows with one
' carry-forward row plus the newest movements, each carrying a running balance. The two
' CariHareketGuncelle overloads append or remove local movement rows and, when the offline flags
' allow it, apply the same amounts to the local account card. The cash card functions do a read,
' add or subtract, and write cycle on tbKASAKART or on the server's KASAKART. Everything runs on
' the shared connections dbConn and dbConnCE, and only DownloadCariHareket opens and closes the
' remote one itself, through StartDBConn and StopDBConn.
Imports PrilaLio.modMain
Imports PrilaLio.modDefinitions
Imports PrilaLio.modEnums
Imports PrilaLio.modTicket
Imports PrilaLio.modUtility
Imports PrilaLio.modTable
Imports OpenNETCF.Net
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Drawing.Printing
Imports Bluebird.Printer
Imports System.XML

Partial Module modZendaria

    ''' <summary>
    ''' Returns True only after the local rows are replaced and committed. MaxActionCount sets how
    ''' many of the newest server movements arrive as individual rows; all older ones are folded
    ''' into a single carry-forward row.
    ''' </summary>
    Public Function DownloadCariHareket(ByVal CariKod As String, Optional ByVal MaxActionCount As Long = 10) As Boolean
        On Error GoTo err
        Dim drCe As SqlCeDataReader
        Dim dr As SqlDataReader
        Dim bDBConnStarted As Boolean = False
        Dim dbC As New SqlCommand
        ' The function name doubles as the return value, so every early exit and the error handler
        ' return False.
        DownloadCariHareket = False

        Dim dVade, dDevir As Double
        dVade = 0
        dDevir = 0

        Dim dTupBakiye As Double
        dTupBakiye = 0
        Dim dbCECari As New SqlCeCommand
        Dim trCe As SqlCeTransaction = Nothing

        ' If the remote connection cannot be opened, nothing local is touched. bDBConnStarted
        ' makes sure StopDBConn runs only for a connection this call opened.
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Return DownloadCariHareket
        Else
            bDBConnStarted = True
        End If

        dbC.Connection = dbConn
        dbCECari.Connection = dbConnCE
        ' Each command needs its own @CariKod, because SqlCommand and SqlCeCommand take different
        ' parameter types.
        dbC.Parameters.Add(New SqlParameter("@CariKod", CariKod))
        dbCECari.Parameters.Add(New SqlCeParameter("@CariKod", CariKod))


        ' The delete and every insert share one local transaction, so a failure part way restores
        ' the account's previous rows instead of leaving it empty.
        trCe = dbConnCE.BeginTransaction()
        dbCECari.Transaction = trCe
        'cari hareketlerini sil....
        dbCECari.CommandText = "DELETE FROM tbCariHareket WHERE CariKod = @CariKod"
        dbCECari.ExecuteNonQuery()


        ' The carry-forward sums every server movement except the newest MaxActionCount ones. The
        ' subtracted TOP subquery must keep the same ORDER BY as the TOP query below, so each movement is
        ' counted exactly once: either in this total or as a downloaded row.
        dbC.CommandText = " SELECT SUM(BORC) as BORC, SUM(ALACAK) as ALACAK FROM ( " & _
                                " SELECT CASE CARHARGCFLAG WHEN 1 THEN CARHARTUTAR ELSE 0 END as BORC, " & _
                                " CASE CARHARGCFLAG WHEN 1 THEN 0 ELSE CARHARTUTAR  END as ALACAK  FROM CARHAR WITH (NOLOCK) " & _
                                " WHERE CARHARCARKOD = @CariKod " & _
                                " UNION ALL SELECT -BORC, -ALACAK FROM ( " & _
                                " SELECT TOP " + CStr(MaxActionCount) + " CASE CARHARGCFLAG WHEN 1 THEN CARHARTUTAR ELSE 0 END as BORC, " & _
                                " CASE CARHARGCFLAG WHEN 1 THEN 0 ELSE CARHARTUTAR  END as ALACAK FROM CARHAR WITH (NOLOCK) " & _
                                " WHERE CARHARCARKOD = @CariKod " & _
                                " ORDER BY CARHARTAR DESC, CARHARKAYONC DESC, CARHARREFNO DESC, CARHARSIRANO DESC) t) u"

        ' The outer SUM always returns exactly one row. When there are no movements the sums are
        ' NULL, and IfDBNull turns them into 0.
        dr = dbC.ExecuteReader()

        If dr.Read() Then
            ' Only one of the two is set, depending on which side is larger. For example, older
            ' debits of 500 against credits of 300 give dDevir 200 and dTupBakiye 0; with the
            ' figures swapped, dTupBakiye would be 200.
            If IfDBNull(dr.Item("BORC"), 0) >= IfDBNull(dr.Item("ALACAK"), 0) Then
                dDevir = IfDBNull(dr.Item("BORC"), 0) - IfDBNull(dr.Item("ALACAK"), 0)
            Else
                dTupBakiye = IfDBNull(dr.Item("ALACAK"), 0) - IfDBNull(dr.Item("BORC"), 0)
            End If
        End If

        dr.Close()
        'devir için..
        dVade = dDevir - dTupBakiye

        ' dVade is now the signed opening balance (debit minus credit) and seeds the running
        ' balance of the rows below. The carry-forward row is written only when that balance is
        ' not zero, dated 1900-01-01 so it sorts before real movements. In the example above it
        ' stores Borc 200, Alacak 0, Bakiye 200.
        If dTupBakiye > 0 Or dDevir > 0 Then
            dbCECari.CommandText = "INSERT INTO tbCariHareket(CariKod,Tarih,FisTipKod,EvrakNo,Borc,Alacak,Bakiye,dtVade) " & _
                              "VALUES (@CariKod," & _
                              SQLDateTime(DateSerial(1900, 1, 1)) & ",'NAK.YEKÜN','',"
            ' Amounts are placed into the SQL text through CommaToPoint; only CariKod travels as a
            ' parameter here.
            dbCECari.CommandText = dbCECari.CommandText & CommaToPoint(dDevir) & _
                                                          "," & CommaToPoint(dTupBakiye) & _
                                                          "," & CommaToPoint(dVade) & "," & SQLDateTime(DateSerial(1900, 1, 1)) & ")"

            dbCECari.ExecuteNonQuery()
        End If

        ' The inner query takes the newest MaxActionCount movements in the same order as the
        ' carry-forward subquery. The outer ORDER BY puts them back oldest first, so the running
        ' balance builds in date order.
        dbC.CommandText = " SELECT * FROM (" & _
                        " SELECT TOP " + CStr(MaxActionCount) + " CARHARTAR,CARHARKAYONC,CARHARREFNO,CARHARISTIPKOD,CARHAREVRAKNO as EVRAKNO," & _
                        "CASE CARHARGCFLAG WHEN 1 THEN CARHARTUTAR ELSE 0 END as BORC, " & _
                        " CASE CARHARGCFLAG WHEN 1 THEN 0 ELSE CARHARTUTAR  END as ALACAK,CARHARVADETAR,CARHARACIKLAMA " & _
                        " FROM CARHAR WITH (NOLOCK) " & _
                        " WHERE CARHARCARKOD = @CariKod" & _
                        " ORDER BY CARHARTAR DESC, CARHARKAYONC DESC, CARHARREFNO DESC, CARHARSIRANO DESC " & _
                        " ) ss " & _
                        " ORDER BY CARHARTAR,CARHARKAYONC,CARHARREFNO"
        dr = dbC.ExecuteReader()

        ' These parameters are added once, before the loop, and each row only changes their
        ' values. @CariKod is still attached from the start of the function.
        dbCECari.Parameters.Add(New SqlCeParameter("@IsTipKod", ""))
        dbCECari.Parameters.Add(New SqlCeParameter("@EvrakNo", ""))

        While dr.Read()
            ' Each row stores the balance after itself. Continuing the example from 200, a 50
            ' debit gives 250, and a following 100 credit gives 150.
            dVade = dVade + (IfDBNull(dr.Item("BORC"), 0) - IfDBNull(dr.Item("ALACAK"), 0))

            dbCECari.Parameters("@IsTipKod").Value = CStr(IfDBNull(dr.Item("CARHARISTIPKOD"), ""))
            dbCECari.Parameters("@EvrakNo").Value = CStr(IfDBNull(dr.Item("EVRAKNO"), ""))
            ' NULL movement or due dates fall back to 1900-01-01. Single quotes in the description
            ' become spaces so the description stays inside its quoted literal.
            dbCECari.CommandText = "INSERT INTO tbCariHareket(CariKod,Tarih,FisTipKod,EvrakNo,Borc,Alacak,Bakiye,dtVade,Aciklama) " & _
                                      "VALUES (@CariKod," & _
                                      SQLDateTime(IfDBNull(dr.Item("CARHARTAR"), (DateSerial(1900, 1, 1)))) & ",@IsTipKod," & _
                                      "@EvrakNo," & _
                                      CommaToPoint(IfDBNull(dr.Item("BORC"), 0)) & "," & _
                                      CommaToPoint(IfDBNull(dr.Item("ALACAK"), 0)) & "," & _
                                      CommaToPoint(dVade) & "," & _
                                      SQLDateTime(IfDBNull(dr.Item("CARHARVADETAR"), (DateSerial(1900, 1, 1)))) & ",'" & _
                                      Replace(IfDBNull(dr.Item("CARHARACIKLAMA"), ""), "'", " ") & "')"


            dbCECari.ExecuteNonQuery()
        End While
        dr.Close()
        ' The commit happens only after every row is inserted. Setting trCe to Nothing stops the
        ' error handler from rolling back an already committed transaction if StopDBConn fails
        ' afterwards.
        trCe.Commit()
        trCe = Nothing

2:      If bDBConnStarted Then StopDBConn()
        Return True
err:
        If Not drCe Is Nothing Then drCe.Close()
        If Not dr Is Nothing Then dr.Close()
        ' Rolling back brings back the rows removed by the delete at the start.
        If Not trCe Is Nothing Then trCe.Rollback()

        If bDBConnStarted Then StopDBConn()
        MsgBox("DownloadCariHareket) Hata:" & Err.Number & "-" & Err.Description)
        Return DownloadCariHareket

    End Function
    ''' <summary>
    ''' Appends one movement to the local table. A CARHARGCFLAG of 1 makes CARHARTUTAR a debit, and
    ''' any other value makes it a credit.
    ''' </summary>
    Public Function CariHareketGuncelle(ByVal CARHARREFNO As Long, ByVal CARHARCARKOD As String, ByVal CARHARTAR As Date, _
                                     ByVal CARHARISTIPKOD As String, ByVal CARHAREVRAKNO As String, _
                                     ByVal CARHARTUTAR As Double, ByVal CARHARGCFLAG As Integer, ByVal CARHARVADETAR As Date)
        On Error GoTo hata_olustu
        Dim BORC, ALACAK, BAKIYE As Double
        Dim dbCE As New SqlCeCommand
        Dim DrCe As SqlCeDataReader

        Dim DevirBorc, DevirAlacak As Double

        dbCE.Connection = dbConnCE

        If CARHARGCFLAG = 1 Then '** BORC
            BORC = CARHARTUTAR
        Else
            ALACAK = CARHARTUTAR
        End If

        dbCE.Connection = dbConnCE
        dbCE.Parameters.Add(New SqlCeParameter("@CariKod", CARHARCARKOD))

        ' The local account card is adjusted only when bOnlineCariKart is 0 and
        ' glb_bOfflineCariBakiyeGuncelle is 1. CARBAKIYE is recomputed from the new totals, not
        ' adjusted. If no card row exists, the totals start from 0 and the UPDATE matches nothing.
        If bOnlineCariKart = 0 And glb_bOfflineCariBakiyeGuncelle = 1 Then
            Dim bBorcTop, bAlacakTop, bBakiye As Double
            dbCE.CommandText = "SELECT CARBORCTOP,CARALACAKTOP,CARBAKIYE " & _
                               " FROM tbCARKART where CARKOD=@CariKod"
            DrCe = dbCE.ExecuteReader
            If DrCe.Read Then
                bBorcTop = IfDBNull(DrCe.Item("CARBORCTOP"), 0)
                bAlacakTop = IfDBNull(DrCe.Item("CARALACAKTOP"), 0)
                bBakiye = IfDBNull(DrCe.Item("CARBAKIYE"), 0)
            End If
            DrCe.Close()
            DrCe.Dispose()

            bBorcTop = bBorcTop + BORC
            bAlacakTop = bAlacakTop + ALACAK
            bBakiye = bBorcTop - bAlacakTop
            dbCE.CommandText = "UPDATE tbCARKART set " & _
                               " CARBORCTOP=" & CommaToPoint(bBorcTop) & ",CARALACAKTOP=" & CommaToPoint(bAlacakTop) & "," & _
                               "CARBAKIYE=" & CommaToPoint(bBakiye) & _
                               "  where CARKOD=@CariKod "
            dbCE.ExecuteNonQuery()
        End If

        ' The sums over all local rows of the account, carry-forward row included, give the
        ' balance before this movement.
        dbCE.CommandText = "SELECT SUM(Borc) as DevirBorc ,SUM(Alacak) as DevirAlacak " & _
                           "FROM tbCariHareket WHERE CariKod = @CariKod"


        DrCe = dbCE.ExecuteReader
        If DrCe.Read Then
            DevirBorc = IfDBNull(DrCe.Item("DevirBorc"), 0)
            DevirAlacak = IfDBNull(DrCe.Item("DevirAlacak"), 0)
        End If
        DrCe.Close()
        DrCe.Dispose()

        ' Example: local rows summing to debit 700 and credit 450, plus a new 100 credit, give 0 -
        ' 100 + 700 - 450 = 150.
        BAKIYE = BORC - ALACAK + DevirBorc - DevirAlacak

        dbCE.Parameters.Add(New SqlCeParameter("@IsTipKod", CARHARISTIPKOD))
        dbCE.Parameters.Add(New SqlCeParameter("@EvrakNo", CARHAREVRAKNO))
        ' CarHarMID stores CARHARREFNO, the key the one-argument overload uses to find and delete
        ' these rows.
        dbCE.CommandText = "INSERT INTO tbCariHareket " & _
                             "(CariKod,Tarih,FisTipKod,EvrakNo,Borc,Alacak,CarHarMID,Bakiye,dtVade) " & _
                             "VALUES (@CariKod," & _
                             SQLDateTime(IfDBNull(CARHARTAR, (DateSerial(1900, 1, 1)))) & ",@IsTipKod,@EvrakNo," & CommaToPoint(BORC) & _
                             "," & CommaToPoint(ALACAK) & "," & CARHARREFNO & ", " & CommaToPoint(BAKIYE) & "," & _
                             SQLDateTime(IfDBNull(CARHARVADETAR, (DateSerial(1900, 1, 1)))) & ")"
        dbCE.ExecuteNonQuery()
        dbCE.Dispose()

        Exit Function
hata_olustu:
        If Not DrCe Is Nothing Then DrCe.Close()
        MsgBox("CariHareketGuncelle) Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' The server-side counterpart of the local card update, run against CARKART on dbConn. It
    ''' never calls StartDBConn, so the caller must already have dbConn open. It returns True only
    ''' after the UPDATE runs.
    ''' </summary>
    Private Function CariBakiyeGuncelle(ByVal CariKod As String, ByVal Borc As Double, ByVal Alacak As Double) As Boolean
        On Error GoTo hata_olustu
        CariBakiyeGuncelle = False
        Dim dbC As New SqlCommand
        Dim dr As SqlDataReader

        Dim bBorcTop, bAlacakTop, bBakiye As Double

        dbC.Connection = dbConn
        dbC.Parameters.Add(New SqlParameter("@CariKod", CariKod))

        dbC.CommandText = "SELECT CARBORCTOP,CARALACAKTOP,CARBAKIYE " & _
                          " FROM CARKART WITH (NOLOCK) where CARKOD=@CariKod"
        dr = dbC.ExecuteReader
        If dr.Read Then
            bBorcTop = IfDBNull(dr.Item("CARBORCTOP"), 0)
            bAlacakTop = IfDBNull(dr.Item("CARALACAKTOP"), 0)
            bBakiye = IfDBNull(dr.Item("CARBAKIYE"), 0)
        End If
        dr.Close()
        bBorcTop += Borc
        bAlacakTop += Alacak
        bBakiye = bBorcTop - bAlacakTop
        dbC.CommandText = "UPDATE CARKART set " & _
                          " CARBORCTOP=" & CommaToPoint(bBorcTop) & ",CARALACAKTOP=" & CommaToPoint(bAlacakTop) & "," & _
                          "CARBAKIYE=" & CommaToPoint(bBakiye) & _
                          "  where CARKOD=@CariKod "
        dbC.ExecuteNonQuery()

        CariBakiyeGuncelle = True
        Exit Function
hata_olustu:
        If Not dr Is Nothing Then dr.Close()

        MsgBox("CariBakiyeGuncelle) Hata:" & Err.Number & "-" & Err.Description)
        Return CariBakiyeGuncelle
    End Function
    Private Function CARI_BAKIYE_GUNCELLE_SQL() As String
        On Error GoTo hata_olustu
        CARI_BAKIYE_GUNCELLE_SQL = ""
        Dim SQL As String = ""
        SQL += "SELECT @CARBORCTOP=CARBORCTOP,@CARALACAKTOP=CARALACAKTOP,@CARBAKIYE=CARBAKIYE FROM CARKART WITH (NOLOCK) WHERE CARKOD=@CARIKOD" + vbCrLf
        SQL += "SET @CARBORCTOP = @CARBORCTOP + @BORC" + vbCrLf
        SQL += "SET @CARALACAKTOP = @CARALACAKTOP + @ALACAK" + vbCrLf
        SQL += "SET @CARBAKIYE = @CARBORCTOP - @CARALACAKTOP" + vbCrLf
        SQL += "UPDATE CARKART SET CARBORCTOP=@CARBORCTOP,CARALACAKTOP=@CARALACAKTOP,CARBAKIYE=@CARBAKIYE WHERE CARKOD=@CARIKOD" + vbCrLf
        ' @@ERROR reflects only the statement just before it, so this check must stay right after
        ' the UPDATE.
        SQL += " IF @@ERROR <> 0 GOTO FAILURE " + vbCrLf
        Return SQL
hata_olustu:

        MsgBox("CARI_BAKIYE_GUNCELLE_SQL) Hata:" & Err.Number & "-" & Err.Description)
        Return CARI_BAKIYE_GUNCELLE_SQL
    End Function
    ''' <summary>
    ''' Removes a local movement by its CarHarMID and, under the same offline flags as the appending
    ''' overload, takes its amounts back off the local account card. It returns True even when no
    ''' row matches.
    ''' </summary>
    Public Function CariHareketGuncelle(ByVal CARHARREFNO As Long) As Boolean
        On Error GoTo hata_olustu
        CariHareketGuncelle = False
        Dim BORC, ALACAK, BAKIYE, dCariBorcTop, dCariAlacakTop, dCariBakiye As Double
        Dim dbCE As New SqlCeCommand
        Dim DrCe As SqlCeDataReader
        Dim sCariKod As String = ""

        dbCE.Connection = dbConnCE

        dbCE.CommandText = "SELECT CariKod,Alacak,Borc FROM tbCariHareket " & _
                           "WHERE CarHarMID = " & CARHARREFNO

        DrCe = dbCE.ExecuteReader
        ' Every row of the movement is summed (a cash invoice has its debit and its cash credit),
        ' as the delete below removes them all. If no row matches, the amounts stay zero.
        While DrCe.Read
            ' Every matching row is summed, because the delete below removes all of them. With no
            ' match, the amounts stay 0 and the card is left with the same totals.
            BORC += IfDBNull(DrCe.Item("Borc"), 0)
            ALACAK += IfDBNull(DrCe.Item("Alacak"), 0)
            sCariKod = IfDBNull(DrCe.Item("CariKod"), 0)
        End While
        DrCe.Close()
        DrCe.Dispose()
        If bOnlineCariKart = 0 And glb_bOfflineCariBakiyeGuncelle = 1 Then

            dbCE.Parameters.Add(New SqlCeParameter("@CariKod", sCariKod))
            dbCE.CommandText = "select CARBORCTOP,CARALACAKTOP,CARBAKIYE  FROM tbCARKART where CARKOD=@CariKod"
            DrCe = dbCE.ExecuteReader
            If DrCe.Read Then
                dCariBorcTop = IfDBNull(DrCe.Item("CARBORCTOP"), 0)
                dCariAlacakTop = IfDBNull(DrCe.Item("CARALACAKTOP"), 0)
            End If
            DrCe.Close()
            DrCe.Dispose()

            ' Subtracting reverses exactly what the appending overload added. For example, totals
            ' of 1000 and 400 less a 100 debit give 900 and 400, with a balance of 500.
            dCariBorcTop -= BORC
            dCariAlacakTop -= ALACAK
            dCariBakiye = dCariBorcTop - dCariAlacakTop
            dbCE.CommandText = "update tbCARKART set " & _
                               " CARBORCTOP=" & CommaToPoint(dCariBorcTop) & ",CARALACAKTOP=" & CommaToPoint(dCariAlacakTop) & "," & _
                               "CARBAKIYE=" & CommaToPoint(dCariBakiye) & _
                               "  where CARKOD=@CariKod "

            dbCE.ExecuteNonQuery()
            dbCE.Parameters.Clear()
        End If


        ' This delete must stay after the reads above, because the amounts are taken from these
        ' rows. The Bakiye values already stored on the account's other rows are not recomputed.
        dbCE.CommandText = "DELETE FROM tbCariHareket " & _
                           "WHERE CarHarMID = " & CARHARREFNO

        dbCE.ExecuteNonQuery()
        dbCE.Dispose()

        Return True
hata_olustu:
        If Not DrCe Is Nothing Then DrCe.Close()
        MsgBox("CariHareketGuncelle) Hata:" & Err.Number & "-" & Err.Description)
        Return CariHareketGuncelle
    End Function
    ''' <summary>
    ''' Insert adds the amounts to the local cash card and Delete subtracts them. Any other
    ''' IslemTipi leaves the totals alone but still rewrites KASBAKIYE as KASBORCTOP minus
    ''' KASALACAKTOP.
    ''' </summary>
    Public Function KasaKartBakiyeGuncelle(ByVal KasaKod As String, ByVal Borc As Double, ByVal Alacak As Double, ByVal IT As IslemTipi) As Boolean
        On Error GoTo hata_olustu
        KasaKartBakiyeGuncelle = False
        Dim dbCE As New SqlCeCommand
        Dim DrCe As SqlCeDataReader

        Dim KasBorcTop, KasAlacakTop, KasBakiye As Double

        dbCE.Connection = dbConnCE
        dbCE.Parameters.Add(New SqlCeParameter("@KasaKod", KasaKod))

        dbCE.CommandText = "select KASBORCTOP,KASALACAKTOP,KASBAKIYE " & _
                            " from tbKASAKART where KASKOD=@KasaKod"
        DrCe = dbCE.ExecuteReader
        If DrCe.Read Then
            KasBorcTop = IfDBNull(DrCe.Item("KASBORCTOP"), 0)
            KasAlacakTop = IfDBNull(DrCe.Item("KASALACAKTOP"), 0)
            KasBakiye = IfDBNull(DrCe.Item("KASBAKIYE"), 0)
        End If
        DrCe.Close()
        DrCe.Dispose()
        ' Example: totals of 1000 and 400 with Delete, Borc 100 and Alacak 0 become 900 and 400,
        ' and the balance becomes 500.
        If IT = IslemTipi.Insert Then
            KasBorcTop = KasBorcTop + Borc
            KasAlacakTop = KasAlacakTop + Alacak
        Else
            If IT = IslemTipi.Delete Then
                KasBorcTop = KasBorcTop - Borc
                KasAlacakTop = KasAlacakTop - Alacak
            End If
        End If
        KasBakiye = KasBorcTop - KasAlacakTop
        dbCE.CommandText = "update tbKASAKART set " & _
                           "KASBORCTOP=" & CommaToPoint(KasBorcTop) & ",KASALACAKTOP=" & CommaToPoint(KasAlacakTop) & "," & _
                           "KASBAKIYE=" & CommaToPoint(KasBakiye) & _
                           "  where KASKOD=@KasaKod "
        dbCE.ExecuteNonQuery()
        dbCE.Dispose()

        Return True
hata_olustu:
        If Not DrCe Is Nothing Then DrCe.Close()
        MsgBox("KasaKartBakiyeGuncelle) Hata:" & Err.Number & "-" & Err.Description)
        Return KasaKartBakiyeGuncelle
    End Function
    ''' <summary>
    ''' The same logic as the local version, applied to KASAKART on dbConn. It never calls
    ''' StartDBConn, so dbConn must already be open or the first read jumps to the handler.
    ''' </summary>
    Public Function KasaKartBakiyeGuncelleServer(ByVal KasaKod As String, ByVal Borc As Double, ByVal Alacak As Double, ByVal IT As IslemTipi) As Boolean
        On Error GoTo hata_olustu
        KasaKartBakiyeGuncelleServer = False
        Dim dbC As New SqlCommand
        Dim DR As SqlDataReader

        Dim KasBorcTop, KasAlacakTop, KasBakiye As Double

        dbC.Connection = dbConn
        dbC.Parameters.Add(New SqlParameter("@KasaKod", KasaKod))

        dbC.CommandText = "select KASBORCTOP,KASALACAKTOP,KASBAKIYE " & _
                          " from KASAKART WITH (NOLOCK) where KASKOD=@KasaKod"
        DR = dbC.ExecuteReader
        If DR.Read Then
            KasBorcTop = IfDBNull(DR.Item("KASBORCTOP"), 0)
            KasAlacakTop = IfDBNull(DR.Item("KASALACAKTOP"), 0)
            KasBakiye = IfDBNull(DR.Item("KASBAKIYE"), 0)
        End If
        DR.Close()
        If IT = IslemTipi.Insert Then
            KasBorcTop = KasBorcTop + Borc
            KasAlacakTop = KasAlacakTop + Alacak
        Else
            If IT = IslemTipi.Delete Then
                KasBorcTop = KasBorcTop - Borc
                KasAlacakTop = KasAlacakTop - Alacak
            End If
        End If
        KasBakiye = KasBorcTop - KasAlacakTop
        dbC.CommandText = "update KASAKART set " & _
                           "KASBORCTOP=" & CommaToPoint(KasBorcTop) & ",KASALACAKTOP=" & CommaToPoint(KasAlacakTop) & "," & _
                           "KASBAKIYE=" & CommaToPoint(KasBakiye) & _
                           "  where KASKOD=@KasaKod "
        dbC.ExecuteNonQuery()

        Return True
hata_olustu:
        If Not DR Is Nothing Then DR.Close()
        MsgBox("KasaKartBakiyeGuncelle) Hata:" & Err.Number & "-" & Err.Description)
        Return KasaKartBakiyeGuncelleServer
    End Function

    ''' <summary>
    ''' Each design property's getter returns a fixed string. The setter only assigns to its own
    ''' parameter, so setting a value has no lasting effect.
    ''' </summary>
    Public Property ListDesignFatura() As Object
        Get
            Return "ListFatura_V01.02"
        End Get
        Set(ByVal value As Object)
            value = ListDesignFatura
        End Set
    End Property
    Public Property ListDesignSiparis() As Object
        Get
            Return "ListSiparis_V01.01"
        End Get
        Set(ByVal value As Object)
            value = ListDesignSiparis
        End Set
    End Property
    Public Property ListDesignIrsaliye() As Object
        Get
            Return "ListIrsaliye"
        End Get
        Set(ByVal value As Object)
            value = ListDesignIrsaliye
        End Set
    End Property
    Public Property ListDesignStokFis() As Object
        Get
            Return "ListStokFis"
        End Get
        Set(ByVal value As Object)
            value = ListDesignStokFis
        End Set
    End Property

    Public Property ListDesignStokSatir() As Object
        Get
            Return "ListStok_V2.6"
        End Get
        Set(ByVal value As Object)
            value = ListDesignStokSatir
        End Set
    End Property

End Module
