' Loads a single SIPHAR row, chosen by the object's current SIPHARREFNO and SIPHARSIRANO values,
' into the object's own fields. It uses the shared dbConn and opens it through StartDBConn only
' when it was closed on entry. StopDBConn is called afterwards only in that case, so a connection
' the caller already holds stays open. NULL columns become fixed fallbacks, and single quotes in
' text columns become spaces. Callers must set both key fields before calling Select_Online. After
' it returns True, they read the loaded values from the fields.
Partial Public Class clsSIPHAR
    ''' <summary>
    ''' Returns False only when the connection cannot be opened. Returns True once the query has
    ''' run, even if no row matched; in that case every field keeps the value it had before the
    ''' call. Errors from the query or the reads are not caught here: the Finally block cleans up
    ''' and the exception passes on to the caller.
    ''' </summary>
    Public Function Select_Online() As Boolean

        ' Records whether dbConn was open on entry, so the Finally block closes only a connection
        ' that this call opened itself.
        Dim connWasOpen As Boolean
        Dim mySqlCmd As New SqlClient.SqlCommand
        Dim myReader As SqlClient.SqlDataReader = Nothing

        ' The result starts as False so that the jump to Select_Online_Error returns False without
        ' any further assignment.
        Select_Online = False

        If dbConn.State = ConnectionState.Open Then
            connWasOpen = True
        Else
            connWasOpen = False

            ' On failure the code jumps past the whole Try block, so the Finally block never runs
            ' for this path, and StopDBConn is not called for a connection that never opened.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")

                ' The command has to be disposed here, because the GoTo skips the Finally block
                ' that disposes it on every other path.
                mySqlCmd.Dispose()
                GoTo Select_Online_Error
            End If
        End If

        ' The command has no Transaction set and no timeout override, so it runs on dbConn with
        ' the provider's defaults.
        mySqlCmd.Connection = dbConn
        ' The two key fields are joined into the SQL text as they are, with no quotes. For
        ' example, SIPHARREFNO = 1205 and SIPHARSIRANO = 3 give "WHERE SIPHARREFNO = 1205 AND
        ' SIPHARSIRANO = 3". The order of the column list does not matter, because each value
        ' below is read by column name; a column removed from this list would make its read below
        ' fail.
        mySqlCmd.CommandText = "SELECT SIPHARTAR, SIPHARREFNO,SIPHARTIPI,SIPHARGCFLAG,SIPHARAKFLAG,SIPHARKAYONC,SIPHARKAYNAK,SIPHARCARKOD, " & _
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
            "SIPHAREKMIK2,SIPHAREKDOVTUT1,SIPHAREKDOVTUT2,SIPHAREKORAN1,SIPHAREKORAN2 FROM SIPHAR " & _
            "WHERE SIPHARREFNO = " & SIPHARREFNO & " AND SIPHARSIRANO = " & SIPHARSIRANO

        ' There is only a Finally block, with no Catch, so cleanup happens on both the normal path
        ' and the exception path.
        Try
        myReader = mySqlCmd.ExecuteReader

        ' Read is called once, so only the first row returned is loaded, even if the key matches
        ' more than one row.
        If myReader.Read Then

            ' Each column goes through IfDBNull with a fallback value that depends on the column's
            ' kind: DateSerial(1900, 1, 1) for dates, 0 for numbers and an empty string for text.
            ' Callers should treat these fallbacks as meaning no value was stored.
            SIPHARTAR = IfDBNull(myReader.Item("SIPHARTAR"), DateSerial(1900, 1, 1))
            ' The key fields are overwritten with the values read back from the row, so after a
            ' match they hold what the database stored.
            SIPHARREFNO = IfDBNull(myReader.Item("SIPHARREFNO"), 0)
            SIPHARTIPI = IfDBNull(myReader.Item("SIPHARTIPI"), 0)
            SIPHARGCFLAG = IfDBNull(myReader.Item("SIPHARGCFLAG"), 0)
            SIPHARAKFLAG = IfDBNull(myReader.Item("SIPHARAKFLAG"), 0)
            SIPHARKAYONC = IfDBNull(myReader.Item("SIPHARKAYONC"), 0)
            SIPHARKAYNAK = IfDBNull(myReader.Item("SIPHARKAYNAK"), 0)
            ' In every text column, each Chr(39) single quote is replaced with a Chr(32) space, so
            ' a stored "AB'C" is loaded as "AB C". The original character is lost, and writing
            ' these fields back unchanged would store the altered text.
            SIPHARCARKOD = Replace(IfDBNull(myReader.Item("SIPHARCARKOD"), ""), Chr(39), Chr(32))
            SIPHAREVRAKNO = Replace(IfDBNull(myReader.Item("SIPHAREVRAKNO"), ""), Chr(39), Chr(32))
            SIPHARSIRANO = IfDBNull(myReader.Item("SIPHARSIRANO"), 0)
            SIPHARKODTIP = IfDBNull(myReader.Item("SIPHARKODTIP"), 0)
            SIPHARSTKKOD = Replace(IfDBNull(myReader.Item("SIPHARSTKKOD"), ""), Chr(39), Chr(32))
            SIPHARSTKCINS = Replace(IfDBNull(myReader.Item("SIPHARSTKCINS"), ""), Chr(39), Chr(32))
            SIPHARSTKBRM = Replace(IfDBNull(myReader.Item("SIPHARSTKBRM"), ""), Chr(39), Chr(32))
            SIPHARDEPOKOD = Replace(IfDBNull(myReader.Item("SIPHARDEPOKOD"), ""), Chr(39), Chr(32))
            SIPHARBARKOD = Replace(IfDBNull(myReader.Item("SIPHARBARKOD"), ""), Chr(39), Chr(32))
            SIPHAROZDESKOD = Replace(IfDBNull(myReader.Item("SIPHAROZDESKOD"), ""), Chr(39), Chr(32))
            SIPHARBENZERKOD = Replace(IfDBNull(myReader.Item("SIPHARBENZERKOD"), ""), Chr(39), Chr(32))
            ' Numeric columns fall back to 0. The field's own declared type decides how the value
            ' read, or the 0, is converted on assignment.
            SIPHARMIKTAR = IfDBNull(myReader.Item("SIPHARMIKTAR"), 0)
            SIPHARMIKTAR2 = IfDBNull(myReader.Item("SIPHARMIKTAR2"), 0)
            SIPHARMIKTAR3 = IfDBNull(myReader.Item("SIPHARMIKTAR3"), 0)
            SIPHARMIKTAR4 = IfDBNull(myReader.Item("SIPHARMIKTAR4"), 0)
            SIPHARMIKTAR5 = IfDBNull(myReader.Item("SIPHARMIKTAR5"), 0)
            SIPHARFIYTIP = Replace(IfDBNull(myReader.Item("SIPHARFIYTIP"), ""), Chr(39), Chr(32))
            SIPHARFIYAT = IfDBNull(myReader.Item("SIPHARFIYAT"), 0)
            SIPHARTUTAR = IfDBNull(myReader.Item("SIPHARTUTAR"), 0)
            SIPHARDOVKOD = Replace(IfDBNull(myReader.Item("SIPHARDOVKOD"), ""), Chr(39), Chr(32))
            SIPHARDOVTUR = Replace(IfDBNull(myReader.Item("SIPHARDOVTUR"), ""), Chr(39), Chr(32))
            SIPHARDOVTUTAR = IfDBNull(myReader.Item("SIPHARDOVTUTAR"), 0)
            SIPHAROZKOD = Replace(IfDBNull(myReader.Item("SIPHAROZKOD"), ""), Chr(39), Chr(32))
            SIPHARACIKLAMA = Replace(IfDBNull(myReader.Item("SIPHARACIKLAMA"), ""), Chr(39), Chr(32))
            SIPHARKDVYUZ = IfDBNull(myReader.Item("SIPHARKDVYUZ"), 0)
            SIPHARISKYUZ1 = IfDBNull(myReader.Item("SIPHARISKYUZ1"), 0)
            SIPHARISKYUZ2 = IfDBNull(myReader.Item("SIPHARISKYUZ2"), 0)
            SIPHARISKYUZ3 = IfDBNull(myReader.Item("SIPHARISKYUZ3"), 0)
            SIPHARISKYUZ4 = IfDBNull(myReader.Item("SIPHARISKYUZ4"), 0)
            SIPHARISKYUZ5 = IfDBNull(myReader.Item("SIPHARISKYUZ5"), 0)
            SIPHARISKYTUT1 = IfDBNull(myReader.Item("SIPHARISKYTUT1"), 0)
            SIPHARISKYTUT2 = IfDBNull(myReader.Item("SIPHARISKYTUT2"), 0)
            SIPHARISKYTUT3 = IfDBNull(myReader.Item("SIPHARISKYTUT3"), 0)
            SIPHARISKYTUT4 = IfDBNull(myReader.Item("SIPHARISKYTUT4"), 0)
            SIPHARISKYTUT5 = IfDBNull(myReader.Item("SIPHARISKYTUT5"), 0)
            SIPHARISKGTUT1 = IfDBNull(myReader.Item("SIPHARISKGTUT1"), 0)
            SIPHARISKGTUT2 = IfDBNull(myReader.Item("SIPHARISKGTUT2"), 0)
            SIPHARISKGTUT3 = IfDBNull(myReader.Item("SIPHARISKGTUT3"), 0)
            SIPHARISKGTUT4 = IfDBNull(myReader.Item("SIPHARISKGTUT4"), 0)
            SIPHARISKGTUT5 = IfDBNull(myReader.Item("SIPHARISKGTUT5"), 0)
            SIPHARDIGERIND = IfDBNull(myReader.Item("SIPHARDIGERIND"), 0)
            SIPHARTOPLAMIND = IfDBNull(myReader.Item("SIPHARTOPLAMIND"), 0)
            SIPHARKDVMATRAH = IfDBNull(myReader.Item("SIPHARKDVMATRAH"), 0)
            SIPHARKDVTUTAR = IfDBNull(myReader.Item("SIPHARKDVTUTAR"), 0)
            SIPHARTOPLAMTUT = IfDBNull(myReader.Item("SIPHARTOPLAMTUT"), 0)
            ' Like the other date columns, SIPHARVADETAR falls back to 1 January 1900 when it is
            ' NULL.
            SIPHARVADETAR = IfDBNull(myReader.Item("SIPHARVADETAR"), DateSerial(1900, 1, 1))
            SIPHARACIKLAMA1 = Replace(IfDBNull(myReader.Item("SIPHARACIKLAMA1"), ""), Chr(39), Chr(32))
            SIPHARACIKLAMA2 = Replace(IfDBNull(myReader.Item("SIPHARACIKLAMA2"), ""), Chr(39), Chr(32))
            SIPHARACIKLAMA3 = Replace(IfDBNull(myReader.Item("SIPHARACIKLAMA3"), ""), Chr(39), Chr(32))
            SIPHARPARTINO = Replace(IfDBNull(myReader.Item("SIPHARPARTINO"), ""), Chr(39), Chr(32))
            SIPHARMASMER = Replace(IfDBNull(myReader.Item("SIPHARMASMER"), ""), Chr(39), Chr(32))
            SIPHARSERINO1 = Replace(IfDBNull(myReader.Item("SIPHARSERINO1"), ""), Chr(39), Chr(32))
            SIPHARSERINO2 = Replace(IfDBNull(myReader.Item("SIPHARSERINO2"), ""), Chr(39), Chr(32))
            SIPHARRB1 = IfDBNull(myReader.Item("SIPHARRB1"), 0)
            SIPHARRB2 = IfDBNull(myReader.Item("SIPHARRB2"), 0)
            SIPHARRB3 = IfDBNull(myReader.Item("SIPHARRB3"), 0)
            SIPHARRB4 = IfDBNull(myReader.Item("SIPHARRB4"), 0)
            SIPHARRB5 = IfDBNull(myReader.Item("SIPHARRB5"), 0)
            SIPHARSATKOD = Replace(IfDBNull(myReader.Item("SIPHARSATKOD"), ""), Chr(39), Chr(32))
            SIPHARODEMEKOD = Replace(IfDBNull(myReader.Item("SIPHARODEMEKOD"), ""), Chr(39), Chr(32))
            SIPHARTOPLAMMAS = IfDBNull(myReader.Item("SIPHARTOPLAMMAS"), 0)
            SIPHARNETTUTAR = IfDBNull(myReader.Item("SIPHARNETTUTAR"), 0)
            SIPHARNETFIYAT = IfDBNull(myReader.Item("SIPHARNETFIYAT"), 0)
            ' SIPHARTERMINTAR uses the same 1 January 1900 fallback as the other dates.
            SIPHARTERMINTAR = IfDBNull(myReader.Item("SIPHARTERMINTAR"), DateSerial(1900, 1, 1))
            SIPHARREZERVFLAG = IfDBNull(myReader.Item("SIPHARREZERVFLAG"), 0)
            SIPHARKARSILAFLAG = IfDBNull(myReader.Item("SIPHARKARSILAFLAG"), 0)
            SIPHARTAKIPNO = Replace(IfDBNull(myReader.Item("SIPHARTAKIPNO"), ""), Chr(39), Chr(32))
            SIPHARTESFLAG = IfDBNull(myReader.Item("SIPHARTESFLAG"), 0)
            ' SIPHARTESSONTAR falls back to 1 January 1900 as well, which the caller cannot tell
            ' apart from a stored date of that day.
            SIPHARTESSONTAR = IfDBNull(myReader.Item("SIPHARTESSONTAR"), DateSerial(1900, 1, 1))
            SIPHARTESMIKTAR = IfDBNull(myReader.Item("SIPHARTESMIKTAR"), 0)
            SIPHARTESMIKTAR2 = IfDBNull(myReader.Item("SIPHARTESMIKTAR2"), 0)
            SIPHARTESMIKTAR3 = IfDBNull(myReader.Item("SIPHARTESMIKTAR3"), 0)
            SIPHARTESMIKTAR4 = IfDBNull(myReader.Item("SIPHARTESMIKTAR4"), 0)
            SIPHARTESMIKTAR5 = IfDBNull(myReader.Item("SIPHARTESMIKTAR5"), 0)
            SIPHARKALMIKTAR = IfDBNull(myReader.Item("SIPHARKALMIKTAR"), 0)
            SIPHARKALMIKTAR2 = IfDBNull(myReader.Item("SIPHARKALMIKTAR2"), 0)
            SIPHARKALMIKTAR3 = IfDBNull(myReader.Item("SIPHARKALMIKTAR3"), 0)
            SIPHARKALMIKTAR4 = IfDBNull(myReader.Item("SIPHARKALMIKTAR4"), 0)
            SIPHARKALMIKTAR5 = IfDBNull(myReader.Item("SIPHARKALMIKTAR5"), 0)
            SIPHAROTVMATRAH = IfDBNull(myReader.Item("SIPHAROTVMATRAH"), 0)
            SIPHAROTVORAN = IfDBNull(myReader.Item("SIPHAROTVORAN"), 0)
            SIPHAROTVFIYAT = IfDBNull(myReader.Item("SIPHAROTVFIYAT"), 0)
            SIPHARTOPOTV = IfDBNull(myReader.Item("SIPHARTOPOTV"), 0)
            SIPHAROTVTUTAR = IfDBNull(myReader.Item("SIPHAROTVTUTAR"), 0)
            SIPHARDOVFIYAT = IfDBNull(myReader.Item("SIPHARDOVFIYAT"), 0)
            SIPHAREBTEN = IfDBNull(myReader.Item("SIPHAREBTEN"), 0)
            SIPHAREBTBOY = IfDBNull(myReader.Item("SIPHAREBTBOY"), 0)
            SIPHAREBTYUK = IfDBNull(myReader.Item("SIPHAREBTYUK"), 0)
            SIPHAREBTHCM = IfDBNull(myReader.Item("SIPHAREBTHCM"), 0)
            SIPHAREBTAGR = IfDBNull(myReader.Item("SIPHAREBTAGR"), 0)
            SIPHAREKCHAR1 = Replace(IfDBNull(myReader.Item("SIPHAREKCHAR1"), ""), Chr(39), Chr(32))
            SIPHAREKCHAR2 = Replace(IfDBNull(myReader.Item("SIPHAREKCHAR2"), ""), Chr(39), Chr(32))
            SIPHAREKINT1 = IfDBNull(myReader.Item("SIPHAREKINT1"), 0)
            SIPHAREKINT2 = IfDBNull(myReader.Item("SIPHAREKINT2"), 0)
            ' The two SIPHAREKDATE columns also use the 1 January 1900 fallback.
            SIPHAREKDATE1 = IfDBNull(myReader.Item("SIPHAREKDATE1"), DateSerial(1900, 1, 1))
            SIPHAREKDATE2 = IfDBNull(myReader.Item("SIPHAREKDATE2"), DateSerial(1900, 1, 1))
            SIPHAREKTUT1 = IfDBNull(myReader.Item("SIPHAREKTUT1"), 0)
            SIPHAREKTUT2 = IfDBNull(myReader.Item("SIPHAREKTUT2"), 0)
            SIPHAREKMIK1 = IfDBNull(myReader.Item("SIPHAREKMIK1"), 0)
            SIPHAREKMIK2 = IfDBNull(myReader.Item("SIPHAREKMIK2"), 0)
            SIPHAREKDOVTUT1 = IfDBNull(myReader.Item("SIPHAREKDOVTUT1"), 0)
            SIPHAREKDOVTUT2 = IfDBNull(myReader.Item("SIPHAREKDOVTUT2"), 0)
            SIPHAREKORAN1 = IfDBNull(myReader.Item("SIPHAREKORAN1"), 0)
            SIPHAREKORAN2 = IfDBNull(myReader.Item("SIPHAREKORAN2"), 0)
        End If

        ' The reader is closed before the result is set to True. The Finally block closes it
        ' again, which is what covers the path where an exception was thrown.
        myReader.Close()

        ' This line is reached only when ExecuteReader and every read succeeded, whether or not a
        ' row was found.
        Select_Online = True

        Finally
            ' myReader is still Nothing if ExecuteReader threw an exception, which is why it is
            ' checked before Close.
            If myReader IsNot Nothing Then myReader.Close()

            ' The connection is closed only when this call opened it. A caller that opened dbConn
            ' itself keeps it open, for example to run several loads in a row.
            If connWasOpen = False Then StopDBConn()

            ' Disposing the command does not close dbConn; the connection's state is handled only
            ' by the line above.
            mySqlCmd.Dispose()
        End Try

' Only the connection-failure jump lands here while the result is still False. The normal path
' also falls through to this label after the Try block, by then with the result set to True.
Select_Online_Error:

    End Function

End Class
