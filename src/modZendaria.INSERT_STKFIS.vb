' Moves a stock slip kept in the local SQL Server CE store (tbSTKFIS header, tbSTKHAR lines) to
' the server database, and updates server stock cards for dispatch and invoice movements.
' INSERT_STKFIS reads the local header, builds its document number from the EVRAKNO counter, takes
' the next server reference number and uploads the header. It then uploads each untransferred line
' under that new reference, and for non-invoice slips passes each line to the Kaydet_*_Stokfis
' helpers. Kaydet_StokKart_Irsaliye and Kaydet_StokKart_Fatura read slip-type flags, recompute a
' stock card's balance and price statistics, and write them back. All of them share the module's
' dbConn and dbConnCE connections.
Imports OpenNETCF
Imports OpenNETCF.Net
Imports System
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports PrilaLio.clsUser
Imports System.Convert
Imports System.Reflection
Imports System.ComponentModel
Imports CommDev
Partial Module modZendaria

    ''' <summary>
    ''' Returns the new server reference number, or 0 when no local header has this MID. The header
    ''' must be handled before its lines: lines are found by the old local reference and then
    ''' re-pointed to the new one. When bFatura is True, lines are uploaded but stock cards are not
    ''' touched here. FATFISEVRAKNO1 is stored as the slip's second document number.
    ''' </summary>
    Private Function INSERT_STKFIS(ByVal MID As Long, Optional ByVal bFatura As Boolean = False, Optional ByVal FATFISEVRAKNO1 As String = "") As Long
        Dim oCmd_SQLCE As New SqlCeCommand
        Dim oCmd_SQLCE2 As New SqlCeCommand
        Dim oCmd_SQLCE3 As New SqlCeCommand
        Dim oCmd_SQL As New SqlClient.SqlCommand
        Dim oSTKFIS As New clsSTKFIS(True)
        Dim oSTKHAR As New clsSTKHAR(True)
        Dim Fis_Turu As Long
        Dim EVRNO As Long
        Dim EVRONTAKI As String
        Dim EVRSIRANO As Integer
        Dim EVRHANEBOY As Long
        Dim FIS_TIPI As Long
        Dim sEvrakFormat As String
        Dim i As Long
        Dim STKFISREFNO As Long = 0
        oCmd_SQLCE3.Connection = dbConnCE
        oCmd_SQL.Connection = dbConn
        oCmd_SQLCE.Connection = dbConnCE
        ' MID is concatenated into the text. Only the first matching row is used.
        oCmd_SQLCE.CommandText = "SELECT * FROM tbSTKFIS  WHERE  MID=" & MID
        Dim oReader As SqlCeDataReader = oCmd_SQLCE.ExecuteReader
        If oReader.Read Then
            oSTKFIS = New clsSTKFIS(True)

            With oSTKFIS
                ' Select_Local fills the remaining header fields from the local store, keyed by
                ' this reference. FIS_TIPI is kept for the per-line stock helpers.
                .STKFISREFNO = CLng(oReader("STKFISREFNO"))
                .Select_Local()
                FIS_TIPI = .STKFISTIPI
            End With
            ' The local reference is saved before it is overwritten with the server number,
            ' because tbSTKHAR lines are still keyed by it.
            Dim STKFISREFNO_E As Long = oSTKFIS.STKFISREFNO
            ' These are the defaults when the slip type has no numbering row: EVRNO 0 means no
            ' first document number is built, and the width falls back to 6 digits.
            EVRNO = 0
            EVRHANEBOY = 6
            ' Joins the slip type to its numbering row for module 1. Only the first row read is
            ' used.
            oCmd_SQL.CommandText = "SELECT     STKFISTIP.STKFTNO, STKFISTIP.STKFTEVRAKNO, EVRAKNO.EVRONTAKI, EVRAKNO.EVRNO, EVRAKNO.EVRHANEBOY,EVRAKNO.EVRSIRANO FROM         STKFISTIP INNER JOIN  EVRAKNO ON STKFISTIP.STKFTEVRAKNO = EVRAKNO.EVRSIRANO WHERE     (EVRAKNO.EVRNOMODUL = 1) AND STKFISTIP.STKFTNO=" & oSTKFIS.STKFISTIPI & " ORDER BY STKFISTIP.STKFTNO"
            Dim oREader_SQL As SqlDataReader = oCmd_SQL.ExecuteReader
            If oREader_SQL.Read Then
                EVRNO = CLng(oREader_SQL("EVRNO"))
                EVRHANEBOY = CLng(oREader_SQL("EVRHANEBOY"))
                EVRONTAKI = CStr(oREader_SQL("EVRONTAKI"))
                EVRSIRANO = CInt(oREader_SQL("EVRSIRANO"))
            End If
            oREader_SQL.Close()
            If EVRNO > 0 Then
                sEvrakFormat = ""
                ' Builds a zero mask EVRHANEBOY long, so Format pads the number. For example,
                ' prefix " A ", EVRNO 42 and width 6 give "A000042".
                For i = 1 To EVRHANEBOY
                    sEvrakFormat = sEvrakFormat & "0"
                Next
                oSTKFIS.STKFISEVRAKNO1 = Trim(EVRONTAKI) & Format(EVRNO, sEvrakFormat)
            End If
            oSTKFIS.STKFISEVRAKNO2 = FATFISEVRAKNO1
            ' Starting at 1 means an empty STKFIS table, where MAX is NULL, gives the new slip
            ' reference 2. A MAX of 57 gives 58.
            STKFISREFNO = 1
            ' Writes the counter back so the next slip of this type gets the following number; for
            ' example, 42 is stored as 43.
            oCmd_SQL.CommandText = "update EVRAKNO set EVRNO=" & EVRNO + 1 & " where EVRNOMODUL=1 and EVRSIRANO=" & EVRSIRANO & ""
            oCmd_SQL.ExecuteNonQuery()
            oCmd_SQL.CommandText = "SELECT MAX(STKFISREFNO) AS MAX_STKFISREFNO FROM STKFIS"
            oREader_SQL = oCmd_SQL.ExecuteReader
            If oREader_SQL.Read Then
                If Not IsDBNull(oREader_SQL("MAX_STKFISREFNO")) Then STKFISREFNO = CLng(oREader_SQL("MAX_STKFISREFNO"))
            End If
            oREader_SQL.Close()
            STKFISREFNO = STKFISREFNO + 1
            oSTKFIS.STKFISREFNO = STKFISREFNO
            ' The header goes to the server with its new reference before any line is uploaded
            ' against it.
            oSTKFIS.UploadToServer()
            Dim HARREFDEGER As Long
            HARREFDEGER = 0
            ' The HARREFNO counter for module 1, subject 1 is read and incremented. It is then
            ' rewritten by delete and insert rather than update, so a missing row is simply
            ' created: 10 becomes 11, and no row becomes 1.
            oCmd_SQL.CommandText = "SELECT HARREFDEGER FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=1 "
            oREader_SQL = oCmd_SQL.ExecuteReader
            If oREader_SQL.Read Then
                HARREFDEGER = CLng(oREader_SQL("HARREFDEGER"))
            End If
            oREader_SQL.Close()
            HARREFDEGER = HARREFDEGER + 1
            oCmd_SQL.CommandText = "DELETE FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=1 "
            oCmd_SQL.ExecuteNonQuery()
            oCmd_SQL.CommandText = "INSERT INTO HARREFNO (HARREFMODUL,HARREFKONU,HARREFDEGER) VALUES(1,1," & HARREFDEGER & ")"
            oCmd_SQL.ExecuteNonQuery()
            oCmd_SQLCE2 = New SqlCeCommand
            oCmd_SQLCE2.Connection = dbConnCE
            ' Only lines not yet transferred (bTransfer=0) under the old local header reference
            ' are sent.
            oCmd_SQLCE2.CommandText = "SELECT * FROM tbSTKHAR  WHERE bTransfer=0 AND STKHARREFNO=" & STKFISREFNO_E
            Dim oReader_Har As SqlCeDataReader = oCmd_SQLCE2.ExecuteReader

            ' Each column is converted with CStr, CDate, CDbl or CLng, so a NULL in any of them
            ' makes the conversion throw and stops the loop part-way.
            While oReader_Har.Read
                oSTKHAR = New clsSTKHAR(True)

                Dim STKHARANADEPO_E As String
                Dim STKHARKARDEPO_E As String
                Dim STKHARSTKKOD_E As String
                Dim STKHARMIKTAR_E As Double
                Dim STKHARFIYAT_E As Double
                Dim STKHARTUTAR_E As Double
                With oSTKHAR
                    .STKHARREFNO = CLng(oReader_Har("STKHARREFNO"))
                    .STKHARTAR = CDate(oReader_Har("STKHARTAR"))
                    .STKHARTIPI = CLng(oReader_Har("STKHARTIPI"))
                    .STKHARGCFLAG = CLng(oReader_Har("STKHARGCFLAG"))
                    .STKHARKAYONC = CLng(oReader_Har("STKHARKAYONC"))
                    .STKHARDEPO = CLng(oReader_Har("STKHARDEPO"))
                    .STKHAROZELFIS = CLng(oReader_Har("STKHAROZELFIS"))
                    .STKHARIADE = CLng(oReader_Har("STKHARIADE"))
                    .STKHARKAYNAK = CLng(oReader_Har("STKHARKAYNAK"))
                    .STKHARCARKOD = CStr(oReader_Har("STKHARCARKOD"))
                    .STKHARREFNO2 = CLng(oReader_Har("STKHARREFNO2"))
                    .STKHARSTKCINS = CStr(oReader_Har("STKHARSTKCINS"))
                    .STKHARSTKBRM = CStr(oReader_Har("STKHARSTKBRM"))
                    .STKHARBARKOD = CStr(oReader_Har("STKHARBARKOD"))
                    .STKHAROZDESKOD = CStr(oReader_Har("STKHAROZDESKOD"))
                    .STKHARBENZERKOD = CStr(oReader_Har("STKHARBENZERKOD"))
                    .STKHARANADEPO = CStr(oReader_Har("STKHARANADEPO"))
                    .STKHARKARDEPO = CStr(oReader_Har("STKHARKARDEPO"))
                    .STKHARSTKKOD = CStr(oReader_Har("STKHARSTKKOD"))
                    .STKHARMIKTAR = CDbl(oReader_Har("STKHARMIKTAR"))
                    .STKHARFIYAT = CDbl(oReader_Har("STKHARFIYAT"))
                    .STKHARTUTAR = CDbl(oReader_Har("STKHARTUTAR"))
                    ' Copies of depot, stock code, quantity, price and amount are kept for the
                    ' stock helper calls made after the upload.
                    STKHARANADEPO_E = CStr(oReader_Har("STKHARANADEPO"))
                    STKHARKARDEPO_E = CStr(oReader_Har("STKHARKARDEPO"))
                    STKHARSTKKOD_E = CStr(oReader_Har("STKHARSTKKOD"))
                    STKHARMIKTAR_E = CDbl(oReader_Har("STKHARMIKTAR"))
                    STKHARFIYAT_E = CDbl(oReader_Har("STKHARFIYAT"))
                    STKHARTUTAR_E = CDbl(oReader_Har("STKHARTUTAR"))

                    .STKHARDOVKOD = CStr(oReader_Har("STKHARDOVKOD"))
                    .STKHARDOVTUR = CStr(oReader_Har("STKHARDOVTUR"))
                    .STKHARDOVTUTAR = CDbl(oReader_Har("STKHARDOVTUTAR"))
                    .STKHARACIKLAMA = CStr(oReader_Har("STKHARACIKLAMA"))
                    .STKHARKDVYUZ = CDbl(oReader_Har("STKHARKDVYUZ"))
                    .STKHARISKYUZ1 = CDbl(oReader_Har("STKHARISKYUZ1"))
                    .STKHARISKYUZ2 = CDbl(oReader_Har("STKHARISKYUZ2"))
                    .STKHARISKYTUT1 = CDbl(oReader_Har("STKHARISKYTUT1"))
                    .STKHARISKYTUT2 = CDbl(oReader_Har("STKHARISKYTUT2"))
                    .STKHARTOPLAMIND = CDbl(oReader_Har("STKHARTOPLAMIND"))
                    .STKHARKDVMATRAH = CDbl(oReader_Har("STKHARKDVMATRAH"))
                    .STKHARKDVTUTAR = CDbl(oReader_Har("STKHARKDVTUTAR"))
                    .STKHARTOPLAMTUT = CDbl(oReader_Har("STKHARTOPLAMTUT"))
                    .STKHARVADETAR = CDate(oReader_Har("STKHARVADETAR"))
                    .STKHARPARTINO = CStr(oReader_Har("STKHARPARTINO"))
                    .STKHARMASMER = CStr(oReader_Har("STKHARMASMER"))
                    .STKHARSERINO1 = CStr(oReader_Har("STKHARSERINO1"))
                    .STKHARSERINO2 = CStr(oReader_Har("STKHARSERINO2"))
                    .STKHARRB1 = CLng(oReader_Har("STKHARRB1"))
                    .STKHARRB2 = CLng(oReader_Har("STKHARRB2"))
                    .STKHARRB3 = CLng(oReader_Har("STKHARRB3"))
                    .STKHARRB4 = CLng(oReader_Har("STKHARRB4"))
                    .STKHARRB5 = CLng(oReader_Har("STKHARRB5"))
                    .STKHARFIYTIP = CStr(oReader_Har("STKHARFIYTIP"))
                    .STKHARSIRANO = CLng(oReader_Har("STKHARSIRANO"))
                    .STKHARTOPLAMMAS = CDbl(oReader_Har("STKHARTOPLAMMAS"))
                    .STKHARNETTUTAR = CDbl(oReader_Har("STKHARNETTUTAR"))
                    .STKHARNETFIYAT = CDbl(oReader_Har("STKHARNETFIYAT"))
                    .STKHARMALIYET = CDbl(oReader_Har("STKHARMALIYET"))
                    .STKHAROTVMATRAH = CDbl(oReader_Har("STKHAROTVMATRAH"))
                    .STKHAROTVORAN = CDbl(oReader_Har("STKHAROTVORAN"))
                    .STKHAROTVFIYAT = CDbl(oReader_Har("STKHAROTVFIYAT"))
                    .STKHARTOPOTV = CDbl(oReader_Har("STKHARTOPOTV"))
                    .STKHAROTVTUTAR = CDbl(oReader_Har("STKHAROTVTUTAR"))
                    .STKHARDOVFIYAT = CDbl(oReader_Har("STKHARDOVFIYAT"))
                    .STKHAREBTEN = CDbl(oReader_Har("STKHAREBTEN"))
                    .STKHAREBTBOY = CDbl(oReader_Har("STKHAREBTBOY"))
                    .STKHAREBTYUK = CDbl(oReader_Har("STKHAREBTYUK"))
                    .STKHAREBTHCM = CDbl(oReader_Har("STKHAREBTHCM"))
                    .STKHAREBTAGR = CDbl(oReader_Har("STKHAREBTAGR"))
                    .bTransfer = CLng(oReader_Har("bTransfer"))

                End With

                ' Re-points the line from the local header reference to the server reference
                ' assigned above.
                oSTKHAR.STKHARREFNO = oSTKFIS.STKFISREFNO
                'Transfer yap
                oSTKHAR.UploadToServer()
                ' Stock figures are updated per line only for non-invoice slips, using the slip
                ' type read from the header.
                If Not bFatura Then
                    Kaydet_DepoStokKart_Stokfis(FIS_TIPI, STKHARMIKTAR_E, STKHARFIYAT_E, STKHARSTKKOD_E, STKHARANADEPO_E, STKHARKARDEPO_E)
                    Kaydet_StokKart_Stokfis(FIS_TIPI, STKHARSTKKOD_E, STKHARMIKTAR_E, STKHARFIYAT_E)
                    Kaydet_StokMiz_Stokfis(FIS_TIPI, STKHARSTKKOD_E, STKHARANADEPO_E, STKHARKARDEPO_E, STKHARTUTAR_E, STKHARMIKTAR_E)
                End If
            End While
            oReader_Har.Close()
            oReader_Har.Dispose()
            oCmd_SQLCE2.Dispose()

        End If
        ' Reached whether or not a header row was found. When none was found, the function returns
        ' 0.
        oReader.Close()
        oReader.Dispose()
        oCmd_SQLCE.Dispose()
        INSERT_STKFIS = STKFISREFNO

    End Function
    ''' <summary>
    ''' Updates a stock card for a dispatch slip that carries five quantity units. The slip type's
    ''' flags decide the outcome: IADE=1 marks a return, TIP=1 an entry (otherwise an exit), and
    ''' STK=1 whether stock is affected at all. No return value is assigned.
    ''' </summary>
    Private Function Kaydet_StokKart_Irsaliye(ByVal FTNO As Long, ByVal sStokKod As String, ByVal mMiktar1 As Double, ByVal mMiktar2 As Double, ByVal mMiktar3 As Double, ByVal mMiktar4 As Double, ByVal mMiktar5 As Double, ByVal mFiyat As Double)
        On Error GoTo HataVar
        Dim mKalan1 As Double
        Dim mKalan2 As Double
        Dim mKalan3 As Double
        Dim mKalan4 As Double
        Dim mKalan5 As Double
        Dim mEAlisO As Double
        Dim mEAlisSon As Double
        Dim mESatisO As Double
        Dim mESatisSon As Double
        Dim mYAOF As Double
        Dim s_Kalan1 As Double
        Dim s_Kalan2 As Double
        Dim s_Kalan3 As Double
        Dim s_Kalan4 As Double
        Dim s_Kalan5 As Double
        Dim s_mEAlisO As Double
        Dim s_mEAlisSon As Double
        Dim s_mESatisO As Double
        Dim s_mESatisSon As Double
        Dim s_mYAOF As Double

        Dim bKayit As Boolean
        Dim Iade, Musteri_Satis, giris_cikis, Stok_Mst As Boolean
        Dim kolondeger As String
        Dim oCmd_SQL As New SqlClient.SqlCommand

        Stok_Mst = False
        Musteri_Satis = False
        giris_cikis = False
        Iade = False

        Dim oIRSGENFISTIP As New clsIRSGENFISTIP(True)
        With oIRSGENFISTIP
            .IRSGENFTNO = FTNO
            .Select_Local()
            If .IRSGENFTIADE = 1 Then Iade = True
            If .IRSGENFTTIP = 1 Then giris_cikis = True 'Giris
            If .IRSGENFTSTK = 1 Then Stok_Mst = True

        End With

        ' Slip types without the stock flag leave the card untouched.
        If Not Stok_Mst Then Exit Function
        oCmd_SQL.Connection = dbConn
        ' If several rows share the code, the last row's values win. If none match, bKayit stays
        ' False and nothing is written.
        oCmd_SQL.CommandText = "SELECT STKBAKIYE,STKBAKIYE2,STKBAKIYE3,STKBAKIYE4,STKBAKIYE5,STKEUAFIYAT,STKEPAFIYAT,STKEUSFIYAT,STKEPSFIYAT,STKYAOFIYAT FROM STKKART WHERE STKKOD = @STKKOD"
        oCmd_SQL.Parameters.AddWithValue("@STKKOD", sStokKod)
        Dim oREader_SQL As SqlDataReader = oCmd_SQL.ExecuteReader
        While oREader_SQL.Read
            s_Kalan1 = CDbl(oREader_SQL("STKBAKIYE"))
            s_Kalan2 = CDbl(oREader_SQL("STKBAKIYE2"))
            s_Kalan3 = CDbl(oREader_SQL("STKBAKIYE3"))
            s_Kalan4 = CDbl(oREader_SQL("STKBAKIYE4"))
            s_Kalan5 = CDbl(oREader_SQL("STKBAKIYE5"))
            s_mESatisO = CDbl(oREader_SQL("STKEUSFIYAT"))
            s_mESatisSon = CDbl(oREader_SQL("STKEPSFIYAT"))
            s_mEAlisO = CDbl(oREader_SQL("STKEUAFIYAT"))
            s_mEAlisSon = CDbl(oREader_SQL("STKEPAFIYAT"))
            s_mYAOF = CDbl(oREader_SQL("STKYAOFIYAT"))
            bKayit = True
        End While
        oREader_SQL.Close()

        If bKayit = True Then
            ' An exit subtracts each unit's quantity and an entry adds it. For example, a balance
            ' of 100 with quantity 5 becomes 95 on exit and 105 on entry.
            If giris_cikis = False And Stok_Mst = True Then
                mKalan1 = s_Kalan1 - mMiktar1
                mKalan2 = s_Kalan2 - mMiktar2
                mKalan3 = s_Kalan3 - mMiktar3
                mKalan4 = s_Kalan4 - mMiktar4
                mKalan5 = s_Kalan5 - mMiktar5
            Else
                If giris_cikis And Stok_Mst = True Then
                    mKalan1 = s_Kalan1 + mMiktar1
                    mKalan2 = s_Kalan2 + mMiktar2
                    mKalan3 = s_Kalan3 + mMiktar3
                    mKalan4 = s_Kalan4 + mMiktar4
                    mKalan5 = s_Kalan5 + mMiktar5
                End If
            End If
            ' A non-return exit tracks sale prices. The lowest is replaced when the price is lower
            ' or the stored lowest is 0, and the highest when the price is higher. With stored
            ' 12/20 and a price of 10, the result is 10/20. Purchase prices and the average are
            ' kept.
            If Iade = False And giris_cikis = False And Stok_Mst = True Then
                If mFiyat < s_mESatisO Or s_mESatisO = 0 Then mESatisO = mFiyat Else mESatisO = s_mESatisO
                If mFiyat > s_mESatisSon Then mESatisSon = mFiyat Else mESatisSon = s_mESatisSon
                mEAlisO = s_mEAlisO
                mEAlisSon = s_mEAlisSon
                mYAOF = s_mYAOF
            Else
                ' A non-return entry recomputes the weighted average cost from unit 1 only. A
                ' balance of 10 at 5 plus 10 incoming at 8 gives (50+80)/20 = 6.5. A zero total
                ' keeps the old average instead of dividing by zero.
                If Iade = False And giris_cikis = True And Stok_Mst = True Then
                    If (mMiktar1 + s_Kalan1) = 0 Then
                        mYAOF = s_mYAOF
                    Else
                        mYAOF = ((s_Kalan1 * s_mYAOF) + (mMiktar1 * mFiyat)) / (mMiktar1 + s_Kalan1)
                    End If
                    If mFiyat < s_mEAlisO Or s_mEAlisO = 0 Then mEAlisO = mFiyat Else mEAlisO = s_mEAlisO
                    If mFiyat > s_mEAlisSon Then mEAlisSon = mFiyat Else mEAlisSon = s_mEAlisSon
                    mESatisO = s_mESatisO
                    mESatisSon = s_mESatisSon
                Else
                    ' Returns keep every price as stored, but the balance still moves by
                    ' direction.
                    If Iade = True And Stok_Mst = True Then
                        mYAOF = s_mYAOF
                        mEAlisO = s_mEAlisO
                        mEAlisSon = s_mEAlisSon
                        mESatisO = s_mESatisO
                        mESatisSon = s_mESatisSon
                    End If
                End If
            End If

            ' Numbers are embedded as text after CommaToPoint. The key still comes from the
            ' @STKKOD parameter added to this same command for the select, so it is reused.
            oCmd_SQL.CommandText = "UPDATE STKKART SET STKBAKIYE = " & CommaToPoint(mKalan1) & "," & _
                "STKBAKIYE2 = " & CommaToPoint(mKalan2) & "," & _
                "STKBAKIYE3 = " & CommaToPoint(mKalan3) & "," & _
                "STKBAKIYE4 = " & CommaToPoint(mKalan4) & "," & _
                "STKBAKIYE5 = " & CommaToPoint(mKalan5) & ", " & _
                "STKEUAFIYAT = " & CommaToPoint(mEAlisO) & ", " & _
                "STKEPAFIYAT = " & CommaToPoint(mEAlisSon) & ", " & _
                "STKEUSFIYAT = " & CommaToPoint(mESatisO) & ", " & _
                "STKEPSFIYAT = " & CommaToPoint(mESatisSon) & ", " & _
                "STKYAOFIYAT=" & CommaToPoint(mYAOF) & " " & _
                "WHERE STKKOD = @STKKOD "
            oCmd_SQL.ExecuteNonQuery()

        End If
boyle:
        Exit Function
' The error is shown and raised again to the caller, and a
' write made before the error stays in place.
HataVar:
        ' Closes an open reader first, since it would block further commands on the shared
        ' connection.
        If oREader_SQL IsNot Nothing AndAlso Not oREader_SQL.IsClosed Then oREader_SQL.Close()
        MsgBox("Kaydet_StokKart_Irsaliye: Hata:" & Err.Number & "-" & Err.Description)
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    ''' Invoice counterpart of the dispatch update, with a single quantity and balance. It reads the
    ''' invoice slip type's return, direction and stock flags in the same way.
    ''' </summary>
    Private Function Kaydet_StokKart_Fatura(ByVal FTNO As Long, ByVal sStokKod As String, ByVal mMiktar As Double, ByVal mFiyat As Double)
        On Error GoTo HataVar
        Dim mKalan As Double
        Dim mEAlisO As Double
        Dim mEAlisSon As Double
        Dim mESatisO As Double
        Dim mESatisSon As Double
        Dim mYAOF As Double
        Dim s_Kalan As Double
        Dim s_mEAlisO As Double
        Dim s_mEAlisSon As Double
        Dim s_mESatisO As Double
        Dim s_mESatisSon As Double
        Dim s_mYAOF As Double
        Dim bKayit As Boolean
        Dim Iade, Musteri_Satis, giris_cikis, Stok_Mst, Cari_Mst As Boolean
        Dim kolondeger As String
        Dim oCmd_SQL As New SqlClient.SqlCommand
        Dim oCmd_SQL2 As New SqlClient.SqlCommand
        Stok_Mst = False
        Cari_Mst = False
        Musteri_Satis = False
        giris_cikis = False
        Iade = False

        Dim oFATGENFISTIP As New clsFATGENFISTIP(True)
        With oFATGENFISTIP
            .FATGENFTNO = FTNO
            .Select_Local()
            If .FATGENFTIADE = 1 Then Iade = True
            If .FATGENFTTIP = 1 Then giris_cikis = True 'Giris
            If .FATGENFTSTK = 1 Then Stok_Mst = True
            If .FATGENFTCAR = 1 Then Cari_Mst = True
        End With


        'STOK İŞLEMLERİ
        If Not Stok_Mst Then Exit Function
        oCmd_SQL.Connection = dbConn
        ' Reads the current balance and the price figures for this stock code. The last matching
        ' row wins, and no match leaves bKayit False, so nothing is written.
        oCmd_SQL.CommandText = "SELECT STKBAKIYE,STKEUAFIYAT,STKEPAFIYAT,STKEUSFIYAT,STKEPSFIYAT,STKYAOFIYAT FROM STKKART WHERE STKKOD = @STKKOD"
        oCmd_SQL.Parameters.AddWithValue("@STKKOD", sStokKod)
        Dim oREader_SQL As SqlDataReader = oCmd_SQL.ExecuteReader
        While oREader_SQL.Read
            s_Kalan = CDbl(oREader_SQL("STKBAKIYE"))
            s_mESatisO = CDbl(oREader_SQL("STKEUSFIYAT"))
            s_mESatisSon = CDbl(oREader_SQL("STKEPSFIYAT"))
            s_mEAlisO = CDbl(oREader_SQL("STKEUAFIYAT"))
            s_mEAlisSon = CDbl(oREader_SQL("STKEPAFIYAT"))
            s_mYAOF = CDbl(oREader_SQL("STKYAOFIYAT"))
            bKayit = True
        End While
        oREader_SQL.Close()

        If bKayit = True Then
            If giris_cikis = False And Stok_Mst = True Then
                ' Same direction rule as dispatch: an exit subtracts the quantity and an entry
                ' adds it.
                mKalan = s_Kalan - mMiktar
            Else
                If giris_cikis And Stok_Mst = True Then
                    mKalan = s_Kalan + mMiktar
                End If
            End If
            If Iade = False And giris_cikis = False And Stok_Mst = True Then
                ' Same sale-price tracking as dispatch for non-return exits. A stored lowest of 0
                ' is treated as unset and takes the price.
                If mFiyat < s_mESatisO Or s_mESatisO = 0 Then mESatisO = mFiyat Else mESatisO = s_mESatisO
                If mFiyat > s_mESatisSon Then mESatisSon = mFiyat Else mESatisSon = s_mESatisSon
                mEAlisO = s_mEAlisO
                mEAlisSon = s_mEAlisSon
                mYAOF = s_mYAOF
            Else
                If Iade = False And giris_cikis = True And Stok_Mst = True Then
                    If (mMiktar + s_Kalan) = 0 Then
                        mYAOF = s_mYAOF
                    Else
                        ' The weighted average uses the single invoice quantity. A balance of 4 at
                        ' 10 plus 6 at 15 gives (40+90)/10 = 13.
                        mYAOF = ((s_Kalan * s_mYAOF) + (mMiktar * mFiyat)) / (mMiktar + s_Kalan)
                    End If
                    If mFiyat < s_mEAlisO Or s_mEAlisO = 0 Then mEAlisO = mFiyat Else mEAlisO = s_mEAlisO
                    If mFiyat > s_mEAlisSon Then mEAlisSon = mFiyat Else mEAlisSon = s_mEAlisSon
                    mESatisO = s_mESatisO
                    mESatisSon = s_mESatisSon
                Else
                    ' Invoice returns keep every price as stored, but the balance still moves by
                    ' direction.
                    If Iade = True And Stok_Mst = True Then
                        mYAOF = s_mYAOF
                        mEAlisO = s_mEAlisO
                        mEAlisSon = s_mEAlisSon
                        mESatisO = s_mESatisO
                        mESatisSon = s_mESatisSon
                    End If
                End If
            End If

            ' The update runs on a second command, so the key parameter must be added to it
            ' separately.
            oCmd_SQL2.Connection = dbConn
            oCmd_SQL2.CommandText = "UPDATE STKKART SET STKBAKIYE = " & CommaToPoint(mKalan) & ", " & _
                "STKEUAFIYAT = " & CommaToPoint(mEAlisO) & ", " & _
                "STKEPAFIYAT = " & CommaToPoint(mEAlisSon) & ", " & _
                "STKEUSFIYAT = " & CommaToPoint(mESatisO) & ", " & _
                "STKEPSFIYAT = " & CommaToPoint(mESatisSon) & ", " & _
                "STKYAOFIYAT=" & CommaToPoint(mYAOF) & " " & _
                "WHERE STKKOD = @STKKOD "
            oCmd_SQL2.Parameters.AddWithValue("@STKKOD", sStokKod)
            oCmd_SQL2.ExecuteNonQuery()
        End If
boyle:
        Exit Function
' As in the dispatch version, the error is shown and raised again to the caller.
HataVar:
        ' The reader is closed before the error is shown and raised again, so the shared
        ' connection stays usable for the caller.
        If oREader_SQL IsNot Nothing AndAlso Not oREader_SQL.IsClosed Then oREader_SQL.Close()
        MsgBox("Kaydet_StokKart_Fatura: Hata:" & Err.Number & "-" & Err.Description)
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

End Module
