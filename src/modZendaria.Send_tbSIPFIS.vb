' Updates order lines in the local SQL CE table tbSIPHAR and copies unsent order slips to the
' server. SiparisHareketGuncelle finds the line by customer code and tracking number, moves the
' given quantity between the delivered and remaining totals, and writes the result back.
' Send_tbSIPFIS first checks the local connection, then opens the server connection through
' StartDBConn. It passes the MID of every unsent slip with source 17 to INSERT_SIPFIS and closes
' the server connection afterwards. Both functions use the shared dbConnCE connection and report
' errors in message boxes.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports OpenNETCF.Net

Partial Module modZendaria
    Public Function SiparisHareketGuncelle(ByVal SIPHARTAKIPNO As String, ByVal SIPHARMIKTAR As String, ByVal CARKOD As String, _
                    ByVal bNewRecord As Boolean)

        '---------------------------------------------------------------------------------
        ' Toplayıcılar tarafından okutulan paletler için kosolunun karttaki miktarı sıfırlamadan
        ' sipariş hareketini güncellemek için...
        '---------------------------------------------------------------------------------

        On Error GoTo HATA

        Dim cmdCE As New SqlCeCommand
        Dim rsCE As SqlCeDataReader
        Dim SIPHARTESMIKTAR As Double
        Dim SIPHARKALMIKTAR As Double
        Dim SIPHARTESFLAG As Integer = 0
        ' These defaults are written back while the line stays open, so each update resets the
        ' flag to 0 and the date to 1-Jan-1900 if the remaining quantity rises above zero.
        Dim SIPHARTESSONTAR As DateTime = DateSerial(1900, 1, 1)
        Dim bSonKayit As Integer = 0
        Dim SIPHARDBENTRY As Integer = 0
        Dim SIPHARTESLISTENO As String = ""

        With cmdCE
            .Connection = dbConnCE
            .CommandText = "SELECT SIPHARMIKTAR,SIPHARTESMIKTAR,SIPHARTESMIKTAR2,SIPHARTESMIKTAR3,SIPHARTESMIKTAR4,SIPHARTESMIKTAR5," & _
                            "SIPHARKALMIKTAR,SIPHARKALMIKTAR2,SIPHARKALMIKTAR3,SIPHARKALMIKTAR4,SIPHARKALMIKTAR5 " & _
                           "FROM tbSIPHAR WHERE bTransfer= -1 AND SIPHARCARKOD = @CARKOD" & _
                           " and SIPHARTAKIPNO=@SIPHARTAKIPNO " & _
                           " and SIPHARAKFLAG=1"
            ' If(...,"") turns Nothing into an empty string; both parameters stay on the command
            ' and the UPDATE below reuses them.
            .Parameters.AddWithValue("@CARKOD", If(CARKOD, ""))
            .Parameters.AddWithValue("@SIPHARTAKIPNO", If(SIPHARTAKIPNO, ""))
            rsCE = .ExecuteReader
        End With

        ' Only the first matching row is read; with no match nothing is updated.
        If rsCE.Read Then


            ' A new record adds the quantity to delivered and takes it from remaining; otherwise
            ' the reverse. Example: delivered 10, remaining 5, quantity 3 gives 13 and 2 (new) or
            ' 7 and 8 (reversal).
            If bNewRecord = True Then
                SIPHARTESMIKTAR = IfDBNull(rsCE("SIPHARTESMIKTAR"), 0) + SIPHARMIKTAR
                SIPHARKALMIKTAR = IfDBNull(rsCE("SIPHARKALMIKTAR"), 0) - SIPHARMIKTAR
            Else
                SIPHARTESMIKTAR = IfDBNull(rsCE("SIPHARTESMIKTAR"), 0) - SIPHARMIKTAR
                SIPHARKALMIKTAR = IfDBNull(rsCE("SIPHARKALMIKTAR"), 0) + SIPHARMIKTAR
            End If

            ' Zero or negative remaining marks the line complete, dated today with no time part.
            If SIPHARKALMIKTAR <= 0 Then
                SIPHARTESFLAG = 1
                SIPHARTESSONTAR = DateSerial(Now.Year, Now.Month, Now.Day)
            End If

            With cmdCE

                ' Runs on the same command while the reader is still open. Numbers go in as text
                ' through CommaToPoint and the date through SQLDateTime. The numbered columns 2-5
                ' are always zeroed. Every row matching the filter gets the values computed from
                ' the first row.
                .CommandText = "UPDATE tbSIPHAR SET SIPHARTESMIKTAR=" & CommaToPoint(SIPHARTESMIKTAR) & _
                               ", SIPHARTESMIKTAR2=0, SIPHARTESMIKTAR3=0, SIPHARTESMIKTAR4=0, SIPHARTESMIKTAR5=0, SIPHARKALMIKTAR =" & _
                               CommaToPoint(SIPHARKALMIKTAR) & _
                               ",SIPHARKALMIKTAR2=0,SIPHARKALMIKTAR3=0,SIPHARKALMIKTAR4=0,SIPHARKALMIKTAR5=0,SIPHARTESFLAG=" & SIPHARTESFLAG & _
                               ",SIPHARTESSONTAR = " & SQLDateTime(SIPHARTESSONTAR) & _
                               " WHERE bTransfer= -1 AND SIPHARCARKOD=@CARKOD" & _
                               " and SIPHARTAKIPNO=@SIPHARTAKIPNO " & _
                               " and SIPHARAKFLAG=1"
                .ExecuteNonQuery()
            End With

        End If

        rsCE.Close()
        rsCE.Dispose()
        cmdCE.Dispose()

        Exit Function
