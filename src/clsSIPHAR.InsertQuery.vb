Partial Public Class clsSIPHAR

    ''' <summary>
    ''' Builds a single INSERT statement from the current field values. Nothing is executed here,
    ''' and on any error the result is an empty string, so callers must check for "" before running
    ''' it.
    ''' </summary>
    Public Function InsertQuery() As String
        ' Any runtime error while building jumps to Hata. The error is shown to the user, and the
        ' half-built text is never returned.
        On Error GoTo Hata

        ' The column list and the VALUES list must stay in the same order, with one entry each per
        ' field. Adding, removing or moving a field in only one list shifts every later value into
        ' the wrong column.
        Return "INSERT INTO SIPHAR (SIPHARTAR, SIPHARREFNO,SIPHARTIPI,SIPHARGCFLAG,SIPHARAKFLAG,SIPHARKAYONC,SIPHARKAYNAK,SIPHARCARKOD, " & _
        "SIPHAREVRAKNO,SIPHARSIRANO,SIPHARKODTIP,SIPHARSTKKOD,SIPHARSTKCINS,SIPHARSTKBRM,SIPHARDEPOKOD, SIPHARBARKOD,SIPHAROZDESKOD,SIPHARBENZERKOD,SIPHARMIKTAR,SIPHARMIKTAR2,SIPHARMIKTAR3,SIPHARMIKTAR4, " & _
        "SIPHARMIKTAR5,SIPHARFIYTIP,SIPHARFIYAT,SIPHARTUTAR,SIPHARDOVKOD,SIPHARDOVTUR,SIPHARDOVTUTAR, SIPHAROZKOD,SIPHARACIKLAMA,SIPHARKDVYUZ,SIPHARISKYUZ1,SIPHARISKYUZ2,SIPHARISKYUZ3,SIPHARISKYUZ4, SIPHARISKYUZ5,SIPHARISKYTUT1,SIPHARISKYTUT2,SIPHARISKYTUT3,SIPHARISKYTUT4,SIPHARISKYTUT5,SIPHARISKGTUT1, SIPHARISKGTUT2,SIPHARISKGTUT3,SIPHARISKGTUT4,SIPHARISKGTUT5,SIPHARDIGERIND,SIPHARTOPLAMIND,SIPHARKDVMATRAH, SIPHARKDVTUTAR,SIPHARTOPLAMTUT,SIPHARVADETAR,SIPHARACIKLAMA1,SIPHARACIKLAMA2,SIPHARACIKLAMA3,SIPHARPARTINO, SIPHARMASMER,SIPHARSERINO1,SIPHARSERINO2,SIPHARRB1,SIPHARRB2,SIPHARRB3,SIPHARRB4, SIPHARRB5,SIPHARSATKOD,SIPHARODEMEKOD,SIPHARTOPLAMMAS,SIPHARNETTUTAR,SIPHARNETFIYAT,SIPHARTERMINTAR, SIPHARREZERVFLAG,SIPHARKARSILAFLAG,SIPHARTAKIPNO,SIPHARTESFLAG,SIPHARTESSONTAR,SIPHARTESMIKTAR,SIPHARTESMIKTAR2, SIPHARTESMIKTAR3,SIPHARTESMIKTAR4,SIPHARTESMIKTAR5,SIPHARKALMIKTAR,SIPHARKALMIKTAR2,SIPHARKALMIKTAR3,SIPHARKALMIKTAR4, SIPHARKALMIKTAR5,SIPHAROTVMATRAH,SIPHAROTVORAN,SIPHAROTVFIYAT,SIPHARTOPOTV,SIPHAROTVTUTAR,SIPHARDOVFIYAT, SIPHAREBTEN,SIPHAREBTBOY,SIPHAREBTYUK,SIPHAREBTHCM,SIPHAREBTAGR,SIPHAREKCHAR1,SIPHAREKCHAR2, SIPHAREKINT1,SIPHAREKINT2,SIPHAREKDATE1,SIPHAREKDATE2,SIPHAREKTUT1,SIPHAREKTUT2,SIPHAREKMIK1, SIPHAREKMIK2,SIPHAREKDOVTUT1,SIPHAREKDOVTUT2,SIPHAREKORAN1,SIPHAREKORAN2) VALUES (" & _
        SQLDateTime(SIPHARTAR) & ", " & SIPHARREFNO & "," & SIPHARTIPI & "," & SIPHARGCFLAG & "," & SIPHARAKFLAG & "," & SIPHARKAYONC & "," & SIPHARKAYNAK & ",'" & Trim(SIPHARCARKOD).Replace("'", "''") & "', '" & _
        Trim(SIPHAREVRAKNO).Replace("'", "''") & "'," & SIPHARSIRANO & "," & SIPHARKODTIP & ",'" & Trim(SIPHARSTKKOD).Replace("'", "''") & "','" & Trim(SIPHARSTKCINS).Replace("'", "''") & "','" & Trim(SIPHARSTKBRM).Replace("'", "''") & "','" & Trim(SIPHARDEPOKOD).Replace("'", "''") & "', '" & Trim(SIPHARBARKOD).Replace("'", "''") & "','" & Trim(SIPHAROZDESKOD).Replace("'", "''") & "','" & Trim(SIPHARBENZERKOD).Replace("'", "''") & "'," & CommaToPoint(SIPHARMIKTAR) & "," & CommaToPoint(SIPHARMIKTAR2) & "," & _
        CommaToPoint(SIPHARMIKTAR3) & "," & CommaToPoint(SIPHARMIKTAR4) & ", " & CommaToPoint(SIPHARMIKTAR5) & ",'" & Trim(SIPHARFIYTIP).Replace("'", "''") & "'," & CommaToPoint(SIPHARFIYAT) & "," & CommaToPoint(SIPHARTUTAR) & ",'" & Trim(SIPHARDOVKOD).Replace("'", "''") & "','" & Trim(SIPHARDOVTUR).Replace("'", "''") & "'," & CommaToPoint(SIPHARDOVTUTAR) & ", '" & Trim(SIPHAROZKOD).Replace("'", "''") & "','" & Trim(SIPHARACIKLAMA).Replace("'", "''") & "'," & CommaToPoint(SIPHARKDVYUZ) & "," & CommaToPoint(SIPHARISKYUZ1) & "," & CommaToPoint(SIPHARISKYUZ2) & "," & CommaToPoint(SIPHARISKYUZ3) & "," & CommaToPoint(SIPHARISKYUZ4) & ", " & CommaToPoint(SIPHARISKYUZ5) & "," & _
        CommaToPoint(SIPHARISKYTUT1) & "," & CommaToPoint(SIPHARISKYTUT2) & "," & CommaToPoint(SIPHARISKYTUT3) & "," & CommaToPoint(SIPHARISKYTUT4) & "," & CommaToPoint(SIPHARISKYTUT5) & "," & CommaToPoint(SIPHARISKGTUT1) & ", " & CommaToPoint(SIPHARISKGTUT2) & "," & CommaToPoint(SIPHARISKGTUT3) & "," & CommaToPoint(SIPHARISKGTUT4) & "," & CommaToPoint(SIPHARISKGTUT5) & "," & CommaToPoint(SIPHARDIGERIND) & "," & CommaToPoint(SIPHARTOPLAMIND) & "," & CommaToPoint(SIPHARKDVMATRAH) & ", " & CommaToPoint(SIPHARKDVTUTAR) & "," & CommaToPoint(SIPHARTOPLAMTUT) & "," & SQLDateTime(SIPHARVADETAR) & ",'" & Trim(SIPHARACIKLAMA1).Replace("'", "''") & "','" & Trim(SIPHARACIKLAMA2).Replace("'", "''") & "','" & Trim(SIPHARACIKLAMA3).Replace("'", "''") & "','" & Trim(SIPHARPARTINO).Replace("'", "''") & "', '" & Trim(SIPHARMASMER).Replace("'", "''") & "','" & Trim(SIPHARSERINO1).Replace("'", "''") & "','" & Trim(SIPHARSERINO2).Replace("'", "''") & "'," & SIPHARRB1 & "," & SIPHARRB2 & "," & SIPHARRB3 & "," & SIPHARRB4 & ", " & SIPHARRB5 & ",'" & Trim(SIPHARSATKOD).Replace("'", "''") & "','" & Trim(SIPHARODEMEKOD).Replace("'", "''") & "'," & CommaToPoint(SIPHARTOPLAMMAS) & "," & CommaToPoint(SIPHARNETTUTAR) & "," & _
        CommaToPoint(SIPHARNETFIYAT) & "," & SQLDateTime(SIPHARTERMINTAR) & ", " & SIPHARREZERVFLAG & "," & SIPHARKARSILAFLAG & ",'" & Trim(SIPHARTAKIPNO).Replace("'", "''") & "'," & SIPHARTESFLAG & "," & SQLDateTime(SIPHARTESSONTAR) & "," & CommaToPoint(SIPHARTESMIKTAR) & "," & CommaToPoint(SIPHARTESMIKTAR2) & ", " & CommaToPoint(SIPHARTESMIKTAR3) & "," & CommaToPoint(SIPHARTESMIKTAR4) & "," & CommaToPoint(SIPHARTESMIKTAR5) & "," & CommaToPoint(SIPHARKALMIKTAR) & "," & CommaToPoint(SIPHARKALMIKTAR2) & "," & CommaToPoint(SIPHARKALMIKTAR3) & "," & CommaToPoint(SIPHARKALMIKTAR4) & ", " & CommaToPoint(SIPHARKALMIKTAR5) & "," & _
        CommaToPoint(SIPHAROTVMATRAH) & "," & CommaToPoint(SIPHAROTVORAN) & "," & CommaToPoint(SIPHAROTVFIYAT) & "," & CommaToPoint(SIPHARTOPOTV) & "," & CommaToPoint(SIPHAROTVTUTAR) & "," & CommaToPoint(SIPHARDOVFIYAT) & ", " & CommaToPoint(SIPHAREBTEN) & "," & CommaToPoint(SIPHAREBTBOY) & "," & CommaToPoint(SIPHAREBTYUK) & "," & CommaToPoint(SIPHAREBTHCM) & "," & CommaToPoint(SIPHAREBTAGR) & ",'" & Trim(SIPHAREKCHAR1).Replace("'", "''") & "','" & Trim(SIPHAREKCHAR2).Replace("'", "''") & "', " & SIPHAREKINT1 & "," & SIPHAREKINT2 & "," & SQLDateTime(SIPHAREKDATE1) & "," & SQLDateTime(SIPHAREKDATE2) & "," & CommaToPoint(SIPHAREKTUT1) & "," & CommaToPoint(SIPHAREKTUT2) & "," & CommaToPoint(SIPHAREKMIK1) & ", " & CommaToPoint(SIPHAREKMIK2) & "," & CommaToPoint(SIPHAREKDOVTUT1) & "," & CommaToPoint(SIPHAREKDOVTUT2) & "," & CommaToPoint(SIPHAREKORAN1) & "," & CommaToPoint(SIPHAREKORAN2) & " )"

' Control reaches this label only through the error jump, because the successful path leaves at
' the Return above. Code placed between that Return and this label would never run, and code
' placed below it runs only after a failure. The handler never resumes, so an error while
' converting any single field discards the whole statement instead of skipping just that column.
Hata:

        ' Err.Number and Err.Description still hold the failing error here, because nothing has
        ' reset them since the jump.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        ' An empty statement signals failure to the caller.
        Return ""
    End Function

End Class
