' Copies records from the local SQL CE database (dbConnCE) to the remote SQL Server database
' (dbConn). INSERT_CARFIS reads one local tbCARFIS header by MID and reserves a document counter
' and a new CARFISREFNO on the server under UPDLOCK/HOLDLOCK. It then uploads the header, passes
' its totals to CariBakiyeGuncelle, advances HARREFNO, and uploads each untransferred local
' tbCARHAR line under the new reference. Send_tbSTKFIS checks the local connection, opens the
' remote one with StartDBConn, hands each pending tbSTKFIS row to INSERT_STKFIS_SQL and closes the
' remote connection with StopDBConn. Both functions trap errors with On Error handlers that close
' open readers and show a MsgBox instead of raising the error.
Option Strict Off
Option Explicit On
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Math
Partial Module modZendaria
    ''' <summary>
    ''' Returns the new server CARFISREFNO, or 0 when no local row matches MID or any step fails.
    ''' With bIlkKayit True the new header is its own CARFISTOPREFNO; otherwise the passed
    ''' CARFISREFNO becomes the top reference. KASAFISEVRAKNO is written to the header's
    ''' CARFISEVRAKNO2 and to every uploaded line's CARHAREVRAKNO.
    ''' </summary>
    Private Function INSERT_CARFIS(ByVal MID As Int64, _
                                    ByVal bIlkKayit As Boolean, _
                                    ByVal CARFISREFNO As Int64, _
                                    Optional ByVal KASAFISEVRAKNO As String = "") As Int64

        ' Exceptions thrown below when Select_Local or UploadToServer return False also land in
        ' HATA, so the function then returns the 0 assigned before any work.
        On Error GoTo HATA
        Dim CARREFNO As Int64

        Dim cmdCE_CARFIS As New SqlCeCommand
        Dim cmdCE_CARHAR As New SqlCeCommand
        Dim cmdCE_EVRAKNO As New SqlCeCommand
        Dim cmdSQL_EVRAKNO As New SqlClient.SqlCommand
        Dim iCARFIS As New clsCARFIS(True)
        Dim iCARHAR As New clsCARHAR(True)

        Dim drCE_CARFIS As SqlCeDataReader
        Dim drCE_CARHAR As SqlCeDataReader
        Dim drSQL_EVRAKNO As SqlClient.SqlDataReader

        Dim sEvrakFormat, EVRONTAKI As String
        Dim EVRAKNOSIRANO, EVRANOHANEBOY As Int64
        Dim MAX_CARFISREFNO As Int64
        Dim HARREFDEGER As Int64
        Dim EVRAKSAYAC As Int64
        Dim DUZ As Int64

        MAX_CARFISREFNO = 0
        INSERT_CARFIS = 0

        cmdCE_EVRAKNO.Connection = dbConnCE
        cmdSQL_EVRAKNO.Connection = dbConn
        cmdCE_CARFIS.Connection = dbConnCE

        cmdCE_CARFIS.CommandText = "SELECT * FROM tbCARFIS  WHERE  MID=" & MID

        drCE_CARFIS = cmdCE_CARFIS.ExecuteReader

        ' Only the first matching row is used; if none matches, all server work is skipped and the
        ' function returns 0.
        If drCE_CARFIS.Read = True Then
            iCARFIS = New clsCARFIS(True)
            With iCARFIS
                ' Only CARFISREFNO is taken from the reader; Select_Local loads the rest of the
                ' header, and a False result aborts through the error handler.
                .CARFISREFNO = drCE_CARFIS("CARFISREFNO")
                If .Select_Local = False Then Throw New Exception
            End With
            ' CARREFNO keeps the local reference so the matching tbCARHAR lines can still be found
            ' after CARFISREFNO is overwritten with the server value.
            CARREFNO = iCARFIS.CARFISREFNO

            ' These defaults apply when no EVRAKNO row matches the header's CARFISTIPI: counter 0,
            ' so no document number is built, and six digits.
            EVRAKSAYAC = 0
            EVRANOHANEBOY = 6

            ' The lock hints hold the EVRAKNO row read here until the end of the enclosing
            ' transaction, so the value read and the later increment refer to the same counter.
            cmdSQL_EVRAKNO.CommandText = "SELECT     CARFISTIP.CARFTNO, CARFISTIP.CARFTEVRAKNO, EVRAKNO.EVRONTAKI,EVRAKNO.EVRSIRANO, EVRAKNO.EVRNO, EVRAKNO.EVRHANEBOY " & _
                                     "FROM         CARFISTIP INNER JOIN  EVRAKNO WITH (UPDLOCK, HOLDLOCK) ON CARFISTIP.CARFTEVRAKNO = EVRAKNO.EVRSIRANO " & _
                                     "WHERE     (EVRAKNO.EVRNOMODUL = 2) AND CARFISTIP.CARFTNO=" & iCARFIS.CARFISTIPI & " " & _
                                     "ORDER BY CARFISTIP.CARFTNO"

            drSQL_EVRAKNO = cmdSQL_EVRAKNO.ExecuteReader
            If drSQL_EVRAKNO.Read = True Then
                EVRAKSAYAC = drSQL_EVRAKNO("EVRNO")
                EVRANOHANEBOY = drSQL_EVRAKNO("EVRHANEBOY")
                EVRONTAKI = drSQL_EVRAKNO("EVRONTAKI")
                EVRAKNOSIRANO = drSQL_EVRAKNO("EVRSIRANO")
            End If
            drSQL_EVRAKNO.Close()
            ' A number is built only when a counter was found and CARFISKAYNAK is not 2; otherwise
            ' CARFISEVRAKNO1 keeps its locally loaded value. Example: EVRONTAKI "A" with
            ' EVRHANEBOY 6 and EVRNO 42 gives the format "000000" and the number "A000042".
            If EVRAKSAYAC > 0 And iCARFIS.CARFISKAYNAK <> 2 Then
                sEvrakFormat = ""
                For DUZ = 1 To EVRANOHANEBOY
                    sEvrakFormat = sEvrakFormat & "0"
                Next DUZ
                iCARFIS.CARFISEVRAKNO1 = Trim(EVRONTAKI) & Format(EVRAKSAYAC, sEvrakFormat)
            End If
            ' The counter is advanced whether or not a number was assigned, so the stored EVRNO is
            ' the next one to hand out.
            EVRAKSAYAC = EVRAKSAYAC + 1
            cmdSQL_EVRAKNO.CommandText = "update EVRAKNO set EVRNO=" & EVRAKSAYAC & " where EVRNOMODUL=2 and EVRSIRANO= " & EVRAKNOSIRANO & ""
            cmdSQL_EVRAKNO.ExecuteNonQuery()

            ' MAX over an empty table returns one row holding NULL, so the 1 set here stays and
            ' the new reference becomes 2; with a maximum of 500 it becomes 501.
            MAX_CARFISREFNO = 1
            cmdSQL_EVRAKNO.CommandText = "SELECT MAX(CARFISREFNO) AS MAX_CARFISREFNO FROM CARFIS WITH (UPDLOCK, HOLDLOCK)"

            drSQL_EVRAKNO = cmdSQL_EVRAKNO.ExecuteReader

            If drSQL_EVRAKNO.Read = True Then
                If IsDBNull(drSQL_EVRAKNO("MAX_CARFISREFNO")) = False Then
                    MAX_CARFISREFNO = drSQL_EVRAKNO("MAX_CARFISREFNO")
                End If
            End If
            drSQL_EVRAKNO.Close()
            MAX_CARFISREFNO = MAX_CARFISREFNO + 1
            iCARFIS.CARFISREFNO = MAX_CARFISREFNO
            ' The first header of a group points at itself; later ones point at the reference the
            ' caller supplies.
            If bIlkKayit Then
                iCARFIS.CARFISTOPREFNO = iCARFIS.CARFISREFNO
            Else
                iCARFIS.CARFISTOPREFNO = CARFISREFNO
            End If
            iCARFIS.CARFISEVRAKNO2 = KASAFISEVRAKNO
            ' The header is uploaded with the new server reference; a False result aborts through
            ' the error handler.
            If iCARFIS.UploadToServer() = False Then Throw New Exception

            ' The header's CARFISCARKOD, CARFISBORCTOP and CARFISALACAKTOP are passed on only
            ' after the header upload has succeeded.
            CariBakiyeGuncelle(iCARFIS.CARFISCARKOD, iCARFIS.CARFISBORCTOP, iCARFIS.CARFISALACAKTOP)

            'REFERANS NOLARI AL
            HARREFDEGER = 0

            ' If no HARREFKONU=1, HARREFMODUL=2 row exists, the value starts at 0 and the row
            ' written below holds 1.
            cmdSQL_EVRAKNO.CommandText = "SELECT HARREFDEGER FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=2 "
            drSQL_EVRAKNO = cmdSQL_EVRAKNO.ExecuteReader
            If drSQL_EVRAKNO.Read = True Then HARREFDEGER = drSQL_EVRAKNO("HARREFDEGER")
            drSQL_EVRAKNO.Close()
            HARREFDEGER = HARREFDEGER + 1

            ' Delete followed by insert keeps a single module-2 row, set to its value plus one.
            cmdSQL_EVRAKNO.CommandText = "DELETE FROM HARREFNO WHERE HARREFKONU=1 AND HARREFMODUL=2 "
            cmdSQL_EVRAKNO.ExecuteNonQuery()
            cmdSQL_EVRAKNO.CommandText = "INSERT INTO HARREFNO (HARREFMODUL,HARREFKONU,HARREFDEGER) VALUES(2,1," & HARREFDEGER & ")"
            cmdSQL_EVRAKNO.ExecuteNonQuery()
            'REFERANS NOLARI AL


            '========================  TBCARHAR INSERT
            cmdCE_CARHAR = New SqlCeCommand
            cmdCE_CARHAR.Connection = dbConnCE
            ' Selects local lines that are still flagged bTransfer=0 and carry the local header
            ' reference CARREFNO.
            cmdCE_CARHAR.CommandText = "SELECT * FROM tbCARHAR  WHERE bTransfer=0 AND CARHARREFNO=" & CARREFNO
            drCE_CARHAR = cmdCE_CARHAR.ExecuteReader
            Do While drCE_CARHAR.Read = True
                ' Each line gets a fresh object. Its reference fields (TOPREFNO, REFNO, EVRAKNO,
                ' KARREFNO, MUHREFNO) come from the uploaded header, and the rest are copied
                ' column by column from the local row.
                iCARHAR = New clsCARHAR(True)
                With iCARHAR
                    .CARHARTOPREFNO = iCARFIS.CARFISTOPREFNO
                    .CARHARTAR = drCE_CARHAR("CARHARTAR")
                    .CARHARREFNO = iCARFIS.CARFISREFNO
                    .CARHAREVRAKNO = iCARFIS.CARFISEVRAKNO2
                    .CARHARACIKLAMA = drCE_CARHAR("CARHARACIKLAMA")
                    .CARHARTIPI = drCE_CARHAR("CARHARTIPI")
                    .CARHARKAYONC = drCE_CARHAR("CARHARKAYONC")
                    .CARHAROZELFIS = drCE_CARHAR("CARHAROZELFIS")
                    .CARHARKAYNAK = drCE_CARHAR("CARHARKAYNAK")
                    .CARHARKARREFNO = iCARFIS.CARFISKARREFNO
                    .CARHARMUHREFNO = iCARFIS.CARFISMUHREFNO
                    .CARHARCARKOD = drCE_CARHAR("CARHARCARKOD")
                    .CARHARCARUNVAN = drCE_CARHAR("CARHARCARUNVAN")
                    .CARHARCARKARSIKOD = drCE_CARHAR("CARHARCARKARSIKOD")
                    .CARHARCARKARSIUNVAN = drCE_CARHAR("CARHARCARKARSIUNVAN")

                    .CARHARSIRANO = drCE_CARHAR("CARHARSIRANO")


                    .CARHARISTIPNO = drCE_CARHAR("CARHARISTIPNO")
                    .CARHARISTIPKOD = drCE_CARHAR("CARHARISTIPKOD")
                    .CARHARGCFLAG = drCE_CARHAR("CARHARGCFLAG")
                    .CARHARTUTAR = drCE_CARHAR("CARHARTUTAR")
                    .CARHARDOVKOD = drCE_CARHAR("CARHARDOVKOD")
                    .CARHARDOVTUR = drCE_CARHAR("CARHARDOVTUR")
                    .CARHARDOVTUTAR = drCE_CARHAR("CARHARDOVTUTAR")

                    .CARHARVADETAR = drCE_CARHAR("CARHARVADETAR")
                    .CARHARVALORTAR = drCE_CARHAR("CARHARVALORTAR")
                    .CARHAROZKOD = drCE_CARHAR("CARHAROZKOD")
                    .CARHARCSKENDI = drCE_CARHAR("CARHARCSKENDI")
                    .CARHARODENDI = drCE_CARHAR("CARHARODENDI")

                    .CARHARACIKLAMA1 = drCE_CARHAR("CARHARACIKLAMA1")
                    .CARHARACIKLAMA2 = drCE_CARHAR("CARHARACIKLAMA2")
                    .CARHARACIKLAMA3 = drCE_CARHAR("CARHARACIKLAMA3")
                    .CARHARMUHKOD = drCE_CARHAR("CARHARMUHKOD")
                    .CARHARMASMER = drCE_CARHAR("CARHARMASMER")


                    .CARHARIADEFLAG = drCE_CARHAR("CARHARIADEFLAG")
                    .CARHARKDVVADESI = drCE_CARHAR("CARHARKDVVADESI")
                    .CARHARKDVTUTAR = drCE_CARHAR("CARHARKDVTUTAR")

                    .CARHAREKCHAR1 = drCE_CARHAR("CARHAREKCHAR1")
                    .CARHAREKCHAR2 = drCE_CARHAR("CARHAREKCHAR2")
                    .CARHAREKINT1 = drCE_CARHAR("CARHAREKINT1")
                    .CARHAREKINT2 = drCE_CARHAR("CARHAREKINT2")
                    .CARHAREKCHAR1 = drCE_CARHAR("CARHAREKCHAR1")
                    .CARHAREKCHAR1 = drCE_CARHAR("CARHAREKCHAR1")
                    .CARHAREKTUT1 = drCE_CARHAR("CARHAREKTUT1")
                    .CARHAREKTUT2 = drCE_CARHAR("CARHAREKTUT2")
                    .CARHAREKMIK1 = drCE_CARHAR("CARHAREKMIK1")
                    .CARHAREKMIK2 = drCE_CARHAR("CARHAREKMIK2")
                    .CARHAREKDOVTUT1 = drCE_CARHAR("CARHAREKDOVTUT1")
                    .CARHAREKDOVTUT2 = drCE_CARHAR("CARHAREKDOVTUT2")
                    .CARHAREKORAN1 = drCE_CARHAR("CARHAREKORAN1")
                    .CARHAREKORAN2 = drCE_CARHAR("CARHAREKORAN2")


                    ' The value is copied as read, which is 0 for every row this query selects.
                    .bTransfer = drCE_CARHAR("bTransfer")
                End With
                iCARHAR.CARHARREFNO = iCARFIS.CARFISREFNO
                ' A failed upload stops the loop through the error handler; lines already uploaded
                ' earlier in this loop are not removed here.
                If iCARHAR.UploadToServer() = False Then Throw New Exception
            Loop
            drCE_CARHAR.Close()
            drCE_CARHAR.Dispose()
            cmdCE_CARHAR.Dispose()
        End If


        ' Reached whether or not MID matched a local header.
        drCE_CARFIS.Close()
        drCE_CARFIS.Dispose()
        cmdCE_CARFIS.Dispose()

        Return MAX_CARFISREFNO
