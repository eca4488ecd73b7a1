' Writes one order line back to the local SQL Server Compact table tbSIPHAR, or removes it, using
' the connection held in dbConnCE. Both methods find the row by the pair SIPHARREFNO and
' SIPHARSIRANO, passed as command parameters. Update_Local also writes every field of the object
' into the SET list as literal text. Each method builds its own SqlCeCommand, runs it once and
' disposes it in a Finally block. Neither method opens or closes the connection or starts a
' transaction, so the caller decides connection state and how calls are grouped.
Imports System.Data.SqlServerCe
Partial Public Class clsSIPHAR
    ''' <summary>
    ''' Overwrites all columns of the tbSIPHAR line whose SIPHARREFNO and SIPHARSIRANO equal this
    ''' object's. If no row matches, nothing is written and no error is raised, because the
    ''' affected-row count from ExecuteNonQuery is discarded. SIPHARREFNO and SIPHARSIRANO are both
    ''' set and matched on the same values, so this method can never move a line to another order
    ''' or line number.
    ''' </summary>
    Public Function Update_Local()
        ' A fresh command on each call means parameters added here cannot pile up across calls.
        ' The only state shared with Delete_Local and other code is the connection in dbConnCE.
        Dim myCmd As New SqlCeCommand
        With myCmd
            ' The connection is only assigned here and never opened. If dbConnCE is closed or
            ' Nothing when the command runs, ExecuteNonQuery raises an exception instead of
            ' writing anything.
            .Connection = dbConnCE
            ' SET values are spliced straight into the SQL text. Text fields are trimmed and their
            ' single quotes doubled, so " it's " is sent as 'it''s' and stored as it's, without
            ' the outer spaces. Trim turns a Nothing field into an empty string. Doubles pass
            ' through modUtility.CommaToPoint because a decimal comma, as in 12,5, would read as
            ' one more separator in the SET list. Long fields go in as plain digits, such as -5.
            ' The clauses are separated by commas, with bTransfer last and no comma before WHERE;
            ' keep that shape when adding a column.
            .CommandText = "UPDATE tbSIPHAR SET " & _
            "SIPHARTAR = " & SQLDateTime(Me.SIPHARTAR) & "," & _
            "SIPHARREFNO = " & Me.SIPHARREFNO & "," & _
            "SIPHARTIPI = " & Me.SIPHARTIPI & "," & _
            "SIPHARGCFLAG = " & Me.SIPHARGCFLAG & "," & _
            "SIPHARAKFLAG = " & Me.SIPHARAKFLAG & "," & _
            "SIPHARKAYONC = " & Me.SIPHARKAYONC & "," & _
            "SIPHARKAYNAK = " & Me.SIPHARKAYNAK & "," & _
            "SIPHARCARKOD = '" & Trim(Me.SIPHARCARKOD).Replace("'", "''") & "'," & _
            "SIPHAREVRAKNO = '" & Trim(Me.SIPHAREVRAKNO).Replace("'", "''") & "'," & _
            "SIPHARSIRANO = " & Me.SIPHARSIRANO & "," & _
            "SIPHARKODTIP = " & Me.SIPHARKODTIP & "," & _
            "SIPHARSTKKOD = '" & Trim(Me.SIPHARSTKKOD).Replace("'", "''") & "'," & _
            "SIPHARSTKCINS = '" & Trim(Me.SIPHARSTKCINS).Replace("'", "''") & "'," & _
            "SIPHARSTKBRM = '" & Trim(Me.SIPHARSTKBRM).Replace("'", "''") & "'," & _
            "SIPHARDEPOKOD = '" & Trim(Me.SIPHARDEPOKOD).Replace("'", "''") & "'," & _
            "SIPHARBARKOD = '" & Trim(Me.SIPHARBARKOD).Replace("'", "''") & "'," & _
            "SIPHAROZDESKOD = '" & Trim(Me.SIPHAROZDESKOD).Replace("'", "''") & "'," & _
            "SIPHARBENZERKOD = '" & Trim(Me.SIPHARBENZERKOD).Replace("'", "''") & "'," & _
            "SIPHARMIKTAR = " & modUtility.CommaToPoint(Me.SIPHARMIKTAR) & "," & _
            "SIPHARMIKTAR2 = " & modUtility.CommaToPoint(Me.SIPHARMIKTAR2) & "," & _
            "SIPHARMIKTAR3 = " & modUtility.CommaToPoint(Me.SIPHARMIKTAR3) & "," & _
            "SIPHARMIKTAR4 = " & modUtility.CommaToPoint(Me.SIPHARMIKTAR4) & "," & _
            "SIPHARMIKTAR5 = " & modUtility.CommaToPoint(Me.SIPHARMIKTAR5) & "," & _
            "SIPHARFIYTIP = '" & Trim(Me.SIPHARFIYTIP).Replace("'", "''") & "'," & _
            "SIPHARFIYAT = " & modUtility.CommaToPoint(Me.SIPHARFIYAT) & "," & _
            "SIPHARTUTAR = " & modUtility.CommaToPoint(Me.SIPHARTUTAR) & "," & _
            "SIPHARDOVKOD = '" & Trim(Me.SIPHARDOVKOD).Replace("'", "''") & "'," & _
            "SIPHARDOVTUR = '" & Trim(Me.SIPHARDOVTUR).Replace("'", "''") & "'," & _
            "SIPHARDOVTUTAR = " & modUtility.CommaToPoint(Me.SIPHARDOVTUTAR) & "," & _
            "SIPHAROZKOD = '" & Trim(Me.SIPHAROZKOD).Replace("'", "''") & "'," & _
            "SIPHARACIKLAMA = '" & Trim(Me.SIPHARACIKLAMA).Replace("'", "''") & "'," & _
            "SIPHARKDVYUZ = " & modUtility.CommaToPoint(Me.SIPHARKDVYUZ) & "," & _
            "SIPHARISKYUZ1 = " & modUtility.CommaToPoint(Me.SIPHARISKYUZ1) & "," & _
            "SIPHARISKYUZ2 = " & modUtility.CommaToPoint(Me.SIPHARISKYUZ2) & "," & _
            "SIPHARISKYUZ3 = " & modUtility.CommaToPoint(Me.SIPHARISKYUZ3) & "," & _
            "SIPHARISKYUZ4 = " & modUtility.CommaToPoint(Me.SIPHARISKYUZ4) & "," & _
            "SIPHARISKYUZ5 = " & modUtility.CommaToPoint(Me.SIPHARISKYUZ5) & "," & _
            "SIPHARISKYTUT1 = " & modUtility.CommaToPoint(Me.SIPHARISKYTUT1) & "," & _
            "SIPHARISKYTUT2 = " & modUtility.CommaToPoint(Me.SIPHARISKYTUT2) & "," & _
            "SIPHARISKYTUT3 = " & modUtility.CommaToPoint(Me.SIPHARISKYTUT3) & "," & _
            "SIPHARISKYTUT4 = " & modUtility.CommaToPoint(Me.SIPHARISKYTUT4) & "," & _
            "SIPHARISKYTUT5 = " & modUtility.CommaToPoint(Me.SIPHARISKYTUT5) & "," & _
            "SIPHARISKGTUT1 = " & modUtility.CommaToPoint(Me.SIPHARISKGTUT1) & "," & _
            "SIPHARISKGTUT2 = " & modUtility.CommaToPoint(Me.SIPHARISKGTUT2) & "," & _
            "SIPHARISKGTUT3 = " & modUtility.CommaToPoint(Me.SIPHARISKGTUT3) & "," & _
            "SIPHARISKGTUT4 = " & modUtility.CommaToPoint(Me.SIPHARISKGTUT4) & "," & _
            "SIPHARISKGTUT5 = " & modUtility.CommaToPoint(Me.SIPHARISKGTUT5) & "," & _
            "SIPHARDIGERIND = " & modUtility.CommaToPoint(Me.SIPHARDIGERIND) & "," & _
            "SIPHARTOPLAMIND = " & modUtility.CommaToPoint(Me.SIPHARTOPLAMIND) & "," & _
            "SIPHARKDVMATRAH = " & modUtility.CommaToPoint(Me.SIPHARKDVMATRAH) & "," & _
            "SIPHARKDVTUTAR = " & modUtility.CommaToPoint(Me.SIPHARKDVTUTAR) & "," & _
            "SIPHARTOPLAMTUT = " & modUtility.CommaToPoint(Me.SIPHARTOPLAMTUT) & "," & _
            "SIPHARVADETAR = " & SQLDateTime(Me.SIPHARVADETAR) & "," & _
            "SIPHARACIKLAMA1 = '" & Trim(Me.SIPHARACIKLAMA1).Replace("'", "''") & "'," & _
            "SIPHARACIKLAMA2 = '" & Trim(Me.SIPHARACIKLAMA2).Replace("'", "''") & "'," & _
            "SIPHARACIKLAMA3 = '" & Trim(Me.SIPHARACIKLAMA3).Replace("'", "''") & "'," & _
            "SIPHARPARTINO = '" & Trim(Me.SIPHARPARTINO).Replace("'", "''") & "'," & _
            "SIPHARMASMER = '" & Trim(Me.SIPHARMASMER).Replace("'", "''") & "'," & _
            "SIPHARSERINO1 = '" & Trim(Me.SIPHARSERINO1).Replace("'", "''") & "'," & _
            "SIPHARSERINO2 = '" & Trim(Me.SIPHARSERINO2).Replace("'", "''") & "'," & _
            "SIPHARRB1 = " & Me.SIPHARRB1 & "," & _
            "SIPHARRB2 = " & Me.SIPHARRB2 & "," & _
            "SIPHARRB3 = " & Me.SIPHARRB3 & "," & _
            "SIPHARRB4 = " & Me.SIPHARRB4 & "," & _
            "SIPHARRB5 = " & Me.SIPHARRB5 & "," & _
            "SIPHARSATKOD = '" & Trim(Me.SIPHARSATKOD).Replace("'", "''") & "'," & _
            "SIPHARODEMEKOD = '" & Trim(Me.SIPHARODEMEKOD).Replace("'", "''") & "'," & _
            "SIPHARTOPLAMMAS = " & modUtility.CommaToPoint(Me.SIPHARTOPLAMMAS) & "," & _
            "SIPHARNETTUTAR = " & modUtility.CommaToPoint(Me.SIPHARNETTUTAR) & "," & _
            "SIPHARNETFIYAT = " & modUtility.CommaToPoint(Me.SIPHARNETFIYAT) & "," & _
            "SIPHARTERMINTAR = " & SQLDateTime(Me.SIPHARTERMINTAR) & "," & _
            "SIPHARREZERVFLAG = " & Me.SIPHARREZERVFLAG & "," & _
            "SIPHARKARSILAFLAG = " & Me.SIPHARKARSILAFLAG & "," & _
            "SIPHARTAKIPNO = '" & Trim(Me.SIPHARTAKIPNO).Replace("'", "''") & "'," & _
            "SIPHARTESFLAG = " & Me.SIPHARTESFLAG & "," & _
            "SIPHARTESSONTAR = " & SQLDateTime(Me.SIPHARTESSONTAR) & "," & _
            "SIPHARTESMIKTAR = " & modUtility.CommaToPoint(Me.SIPHARTESMIKTAR) & "," & _
            "SIPHARTESMIKTAR2 = " & modUtility.CommaToPoint(Me.SIPHARTESMIKTAR2) & "," & _
            "SIPHARTESMIKTAR3 = " & modUtility.CommaToPoint(Me.SIPHARTESMIKTAR3) & "," & _
            "SIPHARTESMIKTAR4 = " & modUtility.CommaToPoint(Me.SIPHARTESMIKTAR4) & "," & _
            "SIPHARTESMIKTAR5 = " & modUtility.CommaToPoint(Me.SIPHARTESMIKTAR5) & "," & _
            "SIPHARKALMIKTAR = " & modUtility.CommaToPoint(Me.SIPHARKALMIKTAR) & "," & _
            "SIPHARKALMIKTAR2 = " & modUtility.CommaToPoint(Me.SIPHARKALMIKTAR2) & "," & _
            "SIPHARKALMIKTAR3 = " & modUtility.CommaToPoint(Me.SIPHARKALMIKTAR3) & "," & _
            "SIPHARKALMIKTAR4 = " & modUtility.CommaToPoint(Me.SIPHARKALMIKTAR4) & "," & _
            "SIPHARKALMIKTAR5 = " & modUtility.CommaToPoint(Me.SIPHARKALMIKTAR5) & "," & _
            "SIPHAROTVMATRAH = " & modUtility.CommaToPoint(Me.SIPHAROTVMATRAH) & "," & _
            "SIPHAROTVORAN = " & modUtility.CommaToPoint(Me.SIPHAROTVORAN) & "," & _
            "SIPHAROTVFIYAT = " & modUtility.CommaToPoint(Me.SIPHAROTVFIYAT) & "," & _
            "SIPHARTOPOTV = " & modUtility.CommaToPoint(Me.SIPHARTOPOTV) & "," & _
            "SIPHAROTVTUTAR = " & modUtility.CommaToPoint(Me.SIPHAROTVTUTAR) & "," & _
            "SIPHARDOVFIYAT = " & modUtility.CommaToPoint(Me.SIPHARDOVFIYAT) & "," & _
            "SIPHAREBTEN = " & modUtility.CommaToPoint(Me.SIPHAREBTEN) & "," & _
            "SIPHAREBTBOY = " & modUtility.CommaToPoint(Me.SIPHAREBTBOY) & "," & _
            "SIPHAREBTYUK = " & modUtility.CommaToPoint(Me.SIPHAREBTYUK) & "," & _
            "SIPHAREBTHCM = " & modUtility.CommaToPoint(Me.SIPHAREBTHCM) & "," & _
            "SIPHAREBTAGR = " & modUtility.CommaToPoint(Me.SIPHAREBTAGR) & "," & _
            "SIPHAREKCHAR1 = '" & Trim(Me.SIPHAREKCHAR1).Replace("'", "''") & "'," & _
            "SIPHAREKCHAR2 = '" & Trim(Me.SIPHAREKCHAR2).Replace("'", "''") & "'," & _
            "SIPHAREKINT1 = " & Me.SIPHAREKINT1 & "," & _
            "SIPHAREKINT2 = " & Me.SIPHAREKINT2 & "," & _
            "SIPHAREKDATE1 = " & SQLDateTime(Me.SIPHAREKDATE1) & "," & _
            "SIPHAREKDATE2 = " & SQLDateTime(Me.SIPHAREKDATE2) & "," & _
            "SIPHAREKTUT1 = " & modUtility.CommaToPoint(Me.SIPHAREKTUT1) & "," & _
            "SIPHAREKTUT2 = " & modUtility.CommaToPoint(Me.SIPHAREKTUT2) & "," & _
            "SIPHAREKMIK1 = " & modUtility.CommaToPoint(Me.SIPHAREKMIK1) & "," & _
            "SIPHAREKMIK2 = " & modUtility.CommaToPoint(Me.SIPHAREKMIK2) & "," & _
            "SIPHAREKDOVTUT1 = " & modUtility.CommaToPoint(Me.SIPHAREKDOVTUT1) & "," & _
            "SIPHAREKDOVTUT2 = " & modUtility.CommaToPoint(Me.SIPHAREKDOVTUT2) & "," & _
            "SIPHAREKORAN1 = " & modUtility.CommaToPoint(Me.SIPHAREKORAN1) & "," & _
            "SIPHAREKORAN2 = " & modUtility.CommaToPoint(Me.SIPHAREKORAN2) & " ," & _
            "bTransfer = " & bTransfer & _
            " WHERE SIPHARREFNO = @SIPHARREFNO AND SIPHARSIRANO = @SIPHARSIRANO"
            ' The key is written twice, once as literal text in the SET list and once as these
            ' parameters, and both are read from the same properties at this moment. For example,
            ' an object with SIPHARREFNO 100 and SIPHARSIRANO 3 produces SIPHARREFNO = 100 and
            ' SIPHARSIRANO = 3 in the SET list. It also binds @SIPHARREFNO to 100 and
            ' @SIPHARSIRANO to 3, so the row found is the row rewritten.
            .Parameters.AddWithValue("@SIPHARREFNO", Me.SIPHARREFNO)
            ' The names given to AddWithValue must match the placeholders in the WHERE text
            ' exactly. If one placeholder is renamed without the other, it stays unbound and the
            ' command fails when it runs. AddWithValue takes each parameter's type from the
            ' property's .NET type.
            .Parameters.AddWithValue("@SIPHARSIRANO", Me.SIPHARSIRANO)
            ' There is no Catch, so any error reaches the caller after the Finally block has
            ' disposed the command. Errors include a literal that the engine cannot parse, a
            ' closed connection or a constraint violation.
            Try
                ' All columns of the matched row change in this single statement. A failure part
                ' way through the SET list therefore leaves the row as it was, rather than half
                ' updated.
                .ExecuteNonQuery()
            Finally
                ' Dispose runs whether the statement succeeds or fails and frees only the command.
                ' The connection in dbConnCE stays as it was and can be reused by the next call.
                .Dispose()
            End Try
        End With
    End Function

    ''' <summary>
    ''' Removes the tbSIPHAR line whose SIPHARREFNO and SIPHARSIRANO match. When nothing matches,
    ''' the call simply does nothing. Like Update_Local, it needs dbConnCE to be open already.
    ''' </summary>
    Public Sub Delete_Local()
        ' Follows the same command lifecycle as Update_Local: a new command, the shared
        ' connection, one execution, then disposal in Finally.
        Dim myCmd As New SqlCeCommand
        With myCmd
            ' Like Update_Local, this relies on dbConnCE being set and open before the call.
            ' Nothing here checks its state.
            .Connection = dbConnCE
            ' The key is matched as in the WHERE clause of Update_Local, so both methods select
            ' the same line for the same object.
            .CommandText = "DELETE FROM tbSIPHAR WHERE SIPHARREFNO = @SIPHARREFNO AND SIPHARSIRANO = @SIPHARSIRANO"
            ' The key is read from the current property values, not from any value kept at load
            ' time. If SIPHARREFNO or SIPHARSIRANO was changed on the object after reading, the
            ' delete targets the row with the new values. With no such row, nothing is removed.
            .Parameters.AddWithValue("@SIPHARREFNO", Me.SIPHARREFNO)
            ' Both parts of the key are required. Matching on SIPHARREFNO alone would remove every
            ' line of that order, not just line SIPHARSIRANO.
            .Parameters.AddWithValue("@SIPHARSIRANO", Me.SIPHARSIRANO)
            ' As in Update_Local, there is no Catch. A failed delete raises to the caller after
            ' the command is disposed.
            Try
                ' The row count is discarded. Calling this twice on the same object removes the
                ' row the first time, then finds nothing the second time and returns without an
                ' error.
                .ExecuteNonQuery()
            Finally
                ' Disposing here frees the command on both paths without closing the shared
                ' connection. Callers can therefore delete several lines in a row over one open
                ' dbConnCE.
                .Dispose()
            End Try
        End With
    End Sub

End Class
