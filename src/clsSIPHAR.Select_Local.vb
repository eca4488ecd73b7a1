' Loads one row of the local SQL Server Compact table tbSIPHAR into this object's properties. The
' caller sets SIPHARREFNO and SIPHARSIRANO first, and they serve as the two-part lookup key. The
' query runs over the shared connection dbConnCE, which the caller must already have opened. Every
' column of the matching row, through bTransfer, is copied onto the property of the same name. The
' Boolean result only reports whether the query could run, not whether a row was found.
Partial Public Class clsSIPHAR

    ''' <summary>
    ''' Returns False only when dbConnCE is not open. Otherwise it returns True after the reader is
    ''' closed, even if no row matched.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim dbComm As New SqlServerCe.SqlCeCommand
        Dim dbRead As SqlServerCe.SqlCeDataReader

        ' Assigning to the function name sets the return value, so an early Exit Function hands
        ' back False.
        Select_Local = False

        ' Exits before any property is touched, so a closed connection leaves the object exactly
        ' as the caller set it.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function
        dbComm.Connection = dbConnCE
        ' The key values go in as parameters, not concatenated text, so any quote characters in
        ' them cannot alter the SQL.
        dbComm.CommandText = "SELECT * FROM tbSIPHAR " & _
                                    "WHERE SIPHARREFNO = @SIPHARREFNO AND SIPHARSIRANO = @SIPHARSIRANO"
        dbComm.Parameters.AddWithValue("@SIPHARREFNO", SIPHARREFNO)
        dbComm.Parameters.AddWithValue("@SIPHARSIRANO", SIPHARSIRANO)
        ' The reader is opened before the Try. If ExecuteReader throws, the exception leaves the
        ' function with no cleanup and no return value.
        dbRead = dbComm.ExecuteReader
        Try

        ' Only the first matching row is read. When nothing matches, every property keeps its
        ' previous value and the function still returns True, so callers cannot tell a miss from a
        ' hit by the result.
        If dbRead.Read Then
            ' Each column is fetched by name as an Object. A NULL column arrives as DBNull.Value,
            ' so its conversion depends on the property's type. If any assignment throws, the
            ' properties assigned before it keep the new row's values and the rest keep their old
            ' ones.
            SIPHARTAR = dbRead("SIPHARTAR")
            ' The key properties are overwritten with the stored values. The row was matched on
            ' equality with these same values, so they normally stay as the caller set them.
            SIPHARREFNO = dbRead("SIPHARREFNO")
            SIPHARTIPI = dbRead("SIPHARTIPI")
            SIPHARGCFLAG = dbRead("SIPHARGCFLAG")
            SIPHARAKFLAG = dbRead("SIPHARAKFLAG")
            SIPHARKAYONC = dbRead("SIPHARKAYONC")
            SIPHARKAYNAK = dbRead("SIPHARKAYNAK")
            SIPHARCARKOD = dbRead("SIPHARCARKOD")
            SIPHAREVRAKNO = dbRead("SIPHAREVRAKNO")
            SIPHARSIRANO = dbRead("SIPHARSIRANO")
            SIPHARKODTIP = dbRead("SIPHARKODTIP")
            SIPHARSTKKOD = dbRead("SIPHARSTKKOD")
            SIPHARSTKCINS = dbRead("SIPHARSTKCINS")
            SIPHARSTKBRM = dbRead("SIPHARSTKBRM")
            SIPHARDEPOKOD = dbRead("SIPHARDEPOKOD")
            SIPHARBARKOD = dbRead("SIPHARBARKOD")
            SIPHAROZDESKOD = dbRead("SIPHAROZDESKOD")
            SIPHARBENZERKOD = dbRead("SIPHARBENZERKOD")
            SIPHARMIKTAR = dbRead("SIPHARMIKTAR")
            SIPHARMIKTAR2 = dbRead("SIPHARMIKTAR2")
            SIPHARMIKTAR3 = dbRead("SIPHARMIKTAR3")
            SIPHARMIKTAR4 = dbRead("SIPHARMIKTAR4")
            SIPHARMIKTAR5 = dbRead("SIPHARMIKTAR5")
            SIPHARFIYTIP = dbRead("SIPHARFIYTIP")
            SIPHARFIYAT = dbRead("SIPHARFIYAT")
            SIPHARTUTAR = dbRead("SIPHARTUTAR")
            SIPHARDOVKOD = dbRead("SIPHARDOVKOD")
            SIPHARDOVTUR = dbRead("SIPHARDOVTUR")
            SIPHARDOVTUTAR = dbRead("SIPHARDOVTUTAR")
            SIPHAROZKOD = dbRead("SIPHAROZKOD")
            SIPHARACIKLAMA = dbRead("SIPHARACIKLAMA")
            SIPHARKDVYUZ = dbRead("SIPHARKDVYUZ")
            SIPHARISKYUZ1 = dbRead("SIPHARISKYUZ1")
            SIPHARISKYUZ2 = dbRead("SIPHARISKYUZ2")
            SIPHARISKYUZ3 = dbRead("SIPHARISKYUZ3")
            SIPHARISKYUZ4 = dbRead("SIPHARISKYUZ4")
            SIPHARISKYUZ5 = dbRead("SIPHARISKYUZ5")
            SIPHARISKYTUT1 = dbRead("SIPHARISKYTUT1")
            SIPHARISKYTUT2 = dbRead("SIPHARISKYTUT2")
            SIPHARISKYTUT3 = dbRead("SIPHARISKYTUT3")
            SIPHARISKYTUT4 = dbRead("SIPHARISKYTUT4")
            SIPHARISKYTUT5 = dbRead("SIPHARISKYTUT5")
            SIPHARISKGTUT1 = dbRead("SIPHARISKGTUT1")
            SIPHARISKGTUT2 = dbRead("SIPHARISKGTUT2")
            SIPHARISKGTUT3 = dbRead("SIPHARISKGTUT3")
            SIPHARISKGTUT4 = dbRead("SIPHARISKGTUT4")
            SIPHARISKGTUT5 = dbRead("SIPHARISKGTUT5")
            SIPHARDIGERIND = dbRead("SIPHARDIGERIND")
            SIPHARTOPLAMIND = dbRead("SIPHARTOPLAMIND")
            SIPHARKDVMATRAH = dbRead("SIPHARKDVMATRAH")
            SIPHARKDVTUTAR = dbRead("SIPHARKDVTUTAR")
            SIPHARTOPLAMTUT = dbRead("SIPHARTOPLAMTUT")
            SIPHARVADETAR = dbRead("SIPHARVADETAR")
            SIPHARACIKLAMA1 = dbRead("SIPHARACIKLAMA1")
            SIPHARACIKLAMA2 = dbRead("SIPHARACIKLAMA2")
            SIPHARACIKLAMA3 = dbRead("SIPHARACIKLAMA3")
            SIPHARPARTINO = dbRead("SIPHARPARTINO")
            SIPHARMASMER = dbRead("SIPHARMASMER")
            SIPHARSERINO1 = dbRead("SIPHARSERINO1")
            SIPHARSERINO2 = dbRead("SIPHARSERINO2")
            SIPHARRB1 = dbRead("SIPHARRB1")
            SIPHARRB2 = dbRead("SIPHARRB2")
            SIPHARRB3 = dbRead("SIPHARRB3")
            SIPHARRB4 = dbRead("SIPHARRB4")
            SIPHARRB5 = dbRead("SIPHARRB5")
            SIPHARSATKOD = dbRead("SIPHARSATKOD")
            SIPHARODEMEKOD = dbRead("SIPHARODEMEKOD")
            SIPHARTOPLAMMAS = dbRead("SIPHARTOPLAMMAS")
            SIPHARNETTUTAR = dbRead("SIPHARNETTUTAR")
            SIPHARNETFIYAT = dbRead("SIPHARNETFIYAT")
            SIPHARTERMINTAR = dbRead("SIPHARTERMINTAR")
            SIPHARREZERVFLAG = dbRead("SIPHARREZERVFLAG")
            SIPHARKARSILAFLAG = dbRead("SIPHARKARSILAFLAG")
            SIPHARTAKIPNO = dbRead("SIPHARTAKIPNO")
            SIPHARTESFLAG = dbRead("SIPHARTESFLAG")
            SIPHARTESSONTAR = dbRead("SIPHARTESSONTAR")
            SIPHARTESMIKTAR = dbRead("SIPHARTESMIKTAR")
            SIPHARTESMIKTAR2 = dbRead("SIPHARTESMIKTAR2")
            SIPHARTESMIKTAR3 = dbRead("SIPHARTESMIKTAR3")
            SIPHARTESMIKTAR4 = dbRead("SIPHARTESMIKTAR4")
            SIPHARTESMIKTAR5 = dbRead("SIPHARTESMIKTAR5")
            SIPHARKALMIKTAR = dbRead("SIPHARKALMIKTAR")
            SIPHARKALMIKTAR2 = dbRead("SIPHARKALMIKTAR2")
            SIPHARKALMIKTAR3 = dbRead("SIPHARKALMIKTAR3")
            SIPHARKALMIKTAR4 = dbRead("SIPHARKALMIKTAR4")
            SIPHARKALMIKTAR5 = dbRead("SIPHARKALMIKTAR5")
            SIPHAROTVMATRAH = dbRead("SIPHAROTVMATRAH")
            SIPHAROTVORAN = dbRead("SIPHAROTVORAN")
            SIPHAROTVFIYAT = dbRead("SIPHAROTVFIYAT")
            SIPHARTOPOTV = dbRead("SIPHARTOPOTV")
            SIPHAROTVTUTAR = dbRead("SIPHAROTVTUTAR")
            SIPHARDOVFIYAT = dbRead("SIPHARDOVFIYAT")
            SIPHAREBTEN = dbRead("SIPHAREBTEN")
            SIPHAREBTBOY = dbRead("SIPHAREBTBOY")
            SIPHAREBTYUK = dbRead("SIPHAREBTYUK")
            SIPHAREBTHCM = dbRead("SIPHAREBTHCM")
            SIPHAREBTAGR = dbRead("SIPHAREBTAGR")
            SIPHAREKCHAR1 = dbRead("SIPHAREKCHAR1")
            SIPHAREKCHAR2 = dbRead("SIPHAREKCHAR2")
            SIPHAREKINT1 = dbRead("SIPHAREKINT1")
            SIPHAREKINT2 = dbRead("SIPHAREKINT2")
            SIPHAREKDATE1 = dbRead("SIPHAREKDATE1")
            SIPHAREKDATE2 = dbRead("SIPHAREKDATE2")
            SIPHAREKTUT1 = dbRead("SIPHAREKTUT1")
            SIPHAREKTUT2 = dbRead("SIPHAREKTUT2")
            SIPHAREKMIK1 = dbRead("SIPHAREKMIK1")
            SIPHAREKMIK2 = dbRead("SIPHAREKMIK2")
            SIPHAREKDOVTUT1 = dbRead("SIPHAREKDOVTUT1")
            SIPHAREKDOVTUT2 = dbRead("SIPHAREKDOVTUT2")
            SIPHAREKORAN1 = dbRead("SIPHAREKORAN1")
            SIPHAREKORAN2 = dbRead("SIPHAREKORAN2")
            ' bTransfer is the only column copied that does not carry the SIPHAR prefix, but it is
            ' read the same way as the rest.
            bTransfer = dbRead("bTransfer")
        End If
        Finally
        ' Runs whether or not a row was read or an assignment failed, so the reader never stays
        ' open on the shared connection.
        dbRead.Close()
        dbRead.Dispose()

        dbComm.Dispose()
        End Try
        ' Reached only when the Try block finished without an exception. Any exception in it skips
        ' this line and propagates to the caller after the Finally cleanup.
        Select_Local = True
    End Function

End Class
