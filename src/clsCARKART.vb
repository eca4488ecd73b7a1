Public Class clsCARKART

    Public CARKOD As String
    Public CARUNVAN As String
    Public CARUNVAN2 As String
    Public CARYETKILI As String
    Public CARVERDAIRE As String
    Public CARVERHESNO As String
    Public CARACIK1 As String
    ''' <summary>
    ''' Like the other Long fields, this is concatenated into the SQL text as a plain integer
    ''' literal and defaults to 0. Locally it lands in an INT column.
    ''' </summary>
    Public CARCALFLAG As Long
    Public CARDERECE As String
    Public CARUYARI As String
    ''' <summary>
    ''' Defaults to DateSerial(1900, 1, 1) in the constructor and on server reads of a NULL. It is
    ''' always written through SQLDateTime rather than as a parameter.
    ''' </summary>
    Public CARMUTABAKATTAR As Date
    ''' <summary>
    ''' Double fields are passed through CommaToPoint before being spliced into SQL text. Each
    ''' defaults to 0 and falls back to 0 when the server column is NULL.
    ''' </summary>
    Public CARMUTABAKATTUT As Double
    ''' <summary>
    ''' A separate column from CARGRUPKOD further down: the local width here is 10 characters,
    ''' against 40 for CARGRUPKOD.
    ''' </summary>
    Public CARGRUPKODU As String
    Public CARSEKTORKODU As String
    Public CARBOLGEKODU As String
    ''' <summary>
    ''' These three Long values default to 0 and are written as integer literals into INT columns,
    ''' never as parameters.
    ''' </summary>
    Public CARYAZADRNO As Long
    Public CARFATADRNO As Long
    Public CARIRSADRNO As Long
    Public CARBORCTOP As Double
    Public CARALACAKTOP As Double
    Public CARBAKIYE As Double
    Public CARSEVNO As Long
    ''' <summary>
    ''' Locally this column and CARSTKSATISFIYNO are nVARCHAR(7), the narrowest text columns in the
    ''' table, so values here have to fit seven characters.
    ''' </summary>
    Public CARSTKALISFIYNO As String
    Public CARSTKSATISFIYNO As String
    Public CARLISFIYNO As String
    Public CARISKYUZ As Double
    Public CARKREDILIMIT As Double
    Public CARRISKLIMIT As Double
    Public CARSIPALIMLIMIT As Double
    Public CARSIPSATIMLIMIT As Double
    Public CARHESAPGUN As Long
    Public CARVADENO As String
    Public CARTEMINATTUT As Double
    Public CARTEMDOVKOD As String
    Public CARTEMDOVTUR As String
    Public CARMUAFGUN As Long
    Public CARUNVAN3 As String
    Public CARYETKILI2 As String
    Public CARYETKILI3 As String
    Public CAROZKOD1 As String
    Public CAROZKOD2 As String
    Public CAROZKOD3 As String
    Public CAROZKOD4 As String
    Public CAROZKOD5 As String
    Public CARDOVKOD1 As String
    Public CARDOVTUR1 As String
    Public CARACIK2 As String
    Public CARACIK3 As String
    Public CARACIK4 As String
    Public CARACIK5 As String
    ''' <summary>
    ''' Distinct from CARGRUPKODU; both are carried through every statement and listed separately in
    ''' TextFieldNames.
    ''' </summary>
    Public CARGRUPKOD As String
    Public CARKARALISTEFLAG As Long
    Public CARKARALISTEACK As String
    Public CARGIRIRSTOP As Double
    Public CARCIKIRSTOP As Double
    Public CARGIRSIPTOPTUT As Double
    Public CARCIKSIPTOPTUT As Double


    ''' <summary>
    ''' Local-only column, written by Insert_Local and Update_Local and never sent by
    ''' UploadToServer. Downloads do not assign it, so every downloaded row is inserted with
    ''' whatever value the object already held (0 after the constructor).
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Local-only change stamp. Downloads copy it from tbCHANGE_CARKART on the server, and the
    ''' incremental download uses the local MAX of this column as its lower bound. Update_Local
    ''' leaves the stored value untouched.
    ''' </summary>
    Public dteEditDate As Date
    ''' <summary>
    ''' Text appended verbatim after WHERE 1=1 in both server queries of Download_All_FromServer, so
    ''' it has to start with a connector such as AND, or be empty. A Nothing value concatenates as
    ''' an empty string and adds no condition.
    ''' </summary>
    Public sFilterX As String


    ''' <summary>
    ''' Creates tbCARKART with an identity MID key. No open-connection check is made here. Running
    ''' it while the table exists makes ExecuteNonQuery throw, which is why the constructor checks
    ''' INFORMATION_SCHEMA first and the full download calls DropTable first.
    ''' </summary>
    Public Function CreateTable_Local()

        Dim dbCommand As New SqlServerCe.SqlCeCommand
        'CARTIP VE CARTIPACIKLAMA ALANLARI CIKARTILDI
        With dbCommand
            .Connection = dbConnCE
            ' MID is the only key. CARKOD has no unique constraint, so one key can appear in
            ' several rows unless callers delete before inserting, as the incremental download
            ' does. The column names must stay in step with the fields, Insert_Local, Update_Local
            ' and Select_Local.
            .CommandText = "CREATE TABLE tbCARKART(" & _
                           "MID INT IDENTITY(1,1) PRIMARY KEY ," & _
                           "CARKOD nVARCHAR(40)  DEFAULT '' ," & _
                           "CARUNVAN nVARCHAR(80)  DEFAULT ''," & _
                           "CARUNVAN2 nVARCHAR(80)  DEFAULT ''," & _
                           "CARYETKILI nVARCHAR(80)  DEFAULT ''," & _
                           "CARVERDAIRE nVARCHAR(40)  DEFAULT ''," & _
                           "CARVERHESNO nVARCHAR(40)  DEFAULT ''," & _
                           "CARACIK1 nVARCHAR(80)  DEFAULT ''," & _
                           "CARCALFLAG INT DEFAULT 0  ," & _
                           "CARDERECE nVARCHAR(10)  DEFAULT ''," & _
                           "CARUYARI nVARCHAR(80)  DEFAULT ''," & _
                           "CARMUTABAKATTAR DATETIME DEFAULT 0 ," & _
                           "CARMUTABAKATTUT FLOAT DEFAULT 0 ," & _
                           "CARGRUPKODU nVARCHAR(10)  DEFAULT ''," & _
                           "CARSEKTORKODU nVARCHAR(10)  DEFAULT ''," & _
                           "CARBOLGEKODU nVARCHAR(10)  DEFAULT '' ," & _
                           "CARYAZADRNO INT DEFAULT 0 ," & _
                           "CARFATADRNO INT DEFAULT 0 ," & _
                           "CARIRSADRNO INT DEFAULT 0 ," & _
                           "CARBORCTOP FLOAT DEFAULT 0 ," & _
                           "CARALACAKTOP FLOAT DEFAULT 0 ," & _
                           "CARBAKIYE FLOAT DEFAULT 0 ," & _
                           "CARSEVNO INT DEFAULT 0  ," & _
                           "CARSTKALISFIYNO nVARCHAR(7)  DEFAULT ''," & _
                           "CARSTKSATISFIYNO nVARCHAR(7)  DEFAULT ''," & _
                           "CARLISFIYNO nVARCHAR(40)  DEFAULT ''," & _
                           "CARISKYUZ FLOAT DEFAULT 0 ," & _
                           "CARKREDILIMIT FLOAT DEFAULT 0 ," & _
                           "CARRISKLIMIT FLOAT DEFAULT 0 ," & _
                           "CARSIPALIMLIMIT FLOAT DEFAULT 0  ," & _
                           "CARSIPSATIMLIMIT FLOAT DEFAULT 0 ," & _
                           "CARHESAPGUN INT DEFAULT 0 ," & _
                           "CARVADENO nVARCHAR(40)  DEFAULT ''," & _
                           "CARTEMINATTUT FLOAT DEFAULT 0 ," & _
                           "CARTEMDOVKOD nVARCHAR(10)  DEFAULT ''," & _
                           "CARTEMDOVTUR nVARCHAR(10)  DEFAULT ''," & _
                           "CARMUAFGUN INT DEFAULT 0  ," & _
                           "CARUNVAN3 nVARCHAR(80)  DEFAULT ''," & _
                           "CARYETKILI2 nVARCHAR(80)  DEFAULT ''," & _
                           "CARYETKILI3 nVARCHAR(80)  DEFAULT ''," & _
                           "CAROZKOD1 nVARCHAR(10)  DEFAULT ''," & _
                           "CAROZKOD2 nVARCHAR(10)  DEFAULT ''," & _
                           "CAROZKOD3 nVARCHAR(10)  DEFAULT ''," & _
                           "CAROZKOD4 nVARCHAR(10)  DEFAULT '' ," & _
                           "CAROZKOD5 nVARCHAR(10)  DEFAULT ''," & _
                           "CARDOVKOD1 nVARCHAR(10)  DEFAULT ''," & _
                           "CARDOVTUR1 nVARCHAR(10)  DEFAULT ''," & _
                           "CARACIK2 nVARCHAR(80)  DEFAULT ''," & _
                           "CARACIK3 nVARCHAR(80)  DEFAULT ''," & _
                           "CARACIK4 nVARCHAR(80)  DEFAULT ''," & _
                           "CARACIK5 nVARCHAR(80)  DEFAULT '' ," & _
                           "CARGRUPKOD nVARCHAR(40)  DEFAULT ''," & _
                           "CARKARALISTEFLAG INT DEFAULT 0 ," & _
                           "CARKARALISTEACK nVARCHAR(80)  DEFAULT ''," & _
                           "CARGIRIRSTOP FLOAT DEFAULT 0 ," & _
                           "CARCIKIRSTOP FLOAT DEFAULT 0 ," & _
                           "CARGIRSIPTOPTUT FLOAT DEFAULT 0 ," & _
                           "CARCIKSIPTOPTUT FLOAT DEFAULT 0  ," & _
                           "bTransfer INT DEFAULT 0," & _
                           "dteEditDate DATETIME DEFAULT 0" & _
                           ")"

            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    Public Function Insert_Local()
        Dim dbCommand As New SqlServerCe.SqlCeCommand
        With dbCommand
            .Connection = dbConnCE
            ' Columns and VALUES entries pair up by position. Each @s placeholder must match a
            ' name in TextFieldNames, because AddTextParameters is the only source of those
            ' parameters.
            .CommandText = "INSERT INTO tbCARKART (CARKOD, CARUNVAN,CARUNVAN2,CARYETKILI,CARVERDAIRE,CARVERHESNO,CARACIK1,CARCALFLAG, " & _
                                "CARDERECE,CARUYARI,CARMUTABAKATTAR,CARMUTABAKATTUT,CARGRUPKODU,CARSEKTORKODU,CARBOLGEKODU, " & _
                                "CARYAZADRNO,CARFATADRNO,CARIRSADRNO,CARBORCTOP,CARALACAKTOP,CARBAKIYE,CARSEVNO, " & _
                                "CARSTKALISFIYNO,CARSTKSATISFIYNO,CARLISFIYNO,CARISKYUZ,CARKREDILIMIT,CARRISKLIMIT,CARSIPALIMLIMIT, " & _
                                "CARSIPSATIMLIMIT,CARHESAPGUN,CARVADENO,CARTEMINATTUT,CARTEMDOVKOD,CARTEMDOVTUR,CARMUAFGUN, " & _
                                "CARUNVAN3,CARYETKILI2,CARYETKILI3,CAROZKOD1,CAROZKOD2,CAROZKOD3,CAROZKOD4, " & _
                                "CAROZKOD5,CARDOVKOD1,CARDOVTUR1,CARACIK2,CARACIK3,CARACIK4,CARACIK5, " & _
                                "CARGRUPKOD,CARKARALISTEFLAG,CARKARALISTEACK,CARGIRIRSTOP,CARCIKIRSTOP,CARGIRSIPTOPTUT,CARCIKSIPTOPTUT " & _
                                ",bTransfer,dteEditDate) " & _
                        "VALUES (@sCARKOD, @sCARUNVAN,@sCARUNVAN2,@sCARYETKILI,@sCARVERDAIRE,@sCARVERHESNO,@sCARACIK1," & CARCALFLAG & ", " & _
                                "@sCARDERECE,@sCARUYARI," & SQLDateTime(CARMUTABAKATTAR) & "," & CommaToPoint(CARMUTABAKATTUT) & ",@sCARGRUPKODU,@sCARSEKTORKODU,@sCARBOLGEKODU, " & _
                                 CARYAZADRNO & "," & CARFATADRNO & "," & CARIRSADRNO & "," & CommaToPoint(CARBORCTOP) & "," & CommaToPoint(CARALACAKTOP) & "," & CommaToPoint(CARBAKIYE) & "," & CARSEVNO & ", " & _
                                "@sCARSTKALISFIYNO,@sCARSTKSATISFIYNO,@sCARLISFIYNO," & CommaToPoint(CARISKYUZ) & "," & CommaToPoint(CARKREDILIMIT) & "," & CommaToPoint(CARRISKLIMIT) & "," & CommaToPoint(CARSIPALIMLIMIT) & ", " & _
                                CommaToPoint(CARSIPSATIMLIMIT) & "," & CARHESAPGUN & ",@sCARVADENO," & CommaToPoint(CARTEMINATTUT) & ",@sCARTEMDOVKOD,@sCARTEMDOVTUR," & CARMUAFGUN & ", " & _
                                "@sCARUNVAN3,@sCARYETKILI2,@sCARYETKILI3,@sCAROZKOD1,@sCAROZKOD2,@sCAROZKOD3,@sCAROZKOD4, " & _
                                "@sCAROZKOD5,@sCARDOVKOD1,@sCARDOVTUR1,@sCARACIK2,@sCARACIK3,@sCARACIK4,@sCARACIK5, " & _
                                "@sCARGRUPKOD," & CARKARALISTEFLAG & ",@sCARKARALISTEACK," & CommaToPoint(CARGIRIRSTOP) & "," & CommaToPoint(CARCIKIRSTOP) & "," & CommaToPoint(CARGIRSIPTOPTUT) & "," & CommaToPoint(CARCIKSIPTOPTUT) & " " & _
                                "," & bTransfer & "," & SQLDateTime(dteEditDate) & ")"
            ' Parameters are attached after the command text is set. All 34 text parameters are
            ' added every time, whichever placeholders the statement uses.
            AddTextParameters(dbCommand)

            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function


    Public Function Update_Local()
        Dim dbCommand As New SqlServerCe.SqlCeCommand
        'cartip ve cartip aciklama alanlarι kaldιrδldι...
        With dbCommand
            .Connection = dbConnCE
            .CommandText = "UPDATE tbCARKART SET " & _
                            "CARKOD = @sCARKOD," & _
                            "CARUNVAN = @sCARUNVAN," & _
                            "CARUNVAN2 = @sCARUNVAN2," & _
                            "CARYETKILI = @sCARYETKILI," & _
                            "CARVERDAIRE = @sCARVERDAIRE," & _
                            "CARVERHESNO = @sCARVERHESNO," & _
                            "CARACIK1 = @sCARACIK1," & _
                            "CARCALFLAG = " & CARCALFLAG & "," & _
                            "CARDERECE = @sCARDERECE," & _
                            "CARUYARI = @sCARUYARI," & _
                            "CARMUTABAKATTAR = " & SQLDateTime(CARMUTABAKATTAR) & "," & _
                            "CARMUTABAKATTUT = " & CommaToPoint(CARMUTABAKATTUT) & "," & _
                            "CARGRUPKODU = @sCARGRUPKODU," & _
                            "CARSEKTORKODU = @sCARSEKTORKODU," & _
                            "CARBOLGEKODU = @sCARBOLGEKODU," & _
                            "CARYAZADRNO = " & CARYAZADRNO & "," & _
                            "CARFATADRNO = " & CARFATADRNO & "," & _
                            "CARIRSADRNO = " & CARIRSADRNO & "," & _
                            "CARBORCTOP = " & CommaToPoint(CARBORCTOP) & "," & _
                            "CARALACAKTOP = " & CommaToPoint(CARALACAKTOP) & "," & _
                            "CARBAKIYE = " & CommaToPoint(CARBAKIYE) & "," & _
                            "CARSEVNO = " & CARSEVNO & "," & _
                            "CARSTKALISFIYNO = @sCARSTKALISFIYNO," & _
                            "CARSTKSATISFIYNO = @sCARSTKSATISFIYNO," & _
                            "CARLISFIYNO = @sCARLISFIYNO," & _
                            "CARISKYUZ = " & CommaToPoint(CARISKYUZ) & "," & _
                            "CARKREDILIMIT = " & CommaToPoint(CARKREDILIMIT) & "," & _
                            "CARRISKLIMIT = " & CommaToPoint(CARRISKLIMIT) & "," & _
                            "CARSIPALIMLIMIT = " & CommaToPoint(CARSIPALIMLIMIT) & "," & _
                            "CARSIPSATIMLIMIT = " & CommaToPoint(CARSIPSATIMLIMIT) & "," & _
                            "CARHESAPGUN = " & CARHESAPGUN & "," & _
                            "CARVADENO = @sCARVADENO," & _
                            "CARTEMINATTUT = " & CommaToPoint(CARTEMINATTUT) & "," & _
                            "CARTEMDOVKOD = @sCARTEMDOVKOD," & _
                            "CARTEMDOVTUR = @sCARTEMDOVTUR," & _
                            "CARMUAFGUN = " & CARMUAFGUN & "," & _
                            "CARUNVAN3 = @sCARUNVAN3," & _
                            "CARYETKILI2 = @sCARYETKILI2," & _
                            "CARYETKILI3 = @sCARYETKILI3," & _
                            "CAROZKOD1 = @sCAROZKOD1," & _
                            "CAROZKOD2 = @sCAROZKOD2," & _
                            "CAROZKOD3 = @sCAROZKOD3," & _
                            "CAROZKOD4 = @sCAROZKOD4," & _
                            "CAROZKOD5 = @sCAROZKOD5," & _
                            "CARDOVKOD1 = @sCARDOVKOD1," & _
                            "CARDOVTUR1 = @sCARDOVTUR1," & _
                            "CARACIK2 = @sCARACIK2," & _
                            "CARACIK3 = @sCARACIK3," & _
                            "CARACIK4 = @sCARACIK4," & _
                            "CARACIK5 = @sCARACIK5," & _
                            "CARGRUPKOD = @sCARGRUPKOD," & _
                            "CARKARALISTEFLAG = " & CARKARALISTEFLAG & "," & _
                            "CARKARALISTEACK = @sCARKARALISTEACK," & _
                            "CARGIRIRSTOP = " & CommaToPoint(CARGIRIRSTOP) & "," & _
                            "CARCIKIRSTOP = " & CommaToPoint(CARCIKIRSTOP) & "," & _
                            "CARGIRSIPTOPTUT = " & CommaToPoint(CARGIRSIPTOPTUT) & "," & _
                            "CARCIKSIPTOPTUT = " & CommaToPoint(CARCIKSIPTOPTUT) & " ," & _
                            "bTransfer = " & bTransfer & _
                            " WHERE CARKOD = @CARKOD"
            ' @CARKOD is added before the @s parameters. Concatenating "" & CARKOD turns a Nothing
            ' key into an empty string, so the parameter always holds a string.
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@CARKOD", "" & CARKOD))
            AddTextParameters(dbCommand)

            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function


    ''' <summary>
    ''' Removes every local row with exactly this CARKOD. A key that is not present affects zero
    ''' rows and raises no error.
    ''' </summary>
    Public Sub Delete_Local()
        Dim dbCommand As New SqlServerCe.SqlCeCommand
        With dbCommand
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbCARKART WHERE CARKOD = @CARKOD"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@CARKOD", "" & CARKOD))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the first local row with this CARKOD into the fields. It returns False only when
    ''' dbConnCE is not open; once the query runs it returns True whether or not a row was found. On
    ''' a miss every field keeps its earlier value, so the result cannot tell a hit from a miss.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim dbCommand As New SqlServerCe.SqlCeCommand
        Dim dbReader As SqlServerCe.SqlCeDataReader
        Select_Local = False


        ' With a closed local connection the method returns False before any command is built.
        If dbConnCE.State <> ConnectionState.Open Then

            Exit Function
        End If

        With dbCommand
            .Connection = dbConnCE
            'cartip ve cartip aciklama alanlarι kaldιrδldι...
            .CommandText = "SELECT * FROM tbCARKART WHERE CARKOD = @CARKOD"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@CARKOD", "" & CARKOD))
            dbReader = .ExecuteReader
            ' Only the first matching row is read; further rows with the same key, such as those
            ' left by repeated Insert_Local calls, are skipped.
            If dbReader.Read Then
                ' Columns are assigned straight from the reader by implicit conversion to each
                ' field's type. Only dteEditDate below goes through IfDBNull.
                CARKOD = dbReader("CARKOD")
                CARUNVAN = dbReader("CARUNVAN")
                CARUNVAN2 = dbReader("CARUNVAN2")
                CARYETKILI = dbReader("CARYETKILI")
                CARVERDAIRE = dbReader("CARVERDAIRE")
                CARVERHESNO = dbReader("CARVERHESNO")
                CARACIK1 = dbReader("CARACIK1")
                CARCALFLAG = dbReader("CARCALFLAG")
                CARDERECE = dbReader("CARDERECE")
                CARUYARI = dbReader("CARUYARI")
                CARMUTABAKATTAR = dbReader("CARMUTABAKATTAR")
                CARMUTABAKATTUT = dbReader("CARMUTABAKATTUT")
                CARGRUPKODU = dbReader("CARGRUPKODU")
                CARSEKTORKODU = dbReader("CARSEKTORKODU")
                CARBOLGEKODU = dbReader("CARBOLGEKODU")
                CARYAZADRNO = dbReader("CARYAZADRNO")
                CARFATADRNO = dbReader("CARFATADRNO")
                CARIRSADRNO = dbReader("CARIRSADRNO")
                CARBORCTOP = dbReader("CARBORCTOP")
                CARALACAKTOP = dbReader("CARALACAKTOP")
                CARBAKIYE = dbReader("CARBAKIYE")
                CARSEVNO = dbReader("CARSEVNO")
                CARSTKALISFIYNO = dbReader("CARSTKALISFIYNO")
                CARSTKSATISFIYNO = dbReader("CARSTKSATISFIYNO")
                CARLISFIYNO = dbReader("CARLISFIYNO")
                CARISKYUZ = dbReader("CARISKYUZ")
                CARKREDILIMIT = dbReader("CARKREDILIMIT")
                CARRISKLIMIT = dbReader("CARRISKLIMIT")
                CARSIPALIMLIMIT = dbReader("CARSIPALIMLIMIT")
                CARSIPSATIMLIMIT = dbReader("CARSIPSATIMLIMIT")
                CARHESAPGUN = dbReader("CARHESAPGUN")
                CARVADENO = dbReader("CARVADENO")
                CARTEMINATTUT = dbReader("CARTEMINATTUT")
                CARTEMDOVKOD = dbReader("CARTEMDOVKOD")
                CARTEMDOVTUR = dbReader("CARTEMDOVTUR")
                CARMUAFGUN = dbReader("CARMUAFGUN")
                CARUNVAN3 = dbReader("CARUNVAN3")
                CARYETKILI2 = dbReader("CARYETKILI2")
                CARYETKILI3 = dbReader("CARYETKILI3")
                CAROZKOD1 = dbReader("CAROZKOD1")
                CAROZKOD2 = dbReader("CAROZKOD2")
                CAROZKOD3 = dbReader("CAROZKOD3")
                CAROZKOD4 = dbReader("CAROZKOD4")
                CAROZKOD5 = dbReader("CAROZKOD5")
                CARDOVKOD1 = dbReader("CARDOVKOD1")
                CARDOVTUR1 = dbReader("CARDOVTUR1")
                CARACIK2 = dbReader("CARACIK2")
                CARACIK3 = dbReader("CARACIK3")
                CARACIK4 = dbReader("CARACIK4")
                CARACIK5 = dbReader("CARACIK5")
                CARGRUPKOD = dbReader("CARGRUPKOD")
                CARKARALISTEFLAG = dbReader("CARKARALISTEFLAG")
                CARKARALISTEACK = dbReader("CARKARALISTEACK")
                CARGIRIRSTOP = dbReader("CARGIRIRSTOP")
                CARCIKIRSTOP = dbReader("CARCIKIRSTOP")
                CARGIRSIPTOPTUT = dbReader("CARGIRSIPTOPTUT")
                CARCIKSIPTOPTUT = dbReader("CARCIKSIPTOPTUT")

                ' The IfDBNull fallback here is DateSerial(1899, 12, 30), the same value the
                ' incremental download uses when the local table has no dates.
                dteEditDate = IfDBNull(dbReader("dteEditDate"), DateSerial(1899, 12, 30))
                bTransfer = dbReader("bTransfer")

            End If
            ' The reader is closed before the command is disposed, and the shared dbConnCE
            ' connection is left open for later calls.
            dbReader.Close()
            dbReader.Dispose()
            .Dispose()
            ' Set after cleanup regardless of whether Read found a row.
            Select_Local = True
        End With

    End Function

    ''' <summary>
    ''' Loads one server CARKART row by CARKOD into the fields. NULLs are replaced through IfDBNull
    ''' with "", 0 or DateSerial(1900, 1, 1), and single quotes in text become spaces. It opens and
    ''' closes the server connection itself, returns False only when StartDBConn fails, and returns
    ''' True after the query whether or not the key exists. bTransfer is not touched.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim dbCommand As New SqlClient.SqlCommand
        Dim dbReader As SqlClient.SqlDataReader
        Dim bFlagStartDBConn As Boolean
        Select_Online = False

        bFlagStartDBConn = False


        ' On failure a message box is shown and the function returns False. No StopDBConn call is
        ' made on this path.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")

            Exit Function
        End If

        ' Set only once StartDBConn has succeeded; the StopDBConn call at the end depends on it.
        bFlagStartDBConn = True

        With dbCommand
            .Connection = dbConn
            'cartip ve cartip aciklama alanlarι kaldιrδldι...
            .CommandText = "SELECT CARKOD, CARUNVAN,CARUNVAN2,CARYETKILI,CARVERDAIRE,CARVERHESNO,CARACIK1,CARCALFLAG, " & _
                                "CARDERECE,CARUYARI,CARMUTABAKATTAR,CARMUTABAKATTUT,CARGRUPKODU,CARSEKTORKODU,CARBOLGEKODU, " & _
                                "CARYAZADRNO,CARFATADRNO,CARIRSADRNO,CARBORCTOP,CARALACAKTOP,CARBAKIYE,CARSEVNO, " & _
                                "CARSTKALISFIYNO,CARSTKSATISFIYNO,CARLISFIYNO,CARISKYUZ,CARKREDILIMIT,CARRISKLIMIT,CARSIPALIMLIMIT, " & _
                                "CARSIPSATIMLIMIT,CARHESAPGUN,CARVADENO,CARTEMINATTUT,CARTEMDOVKOD,CARTEMDOVTUR,CARMUAFGUN, " & _
                                "CARUNVAN3,CARYETKILI2,CARYETKILI3,CAROZKOD1,CAROZKOD2,CAROZKOD3,CAROZKOD4, " & _
                                "CAROZKOD5,CARDOVKOD1,CARDOVTUR1,CARACIK2,CARACIK3,CARACIK4,CARACIK5, " & _
                                "CARGRUPKOD,CARKARALISTEFLAG,CARKARALISTEACK,CARGIRIRSTOP,CARCIKIRSTOP,CARGIRSIPTOPTUT,CARCIKSIPTOPTUT  " & _
                                "FROM CARKART WHERE CARKOD = @CARKOD"
            ' The SELECT names no bTransfer or dteEditDate column, so those fields are not filled
            ' from the server. "" & CARKOD keeps the parameter a string when the key is Nothing.
            .Parameters.Add(New SqlClient.SqlParameter("@CARKOD", "" & CARKOD))


            dbReader = .ExecuteReader
            If dbReader.Read Then

                ' Quotes are replaced with spaces, not doubled. A value such as AB'C comes back as
                ' AB C, and the key itself is replaced too, so a key containing a quote no longer
                ' equals its server value afterwards.
                CARKOD = Replace(IfDBNull(dbReader("CARKOD"), ""), "'", " ")
                CARUNVAN = Replace(IfDBNull(dbReader("CARUNVAN"), ""), "'", " ")
                CARUNVAN2 = Replace(IfDBNull(dbReader("CARUNVAN2"), ""), "'", " ")
                CARYETKILI = Replace(IfDBNull(dbReader("CARYETKILI"), ""), "'", " ")
                CARVERDAIRE = Replace(IfDBNull(dbReader("CARVERDAIRE"), ""), "'", " ")
                CARVERHESNO = Replace(IfDBNull(dbReader("CARVERHESNO"), ""), "'", " ")
                CARACIK1 = Replace(IfDBNull(dbReader("CARACIK1"), ""), "'", " ")
                CARCALFLAG = IfDBNull(dbReader("CARCALFLAG"), 0)
                CARDERECE = Replace(IfDBNull(dbReader("CARDERECE"), ""), "'", " ")
                CARUYARI = Replace(IfDBNull(dbReader("CARUYARI"), ""), "'", " ")


                ' A NULL date falls back to DateSerial(1900, 1, 1), matching the constructor
                ' default.
                CARMUTABAKATTAR = IfDBNull(dbReader("CARMUTABAKATTAR"), DateSerial(1900, 1, 1))

                CARMUTABAKATTUT = IfDBNull(dbReader("CARMUTABAKATTUT"), 0)
                CARGRUPKODU = Replace(IfDBNull(dbReader("CARGRUPKODU"), ""), "'", " ")
                CARSEKTORKODU = Replace(IfDBNull(dbReader("CARSEKTORKODU"), ""), "'", " ")
                CARBOLGEKODU = Replace(IfDBNull(dbReader("CARBOLGEKODU"), ""), "'", " ")
                CARYAZADRNO = IfDBNull(dbReader("CARYAZADRNO"), 0)
                CARFATADRNO = IfDBNull(dbReader("CARFATADRNO"), 0)
                CARIRSADRNO = IfDBNull(dbReader("CARIRSADRNO"), 0)

                CARBORCTOP = IfDBNull(dbReader("CARBORCTOP"), 0)
                CARALACAKTOP = IfDBNull(dbReader("CARALACAKTOP"), 0)
                CARBAKIYE = IfDBNull(dbReader("CARBAKIYE"), 0)
                CARSEVNO = IfDBNull(dbReader("CARSEVNO"), 0)
                CARSTKALISFIYNO = Replace(IfDBNull(dbReader("CARSTKALISFIYNO"), ""), "'", " ")
                CARSTKSATISFIYNO = Replace(IfDBNull(dbReader("CARSTKSATISFIYNO"), ""), "'", " ")
                CARLISFIYNO = Replace(IfDBNull(dbReader("CARLISFIYNO"), ""), "'", " ")

                CARISKYUZ = IfDBNull(dbReader("CARISKYUZ"), 0)
                CARKREDILIMIT = IfDBNull(dbReader("CARKREDILIMIT"), 0)
                CARRISKLIMIT = IfDBNull(dbReader("CARRISKLIMIT"), 0)
                CARSIPALIMLIMIT = IfDBNull(dbReader("CARSIPALIMLIMIT"), 0)
                CARSIPSATIMLIMIT = IfDBNull(dbReader("CARSIPSATIMLIMIT"), 0)
                CARHESAPGUN = IfDBNull(dbReader("CARHESAPGUN"), 0)
                CARVADENO = Replace(IfDBNull(dbReader("CARVADENO"), ""), "'", " ")

                CARTEMINATTUT = IfDBNull(dbReader("CARTEMINATTUT"), 0)
                CARTEMDOVKOD = Replace(IfDBNull(dbReader("CARTEMDOVKOD"), ""), "'", " ")
                CARTEMDOVTUR = Replace(IfDBNull(dbReader("CARTEMDOVTUR"), ""), "'", " ")
                CARMUAFGUN = IfDBNull(dbReader("CARMUAFGUN"), 0)
                CARUNVAN3 = Replace(IfDBNull(dbReader("CARUNVAN3"), ""), "'", " ")
                CARYETKILI2 = Replace(IfDBNull(dbReader("CARYETKILI2"), ""), "'", " ")
                CARYETKILI3 = Replace(IfDBNull(dbReader("CARYETKILI3"), ""), "'", " ")
                CAROZKOD1 = Replace(IfDBNull(dbReader("CAROZKOD1"), ""), "'", " ")
                CAROZKOD2 = Replace(IfDBNull(dbReader("CAROZKOD2"), ""), "'", " ")
                CAROZKOD3 = Replace(IfDBNull(dbReader("CAROZKOD3"), ""), "'", " ")
                CAROZKOD4 = Replace(IfDBNull(dbReader("CAROZKOD4"), ""), "'", " ")
                CAROZKOD5 = Replace(IfDBNull(dbReader("CAROZKOD5"), ""), "'", " ")
                CARDOVKOD1 = Replace(IfDBNull(dbReader("CARDOVKOD1"), ""), "'", " ")
                CARDOVTUR1 = Replace(IfDBNull(dbReader("CARDOVTUR1"), ""), "'", " ")
                CARACIK2 = Replace(IfDBNull(dbReader("CARACIK2"), ""), "'", " ")
                CARACIK3 = Replace(IfDBNull(dbReader("CARACIK3"), ""), "'", " ")
                CARACIK4 = Replace(IfDBNull(dbReader("CARACIK4"), ""), "'", " ")
                CARACIK5 = Replace(IfDBNull(dbReader("CARACIK5"), ""), "'", " ")

                CARGRUPKOD = Replace(IfDBNull(dbReader("CARGRUPKOD"), ""), "'", " ")
                CARKARALISTEFLAG = IfDBNull(dbReader("CARKARALISTEFLAG"), 0)
                CARKARALISTEACK = Replace(IfDBNull(dbReader("CARKARALISTEACK"), ""), "'", " ")

                CARGIRIRSTOP = IfDBNull(dbReader("CARGIRIRSTOP"), 0)
                CARCIKIRSTOP = IfDBNull(dbReader("CARCIKIRSTOP"), 0)
                CARGIRSIPTOPTUT = IfDBNull(dbReader("CARGIRSIPTOPTUT"), 0)
                CARCIKSIPTOPTUT = IfDBNull(dbReader("CARCIKSIPTOPTUT"), 0)


                ' Not read from the server. It is set to DateSerial(1900, 1, 1) only when a row
                ' was found; on a miss it keeps its earlier value.
                dteEditDate = DateSerial(1900, 1, 1)


            End If

            dbReader.Close()
            ' Returned True after the reader is closed, whether or not a row was found. StopDBConn
            ' follows because the flag was set after a successful StartDBConn.
            Select_Online = True
            If bFlagStartDBConn = True Then
                StopDBConn()
            End If
        End With

    End Function

    ''' <summary>
    ''' Pushes the current fields to the server table CARKART. It looks the key up first, then runs
    ''' either an INSERT or an UPDATE, never both. bTransfer and dteEditDate are not sent. Any
    ''' runtime error after On Error jumps to ErrorHandler, which closes an opened server
    ''' connection, shows the error and returns False.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo ErrorHandler

        Dim dbCommand As New SqlClient.SqlCommand
        Dim dbReader As SqlClient.SqlDataReader
        Dim bFlagStartDBConn As Boolean
        Dim bFlagNewRecord As Boolean
        UploadToServer = False

        ' The local connection must be open even though every statement below runs on the server
        ' connection. When it is closed, a message is shown and False is returned without
        ' contacting the server.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        bFlagStartDBConn = False
        ' A failed StartDBConn shows a message and returns False. bFlagStartDBConn is still False,
        ' so nothing is closed.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bFlagStartDBConn = True

        With dbCommand
            .Connection = dbConn
            .Connection = dbConn

            'Check existing record
            .CommandText = "SELECT TOP 1 CARKOD FROM CARKART " & _
                            " WHERE CARKOD = @CARKOD"
            ' This @CARKOD parameter stays in the command's Parameters collection for the INSERT
            ' or UPDATE that follows. The UPDATE's WHERE clause depends on it, and the INSERT
            ' carries it unused.
            .Parameters.Add(New SqlClient.SqlParameter("@CARKOD", "" & CARKOD))

            dbReader = .ExecuteReader
            ' A new record is assumed until the lookup returns a row. TOP 1 limits the check to
            ' one row even if the key is duplicated on the server.
            bFlagNewRecord = True
            If dbReader.Read Then
                bFlagNewRecord = False
            End If
            ' The reader must be closed before the same command and connection run the write
            ' below.
            dbReader.Close()

            'Insert new record
            If bFlagNewRecord = True Then
                'cartip ve aciklama silindi...
                .CommandText = "INSERT INTO CARKART (CARKOD, CARUNVAN,CARUNVAN2,CARYETKILI,CARVERDAIRE,CARVERHESNO,CARACIK1,CARCALFLAG, " & _
                                "CARDERECE,CARUYARI,CARMUTABAKATTAR,CARMUTABAKATTUT,CARGRUPKODU,CARSEKTORKODU,CARBOLGEKODU, " & _
                                "CARYAZADRNO,CARFATADRNO,CARIRSADRNO,CARBORCTOP,CARALACAKTOP,CARBAKIYE,CARSEVNO, " & _
                                "CARSTKALISFIYNO,CARSTKSATISFIYNO,CARLISFIYNO,CARISKYUZ,CARKREDILIMIT,CARRISKLIMIT,CARSIPALIMLIMIT, " & _
                                "CARSIPSATIMLIMIT,CARHESAPGUN,CARVADENO,CARTEMINATTUT,CARTEMDOVKOD,CARTEMDOVTUR,CARMUAFGUN, " & _
                                "CARUNVAN3,CARYETKILI2,CARYETKILI3,CAROZKOD1,CAROZKOD2,CAROZKOD3,CAROZKOD4, " & _
                                "CAROZKOD5,CARDOVKOD1,CARDOVTUR1,CARACIK2,CARACIK3,CARACIK4,CARACIK5, " & _
                                "CARGRUPKOD,CARKARALISTEFLAG,CARKARALISTEACK,CARGIRIRSTOP,CARCIKIRSTOP,CARGIRSIPTOPTUT,CARCIKSIPTOPTUT " & _
                                ") " & _
                        "VALUES (@sCARKOD, @sCARUNVAN,@sCARUNVAN2,@sCARYETKILI,@sCARVERDAIRE,@sCARVERHESNO,@sCARACIK1," & CARCALFLAG & ", " & _
                                "@sCARDERECE,@sCARUYARI," & SQLDateTime(CARMUTABAKATTAR) & "," & CommaToPoint(CARMUTABAKATTUT) & ",@sCARGRUPKODU,@sCARSEKTORKODU,@sCARBOLGEKODU, " & _
                                 CARYAZADRNO & "," & CARFATADRNO & "," & CARIRSADRNO & "," & CommaToPoint(CARBORCTOP) & "," & CommaToPoint(CARALACAKTOP) & "," & CommaToPoint(CARBAKIYE) & "," & CARSEVNO & ", " & _
                                "@sCARSTKALISFIYNO,@sCARSTKSATISFIYNO,@sCARLISFIYNO," & CommaToPoint(CARISKYUZ) & "," & CommaToPoint(CARKREDILIMIT) & "," & CommaToPoint(CARRISKLIMIT) & "," & CommaToPoint(CARSIPALIMLIMIT) & ", " & _
                                CommaToPoint(CARSIPSATIMLIMIT) & "," & CARHESAPGUN & ",@sCARVADENO," & CommaToPoint(CARTEMINATTUT) & ",@sCARTEMDOVKOD,@sCARTEMDOVTUR," & CARMUAFGUN & ", " & _
                                "@sCARUNVAN3,@sCARYETKILI2,@sCARYETKILI3,@sCAROZKOD1,@sCAROZKOD2,@sCAROZKOD3,@sCAROZKOD4, " & _
                                "@sCAROZKOD5,@sCARDOVKOD1,@sCARDOVTUR1,@sCARACIK2,@sCARACIK3,@sCARACIK4,@sCARACIK5, " & _
                                "@sCARGRUPKOD," & CARKARALISTEFLAG & ",@sCARKARALISTEACK," & CommaToPoint(CARGIRIRSTOP) & "," & CommaToPoint(CARCIKIRSTOP) & "," & CommaToPoint(CARGIRSIPTOPTUT) & "," & CommaToPoint(CARCIKSIPTOPTUT) & _
                                "  )"
                ' Adds the 34 @s text parameters next to the existing @CARKOD. Numeric and date
                ' values are already in the command text.
                AddTextParameters(dbCommand)
                .ExecuteNonQuery()

            Else
                'Update existing record
                'cartip ve cartip aciklama dusuruldu...
                .CommandText = "UPDATE CARKART SET " & _
                                "CARKOD = @sCARKOD," & _
                                "CARUNVAN = @sCARUNVAN," & _
                                "CARUNVAN2 = @sCARUNVAN2," & _
                                "CARYETKILI = @sCARYETKILI," & _
                                "CARVERDAIRE = @sCARVERDAIRE," & _
                                "CARVERHESNO = @sCARVERHESNO," & _
                                "CARACIK1 = @sCARACIK1," & _
                                "CARCALFLAG = " & CARCALFLAG & "," & _
                                "CARDERECE = @sCARDERECE," & _
                                "CARUYARI = @sCARUYARI," & _
                                "CARMUTABAKATTAR = " & SQLDateTime(CARMUTABAKATTAR) & "," & _
                                "CARMUTABAKATTUT = " & CommaToPoint(CARMUTABAKATTUT) & "," & _
                                "CARGRUPKODU = @sCARGRUPKODU," & _
                                "CARSEKTORKODU = @sCARSEKTORKODU," & _
                                "CARBOLGEKODU = @sCARBOLGEKODU," & _
                                "CARYAZADRNO = " & CARYAZADRNO & "," & _
                                "CARFATADRNO = " & CARFATADRNO & "," & _
                                "CARIRSADRNO = " & CARIRSADRNO & "," & _
                                "CARBORCTOP = " & CommaToPoint(CARBORCTOP) & "," & _
                                "CARALACAKTOP = " & CommaToPoint(CARALACAKTOP) & "," & _
                                "CARBAKIYE = " & CommaToPoint(CARBAKIYE) & "," & _
                                "CARSEVNO = " & CARSEVNO & "," & _
                                "CARSTKALISFIYNO = @sCARSTKALISFIYNO," & _
                                "CARSTKSATISFIYNO = @sCARSTKSATISFIYNO," & _
                                "CARLISFIYNO = @sCARLISFIYNO," & _
                                "CARISKYUZ = " & CommaToPoint(CARISKYUZ) & "," & _
                                "CARKREDILIMIT = " & CommaToPoint(CARKREDILIMIT) & "," & _
                                "CARRISKLIMIT = " & CommaToPoint(CARRISKLIMIT) & "," & _
                                "CARSIPALIMLIMIT = " & CommaToPoint(CARSIPALIMLIMIT) & "," & _
                                "CARSIPSATIMLIMIT = " & CommaToPoint(CARSIPSATIMLIMIT) & "," & _
                                "CARHESAPGUN = " & CARHESAPGUN & "," & _
                                "CARVADENO = @sCARVADENO," & _
                                "CARTEMINATTUT = " & CommaToPoint(CARTEMINATTUT) & "," & _
                                "CARTEMDOVKOD = @sCARTEMDOVKOD," & _
                                "CARTEMDOVTUR = @sCARTEMDOVTUR," & _
                                "CARMUAFGUN = " & CARMUAFGUN & "," & _
                                "CARUNVAN3 = @sCARUNVAN3," & _
                                "CARYETKILI2 = @sCARYETKILI2," & _
                                "CARYETKILI3 = @sCARYETKILI3," & _
                                "CAROZKOD1 = @sCAROZKOD1," & _
                                "CAROZKOD2 = @sCAROZKOD2," & _
                                "CAROZKOD3 = @sCAROZKOD3," & _
                                "CAROZKOD4 = @sCAROZKOD4," & _
                                "CAROZKOD5 = @sCAROZKOD5," & _
                                "CARDOVKOD1 = @sCARDOVKOD1," & _
                                "CARDOVTUR1 = @sCARDOVTUR1," & _
                                "CARACIK2 = @sCARACIK2," & _
                                "CARACIK3 = @sCARACIK3," & _
                                "CARACIK4 = @sCARACIK4," & _
                                "CARACIK5 = @sCARACIK5," & _
                                "CARGRUPKOD = @sCARGRUPKOD," & _
                                "CARKARALISTEFLAG = " & CARKARALISTEFLAG & "," & _
                                "CARKARALISTEACK = @sCARKARALISTEACK," & _
                                "CARGIRIRSTOP = " & CommaToPoint(CARGIRIRSTOP) & "," & _
                                "CARCIKIRSTOP = " & CommaToPoint(CARCIKIRSTOP) & "," & _
                                "CARGIRSIPTOPTUT = " & CommaToPoint(CARGIRSIPTOPTUT) & "," & _
                                "CARCIKSIPTOPTUT = " & CommaToPoint(CARCIKSIPTOPTUT) & _
                                " WHERE CARKOD = @CARKOD"
                ' As on the local side, WHERE matches the raw key through @CARKOD while SET writes
                ' the trimmed @sCARKOD. Every CAR column is set, but nothing else.
                AddTextParameters(dbCommand)

                .ExecuteNonQuery()

            End If
        End With

        ' Reached only on the success path; closes the server connection opened above.
        If bFlagStartDBConn = True Then
            StopDBConn()
        End If

        ' Return True leaves the function here, so the ErrorHandler block below runs only when On
        ' Error transfers control to it.
        Return True

' bFlagStartDBConn tells whether StartDBConn had succeeded before the error, so StopDBConn is
' called only in that case.
ErrorHandler:
        UploadToServer = False
        If bFlagStartDBConn = True Then StopDBConn()
        ' After the message the function returns False; the error is not passed on to the caller.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Exit Function

    End Function

    ''' <summary>
    ''' Copies server CARKART rows into local tbCARKART through the object's fields and
    ''' Insert_Local. With bOnlyModified False it drops and recreates the local table and fetches
    ''' every row, taking the change date from tbCHANGE_CARKART. With bOnlyModified True it keeps
    ''' the table, fetches only rows with a change entry dated on or after the newest local
    ''' dteEditDate, and replaces each matching local row. Returns False when StartDBConn fails;
    ''' afterwards the fields hold the last row read.
    ''' </summary>
    Public Function Download_All_FromServer(Optional bOnlyModified As Boolean = False) As Boolean

        Dim dbCommand As New SqlClient.SqlCommand
        ' Used for the local MAX query and, in incremental mode, as a new instance per row for the
        ' DELETE. The insert itself is built by Insert_Local.
        Dim dbCommandInsert As SqlServerCe.SqlCeCommand
        Dim dbReader As SqlClient.SqlDataReader
        Dim dbReaderUPDATE As SqlServerCe.SqlCeDataReader


        Dim bFlagReturnValue As Boolean
        Dim bFlagStartDBConn As Boolean
        ' Stays Nothing in full mode, which concatenates as an empty string, so the server queries
        ' get no date condition.
        Dim sEditDate As String


        bFlagReturnValue = False
        bFlagStartDBConn = False

        ' On failure the message is shown and the default False is returned before the local table
        ' is dropped or read.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
            Exit Function
        End If
        bFlagStartDBConn = True


        If bOnlyModified = False Then
            ' DropTable removes the table only if it exists, so CreateTable_Local never meets an
            ' existing table here. The local table is emptied before any server row is read, so it
            ' holds only what the loop below manages to insert.
            DropTable()
            'Create local tables
            CreateTable_Local()
        Else
            'SADECE Gυncellenenleri almak iηin tarih deπeri bulunmalι.
            dbCommandInsert = New SqlServerCe.SqlCeCommand
            dbCommandInsert.Connection = dbConnCE
            ' MAX over an empty table still returns one row holding NULL. Read succeeds and
            ' IfDBNull supplies DateSerial(1899, 12, 30), so every dated change row passes the
            ' filter.
            dbCommandInsert.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbCARKART"
            dbReaderUPDATE = dbCommandInsert.ExecuteReader
            If dbReaderUPDATE.Read Then
                ' With newest local stamp T, the clause becomes AND dteEditDate >= T as formatted
                ' by SQLDateTime. The >= fetches rows stamped exactly T again, and the
                ' delete-before-insert below keeps them from being doubled.
                sEditDate = " AND dteEditDate >= " & SQLDateTime(IfDBNull(dbReaderUPDATE("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & ""
            End If
            dbReaderUPDATE.Close()
            dbReaderUPDATE.Dispose()
            dbCommandInsert.Dispose()
        End If


        With dbCommand
            .Connection = dbConn


            ' Counts rows for progress: glb_ProsesMaxRecord receives the total and
            ' glb_ProsesActiveRecord restarts at 0. In full mode the count and the fetch use the
            ' same join and sFilterX, so the total equals the number of rows the loop reads.
            .CommandText = "SELECT COUNT(*) ToplamKayit  FROM CARKART LEFT OUTER JOIN  tbCHANGE_CARKART ON tbCHANGE_CARKART.CARKOD=CARKART.CARKOD WHERE 1=1 " & sEditDate & " " & sFilterX & ""
            ' A NULL scalar becomes 0 through IfDBNull.
            glb_ProsesMaxRecord = IfDBNull(.ExecuteScalar(), 0)
            glb_ProsesActiveRecord = 0

            If bOnlyModified = True Then
                ' Incremental fetch. The INNER JOIN keeps only CARKART rows that have an entry in
                ' tbCHANGE_CARKART, and dteEditDate comes from that table. No ORDER BY is given.
                ' If one CARKOD has several change entries, it yields several rows, and the
                ' delete-then-insert below leaves the last one processed.
                .CommandText = "SELECT CARKART.CARKOD, CARKART.CARUNVAN,CARKART.CARUNVAN2,CARKART.CARYETKILI,CARKART.CARVERDAIRE,CARKART.CARVERHESNO,CARKART.CARACIK1,CARKART.CARCALFLAG, " & _
                                    "CARKART.CARDERECE,CARKART.CARUYARI,CARKART.CARMUTABAKATTAR,CARKART.CARMUTABAKATTUT,CARKART.CARGRUPKODU,CARKART.CARSEKTORKODU,CARKART.CARBOLGEKODU, " & _
                                    "CARKART.CARYAZADRNO,CARKART.CARFATADRNO,CARKART.CARIRSADRNO,CARKART.CARBORCTOP,CARKART.CARALACAKTOP,CARKART.CARBAKIYE,CARKART.CARSEVNO, " & _
                                    "CARKART.CARSTKALISFIYNO,CARKART.CARSTKSATISFIYNO,CARKART.CARLISFIYNO,CARKART.CARISKYUZ,CARKART.CARKREDILIMIT,CARKART.CARRISKLIMIT,CARKART.CARSIPALIMLIMIT, " & _
                                    "CARKART.CARSIPSATIMLIMIT,CARKART.CARHESAPGUN,CARKART.CARVADENO,CARKART.CARTEMINATTUT,CARKART.CARTEMDOVKOD,CARKART.CARTEMDOVTUR,CARKART.CARMUAFGUN, " & _
                                    "CARKART.CARUNVAN3,CARKART.CARYETKILI2,CARKART.CARYETKILI3,CARKART.CAROZKOD1,CARKART.CAROZKOD2,CARKART.CAROZKOD3,CARKART.CAROZKOD4, " & _
                                    "CARKART.CAROZKOD5,CARKART.CARDOVKOD1,CARKART.CARDOVTUR1,CARKART.CARACIK2,CARKART.CARACIK3,CARKART.CARACIK4,CARKART.CARACIK5, " & _
                                    "CARKART.CARGRUPKOD,CARKART.CARKARALISTEFLAG,CARKART.CARKARALISTEACK,CARKART.CARGIRIRSTOP,CARKART.CARCIKIRSTOP,CARKART.CARGIRSIPTOPTUT,CARKART.CARCIKSIPTOPTUT " & _
                                    ",tbCHANGE_CARKART.dteEditDate " & _
                                    "FROM CARKART INNER JOIN  tbCHANGE_CARKART ON tbCHANGE_CARKART.CARKOD=CARKART.CARKOD WHERE 1=1 " & sEditDate & " " & sFilterX & ""

            Else
                ' Full fetch. The LEFT OUTER JOIN keeps every CARKART row, and ISNULL with CONVERT
                ' style 102 gives rows without a change entry the date 1900.01.01. Rows are
                ' ordered by CARKOD. A key with several change entries gives several rows, and
                ' full mode inserts each of them.
                .CommandText = "SELECT CARKART.CARKOD, CARKART.CARUNVAN,CARKART.CARUNVAN2,CARKART.CARYETKILI,CARKART.CARVERDAIRE,CARKART.CARVERHESNO,CARKART.CARACIK1,CARKART.CARCALFLAG, " & _
                                    "CARKART.CARDERECE,CARKART.CARUYARI,CARKART.CARMUTABAKATTAR,CARKART.CARMUTABAKATTUT,CARKART.CARGRUPKODU,CARKART.CARSEKTORKODU,CARKART.CARBOLGEKODU, " & _
                                    "CARKART.CARYAZADRNO,CARKART.CARFATADRNO,CARKART.CARIRSADRNO,CARKART.CARBORCTOP,CARKART.CARALACAKTOP,CARKART.CARBAKIYE,CARKART.CARSEVNO, " & _
                                    "CARKART.CARSTKALISFIYNO,CARKART.CARSTKSATISFIYNO,CARKART.CARLISFIYNO,CARKART.CARISKYUZ,CARKART.CARKREDILIMIT,CARKART.CARRISKLIMIT,CARKART.CARSIPALIMLIMIT, " & _
                                    "CARKART.CARSIPSATIMLIMIT,CARKART.CARHESAPGUN,CARKART.CARVADENO,CARKART.CARTEMINATTUT,CARKART.CARTEMDOVKOD,CARKART.CARTEMDOVTUR,CARKART.CARMUAFGUN, " & _
                                    "CARKART.CARUNVAN3,CARKART.CARYETKILI2,CARKART.CARYETKILI3,CARKART.CAROZKOD1,CARKART.CAROZKOD2,CARKART.CAROZKOD3,CARKART.CAROZKOD4, " & _
                                    "CARKART.CAROZKOD5,CARKART.CARDOVKOD1,CARKART.CARDOVTUR1,CARKART.CARACIK2,CARKART.CARACIK3,CARKART.CARACIK4,CARKART.CARACIK5, " & _
                                    "CARKART.CARGRUPKOD,CARKART.CARKARALISTEFLAG,CARKART.CARKARALISTEACK,CARKART.CARGIRIRSTOP,CARKART.CARCIKIRSTOP,CARKART.CARGIRSIPTOPTUT,CARKART.CARCIKSIPTOPTUT " & _
                                    ",ISNULL(tbCHANGE_CARKART.dteEditDate, CONVERT(datetime, '1900.01.01', 102)) as dteEditDate  " & _
                                    "FROM CARKART LEFT OUTER JOIN  tbCHANGE_CARKART ON tbCHANGE_CARKART.CARKOD =CARKART.CARKOD WHERE 1=1 " & sFilterX & " ORDER BY CARKART.CARKOD"
            End If

            dbReader = .ExecuteReader
            Do While dbReader.Read
                ' Progress counter paired with glb_ProsesMaxRecord; the DoEvents call at the end
                ' of each pass lets the UI redraw it.
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                ' Each row overwrites every field the object holds, using the same NULL fallbacks
                ' and quote-to-space replacement as Select_Online. The fields then feed
                ' Insert_Local.
                CARKOD = Replace(IfDBNull(dbReader("CARKOD"), ""), "'", " ")
                CARUNVAN = Replace(IfDBNull(dbReader("CARUNVAN"), ""), "'", " ")
                CARUNVAN2 = Replace(IfDBNull(dbReader("CARUNVAN2"), ""), "'", " ")
                CARYETKILI = Replace(IfDBNull(dbReader("CARYETKILI"), ""), "'", " ")
                CARVERDAIRE = Replace(IfDBNull(dbReader("CARVERDAIRE"), ""), "'", " ")
                CARVERHESNO = Replace(IfDBNull(dbReader("CARVERHESNO"), ""), "'", " ")
                CARACIK1 = Replace(IfDBNull(dbReader("CARACIK1"), ""), "'", " ")
                CARCALFLAG = IfDBNull(dbReader("CARCALFLAG"), 0)
                CARDERECE = Replace(IfDBNull(dbReader("CARDERECE"), ""), "'", " ")
                CARUYARI = Replace(IfDBNull(dbReader("CARUYARI"), ""), "'", " ")


                CARMUTABAKATTAR = IfDBNull(dbReader("CARMUTABAKATTAR"), DateSerial(1900, 1, 1))

                CARMUTABAKATTUT = IfDBNull(dbReader("CARMUTABAKATTUT"), 0)
                CARGRUPKODU = Replace(IfDBNull(dbReader("CARGRUPKODU"), ""), "'", " ")
                CARSEKTORKODU = Replace(IfDBNull(dbReader("CARSEKTORKODU"), ""), "'", " ")
                CARBOLGEKODU = Replace(IfDBNull(dbReader("CARBOLGEKODU"), ""), "'", " ")
                CARYAZADRNO = IfDBNull(dbReader("CARYAZADRNO"), 0)
                CARFATADRNO = IfDBNull(dbReader("CARFATADRNO"), 0)
                CARIRSADRNO = IfDBNull(dbReader("CARIRSADRNO"), 0)

                CARBORCTOP = IfDBNull(dbReader("CARBORCTOP"), 0)
                CARALACAKTOP = IfDBNull(dbReader("CARALACAKTOP"), 0)
                CARBAKIYE = IfDBNull(dbReader("CARBAKIYE"), 0)
                CARSEVNO = IfDBNull(dbReader("CARSEVNO"), 0)
                CARSTKALISFIYNO = Replace(IfDBNull(dbReader("CARSTKALISFIYNO"), ""), "'", " ")
                CARSTKSATISFIYNO = Replace(IfDBNull(dbReader("CARSTKSATISFIYNO"), ""), "'", " ")
                CARLISFIYNO = Replace(IfDBNull(dbReader("CARLISFIYNO"), ""), "'", " ")

                CARISKYUZ = IfDBNull(dbReader("CARISKYUZ"), 0)
                CARKREDILIMIT = IfDBNull(dbReader("CARKREDILIMIT"), 0)
                CARRISKLIMIT = IfDBNull(dbReader("CARRISKLIMIT"), 0)
                CARSIPALIMLIMIT = IfDBNull(dbReader("CARSIPALIMLIMIT"), 0)
                CARSIPSATIMLIMIT = IfDBNull(dbReader("CARSIPSATIMLIMIT"), 0)
                CARHESAPGUN = IfDBNull(dbReader("CARHESAPGUN"), 0)
                CARVADENO = Replace(IfDBNull(dbReader("CARVADENO"), ""), "'", " ")

                CARTEMINATTUT = IfDBNull(dbReader("CARTEMINATTUT"), 0)
                CARTEMDOVKOD = Replace(IfDBNull(dbReader("CARTEMDOVKOD"), ""), "'", " ")
                CARTEMDOVTUR = Replace(IfDBNull(dbReader("CARTEMDOVTUR"), ""), "'", " ")
                CARMUAFGUN = IfDBNull(dbReader("CARMUAFGUN"), 0)
                CARUNVAN3 = Replace(IfDBNull(dbReader("CARUNVAN3"), ""), "'", " ")
                CARYETKILI2 = Replace(IfDBNull(dbReader("CARYETKILI2"), ""), "'", " ")
                CARYETKILI3 = Replace(IfDBNull(dbReader("CARYETKILI3"), ""), "'", " ")
                CAROZKOD1 = Replace(IfDBNull(dbReader("CAROZKOD1"), ""), "'", " ")
                CAROZKOD2 = Replace(IfDBNull(dbReader("CAROZKOD2"), ""), "'", " ")
                CAROZKOD3 = Replace(IfDBNull(dbReader("CAROZKOD3"), ""), "'", " ")
                CAROZKOD4 = Replace(IfDBNull(dbReader("CAROZKOD4"), ""), "'", " ")
                CAROZKOD5 = Replace(IfDBNull(dbReader("CAROZKOD5"), ""), "'", " ")
                CARDOVKOD1 = Replace(IfDBNull(dbReader("CARDOVKOD1"), ""), "'", " ")
                CARDOVTUR1 = Replace(IfDBNull(dbReader("CARDOVTUR1"), ""), "'", " ")
                CARACIK2 = Replace(IfDBNull(dbReader("CARACIK2"), ""), "'", " ")
                CARACIK3 = Replace(IfDBNull(dbReader("CARACIK3"), ""), "'", " ")
                CARACIK4 = Replace(IfDBNull(dbReader("CARACIK4"), ""), "'", " ")
                CARACIK5 = Replace(IfDBNull(dbReader("CARACIK5"), ""), "'", " ")

                CARGRUPKOD = Replace(IfDBNull(dbReader("CARGRUPKOD"), ""), "'", " ")
                CARKARALISTEFLAG = IfDBNull(dbReader("CARKARALISTEFLAG"), 0)
                CARKARALISTEACK = Replace(IfDBNull(dbReader("CARKARALISTEACK"), ""), "'", " ")

                CARGIRIRSTOP = IfDBNull(dbReader("CARGIRIRSTOP"), 0)
                CARCIKIRSTOP = IfDBNull(dbReader("CARCIKIRSTOP"), 0)
                CARGIRSIPTOPTUT = IfDBNull(dbReader("CARGIRSIPTOPTUT"), 0)
                CARCIKSIPTOPTUT = IfDBNull(dbReader("CARCIKSIPTOPTUT"), 0)


                ' Comes from the change table, or from the ISNULL default in full mode. The
                ' largest such value becomes the lower bound for the next incremental run.
                dteEditDate = IfDBNull(dbReader("dteEditDate"), DateSerial(1899, 12, 30))

                ' Incremental mode only: any local row with this key is deleted before inserting,
                ' so an updated record replaces the old one instead of adding a second row. In
                ' full mode the table was just recreated, so no delete is made.
                If bOnlyModified = True Then

                    dbCommandInsert = New SqlServerCe.SqlCeCommand
                    dbCommandInsert.Connection = dbConnCE
                    dbCommandInsert.CommandText = "DELETE FROM tbCARKART WHERE CARKOD = @CARKOD"
                    ' The key is re-read from the reader with the same IfDBNull and quote
                    ' replacement used for CARKOD above, so it equals the key held in the field.
                    dbCommandInsert.Parameters.Add(New SqlServerCe.SqlCeParameter("@CARKOD", "" & Replace(IfDBNull(dbReader("CARKOD"), ""), "'", " ")))
                    dbCommandInsert.ExecuteNonQuery()
                    dbCommandInsert.Dispose()
                End If

                ' Writes the current fields. bTransfer is never assigned in this loop, so every
                ' row gets the object's existing value.
                Call Insert_Local()
                ' Pumps the Windows message queue once per row so the form keeps responding and
                ' can show progress; other UI events can also run in the middle of the loop.
                System.Windows.Forms.Application.DoEvents()
            Loop

            ' Closing the reader releases the server connection before StopDBConn.
            dbReader.Close()

            ' Set only after the reader has been read to the end.
            bFlagReturnValue = True


        End With

        If bFlagStartDBConn = True Then
            StopDBConn()
        End If

        Return bFlagReturnValue

    End Function

    ''' <summary>
    ''' Sets every field to an empty value: "" for text, 0 for numbers, DateSerial(1900, 1, 1) for
    ''' dates. Unless bNoControl is True, it also makes sure tbCARKART exists locally. When dbConnCE
    ''' is not open, the object is still created but no table check is made.
    ''' </summary>
    Public Sub New(Optional bNoControl As Boolean = False)

        CARKOD = ""
        CARUNVAN = ""
        CARUNVAN2 = ""
        CARYETKILI = ""
        CARVERDAIRE = ""
        CARVERHESNO = ""
        CARACIK1 = ""
        CARCALFLAG = 0
        CARDERECE = ""
        CARUYARI = ""
        CARMUTABAKATTAR = DateSerial(1900, 1, 1)
        CARMUTABAKATTUT = 0
        CARGRUPKODU = ""
        CARSEKTORKODU = ""
        CARBOLGEKODU = ""
        CARYAZADRNO = 0
        CARFATADRNO = 0
        CARIRSADRNO = 0
        CARBORCTOP = 0
        CARALACAKTOP = 0
        CARBAKIYE = 0
        CARSEVNO = 0
        CARSTKALISFIYNO = ""
        CARSTKSATISFIYNO = ""
        CARLISFIYNO = ""
        CARISKYUZ = 0
        CARKREDILIMIT = 0
        CARRISKLIMIT = 0
        CARSIPALIMLIMIT = 0
        CARSIPSATIMLIMIT = 0
        CARHESAPGUN = 0
        CARVADENO = ""
        CARTEMINATTUT = 0
        CARTEMDOVKOD = ""
        CARTEMDOVTUR = ""
        CARMUAFGUN = 0
        CARUNVAN3 = ""
        CARYETKILI2 = ""
        CARYETKILI3 = ""
        CAROZKOD1 = ""
        CAROZKOD2 = ""
        CAROZKOD3 = ""
        CAROZKOD4 = ""
        CAROZKOD5 = ""
        CARDOVKOD1 = ""
        CARDOVTUR1 = ""
        CARACIK2 = ""
        CARACIK3 = ""
        CARACIK4 = ""
        CARACIK5 = ""
        CARGRUPKOD = ""
        CARKARALISTEFLAG = 0
        CARKARALISTEACK = ""
        CARGIRIRSTOP = 0
        CARCIKIRSTOP = 0
        CARGIRSIPTOPTUT = 0
        CARCIKSIPTOPTUT = 0


        dteEditDate = DateSerial(1900, 1, 1)

        ' With bNoControl True the constructor returns with only the field defaults set and never
        ' touches dbConnCE.
        If bNoControl = True Then
            Exit Sub
        End If


        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        'Table control
        Dim dbCommand As New SqlServerCe.SqlCeCommand
        Dim dbReader As SqlServerCe.SqlCeDataReader
        Dim bFlagTableOK As Boolean

        bFlagTableOK = False

        With dbCommand
            .Connection = dbConnCE
            ' INFORMATION_SCHEMA.TABLES returns a row only when a table named tbCARKART exists, so
            ' any row read marks it present.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES " & _
                            "WHERE TABLE_NAME ='tbCARKART'"

            dbReader = .ExecuteReader
            If dbReader.Read Then
                bFlagTableOK = True
            End If
            dbReader.Close()
            dbReader.Dispose()
            .Dispose()
        End With

        If bFlagTableOK = False Then
            ' Runs only when the table is absent, so CREATE TABLE never meets an existing table on
            ' this path.
            CreateTable_Local()


        End If


        ' Leaves dteEditDate at DateSerial(1900, 1, 1) after the table check, as set above.
        dteEditDate = DateSerial(1900, 1, 1)

    End Sub

    Private Function TextFieldNames() As String()
        Return New String() {"CARKOD", "CARUNVAN", "CARUNVAN2", "CARYETKILI", "CARVERDAIRE", "CARVERHESNO", "CARACIK1", _
                             "CARDERECE", "CARUYARI", "CARGRUPKODU", "CARSEKTORKODU", "CARBOLGEKODU", _
                             "CARSTKALISFIYNO", "CARSTKSATISFIYNO", "CARLISFIYNO", "CARVADENO", "CARTEMDOVKOD", "CARTEMDOVTUR", _
                             "CARUNVAN3", "CARYETKILI2", "CARYETKILI3", "CAROZKOD1", "CAROZKOD2", "CAROZKOD3", "CAROZKOD4", _
                             "CAROZKOD5", "CARDOVKOD1", "CARDOVTUR1", "CARACIK2", "CARACIK3", "CARACIK4", "CARACIK5", _
                             "CARGRUPKOD", "CARKARALISTEACK"}
    End Function

    ''' <summary>
    ''' Each value passes through Trim, so leading and trailing spaces never reach the database
    ''' through these parameters: " ABC " is stored as "ABC". Trim of a Nothing field yields an
    ''' empty string.
    ''' </summary>
    Private Function TextFieldValues() As String()
        Return New String() {Trim(CARKOD), Trim(CARUNVAN), Trim(CARUNVAN2), Trim(CARYETKILI), Trim(CARVERDAIRE), Trim(CARVERHESNO), Trim(CARACIK1), _
                             Trim(CARDERECE), Trim(CARUYARI), Trim(CARGRUPKODU), Trim(CARSEKTORKODU), Trim(CARBOLGEKODU), _
                             Trim(CARSTKALISFIYNO), Trim(CARSTKSATISFIYNO), Trim(CARLISFIYNO), Trim(CARVADENO), Trim(CARTEMDOVKOD), Trim(CARTEMDOVTUR), _
                             Trim(CARUNVAN3), Trim(CARYETKILI2), Trim(CARYETKILI3), Trim(CAROZKOD1), Trim(CAROZKOD2), Trim(CAROZKOD3), Trim(CAROZKOD4), _
                             Trim(CAROZKOD5), Trim(CARDOVKOD1), Trim(CARDOVTUR1), Trim(CARACIK2), Trim(CARACIK3), Trim(CARACIK4), Trim(CARACIK5), _
                             Trim(CARGRUPKOD), Trim(CARKARALISTEACK)}
    End Function

    Private Sub AddTextParameters(ByVal oCommand As SqlClient.SqlCommand)
        Dim sNames() As String = TextFieldNames()
        Dim sValues() As String = TextFieldValues()
        Dim i As Integer
        ' Runs over the names array; with both arrays at 34 entries, 34 parameters are added.
        For i = 0 To sNames.Length - 1
            oCommand.Parameters.Add(New SqlClient.SqlParameter("@s" & sNames(i), sValues(i)))
        Next
    End Sub

    ''' <summary>
    ''' SQL Server CE overload with the same naming, used by Insert_Local and Update_Local; the
    ''' compiler picks it from the command's type.
    ''' </summary>
    Private Sub AddTextParameters(ByVal oCommand As SqlServerCe.SqlCeCommand)
        Dim sNames() As String = TextFieldNames()
        Dim sValues() As String = TextFieldValues()
        Dim i As Integer
        For i = 0 To sNames.Length - 1
            oCommand.Parameters.Add(New SqlServerCe.SqlCeParameter("@s" & sNames(i), sValues(i)))
        Next
    End Sub

    ''' <summary>
    ''' Drops the local tbCARKART when it exists. It does nothing when the table is missing or
    ''' dbConnCE is not open. Afterwards, local reads and writes have no table until
    ''' CreateTable_Local runs again.
    ''' </summary>
    Public Sub DropTable()

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        'Table control
        Dim dbCommand As New SqlServerCe.SqlCeCommand
        Dim dbReader As SqlServerCe.SqlCeDataReader
        Dim bFlagTableOK As Boolean

        bFlagTableOK = False

        With dbCommand
            .Connection = dbConnCE
            ' The same existence check as the constructor; a row read means the table is there.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES " & _
                            "WHERE TABLE_NAME ='tbCARKART'"

            dbReader = .ExecuteReader
            If dbReader.Read Then
                bFlagTableOK = True
            End If
            dbReader.Close()
            dbReader.Dispose()
            .Dispose()
        End With

        If bFlagTableOK = True Then
            ' A fresh command is created because the one above was disposed after the existence
            ' check.
            dbCommand = New SqlServerCe.SqlCeCommand
            dbCommand.Connection = dbConnCE
            dbCommand.CommandText = "DROP TABLE tbCARKART"
            dbCommand.ExecuteNonQuery()
            dbCommand.Dispose()
        End If


    End Sub

End Class
