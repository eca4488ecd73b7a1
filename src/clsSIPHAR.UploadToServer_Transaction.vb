' Inserts the class's current field values as one row into the remote SQL Server SIPHAR table,
' optionally inside a transaction the caller supplies. The local SQL CE connection dbConnCE must
' already be open, and StartDBConn must succeed before anything is sent. The INSERT text is built
' by concatenation: text fields are trimmed with single quotes doubled, numbers go through
' CommaToPoint, dates go through SQLDateTime, and integer and flag fields are appended unchanged.
' The caller gets True on success or False after a message box, and must commit or roll back any
' transaction itself.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Partial Public Class clsSIPHAR

    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean

        ' Any runtime error, including one raised by ExecuteNonQuery, jumps to the Err label. The
        ' function then returns False instead of throwing, so a caller holding a transaction
        ' learns of the failure only from the Boolean.
        On Error GoTo Err
        ' bln is never set to True, so every early exit and the error path return False. Only the
        ' success path returns the literal True.
        Dim bln As Boolean = False
        Dim cmd As New SqlCommand

        ' This check runs before StartDBConn, so no remote connection is attempted while the local
        ' database connection is closed.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Return bln
        End If

        Dim blnWasActive As Boolean = False
        ' StartDBConn returning False stops the method before any command is built, and the user
        ' sees a message box.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Return bln
        End If

        blnWasActive = True
        With cmd
            .Connection = dbConn
            ' The transaction is assigned only when one is passed in. SqlCommand requires its
            ' Transaction property to match a pending transaction on its connection, otherwise
            ' ExecuteNonQuery throws and control reaches Err.
            If Not trans Is Nothing Then .Transaction = trans
        End With
        With cmd
            ' The column list and the VALUES list match by position, so adding or moving a column
            ' means editing both in the same order. Text values are trimmed and each single quote
            ' is doubled; for example " A'B " becomes 'A''B'. The date fields (SIPHARTAR,
            ' SIPHARVADETAR, SIPHARTERMINTAR, SIPHARTESSONTAR, SIPHAREKDATE1 and SIPHAREKDATE2) go
            ' through SQLDateTime. Fields such as SIPHARREFNO, the flags and the RB and EKINT
            ' values are concatenated without quotes.
            .CommandText = "INSERT INTO SIPHAR (SIPHARTAR, SIPHARREFNO," & _
            "SIPHARTIPI,SIPHARGCFLAG,SIPHARAKFLAG,SIPHARKAYONC,SIPHARKAYNAK,SIPHARCARKOD," & _
            " SIPHAREVRAKNO,SIPHARSIRANO,SIPHARKODTIP,SIPHARSTKKOD,SIPHARSTKCINS,SIPHARSTKBRM,SIPHARDEPOKOD," & _
            " SIPHARBARKOD,SIPHAROZDESKOD,SIPHARBENZERKOD,SIPHARMIKTAR,SIPHARMIKTAR2,SIPHARMIKTAR3,SIPHARMIKTAR4," & _
            " SIPHARMIKTAR5,SIPHARFIYTIP,SIPHARFIYAT,SIPHARTUTAR,SIPHARDOVKOD,SIPHARDOVTUR,SIPHARDOVTUTAR," & _
            " SIPHAROZKOD,SIPHARACIKLAMA,SIPHARKDVYUZ,SIPHARISKYUZ1,SIPHARISKYUZ2,SIPHARISKYUZ3,SIPHARISKYUZ4," & _
            " SIPHARISKYUZ5,SIPHARISKYTUT1,SIPHARISKYTUT2,SIPHARISKYTUT3,SIPHARISKYTUT4,SIPHARISKYTUT5,SIPHARISKGTUT1," & _
            " SIPHARISKGTUT2,SIPHARISKGTUT3,SIPHARISKGTUT4,SIPHARISKGTUT5,SIPHARDIGERIND,SIPHARTOPLAMIND,SIPHARKDVMATRAH," & _
            " SIPHARKDVTUTAR,SIPHARTOPLAMTUT,SIPHARVADETAR,SIPHARACIKLAMA1,SIPHARACIKLAMA2,SIPHARACIKLAMA3,SIPHARPARTINO," & _
            " SIPHARMASMER,SIPHARSERINO1,SIPHARSERINO2,SIPHARRB1,SIPHARRB2,SIPHARRB3,SIPHARRB4," & _
            " SIPHARRB5,SIPHARSATKOD,SIPHARODEMEKOD,SIPHARTOPLAMMAS,SIPHARNETTUTAR,SIPHARNETFIYAT,SIPHARTERMINTAR," & _
            " SIPHARREZERVFLAG,SIPHARKARSILAFLAG,SIPHARTAKIPNO,SIPHARTESFLAG,SIPHARTESSONTAR,SIPHARTESMIKTAR,SIPHARTESMIKTAR2," & _
            " SIPHARTESMIKTAR3,SIPHARTESMIKTAR4,SIPHARTESMIKTAR5,SIPHARKALMIKTAR,SIPHARKALMIKTAR2,SIPHARKALMIKTAR3,SIPHARKALMIKTAR4," & _
            " SIPHARKALMIKTAR5,SIPHAROTVMATRAH,SIPHAROTVORAN,SIPHAROTVFIYAT,SIPHARTOPOTV,SIPHAROTVTUTAR,SIPHARDOVFIYAT," & _
            " SIPHAREBTEN,SIPHAREBTBOY,SIPHAREBTYUK,SIPHAREBTHCM,SIPHAREBTAGR,SIPHAREKCHAR1,SIPHAREKCHAR2," & _
            " SIPHAREKINT1,SIPHAREKINT2,SIPHAREKDATE1,SIPHAREKDATE2,SIPHAREKTUT1,SIPHAREKTUT2,SIPHAREKMIK1," & _
            " SIPHAREKMIK2,SIPHAREKDOVTUT1,SIPHAREKDOVTUT2,SIPHAREKORAN1,SIPHAREKORAN2)" & _
            " VALUES (" & SQLDateTime(SIPHARTAR) & ", " & SIPHARREFNO & "," & SIPHARTIPI & _
            "," & SIPHARGCFLAG & "," & SIPHARAKFLAG & _
            "," & SIPHARKAYONC & "," & SIPHARKAYNAK & ",'" & Replace(Trim(SIPHARCARKOD), "'", "''") & "', '" & Replace(Trim(SIPHAREVRAKNO), "'", "''") & _
            "'," & SIPHARSIRANO & "," & SIPHARKODTIP & ",'" & Replace(Trim(SIPHARSTKKOD), "'", "''") & "','" & Replace(Trim(SIPHARSTKCINS), "'", "''") & "','" & Replace(Trim(SIPHARSTKBRM), "'", "''") & "','" & Replace(Trim(SIPHARDEPOKOD), "'", "''") & _
            "', '" & Replace(Trim(SIPHARBARKOD), "'", "''") & "','" & Replace(Trim(SIPHAROZDESKOD), "'", "''") & "','" & Replace(Trim(SIPHARBENZERKOD), "'", "''") & "'," & CommaToPoint(SIPHARMIKTAR) & "," & CommaToPoint(SIPHARMIKTAR2) & "," & CommaToPoint(SIPHARMIKTAR3) & "," & CommaToPoint(SIPHARMIKTAR4) & _
            ", " & CommaToPoint(SIPHARMIKTAR5) & ",'" & Replace(Trim(SIPHARFIYTIP), "'", "''") & "'," & CommaToPoint(SIPHARFIYAT) & "," & CommaToPoint(SIPHARTUTAR) & _
            ",'" & Replace(Trim(SIPHARDOVKOD), "'", "''") & "','" & Replace(Trim(SIPHARDOVTUR), "'", "''") & "'," & CommaToPoint(SIPHARDOVTUTAR) & _
            ", '" & Replace(Trim(SIPHAROZKOD), "'", "''") & "','" & Replace(Trim(SIPHARACIKLAMA), "'", "''") & _
            "'," & CommaToPoint(SIPHARKDVYUZ) & "," & CommaToPoint(SIPHARISKYUZ1) & "," & CommaToPoint(SIPHARISKYUZ2) & "," & CommaToPoint(SIPHARISKYUZ3) & "," & CommaToPoint(SIPHARISKYUZ4) & _
            ", " & CommaToPoint(SIPHARISKYUZ5) & "," & CommaToPoint(SIPHARISKYTUT1) & "," & CommaToPoint(SIPHARISKYTUT2) & "," & CommaToPoint(SIPHARISKYTUT3) & "," & CommaToPoint(SIPHARISKYTUT4) & _
            "," & CommaToPoint(SIPHARISKYTUT5) & "," & CommaToPoint(SIPHARISKGTUT1) & _
            ", " & CommaToPoint(SIPHARISKGTUT2) & "," & CommaToPoint(SIPHARISKGTUT3) & "," & CommaToPoint(SIPHARISKGTUT4) & "," & CommaToPoint(SIPHARISKGTUT5) & _
            "," & CommaToPoint(SIPHARDIGERIND) & "," & CommaToPoint(SIPHARTOPLAMIND) & "," & CommaToPoint(SIPHARKDVMATRAH) & _
            ", " & CommaToPoint(SIPHARKDVTUTAR) & "," & CommaToPoint(SIPHARTOPLAMTUT) & "," & SQLDateTime(SIPHARVADETAR) & _
            ",'" & Replace(Trim(SIPHARACIKLAMA1), "'", "''") & "','" & Replace(Trim(SIPHARACIKLAMA2), "'", "''") & "','" & Replace(Trim(SIPHARACIKLAMA3), "'", "''") & "','" & Replace(Trim(SIPHARPARTINO), "'", "''") & _
            "', '" & Replace(Trim(SIPHARMASMER), "'", "''") & "','" & Replace(Trim(SIPHARSERINO1), "'", "''") & "','" & Replace(Trim(SIPHARSERINO2), "'", "''") & "'," & SIPHARRB1 & "," & SIPHARRB2 & "," & SIPHARRB3 & "," & SIPHARRB4 & _
            ", " & SIPHARRB5 & ",'" & Replace(Trim(SIPHARSATKOD), "'", "''") & "','" & Replace(Trim(SIPHARODEMEKOD), "'", "''") & "'," & CommaToPoint(SIPHARTOPLAMMAS) & "," & CommaToPoint(SIPHARNETTUTAR) & "," & CommaToPoint(SIPHARNETFIYAT) _
            & "," & SQLDateTime(SIPHARTERMINTAR) & _
            ", " & SIPHARREZERVFLAG & "," & SIPHARKARSILAFLAG & ",'" & Replace(Trim(SIPHARTAKIPNO), "'", "''") & "'," & SIPHARTESFLAG & "," & SQLDateTime(SIPHARTESSONTAR) & "," & CommaToPoint(SIPHARTESMIKTAR) & "," & CommaToPoint(SIPHARTESMIKTAR2) & _
            ", " & CommaToPoint(SIPHARTESMIKTAR3) & "," & CommaToPoint(SIPHARTESMIKTAR4) & "," & CommaToPoint(SIPHARTESMIKTAR5) & "," & CommaToPoint(SIPHARKALMIKTAR) & "," & CommaToPoint(SIPHARKALMIKTAR2) & "," & CommaToPoint(SIPHARKALMIKTAR3) & "," & CommaToPoint(SIPHARKALMIKTAR4) & _
            ", " & CommaToPoint(SIPHARKALMIKTAR5) & "," & CommaToPoint(SIPHAROTVMATRAH) & "," & CommaToPoint(SIPHAROTVORAN) & "," & CommaToPoint(SIPHAROTVFIYAT) & "," & CommaToPoint(SIPHARTOPOTV) & "," & CommaToPoint(SIPHAROTVTUTAR) & "," & CommaToPoint(SIPHARDOVFIYAT) & _
            ", " & CommaToPoint(SIPHAREBTEN) & "," & CommaToPoint(SIPHAREBTBOY) & "," & CommaToPoint(SIPHAREBTYUK) & "," & CommaToPoint(SIPHAREBTHCM) & "," & CommaToPoint(SIPHAREBTAGR) & ",'" & Replace(Trim(SIPHAREKCHAR1), "'", "''") & "','" & Replace(Trim(SIPHAREKCHAR2), "'", "''") & "', " & SIPHAREKINT1 & _
            "," & SIPHAREKINT2 & "," & SQLDateTime(SIPHAREKDATE1) & "," & SQLDateTime(SIPHAREKDATE2) & "," & CommaToPoint(SIPHAREKTUT1) & "," & CommaToPoint(SIPHAREKTUT2) & "," & CommaToPoint(SIPHAREKMIK1) & _
            ", " & CommaToPoint(SIPHAREKMIK2) & "," & CommaToPoint(SIPHAREKDOVTUT1) & "," & CommaToPoint(SIPHAREKDOVTUT2) & "," & CommaToPoint(SIPHAREKORAN1) & "," & CommaToPoint(SIPHAREKORAN2) & " )"

            ' The affected-row count is not checked. A constraint or syntax failure raises an
            ' error, which lands at Err.
            .ExecuteNonQuery()

        End With

        If blnWasActive = False Then StopDBConn()
        ' Returning here keeps the success path from falling through into the Err block below.
        Return True

Err:
        bln = False
        ' Err.Number and Err.Description are shown to the user. No rollback happens here; undoing
        ' the insert is left to whoever owns trans.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return bln
    End Function


End Class
