' Writes the record held in this class's SIPFIS fields to the SIPFIS table on the server
' connection dbConn. It inserts a row when none has this SIPFISREFNO yet, and otherwise overwrites
' the matching row. UploadToServer first needs the local connection dbConnCE to be open and
' StartDBConn to succeed. It then probes for the key, binds the free-text fields as trimmed
' NVarChar parameters, and builds one INSERT or UPDATE whose other values are concatenated into
' the SQL, some through SQLDateTime or CommaToPoint. A caller-supplied SqlTransaction is attached
' to every statement but never committed or rolled back here, so the caller decides the outcome,
' and the result is True only when the chosen write ran without error.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Imports OpenNETCF.Net.NetworkInformation
Imports OpenNETCF.Net

Partial Public Class clsSIPFIS

#Region "Database Operation Methods"

    ''' <summary>
    ''' trans may be Nothing, and then each statement commits on its own. When given, it must be
    ''' open and belong to dbConn, because SqlCommand refuses a transaction from another connection
    ''' and, on a connection with a pending transaction, refuses to run without one. The method only
    ''' reads the class's fields and assigns none of them, so it can be called again with the same
    ''' state.
    ''' </summary>
    Public Function UploadToServer(ByVal trans As SqlTransaction) As Boolean
        ' Any runtime error after this line jumps to hata, including a SqlException from the probe
        ' or from the write. There it becomes a False result and a message box, so no exception
        ' ever reaches the caller.
        On Error GoTo hata

        Dim tmpComm As SqlCommand
        ' Holds the probe's result only. It has to be closed before the INSERT or UPDATE runs on
        ' the same connection.
        Dim dbCount As SqlDataReader
        ' True when the probe finds no row with this SIPFISREFNO, which selects the INSERT branch
        ' over the UPDATE branch.
        Dim bInsert As Boolean

        ' Setting the result up front makes both early Exit Function paths below return False with
        ' no further assignment.
        UploadToServer = False

        ' One command object serves both the probe and the write, so the connection and
        ' transaction set below apply to both statements.
        tmpComm = New SqlCommand
        ' The local connection is checked but not otherwise used in this method. If it is not
        ' open, the upload stops before anything touches the server.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        ' Records whether StartDBConn succeeded in this call; it is checked just before the final
        ' return to decide whether StopDBConn runs.
        Dim bLocal As Boolean
        bLocal = False
        ' dbConn is used only after StartDBConn returns True. A False return stops the upload with
        ' a message and leaves the result False.
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        Else
            bLocal = True
        End If

        With tmpComm
            .Connection = dbConn
            ' Attaching the transaction before the probe lets the SELECT see rows this same
            ' transaction has already written but not yet committed. So a second upload of one
            ' SIPFISREFNO inside one transaction becomes an UPDATE rather than a duplicate INSERT.
            If Not trans Is Nothing Then .Transaction = trans
        End With

        ' The key is concatenated into the text rather than bound as a parameter, so its value
        ' must render as a valid SQL literal. With SIPFISREFNO = 1042 the text ends in WHERE
        ' SIPFISREFNO = 1042. TOP 1 suffices because only existence matters, not how many rows
        ' match.
        tmpComm.CommandText = "SELECT TOP 1 SIPFISREFNO FROM SIPFIS " _
                                & " WHERE SIPFISREFNO = " & SIPFISREFNO
        dbCount = tmpComm.ExecuteReader

        bInsert = True
        ' Any returned row means the key already exists. For example, a stored 1042 makes Read
        ' return True, bInsert becomes False and the UPDATE branch runs. An empty result leaves
        ' bInsert True.
        If dbCount.Read Then bInsert = False
        ' Closing here is required: a SqlConnection without multiple active result sets cannot run
        ' another command while this reader is open, and the write below would throw into hata.
        dbCount.Close()

        ' Parameters are added after the probe, so the SELECT runs without them. They are added
        ' only once because the INSERT and UPDATE texts name the same set. Each value is passed
        ' through Trim; for a field holding Nothing, Trim returns an empty string, so that field
        ' is stored as empty text, not NULL.
        With tmpComm.Parameters
            ' Leading and trailing blanks are dropped before sending, so " A1 " is stored as "A1".
            ' The NVarChar size comes from the trimmed value's length, since no size is given.
            .Add("@SIPFISTERMINSAAT", SqlDbType.NVarChar).Value = Trim(SIPFISTERMINSAAT)
            .Add("@SIPFISGECERSAAT", SqlDbType.NVarChar).Value = Trim(SIPFISGECERSAAT)
            .Add("@SIPFISKESINSAAT", SqlDbType.NVarChar).Value = Trim(SIPFISKESINSAAT)
            .Add("@SIPFISANADEPO", SqlDbType.NVarChar).Value = Trim(SIPFISANADEPO)
            .Add("@SIPFISPARTIKOD", SqlDbType.NVarChar).Value = Trim(SIPFISPARTIKOD)
            .Add("@SIPFISODEMEKOD", SqlDbType.NVarChar).Value = Trim(SIPFISODEMEKOD)
            .Add("@SIPFISSATKOD", SqlDbType.NVarChar).Value = Trim(SIPFISSATKOD)
            .Add("@SIPFISMASMER", SqlDbType.NVarChar).Value = Trim(SIPFISMASMER)
            .Add("@SIPFISCARKOD", SqlDbType.NVarChar).Value = Trim(SIPFISCARKOD)
            .Add("@SIPFISCARUNVAN", SqlDbType.NVarChar).Value = Trim(SIPFISCARUNVAN)
            .Add("@SIPFISEVRAKNO1", SqlDbType.NVarChar).Value = Trim(SIPFISEVRAKNO1)
            .Add("@SIPFISEVRAKNO2", SqlDbType.NVarChar).Value = Trim(SIPFISEVRAKNO2)
            .Add("@SIPFISEVRAKNO3", SqlDbType.NVarChar).Value = Trim(SIPFISEVRAKNO3)
            .Add("@SIPFISOZKOD1", SqlDbType.NVarChar).Value = Trim(SIPFISOZKOD1)
            .Add("@SIPFISOZKOD2", SqlDbType.NVarChar).Value = Trim(SIPFISOZKOD2)
            .Add("@SIPFISOZKOD3", SqlDbType.NVarChar).Value = Trim(SIPFISOZKOD3)
            .Add("@SIPFISACIKLAMA1", SqlDbType.NVarChar).Value = Trim(SIPFISACIKLAMA1)
            .Add("@SIPFISACIKLAMA2", SqlDbType.NVarChar).Value = Trim(SIPFISACIKLAMA2)
            .Add("@SIPFISACIKLAMA3", SqlDbType.NVarChar).Value = Trim(SIPFISACIKLAMA3)
            .Add("@SIPFISHAZKOD", SqlDbType.NVarChar).Value = Trim(SIPFISHAZKOD)
            .Add("@SIPFISHAZNOT", SqlDbType.NVarChar).Value = Trim(SIPFISHAZNOT)
            .Add("@SIPFISKONTKOD", SqlDbType.NVarChar).Value = Trim(SIPFISKONTKOD)
            .Add("@SIPFISKONTNOT", SqlDbType.NVarChar).Value = Trim(SIPFISKONTNOT)
            .Add("@SIPFISONAYKOD", SqlDbType.NVarChar).Value = Trim(SIPFISONAYKOD)
            .Add("@SIPFISONAYNOT", SqlDbType.NVarChar).Value = Trim(SIPFISONAYNOT)
            .Add("@SIPFISDOVKOD", SqlDbType.NVarChar).Value = Trim(SIPFISDOVKOD)
            .Add("@SIPFISDOVTUR", SqlDbType.NVarChar).Value = Trim(SIPFISDOVTUR)
            .Add("@SIPFISISYKOD", SqlDbType.NVarChar).Value = Trim(SIPFISISYKOD)
            .Add("@SIPFISADRES1", SqlDbType.NVarChar).Value = Trim(SIPFISADRES1)
            .Add("@SIPFISADRES2", SqlDbType.NVarChar).Value = Trim(SIPFISADRES2)
            .Add("@SIPFISADRES3", SqlDbType.NVarChar).Value = Trim(SIPFISADRES3)
            .Add("@SIPFISPOSTAKOD", SqlDbType.NVarChar).Value = Trim(SIPFISPOSTAKOD)
            .Add("@SIPFISULKE", SqlDbType.NVarChar).Value = Trim(SIPFISULKE)
            .Add("@SIPFISIL", SqlDbType.NVarChar).Value = Trim(SIPFISIL)
            .Add("@SIPFISILCE", SqlDbType.NVarChar).Value = Trim(SIPFISILCE)
            .Add("@SIPFISVERDAIRE", SqlDbType.NVarChar).Value = Trim(SIPFISVERDAIRE)
            ' A @name used in either command text with no matching entry here makes SQL Server
            ' reject the statement as an undeclared variable, and control ends in hata. An entry
            ' that neither text uses is simply not referenced.
            .Add("@SIPFISVERHESNO", SqlDbType.NVarChar).Value = Trim(SIPFISVERHESNO)
        End With

        ' Only one of the two statements runs per call. Calling twice with the same key therefore
        ' inserts once, then overwrites that row with the current field values.
        If bInsert Then
            With tmpComm
                ' The column list and the VALUES list are matched by position, so each column
                ' needs its value at the same place. Adding a column means adding its value at
                ' that place and a matching SET entry in the UPDATE below. Dates pass through
                ' SQLDateTime, some values through CommaToPoint, text through parameters, and the
                ' rest are concatenated as they stand.
                .CommandText = "INSERT INTO SIPFIS (" _
                               & "SIPFISREFNO, SIPFISTAR," _
                               & "SIPFISTIPI," _
                               & "SIPFISGCFLAG," _
                               & "SIPFISAKFLAG," _
                               & "SIPFISKAYONC," _
                               & "SIPFISKAYNAK," _
                               & "SIPFISIRSREFNO, SIPFISIRSTAR," _
                               & "SIPFISIRSFLAG," _
                               & "SIPFISFATREFNO," _
                               & "SIPFISFATTAR," _
                               & "SIPFISFATFLAG," _
                               & "SIPFISREZERVFLAG," _
                               & "SIPFISKARSILAFLAG," _
                               & "SIPFISKESINFLAG," _
                               & "SIPFISBASFLAG," _
                               & "SIPFISKDVDAHILFLAG," _
                               & "SIPFISTERMINTAR," _
                               & "SIPFISTERMINSAAT," _
                               & "SIPFISGECERTAR," _
                               & "SIPFISGECERSAAT, " _
                               & "SIPFISKESINTAR," _
                               & "SIPFISKESINSAAT," _
                               & "SIPFISTESLIMTAR," _
                               & "SIPFISTESLIMFLAG," _
                               & "SIPFISVADETAR," _
                               & "SIPFISANADEPO," _
                               & "SIPFISPARTIKOD, " _
                               & "SIPFISODEMEKOD," _
                               & "SIPFISSATKOD," _
                               & "SIPFISMASMER," _
                               & "SIPFISCARKOD," _
                               & "SIPFISCARUNVAN," _
                               & "SIPFISEVRAKNO1," _
                               & "SIPFISEVRAKNO2, " _
                               & "SIPFISEVRAKNO3," _
                               & "SIPFISOZKOD1," _
                               & "SIPFISOZKOD2," _
                               & "SIPFISOZKOD3," _
                               & "SIPFISACIKLAMA1," _
                               & "SIPFISACIKLAMA2," _
                               & "SIPFISACIKLAMA3, " _
                               & "SIPFISHAZKOD," _
                               & "SIPFISHAZTAR," _
                               & "SIPFISHAZNOT," _
                               & "SIPFISKONTKOD," _
                               & "SIPFISKONTTAR," _
                               & "SIPFISKONTNOT," _
                               & "SIPFISONAYKOD, " _
                               & "SIPFISONAYTAR," _
                               & "SIPFISONAYNOT," _
                               & "SIPFISKDVORANI," _
                               & "SIPFISKDVVADETAR," _
                               & "SIPFISMALTOP," _
                               & "SIPFISKALINDYTOP," _
                               & "SIPFISKALINDTTOP, " _
                               & "SIPFISSATINDTOP," _
                               & "SIPFISGENINDTOP," _
                               & "SIPFISSATMASTOP," _
                               & "SIPFISGENMASTOP," _
                               & "SIPFISBRUTTOPLAM," _
                               & "SIPFISKDVMATRAHI," _
                               & "SIPFISKDVTUTARI, " _
                               & "SIPFISARATOPLAM," _
                               & "SIPFISKDVALTIINDTOP," _
                               & "SIPFISKDVALTIEKTOP," _
                               & "SIPFISGENTOPLAM," _
                               & "SIPFISDOVTAR," _
                               & "SIPFISDOVKOD," _
                               & "SIPFISDOVTUR, " _
                               & "SIPFISDOVKUR," _
                               & "SIPFISGENDOVTOP," _
                               & "SIPFISSEVNO," _
                               & "SIPFISISYKOD," _
                               & "SIPFISOTVFLAG," _
                               & "SIPFISOTVKDVBLOKAJ," _
                               & "SIPFISTOPOTV, " _
                               & "SIPFISTOPOTUT," _
                               & "SIPFISADRESNO," _
                               & "SIPFISADRES1," _
                               & "SIPFISADRES2," _
                               & "SIPFISADRES3," _
                               & "SIPFISPOSTAKOD," _
                               & "SIPFISULKE, " _
                               & "SIPFISIL," _
                               & "SIPFISILCE," _
                               & "SIPFISVERDAIRE," _
                               & "SIPFISVERHESNO," _
                               & "SIPFISKAPALIFLAG) VALUES (" _
                               & SIPFISREFNO & ", " _
                               & SQLDateTime(SIPFISTAR) & "," _
                               & SIPFISTIPI & "," _
                               & SIPFISGCFLAG & "," _
                               & SIPFISAKFLAG & "," _
                               & SIPFISKAYONC & "," _
                               & SIPFISKAYNAK & "," _
                               & SIPFISIRSREFNO & ", " _
                               & SQLDateTime(SIPFISIRSTAR) & "," _
                               & SIPFISIRSFLAG & "," _
                               & SIPFISFATREFNO & "," _
                               & SQLDateTime(SIPFISFATTAR) & "," _
                               & SIPFISFATFLAG & "," _
                               & SIPFISREZERVFLAG & "," _
                               & SIPFISKARSILAFLAG & ", " _
                               & SIPFISKESINFLAG & "," _
                               & SIPFISBASFLAG & "," _
                               & SIPFISKDVDAHILFLAG & "," _
                               & SQLDateTime(SIPFISTERMINTAR) & "," _
                               & "@SIPFISTERMINSAAT," _
                               & SQLDateTime(SIPFISGECERTAR) & "," _
                               & "@SIPFISGECERSAAT, " _
                               & SQLDateTime(SIPFISKESINTAR) & "," _
                               & "@SIPFISKESINSAAT," _
                               & SQLDateTime(SIPFISTESLIMTAR) & "," _
                               & SIPFISTESLIMFLAG & "," _
                               & SQLDateTime(SIPFISVADETAR) & "," _
                               & "@SIPFISANADEPO," _
                               & "@SIPFISPARTIKOD, " _
                               & "@SIPFISODEMEKOD," _
                               & "@SIPFISSATKOD," _
                               & "@SIPFISMASMER," _
                               & "@SIPFISCARKOD," _
                               & "@SIPFISCARUNVAN," _
                               & "@SIPFISEVRAKNO1," _
                               & "@SIPFISEVRAKNO2, " _
                               & "@SIPFISEVRAKNO3," _
                               & "@SIPFISOZKOD1," _
                               & "@SIPFISOZKOD2," _
                               & "@SIPFISOZKOD3," _
                               & "@SIPFISACIKLAMA1," _
                               & "@SIPFISACIKLAMA2," _
                               & "@SIPFISACIKLAMA3, " _
                               & "@SIPFISHAZKOD," _
                               & SQLDateTime(SIPFISHAZTAR) & "," _
                               & "@SIPFISHAZNOT," _
                               & "@SIPFISKONTKOD," _
                               & SQLDateTime(SIPFISKONTTAR) & "," _
                               & "@SIPFISKONTNOT," _
                               & "@SIPFISONAYKOD, " _
                               & SQLDateTime(SIPFISONAYTAR) & "," _
                               & "@SIPFISONAYNOT," _
                               & CommaToPoint(SIPFISKDVORANI) & "," _
                               & SQLDateTime(SIPFISKDVVADETAR) & "," _
                               & CommaToPoint(SIPFISMALTOP) & "," _
                               & CommaToPoint(SIPFISKALINDYTOP) & "," _
                               & CommaToPoint(SIPFISKALINDTTOP) & ", " _
                               & CommaToPoint(SIPFISSATINDTOP) & "," _
                               & CommaToPoint(SIPFISGENINDTOP) & "," _
                               & CommaToPoint(SIPFISSATMASTOP) & "," _
                               & CommaToPoint(SIPFISGENMASTOP) & "," _
                               & CommaToPoint(SIPFISBRUTTOPLAM) & "," _
                               & CommaToPoint(SIPFISKDVMATRAHI) & "," _
                               & CommaToPoint(SIPFISKDVTUTARI) & ", " _
                               & CommaToPoint(SIPFISARATOPLAM) & "," _
                               & CommaToPoint(SIPFISKDVALTIINDTOP) & "," _
                               & CommaToPoint(SIPFISKDVALTIEKTOP) & "," _
                               & CommaToPoint(SIPFISGENTOPLAM) & "," _
                               & SQLDateTime(SIPFISDOVTAR) & "," _
                               & "@SIPFISDOVKOD," _
                               & "@SIPFISDOVTUR, " _
                               & CommaToPoint(SIPFISDOVKUR) & "," _
                               & CommaToPoint(SIPFISGENDOVTOP) & "," _
                               & SIPFISSEVNO & "," _
                               & "@SIPFISISYKOD," _
                               & SIPFISOTVFLAG & "," _
                               & SIPFISOTVKDVBLOKAJ & "," _
                               & CommaToPoint(SIPFISTOPOTV) & ", " _
                               & CommaToPoint(SIPFISTOPOTUT) & "," _
                               & SIPFISADRESNO & "," _
                               & "@SIPFISADRES1," _
                               & "@SIPFISADRES2," _
                               & "@SIPFISADRES3," _
                               & "@SIPFISPOSTAKOD," _
                               & "@SIPFISULKE, " _
                               & "@SIPFISIL," _
                               & "@SIPFISILCE," _
                               & "@SIPFISVERDAIRE," _
                               & "@SIPFISVERHESNO," _
                               & SIPFISKAPALIFLAG & " )"
                ' Inserts a single row. The affected-row count is not checked, so success means
                ' only that SQL Server raised no error.
                .ExecuteNonQuery()
            End With
        Else
            With tmpComm
                ' Overwrites the stored columns with the class's current values, binding the same
                ' parameters as the INSERT. The WHERE uses the same key as the probe, so every row
                ' carrying that SIPFISREFNO is overwritten. Assigning SIPFISREFNO to its own value
                ' leaves the key unchanged.
                .CommandText = "UPDATE SIPFIS" _
                               & " SET SIPFISREFNO = " & SIPFISREFNO _
                               & ",SIPFISTAR = " & SQLDateTime(SIPFISTAR) _
                               & ",SIPFISTIPI = " & SIPFISTIPI _
                               & ",SIPFISGCFLAG = " & SIPFISGCFLAG _
                               & ",SIPFISAKFLAG = " & SIPFISAKFLAG _
                               & ",SIPFISKAYONC = " & SIPFISKAYONC _
                               & ",SIPFISKAYNAK = " & SIPFISKAYNAK _
                               & ",SIPFISIRSREFNO = " & SIPFISIRSREFNO _
                               & ",SIPFISIRSTAR = " & SQLDateTime(SIPFISIRSTAR) _
                               & ",SIPFISIRSFLAG = " & SIPFISIRSFLAG _
                               & ",SIPFISFATREFNO = " & SIPFISFATREFNO _
                               & ",SIPFISFATTAR = " & SQLDateTime(SIPFISFATTAR) _
                               & ",SIPFISFATFLAG = " & SIPFISFATFLAG _
                               & ",SIPFISREZERVFLAG = " & SIPFISREZERVFLAG _
                               & ",SIPFISKARSILAFLAG = " & SIPFISKARSILAFLAG _
                               & ",SIPFISKESINFLAG = " & SIPFISKESINFLAG _
                               & ",SIPFISBASFLAG = " & SIPFISBASFLAG _
                               & ",SIPFISKDVDAHILFLAG = " & SIPFISKDVDAHILFLAG _
                               & ",SIPFISTERMINTAR = " & SQLDateTime(SIPFISTERMINTAR) _
                               & ",SIPFISTERMINSAAT = @SIPFISTERMINSAAT" _
                               & ",SIPFISGECERTAR = " & SQLDateTime(SIPFISGECERTAR) _
                               & ",SIPFISGECERSAAT = @SIPFISGECERSAAT" _
                               & ",SIPFISKESINTAR = " & SQLDateTime(SIPFISKESINTAR) _
                               & ",SIPFISKESINSAAT = @SIPFISKESINSAAT" _
                               & ",SIPFISTESLIMTAR = " & SQLDateTime(SIPFISTESLIMTAR) _
                               & ",SIPFISTESLIMFLAG = " & SIPFISTESLIMFLAG _
                               & ",SIPFISVADETAR = " & SQLDateTime(SIPFISVADETAR) _
                               & ",SIPFISANADEPO = @SIPFISANADEPO" _
                               & ",SIPFISPARTIKOD = @SIPFISPARTIKOD" _
                               & ",SIPFISODEMEKOD = @SIPFISODEMEKOD" _
                               & ",SIPFISSATKOD = @SIPFISSATKOD" _
                               & ",SIPFISMASMER = @SIPFISMASMER" _
                               & ",SIPFISCARKOD = @SIPFISCARKOD" _
                               & ",SIPFISCARUNVAN = @SIPFISCARUNVAN" _
                               & ",SIPFISEVRAKNO1 = @SIPFISEVRAKNO1" _
                               & ",SIPFISEVRAKNO2 = @SIPFISEVRAKNO2" _
                               & ",SIPFISEVRAKNO3 = @SIPFISEVRAKNO3" _
                               & ",SIPFISOZKOD1 = @SIPFISOZKOD1" _
                               & ",SIPFISOZKOD2 = @SIPFISOZKOD2" _
                               & ",SIPFISOZKOD3 = @SIPFISOZKOD3" _
                               & ",SIPFISACIKLAMA1 = @SIPFISACIKLAMA1" _
                               & ",SIPFISACIKLAMA2 = @SIPFISACIKLAMA2" _
                               & ",SIPFISACIKLAMA3 = @SIPFISACIKLAMA3" _
                               & ",SIPFISHAZKOD = @SIPFISHAZKOD" _
                               & ",SIPFISHAZTAR = " & SQLDateTime(SIPFISHAZTAR) _
                               & ",SIPFISHAZNOT = @SIPFISHAZNOT" _
                               & ",SIPFISKONTKOD = @SIPFISKONTKOD" _
                               & ",SIPFISKONTTAR = " & SQLDateTime(SIPFISKONTTAR) _
                               & ",SIPFISKONTNOT = @SIPFISKONTNOT" _
                               & ",SIPFISONAYKOD = @SIPFISONAYKOD" _
                               & ",SIPFISONAYTAR = " & SQLDateTime(SIPFISONAYTAR) _
                               & ",SIPFISONAYNOT = @SIPFISONAYNOT" _
                               & ",SIPFISKDVORANI = " & CommaToPoint(SIPFISKDVORANI) _
                               & ",SIPFISKDVVADETAR = " & SQLDateTime(SIPFISKDVVADETAR) _
                               & ",SIPFISMALTOP = " & CommaToPoint(SIPFISMALTOP) _
                               & ",SIPFISKALINDYTOP = " & CommaToPoint(SIPFISKALINDYTOP) _
                               & ",SIPFISKALINDTTOP = " & CommaToPoint(SIPFISKALINDTTOP) _
                               & ",SIPFISSATINDTOP = " & CommaToPoint(SIPFISSATINDTOP) _
                               & ",SIPFISGENINDTOP = " & CommaToPoint(SIPFISGENINDTOP) _
                               & ",SIPFISSATMASTOP = " & CommaToPoint(SIPFISSATMASTOP) _
                               & ",SIPFISGENMASTOP = " & CommaToPoint(SIPFISGENMASTOP) _
                               & ",SIPFISBRUTTOPLAM = " & CommaToPoint(SIPFISBRUTTOPLAM) _
                               & ",SIPFISKDVMATRAHI = " & CommaToPoint(SIPFISKDVMATRAHI) _
                               & ",SIPFISKDVTUTARI = " & CommaToPoint(SIPFISKDVTUTARI) _
                               & ",SIPFISARATOPLAM = " & CommaToPoint(SIPFISARATOPLAM) _
                               & ",SIPFISKDVALTIINDTOP = " & CommaToPoint(SIPFISKDVALTIINDTOP) _
                               & ",SIPFISKDVALTIEKTOP = " & CommaToPoint(SIPFISKDVALTIEKTOP) _
                               & ",SIPFISGENTOPLAM = " & CommaToPoint(SIPFISGENTOPLAM) _
                               & ",SIPFISDOVTAR = " & SQLDateTime(SIPFISDOVTAR) _
                               & ",SIPFISDOVKOD = @SIPFISDOVKOD" _
                               & ",SIPFISDOVTUR = @SIPFISDOVTUR" _
                               & ",SIPFISDOVKUR = " & CommaToPoint(SIPFISDOVKUR) _
                               & ",SIPFISGENDOVTOP = " & CommaToPoint(SIPFISGENDOVTOP) _
                               & ",SIPFISSEVNO = " & SIPFISSEVNO _
                               & ",SIPFISISYKOD = @SIPFISISYKOD" _
                               & ",SIPFISOTVFLAG = " & SIPFISOTVFLAG _
                               & ",SIPFISOTVKDVBLOKAJ = " & SIPFISOTVKDVBLOKAJ _
                               & ",SIPFISTOPOTV = " & CommaToPoint(SIPFISTOPOTV) _
                               & ",SIPFISTOPOTUT = " & CommaToPoint(SIPFISTOPOTUT) _
                               & ",SIPFISADRESNO = " & SIPFISADRESNO _
                               & ",SIPFISADRES1 = @SIPFISADRES1" _
                               & ",SIPFISADRES2 = @SIPFISADRES2" _
                               & ",SIPFISADRES3 = @SIPFISADRES3" _
                               & ",SIPFISPOSTAKOD = @SIPFISPOSTAKOD" _
                               & ",SIPFISULKE = @SIPFISULKE" _
                               & ",SIPFISIL = @SIPFISIL" _
                               & ",SIPFISILCE = @SIPFISILCE" _
                               & ",SIPFISVERDAIRE = @SIPFISVERDAIRE" _
                               & ",SIPFISVERHESNO = @SIPFISVERHESNO" _
                               & ",SIPFISKAPALIFLAG = " & SIPFISKAPALIFLAG _
                               & " WHERE SIPFISREFNO = " & SIPFISREFNO
                ' As with the insert, the number of updated rows is not checked, so a statement
                ' that changes zero rows still counts as success.
                .ExecuteNonQuery()
            End With
        End If


        If Not bLocal Then
            StopDBConn()
        End If

        ' Reached only after the chosen write completed. Return exits here, so the hata block
        ' below never runs on the normal path, and any transaction stays open for the caller.
        Return True


' Entered only through On Error. The Return above keeps the normal path from falling into it.
hata:
        ' Assigning the function name sets the value returned at End Function, so any error yields
        ' False. Earlier writes made under trans remain pending in that transaction for the caller
        ' to commit or roll back.
        UploadToServer = False
        ' Shows the VB error number and description joined as "Hata:" & number & "-" &
        ' description, for example Hata:5- followed by the text. The caller sees only the False
        ' result, not the error itself.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

#End Region


End Class