HATA:
        ' On error the reader is closed if it was created, and the error number and description
        ' are shown.
        If Not rsCE Is Nothing Then rsCE.Close()
        MsgBox("HATA(SiparisHareketGuncelle): " & Err.Number & " - " & Err.Description)
    End Function

    Public Function Send_tbSIPFIS() As Boolean

        '-------------------------------------------------------------------------------------------
        ' Bu fonksiyonda tbSIPFIS tablosundaki bTransfer = 0 olan kayıtları sunucu sqlserver a kopyalıyoruz.
        '-------------------------------------------------------------------------------------------

        Dim SQLcmd As SqlCeCommand
        Dim cmdCE As SqlCeCommand

        Dim rsSipFis As SqlCeDataReader


        ' False stays the result for every early exit and error path; it becomes True only after
        ' the loop completes.
        Send_tbSIPFIS = False

        On Error GoTo HATA

        SQLcmd = New SqlCeCommand
        cmdCE = New SqlCeCommand

        'Local veritabanı bağlantısının yapıldığını teyit et.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.Information)
            Exit Function
        End If

        'Bağlantı önceden yapıldı ise geri StopDBConn yapılsın.
        Dim bConnectionToBeClosed As Boolean = False

        'Sunucu Bağlantısı aktif değil ise bağlantı yap
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
            Exit Function
        Else
            ' Set whenever StartDBConn succeeds, so the server connection is released both at the
            ' end and in the error handler.
            bConnectionToBeClosed = True
        End If

        'Bağlantı yapıldı
        SQLcmd.Connection = dbConnCE
        ' Both commands read the local database; the server side is handled inside INSERT_SIPFIS.
        cmdCE.Connection = dbConnCE


        '-------------------------------------------------------------------------------------
        ' 1 - tbSIPFIS : Müşteri sipariş fişlerini sunucuya gönder...( SIPFISKAYNAK=17 olanlar)
        '-------------------------------------------------------------------------------------

        ' varolan fişleri sunucuya kopyala
        cmdCE.CommandText = "SELECT MID FROM tbSIPFIS  WHERE bTransfer=0" & _
                            " AND SIPFISKAYNAK=17"


        rsSipFis = cmdCE.ExecuteReader
        ' Each slip's MID is passed to INSERT_SIPFIS one at a time while the reader stays open.
        While rsSipFis.Read
            Dim SQL_SIPFIS_MID As Long = 0
            SQL_SIPFIS_MID = INSERT_SIPFIS(rsSipFis("MID"))
        End While
        rsSipFis.Close()
        rsSipFis.Dispose()
        cmdCE.Dispose()

        If bConnectionToBeClosed Then StopDBConn()

        Send_tbSIPFIS = True

        Exit Function
HATA:
        ' The reader is Nothing if the error happens before ExecuteReader.
        If Not rsSipFis Is Nothing Then rsSipFis.Close()
        If bConnectionToBeClosed Then StopDBConn()
        MsgBox("Send_tbSIPFIS: Hata:" & Err.Number & "-" & Err.Description)
    End Function

   
End Module
