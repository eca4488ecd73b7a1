' Refreshes the local SQL Server CE table tbSIPHAR from the server table SIPHAR. It either wipes
' the local table and copies every server row, or fetches only rows whose dteEditDate is at or
' after the newest stamp already held locally. Each server row is unpacked into the class's SIPHAR
' properties, with NULLs replaced by defaults. The row is then written locally by deleting the
' matching line, calling Insert_Local and setting the row's edit stamp. Insert_Local takes no
' arguments, so these properties are the only way a row reaches it from here, and all of them are
' set before it runs. StartDBConn must succeed before any command touches dbConn or dbConnCE, and
' StopDBConn is called from the Finally block.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class clsSIPHAR

    ''' <summary>
    ''' Returns False without running any query when StartDBConn fails. Returns True only after the
    ''' whole server result has been read and copied. An exception raised inside the loop reaches
    ''' the caller instead of a return value. bOnlyModified chooses between a full reload (False)
    ''' and an incremental refresh (True).
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean

        ' Only this server command is created up front. The local command variable is refilled
        ' with a fresh SqlCeCommand for each statement and disposed right after it.
        Dim aCommand As New SqlClient.SqlCommand
        Dim aCommandCE As SqlServerCe.SqlCeCommand
        Dim aDataReader As SqlClient.SqlDataReader
        Dim aDataReaderCE As SqlServerCe.SqlCeDataReader
        ' Nothing in this method sets this to True, so the check in the Finally block always leads
        ' to StopDBConn.
        Dim bWasConnected As Boolean
        ' Stays Nothing in full-reload mode. VB concatenation treats Nothing as an empty string,
        ' so the server query then carries no date filter and returns every row.
        Dim SQLStr As String

        ' Assigning the function name sets the return value, so every exit before the final
        ' assignment reports False.
        Download_All_FromServer = False
        bWasConnected = False

        ' This check sits before the Try block, so a failed connection exits here and never
        ' reaches the Finally cleanup.
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        ' Full reload: every local row is removed before any server row is read. If the server
        ' query below then throws, the local table is left empty.
        If bOnlyModified = False Then
            aCommandCE = New SqlServerCe.SqlCeCommand
            aCommandCE.Connection = dbConnCE
            aCommandCE.CommandText = "DELETE FROM tbSIPHAR"
            aCommandCE.ExecuteNonQuery()
            aCommandCE.Dispose()
        Else
            aCommandCE = New SqlServerCe.SqlCeCommand
            aCommandCE.Connection = dbConnCE
            ' MAX over an empty table still returns one row holding NULL, so Read succeeds. The
            ' fallback date then admits every server row stamped at or after it.
            aCommandCE.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbSIPHAR"
            aDataReaderCE = aCommandCE.ExecuteReader()
            If aDataReaderCE.Read Then
                ' Using >= rather than > fetches again the rows carrying exactly the newest local
                ' stamp, and the per-row delete in the loop keeps them from being duplicated.
                ' Example: if the newest local stamp is T, a local row stamped T comes back, is
                ' deleted and is inserted once. A server row whose dteEditDate is NULL never
                ' satisfies this comparison, so incremental mode never fetches it.
                SQLStr = " AND dteEditDate>= " & SQLDateTime(IfDBNull(aDataReaderCE("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & " "
            End If
            ' The local reader is closed and its command disposed before the server query starts.
            aDataReaderCE.Close()
            aCommandCE.Dispose()
        End If

        aCommand.Connection = dbConn
        ' The WHERE clause starts with 1=1 so the optional AND filter in SQLStr can be appended
        ' unchanged. Every name read in the loop must appear in this column list, because the
        ' reader indexer throws for a column that is not in the result.
        aCommand.CommandText = "SELECT " & _
                "SIPHARTAR, " & _
                "SIPHARREFNO," & _
                "SIPHARTIPI," & _
                "SIPHARGCFLAG," & _
                "SIPHARAKFLAG," & _
                "SIPHARKAYONC," & _
                "SIPHARKAYNAK," & _
                "SIPHARCARKOD, " & _
                "SIPHAREVRAKNO," & _
                "SIPHARSIRANO," & _
                "SIPHARKODTIP," & _
                "SIPHARSTKKOD," & _
                "SIPHARSTKCINS," & _
                "SIPHARSTKBRM," & _
                "SIPHARDEPOKOD, " & _
                "SIPHARBARKOD," & _
                "SIPHAROZDESKOD," & _
                "SIPHARBENZERKOD," & _
                "SIPHARMIKTAR," & _
                "SIPHARMIKTAR2," & _
                "SIPHARMIKTAR3," & _
                "SIPHARMIKTAR4, " & _
                "SIPHARMIKTAR5," & _
                "SIPHARFIYTIP," & _
                "SIPHARFIYAT," & _
                "SIPHARTUTAR," & _
                "SIPHARDOVKOD," & _
                "SIPHARDOVTUR," & _
                "SIPHARDOVTUTAR, " & _
                "SIPHAROZKOD," & _
                "SIPHARACIKLAMA," & _
                "SIPHARKDVYUZ," & _
                "SIPHARISKYUZ1," & _
                "SIPHARISKYUZ2," & _
                "SIPHARISKYUZ3," & _
                "SIPHARISKYUZ4, " & _
                "SIPHARISKYUZ5," & _
                "SIPHARISKYTUT1," & _
                "SIPHARISKYTUT2," & _
                "SIPHARISKYTUT3," & _
                "SIPHARISKYTUT4," & _
                "SIPHARISKYTUT5," & _
                "SIPHARISKGTUT1, " & _
                "SIPHARISKGTUT2," & _
                "SIPHARISKGTUT3," & _
                "SIPHARISKGTUT4," & _
                "SIPHARISKGTUT5," & _
                "SIPHARDIGERIND," & _
                "SIPHARTOPLAMIND," & _
                "SIPHARKDVMATRAH, " & _
                "SIPHARKDVTUTAR," & _
                "SIPHARTOPLAMTUT," & _
                "SIPHARVADETAR," & _
                "SIPHARACIKLAMA1," & _
                "SIPHARACIKLAMA2," & _
                "SIPHARACIKLAMA3," & _
                "SIPHARPARTINO, " & _
                "SIPHARMASMER," & _
                "SIPHARSERINO1," & _
                "SIPHARSERINO2," & _
                "SIPHARRB1," & _
                "SIPHARRB2," & _
                "SIPHARRB3," & _
                "SIPHARRB4, " & _
                "SIPHARRB5," & _
                "SIPHARSATKOD," & _
                "SIPHARODEMEKOD," & _
                "SIPHARTOPLAMMAS," & _
                "SIPHARNETTUTAR," & _
                "SIPHARNETFIYAT," & _
                "SIPHARTERMINTAR, " & _
                "SIPHARREZERVFLAG," & _
                "SIPHARKARSILAFLAG," & _
                "SIPHARTAKIPNO," & _
                "SIPHARTESFLAG," & _
                "SIPHARTESSONTAR," & _
                "SIPHARTESMIKTAR," & _
                "SIPHARTESMIKTAR2, " & _
                "SIPHARTESMIKTAR3," & _
                "SIPHARTESMIKTAR4," & _
                "SIPHARTESMIKTAR5," & _
                "SIPHARKALMIKTAR," & _
                "SIPHARKALMIKTAR2," & _
                "SIPHARKALMIKTAR3," & _
                "SIPHARKALMIKTAR4, " & _
                "SIPHARKALMIKTAR5," & _
                "SIPHAROTVMATRAH," & _
                "SIPHAROTVORAN," & _
                "SIPHAROTVFIYAT," & _
                "SIPHARTOPOTV," & _
                "SIPHAROTVTUTAR," & _
                "SIPHARDOVFIYAT, " & _
                "SIPHAREBTEN," & _
                "SIPHAREBTBOY," & _
                "SIPHAREBTYUK," & _
                "SIPHAREBTHCM," & _
                "SIPHAREBTAGR," & _
                "SIPHAREKCHAR1," & _
                "SIPHAREKCHAR2, " & _
                "SIPHAREKINT1," & _
                "SIPHAREKINT2," & _
                "SIPHAREKDATE1," & _
                "SIPHAREKDATE2," & _
                "SIPHAREKTUT1," & _
                "SIPHAREKTUT2," & _
                "SIPHAREKMIK1, " & _
                "SIPHAREKMIK2," & _
                "SIPHAREKDOVTUT1," & _
                "SIPHAREKDOVTUT2," & _
                "SIPHAREKORAN1," & _
                "SIPHAREKORAN2," & _
                "dteEditDate " & _
                "FROM SIPHAR WHERE 1=1 " & SQLStr & " "

        ' This call is also outside the Try, so an exception from the server query skips the
        ' Finally block and its StopDBConn call.
        aDataReader = aCommand.ExecuteReader()

        Try
        ' Each pass overwrites the same class properties. After the loop they hold the values of
        ' the last row read.
        While aDataReader.Read

            ' When a column is NULL, date columns take the DateSerial value shown, numeric columns
            ' take 0 and text columns take an empty string.
            SIPHARTAR = IfDBNull(aDataReader("SIPHARTAR"), DateSerial(1900, 1, 1))
            SIPHARREFNO = IfDBNull(aDataReader("SIPHARREFNO"), 0)
            SIPHARTIPI = IfDBNull(aDataReader("SIPHARTIPI"), 0)
            SIPHARGCFLAG = IfDBNull(aDataReader("SIPHARGCFLAG"), 0)
            SIPHARAKFLAG = IfDBNull(aDataReader("SIPHARAKFLAG"), 0)
            SIPHARKAYONC = IfDBNull(aDataReader("SIPHARKAYONC"), 0)
            SIPHARKAYNAK = IfDBNull(aDataReader("SIPHARKAYNAK"), 0)
            ' Single quotes in text become spaces, so "A'B" is stored locally as "A B". Such a
            ' value no longer compares equal to the server value.
            SIPHARCARKOD = Replace(IfDBNull(aDataReader("SIPHARCARKOD"), ""), "'", " ")
            SIPHAREVRAKNO = Replace(IfDBNull(aDataReader("SIPHAREVRAKNO"), ""), "'", " ")
            ' Together with SIPHARREFNO, this line number is the pair the delete and update below
            ' use to find the line locally.
            SIPHARSIRANO = IfDBNull(aDataReader("SIPHARSIRANO"), 0)
            SIPHARKODTIP = IfDBNull(aDataReader("SIPHARKODTIP"), 0)
            SIPHARSTKKOD = Replace(IfDBNull(aDataReader("SIPHARSTKKOD"), ""), "'", " ")
            SIPHARSTKCINS = Replace(IfDBNull(aDataReader("SIPHARSTKCINS"), ""), "'", " ")
            SIPHARSTKBRM = Replace(IfDBNull(aDataReader("SIPHARSTKBRM"), ""), "'", " ")
            SIPHARDEPOKOD = Replace(IfDBNull(aDataReader("SIPHARDEPOKOD"), ""), "'", " ")
            SIPHARBARKOD = Replace(IfDBNull(aDataReader("SIPHARBARKOD"), ""), "'", " ")
            SIPHAROZDESKOD = Replace(IfDBNull(aDataReader("SIPHAROZDESKOD"), ""), "'", " ")
            SIPHARBENZERKOD = Replace(IfDBNull(aDataReader("SIPHARBENZERKOD"), ""), "'", " ")
            ' A NULL quantity or amount becomes 0, so a missing server value and a real zero look
            ' the same locally.
            SIPHARMIKTAR = IfDBNull(aDataReader("SIPHARMIKTAR"), 0)
            SIPHARMIKTAR2 = IfDBNull(aDataReader("SIPHARMIKTAR2"), 0)
            SIPHARMIKTAR3 = IfDBNull(aDataReader("SIPHARMIKTAR3"), 0)
            SIPHARMIKTAR4 = IfDBNull(aDataReader("SIPHARMIKTAR4"), 0)
            SIPHARMIKTAR5 = IfDBNull(aDataReader("SIPHARMIKTAR5"), 0)
            SIPHARFIYTIP = Replace(IfDBNull(aDataReader("SIPHARFIYTIP"), ""), "'", " ")
            SIPHARFIYAT = IfDBNull(aDataReader("SIPHARFIYAT"), 0)
            SIPHARTUTAR = IfDBNull(aDataReader("SIPHARTUTAR"), 0)
            SIPHARDOVKOD = Replace(IfDBNull(aDataReader("SIPHARDOVKOD"), ""), "'", " ")
            SIPHARDOVTUR = Replace(IfDBNull(aDataReader("SIPHARDOVTUR"), ""), "'", " ")
            SIPHARDOVTUTAR = IfDBNull(aDataReader("SIPHARDOVTUTAR"), 0)
            SIPHAROZKOD = Replace(IfDBNull(aDataReader("SIPHAROZKOD"), ""), "'", " ")
            SIPHARACIKLAMA = Replace(IfDBNull(aDataReader("SIPHARACIKLAMA"), ""), "'", " ")
            SIPHARKDVYUZ = IfDBNull(aDataReader("SIPHARKDVYUZ"), 0)
            SIPHARISKYUZ1 = IfDBNull(aDataReader("SIPHARISKYUZ1"), 0)
            SIPHARISKYUZ2 = IfDBNull(aDataReader("SIPHARISKYUZ2"), 0)
            SIPHARISKYUZ3 = IfDBNull(aDataReader("SIPHARISKYUZ3"), 0)
            SIPHARISKYUZ4 = IfDBNull(aDataReader("SIPHARISKYUZ4"), 0)
            SIPHARISKYUZ5 = IfDBNull(aDataReader("SIPHARISKYUZ5"), 0)
            SIPHARISKYTUT1 = IfDBNull(aDataReader("SIPHARISKYTUT1"), 0)
            SIPHARISKYTUT2 = IfDBNull(aDataReader("SIPHARISKYTUT2"), 0)
            SIPHARISKYTUT3 = IfDBNull(aDataReader("SIPHARISKYTUT3"), 0)
            SIPHARISKYTUT4 = IfDBNull(aDataReader("SIPHARISKYTUT4"), 0)
            SIPHARISKYTUT5 = IfDBNull(aDataReader("SIPHARISKYTUT5"), 0)
            SIPHARISKGTUT1 = IfDBNull(aDataReader("SIPHARISKGTUT1"), 0)
            SIPHARISKGTUT2 = IfDBNull(aDataReader("SIPHARISKGTUT2"), 0)
            SIPHARISKGTUT3 = IfDBNull(aDataReader("SIPHARISKGTUT3"), 0)
            SIPHARISKGTUT4 = IfDBNull(aDataReader("SIPHARISKGTUT4"), 0)
            SIPHARISKGTUT5 = IfDBNull(aDataReader("SIPHARISKGTUT5"), 0)
            SIPHARDIGERIND = IfDBNull(aDataReader("SIPHARDIGERIND"), 0)
            SIPHARTOPLAMIND = IfDBNull(aDataReader("SIPHARTOPLAMIND"), 0)
            SIPHARKDVMATRAH = IfDBNull(aDataReader("SIPHARKDVMATRAH"), 0)
            SIPHARKDVTUTAR = IfDBNull(aDataReader("SIPHARKDVTUTAR"), 0)
            SIPHARTOPLAMTUT = IfDBNull(aDataReader("SIPHARTOPLAMTUT"), 0)
            SIPHARVADETAR = IfDBNull(aDataReader("SIPHARVADETAR"), DateSerial(1900, 1, 1))
            SIPHARACIKLAMA1 = Replace(IfDBNull(aDataReader("SIPHARACIKLAMA1"), ""), "'", " ")
            SIPHARACIKLAMA2 = Replace(IfDBNull(aDataReader("SIPHARACIKLAMA2"), ""), "'", " ")
            SIPHARACIKLAMA3 = Replace(IfDBNull(aDataReader("SIPHARACIKLAMA3"), ""), "'", " ")
            SIPHARPARTINO = Replace(IfDBNull(aDataReader("SIPHARPARTINO"), ""), "'", " ")
            SIPHARMASMER = Replace(IfDBNull(aDataReader("SIPHARMASMER"), ""), "'", " ")
            SIPHARSERINO1 = Replace(IfDBNull(aDataReader("SIPHARSERINO1"), ""), "'", " ")
            SIPHARSERINO2 = Replace(IfDBNull(aDataReader("SIPHARSERINO2"), ""), "'", " ")
            SIPHARRB1 = IfDBNull(aDataReader("SIPHARRB1"), 0)
            SIPHARRB2 = IfDBNull(aDataReader("SIPHARRB2"), 0)
            SIPHARRB3 = IfDBNull(aDataReader("SIPHARRB3"), 0)
            SIPHARRB4 = IfDBNull(aDataReader("SIPHARRB4"), 0)
            SIPHARRB5 = IfDBNull(aDataReader("SIPHARRB5"), 0)
            SIPHARSATKOD = Replace(IfDBNull(aDataReader("SIPHARSATKOD"), ""), "'", " ")
            SIPHARODEMEKOD = Replace(IfDBNull(aDataReader("SIPHARODEMEKOD"), ""), "'", " ")
            SIPHARTOPLAMMAS = IfDBNull(aDataReader("SIPHARTOPLAMMAS"), 0)
            SIPHARNETTUTAR = IfDBNull(aDataReader("SIPHARNETTUTAR"), 0)
            SIPHARNETFIYAT = IfDBNull(aDataReader("SIPHARNETFIYAT"), 0)
            SIPHARTERMINTAR = IfDBNull(aDataReader("SIPHARTERMINTAR"), DateSerial(1900, 1, 1))
            SIPHARREZERVFLAG = IfDBNull(aDataReader("SIPHARREZERVFLAG"), 0)
            SIPHARKARSILAFLAG = IfDBNull(aDataReader("SIPHARKARSILAFLAG"), 0)
            SIPHARTAKIPNO = Replace(IfDBNull(aDataReader("SIPHARTAKIPNO"), ""), "'", " ")
            SIPHARTESFLAG = IfDBNull(aDataReader("SIPHARTESFLAG"), 0)
            SIPHARTESSONTAR = IfDBNull(aDataReader("SIPHARTESSONTAR"), DateSerial(1900, 1, 1))
            SIPHARTESMIKTAR = IfDBNull(aDataReader("SIPHARTESMIKTAR"), 0)
            SIPHARTESMIKTAR2 = IfDBNull(aDataReader("SIPHARTESMIKTAR2"), 0)
            SIPHARTESMIKTAR3 = IfDBNull(aDataReader("SIPHARTESMIKTAR3"), 0)
            SIPHARTESMIKTAR4 = IfDBNull(aDataReader("SIPHARTESMIKTAR4"), 0)
            SIPHARTESMIKTAR5 = IfDBNull(aDataReader("SIPHARTESMIKTAR5"), 0)
            SIPHARKALMIKTAR = IfDBNull(aDataReader("SIPHARKALMIKTAR"), 0)
            SIPHARKALMIKTAR2 = IfDBNull(aDataReader("SIPHARKALMIKTAR2"), 0)
            SIPHARKALMIKTAR3 = IfDBNull(aDataReader("SIPHARKALMIKTAR3"), 0)
            SIPHARKALMIKTAR4 = IfDBNull(aDataReader("SIPHARKALMIKTAR4"), 0)
            SIPHARKALMIKTAR5 = IfDBNull(aDataReader("SIPHARKALMIKTAR5"), 0)
            SIPHAROTVMATRAH = IfDBNull(aDataReader("SIPHAROTVMATRAH"), 0)
            SIPHAROTVORAN = IfDBNull(aDataReader("SIPHAROTVORAN"), 0)
            SIPHAROTVFIYAT = IfDBNull(aDataReader("SIPHAROTVFIYAT"), 0)
            SIPHARTOPOTV = IfDBNull(aDataReader("SIPHARTOPOTV"), 0)
            SIPHAROTVTUTAR = IfDBNull(aDataReader("SIPHAROTVTUTAR"), 0)
            SIPHARDOVFIYAT = IfDBNull(aDataReader("SIPHARDOVFIYAT"), 0)
            SIPHAREBTEN = IfDBNull(aDataReader("SIPHAREBTEN"), 0)
            SIPHAREBTBOY = IfDBNull(aDataReader("SIPHAREBTBOY"), 0)
            SIPHAREBTYUK = IfDBNull(aDataReader("SIPHAREBTYUK"), 0)
            SIPHAREBTHCM = IfDBNull(aDataReader("SIPHAREBTHCM"), 0)
            SIPHAREBTAGR = IfDBNull(aDataReader("SIPHAREBTAGR"), 0)
            SIPHAREKCHAR1 = Replace(IfDBNull(aDataReader("SIPHAREKCHAR1"), ""), "'", " ")
            SIPHAREKCHAR2 = Replace(IfDBNull(aDataReader("SIPHAREKCHAR2"), ""), "'", " ")
            SIPHAREKINT1 = IfDBNull(aDataReader("SIPHAREKINT1"), 0)
            SIPHAREKINT2 = IfDBNull(aDataReader("SIPHAREKINT2"), 0)
            SIPHAREKDATE1 = IfDBNull(aDataReader("SIPHAREKDATE1"), DateSerial(1900, 1, 1))
            SIPHAREKDATE2 = IfDBNull(aDataReader("SIPHAREKDATE2"), DateSerial(1900, 1, 1))
            SIPHAREKTUT1 = IfDBNull(aDataReader("SIPHAREKTUT1"), 0)
            SIPHAREKTUT2 = IfDBNull(aDataReader("SIPHAREKTUT2"), 0)
            SIPHAREKMIK1 = IfDBNull(aDataReader("SIPHAREKMIK1"), 0)
            SIPHAREKMIK2 = IfDBNull(aDataReader("SIPHAREKMIK2"), 0)
            SIPHAREKDOVTUT1 = IfDBNull(aDataReader("SIPHAREKDOVTUT1"), 0)
            SIPHAREKDOVTUT2 = IfDBNull(aDataReader("SIPHAREKDOVTUT2"), 0)
            SIPHAREKORAN1 = IfDBNull(aDataReader("SIPHAREKORAN1"), 0)
            SIPHAREKORAN2 = IfDBNull(aDataReader("SIPHAREKORAN2"), 0)

            ' A new command is created per row so that each delete carries only its own parameters.
            aCommandCE = New SqlServerCe.SqlCeCommand
            aCommandCE.Connection = dbConnCE
            ' Only the local copy of this line (same order reference and line number) is removed,
            ' so other lines of the order or of the same date stay.
            aCommandCE.CommandText = "DELETE FROM tbSIPHAR WHERE SIPHARREFNO = @SIPHARREFNO AND SIPHARSIRANO = @SIPHARSIRANO"
            ' The raw reader values are used here rather than the defaulted properties. A NULL
            ' server value becomes a NULL parameter, which "=" never matches, while the property
            ' holds 0.
            aCommandCE.Parameters.AddWithValue("@SIPHARREFNO", aDataReader("SIPHARREFNO"))
            aCommandCE.Parameters.AddWithValue("@SIPHARSIRANO", aDataReader("SIPHARSIRANO"))
            ' Removes nothing when the line is not yet held locally, which is always the case
            ' after a full reload.
            aCommandCE.ExecuteNonQuery()
            aCommandCE.Dispose()

            ' Runs after the delete and after every property has been set from this row. Moving it
            ' above the delete would let the delete remove what it stores. The server's edit stamp
            ' is then stored on the new row.
            Insert_Local()
            ' The update targets the line by the same reference and line number as the delete, but
            ' takes them from the properties rather than from the reader.
            aCommandCE = New SqlServerCe.SqlCeCommand
            aCommandCE.Connection = dbConnCE
            aCommandCE.CommandText = "UPDATE tbSIPHAR SET dteEditDate = @dteEditDate WHERE SIPHARREFNO = @SIPHARREFNO AND SIPHARSIRANO = @SIPHARSIRANO"
            ' This stored stamp is what the next incremental run reads through MAX(dteEditDate),
            ' so the server's value, not the local write time, sets the next threshold. A NULL
            ' server stamp gets the same fallback used for an empty local table.
            aCommandCE.Parameters.AddWithValue("@dteEditDate", IfDBNull(aDataReader("dteEditDate"), DateSerial(1899, 12, 30)))
            aCommandCE.Parameters.AddWithValue("@SIPHARREFNO", SIPHARREFNO)
            aCommandCE.Parameters.AddWithValue("@SIPHARSIRANO", SIPHARSIRANO)
            aCommandCE.ExecuteNonQuery()
            aCommandCE.Dispose()

        End While

        ' Reached only when the reader is exhausted without an exception. None of the local
        ' commands here sets a transaction, so rows handled before a failure keep their changes.
        Download_All_FromServer = True

        Finally
        ' Runs whether or not the loop completes without an exception.
        aDataReader.Close()

        ' The reader is closed before this point, so it is finished before StopDBConn is called.
        ' This happens on normal completion and when the loop throws.
        If bWasConnected = False Then
            StopDBConn()
        End If
        End Try

    End Function

End Class
