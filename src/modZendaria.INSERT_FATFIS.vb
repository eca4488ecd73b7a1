' Copies one locally stored invoice, found by its local MID, from the SQL CE database (dbConnCE)
' to the server database (dbConn) under a new header reference. The header is loaded with
' Select_Local and may get a new document number from the server's EVRAKNO counter. It is then
' linked to stock and account slips transferred through INSERT_STKFIS and INSERT_CARFIS, and
' uploaded. Its untransferred tbFATHAR lines are then re-pointed to the new reference and uploaded
' one by one. The Kaydet_ routines run once for the header and once per line.
Partial Module modZendaria

  ''' <summary>
  ''' Returns the new server FATFISREFNO, or 0 when no tbFATFIS row has the given MID; if a query
  ''' throws, the Finally block closes the readers and the exception propagates.
  ''' </summary>
  Private Function INSERT_FATFIS(ByVal MID As Long) As Long
    Dim sqlComm As New SqlServerCe.SqlCeCommand
    Dim sqlComm_Detay As New SqlServerCe.SqlCeCommand


    Dim sqlComm_titem As New SqlServerCe.SqlCeCommand
    Dim sqlComm_SVR As New SqlClient.SqlCommand
    Dim sqlComm_STK_Det As New SqlServerCe.SqlCeCommand
    Dim sqlComm_CF As New SqlServerCe.SqlCeCommand

    Dim oRecord As clsFATFIS = New clsFATFIS(True)
    Dim oRecord_Detay As clsFATHAR = New clsFATHAR(True)

    Dim EskiFATFISREFNO As Long
    Dim CarYeniID As Long
    Dim YeniFATFISREFNO As Long
    Dim CARID As Long
    Dim CARKOD As String
    Dim STKID As Long

    Dim EVRONTAKI As String
    Dim EVRSIRANO As Integer

    Dim EVRNO As Long
    Dim EVRHANEBOY As Long
    Dim iStk As Long
    Dim cEvrakNo As String = ""
    Dim sEvrakFormat As String
    Dim iCtr As Long
    Dim iTempSTKREF As Long

    Dim CFRefNo As Long = 0
    Dim STKRefNo As Long = 0
    Dim iFatTip As Long
    Dim dTutar As Double
    Dim dMiktar As Double
    Dim dFiyat As Double
    Dim dTutar_KDV As Double

    Dim iHarRefNo As Long

    INSERT_FATFIS = 0

    sqlComm_SVR.Connection = dbConn
    sqlComm.Connection = dbConnCE
    sqlComm_titem.Connection = dbConnCE

    sqlComm.CommandText = "SELECT FATFISREFNO FROM tbFATFIS " & _
                          " WHERE " & _
                          " MID=" & MID

    ' Only the first row with this MID is used.
    Dim RD As SqlServerCe.SqlCeDataReader = sqlComm.ExecuteReader
    Dim RD_SVR As SqlClient.SqlDataReader = Nothing
    Dim RD_STK_DET As SqlServerCe.SqlCeDataReader = Nothing
    Dim RD_Detay As SqlServerCe.SqlCeDataReader = Nothing

    Try
    If RD.Read Then
      oRecord = New clsFATFIS(True)
      With oRecord
        .FATFISREFNO = RD("FATFISREFNO")
        ' Select_Local fills the other header fields from the local store by FATFISREFNO, so the
        ' key must be set first.
        .Select_Local()

        CARKOD = .FATFISCARKOD
        dTutar = .FATFISGENTOPLAM
        iFatTip = .FATFISTIPI

        ' Header-level Kaydet_ calls run before anything is written to the server, using invoice
        ' type, account code and grand total.
        Call Kaydet_CariKart_Fatura(iFatTip, CARKOD, dTutar)
        Call Kaydet_CariMiz_Fatura(iFatTip, CARKOD, dTutar)
      End With

      EskiFATFISREFNO = oRecord.FATFISREFNO

      ' Defaults used when the invoice type has no EVRAKNO row: EVRNO 0 skips numbering and the
      ' counter update.
      EVRNO = 0
      EVRHANEBOY = 6

      ' Looks up the module 3 numbering series tied to this invoice type; only the first row is
      ' read.
      sqlComm_SVR.CommandText = "SELECT     FATFISTIP.FATFTNO, FATFISTIP.FATFTEVRAKNO, EVRAKNO.EVRONTAKI, EVRAKNO.EVRNO, EVRAKNO.EVRHANEBOY,EVRAKNO.EVRSIRANO" & _
                          " FROM         FATFISTIP INNER JOIN " & _
                          " EVRAKNO ON FATFISTIP.FATFTEVRAKNO = EVRAKNO.EVRSIRANO WHERE     (EVRAKNO.EVRNOMODUL = 3) AND FATFISTIP.FATFTNO=" & oRecord.FATFISTIPI & _
                          " ORDER BY FATFISTIP.FATFTNO"
      RD_SVR = sqlComm_SVR.ExecuteReader

      If RD_SVR.Read Then
        EVRNO = RD_SVR("EVRNO")
        EVRHANEBOY = RD_SVR("EVRHANEBOY")
        EVRONTAKI = RD_SVR("EVRONTAKI")
        EVRSIRANO = RD_SVR("EVRSIRANO")
      End If
      RD_SVR.Close()

      ' Returns (FATFISIADEFLAG non-zero) and types without a series keep their existing
      ' FATFISEVRAKNO1. The format is EVRHANEBOY zeros, so prefix "A", EVRNO 42 and width 6 give
      ' "A000042"; a longer number prints in full.
      If EVRNO > 0 And oRecord.FATFISIADEFLAG = 0 Then
        sEvrakFormat = ""
        For iCtr = 1 To EVRHANEBOY
          sEvrakFormat = sEvrakFormat & "0"
        Next
        oRecord.FATFISEVRAKNO1 = Trim(EVRONTAKI) & Format(EVRNO, sEvrakFormat)
      End If

      YeniFATFISREFNO = 1

      If EVRNO > 0 And oRecord.FATFISIADEFLAG = 0 Then
        ' Advances the server counter under the same condition, so the next invoice of this series
        ' gets EVRNO+1.
        sqlComm_SVR.CommandText = "update EVRAKNO set EVRNO=" & EVRNO + 1 & " where EVRNOMODUL=3 and EVRSIRANO=" & EVRSIRANO & ""
        sqlComm_SVR.ExecuteNonQuery()
      End If

      ' The new header key is one past the server's current maximum; on an empty FATFIS table MAX
      ' is NULL, the value stays 1 and the result is 2.
      sqlComm_SVR.CommandText = "SELECT MAX(FATFISREFNO) AS MAX_FATFISREFNO FROM FATFIS"
      RD_SVR = sqlComm_SVR.ExecuteReader

      If RD_SVR.Read Then
        If Not IsDBNull(RD_SVR("MAX_FATFISREFNO")) Then
          YeniFATFISREFNO = RD_SVR("MAX_FATFISREFNO")
        End If
      End If
      RD_SVR.Close()

      YeniFATFISREFNO = YeniFATFISREFNO + 1

      iTempSTKREF = 0
      STKID = 0

      sqlComm_STK_Det = New SqlServerCe.SqlCeCommand

      sqlComm_STK_Det.Connection = dbConnCE
      ' Finds the linked local stock slip by reference and source 3; if none exists,
      ' FATFISSTKREFNO becomes 0 instead of keeping the local reference.
      sqlComm_STK_Det.CommandText = "SELECT MID FROM tbSTKFIS WHERE STKFISREFNO=" & oRecord.FATFISSTKREFNO & " AND STKFISKAYNAK=3 "

      RD_STK_DET = sqlComm_STK_Det.ExecuteReader
      If RD_STK_DET.Read Then
        STKID = RD_STK_DET("MID")
      End If
      RD_STK_DET.Close()
      RD_STK_DET.Dispose()

      sqlComm_STK_Det.Dispose()

      If STKID > 0 Then
        ' The stock slip receives the invoice's document number, which already holds any number
        ' assigned above.
        iTempSTKREF = INSERT_STKFIS(STKID, True, oRecord.FATFISEVRAKNO1)
      End If

      With oRecord
        .FATFISSTKREFNO = iTempSTKREF
      End With

      CFRefNo = 0
      CARID = 0

      sqlComm_CF = New SqlServerCe.SqlCeCommand

      sqlComm_CF.Connection = dbConnCE
      ' Same pattern for the account slip, reusing RD_STK_DET; INSERT_CARFIS returns the new
      ' server reference, or 0 is stored when no slip is found.
      sqlComm_CF.CommandText = "SELECT MID FROM tbCARFIS WHERE CARFISREFNO=" & oRecord.FATFISCARREFNO & " AND CARFISKAYNAK=3 "

      RD_STK_DET = sqlComm_CF.ExecuteReader
      If RD_STK_DET.Read Then
        CARID = RD_STK_DET("MID")
      End If
      RD_STK_DET.Close()
      RD_STK_DET.Dispose()

      sqlComm_CF.Dispose()

      If CARID > 0 Then
        CFRefNo = INSERT_CARFIS(CARID, "")
      End If


      ' Both slip references and the new key are set before UploadToServer so the uploaded header
      ' points at the server-side records.
      With oRecord
        .FATFISCARREFNO = CFRefNo
        .FATFISREFNO = YeniFATFISREFNO

        .UploadToServer()

      End With

      iHarRefNo = 0

      ' Reads the line counter for module 3, subject 1, then rewrites it by delete-and-insert as
      ' the value plus one; with no existing row the stored value becomes 1.
      sqlComm_SVR.CommandText = "SELECT HARREFDEGER FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=3 "
      RD_SVR = sqlComm_SVR.ExecuteReader


      If RD_SVR.Read Then
        iHarRefNo = RD_SVR("HARREFDEGER")
      End If
      RD_SVR.Close()

      iHarRefNo = iHarRefNo + 1

      sqlComm_SVR.CommandText = "DELETE FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=3 "
      sqlComm_SVR.ExecuteNonQuery()

      sqlComm_SVR.CommandText = "INSERT INTO HARREFNO (HARREFMODUL,HARREFKONU,HARREFDEGER) " & _
                                "VALUES(3,1," & iHarRefNo & ")"
      sqlComm_SVR.ExecuteNonQuery()

      sqlComm_Detay = New SqlServerCe.SqlCeCommand

      sqlComm_Detay.Connection = dbConnCE
      ' Lines are still keyed to the old local header, so EskiFATFISREFNO is used; only rows with
      ' bTransfer=0 are taken.
      sqlComm_Detay.CommandText = "SELECT * FROM tbFATHAR " & _
                                  " WHERE bTransfer=0 AND FATHARREFNO=" & EskiFATFISREFNO

      RD_Detay = sqlComm_Detay.ExecuteReader
      Dim STKKOD As String
      Dim DEPOKOD As String
      Dim MIKTAR As Double
      Dim FIYAT As Double
      Dim TUTAR As Double

      While RD_Detay.Read
        With oRecord_Detay
          .FATHARTAR = RD_Detay("FATHARTAR")
          .FATHARREFNO = RD_Detay("FATHARREFNO")
          .FATHARTIPI = RD_Detay("FATHARTIPI")
          ' iFatTip is overwritten with each line's own type, so the per-line Kaydet_ calls use
          ' FATHARTIPI rather than the header type.
          iFatTip = RD_Detay("FATHARTIPI")
          .FATHARGCFLAG = RD_Detay("FATHARGCFLAG")
          .FATHARKAYONC = RD_Detay("FATHARKAYONC")
          .FATHARIPTALFLAG = RD_Detay("FATHARIPTALFLAG")
          .FATHARKAYNAK = RD_Detay("FATHARKAYNAK")
          .FATHARIADE = RD_Detay("FATHARIADE")
          .FATHARCARKOD = RD_Detay("FATHARCARKOD")
          .FATHARSIRANO = RD_Detay("FATHARSIRANO")
          .FATHARKODTIP = RD_Detay("FATHARKODTIP")
          .FATHARSTKKOD = RD_Detay("FATHARSTKKOD")

          .FATHARSTKCINS = RD_Detay("FATHARSTKCINS")
          .FATHARSTKBRM = RD_Detay("FATHARSTKBRM")
          .FATHARDEPOKOD = RD_Detay("FATHARDEPOKOD")
          .FATHARBARKOD = RD_Detay("FATHARBARKOD")
          .FATHARMIKTAR = RD_Detay("FATHARMIKTAR")
          .FATHARFIYAT = RD_Detay("FATHARFIYAT")
          .FATHARTUTAR = RD_Detay("FATHARTUTAR")
          ' These local copies feed the Kaydet_ calls after the upload.
          DEPOKOD = RD_Detay("FATHARDEPOKOD")
          STKKOD = RD_Detay("FATHARSTKKOD")
          MIKTAR = RD_Detay("FATHARMIKTAR")
          FIYAT = RD_Detay("FATHARFIYAT")
          TUTAR = RD_Detay("FATHARTUTAR")

          .FATHARDOVKOD = RD_Detay("FATHARDOVKOD")
          .FATHARDOVTUR = RD_Detay("FATHARDOVTUR")
          .FATHARDOVTUTAR = RD_Detay("FATHARDOVTUTAR")
          .FATHARACIKLAMA = RD_Detay("FATHARACIKLAMA")
          .FATHARKDVYUZ = RD_Detay("FATHARKDVYUZ") 'KDV
          '*******
          .FATHARISKYUZ1 = RD_Detay("FATHARISKYUZ1") 'ISKONTO
          .FATHARISKYUZ2 = RD_Detay("FATHARISKYUZ2") 'ISKONTO
          .FATHARISKYTUT1 = RD_Detay("FATHARISKYTUT1") 'ISKONTO
          .FATHARISKYTUT2 = RD_Detay("FATHARISKYTUT2") 'ISKONTO
          .FATHARTOPLAMIND = RD_Detay("FATHARTOPLAMIND")
          .FATHARKDVMATRAH = RD_Detay("FATHARKDVMATRAH") 'KDV
          .FATHARKDVTUTAR = RD_Detay("FATHARKDVTUTAR") 'KDV
          .FATHARTOPLAMTUT = RD_Detay("FATHARTOPLAMTUT") 'KDV
          '*******

          .FATHARPARTINO = RD_Detay("FATHARPARTINO") 'MASRAF,MAMUL ALIS
          .FATHARMASMER = RD_Detay("FATHARMASMER") 'MASRAF,MAMUL ALIS

          .FATHARSERINO1 = RD_Detay("FATHARSERINO1")
          .FATHARSERINO2 = RD_Detay("FATHARSERINO2")

          .FATHARRB1 = RD_Detay("FATHARRB1")
          .FATHARRB2 = RD_Detay("FATHARRB2")
          .FATHARRB3 = RD_Detay("FATHARRB3")
          .FATHARRB4 = RD_Detay("FATHARRB4")
          .FATHARRB5 = RD_Detay("FATHARRB5")

          .FATHARTOPLAMMAS = RD_Detay("FATHARTOPLAMMAS")

          .FATHARNETTUTAR = RD_Detay("FATHARNETTUTAR") 'OTV
          .FATHARNETFIYAT = RD_Detay("FATHARNETFIYAT") 'OTV

          .FATHARMALIYET = RD_Detay("FATHARMALIYET")

          .FATHAROTVMATRAH = RD_Detay("FATHAROTVMATRAH") 'OTV
          .FATHAROTVORAN = RD_Detay("FATHAROTVORAN") 'OTV
          .FATHAROTVFIYAT = RD_Detay("FATHAROTVFIYAT") 'OTV
          .FATHARTOPOTV = RD_Detay("FATHARTOPOTV") 'OTV
          .FATHAROTVTUTAR = RD_Detay("FATHAROTVTUTAR") 'OTV

          .FATHARDOVFIYAT = RD_Detay("FATHARDOVFIYAT")
          .FATHAREBTEN = RD_Detay("FATHAREBTEN")
          .FATHAREBTBOY = RD_Detay("FATHAREBTBOY")
          .FATHAREBTYUK = RD_Detay("FATHAREBTYUK")
          .FATHAREBTHCM = RD_Detay("FATHAREBTHCM")
          .FATHAREBTAGR = RD_Detay("FATHAREBTAGR")

          .bTransfer = RD_Detay("bTransfer")
        End With

        ' Re-points the line to the new server header; the FATHARREFNO read above is the old local
        ' key.
        oRecord_Detay.FATHARREFNO = oRecord.FATFISREFNO
        oRecord_Detay.UploadToServer()

        ' Per-line Kaydet_ calls run only after the line is uploaded, with this row's warehouse,
        ' stock code, quantity, price and total.
        Call Kaydet_DepoStokKart_Fatura(iFatTip, MIKTAR, FIYAT, STKKOD, DEPOKOD)
        Call Kaydet_StokKart_Fatura(iFatTip, STKKOD, MIKTAR, FIYAT)
        Call Kaydet_StokMiz_Fatura(iFatTip, DEPOKOD, STKKOD, TUTAR, MIKTAR)

        ' A fresh object per row keeps one line's values from carrying into the next.
        oRecord_Detay = New clsFATHAR(True)
      End While

      RD_Detay.Close()
      RD_Detay.Dispose()

      sqlComm_Detay.Dispose()

    End If
    Finally
      ' The IsClosed checks skip readers already closed on the normal path and close those an
      ' exception left open.
      If RD_Detay IsNot Nothing AndAlso Not RD_Detay.IsClosed Then RD_Detay.Close()
      If RD_STK_DET IsNot Nothing AndAlso Not RD_STK_DET.IsClosed Then RD_STK_DET.Close()
      If RD_SVR IsNot Nothing AndAlso Not RD_SVR.IsClosed Then RD_SVR.Close()
      RD.Close()
      RD.Dispose()

      sqlComm_SVR.Dispose()
      sqlComm.Dispose()
    End Try
    ' YeniFATFISREFNO is still 0 when the MID matched nothing, which gives the 0 result.
    INSERT_FATFIS = YeniFATFISREFNO
  End Function

End Module
