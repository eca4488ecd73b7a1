' Copies the fields of the current SIPFIS record object into the SIPFIS table on the remote SQL
' Server connection. It requires the local connection dbConnCE to be open, opens the remote
' connection through StartDBConn, and probes for an existing row with the same SIPFISREFNO. It
' then writes the row with either an INSERT or an UPDATE, built as one SQL string from the class
' fields. Dates pass through SQLDateTime, decimal amounts through CommaToPoint, and text is
' trimmed with its single quotes doubled. Any runtime error jumps to the hata handler, which
' reports it, closes an open reader and stops the remote connection if this method started it.
Imports System.Data.SqlClient

Partial Public Class clsSIPFIS

  ''' <summary>
  ''' Returns True only when the chosen write statement finishes without raising. Every early exit
  ''' and the error handler leave the result False. The local connection is only checked for being
  ''' open; the probe and the write both go through dbConn.
  ''' </summary>
  Public Function UploadToServer() As Boolean

    ' Routes every runtime error below, including errors raised by ExecuteReader and
    ' ExecuteNonQuery, to the handler at hata. Without it an exception would leave the method with
    ' the remote connection still open from StartDBConn.
    On Error GoTo hata

    ' Decides between INSERT and UPDATE. It stays True unless the probe query returns a row.
    Dim NewKayit As Boolean
    ' Set to True only after StartDBConn succeeds. The cleanup paths check it so that StopDBConn
    ' is called only for a connection this method opened.
    Dim bUzakDBConnAcik As Boolean
    ' The same command object runs the existence probe and then the write, with only CommandText
    ' replaced in between.
    Dim dbComm As New SqlClient.SqlCommand
    ' Declared without New, so it stays Nothing if an error occurs before ExecuteReader runs. The
    ' handler tests for that before closing it.
    Dim dbRead As SqlClient.SqlDataReader

    ' Default result for the early exits below, which leave without reaching the success
    ' assignment.
    UploadToServer = False

    ' Refuses to upload unless the local connection is open. It shows a message and returns False
    ' before any remote work starts, so nothing needs cleaning up.
    If dbConnCE.State <> ConnectionState.Open Then
      MsgBox("Yerel veri tabanı bağlantısı yok!")
      Exit Function
    End If

    ' Cleared before the open attempt, so an error raised inside StartDBConn reaches the handler
    ' with the flag False and StopDBConn is skipped.
    bUzakDBConnAcik = False
    ' If the remote connection cannot be opened, the method shows a message and returns False. The
    ' flag stays False.
    If Not StartDBConn() Then
      MsgBox("Uzak sunucu bağlantısı yapılamadı!")
      Exit Function
    End If
    bUzakDBConnAcik = True

    ' Both the probe and the write run on the class-level dbConn.
    dbComm.Connection = dbConn
    ' SIPFISREFNO is appended without quotes, so it lands in the SQL as a bare number. For
    ' example, 1024 gives "WHERE SIPFISREFNO = 1024". TOP 1 is enough because only the existence
    ' of a row matters.
    dbComm.CommandText = "SELECT TOP 1 SIPFISREFNO FROM SIPFIS " & _
                         " WHERE SIPFISREFNO = " & SIPFISREFNO
    dbRead = dbComm.ExecuteReader()

    NewKayit = True
    ' A single successful Read means a row with this reference already exists, so the UPDATE
    ' branch is taken.
    If dbRead.Read Then
      NewKayit = False
    End If
    ' The reader must be closed before the same connection runs another command. A SqlConnection
    ' allows only one open reader unless multiple active result sets are enabled, so
    ' ExecuteNonQuery below would otherwise fail.
    dbRead.Close()

    ' Chooses between creating the row and overwriting it, based on the probe result.
    If NewKayit Then
      With dbComm
        ' The VALUES items must match the column list one for one and in the same order. Adding a
        ' column means adding it at the same position in both lists, and also in the UPDATE below.
        ' Integer and flag fields are appended as they are. Dates are appended through SQLDateTime
        ' with no added quotes. Decimal amounts go through CommaToPoint. Text is trimmed and each
        ' single quote is doubled inside '...', so " O'Brien " is written as 'O''Brien'.
        .CommandText = "INSERT INTO SIPFIS " & _
                           "(SIPFISREFNO, SIPFISTAR,SIPFISTIPI,SIPFISGCFLAG,SIPFISAKFLAG,SIPFISKAYONC,SIPFISKAYNAK,SIPFISIRSREFNO, " & _
                           "SIPFISIRSTAR,SIPFISIRSFLAG,SIPFISFATREFNO,SIPFISFATTAR,SIPFISFATFLAG,SIPFISREZERVFLAG,SIPFISKARSILAFLAG, " & _
                           "SIPFISKESINFLAG,SIPFISBASFLAG,SIPFISKDVDAHILFLAG,SIPFISTERMINTAR,SIPFISTERMINSAAT,SIPFISGECERTAR,SIPFISGECERSAAT, " & _
                           "SIPFISKESINTAR,SIPFISKESINSAAT,SIPFISTESLIMTAR,SIPFISTESLIMFLAG,SIPFISVADETAR,SIPFISANADEPO,SIPFISPARTIKOD, " & _
                           "SIPFISODEMEKOD,SIPFISSATKOD,SIPFISMASMER,SIPFISCARKOD,SIPFISCARUNVAN,SIPFISEVRAKNO1,SIPFISEVRAKNO2, " & _
                           "SIPFISEVRAKNO3,SIPFISOZKOD1,SIPFISOZKOD2,SIPFISOZKOD3,SIPFISACIKLAMA1,SIPFISACIKLAMA2,SIPFISACIKLAMA3, " & _
                           "SIPFISHAZKOD,SIPFISHAZTAR,SIPFISHAZNOT,SIPFISKONTKOD,SIPFISKONTTAR,SIPFISKONTNOT,SIPFISONAYKOD, " & _
                           "SIPFISONAYTAR,SIPFISONAYNOT,SIPFISKDVORANI,SIPFISKDVVADETAR,SIPFISMALTOP,SIPFISKALINDYTOP,SIPFISKALINDTTOP, " & _
                           "SIPFISSATINDTOP,SIPFISGENINDTOP,SIPFISSATMASTOP,SIPFISGENMASTOP,SIPFISBRUTTOPLAM,SIPFISKDVMATRAHI,SIPFISKDVTUTARI, " & _
                           "SIPFISARATOPLAM,SIPFISKDVALTIINDTOP,SIPFISKDVALTIEKTOP,SIPFISGENTOPLAM,SIPFISDOVTAR,SIPFISDOVKOD,SIPFISDOVTUR, " & _
                           "SIPFISDOVKUR,SIPFISGENDOVTOP,SIPFISSEVNO,SIPFISISYKOD,SIPFISOTVFLAG,SIPFISOTVKDVBLOKAJ,SIPFISTOPOTV, " & _
                           "SIPFISTOPOTUT,SIPFISADRESNO,SIPFISADRES1,SIPFISADRES2,SIPFISADRES3,SIPFISPOSTAKOD,SIPFISULKE, " & _
                           "SIPFISIL,SIPFISILCE,SIPFISVERDAIRE,SIPFISVERHESNO,SIPFISKAPALIFLAG) " & _
                         "VALUES (" & _
                   SIPFISREFNO & ", " & SQLDateTime(SIPFISTAR) & "," & SIPFISTIPI & "," & SIPFISGCFLAG & "," & SIPFISAKFLAG & "," & _
                   SIPFISKAYONC & "," & SIPFISKAYNAK & "," & SIPFISIRSREFNO & ", " & SQLDateTime(SIPFISIRSTAR) & "," & SIPFISIRSFLAG & "," & _
                   SIPFISFATREFNO & "," & SQLDateTime(SIPFISFATTAR) & "," & SIPFISFATFLAG & "," & SIPFISREZERVFLAG & "," & _
                   SIPFISKARSILAFLAG & ", " & SIPFISKESINFLAG & "," & SIPFISBASFLAG & "," & SIPFISKDVDAHILFLAG & "," & _
                   SQLDateTime(SIPFISTERMINTAR) & ",'" & Replace(Trim(SIPFISTERMINSAAT), "'", "''") & "'," & SQLDateTime(SIPFISGECERTAR) & ",'" & _
                   Replace(Trim(SIPFISGECERSAAT), "'", "''") & "', " & SQLDateTime(SIPFISKESINTAR) & ",'" & Replace(Trim(SIPFISKESINSAAT), "'", "''") & "'," & _
                   SQLDateTime(SIPFISTESLIMTAR) & "," & SIPFISTESLIMFLAG & "," & SQLDateTime(SIPFISVADETAR) & ",'" & _
                   Replace(Trim(SIPFISANADEPO), "'", "''") & "','" & Replace(Trim(SIPFISPARTIKOD), "'", "''") & "', '" & Replace(Trim(SIPFISODEMEKOD), "'", "''") & "','" & Replace(Trim(SIPFISSATKOD), "'", "''") & "','" & _
                   Replace(Trim(SIPFISMASMER), "'", "''") & "','" & Replace(Trim(SIPFISCARKOD), "'", "''") & "','" & Replace(Trim(SIPFISCARUNVAN), "'", "''") & "','" & Replace(Trim(SIPFISEVRAKNO1), "'", "''") & "','" & _
                   Replace(Trim(SIPFISEVRAKNO2), "'", "''") & "', '" & Replace(Trim(SIPFISEVRAKNO3), "'", "''") & "','" & Replace(Trim(SIPFISOZKOD1), "'", "''") & "','" & Replace(Trim(SIPFISOZKOD2), "'", "''") & "','" & _
                   Replace(Trim(SIPFISOZKOD3), "'", "''") & "','" & Replace(Trim(SIPFISACIKLAMA1), "'", "''") & "','" & Replace(Trim(SIPFISACIKLAMA2), "'", "''") & "','" & Replace(Trim(SIPFISACIKLAMA3), "'", "''") & "', '" & _
                   Replace(Trim(SIPFISHAZKOD), "'", "''") & "'," & SQLDateTime(SIPFISHAZTAR) & ",'" & Replace(Trim(SIPFISHAZNOT), "'", "''") & "','" & Replace(Trim(SIPFISKONTKOD), "'", "''") & "'," & _
                   SQLDateTime(SIPFISKONTTAR) & ",'" & Replace(Trim(SIPFISKONTNOT), "'", "''") & "','" & Replace(Trim(SIPFISONAYKOD), "'", "''") & "', " & _
                   SQLDateTime(SIPFISONAYTAR) & ",'" & Replace(Trim(SIPFISONAYNOT), "'", "''") & "'," & CommaToPoint(SIPFISKDVORANI) & "," & SQLDateTime(SIPFISKDVVADETAR) & "," & _
                   CommaToPoint(SIPFISMALTOP) & "," & CommaToPoint(SIPFISKALINDYTOP) & "," & CommaToPoint(SIPFISKALINDTTOP) & ", " & _
                   CommaToPoint(SIPFISSATINDTOP) & "," & CommaToPoint(SIPFISGENINDTOP) & "," & CommaToPoint(SIPFISSATMASTOP) & "," & _
                   CommaToPoint(SIPFISGENMASTOP) & "," & CommaToPoint(SIPFISBRUTTOPLAM) & "," & CommaToPoint(SIPFISKDVMATRAHI) & "," & _
                   CommaToPoint(SIPFISKDVTUTARI) & ", " & CommaToPoint(SIPFISARATOPLAM) & "," & CommaToPoint(SIPFISKDVALTIINDTOP) & "," & _
                   CommaToPoint(SIPFISKDVALTIEKTOP) & "," & CommaToPoint(SIPFISGENTOPLAM) & "," & SQLDateTime(SIPFISDOVTAR) & ",'" & _
                   Replace(Trim(SIPFISDOVKOD), "'", "''") & "','" & Replace(Trim(SIPFISDOVTUR), "'", "''") & "', " & CommaToPoint(SIPFISDOVKUR) & "," & CommaToPoint(SIPFISGENDOVTOP) & "," & _
                   SIPFISSEVNO & ",'" & Replace(Trim(SIPFISISYKOD), "'", "''") & "'," & SIPFISOTVFLAG & "," & SIPFISOTVKDVBLOKAJ & "," & CommaToPoint(SIPFISTOPOTV) & ", " & _
                   CommaToPoint(SIPFISTOPOTUT) & "," & SIPFISADRESNO & ",'" & Replace(Trim(SIPFISADRES1), "'", "''") & "','" & Replace(Trim(SIPFISADRES2), "'", "''") & "','" & _
                   Replace(Trim(SIPFISADRES3), "'", "''") & "','" & Replace(Trim(SIPFISPOSTAKOD), "'", "''") & "','" & Replace(Trim(SIPFISULKE), "'", "''") & "', '" & Replace(Trim(SIPFISIL), "'", "''") & "','" & Replace(Trim(SIPFISILCE), "'", "''") & "','" & _
                   Replace(Trim(SIPFISVERDAIRE), "'", "''") & "','" & Replace(Trim(SIPFISVERHESNO), "'", "''") & "'," & SIPFISKAPALIFLAG & " )"
        ' Runs the INSERT. A failure here, such as a duplicate key or a type mismatch, goes to
        ' hata, and the method returns False.
        .ExecuteNonQuery()
      End With
    Else
      With dbComm
        ' Overwrites every column of the matching row, including setting SIPFISREFNO to its own
        ' value. The formatting rules match the INSERT, so when a field is added or its type
        ' changes, update both statements together. The WHERE clause uses the same bare-number key
        ' as the probe.
        .CommandText = "UPDATE SIPFIS " & _
                           "SET SIPFISREFNO = " & SIPFISREFNO & _
                           ",SIPFISTAR = " & SQLDateTime(SIPFISTAR) & _
                           ",SIPFISTIPI = " & SIPFISTIPI & _
                           ",SIPFISGCFLAG = " & SIPFISGCFLAG & _
                           ",SIPFISAKFLAG = " & SIPFISAKFLAG & _
                           ",SIPFISKAYONC = " & SIPFISKAYONC & _
                           ",SIPFISKAYNAK = " & SIPFISKAYNAK & _
                           ",SIPFISIRSREFNO = " & SIPFISIRSREFNO & _
                           ",SIPFISIRSTAR = " & SQLDateTime(SIPFISIRSTAR) & _
                           ",SIPFISIRSFLAG = " & SIPFISIRSFLAG & _
                           ",SIPFISFATREFNO = " & SIPFISFATREFNO & _
                           ",SIPFISFATTAR = " & SQLDateTime(SIPFISFATTAR) & _
                           ",SIPFISFATFLAG = " & SIPFISFATFLAG & _
                           ",SIPFISREZERVFLAG = " & SIPFISREZERVFLAG & _
                           ",SIPFISKARSILAFLAG = " & SIPFISKARSILAFLAG & _
                           ",SIPFISKESINFLAG = " & SIPFISKESINFLAG & _
                           ",SIPFISBASFLAG = " & SIPFISBASFLAG & _
                           ",SIPFISKDVDAHILFLAG = " & SIPFISKDVDAHILFLAG & _
                           ",SIPFISTERMINTAR = " & SQLDateTime(SIPFISTERMINTAR) & _
                           ",SIPFISTERMINSAAT = '" & Replace(Trim(SIPFISTERMINSAAT), "'", "''") & _
                           "',SIPFISGECERTAR = " & SQLDateTime(SIPFISGECERTAR) & _
                           ",SIPFISGECERSAAT = '" & Replace(Trim(SIPFISGECERSAAT), "'", "''") & _
                           "',SIPFISKESINTAR = " & SQLDateTime(SIPFISKESINTAR) & _
                           ",SIPFISKESINSAAT = '" & Replace(Trim(SIPFISKESINSAAT), "'", "''") & _
                           "',SIPFISTESLIMTAR = " & SQLDateTime(SIPFISTESLIMTAR) & _
                           ",SIPFISTESLIMFLAG = " & SIPFISTESLIMFLAG & _
                           ",SIPFISVADETAR = " & SQLDateTime(SIPFISVADETAR) & _
                           ",SIPFISANADEPO = '" & Replace(Trim(SIPFISANADEPO), "'", "''") & _
                           "',SIPFISPARTIKOD = '" & Replace(Trim(SIPFISPARTIKOD), "'", "''") & _
                           "',SIPFISODEMEKOD = '" & Replace(Trim(SIPFISODEMEKOD), "'", "''") & _
                           "',SIPFISSATKOD = '" & Replace(Trim(SIPFISSATKOD), "'", "''") & _
                           "',SIPFISMASMER = '" & Replace(Trim(SIPFISMASMER), "'", "''") & _
                           "',SIPFISCARKOD = '" & Replace(Trim(SIPFISCARKOD), "'", "''") & _
                           "',SIPFISCARUNVAN = '" & Replace(Trim(SIPFISCARUNVAN), "'", "''") & _
                           "',SIPFISEVRAKNO1 = '" & Replace(Trim(SIPFISEVRAKNO1), "'", "''") & _
                           "',SIPFISEVRAKNO2 = '" & Replace(Trim(SIPFISEVRAKNO2), "'", "''") & _
                           "',SIPFISEVRAKNO3 = '" & Replace(Trim(SIPFISEVRAKNO3), "'", "''") & _
                           "',SIPFISOZKOD1 = '" & Replace(Trim(SIPFISOZKOD1), "'", "''") & _
                           "',SIPFISOZKOD2 = '" & Replace(Trim(SIPFISOZKOD2), "'", "''") & _
                           "',SIPFISOZKOD3 = '" & Replace(Trim(SIPFISOZKOD3), "'", "''") & _
                           "',SIPFISACIKLAMA1 = '" & Replace(Trim(SIPFISACIKLAMA1), "'", "''") & _
                           "',SIPFISACIKLAMA2 = '" & Replace(Trim(SIPFISACIKLAMA2), "'", "''") & _
                           "',SIPFISACIKLAMA3 = '" & Replace(Trim(SIPFISACIKLAMA3), "'", "''") & _
                           "',SIPFISHAZKOD = '" & Replace(Trim(SIPFISHAZKOD), "'", "''") & _
                           "',SIPFISHAZTAR = " & SQLDateTime(SIPFISHAZTAR) & _
                           ",SIPFISHAZNOT = '" & Replace(Trim(SIPFISHAZNOT), "'", "''") & _
                           "',SIPFISKONTKOD = '" & Replace(Trim(SIPFISKONTKOD), "'", "''") & _
                           "',SIPFISKONTTAR = " & SQLDateTime(SIPFISKONTTAR) & _
                           ",SIPFISKONTNOT = '" & Replace(Trim(SIPFISKONTNOT), "'", "''") & _
                           "',SIPFISONAYKOD = '" & Replace(Trim(SIPFISONAYKOD), "'", "''") & _
                           "',SIPFISONAYTAR = " & SQLDateTime(SIPFISONAYTAR) & _
                           ",SIPFISONAYNOT = '" & Replace(Trim(SIPFISONAYNOT), "'", "''") & _
                           "',SIPFISKDVORANI = " & CommaToPoint(SIPFISKDVORANI) & _
                           ",SIPFISKDVVADETAR = " & SQLDateTime(SIPFISKDVVADETAR) & _
                           ",SIPFISMALTOP = " & CommaToPoint(SIPFISMALTOP) & _
                           ",SIPFISKALINDYTOP = " & CommaToPoint(SIPFISKALINDYTOP) & _
                           ",SIPFISKALINDTTOP = " & CommaToPoint(SIPFISKALINDTTOP) & _
                           ",SIPFISSATINDTOP = " & CommaToPoint(SIPFISSATINDTOP) & _
                           ",SIPFISGENINDTOP = " & CommaToPoint(SIPFISGENINDTOP) & _
                           ",SIPFISSATMASTOP = " & CommaToPoint(SIPFISSATMASTOP) & _
                           ",SIPFISGENMASTOP = " & CommaToPoint(SIPFISGENMASTOP) & _
                           ",SIPFISBRUTTOPLAM = " & CommaToPoint(SIPFISBRUTTOPLAM) & _
                           ",SIPFISKDVMATRAHI = " & CommaToPoint(SIPFISKDVMATRAHI) & _
                           ",SIPFISKDVTUTARI = " & CommaToPoint(SIPFISKDVTUTARI) & _
                           ",SIPFISARATOPLAM = " & CommaToPoint(SIPFISARATOPLAM) & _
                           ",SIPFISKDVALTIINDTOP = " & CommaToPoint(SIPFISKDVALTIINDTOP) & _
                           ",SIPFISKDVALTIEKTOP = " & CommaToPoint(SIPFISKDVALTIEKTOP) & _
                           ",SIPFISGENTOPLAM = " & CommaToPoint(SIPFISGENTOPLAM) & _
                           ",SIPFISDOVTAR = " & SQLDateTime(SIPFISDOVTAR) & _
                           ",SIPFISDOVKOD = '" & Replace(Trim(SIPFISDOVKOD), "'", "''") & _
                           "',SIPFISDOVTUR = '" & Replace(Trim(SIPFISDOVTUR), "'", "''") & _
                           "',SIPFISDOVKUR = " & CommaToPoint(SIPFISDOVKUR) & _
                           ",SIPFISGENDOVTOP = " & CommaToPoint(SIPFISGENDOVTOP) & _
                           ",SIPFISSEVNO = " & SIPFISSEVNO & _
                           ",SIPFISISYKOD = '" & Replace(Trim(SIPFISISYKOD), "'", "''") & _
                           "',SIPFISOTVFLAG = " & SIPFISOTVFLAG & _
                           ",SIPFISOTVKDVBLOKAJ = " & SIPFISOTVKDVBLOKAJ & _
                           ",SIPFISTOPOTV = " & CommaToPoint(SIPFISTOPOTV) & _
                           ",SIPFISTOPOTUT = " & CommaToPoint(SIPFISTOPOTUT) & _
                           ",SIPFISADRESNO = " & SIPFISADRESNO & _
                           ",SIPFISADRES1 = '" & Replace(Trim(SIPFISADRES1), "'", "''") & _
                           "',SIPFISADRES2 = '" & Replace(Trim(SIPFISADRES2), "'", "''") & _
                           "',SIPFISADRES3 = '" & Replace(Trim(SIPFISADRES3), "'", "''") & _
                           "',SIPFISPOSTAKOD = '" & Replace(Trim(SIPFISPOSTAKOD), "'", "''") & _
                           "',SIPFISULKE = '" & Replace(Trim(SIPFISULKE), "'", "''") & _
                           "',SIPFISIL = '" & Replace(Trim(SIPFISIL), "'", "''") & _
                           "',SIPFISILCE = '" & Replace(Trim(SIPFISILCE), "'", "''") & _
                           "',SIPFISVERDAIRE = '" & Replace(Trim(SIPFISVERDAIRE), "'", "''") & _
                           "',SIPFISVERHESNO = '" & Replace(Trim(SIPFISVERHESNO), "'", "''") & _
                           "',SIPFISKAPALIFLAG = " & SIPFISKAPALIFLAG & _
                          " WHERE SIPFISREFNO = " & SIPFISREFNO
        ' Runs the UPDATE. If another process deleted the row after the probe, zero rows change
        ' and no error is raised, so the method still returns True.
        .ExecuteNonQuery()
      End With
    End If

    ' On the success path the flag is always True here, because a failed StartDBConn exits
    ' earlier. The test mirrors the handler's cleanup.
    If bUzakDBConnAcik Then StopDBConn()

    ' Reached only after the INSERT or UPDATE has run without raising.
    UploadToServer = True

    ' Keeps the success path from falling into the handler, which would reset the result to False
    ' and show an error message.
    Exit Function

hata:
    ' Guarantees a False result even if the error came after an earlier assignment.
    UploadToServer = False
    ' Reports the error number and description to the user; the error is not re-raised to the
    ' caller.
    MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    ' The reader can still be open when the error came from Read, between ExecuteReader and Close.
    ' Closing it frees the connection for StopDBConn. The Nothing check covers errors raised
    ' before the probe ran.
    If dbRead IsNot Nothing AndAlso Not dbRead.IsClosed Then dbRead.Close()
    ' Stops the remote connection only when this method opened it. If StartDBConn itself raised
    ' the error, the flag is still False and the stop is skipped.
    If bUzakDBConnAcik Then StopDBConn()

  End Function

End Class
