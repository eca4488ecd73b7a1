' Copies one locally stored cash slip (KASAFIS) and its lines (KASAHAR) from the SQL Server CE
' database to the server database inside one server transaction, and can also build the local
' tbCariHareket table. SendKasaFisToServer gives the slip the next server reference number and a
' formatted document number, then uploads the header. It then walks the local lines, loading each
' through Load_KASAHAR and re-sending any linked local tbCARFIS slip through INSERT_CARFIS before
' uploading the line. Totals, balance and the HARREFNO record are updated in the same transaction,
' and the local slip is flagged only after the commit.
Imports PrilaLio.modUtility
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Partial Module modZendaria

    ''' <summary>
    ''' RefNo is the local KASFISREFNO. The function returns True only after the commit branch is
    ''' reached; every other exit leaves the initial False.
    ''' </summary>
    Public Function SendKasaFisToServer(ByVal RefNo As Long) As Boolean

        ' Until the server transaction starts, errors go to Eski, which only shows a message,
        ' because there is nothing yet to roll back.
        On Error GoTo Eski
        Dim cOwnConn As Boolean

        Dim kasafis1 As New clsKASAFIS(True)
        Dim kasahar1 As New clsKASAHAR(True)
        Dim ds2_cmd, cmdKasaHar As SqlCeCommand
        Dim sm_cmd As New SqlCommand
        Dim cmdCariFis As New SqlCeCommand
        cOwnConn = False


        Dim lEvrakNo, lEvrakHaneBoy, lKasaFisRefNo As Long
        Dim i As Integer
        Dim lYerelKasaFisRefNo As Long
        Dim lCarHarTopFisNo, lHarRefDeger, lCariFisMID As Long
        Dim ds_rdr As SqlCeDataReader
        Dim rdr As SqlDataReader
        Dim bIlkKayit As Boolean
        Dim lCarHarRefNo As Long

        lKasaFisRefNo = 0
        lYerelKasaFisRefNo = 0
        lHarRefDeger = 0

        SendKasaFisToServer = False

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", 64)
            Exit Function
        End If
        cOwnConn = True

        ' From here on, errors jump to Hata, which rolls back and closes the connection this call
        ' opened.
        On Error GoTo Hata
        sm_cmd.Connection = dbConn
        ' The transaction is begun as plain SQL on sm_cmd, so every later server statement must go
        ' through the same connection to share it.
        sm_cmd.CommandText = "BEGIN TRANSACTION"
        sm_cmd.ExecuteNonQuery()

        kasafis1.KASFISREFNO = RefNo
        ' If the local slip is not found, control falls through to Hata, so the open transaction
        ' is rolled back and False is returned.
        If kasafis1.Select_Local() Then
            lYerelKasaFisRefNo = kasafis1.KASFISREFNO
            lKasaFisRefNo = 0
            ' UPDLOCK with HOLDLOCK keeps the range locked until commit or rollback, so two
            ' senders cannot both read the same maximum. For example, a maximum of 41 gives 42,
            ' and an empty table gives NULL, then 0, then 1.
            sm_cmd.CommandText = "SELECT MAX(KASFISREFNO) MAX_KASFISREFNO FROM KASAFIS WITH (UPDLOCK, HOLDLOCK)"
            rdr = sm_cmd.ExecuteReader()
            If rdr.Read Then
                lKasaFisRefNo = IfDBNull(rdr.Item("MAX_KASFISREFNO"), 0)
            End If
            rdr.Close()
            lKasaFisRefNo = lKasaFisRefNo + 1
            kasafis1.KASFISREFNO = lKasaFisRefNo
            lEvrakNo = 0
            lEvrakHaneBoy = 6

            ' Reads the number counter for module 38 that matches the slip's type, locking the row
            ' in the same way as the maximum above.
            sm_cmd.CommandText = "SELECT     EVRAKNO.EVRONTAKI,EVRAKNO.EVRSIRANO, EVRAKNO.EVRNO, EVRAKNO.EVRHANEBOY, KASFISTIP.KASFTEVRAKNO, KASFISTIP.KASFTNO, EVRAKNO.EVRACIKLAMA  FROM         EVRAKNO WITH (UPDLOCK, HOLDLOCK) INNER JOIN                     KASFISTIP ON EVRAKNO.EVRSIRANO = KASFISTIP.KASFTEVRAKNO  WHERE     (EVRAKNO.EVRNOMODUL = 38) AND (KASFISTIP.KASFTNO = " & kasafis1.KASFISTIPI & ")"
            rdr = sm_cmd.ExecuteReader()


            Dim EvrakOnEki As String
            Dim lEvrahSiraNo As Long

            If rdr.Read() Then
                lEvrakNo = IfDBNull(rdr.Item("EVRNO"), 0)
                lEvrakHaneBoy = IfDBNull(rdr.Item("EVRHANEBOY"), 0)
                EvrakOnEki = IfDBNull(rdr.Item("EVRONTAKI"), "")
                lEvrahSiraNo = IfDBNull(rdr.Item("EVRSIRANO"), 0)
            End If
            rdr.Close()
            ' The number is assigned only when a counter row gave a positive value and
            ' KASFISKAYNAK is not 2. Otherwise KASFISEVRAKNO1 keeps whatever Select_Local loaded.
            If lEvrakNo > 0 And kasafis1.KASFISKAYNAK <> 2 Then
                Dim cEvrBasDegisken As String
                cEvrBasDegisken = ""
                ' Builds a format mask of lEvrakHaneBoy zeros. For example, 6 gives "000000", so
                ' counter 57 with prefix "KF" becomes "KF000057".
                For i = 1 To lEvrakHaneBoy
                    cEvrBasDegisken = cEvrBasDegisken & "0"
                Next
                kasafis1.KASFISEVRAKNO1 = Trim(EvrakOnEki) & Format(lEvrakNo, cEvrBasDegisken)
            End If

            ' This runs whether or not a number was assigned above. With no counter row,
            ' lEvrahSiraNo stays 0 and EVRNO is set to 1 for sequence 0.
            sm_cmd.CommandText = "update EVRAKNO set EVRNO=" & lEvrakNo + 1 & " where EVRNOMODUL=38 and EVRSIRANO= " & lEvrahSiraNo & ""
            sm_cmd.ExecuteNonQuery()

            If kasafis1.UploadToServer = False Then
                GoTo Hata
            End If

            KasaKartBakiyeGuncelleServer(kasafis1.KASFISKASKOD, kasafis1.KASFISBORCTOP, kasafis1.KASFISALACAKTOP, IslemTipi.Insert)


            cmdKasaHar = New SqlCeCommand
            cmdKasaHar.Connection = dbConnCE
            ' Lines are found by the local reference, which is still RefNo here, because the
            ' header now carries the server number.
            cmdKasaHar.CommandText = "SELECT MID FROM tbKASAHAR WHERE KASHARREFNO = " & RefNo
            ds_rdr = cmdKasaHar.ExecuteReader()
            bIlkKayit = True
            While ds_rdr.Read
                ' Load_KASAHAR opens a second reader on dbConnCE while ds_rdr is still open on it.
                kasahar1 = Load_KASAHAR(ds_rdr.Item("MID"))
                lCarHarRefNo = 0
                lCariFisMID = 0

                cmdCariFis = New SqlCeCommand
                cmdCariFis.Connection = dbConnCE
                ' Only a local slip with CARFISKAYNAK = 38 and the line's reference is re-sent.
                ' When none exists, no INSERT_CARFIS call is made for this line.
                cmdCariFis.CommandText = "SELECT MID FROM tbCARFIS WHERE CARFISREFNO=" & kasahar1.KASHARTOPCARREFNO & " AND CARFISKAYNAK=38"
                lCariFisMID = IfDBNull(cmdCariFis.ExecuteScalar(), 0)

                cmdCariFis.Dispose()

                If lCariFisMID > 0 Then
                    lCarHarRefNo = INSERT_CARFIS(lCariFisMID, bIlkKayit, lCarHarTopFisNo, kasafis1.KASFISEVRAKNO1)
                    If lCarHarRefNo <= 0 Then GoTo Hata
                    ' The first server reference returned becomes the group number passed to later
                    ' INSERT_CARFIS calls and stored on every later line.
                    If bIlkKayit = True Then
                        lCarHarTopFisNo = lCarHarRefNo
                        bIlkKayit = False
                    End If
                End If

                ' Lines read before the first linked slip is found get 0 here, because
                ' lCarHarTopFisNo starts at 0.
                kasahar1.KASHARTOPCARREFNO = lCarHarTopFisNo
                ' Points the line at the header's new server reference.
                kasahar1.KASHARREFNO = lKasaFisRefNo

                If kasahar1.UploadToServer = False Then
                    GoTo Hata
                End If
            End While
            ds_rdr.Close()
            ds_rdr.Dispose()

            cmdKasaHar.Dispose()

            ' Runs after the loop because the group reference is only known once all lines have
            ' been processed.
            sm_cmd.CommandText = "UPDATE KASAFIS SET KASFISTOPCARREFNO= " & lCarHarTopFisNo & " WHERE KASFISREFNO = " & kasafis1.KASFISREFNO & ""
            sm_cmd.ExecuteNonQuery()

            ' The amounts are inlined through CommaToPoint, so a comma decimal separator becomes
            ' the point SQL expects. The same @KASKOD parameter then serves the next statement and
            ' is cleared afterwards, so later commands on sm_cmd carry no parameter.
            sm_cmd.CommandText = "UPDATE KASAKART SET KASBORCTOP = KASBORCTOP + " & CommaToPoint(kasafis1.KASFISBORCTOP) & " ,KASALACAKTOP = KASALACAKTOP + " & CommaToPoint(kasafis1.KASFISALACAKTOP) & " WHERE KASKOD = @KASKOD"
            sm_cmd.Parameters.AddWithValue("@KASKOD", If(kasafis1.KASFISKASKOD, ""))
            sm_cmd.ExecuteNonQuery()
            ' Recomputes the balance from the updated totals. For example, 500 debit and 200
            ' credit give 300.
            sm_cmd.CommandText = "UPDATE KASAKART SET KASBAKIYE = KASBORCTOP - KASALACAKTOP WHERE KASKOD = @KASKOD"
            sm_cmd.ExecuteNonQuery()
            sm_cmd.Parameters.Clear()


            lHarRefDeger = lKasaFisRefNo

            ' Delete then insert keeps exactly one HARREFNO row for module 38, subject 1, holding
            ' the latest header reference.
            sm_cmd.CommandText = "DELETE FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=38 "
            sm_cmd.ExecuteNonQuery()

            sm_cmd.CommandText = "INSERT INTO HARREFNO (HARREFMODUL,HARREFKONU,HARREFDEGER) VALUES(38,1," & lHarRefDeger & ")"
            sm_cmd.ExecuteNonQuery()


            ' If the connection has closed, nothing is committed and the local flag stays unset,
            ' yet the function still returns True below.
            If (sm_cmd.Connection.State = ConnectionState.Open) Then
                sm_cmd.CommandText = "COMMIT TRANSACTION"
                sm_cmd.ExecuteNonQuery()

                ' The local slip is addressed by its original reference and is marked only after
                ' the server commit has run.
                ds2_cmd = New SqlCeCommand
                ds2_cmd.Connection = dbConnCE
                ds2_cmd.CommandText = "UPDATE tbKASAFIS SET bTransfer= 1 WHERE KASFISREFNO = " & lYerelKasaFisRefNo
                ds2_cmd.ExecuteNonQuery()

                ds2_cmd.Dispose()
            End If
            If cOwnConn = True Then
                StopDBConn()
            End If
            Return True
        End If

