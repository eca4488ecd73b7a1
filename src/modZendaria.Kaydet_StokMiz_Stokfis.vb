' Keeps monthly summary rows in STKMIZDEGER current when a stock slip is saved; each row is keyed
' by item code, year, month, depot and a type code in STKRAKTIP. The slip type record for FTNO
' decides four things: the side written (STKBORC or STKALACAK), the type-code range (below 10, 11
' to 19, or 101 to 109), whether a second depot is posted, and whether a return also posts to the
' regular range. For the current month, existing rows get the total, the quantity and one added to
' them; if no row exists, three new rows are inserted. A label and GoTo rerun the whole pass at
' most once, and StkMizParametre binds the item code and depot to every command before it runs.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Partial Module modZendaria

    ''' <summary>
    ''' mToplamTutar is added to the type 6, 16 or 106 row. mMiktar is added to the type 1, 11 or
    ''' 101 row. The type 8, 18 or 108 row grows by exactly one per call. sDepo2 is used only when
    ''' the slip type's STKGENFTDEPO is 1.
    ''' </summary>
    Private Function Kaydet_StokMiz_Stokfis(ByVal FTNO As Long, ByVal sStkKod As String, ByVal sDepo As String, ByVal sDepo2 As String, ByVal mToplamTutar As Double, ByVal mMiktar As Double)
        ' On any failure, execution jumps to ErrLabel. Statements that ran before the error are
        ' not undone by this function.
        On Error GoTo ErrLabel
        Dim cmd As New SqlCommand
        Dim cmd2 As New SqlCommand
        Dim reader As SqlDataReader

        Dim cmd3 As New SqlCommand
        Dim cmd4 As New SqlCommand
        Dim cmd5 As New SqlCommand

        ' These hold the debit and credit values for the insert path. Both are zeroed before each
        ' INSERT, so exactly one side carries the value and the other is written as 0.
        Dim mMiktarBorc As Double
        Dim mTutarAlacak As Double

        Dim RakTip As Integer
        Dim bBorC As Boolean
        Dim bIade As Boolean
        Dim Ay As Integer
        Dim yy As Integer
        Dim B As Integer
        ' Holds rows copied from the reader so the reader can be closed before the UPDATEs run on
        ' the same connection. It is replaced with a new list before every rerun, so a second pass
        ' never sees rows from the first.
        Dim TransMemberArray As ArrayList
        Dim mySTKMIZDEGER As New clsStkMiz
        ' The True argument is passed to the clsSTKGENFISTIP constructor as shown. The object is
        ' filled from the slip type number by Select_Local below.
        Dim oSTKGENFISTIP As New clsSTKGENFISTIP(True)
        ' HarDep1 means a second depot must be posted. HarDep2 marks that the single allowed rerun
        ' has already started, which stops the GoTo at SecincBas from looping forever.
        Dim HarDep1 As Boolean
        Dim HarDep2 As Boolean

        ' When ozf is set, only the 101 to 109 type range is touched and bIade is ignored for both
        ' the query and the rerun decision.
        Dim ozf As Boolean

        Dim Depo As String
        Dim myDate As DateTime
        Dim borc As Double
        Dim alacak As Double

        bIade = False
        bBorC = False

        HarDep1 = False

        ozf = False
        HarDep2 = False

        TransMemberArray = New ArrayList

        oSTKGENFISTIP.STKGENFTNO = FTNO
        oSTKGENFISTIP.Select_Local()

        ' Each flag becomes True only when its column equals exactly 1. Any other value, including
        ' 0 or 2, leaves the flag False.
        With oSTKGENFISTIP

            If .STKGENFTIADE = 1 Then
                bIade = True
            End If

            If .STKGENFTTIP = 1 Then
                bBorC = True
            End If

            If .STKGENFTDEPO = 1 Then
                HarDep1 = True
            End If

            If .STKGENFTOZELFIS = 1 Then
                ozf = True
            End If

        End With

        ' The date is taken once, so both passes of a rerun read and insert the same year and
        ' month even if the clock crosses a month boundary between them.
        myDate = Now

        ' cmd is reused for the SELECT on every pass. Only its CommandText and parameters are
        ' replaced each time.
        cmd.Connection = dbConn

' Rerun entry point. The GoTo statements below jump back here with sDepo, bBorC, bIade or HarDep2
' changed, and the whole read, update or insert sequence repeats.
SecincBas:

        ' The range picks the row family. Below 10 is used for a normal slip, 11 to 19 for a
        ' return, and 101 to 109 for a special slip. Year and month are concatenated into the SQL
        ' as integers, while item code and depot are bound as parameters.
        If bIade = False And ozf = False Then

            cmd.CommandText = "SELECT * FROM STKMIZDEGER WHERE STKKOD = @STKKOD AND STKYIL = " & myDate.Year & " AND STKAY = " & myDate.Month & " AND STKDEPO = @STKDEPO AND STKRAKTIP < 10 "

        Else

            ' Reached only when ozf is False, so a return that is also a special slip falls
            ' through to the 101 to 109 query.
            If bIade = True And ozf = False Then

                cmd.CommandText = "SELECT * FROM STKMIZDEGER WHERE STKKOD = @STKKOD AND STKYIL = " & myDate.Year & " AND STKAY = " & myDate.Month & " AND STKDEPO = @STKDEPO AND STKRAKTIP > 10 AND STKRAKTIP < 20"

            Else

                If ozf = True Then

                    cmd.CommandText = "SELECT * FROM STKMIZDEGER WHERE STKKOD = @STKKOD AND STKYIL = " & myDate.Year & " AND STKAY = " & myDate.Month & " AND STKDEPO = @STKDEPO AND STKRAKTIP > 100 AND STKRAKTIP < 110 "

                End If

            End If

        End If

        ' Binds @STKKOD and @STKDEPO. On a rerun sDepo may already hold sDepo2, so the second pass
        ' reads the other depot.
        StkMizParametre(cmd, sStkKod, sDepo)
        reader = cmd.ExecuteReader

        ' Copies every matching row into clsStkMiz objects. The loop below then changes values
        ' locally and writes them back one row at a time.
        While reader.Read

            yy = reader("STKYIL")
            Ay = reader("STKAY")
            RakTip = reader("STKRAKTIP")
            borc = reader("STKBORC")
            alacak = reader("STKALACAK")
            Depo = reader("STKDEPO")

            mySTKMIZDEGER = New clsStkMiz

            mySTKMIZDEGER.ay = Ay
            mySTKMIZDEGER.yil = yy
            mySTKMIZDEGER.borc = borc
            mySTKMIZDEGER.alacak = alacak
            mySTKMIZDEGER.depo = Depo
            mySTKMIZDEGER.raktip = RakTip
            TransMemberArray.Add(mySTKMIZDEGER)

        End While

        ' The reader must be closed before cmd2 runs on dbConn, because a connection with an open
        ' SqlDataReader rejects further commands unless multiple active result sets are enabled.
        reader.Close()

        If TransMemberArray.Count > 0 Then

            ' Each copied row is handled on its own. Its borc or alacak is adjusted in memory,
            ' then an UPDATE keyed by that row's year, month, depot and type writes both columns
            ' back.
            For B = 0 To TransMemberArray.Count - 1

                mySTKMIZDEGER = TransMemberArray.Item(B)
                yy = mySTKMIZDEGER.yil
                Ay = mySTKMIZDEGER.ay
                Depo = mySTKMIZDEGER.depo
                alacak = mySTKMIZDEGER.alacak
                borc = mySTKMIZDEGER.borc
                RakTip = mySTKMIZDEGER.raktip

                ' Credit side for a non-special slip. The query already limited the rows to one
                ' range, so types 1, 6 and 8 and their return counterparts 11, 16 and 18 can share
                ' this branch.
                If bBorC = False And ozf = False Then

                    ' Example: stored alacak 150.10 plus mToplamTutar 49.905 gives 200.005, which
                    ' Math.Round stores as 200 under banker's rounding. Quantity rows are added
                    ' without rounding.
                    If RakTip = 6 Then
                        alacak = Math.Round(alacak + mToplamTutar, 2)
                    Else
                        If RakTip = 1 Then
                            alacak = alacak + mMiktar
                        Else
                            ' Type 8 and 18 rows grow by one per call, whatever the quantity or
                            ' amount.
                            If RakTip = 8 Then
                                alacak = alacak + 1
                            Else
                                ' Rows of any type not listed in this chain, such as 7 or 17, keep
                                ' their values unchanged. They are still written back by the
                                ' UPDATE below if their type is listed there.
                                If RakTip = 16 Then
                                    alacak = Math.Round(alacak + mToplamTutar, 2)
                                Else
                                    If RakTip = 11 Then
                                        alacak = alacak + mMiktar
                                    Else
                                        If RakTip = 18 Then
                                            alacak = alacak + 1
                                        End If

                                    End If
                                End If
                            End If
                        End If
                    End If


                Else

                    ' Debit side for a non-special slip. It mirrors the credit chain above but
                    ' adds to borc.
                    If bBorC = True And ozf = False Then

                        If RakTip = 6 Then
                            borc = Math.Round(borc + mToplamTutar, 2)
                        Else
                            If RakTip = 1 Then
                                borc = borc + mMiktar
                            Else
                                If RakTip = 8 Then
                                    borc = borc + 1
                                Else
                                    If RakTip = 16 Then
                                        borc = Math.Round(borc + mToplamTutar, 2)
                                    Else
                                        If RakTip = 11 Then
                                            borc = borc + mMiktar
                                        Else
                                            If RakTip = 18 Then
                                                borc = borc + 1
                                            End If

                                        End If
                                    End If
                                End If
                            End If
                        End If


                    Else
                        ' Special slips use only 106, 101 and 108. The side is chosen here by
                        ' bBorC, because the outer tests both require ozf to be False.
                        If ozf = True Then

                            If bBorC = True Then

                                If RakTip = 106 Then
                                    borc = Math.Round(borc + mToplamTutar, 2)
                                Else
                                    If RakTip = 101 Then
                                        borc = borc + mMiktar
                                    Else
                                        If RakTip = 108 Then
                                            borc = borc + 1
                                        End If

                                    End If
                                End If

                            Else

                                If RakTip = 106 Then
                                    alacak = Math.Round(alacak + mToplamTutar, 2)
                                Else
                                    If RakTip = 101 Then
                                        alacak = alacak + mMiktar
                                    Else
                                        If RakTip = 108 Then
                                            alacak = alacak + 1
                                        End If

                                    End If
                                End If

                            End If

                        End If

                    End If

                End If

                ' cmd2 is shared by every row and pass. Its CommandText is rebuilt below for each
                ' listed type, and its parameters are cleared by StkMizParametre.
                cmd2.Connection = dbConn

                ' Both columns are written for every row, so the side that was not changed is
                ' written back with the value just read. The type in each WHERE clause equals the
                ' row's own RakTip, so only that one summary row changes.
                If RakTip = 1 Then

                    cmd2.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yy & " AND STKAY = " & Ay & " AND STKDEPO = @STKDEPO AND STKRAKTIP = 1 AND STKKOD = @STKKOD"

                Else

                    If RakTip = 6 Then

                        cmd2.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yy & " AND STKAY = " & Ay & " AND STKDEPO = @STKDEPO AND STKRAKTIP = 6 AND STKKOD = @STKKOD"

                    Else

                        ' Types 7, 17 and 107 are never adjusted above but are listed here. Such
                        ' rows are rewritten with the values they were read with.
                        If RakTip = 7 Then


                            cmd2.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yy & " AND STKAY = " & Ay & " AND STKDEPO = @STKDEPO AND STKRAKTIP = 7 AND STKKOD = @STKKOD"

                        Else

                            If RakTip = 8 Then

                                cmd2.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yy & " AND STKAY = " & Ay & " AND STKDEPO = @STKDEPO AND STKRAKTIP = 8 AND STKKOD = @STKKOD"

                            Else

                                If RakTip = 11 Then

                                    cmd2.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yy & " AND STKAY = " & Ay & " AND STKDEPO = @STKDEPO AND STKRAKTIP = 11 AND STKKOD = @STKKOD"

                                Else

                                    If RakTip = 16 Then

                                        cmd2.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yy & " AND STKAY = " & Ay & " AND STKDEPO = @STKDEPO AND STKRAKTIP = 16 AND STKKOD = @STKKOD"

                                    Else

                                        If RakTip = 17 Then

                                            cmd2.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yy & " AND STKAY = " & Ay & " AND STKDEPO = @STKDEPO AND STKRAKTIP = 17 AND STKKOD = @STKKOD"

                                        Else

                                            If RakTip = 18 Then

                                                cmd2.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yy & " AND STKAY = " & Ay & " AND STKDEPO = @STKDEPO AND STKRAKTIP = 18 AND STKKOD = @STKKOD"

                                            Else

                                                If RakTip = 101 Then

                                                    cmd2.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yy & " AND STKAY = " & Ay & " AND STKDEPO = @STKDEPO AND STKRAKTIP = 101 AND STKKOD = @STKKOD"

                                                Else

                                                    If RakTip = 106 Then

                                                        cmd2.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yy & " AND STKAY = " & Ay & " AND STKDEPO = @STKDEPO AND STKRAKTIP = 106 AND STKKOD = @STKKOD"

                                                    Else

                                                        If RakTip = 107 Then

                                                            cmd2.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yy & " AND STKAY = " & Ay & " AND STKDEPO = @STKDEPO AND STKRAKTIP = 107 AND STKKOD = @STKKOD"

                                                        Else

                                                            If RakTip = 108 Then

                                                                cmd2.CommandText = "UPDATE STKMIZDEGER SET STKBORC = " & CommaToPoint(borc) & ", STKALACAK = " & CommaToPoint(alacak) & " WHERE STKYIL = " & yy & " AND STKAY = " & Ay & " AND STKDEPO = @STKDEPO AND STKRAKTIP = 108 AND STKKOD = @STKKOD"

                                                            End If

                                                        End If

                                                    End If
                                                End If

                                            End If
                                        End If

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' Uses the depot read from the row, which equals the queried depot because the
                ' SELECT filtered on it.
                StkMizParametre(cmd2, sStkKod, Depo)
                cmd2.ExecuteNonQuery()

            Next

            ' The second-depot pass posts the same slip to sDepo2 with the opposite side. Example:
            ' a credit posting to depot A becomes a debit posting to depot B, for the same range
            ' and month.
            If HarDep1 = True And HarDep2 = False Then

                sDepo = sDepo2
                HarDep2 = True
                ' Flipping bBorC reverses every later choice between STKBORC and STKALACAK, in
                ' both the update chains and the insert branches.
                bBorC = Not bBorC

                TransMemberArray = New ArrayList

                GoTo SecincBas

            Else

                ' A non-special return also posts to the regular types below 10, once. Setting
                ' HarDep2 first prevents a third pass.
                If bIade = True And HarDep2 = False And ozf = False Then

                    HarDep2 = True
                    ' Clearing bIade makes the next SELECT use the below-10 range and the next
                    ' insert branch use types 6, 1 and 8.
                    bIade = False

                    TransMemberArray = New ArrayList

                    GoTo SecincBas

                End If

            End If

        Else

            ' No rows exist for this month, depot and range, so three rows are created: one type
            ' holding the total, one holding the quantity, and one holding one. Example: a regular
            ' credit slip of 3 units totalling 45.5 inserts type 6 (0, 45.5), type 1 (0, 3) and
            ' type 8 (0, 1) as borc, alacak pairs.
            If bIade = False And bBorC = False And ozf = False Then

                mTutarAlacak = 0
                mMiktarBorc = 0
                ' Unlike the update path, the amount is inserted as passed, without Math.Round.
                mTutarAlacak = mToplamTutar

                cmd3.Connection = dbConn
                ' Year and month come from myDate, so the new rows fall in the current month.
                ' sDepo is the second depot when this runs on the second pass.
                cmd3.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",6," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                StkMizParametre(cmd3, sStkKod, sDepo)
                cmd3.ExecuteNonQuery()

                mTutarAlacak = 0
                mMiktarBorc = 0
                mTutarAlacak = mMiktar
                cmd4.Connection = dbConn
                cmd4.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",1," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                StkMizParametre(cmd4, sStkKod, sDepo)
                cmd4.ExecuteNonQuery()

                mTutarAlacak = 0
                mMiktarBorc = 0
                mTutarAlacak = 1

                cmd5.Connection = dbConn
                cmd5.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",8," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                StkMizParametre(cmd5, sStkKod, sDepo)
                cmd5.ExecuteNonQuery()

            Else

                ' A return on the credit side. It fills the 16, 11 and 18 rows instead of 6, 1 and
                ' 8.
                If bIade = True And bBorC = False And ozf = False Then

                    mTutarAlacak = 0
                    mMiktarBorc = 0
                    mTutarAlacak = mToplamTutar

                    cmd3.Connection = dbConn
                    cmd3.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",16," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                    StkMizParametre(cmd3, sStkKod, sDepo)
                    cmd3.ExecuteNonQuery()

                    mTutarAlacak = 0
                    mMiktarBorc = 0
                    mTutarAlacak = mMiktar
                    cmd4.Connection = dbConn
                    cmd4.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",11," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                    StkMizParametre(cmd4, sStkKod, sDepo)
                    cmd4.ExecuteNonQuery()

                    mTutarAlacak = 0
                    mMiktarBorc = 0
                    mTutarAlacak = 1

                    cmd5.Connection = dbConn
                    cmd5.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",18," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                    StkMizParametre(cmd5, sStkKod, sDepo)
                    cmd5.ExecuteNonQuery()

                Else

                    ' Debit side of a regular slip. The values go into STKBORC and STKALACAK is 0.
                    If bIade = False And bBorC = True And ozf = False Then

                        mTutarAlacak = 0
                        mMiktarBorc = 0
                        mMiktarBorc = mToplamTutar

                        cmd3.Connection = dbConn
                        cmd3.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",6," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                        StkMizParametre(cmd3, sStkKod, sDepo)
                        cmd3.ExecuteNonQuery()

                        mTutarAlacak = 0
                        mMiktarBorc = 0
                        mMiktarBorc = mMiktar
                        cmd4.Connection = dbConn
                        cmd4.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",1," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                        StkMizParametre(cmd4, sStkKod, sDepo)
                        cmd4.ExecuteNonQuery()

                        mTutarAlacak = 0
                        mMiktarBorc = 0
                        mMiktarBorc = 1

                        cmd5.Connection = dbConn
                        cmd5.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",8," & CommaToPoint(mMiktarBorc) & ", " & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                        StkMizParametre(cmd5, sStkKod, sDepo)
                        cmd5.ExecuteNonQuery()

                    Else

                        ' A return on the debit side, written to types 16, 11 and 18.
                        If bIade = True And bBorC = True And ozf = False Then

                            mTutarAlacak = 0
                            mMiktarBorc = 0
                            mMiktarBorc = mToplamTutar

                            cmd3.Connection = dbConn
                            cmd3.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",16," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                            StkMizParametre(cmd3, sStkKod, sDepo)
                            cmd3.ExecuteNonQuery()

                            mTutarAlacak = 0
                            mMiktarBorc = 0
                            mMiktarBorc = mMiktar
                            cmd4.Connection = dbConn
                            cmd4.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",11," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                            StkMizParametre(cmd4, sStkKod, sDepo)
                            cmd4.ExecuteNonQuery()

                            mTutarAlacak = 0
                            mMiktarBorc = 0
                            mMiktarBorc = 1

                            cmd5.Connection = dbConn
                            cmd5.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",18," & CommaToPoint(mMiktarBorc) & ", " & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                            StkMizParametre(cmd5, sStkKod, sDepo)
                            cmd5.ExecuteNonQuery()

                        Else

                            If bBorC = False And ozf = False Then

                                mTutarAlacak = 0
                                mMiktarBorc = 0
                                mTutarAlacak = mToplamTutar

                                cmd3.Connection = dbConn
                                cmd3.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",106," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                                StkMizParametre(cmd3, sStkKod, sDepo)
                                cmd3.ExecuteNonQuery()

                                mTutarAlacak = 0
                                mMiktarBorc = 0
                                mTutarAlacak = mMiktar
                                cmd4.Connection = dbConn
                                cmd4.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",101," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                                StkMizParametre(cmd4, sStkKod, sDepo)
                                cmd4.ExecuteNonQuery()

                                mTutarAlacak = 0
                                mMiktarBorc = 0
                                mTutarAlacak = 1

                                cmd5.Connection = dbConn
                                cmd5.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",108," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                                StkMizParametre(cmd5, sStkKod, sDepo)
                                cmd5.ExecuteNonQuery()

                            Else

                                ' A special slip on the debit side creates rows 106, 101 and 108
                                ' with the values in STKBORC.
                                If bBorC = True And ozf = True Then

                                    mTutarAlacak = 0
                                    mMiktarBorc = 0
                                    mMiktarBorc = mToplamTutar

                                    cmd3.Connection = dbConn
                                    cmd3.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",106," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                                    StkMizParametre(cmd3, sStkKod, sDepo)
                                    cmd3.ExecuteNonQuery()

                                    mTutarAlacak = 0
                                    mMiktarBorc = 0
                                    mMiktarBorc = mMiktar
                                    cmd4.Connection = dbConn
                                    cmd4.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",101," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                                    StkMizParametre(cmd4, sStkKod, sDepo)
                                    cmd4.ExecuteNonQuery()

                                    mTutarAlacak = 0
                                    mMiktarBorc = 0
                                    mMiktarBorc = 1

                                    cmd5.Connection = dbConn
                                    cmd5.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",108," & CommaToPoint(mMiktarBorc) & ", " & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                                    StkMizParametre(cmd5, sStkKod, sDepo)
                                    cmd5.ExecuteNonQuery()


                                Else

                                    ' A special slip on the credit side creates the same three
                                    ' types with the values in STKALACAK.
                                    If bBorC = False And ozf = True Then

                                        mTutarAlacak = 0
                                        mMiktarBorc = 0
                                        mTutarAlacak = mToplamTutar

                                        cmd3.Connection = dbConn
                                        cmd3.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",106," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                                        StkMizParametre(cmd3, sStkKod, sDepo)
                                        cmd3.ExecuteNonQuery()

                                        mTutarAlacak = 0
                                        mMiktarBorc = 0
                                        mTutarAlacak = mMiktar
                                        cmd4.Connection = dbConn
                                        cmd4.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",101," & CommaToPoint(mMiktarBorc) & "," & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                                        StkMizParametre(cmd4, sStkKod, sDepo)
                                        cmd4.ExecuteNonQuery()

                                        mTutarAlacak = 0
                                        mMiktarBorc = 0
                                        mTutarAlacak = 1

                                        cmd5.Connection = dbConn
                                        cmd5.CommandText = "INSERT INTO STKMIZDEGER (STKKOD,STKYIL,STKAY,STKRAKTIP,STKBORC,STKALACAK,STKDEPO) VALUES (@STKKOD," & myDate.Year & "," & myDate.Month & ",108," & CommaToPoint(mMiktarBorc) & ", " & CommaToPoint(mTutarAlacak) & ",@STKDEPO )"
                                        StkMizParametre(cmd5, sStkKod, sDepo)
                                        cmd5.ExecuteNonQuery()

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' Rerun test for the insert path. When the update path reaches here, the identical test
        ' above has already failed, so nothing changes. Example: a return with a second depot runs
        ' the 11 to 19 range on sDepo, then on sDepo2 with the side flipped. HarDep2 is then True,
        ' so the regular-range pass never runs for it.
        If HarDep1 = True And HarDep2 = False Then

            sDepo = sDepo2
            HarDep2 = True
            bBorC = Not bBorC

            TransMemberArray = New ArrayList

            GoTo SecincBas

        Else

            ' Same one-time return rerun as above. After it, HarDep2 is True and both tests fail,
            ' so control reaches Exit Function.
            If bIade = True And HarDep2 = False And ozf = False Then

                HarDep2 = True
                bIade = False

                TransMemberArray = New ArrayList

                GoTo SecincBas

            End If

        End If

        ' Prevents a normal finish from falling into the error handler.
        Exit Function
ErrLabel:
        ' The reader may be Nothing if the failure happened before ExecuteReader. It may also
        ' still be open if the failure happened during Read.
        If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        ' Errors are reported to the user and not raised to the caller, so the caller cannot tell
        ' a failed posting from a successful one.
        MsgBox("Kaydet_StokMiz_Stokfis: " & "Hata:" & Err.Number & "-" & Err.Description)
    End Function

    Private Sub StkMizParametre(ByVal komut As SqlCommand, ByVal sKod As String, ByVal sDepoKod As String)
        ' Clearing is required because cmd and cmd2 are reused across loop iterations and reruns.
        ' Adding @STKKOD to a collection that already holds it would produce a duplicate parameter
        ' name.
        komut.Parameters.Clear()
        ' AddWithValue infers the SQL type from the .NET value, here a string.
        komut.Parameters.AddWithValue("@STKKOD", If(sKod, ""))
        komut.Parameters.AddWithValue("@STKDEPO", If(sDepoKod, ""))
    End Sub

End Module
