' Keeps stock, cash-register and current-account card totals in step with stock slips and
' invoices, and looks up prices, exchange rates and VAT rates for other code. The three private
' Kaydet_ routines follow one pattern on the shared server connection dbConn: read the card's
' current figures with a parameterised SELECT, close the reader, work out new figures from the
' slip or invoice type flags, and write them back with a single UPDATE. The lookup routines use
' either the local SqlServerCe connection dbConnCE or dbConn, depending on bOnlineStokKart. When a
' lookup has to open dbConn itself through StartDBConn, it closes it again with StopDBConn. Every
' routine traps errors with On Error GoTo, shows a message box and returns its default value
' instead of raising. The short-description functions turn a module number and slip type number
' into a label made of the number, a hyphen and a short code.
Imports System.Data.SqlClient
Imports System.Data
Imports System.Data.SqlServerCe

Partial Module modZendaria


#Region "STOKFIS KAYDET"
    ''' <summary>
    ''' Applies one stock slip line of type FTNO, quantity mMiktar and unit price mFiyat to the
    ''' STKKART row of sStokKod. The row holds the balance, the lowest and highest sale and purchase
    ''' prices, the average purchase price and a separate special balance. The function never
    ''' assigns its own result, so callers get Nothing back whether it succeeds or fails.
    ''' </summary>
    Private Function Kaydet_StokKart_Stokfis(ByVal FTNO As Long, ByVal sStokKod As String, ByVal mMiktar As Double, ByVal mFiyat As Double)
        On Error GoTo Err

        Dim mBAKIYE As Double
        Dim mSFiyat As Double
        Dim mAFiyat As Double
        Dim mEskiBakiye As Double
        Dim mEUSFIYAT As Double
        Dim mEPSFIYAT As Double
        Dim mEUAFIYAT As Double
        Dim mEPAFIYAT As Double
        Dim mUAFIYAT As Double
        Dim mPAFIYAT As Double
        Dim mYOAFIYAT As Double
        Dim mOBAKIYE As Double
        Dim BulunduMu As Boolean
        Dim IadeFisiMi As Boolean
        Dim GirisFisiMi As Boolean
        Dim DepoFisiMi As Boolean
        Dim OzelFisMi As Boolean
        Dim cmdSelect As New SqlCommand
        Dim cmdUpdate As New SqlCommand
        BulunduMu = False
        IadeFisiMi = False
        GirisFisiMi = False
        DepoFisiMi = False
        OzelFisMi = False

        ' Each flag counts as set only when its column in the slip type record equals 1. Any other
        ' value, including 0, leaves the flag False.
        Dim cSTKGENFISTIP As New clsSTKGENFISTIP(True)
        cSTKGENFISTIP.STKGENFTNO = FTNO
        cSTKGENFISTIP.Select_Local()
        With cSTKGENFISTIP
            If .STKGENFTIADE = 1 Then IadeFisiMi = True
            If .STKGENFTTIP = 1 Then GirisFisiMi = True
            If .STKGENFTDEPO = 1 Then DepoFisiMi = True
            If .STKGENFTOZELFIS = 1 Then OzelFisMi = True
        End With

        cmdSelect.Connection = dbConn
        cmdSelect.CommandText = "SELECT STKBAKIYE,STKEUAFIYAT,STKEPAFIYAT,STKEUSFIYAT,STKEPSFIYAT,STKYAOFIYAT,STKOZELBAKIYE FROM STKKART " & _
                             "WHERE STKKOD = @STKKOD"
        cmdSelect.Parameters.Add(New SqlParameter("@STKKOD", If(sStokKod, "")))
        Dim rsSelect As SqlDataReader
        rsSelect = cmdSelect.ExecuteReader
        ' If several rows matched, the last one read wins. If none matched, BulunduMu stays False
        ' and nothing is written. Each column is assigned straight to a Double, so a NULL in any
        ' of them raises and jumps to Err.
        While rsSelect.Read
            mEskiBakiye = rsSelect("STKBAKIYE")
            mEUSFIYAT = rsSelect("STKEUSFIYAT")
            mEPSFIYAT = rsSelect("STKEPSFIYAT")
            mEUAFIYAT = rsSelect("STKEUAFIYAT")
            mEPAFIYAT = rsSelect("STKEPAFIYAT")
            mYOAFIYAT = rsSelect("STKYAOFIYAT")
            mOBAKIYE = rsSelect("STKOZELBAKIYE")
            BulunduMu = True
        End While
        rsSelect.Close()

        If BulunduMu Then
            Dim mYeniOBAKIYE As Double

            ' Starts from the stored special balance so that only the special-slip branch changes
            ' it. Every other branch writes it back unchanged.
            mYeniOBAKIYE = mOBAKIYE
            ' When neither GirisFisiMi, OzelFisMi nor DepoFisiMi is set, the quantity is taken out
            ' of the balance. When only GirisFisiMi is set, it is added.
            If GirisFisiMi = False And OzelFisMi = False And DepoFisiMi = False Then
                mBAKIYE = mEskiBakiye - mMiktar
            ElseIf GirisFisiMi = True And OzelFisMi = False And DepoFisiMi = False Then
                mBAKIYE = mEskiBakiye + mMiktar
            End If

            ' Covers outgoing, non-return, ordinary slips. A stored price of 0 is treated as unset
            ' for the lowest sale price. Example: stored lowest 0, stored highest 10, slip price 8
            ' gives a lowest of 8 and a highest of 10. Purchase prices and the average are carried
            ' over.
            If GirisFisiMi = False And OzelFisMi = False And DepoFisiMi = False And IadeFisiMi = False Then
                If mFiyat < mEUSFIYAT Or mEUSFIYAT = 0 Then
                    mSFiyat = mFiyat
                Else
                    mSFiyat = mEUSFIYAT
                End If
                If mFiyat > mEPSFIYAT Then
                    mAFiyat = mFiyat
                Else
                    mAFiyat = mEPSFIYAT
                End If
                mUAFIYAT = mEUAFIYAT
                mPAFIYAT = mEPAFIYAT
                mYOAFIYAT = mYOAFIYAT
            ElseIf GirisFisiMi = True And OzelFisMi = False And DepoFisiMi = False Then
                ' Weighted average over the stored balance before this slip. Example: 10 units
                ' averaging 5 plus 30 received at 7 gives (50 + 210) / 40 = 6.5. When the stored
                ' balance and the quantity sum to zero, the old average is kept so the division
                ' cannot be by zero.
                If mMiktar + mEskiBakiye <> 0 Then
                    mYOAFIYAT = ((mEskiBakiye * mYOAFIYAT) + (mMiktar * mFiyat)) / (mMiktar + (mEskiBakiye))
                Else
                    mYOAFIYAT = mYOAFIYAT
                End If
                mYOAFIYAT = Math.Round(mYOAFIYAT, 4)
                ' When IadeFisiMi is set, the lowest and highest purchase prices are left as they
                ' were. Only the average takes the slip price.
                If IadeFisiMi = False Then
                    If mFiyat < mEUAFIYAT Or mEUAFIYAT = 0 Then
                        mUAFIYAT = mFiyat
                    Else
                        mUAFIYAT = mEUAFIYAT
                    End If
                    If mFiyat > mEPAFIYAT Then
                        mPAFIYAT = mFiyat
                    Else
                        mPAFIYAT = mEPAFIYAT
                    End If
                Else
                    mUAFIYAT = mEUAFIYAT
                    mPAFIYAT = mEPAFIYAT
                End If
                ' Incoming slips leave the lowest and highest sale prices untouched.
                mSFiyat = mEUSFIYAT
                mAFiyat = mEPSFIYAT
            ElseIf OzelFisMi = False And DepoFisiMi = True Then
                ' A depot slip leaves the balance unchanged, yet it updates all four price
                ' extremes and the average as if the goods had arrived. It uses the same weighted
                ' formula as the incoming branch but without the rounding to 4 decimals. This
                ' branch is also reached when GirisFisiMi is set, because the branch above needs
                ' DepoFisiMi to be False.
                mBAKIYE = mEskiBakiye
                If (mFiyat < mEUSFIYAT) Or mEUSFIYAT = 0 Then
                    mSFiyat = mFiyat
                Else
                    mSFiyat = mEUSFIYAT
                End If
                If mFiyat > mEPSFIYAT Then
                    mAFiyat = mFiyat
                Else
                    mAFiyat = mEPSFIYAT
                End If
                If mMiktar + mEskiBakiye <> 0 Then
                    mYOAFIYAT = ((mEskiBakiye * mYOAFIYAT) + (mMiktar * mFiyat)) / (mMiktar + (mEskiBakiye))
                End If
                If mFiyat < mEUAFIYAT Or mEUAFIYAT = 0 Then
                    mUAFIYAT = mFiyat
                Else
                    mUAFIYAT = mEUAFIYAT
                End If
                If mFiyat > mEPAFIYAT Then
                    mPAFIYAT = mFiyat
                Else
                    mPAFIYAT = mEPAFIYAT
                End If
            ElseIf OzelFisMi = True Then
                ' A special slip moves only STKOZELBAKIYE: added for incoming, subtracted
                ' otherwise, even if DepoFisiMi is also set. The main balance and every price are
                ' written back as read.
                If GirisFisiMi = True Then
                    mYeniOBAKIYE = mOBAKIYE + mMiktar
                Else
                    mYeniOBAKIYE = mOBAKIYE - mMiktar
                End If
                mBAKIYE = mEskiBakiye
                mSFiyat = mEUSFIYAT
                mAFiyat = mEPSFIYAT
                mUAFIYAT = mEUAFIYAT
                mPAFIYAT = mEPAFIYAT
                mYOAFIYAT = mYOAFIYAT
            Else
                ' Only an outgoing return slip that is neither special nor a depot slip reaches
                ' this branch. Its balance was already reduced above, while every price is kept.
                mSFiyat = mEUSFIYAT
                mAFiyat = mEPSFIYAT
                mUAFIYAT = mEUAFIYAT
                mPAFIYAT = mEPAFIYAT
                mYOAFIYAT = mYOAFIYAT
            End If

            cmdUpdate.Connection = dbConn
            ' All seven columns are written in one statement. The numbers go into the SQL text
            ' through CommaToPoint, while the stock code goes in as a parameter.
            cmdUpdate.CommandText = "UPDATE STKKART SET " & _
                       "STKBAKIYE = " & CommaToPoint(mBAKIYE) & _
                       ", " & "STKEUAFIYAT = " & CommaToPoint(mUAFIYAT) & _
                       ", " & "STKEPAFIYAT = " & CommaToPoint(mPAFIYAT) & _
                       ", " & "STKEUSFIYAT = " & CommaToPoint(mSFiyat) & _
                       ", " & "STKEPSFIYAT = " & CommaToPoint(mAFiyat) & _
                       ", " & "STKYAOFIYAT=" & CommaToPoint(mYOAFIYAT) & _
                       "," & "STKOZELBAKIYE = " & CommaToPoint(mYeniOBAKIYE) & _
                       " WHERE STKKOD = @STKKOD "
            cmdUpdate.Parameters.Add(New SqlParameter("@STKKOD", If(sStokKod, "")))
            cmdUpdate.ExecuteNonQuery()
        End If

        Exit Function