Hata:

        ' ds_rdr is Nothing when the failure came before the line loop.
        If ds_rdr IsNot Nothing Then ds_rdr.Close()
        If cmdKasaHar IsNot Nothing Then cmdKasaHar.Dispose()
        ' A rollback is sent only while the connection is still open and a transaction is pending.
        If dbConn.State = ConnectionState.Open Then
            sm_cmd.CommandText = "IF @@TRANCOUNT > 0 ROLLBACK TRANSACTION"
            sm_cmd.ExecuteNonQuery()
        End If
        If cOwnConn Then
            StopDBConn()
        End If

        Exit Function
' Reached only through the first error handler; the function returns False.
Eski:
        MsgBox("(SendKafaFis) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Returns a new clsKASAHAR filled from the local tbKASAHAR row with the given MID. If no row
    ''' matches, the object keeps the values from its constructor.
    ''' </summary>
    Public Function Load_KASAHAR(ByVal MID As Long) As clsKASAHAR
        On Error GoTo Hata

        Dim ds_cmd As SqlCeCommand
        Dim ds_rdr2 As SqlCeDataReader

        ' The result is assigned before the query, so callers get an object back even when the
        ' read fails after this point.
        Load_KASAHAR = New clsKASAHAR(True)

        ds_cmd = New SqlCeCommand
        ds_cmd.Connection = dbConnCE
        ds_cmd.CommandText = "SELECT * FROM tbKASAHAR WHERE MID=" & MID
        ds_rdr2 = ds_cmd.ExecuteReader()
        ' Each column is copied as read, with no DBNull handling.
        If ds_rdr2.Read Then
            With Load_KASAHAR
                .KASHARTAR = ds_rdr2.Item("KASHARTAR")
                .KASHARREFNO = ds_rdr2.Item("KASHARREFNO")
                .KASHARTIPI = ds_rdr2.Item("KASHARTIPI")
                .KASHARKAYONC = ds_rdr2.Item("KASHARKAYONC")
                .KASHAROZELFIS = ds_rdr2.Item("KASHAROZELFIS")
                .KASHARKAYNAK = ds_rdr2.Item("KASHARKAYNAK")
                .KASHARGCFLAG = ds_rdr2.Item("KASHARGCFLAG")
                .KASHARKARREFNO = ds_rdr2.Item("KASHARKARREFNO")
                .KASHARMUHREFNO = ds_rdr2.Item("KASHARMUHREFNO")
                .KASHARKASKOD = ds_rdr2.Item("KASHARKASKOD")
                .KASHARKASADI = ds_rdr2.Item("KASHARKASADI")
                .KASHARKASKARSIKOD = ds_rdr2.Item("KASHARKASKARSIKOD")
                .KASHARKASKARSIADI = ds_rdr2.Item("KASHARKASKARSIADI")
                .KASHARSIRANO = ds_rdr2.Item("KASHARSIRANO")
                .KASHARISTIPNO = ds_rdr2.Item("KASHARISTIPNO")
                .KASHARISTIPKOD = ds_rdr2.Item("KASHARISTIPKOD")
                .KASHARCARKOD = ds_rdr2.Item("KASHARCARKOD")
                .KASHARCARUNVAN = ds_rdr2.Item("KASHARCARUNVAN")
                .KASHARMUHKOD = ds_rdr2.Item("KASHARMUHKOD")
                .KASHARMUHADI = ds_rdr2.Item("KASHARMUHADI")
                .KASHAREVRAKNO = ds_rdr2.Item("KASHAREVRAKNO")
                .KASHARACIKLAMA = ds_rdr2.Item("KASHARACIKLAMA")
                .KASHARTUTAR = ds_rdr2.Item("KASHARTUTAR")
                .KASHARDOVKOD = ds_rdr2.Item("KASHARDOVKOD")
                .KASHARDOVTUR = ds_rdr2.Item("KASHARDOVTUR")
                .KASHARDOVTUTAR = ds_rdr2.Item("KASHARDOVTUTAR")
                .KASHARDOVKOD2 = ds_rdr2.Item("KASHARDOVKOD2")
                .KASHARDOVTUR2 = ds_rdr2.Item("KASHARDOVTUR2")
                .KASHARDOVTUTAR2 = ds_rdr2.Item("KASHARDOVTUTAR2")
                .KASHAROZKOD = ds_rdr2.Item("KASHAROZKOD")
                .KASHARACIKLAMA1 = ds_rdr2.Item("KASHARACIKLAMA1")
                .KASHARACIKLAMA2 = ds_rdr2.Item("KASHARACIKLAMA2")
                .KASHARACIKLAMA3 = ds_rdr2.Item("KASHARACIKLAMA3")
                .KASHARMASMER = ds_rdr2.Item("KASHARMASMER")
                .KASHARMAKKDVYUZ = ds_rdr2.Item("KASHARMAKKDVYUZ")
                .KASHARMAKKDVTUTAR = ds_rdr2.Item("KASHARMAKKDVTUTAR")
                .KASHARMAKKDVMUHKOD = ds_rdr2.Item("KASHARMAKKDVMUHKOD")
                .KASHARMAKSTPYUZ = ds_rdr2.Item("KASHARMAKSTPYUZ")
                .KASHARMAKSTPTUTAR = ds_rdr2.Item("KASHARMAKSTPTUTAR")
                .KASHARMAKSTPMUHKOD = ds_rdr2.Item("KASHARMAKSTPMUHKOD")
                .KASHARMAKFONYUZ = ds_rdr2.Item("KASHARMAKFONYUZ")
                .KASHARMAKFONTUTAR = ds_rdr2.Item("KASHARMAKFONTUTAR")
                .KASHARMAKFONMUHKOD = ds_rdr2.Item("KASHARMAKFONMUHKOD")
                .KASHARTOPCARREFNO = ds_rdr2.Item("KASHARTOPCARREFNO")
                .KASHARTOPREFNO = ds_rdr2.Item("KASHARTOPREFNO")
                .KASHARNETTUTAR = ds_rdr2.Item("KASHARNETTUTAR")
                .KASHAREKCHAR1 = ds_rdr2.Item("KASHAREKCHAR1")
                .KASHAREKCHAR2 = ds_rdr2.Item("KASHAREKCHAR2")
                .KASHAREKINT1 = ds_rdr2.Item("KASHAREKINT1")
                .KASHAREKINT2 = ds_rdr2.Item("KASHAREKINT2")
                .KASHAREKDATE1 = ds_rdr2.Item("KASHAREKDATE1")
                .KASHAREKDATE2 = ds_rdr2.Item("KASHAREKDATE2")
                .KASHAREKTUT1 = ds_rdr2.Item("KASHAREKTUT1")
                .KASHAREKTUT2 = ds_rdr2.Item("KASHAREKTUT2")
                .KASHAREKMIK1 = ds_rdr2.Item("KASHAREKMIK1")
                .KASHAREKMIK2 = ds_rdr2.Item("KASHAREKMIK2")
                .KASHAREKDOVTUT1 = ds_rdr2.Item("KASHAREKDOVTUT1")
                .KASHAREKDOVTUT2 = ds_rdr2.Item("KASHAREKDOVTUT2")
                .KASHAREKORAN1 = ds_rdr2.Item("KASHAREKORAN1")
                .KASHAREKORAN2 = ds_rdr2.Item("KASHAREKORAN2")
                .bTransfer = ds_rdr2.Item("bTransfer")
            End With
        End If
        ds_rdr2.Close()
        ds_rdr2.Dispose()

        ds_cmd.Dispose()

        Exit Function
' After an error the message is shown and the function returns the object as far as it was filled,
' with no signal to the caller.
Hata:
        If ds_rdr2 IsNot Nothing Then ds_rdr2.Close()
        If ds_cmd IsNot Nothing Then ds_cmd.Dispose()
        MsgBox("(Load_KASAHAR) Hata: " & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Ensures the local tbCariHareket table exists. With bRecreate set, it drops and rebuilds the
    ''' table, discarding its rows. Returns True on success and False after any error.
    ''' </summary>
    Public Function CreateCariHareket(Optional ByVal bRecreate As Boolean = False) As Boolean
        On Error GoTo Hata
        CreateCariHareket = False

        Dim xsqlcmd As SqlCeCommand
        Dim bTabloVar As Boolean


        xsqlcmd = New SqlCeCommand
        bTabloVar = False

        xsqlcmd.Connection = dbConnCE
        ' INFORMATION_SCHEMA.TABLES is queried because SQL Server CE has no IF EXISTS form for
        ' this check.
        xsqlcmd.CommandText = "SELECT COUNT(*) as X FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbCariHareket'"
        If IfDBNull(xsqlcmd.ExecuteScalar(), 0) > 0 Then bTabloVar = True

        ' Dropping is skipped when the table is absent, so a recreate on a fresh database simply
        ' creates it.
        If bRecreate = True And bTabloVar = True Then
            xsqlcmd.CommandText = "DROP TABLE tbCariHareket"
            xsqlcmd.ExecuteNonQuery()
            bTabloVar = False
        End If

        If bTabloVar = False Then
            ' MID is an identity key starting at 1 and increasing by 1. Text and amount columns
            ' default to empty or 0, while Tarih and dtVade have no default.
            xsqlcmd.CommandText = "CREATE TABLE tbCariHareket (MID INT IDENTITY(1,1) PRIMARY KEY,CariKod nVARCHAR(40) DEFAULT '',Tarih DATETIME,FisTipKod nVARCHAR(10) DEFAULT '',EvrakNo nVARCHAR(15) DEFAULT '',Borc FLOAT DEFAULT 0,Alacak FLOAT DEFAULT 0,Bakiye FLOAT DEFAULT 0 ,Reserved FLOAT DEFAULT 0,CarHarMID INT DEFAULT 0,dtVade DATETIME,Aciklama nVARCHAR(80) DEFAULT '')"
            xsqlcmd.ExecuteNonQuery()
        End If

        xsqlcmd.Dispose()

        ' Reached only when every command above succeeded.
        CreateCariHareket = True

        Exit Function
' The message is shown and the function returns the False set at the start.
Hata:
        MsgBox("(CreateCariHareket) Hata:" & Err.Number & "-" & Err.Description)
    End Function

End Module
