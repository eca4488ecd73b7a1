' Builds, but does not run, one T-SQL batch that copies a stock slip from the local SQL Server
' Compact database into the server tables. The local header is found by MID and loaded through
' clsSTKFIS. Its untransferred line rows are read from tbSTKHAR, and each one is rendered through
' the class's InsertQuery text. The slip document number and the new STKFISREFNO must be allocated
' under lock, so the batch computes them into T-SQL variables, and placeholder values in the
' generated INSERT text are swapped for those variable names. The caller receives the batch
' string, or an empty string after an error.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Module modZendaria

#Region "Public  functions"
    ''' <summary>
    ''' Returns the batch text, or an empty string after a failure that has already been shown in a
    ''' message box. If no tbSTKFIS row has this MID, only the variable reset lines are returned,
    ''' with no INSERT.
    ''' </summary>
    Private Function INSERT_STKFIS_ALT(ByVal MID As Int64, Optional ByVal bFatura As Boolean = False, Optional ByVal FATFISEVRAKNO1 As String = "") As String
        On Error GoTo HataVar
        ' With As New, each of the two names gets its own command instance, so both can be
        ' disposed in the error path even if one was never used.
        Dim CmdSelectX, CmdSelect As New SqlCeCommand
        Dim STKFIS As New clsSTKFIS(True)
        Dim STKHAR As New clsSTKHAR(True)

        Dim CmdInsert As New SqlClient.SqlCommand
        Dim _Result As String = ""
        Dim dr As SqlCeDataReader = Nothing
        Dim Cmd3 As New SqlCeCommand
        Cmd3.Connection = dbConnCE
        CmdInsert.Connection = dbConn
        '-----------MODULU TANIMLIYORUM ---------------------------
        CmdSelectX.Connection = dbConnCE
        ' MID is concatenated into the query as a number, and only the first row returned is used.
        CmdSelectX.CommandText = "SELECT * FROM tbSTKFIS  WHERE " & _
                                    " MID=" & MID
        '----------- Her bir KAYDI DÖNÜYORUM -------------------
        Dim drX As SqlCeDataReader = CmdSelectX.ExecuteReader
        Dim sql As String
        ' sql starts as Nothing, which VB concatenation treats as an empty string. Each variable
        ' is reset so the batch starts from known values. The batch only assigns these variables
        ' and declares none of them.
        sql = sql & "SET @STKFTNO = 0" & vbNewLine
        sql = sql & "SET @STKFISEVRAKNO1 = ''" & vbNewLine
        sql = sql & "SET @STKEVRNO = 0" & vbNewLine
        sql = sql & "SET @STKEVRONTAKI =''" & vbNewLine
        sql = sql & "SET @STKEVRHANEBOY = 0" & vbNewLine
        sql = sql & "SET @STKEVRSIRANO = 0" & vbNewLine
        sql = sql & "SET @STKHARREFDEGER = 0" & vbNewLine
        sql = sql & "SET @MAX_STKFISREFNO = 0" & vbNewLine

        If drX.Read Then
            STKFIS = New clsSTKFIS(True)
            With STKFIS
                .STKFISREFNO = drX("STKFISREFNO")  'KEY
                ' A False result from Select_Local is handled like a runtime error and goes to the
                ' cleanup and message path.
                If .Select_Local = False Then GoTo HataVar
            End With
            ' The original key is kept before it is overwritten with a placeholder, because the
            ' local line rows are looked up by this number.
            Dim REFNO As Int64 = STKFIS.STKFISREFNO
            sql = sql & "-- EVRAK NO OLAYI " & vbNewLine
            ' If the join below finds no row, the SELECT assigns nothing, so @STKFTNO keeps this
            ' slip type and @STKEVRNO stays 0, which leads to the default number.
            sql = sql & "SET @STKFTNO = " & STKFIS.STKFISTIPI & vbNewLine
            ' UPDLOCK with HOLDLOCK keeps the EVRAKNO counter row locked for the rest of the
            ' enclosing transaction, so two batches cannot read the same counter.
            sql = sql & "SELECT     @STKFTNO=STKFISTIP.STKFTNO, @STKEVRONTAKI=EVRAKNO.EVRONTAKI, @STKEVRNO=EVRAKNO.EVRNO, @STKEVRHANEBOY=EVRAKNO.EVRHANEBOY,@STKEVRSIRANO=EVRAKNO.EVRSIRANO " & vbNewLine
            sql = sql & "FROM         STKFISTIP INNER JOIN  EVRAKNO WITH (UPDLOCK, HOLDLOCK) ON STKFISTIP.STKFTEVRAKNO = EVRAKNO.EVRSIRANO " & vbNewLine
            sql = sql & "WHERE     (EVRAKNO.EVRNOMODUL = 1) AND STKFISTIP.STKFTNO=@STKFTNO" & vbNewLine
            sql = sql & "ORDER BY STKFISTIP.STKFTNO" & vbNewLine
            ' Default used when @STKEVRNO is 0, or when the counter has more than EVRHANEBOY
            ' digits.
            sql = sql & "SET @STKFISEVRAKNO1='XXX-000001'" & vbNewLine
            sql = sql & "If @STKEVRNO > 0 BEGIN" & vbNewLine
            sql = sql & "IF @STKEVRHANEBOY>=LEN(@STKEVRNO) BEGIN" & vbNewLine
            ' Example: prefix 'AB', counter 42 and width 6 give 'AB' plus four spaces plus '42',
            ' and the REPLACE below turns this into 'AB000042'. REPLACE covers the whole string,
            ' so a space inside the prefix also becomes '0'.
            sql = sql & vbTab & "SET @STKFISEVRAKNO1=RTRIM(@STKEVRONTAKI) + SPACE(@STKEVRHANEBOY-LEN(@STKEVRNO)) + CAST(@STKEVRNO as VARCHAR(10))" & vbNewLine
            sql = sql & vbTab & "SET @STKFISEVRAKNO1=REPLACE(@STKFISEVRAKNO1,' ','0')" & vbNewLine
            sql = sql & "END " & vbNewLine
            ' The counter is advanced whenever it is positive, even when the number was too wide
            ' and the default was kept.
            sql = sql & "UPDATE EVRAKNO SET EVRNO=@STKEVRNO + 1 WHERE EVRNOMODUL=1 and EVRSIRANO= @STKEVRSIRANO" & vbNewLine
            sql = sql & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
            sql = sql & "END " & vbNewLine
            sql = sql & "-- EVRAKNO"
            '----------------
            sql = sql & vbNewLine
            '----------------
            sql = sql & "-- HARREFERANS NO" & vbNewLine
            sql = sql & "SET @MAX_STKFISREFNO = 1" & vbNewLine
            ' ISNULL makes an empty STKFIS table yield 1. The lock stops another batch from
            ' reading the same maximum before this one inserts.
            sql = sql & "SELECT @MAX_STKFISREFNO=ISNULL(MAX(STKFISREFNO), 0) FROM STKFIS WITH (UPDLOCK, HOLDLOCK)" & vbNewLine
            sql = sql & "SET @MAX_STKFISREFNO = @MAX_STKFISREFNO + 1" & vbNewLine
            ' Marker values are put into the object so the generated INSERT text contains them at
            ' known spots, where they are replaced right after. EVRAKNO2 is saved first so its
            ' real value can be put back.
            STKFIS.STKFISREFNO = 1111999119
            STKFIS.STKFISEVRAKNO1 = "4444155519"
            Dim EVRAKNO2 As String = STKFIS.STKFISEVRAKNO2
            STKFIS.STKFISEVRAKNO2 = "4444155520"
            Dim _InsertSQL As String = STKFIS.InsertQuery


            ' The string markers are matched together with their quotes, so each quoted literal
            ' becomes a bare variable name. The real EVRAKNO2 goes back in as a literal with any
            ' single quotes doubled.
            _InsertSQL = _InsertSQL.Replace("1111999119", "@MAX_STKFISREFNO")
            _InsertSQL = _InsertSQL.Replace("'4444155519'", "@STKFISEVRAKNO1")
            _InsertSQL = _InsertSQL.Replace("'4444155520'", "'" & Replace(EVRAKNO2, "'", "''") & "'")
            sql = sql & _InsertSQL & vbNewLine

            sql = sql & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine
            ' The HARREFNO counter is bumped by reading it, adding one (a missing row gives 1),
            ' deleting the row and inserting it again with the new value.
            sql = sql & "SELECT @STKHARREFDEGER=HARREFDEGER FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=1 " & vbNewLine
            sql = sql & "SET @STKHARREFDEGER = ISNULL(@STKHARREFDEGER,0)+1 " & vbNewLine
            sql = sql & "DELETE FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=1  " & vbNewLine
            sql = sql & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine

            sql = sql & "INSERT INTO HARREFNO (HARREFMODUL,HARREFKONU,HARREFDEGER) VALUES(1,1,@STKHARREFDEGER) " & vbNewLine
            sql = sql & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine


            '----------------
            '----------------
            '----------------
            CmdSelect = New SqlCeCommand
            CmdSelect.Connection = dbConnCE
            ' Only rows not yet transferred that belong to the original local key are sent.
            CmdSelect.CommandText = "SELECT * FROM tbSTKHAR  WHERE bTransfer=0 AND " & _
                                        " STKHARREFNO=" & REFNO
            '----------- Her bir KAYDI DÖNÜYORUM -------------------
            dr = CmdSelect.ExecuteReader
            Dim ANADEPO, KARDEPO, STKKOD As String
            Dim MIKTAR, FIYAT, TUTAR As Double

            ' ÖNCE FÝÞ HAREKETLERÝNÝ GÖNDER
            While dr.Read()
                ' A fresh object per row keeps values from carrying over from the previous row.
                STKHAR = New clsSTKHAR(True)
                With STKHAR
                    .STKHARREFNO = dr("STKHARREFNO")
                    .STKHARTAR = dr("STKHARTAR")
                    .STKHARTIPI = dr("STKHARTIPI")
                    .STKHARGCFLAG = dr("STKHARGCFLAG")
                    .STKHARKAYONC = dr("STKHARKAYONC")
                    .STKHARDEPO = dr("STKHARDEPO")
                    .STKHAROZELFIS = dr("STKHAROZELFIS")
                    .STKHARIADE = dr("STKHARIADE")
                    .STKHARKAYNAK = dr("STKHARKAYNAK")
                    .STKHARCARKOD = dr("STKHARCARKOD")
                    .STKHARREFNO2 = dr("STKHARREFNO2")
                    .STKHARSTKCINS = dr("STKHARSTKCINS")
                    .STKHARSTKBRM = dr("STKHARSTKBRM")
                    .STKHARBARKOD = dr("STKHARBARKOD")
                    .STKHAROZDESKOD = dr("STKHAROZDESKOD")
                    .STKHARBENZERKOD = dr("STKHARBENZERKOD")
                    .STKHARANADEPO = dr("STKHARANADEPO")
                    .STKHARKARDEPO = dr("STKHARKARDEPO")
                    .STKHARSTKKOD = dr("STKHARSTKKOD")
                    .STKHARMIKTAR = dr("STKHARMIKTAR")
                    .STKHARMIKTAR2 = dr("STKHARMIKTAR2")
                    .STKHARMIKTAR3 = dr("STKHARMIKTAR3")
                    .STKHARMIKTAR4 = dr("STKHARMIKTAR4")
                    .STKHARMIKTAR5 = dr("STKHARMIKTAR5")
                    .STKHARFIYAT = dr("STKHARFIYAT")
                    .STKHARTUTAR = dr("STKHARTUTAR")
                    ANADEPO = dr("STKHARANADEPO")
                    KARDEPO = dr("STKHARKARDEPO")
                    STKKOD = dr("STKHARSTKKOD")

                    MIKTAR = dr("STKHARMIKTAR")
                    FIYAT = dr("STKHARFIYAT")
                    TUTAR = dr("STKHARTUTAR")

                    .STKHARDOVKOD = dr("STKHARDOVKOD")
                    .STKHARDOVTUR = dr("STKHARDOVTUR")
                    .STKHARDOVTUTAR = dr("STKHARDOVTUTAR")
                    .STKHARACIKLAMA = dr("STKHARACIKLAMA")
                    .STKHARKDVYUZ = dr("STKHARKDVYUZ")
                    .STKHARISKYUZ1 = dr("STKHARISKYUZ1")
                    .STKHARISKYUZ2 = dr("STKHARISKYUZ2")
                    .STKHARISKYTUT1 = dr("STKHARISKYTUT1")
                    .STKHARISKYTUT2 = dr("STKHARISKYTUT2")
                    .STKHARTOPLAMIND = dr("STKHARTOPLAMIND")
                    .STKHARKDVMATRAH = dr("STKHARKDVMATRAH")
                    .STKHARKDVTUTAR = dr("STKHARKDVTUTAR")
                    .STKHARTOPLAMTUT = dr("STKHARTOPLAMTUT")
                    .STKHARVADETAR = dr("STKHARVADETAR")
                    .STKHARPARTINO = dr("STKHARPARTINO")
                    .STKHARMASMER = dr("STKHARMASMER")
                    .STKHARSERINO1 = dr("STKHARSERINO1")
                    .STKHARSERINO2 = dr("STKHARSERINO2")
                    .STKHARRB1 = dr("STKHARRB1")
                    .STKHARRB2 = dr("STKHARRB2")
                    .STKHARRB3 = dr("STKHARRB3")
                    .STKHARRB4 = dr("STKHARRB4")
                    .STKHARRB5 = dr("STKHARRB5")
                    .STKHARFIYTIP = dr("STKHARFIYTIP")
                    .STKHARSIRANO = dr("STKHARSIRANO")
                    .STKHARTOPLAMMAS = dr("STKHARTOPLAMMAS")
                    .STKHARNETTUTAR = dr("STKHARNETTUTAR")
                    .STKHARNETFIYAT = dr("STKHARNETFIYAT")
                    .STKHARMALIYET = dr("STKHARMALIYET")
                    .STKHAROTVMATRAH = dr("STKHAROTVMATRAH")
                    .STKHAROTVORAN = dr("STKHAROTVORAN")
                    .STKHAROTVFIYAT = dr("STKHAROTVFIYAT")
                    .STKHARTOPOTV = dr("STKHARTOPOTV")
                    .STKHAROTVTUTAR = dr("STKHAROTVTUTAR")
                    .STKHARDOVFIYAT = dr("STKHARDOVFIYAT")
                    .STKHAREBTEN = dr("STKHAREBTEN")
                    .STKHAREBTBOY = dr("STKHAREBTBOY")
                    .STKHAREBTYUK = dr("STKHAREBTYUK")
                    .STKHAREBTHCM = dr("STKHAREBTHCM")
                    .STKHAREBTAGR = dr("STKHAREBTAGR")
                    .bTransfer = dr("bTransfer")
                    ' The line key gets its own marker and is rewritten to @MAX_STKFISREFNO, so
                    ' every line points to the header number allocated in the same batch.
                    .STKHARREFNO = 9998881119
                    Dim _InsertSQL2 As String = .InsertQuery
                    _InsertSQL2 = _InsertSQL2.Replace("9998881119", "@MAX_STKFISREFNO")
                    sql = sql & _InsertSQL2 & vbNewLine

                    ' Each statement is followed by its own @@ERROR check, because @@ERROR
                    ' reflects only the statement just before it.
                    sql = sql & " IF @@ERROR <> 0 GOTO FAILURE " & vbNewLine

                End With
            End While
            dr.Close()
            dr.Dispose()
            CmdSelect.Dispose()

        End If


        drX.Close()
        drX.Dispose()
        CmdSelectX.Dispose()

        ' A normal exit returns here and skips the HataVar block.
        Return sql
HataVar:
        ' Readers are checked for Nothing because the error may come before either reader was
        ' opened.
        If dr IsNot Nothing Then dr.Close() : dr.Dispose()
        CmdSelect.Dispose()
        If drX IsNot Nothing Then drX.Close() : drX.Dispose()
        CmdSelectX.Dispose()
        _Result = ""
        MsgBox("Hata (INSERT_STKFIS_ALT):" & Err.Number & "-" & Err.Description)
        Return _Result
    End Function
#End Region

End Module