HATA:
        ' Each reader is closed only if it was assigned before the error occurred.
        If drSQL_EVRAKNO Is Nothing = False Then drSQL_EVRAKNO.Close()
        If drCE_CARFIS Is Nothing = False Then drCE_CARFIS.Close()
        If drCE_CARHAR Is Nothing = False Then drCE_CARHAR.Close()
        MsgBox("HATA(INSERT_CARFIS): " & Err.Number & " " & Err.Description, MsgBoxStyle.Information)
    End Function
    ''' <summary>
    ''' Returns True only when every selected tbSTKFIS row was passed to INSERT_STKFIS_SQL without
    ''' error. It returns False when the local connection is not open, when StartDBConn fails, or
    ''' when any error occurs.
    ''' </summary>
    Public Function Send_tbSTKFIS() As Boolean
        On Error GoTo HATA
        Send_tbSTKFIS = False

        Dim cmdCE_STKFIS As SqlCeCommand
        Dim cmdCE_EVRAKNO As SqlCeCommand
        Dim drCE_STKFIS As SqlCeDataReader

        Dim StartConnStatus As Boolean

        cmdCE_STKFIS = New SqlCeCommand
        cmdCE_EVRAKNO = New SqlCeCommand

        ' This check runs before StartDBConn, so a missing local connection stops the function
        ' without opening the remote one.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' StartConnStatus records whether StartDBConn succeeded, so HATA calls StopDBConn only for
        ' a connection this function opened.
        StartConnStatus = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
            Exit Function
        End If
        StartConnStatus = True

        cmdCE_EVRAKNO.Connection = dbConnCE

        cmdCE_STKFIS.Connection = dbConnCE
        ' Only the MID of each pending row with STKFISKAYNAK=1 is read here; INSERT_STKFIS_SQL
        ' receives it with False and an empty string.
        cmdCE_STKFIS.CommandText = "SELECT MID FROM tbSTKFIS  WHERE bTransfer=0 AND STKFISKAYNAK=1"
        drCE_STKFIS = cmdCE_STKFIS.ExecuteReader
        Do While drCE_STKFIS.Read
            ' From the first row onward, errors go to SUB_HATA, which always calls StopDBConn and
            ' shows a message prefixed "RollBack".
            On Error GoTo SUB_HATA
            INSERT_STKFIS_SQL(drCE_STKFIS("MID"), False, "")
        Loop
        drCE_STKFIS.Close()
        drCE_STKFIS.Dispose()
        cmdCE_STKFIS.Dispose()

        ' StartConnStatus is always True at this point, so the remote connection is stopped after
        ' success.
        If StartConnStatus = True Then StopDBConn()

        Return True
SUB_HATA:
        ' The return value set here is False, and the reader is closed if it was opened.
        Send_tbSTKFIS = False
        StopDBConn()
        If drCE_STKFIS Is Nothing = False Then
            drCE_STKFIS.Close()
        End If
        MsgBox("RollBack:Send_tbSTKFIS: Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
' Errors raised before the loop stop the remote connection only if it was started.
HATA:
        If StartConnStatus = True Then StopDBConn()
        If drCE_STKFIS Is Nothing = False Then
            drCE_STKFIS.Close()
        End If
        MsgBox("Send_tbSTKFIS: Hata:" & Err.Number & "-" & Err.Description)
    End Function
End Module