Err:
        ' rsSelect is Nothing if the failure came before the reader was created. The error is only
        ' shown, so the caller cannot tell a failed update from a successful one.
        If Not rsSelect Is Nothing Then rsSelect.Close()
        MsgBox("Kaydet_StokKart_Stokfis: Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Posts an invoice amount to the KASAKART row of sKasaKod. A domestic sale invoice adds the
    ''' amount to the debit total, a domestic sale return adds it to the credit total, and the
    ''' balance is recomputed as debit minus credit. Example: debit 100, credit 40 and a sale of 25
    ''' give debit 125 and balance 85. KASSONTAHTAR takes the server's GetDate().
    ''' </summary>
    Private Function Kaydet_KasaKart_Fatura(ByVal FTNO As Long, ByVal sKasaKod As String, ByVal mCarHarTutar As Double)
        On Error GoTo Err

        Dim mKasALACAKTOP As Double
        Dim mKasBORCTOP As Double
        Dim mKasBAKIYE As Double

        Dim cmdSelect As New SqlCommand
        Dim cmdUpdate As New SqlCommand

        cmdSelect.Connection = dbConn
        Dim rsSelect As SqlDataReader

        cmdSelect.CommandText = "SELECT KASBAKIYE,KASALACAKTOP,KASBORCTOP FROM KASAKART " & _
                             "WHERE KASKOD = @KASKOD"
        cmdSelect.Parameters.Add(New SqlParameter("@KASKOD", If(sKasaKod, "")))
        rsSelect = cmdSelect.ExecuteReader

        If rsSelect.Read Then
            If FTNO = FaturaFTNO.YurtIciSatisFaturasi Then
                mKasBORCTOP = rsSelect("KASBORCTOP") + mCarHarTutar
                mKasALACAKTOP = rsSelect("KASALACAKTOP")
            ElseIf FTNO = FaturaFTNO.YurtIciSatisIadeFaturasi Then
                mKasBORCTOP = rsSelect("KASBORCTOP")
                mKasALACAKTOP = rsSelect("KASALACAKTOP") + mCarHarTutar
            End If

            mKasBAKIYE = mKasBORCTOP - mKasALACAKTOP
            ' The reader has to be closed before the UPDATE runs on the same dbConn, because
            ' SqlClient refuses a second command on a connection with an open reader unless
            ' multiple active result sets are enabled.
            rsSelect.Close()

            cmdUpdate.Connection = dbConn
            cmdUpdate.CommandText = "UPDATE KASAKART SET " & _
                       "KASBAKIYE = " & CommaToPoint(mKasBAKIYE) & _
                       ", " & "KASBORCTOP = " & CommaToPoint(mKasBORCTOP) & _
                       ", " & "KASALACAKTOP = " & CommaToPoint(mKasALACAKTOP) & _
                       ", " & "KASSONTAHTAR = GetDate() WHERE KASKOD = @KASKOD "
            cmdUpdate.Parameters.Add(New SqlParameter("@KASKOD", If(sKasaKod, "")))
            cmdUpdate.ExecuteNonQuery()
        End If
        ' Reached both when no card was found and after the update. Closing a reader that is
        ' already closed does nothing.
        rsSelect.Close()
        Exit Function
Err:
        If Not rsSelect Is Nothing Then rsSelect.Close()
        MsgBox("Kaydet_KasaKart_Fatura: Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Posts an invoice amount to the CARKART row of sCarKod, but only for invoice types whose
    ''' FATGENFTCAR is 1. Example: debit 200, credit 50 and an incoming invoice of 30 give credit 80
    ''' and balance 120.
    ''' </summary>
    Private Function Kaydet_CariKart_Fatura(ByVal FTNO As Long, ByVal sCarKod As String, ByVal mCarHarTutar As Double)
        On Error GoTo Err
        Dim mCARALACAKTOP As Double
        Dim mCARBORCTOP As Double
        Dim mCARBAKIYE As Double

        Dim cmdSelect As New SqlClient.SqlCommand
        Dim cmdUpdate As New SqlClient.SqlCommand
        Dim Iade As Boolean
        Dim Giris As Boolean
        Dim StokHar As Boolean
        Dim CariHar As Boolean

        Iade = False
        Giris = False
        StokHar = False
        CariHar = False

        Dim cFATGENFISTIP As New clsFATGENFISTIP(True)
        cFATGENFISTIP.FATGENFTNO = FTNO
        cFATGENFISTIP.Select_Local()
        With cFATGENFISTIP
            If .FATGENFTIADE = 1 Then Iade = True
            If .FATGENFTTIP = 1 Then Giris = True
            If .FATGENFTSTK = 1 Then StokHar = True
            If .FATGENFTCAR = 1 Then CariHar = True
        End With

        ' Invoice types that do not touch current accounts return here, before any query, leaving
        ' the card untouched.
        If CariHar = False Then Exit Function

        cmdSelect.Connection = dbConn
        cmdSelect.CommandText = "SELECT CARBAKIYE,CARALACAKTOP,CARBORCTOP FROM CARKART " & _
                             "WHERE CARKOD = @CARKOD "
        cmdSelect.Parameters.Add(New SqlParameter("@CARKOD", If(sCarKod, "")))
        Dim rsSelect As SqlDataReader
        rsSelect = cmdSelect.ExecuteReader

        If rsSelect.Read Then
            mCARBORCTOP = rsSelect("CARBORCTOP")
            mCARALACAKTOP = rsSelect("CARALACAKTOP")
            ' When Giris is not set, the amount is added to the debit total. When it is set, the
            ' amount goes to the credit total. The balance is always debit minus credit.
            If Giris = False And CariHar = True Then
                mCARBORCTOP = mCARBORCTOP + mCarHarTutar
            ElseIf Giris = True And CariHar = True Then
                mCARALACAKTOP = mCARALACAKTOP + mCarHarTutar
            End If
            mCARBAKIYE = mCARBORCTOP - mCARALACAKTOP
            rsSelect.Close()

            cmdUpdate.Connection = dbConn
            cmdUpdate.CommandText = "UPDATE CARKART SET " & _
                   "CARBAKIYE = " & CommaToPoint(mCARBAKIYE) & _
                   ", " & "CARBORCTOP = " & CommaToPoint(mCARBORCTOP) & _
                   ", " & "CARALACAKTOP = " & CommaToPoint(mCARALACAKTOP) & _
                   " WHERE CARKOD = @CARKOD "
            cmdUpdate.Parameters.Add(New SqlParameter("@CARKOD", If(sCarKod, "")))
            cmdUpdate.ExecuteNonQuery()
        Else
            ' No matching card: the reader is closed and nothing is written.
            rsSelect.Close()
        End If
        Exit Function
Err:
        If Not rsSelect Is Nothing Then rsSelect.Close()
        MsgBox("Kaydet_CariKart_Fatura: Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

#End Region

#Region "UTILITY FUNCTIONS"
    ''' <summary>
    ''' Returns a new clsSTKFIYAT filled from the newest price row for STKKOD in price list
    ''' sCariFiyatNo, optionally limited to one currency. If no row matches, or the function exits
    ''' early, the caller gets the object as its constructor left it. The source is the local
    ''' tbSTKFIYAT when bOnlineStokKart is 0, and the server table STKFIYAT otherwise.
    ''' </summary>
    Public Function GetStokFiyat(ByVal STKKOD As String, Optional ByVal STKFIYITEMNO As Long = -1, Optional ByVal STKFIYDOVKOD As String = "", Optional ByVal sCariFiyatNo As String = "") As clsSTKFIYAT
        On Error GoTo Err
        Dim blnSql As Boolean
        Dim cmd As SqlCeCommand
        Dim cmd_Sql As SqlCommand
        Dim rs As SqlCeDataReader
        Dim rs_Sql As SqlDataReader
        Dim ScriptIlave As String
        Dim bCariFiy As Long
        GetStokFiyat = New clsSTKFIYAT(True)
        With GetStokFiyat
            ScriptIlave = ""
            ' A price list number is required. A blank or non-numeric sCariFiyatNo leaves bCariFiy
            ' at 0, and so does "0", so the function exits with the empty object. "3" adds " AND
            ' STKFIYNO = 3" to the filter.
            If IsNumeric(sCariFiyatNo) Then bCariFiy = CLng(sCariFiyatNo)
            If bCariFiy > 0 Then
                ScriptIlave &= " AND STKFIYNO = " & bCariFiy
            Else
                Exit Function
            End If
            blnSql = False
            ' A blank or whitespace-only currency code means any currency. Otherwise the code is
            ' bound as a parameter in whichever branch runs below.
            If (Trim(STKFIYDOVKOD) <> "") Then ScriptIlave &= " AND STKFIYDOVKOD=@STKFIYDOVKOD"
            If bOnlineStokKart = 0 Then
                cmd = New SqlCeCommand
                If Not dbConnCE.State = ConnectionState.Open Then
                    MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.Information)
                    Exit Function
                End If

                With cmd
                    .Connection = dbConnCE

                    ' Sorting by MID descending and reading just the first row picks the most
                    ' recently stored local price that matches.
                    .CommandText = "SELECT STKFIYTUTAR,STKFIYKDVFLAG,STKFIYDOVKOD,STKFIYDOVTUR FROM tbSTKFIYAT WHERE STKFIYSTKKOD = @STKFIYSTKKOD " & ScriptIlave & " ORDER BY MID DESC"
                    .Parameters.Add(New SqlCeParameter("@STKFIYSTKKOD", Trim(STKKOD)))
                    If (Trim(STKFIYDOVKOD) <> "") Then .Parameters.Add(New SqlCeParameter("@STKFIYDOVKOD", STKFIYDOVKOD))

                    rs = .ExecuteReader
                    If rs.Read Then
                        GetStokFiyat.STKFIYTUTAR = rs("STKFIYTUTAR")
                        GetStokFiyat.STKFIYKDVFLAG = rs("STKFIYKDVFLAG")
                        GetStokFiyat.STKFIYDOVKOD = rs("STKFIYDOVKOD")
                        GetStokFiyat.STKFIYDOVTUR = rs("STKFIYDOVTUR")
                    End If
                    rs.Close()
                    rs.Dispose()
                    .Dispose()
                End With

            Else
                cmd_Sql = New SqlCommand
                ' blnSql is True only when dbConn was already open. If this call had to open it,
                ' blnSql stays False, so StopDBConn afterwards closes just the connection this
                ' call opened.
                If dbConn.State = ConnectionState.Open Then
                    blnSql = True
                Else
                    If Not StartDBConn() Then
                        MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                        Exit Function
                    Else
                        blnSql = False
                    End If
                End If

                With cmd_Sql
                    .Connection = dbConn

                    ' STKFIYAT has no MID here. The download fills tbSTKFIYAT in STKFIYITEMNO order, so
                    ' the highest STKFIYITEMNO is the row the local path picks.
                    .CommandText = "SELECT TOP 1 STKFIYTUTAR,STKFIYKDVFLAG,STKFIYDOVKOD,STKFIYDOVTUR FROM STKFIYAT WHERE STKFIYSTKKOD = @STKFIYSTKKOD " & ScriptIlave & " ORDER BY STKFIYITEMNO DESC"
                    .Parameters.Add(New SqlParameter("@STKFIYSTKKOD", Trim(STKKOD)))
                    If (Trim(STKFIYDOVKOD) <> "") Then .Parameters.Add(New SqlParameter("@STKFIYDOVKOD", STKFIYDOVKOD))
                    rs_Sql = .ExecuteReader
                    If rs_Sql.Read Then
                        GetStokFiyat.STKFIYTUTAR = rs_Sql("STKFIYTUTAR")
                        GetStokFiyat.STKFIYKDVFLAG = rs_Sql("STKFIYKDVFLAG")
                        GetStokFiyat.STKFIYDOVKOD = rs_Sql("STKFIYDOVKOD")
                        GetStokFiyat.STKFIYDOVTUR = rs_Sql("STKFIYDOVTUR")
                    End If
                    rs_Sql.Close()
                End With
                If Not blnSql Then StopDBConn()
            End If
        End With
        Exit Function
Err:
        If Not rs Is Nothing Then rs.Close()
        If Not rs_Sql Is Nothing Then rs_Sql.Close()
        ' The connection is closed on error only if this call opened it. On the local path cmd_Sql
        ' is still Nothing, so StopDBConn is not called.
        If Not cmd_Sql Is Nothing AndAlso Not cmd_Sql.Connection Is Nothing AndAlso Not blnSql Then StopDBConn()

        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Returns the most recent rate of type DOVHARTUR for currency DOVHARKOD whose date is not
    ''' later than now. For example, with rates dated last week and tomorrow, last week's rate wins.
    ''' It reads only the local tbDOVHAR, whatever bOnlineStokKart says. The result is 0 when no row
    ''' matches, when the rate is NULL, or when an error occurs, because the result is set to 0
    ''' first.
    ''' </summary>
    Public Function GetDovizKuru(ByVal DOVHARKOD As String, ByVal DOVHARTUR As String) As Double
        On Error GoTo Err

        Dim cmd As SqlCeCommand
        Dim rs As SqlCeDataReader
        GetDovizKuru = 0
        cmd = New SqlCeCommand
        With cmd
            .CommandText = "SELECT DOVHARTUT FROM tbDOVHAR" & _
                            " WHERE DOVHARTAR <= " & SQLDateTime(Now) & _
                            " AND DOVHARKOD = @DOVHARKOD" & _
                            " AND DOVHARTUR = @DOVHARTUR ORDER BY DOVHARTAR DESC"
            .Parameters.Add(New SqlCeParameter("@DOVHARKOD", If(DOVHARKOD, "")))
            .Parameters.Add(New SqlCeParameter("@DOVHARTUR", If(DOVHARTUR, "")))
            .Connection = dbConnCE
            rs = .ExecuteReader
            If rs.Read Then
                GetDovizKuru = IfDBNull(rs("DOVHARTUT"), 0)
            End If
            rs.Close()
            rs.Dispose()
        End With
        Exit Function
Err:
        If Not rs Is Nothing Then rs.Close()
        MsgBox("HATA(GetDovizKuru): " & Err.Number & " " & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Looks up the VAT rate for a VAT class number, locally or on the server depending on
    ''' bOnlineStokKart, opening and closing dbConn the same way as GetStokFiyat. The result starts
    ''' at 0, so an early exit or an error returns 0. STKGENKDVNO is a Long, so only digits reach
    ''' the SQL text.
    ''' </summary>
    Public Function GetStokKDVOran(ByVal STKGENKDVNO As Long) As Double
        On Error GoTo Err
        Dim blnSql As Boolean
        Dim cmd As SqlCeCommand
        Dim cmd_Sql As SqlCommand
        blnSql = False
        GetStokKDVOran = 0
        If bOnlineStokKart = 0 Then
            cmd = New SqlCeCommand
            If Not dbConnCE.State = ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.Information)
                Exit Function
            End If
            With cmd
                .Connection = dbConnCE
                .CommandText = "SELECT KDVKISORAN FROM tbKDVKISIM" & _
                                " WHERE KDVKISNO=" & STKGENKDVNO
                ' ExecuteScalar returns the first column of the first row, and the value passes
                ' through IfDBNull with 0 as the fallback.
                GetStokKDVOran = IfDBNull(.ExecuteScalar, 0)
                .Dispose()
            End With
        Else
            cmd_Sql = New SqlCommand
            If dbConn.State = ConnectionState.Open Then
                blnSql = True
            Else
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    Exit Function
                Else
                    blnSql = False
                End If
            End If

            With cmd_Sql
                .Connection = dbConn
                ' Uses a three-part name, so the rate is read from the database named in
                ' sZENDARIA_MASTER, whatever database dbConn is currently on.
                .CommandText = "SELECT KDVKISORAN FROM " & sZENDARIA_MASTER & "..KDVKISIM" & _
                                " WHERE KDVKISNO=" & STKGENKDVNO
                GetStokKDVOran = IfDBNull(.ExecuteScalar, 0)
            End With
            If Not blnSql Then StopDBConn()
        End If
        Exit Function
Err:
        If Not cmd_Sql Is Nothing AndAlso Not cmd_Sql.Connection Is Nothing AndAlso Not blnSql Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Modül numarasına göre, Ordinal''a uygun FisTip String Değerini döndürür. Ör. SF
    ''' </summary>
    Public Function GetFisTipKisaAciklama(ByVal ModulNo As ModuleNumber, ByVal FTNO As Long) As String
        ' Routes to the describer for the given module. A module number not listed here falls out
        ' of the Select, and the function returns Nothing, the default for String.
        Select Case ModulNo
            Case ModuleNumber.StokFisleri
                Return GetStokFisiFisTipKisaAciklama(FTNO)
            Case ModuleNumber.Faturalar
                Return GetFaturaFisTipKisaAciklama(FTNO)
            Case ModuleNumber.Irsaliyeler
                Return GetIrsaliyeFisTipKisaAciklama(FTNO)
            Case ModuleNumber.Siparisler
                Return GetSiparisFisTipKisaAciklama(FTNO)
            Case ModuleNumber.KasaFisi
                Return GetKasaFisiFisTipKisaAciklama(FTNO)
            Case ModuleNumber.DigerIslemler
                Return GetDigerIslemlerFisTipKisaAciklama(FTNO)

        End Select
    End Function

    ''' <summary>
    ''' Builds the label from the numeric value of FTNO, a hyphen and a code. Some codes are shared:
    ''' DFA and DFS are used for both depot and other slips, so only the number prefix tells those
    ''' labels apart. A value not listed returns "BOŞ" with no number.
    ''' </summary>
    Private Function GetStokFisiFisTipKisaAciklama(ByVal FTNO As StokFisiFTNO) As String
        Select Case FTNO
            Case StokFisiFTNO.DevirFisi
                Return CInt(FTNO) & "-DF"
            Case StokFisiFTNO.NormalFisAlis
                Return CInt(FTNO) & "-NFA"
            Case StokFisiFTNO.NormalFisSatis
                Return CInt(FTNO) & "-NFS"
            Case StokFisiFTNO.DepoFisiAlis
                Return CInt(FTNO) & "-DFA"
            Case StokFisiFTNO.DepoFisiSatis
                Return CInt(FTNO) & "-DFS"
            Case StokFisiFTNO.UretimFisiAlis
                Return CInt(FTNO) & "-UFA"
            Case StokFisiFTNO.UretimFisiSatis
                Return CInt(FTNO) & "-UFS"
            Case StokFisiFTNO.KonsinyeFisiAlis
                Return CInt(FTNO) & "-KFA"
            Case StokFisiFTNO.KonsinyeFisiSatis
                Return CInt(FTNO) & "-KFS"
            Case StokFisiFTNO.SatisIadeFisi
                Return CInt(FTNO) & "-SIF"
            Case StokFisiFTNO.AlisIadeFisi
                Return CInt(FTNO) & "-AIF"
            Case StokFisiFTNO.SayimFisi
                Return CInt(FTNO) & "-SF"
            Case StokFisiFTNO.SayimFarkiFisiAlis
                Return CInt(FTNO) & "-SFFA"
            Case StokFisiFTNO.SayimFarkiFisiSatis
                Return CInt(FTNO) & "-SFFS"
            Case StokFisiFTNO.OzelDevirFisi
                Return CInt(FTNO) & "-ODF"
            Case StokFisiFTNO.OzelFisAlis
                Return CInt(FTNO) & "-OFA"
            Case StokFisiFTNO.OzelFisSatis
                Return CInt(FTNO) & "-OFS"
            Case StokFisiFTNO.PartiFisiAlis
                Return CInt(FTNO) & "-PFA"
            Case StokFisiFTNO.PartiFisiSatis
                Return CInt(FTNO) & "-PFS"
            Case StokFisiFTNO.RenkBedenFisiAlis
                Return CInt(FTNO) & "-RBFA"
            Case StokFisiFTNO.RenkBedenFisiSatis
                Return CInt(FTNO) & "-RBFS"
            Case StokFisiFTNO.SeriNoFisiAlis
                Return CInt(FTNO) & "-SNFA"
            Case StokFisiFTNO.SeriNoFisiSatis
                Return CInt(FTNO) & "-SNFS"
            Case StokFisiFTNO.DigerFisAlis
                Return CInt(FTNO) & "-DFA"
            Case StokFisiFTNO.DigerFisSatis
                Return CInt(FTNO) & "-DFS"
            Case Else
                Return "BOŞ"
        End Select
    End Function

    ''' <summary>
    ''' Expense and income invoices both use the GF code, so their labels differ only by the number
    ''' prefix. An unlisted type returns "BOŞ".
    ''' </summary>
    Private Function GetFaturaFisTipKisaAciklama(ByVal FTNO As FaturaFTNO) As String
        Select Case FTNO
            Case FaturaFTNO.AlisFaturasi
                Return CInt(FTNO) & "-AF"
            Case FaturaFTNO.AlisIadeFaturasi
                Return CInt(FTNO) & "-AIF"
            Case FaturaFTNO.YurtIciSatisFaturasi
                Return CInt(FTNO) & "-YISF"
            Case FaturaFTNO.YurtIciSatisIadeFaturasi
                Return CInt(FTNO) & "-YISIF"
            Case FaturaFTNO.YurtDisiSatisFaturasi
                Return CInt(FTNO) & "-YDSF"
            Case FaturaFTNO.YurtDisiSatisIadeFaturasi
                Return CInt(FTNO) & "-YDSIF"
            Case FaturaFTNO.UretimeCikisFaturasi
                Return CInt(FTNO) & "-UCF"
            Case FaturaFTNO.UretimdenGelisFaturasi
                Return CInt(FTNO) & "-UGF"
            Case FaturaFTNO.GiderFaturasi
                Return CInt(FTNO) & "-GF"
            Case FaturaFTNO.GelirFaturasi
                Return CInt(FTNO) & "-GF"
            Case Else
                Return "BOŞ"

        End Select
    End Function

#End Region


End Module
