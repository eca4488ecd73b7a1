' Inserts the order-line record held in this object's fields into the SIPHAR table on the remote
' server, returning True on success and False otherwise. It first requires the local connection
' dbConnCE to be open, although the insert itself never uses it, then opens the remote link
' through modUtility.StartDBConn and runs one hand-built INSERT on dbConn. Every exit after the
' remote link opens goes through modUtility.StopDBConn, whether the insert succeeds or raises an
' error into the Hata handler. Callers must fill the fields before calling, because the statement
' is built from their current values.
Partial Public Class clsSIPHAR

    Public Function UploadToServer() As Boolean

        ' Any runtime error from here on, including one raised by the server during the insert,
        ' jumps to Hata, which shows Err's number and description and returns False.
        On Error GoTo Hata

        Dim Result As Boolean
        Dim DataCMD As New SqlClient.SqlCommand

        ' Result is only ever False in this method, and the success path returns True directly.
        Result = False

        ' A closed local connection stops the upload before any remote connection is attempted, so
        ' nothing needs closing on this early return.
        If (dbConnCE.State <> ConnectionState.Open) Then
            MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.OKOnly)
            Return Result
        End If

        ' TempDBConn records whether this call opened the remote link, so both exit paths close
        ' only a link they own. It is still False if an error comes before StartDBConn succeeds.
        Dim TempDBConn As Boolean
        TempDBConn = False
        If Not modUtility.StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.OKOnly)
            Return Result
        Else
            TempDBConn = True
        End If

        ' The command runs on the shared dbConn connection, used only after StartDBConn has
        ' reported success.
        DataCMD.Connection = dbConn

        With (DataCMD)
            ' The column list and the VALUES list are matched by position, so adding or removing a
            ' column means editing both lists at the same place. Text fields are trimmed and have
            ' each single quote doubled before being wrapped in quotes, so a code such as 12'lik
            ' is sent as '12''lik'. Decimal fields go through modUtility.CommaToPoint, and date
            ' fields go through modUtility.SQLDateTime, whose output is inserted without added
            ' quotes. Flag, RB and EKINT values are concatenated as they are.
            .CommandText = "INSERT INTO SIPHAR " & _
                         "(SIPHARTAR, SIPHARREFNO,SIPHARTIPI,SIPHARGCFLAG,SIPHARAKFLAG,SIPHARKAYONC,SIPHARKAYNAK,SIPHARCARKOD, " & _
                         "SIPHAREVRAKNO,SIPHARSIRANO,SIPHARKODTIP,SIPHARSTKKOD,SIPHARSTKCINS,SIPHARSTKBRM,SIPHARDEPOKOD, " & _
                         "SIPHARBARKOD,SIPHAROZDESKOD,SIPHARBENZERKOD,SIPHARMIKTAR,SIPHARMIKTAR2,SIPHARMIKTAR3,SIPHARMIKTAR4, " & _
                         "SIPHARMIKTAR5,SIPHARFIYTIP,SIPHARFIYAT,SIPHARTUTAR,SIPHARDOVKOD,SIPHARDOVTUR,SIPHARDOVTUTAR, " & _
                         "SIPHAROZKOD,SIPHARACIKLAMA,SIPHARKDVYUZ,SIPHARISKYUZ1,SIPHARISKYUZ2,SIPHARISKYUZ3,SIPHARISKYUZ4, " & _
                         "SIPHARISKYUZ5,SIPHARISKYTUT1,SIPHARISKYTUT2,SIPHARISKYTUT3,SIPHARISKYTUT4,SIPHARISKYTUT5,SIPHARISKGTUT1, " & _
                         "SIPHARISKGTUT2,SIPHARISKGTUT3,SIPHARISKGTUT4,SIPHARISKGTUT5,SIPHARDIGERIND,SIPHARTOPLAMIND,SIPHARKDVMATRAH, " & _
                         "SIPHARKDVTUTAR,SIPHARTOPLAMTUT,SIPHARVADETAR,SIPHARACIKLAMA1,SIPHARACIKLAMA2,SIPHARACIKLAMA3,SIPHARPARTINO, " & _
                         "SIPHARMASMER,SIPHARSERINO1,SIPHARSERINO2,SIPHARRB1,SIPHARRB2,SIPHARRB3,SIPHARRB4, " & _
                         "SIPHARRB5,SIPHARSATKOD,SIPHARODEMEKOD,SIPHARTOPLAMMAS,SIPHARNETTUTAR,SIPHARNETFIYAT,SIPHARTERMINTAR, " & _
                         "SIPHARREZERVFLAG,SIPHARKARSILAFLAG,SIPHARTAKIPNO,SIPHARTESFLAG,SIPHARTESSONTAR,SIPHARTESMIKTAR,SIPHARTESMIKTAR2, " & _
                         "SIPHARTESMIKTAR3,SIPHARTESMIKTAR4,SIPHARTESMIKTAR5,SIPHARKALMIKTAR,SIPHARKALMIKTAR2,SIPHARKALMIKTAR3,SIPHARKALMIKTAR4, " & _
                         "SIPHARKALMIKTAR5,SIPHAROTVMATRAH,SIPHAROTVORAN,SIPHAROTVFIYAT,SIPHARTOPOTV,SIPHAROTVTUTAR,SIPHARDOVFIYAT, " & _
                         "SIPHAREBTEN,SIPHAREBTBOY,SIPHAREBTYUK,SIPHAREBTHCM,SIPHAREBTAGR,SIPHAREKCHAR1,SIPHAREKCHAR2, " & _
                         "SIPHAREKINT1,SIPHAREKINT2,SIPHAREKDATE1,SIPHAREKDATE2,SIPHAREKTUT1,SIPHAREKTUT2,SIPHAREKMIK1, " & _
                         "SIPHAREKMIK2,SIPHAREKDOVTUT1,SIPHAREKDOVTUT2,SIPHAREKORAN1,SIPHAREKORAN2) " & _
                         "VALUES (" & modUtility.SQLDateTime(SIPHARTAR) & ", " & SIPHARREFNO & "," & SIPHARTIPI & "," & SIPHARGCFLAG & "," & SIPHARAKFLAG & "," & SIPHARKAYONC & "," & SIPHARKAYNAK & ",'" & Trim(SIPHARCARKOD).Replace("'", "''") & "', '" & Trim(SIPHAREVRAKNO).Replace("'", "''") & "'," & SIPHARSIRANO & "," & SIPHARKODTIP & ",'" & Trim(SIPHARSTKKOD).Replace("'", "''") & "','" & Trim(SIPHARSTKCINS).Replace("'", "''") & "','" & Trim(SIPHARSTKBRM).Replace("'", "''") & "','" & Trim(SIPHARDEPOKOD).Replace("'", "''") & "', '" & Trim(SIPHARBARKOD).Replace("'", "''") & "','" & Trim(SIPHAROZDESKOD).Replace("'", "''") & "','" & Trim(SIPHARBENZERKOD).Replace("'", "''") & "'," & modUtility.CommaToPoint((SIPHARMIKTAR)) & "," & modUtility.CommaToPoint((SIPHARMIKTAR2)) & "," & modUtility.CommaToPoint((SIPHARMIKTAR3)) & "," & modUtility.CommaToPoint((SIPHARMIKTAR4)) & ", " & modUtility.CommaToPoint((SIPHARMIKTAR5)) & ",'" & Trim(SIPHARFIYTIP).Replace("'", "''") & "'," & modUtility.CommaToPoint((SIPHARFIYAT)) & "," & modUtility.CommaToPoint((SIPHARTUTAR)) & ",'" & Trim(SIPHARDOVKOD).Replace("'", "''") & "','" & Trim(SIPHARDOVTUR).Replace("'", "''") & "'," & modUtility.CommaToPoint((SIPHARDOVTUTAR)) & ", '" & Trim(SIPHAROZKOD).Replace("'", "''") & "','" & Trim(SIPHARACIKLAMA).Replace("'", "''") & "'," & modUtility.CommaToPoint((SIPHARKDVYUZ)) & "," & modUtility.CommaToPoint((SIPHARISKYUZ1)) & "," & modUtility.CommaToPoint((SIPHARISKYUZ2)) & "," & modUtility.CommaToPoint((SIPHARISKYUZ3)) & "," & modUtility.CommaToPoint((SIPHARISKYUZ4)) & ", " & modUtility.CommaToPoint((SIPHARISKYUZ5)) & "," & modUtility.CommaToPoint((SIPHARISKYTUT1)) & "," & modUtility.CommaToPoint((SIPHARISKYTUT2)) & "," & modUtility.CommaToPoint((SIPHARISKYTUT3)) & "," & modUtility.CommaToPoint((SIPHARISKYTUT4)) & "," & modUtility.CommaToPoint((SIPHARISKYTUT5)) & "," & modUtility.CommaToPoint((SIPHARISKGTUT1)) & ", " & modUtility.CommaToPoint((SIPHARISKGTUT2)) & "," & modUtility.CommaToPoint((SIPHARISKGTUT3)) & "," & modUtility.CommaToPoint((SIPHARISKGTUT4)) & "," & modUtility.CommaToPoint((SIPHARISKGTUT5)) & "," & modUtility.CommaToPoint((SIPHARDIGERIND)) & "," & modUtility.CommaToPoint((SIPHARTOPLAMIND)) & "," & modUtility.CommaToPoint((SIPHARKDVMATRAH)) & ", " & modUtility.CommaToPoint((SIPHARKDVTUTAR)) & "," & modUtility.CommaToPoint((SIPHARTOPLAMTUT)) & "," & modUtility.SQLDateTime(SIPHARVADETAR) & ",'" & Trim(SIPHARACIKLAMA1).Replace("'", "''") & "','" & Trim(SIPHARACIKLAMA2).Replace("'", "''") & "','" & Trim(SIPHARACIKLAMA3).Replace("'", "''") & "','" & Trim(SIPHARPARTINO).Replace("'", "''") & "', '" & Trim(SIPHARMASMER).Replace("'", "''") & "','" & Trim(SIPHARSERINO1).Replace("'", "''") & "','" & Trim(SIPHARSERINO2).Replace("'", "''") & "'," & SIPHARRB1 & "," & SIPHARRB2 & "," & SIPHARRB3 & "," & SIPHARRB4 & ", " & SIPHARRB5 & ",'" & Trim(SIPHARSATKOD).Replace("'", "''") & "','" & Trim(SIPHARODEMEKOD).Replace("'", "''") & "'," & modUtility.CommaToPoint((SIPHARTOPLAMMAS)) & "," & modUtility.CommaToPoint((SIPHARNETTUTAR)) & "," & modUtility.CommaToPoint((SIPHARNETFIYAT)) & "," & modUtility.SQLDateTime(SIPHARTERMINTAR) & ", " & SIPHARREZERVFLAG & "," & SIPHARKARSILAFLAG & ",'" & Trim(SIPHARTAKIPNO).Replace("'", "''") & "'," & SIPHARTESFLAG & "," & modUtility.SQLDateTime(SIPHARTESSONTAR) & "," & modUtility.CommaToPoint((SIPHARTESMIKTAR)) & "," & modUtility.CommaToPoint((SIPHARTESMIKTAR2)) & ", " & modUtility.CommaToPoint((SIPHARTESMIKTAR3)) & "," & modUtility.CommaToPoint((SIPHARTESMIKTAR4)) & "," & modUtility.CommaToPoint((SIPHARTESMIKTAR5)) & "," & modUtility.CommaToPoint((SIPHARKALMIKTAR)) & "," & modUtility.CommaToPoint((SIPHARKALMIKTAR2)) & "," & modUtility.CommaToPoint((SIPHARKALMIKTAR3)) & "," & modUtility.CommaToPoint((SIPHARKALMIKTAR4)) & ", " & modUtility.CommaToPoint((SIPHARKALMIKTAR5)) & "," & modUtility.CommaToPoint((SIPHAROTVMATRAH)) & "," & modUtility.CommaToPoint((SIPHAROTVORAN)) & "," & modUtility.CommaToPoint((SIPHAROTVFIYAT)) & "," & modUtility.CommaToPoint((SIPHARTOPOTV)) & "," & modUtility.CommaToPoint((SIPHAROTVTUTAR)) & "," & modUtility.CommaToPoint((SIPHARDOVFIYAT)) & ", " & modUtility.CommaToPoint((SIPHAREBTEN)) & "," & modUtility.CommaToPoint((SIPHAREBTBOY)) & "," & modUtility.CommaToPoint((SIPHAREBTYUK)) & "," & modUtility.CommaToPoint((SIPHAREBTHCM)) & "," & modUtility.CommaToPoint((SIPHAREBTAGR)) & ",'" & Trim(SIPHAREKCHAR1).Replace("'", "''") & "','" & Trim(SIPHAREKCHAR2).Replace("'", "''") & "', " & SIPHAREKINT1 & "," & SIPHAREKINT2 & "," & modUtility.SQLDateTime(SIPHAREKDATE1) & "," & modUtility.SQLDateTime(SIPHAREKDATE2) & "," & modUtility.CommaToPoint((SIPHAREKTUT1)) & "," & modUtility.CommaToPoint((SIPHAREKTUT2)) & "," & modUtility.CommaToPoint((SIPHAREKMIK1)) & ", " & modUtility.CommaToPoint((SIPHAREKMIK2)) & "," & modUtility.CommaToPoint((SIPHAREKDOVTUT1)) & "," & modUtility.CommaToPoint((SIPHAREKDOVTUT2)) & "," & modUtility.CommaToPoint((SIPHAREKORAN1)) & "," & modUtility.CommaToPoint((SIPHAREKORAN2)) & " )"
            ' The affected-row count is discarded. A duplicate key, a constraint violation or a
            ' lost connection surfaces as an error and goes to Hata instead of returning normally.
            .ExecuteNonQuery()
        End With

        ' This check is always true at this point, since the early returns above leave before the
        ' link is opened.
        If TempDBConn Then
            modUtility.StopDBConn()
        End If
        ' The Return here is what stops control from falling through into the Hata handler below
        ' and reporting an error after a successful insert.
        Return True

' The handler is reached only through On Error. It shows the message box before the connection is
' released, so the remote link stays open while the user reads the message.
Hata:
        Result = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description, MsgBoxStyle.OKOnly)
        ' It is skipped when the error came from the local-connection check, because no remote
        ' link was opened yet.
        If TempDBConn Then
            modUtility.StopDBConn()
        End If
        Return Result
    End Function

End Class
