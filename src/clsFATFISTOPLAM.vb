' Holds one FATFISTOPLAM record in public fields and moves it between a local SQL Server Compact
' table and a remote SQL Server table. The local methods create, insert, update, delete and select
' rows over the shared dbConnCE connection. The server methods get dbConn through StartDBConn and
' show a message box when it cannot connect. Every method reads or writes the public fields
' directly, so a caller sets FFTREFNO and FFTKONU before Select_Local or Delete_Local, and fills
' the fields before an insert or upload. Download_All_FromServer reuses the same fields as a
' cursor, filling them from each server row and then calling Insert_Local.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

''' <summary>
''' One invoice or receipt total row. The public fields mirror the columns of the local
''' tbFATFISTOPLAM table and the server FATFISTOPLAM table; bTransfer exists only in the local table
''' and is never sent to or read from the server. The local table also has dteEditDate, which is
''' left to its column default.
''' </summary>
Public Class clsFATFISTOPLAM
    Public FFTREFNO As Long         ' REFNO
    ''' <summary>
    ''' Set to DateSerial(1900, 1, 1) by the constructor, and by the server reads when the column is
    ''' null.
    ''' </summary>
    Public FFTTAR As Date
    Public FFTTIPI As Long
    Public FFTGCFLAG As Long
    Public FFTKAYONC As Long
    Public FFTIPTALFLAG As Long
    Public FFTKAYNAK As Long
    Public FFTIADEFLAG As Long
    Public FFTKDVDAHILFLAG As Long
    ''' <summary>
    ''' The String fields are trimmed and sent as command parameters on the local insert, local
    ''' update and upload paths. Only InsertQuery splices them into the SQL text, with each
    ''' apostrophe doubled.
    ''' </summary>
    Public FFTCARKOD As String
    Public FFTEVRAKNO1 As String
    Public FFTEVRAKNO2 As String
    Public FFTEVRAKNO3 As String
    Public FFTKONU As Long
    Public FFTBASLIK As String
    ''' <summary>
    ''' The Double fields pass through CommaToPoint and are spliced into the SQL text as literals
    ''' rather than sent as parameters.
    ''' </summary>
    Public FFTTUTAR As Double
    Public FFTMATRAH As Double
    Public FFTORAN As Double
    Public FFTKDVORAN As Double
    Public FFTDOVKOD As String
    Public FFTDOVTUR As String
    Public FFTDOVTUTAR As Double
    Public FFTVADETAR As Date
    Public FFTFORMUL As String
    Public FFTKOSUL As String
    ''' <summary>
    ''' The constructor never assigns this field, so it starts at the Long default of 0. No server
    ''' read overwrites it, so rows written by Download_All_FromServer all carry whatever value the
    ''' object held before the download.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Builds the local table with an identity MID column as its only key, so nothing in the schema
    ''' stops two rows from sharing FFTREFNO and FFTKONU. Running it when the table already exists
    ''' makes ExecuteNonQuery fail, which is why the constructor checks INFORMATION_SCHEMA first.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim UpdSQL As New SqlCeCommand
        With UpdSQL
            .Connection = dbConnCE
            ' The column order here differs from the INSERT lists, which is harmless because every
            ' insert names its columns. dteEditDate is the only column no method writes, so it
            ' always keeps its default.
            .CommandText = "CREATE TABLE tbFATFISTOPLAM(MID INT IDENTITY(1,1) PRIMARY KEY ,FFTREFNO INT DEFAULT 0 " & _
                           " ,FFTTAR DATETIME DEFAULT 0 " & _
                           ",FFTTIPI INT DEFAULT 0 " & _
                           ",FFTGCFLAG INT DEFAULT 0 " & _
                           ",FFTKAYONC INT DEFAULT 0 " & _
                           ",FFTIPTALFLAG INT DEFAULT 0 " & _
                           ",FFTKAYNAK INT DEFAULT 0 " & _
                           ",FFTIADEFLAG INT DEFAULT 0 " & _
                           " ,FFTKDVDAHILFLAG INT DEFAULT 0 " & _
                           ",FFTCARKOD nVARCHAR(40)  DEFAULT ''" & _
                           ",FFTEVRAKNO1 nVARCHAR(15)  DEFAULT ''" & _
                           ",FFTEVRAKNO2 nVARCHAR(15)  DEFAULT ''" & _
                           ",FFTEVRAKNO3 nVARCHAR(15)  DEFAULT ''" & _
                           ",FFTKONU INT DEFAULT 0 " & _
                           ",FFTBASLIK nVARCHAR(40)  DEFAULT '' " & _
                           ",FFTTUTAR FLOAT DEFAULT 0 " & _
                           ",FFTMATRAH FLOAT DEFAULT 0 " & _
                           ",FFTORAN FLOAT DEFAULT 0 " & _
                           ",FFTKDVORAN FLOAT DEFAULT 0 " & _
                           ",FFTDOVKOD nVARCHAR(10)  DEFAULT ''" & _
                           ",FFTDOVTUR nVARCHAR(10)  DEFAULT ''" & _
                           ",FFTDOVTUTAR FLOAT DEFAULT 0 " & _
                           " ,FFTVADETAR DATETIME DEFAULT 0 " & _
                           ",bTransfer INT DEFAULT 0" & _
                           ",FFTFORMUL nVARCHAR(80)  DEFAULT ''" & _
                           ",FFTKOSUL nVARCHAR(80)  DEFAULT ''" & _
                           ",dteEditDate DATETIME DEFAULT 0)"

            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Writes the current field values as a new local row, without checking whether a row with the
    ''' same FFTREFNO and FFTKONU already exists. Download_All_FromServer calls it once per server
    ''' row, after deleting any matching local copy.
    ''' </summary>
    Public Function Insert_Local()
        Dim UpdSQL As New SqlCeCommand
        With UpdSQL
            .Connection = dbConnCE

            ' Integers and dates are concatenated straight into the text, while the nine string
            ' fields go through the @ parameters added below. The placeholders and the
            ' Parameters.Add calls must stay in step if a column is added.
            .CommandText = "INSERT INTO tbFATFISTOPLAM (" & _
            "FFTREFNO, FFTTAR,FFTTIPI,FFTGCFLAG,FFTKAYONC,FFTIPTALFLAG,FFTKAYNAK,FFTIADEFLAG, " & _
            "FFTKDVDAHILFLAG,FFTCARKOD,FFTEVRAKNO1,FFTEVRAKNO2,FFTEVRAKNO3,FFTKONU,FFTBASLIK, " & _
            "FFTTUTAR,FFTMATRAH,FFTORAN,FFTKDVORAN,FFTDOVKOD,FFTDOVTUR,FFTDOVTUTAR, " & _
            "FFTVADETAR,bTransfer,FFTFORMUL,FFTKOSUL) " & _
                "VALUES (" & _
                    FFTREFNO & ", " & _
                    SQLDateTime(FFTTAR) & "," & _
                    FFTTIPI & "," & _
                    FFTGCFLAG & "," & _
                    FFTKAYONC & "," & _
                    FFTIPTALFLAG & "," & _
                    FFTKAYNAK & "," & _
                    FFTIADEFLAG & ", " & _
                    FFTKDVDAHILFLAG & "," & _
                    "@FFTCARKOD," & _
                    "@FFTEVRAKNO1," & _
                    "@FFTEVRAKNO2," & _
                    "@FFTEVRAKNO3," & _
                    FFTKONU & "," & _
                    "@FFTBASLIK, " & _
                    CommaToPoint(FFTTUTAR) & "," & _
                    CommaToPoint(FFTMATRAH) & "," & _
                    CommaToPoint(FFTORAN) & "," & _
                    CommaToPoint(FFTKDVORAN) & "," & _
                    "@FFTDOVKOD," & _
                    "@FFTDOVTUR," & _
                    CommaToPoint(FFTDOVTUTAR) & ", " & _
                    SQLDateTime(FFTVADETAR) & "," & _
                    bTransfer & "," & _
                    "@FFTFORMUL," & _
                    "@FFTKOSUL)"
            ' Trim drops leading and trailing spaces, so a stored code never keeps the padding a
            ' fixed-width source may have had.
            .Parameters.Add(New SqlCeParameter("@FFTCARKOD", Trim(FFTCARKOD)))
            .Parameters.Add(New SqlCeParameter("@FFTEVRAKNO1", Trim(FFTEVRAKNO1)))
            .Parameters.Add(New SqlCeParameter("@FFTEVRAKNO2", Trim(FFTEVRAKNO2)))
            .Parameters.Add(New SqlCeParameter("@FFTEVRAKNO3", Trim(FFTEVRAKNO3)))
            .Parameters.Add(New SqlCeParameter("@FFTBASLIK", Trim(FFTBASLIK)))
            .Parameters.Add(New SqlCeParameter("@FFTDOVKOD", Trim(FFTDOVKOD)))
            .Parameters.Add(New SqlCeParameter("@FFTDOVTUR", Trim(FFTDOVTUR)))
            .Parameters.Add(New SqlCeParameter("@FFTFORMUL", Trim(FFTFORMUL)))
            .Parameters.Add(New SqlCeParameter("@FFTKOSUL", Trim(FFTKOSUL)))

            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function
    ''' <summary>
    ''' Rewrites every column of the local rows matching FFTREFNO alone. Unlike Delete_Local and
    ''' Select_Local, FFTKONU is not part of the filter, so every local row that shares the
    ''' reference number gets the same values, FFTKONU included.
    ''' </summary>
    Public Function Update_Local()
        Dim UpdSQL As New SqlCeCommand
        With UpdSQL
            .Connection = dbConnCE
            ' FFTREFNO appears in both SET and WHERE from the same field, so this method cannot
            ' change a row's reference number.
            .CommandText = "UPDATE tbFATFISTOPLAM " & _
                "SET " & _
                    "FFTREFNO = " & FFTREFNO & ",FFTTAR = " & SQLDateTime(FFTTAR) & ",FFTTIPI = " & _
                    FFTTIPI & ",FFTGCFLAG = " & FFTGCFLAG & ",FFTKAYONC = " & FFTKAYONC & ",FFTIPTALFLAG = " & _
                    FFTIPTALFLAG & ",FFTKAYNAK = " & FFTKAYNAK & ",FFTIADEFLAG = " & FFTIADEFLAG & ",FFTKDVDAHILFLAG = " & _
                    FFTKDVDAHILFLAG & ",FFTCARKOD = @FFTCARKOD,FFTEVRAKNO1 = @FFTEVRAKNO1" & _
                    ",FFTEVRAKNO2 = @FFTEVRAKNO2,FFTEVRAKNO3 = @FFTEVRAKNO3" & _
                    ",FFTKONU = " & FFTKONU & ",FFTBASLIK = @FFTBASLIK,FFTTUTAR = " & CommaToPoint(FFTTUTAR) & _
                    ",FFTMATRAH = " & CommaToPoint(FFTMATRAH) & ",FFTORAN = " & CommaToPoint(FFTORAN) & ",FFTKDVORAN = " & CommaToPoint(FFTKDVORAN) & _
                    ",FFTDOVKOD = @FFTDOVKOD,FFTDOVTUR = @FFTDOVTUR,FFTDOVTUTAR = " & CommaToPoint(FFTDOVTUTAR) & _
                    ",FFTVADETAR = " & SQLDateTime(FFTVADETAR) & ",FFTFORMUL = " & _
                    "@FFTFORMUL,FFTKOSUL = @FFTKOSUL ,bTransfer = " & bTransfer & " WHERE FFTREFNO = " & FFTREFNO
            .Parameters.Add(New SqlCeParameter("@FFTCARKOD", Trim(FFTCARKOD)))
            .Parameters.Add(New SqlCeParameter("@FFTEVRAKNO1", Trim(FFTEVRAKNO1)))
            .Parameters.Add(New SqlCeParameter("@FFTEVRAKNO2", Trim(FFTEVRAKNO2)))
            .Parameters.Add(New SqlCeParameter("@FFTEVRAKNO3", Trim(FFTEVRAKNO3)))
            .Parameters.Add(New SqlCeParameter("@FFTBASLIK", Trim(FFTBASLIK)))
            .Parameters.Add(New SqlCeParameter("@FFTDOVKOD", Trim(FFTDOVKOD)))
            .Parameters.Add(New SqlCeParameter("@FFTDOVTUR", Trim(FFTDOVTUR)))
            .Parameters.Add(New SqlCeParameter("@FFTFORMUL", Trim(FFTFORMUL)))
            .Parameters.Add(New SqlCeParameter("@FFTKOSUL", Trim(FFTKOSUL)))

            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function
    ''' <summary>
    ''' Removes the local rows matching both FFTREFNO and FFTKONU, the same pair of keys that
    ''' Select_Local uses.
    ''' </summary>
    Public Sub Delete_Local()
        Dim delSQL As New SqlCeCommand
        With delSQL
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbFATFISTOPLAM WHERE " & _
            "FFTREFNO = " & FFTREFNO & " AND " & _
            "FFTKONU = " & FFTKONU

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the local row keyed by the current FFTREFNO and FFTKONU into the fields. It returns
    ''' False only when the local connection is not open.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim selSQL As New SqlCeCommand
        Dim selRD As SqlCeDataReader

        ' Function-name assignment sets the return value early, so each Exit Function before the
        ' final assignment returns False.
        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With selSQL
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbFATFISTOPLAM WHERE " & _
                            "FFTREFNO = " & FFTREFNO & " AND " & _
                            "FFTKONU = " & FFTKONU

            selRD = .ExecuteReader()
            ' With no matching row, the fields keep their previous values and the method still
            ' returns True. A caller cannot tell a hit from a miss by the result alone.
            If selRD.Read Then
                ' Each reader item is converted implicitly to the field's type. The table defaults
                ' give every column a value unless a row was written with explicit nulls.
                FFTREFNO = selRD.Item("FFTREFNO")
                FFTTAR = selRD.Item("FFTTAR")
                FFTTIPI = selRD.Item("FFTTIPI")
                FFTGCFLAG = selRD.Item("FFTGCFLAG")
                FFTKAYONC = selRD.Item("FFTKAYONC")
                FFTIPTALFLAG = selRD.Item("FFTIPTALFLAG")
                FFTKAYNAK = selRD.Item("FFTKAYNAK")
                FFTIADEFLAG = selRD.Item("FFTIADEFLAG")
                FFTKDVDAHILFLAG = selRD.Item("FFTKDVDAHILFLAG")
                FFTCARKOD = selRD.Item("FFTCARKOD")
                FFTEVRAKNO1 = selRD.Item("FFTEVRAKNO1")
                FFTEVRAKNO2 = selRD.Item("FFTEVRAKNO2")
                FFTEVRAKNO3 = selRD.Item("FFTEVRAKNO3")
                FFTKONU = selRD.Item("FFTKONU")
                FFTBASLIK = selRD.Item("FFTBASLIK")
                FFTTUTAR = selRD.Item("FFTTUTAR")
                FFTMATRAH = selRD.Item("FFTMATRAH")
                FFTORAN = selRD.Item("FFTORAN")
                FFTKDVORAN = selRD.Item("FFTKDVORAN")
                FFTDOVKOD = selRD.Item("FFTDOVKOD")
                FFTDOVTUR = selRD.Item("FFTDOVTUR")
                FFTDOVTUTAR = selRD.Item("FFTDOVTUTAR")
                FFTVADETAR = selRD.Item("FFTVADETAR")
                bTransfer = selRD.Item("bTransfer")
                FFTFORMUL = selRD.Item("FFTFORMUL")
                FFTKOSUL = selRD.Item("FFTKOSUL")
            End If

            selRD.Close()
            selRD.Dispose()

            .Dispose()
        End With

        Select_Local = True
    End Function

    ''' <summary>
    ''' Reads the server row for the current FFTREFNO into the fields. FFTKONU is not part of the
    ''' filter, so when several server rows share the reference number, only the first one the
    ''' reader returns is used.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim selSQL As New SqlClient.SqlCommand
        Dim selRD As SqlClient.SqlDataReader
        Dim bConnChk As Boolean

        Select_Online = False
        bConnChk = False

        ' On a failed connection the user sees a message and the function returns False. No fields
        ' are touched.
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        Else
            bConnChk = True
        End If

        With selSQL
            .Connection = dbConn
            .CommandText = "SELECT " & _
                "FFTREFNO, FFTTAR,FFTTIPI,FFTGCFLAG,FFTKAYONC,FFTIPTALFLAG,FFTKAYNAK,FFTIADEFLAG, " & _
                "FFTKDVDAHILFLAG,FFTCARKOD,FFTEVRAKNO1,FFTEVRAKNO2,FFTEVRAKNO3,FFTKONU,FFTBASLIK, " & _
                "FFTTUTAR,FFTMATRAH,FFTORAN,FFTKDVORAN,FFTDOVKOD,FFTDOVTUR,FFTDOVTUTAR, " & _
                "FFTVADETAR,FFTFORMUL,FFTKOSUL FROM FATFISTOPLAM WHERE FFTREFNO = " & FFTREFNO

            selRD = .ExecuteReader()

            ' With no matching row the fields keep their old values, and the method still returns
            ' True after the reader closes.
            If selRD.Read Then
                ' Null server columns fall back through IfDBNull to 0, an empty string, or
                ' 1900-01-01, which matches the defaults the constructor sets.
                FFTREFNO = IfDBNull(selRD.Item("FFTREFNO"), 0)
                FFTTAR = IfDBNull(selRD.Item("FFTTAR"), DateSerial(1900, 1, 1))
                FFTTIPI = IfDBNull(selRD.Item("FFTTIPI"), 0)
                FFTGCFLAG = IfDBNull(selRD.Item("FFTGCFLAG"), 0)
                FFTKAYONC = IfDBNull(selRD.Item("FFTKAYONC"), 0)
                FFTIPTALFLAG = IfDBNull(selRD.Item("FFTIPTALFLAG"), 0)
                FFTKAYNAK = IfDBNull(selRD.Item("FFTKAYNAK"), 0)
                FFTIADEFLAG = IfDBNull(selRD.Item("FFTIADEFLAG"), 0)
                FFTKDVDAHILFLAG = IfDBNull(selRD.Item("FFTKDVDAHILFLAG"), 0)
                ' Apostrophes in server text are turned into spaces, so a value such as O'NEIL is
                ' stored as O NEIL. This also holds on the download path.
                FFTCARKOD = Replace(IfDBNull(selRD.Item("FFTCARKOD"), ""), "'", " ")
                FFTEVRAKNO1 = Replace(IfDBNull(selRD.Item("FFTEVRAKNO1"), ""), "'", " ")
                FFTEVRAKNO2 = Replace(IfDBNull(selRD.Item("FFTEVRAKNO2"), ""), "'", " ")
                FFTEVRAKNO3 = Replace(IfDBNull(selRD.Item("FFTEVRAKNO3"), ""), "'", " ")
                FFTKONU = IfDBNull(selRD.Item("FFTKONU"), 0)
                FFTBASLIK = Replace(IfDBNull(selRD.Item("FFTBASLIK"), ""), "'", " ")
                FFTTUTAR = IfDBNull(selRD.Item("FFTTUTAR"), 0)
                FFTMATRAH = IfDBNull(selRD.Item("FFTMATRAH"), 0)
                FFTORAN = IfDBNull(selRD.Item("FFTORAN"), 0)
                FFTKDVORAN = IfDBNull(selRD.Item("FFTKDVORAN"), 0)
                FFTDOVKOD = Replace(IfDBNull(selRD.Item("FFTDOVKOD"), ""), "'", " ")
                FFTDOVTUR = Replace(IfDBNull(selRD.Item("FFTDOVTUR"), ""), "'", " ")
                FFTDOVTUTAR = IfDBNull(selRD.Item("FFTDOVTUTAR"), 0)
                FFTVADETAR = IfDBNull(selRD.Item("FFTVADETAR"), DateSerial(1900, 1, 1))
                FFTFORMUL = Replace(IfDBNull(selRD.Item("FFTFORMUL"), ""), "'", " ")
                FFTKOSUL = Replace(IfDBNull(selRD.Item("FFTKOSUL"), ""), "'", " ")
            End If
            selRD.Close()

            Select_Online = True

            If bConnChk = False Then StopDBConn()
        End With

    End Function

    ''' <summary>
    ''' Inserts the current field values as a new server row and returns True on success. bTransfer
    ''' is left out because the server table has no such column.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' Any runtime error after this point, including a failed ExecuteNonQuery, jumps to SndErr.
        ' There the error number and description are shown and False is returned.
        On Error GoTo SndErr

        Dim updCMD As SqlClient.SqlCommand
        Dim bConnChk As Boolean

        UploadToServer = False
        updCMD = New SqlClient.SqlCommand

        ' The local connection must be open even though only the server is written. A caller whose
        ' local database is closed gets a message and False.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        bConnChk = False
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        Else
            bConnChk = True
        End If

        updCMD.Connection = dbConn
        With updCMD
            ' This uses the same column list and value layout as Insert_Local minus bTransfer. The
            ' strings go as SqlClient parameters, while numbers and dates are spliced in.
            .CommandText = "INSERT INTO FATFISTOPLAM (" & _
            "FFTREFNO, FFTTAR,FFTTIPI,FFTGCFLAG,FFTKAYONC,FFTIPTALFLAG,FFTKAYNAK,FFTIADEFLAG, " & _
            "FFTKDVDAHILFLAG,FFTCARKOD,FFTEVRAKNO1,FFTEVRAKNO2,FFTEVRAKNO3,FFTKONU,FFTBASLIK, " & _
            "FFTTUTAR,FFTMATRAH,FFTORAN,FFTKDVORAN,FFTDOVKOD,FFTDOVTUR,FFTDOVTUTAR, " & _
            "FFTVADETAR,FFTFORMUL,FFTKOSUL) " & _
                "VALUES (" & _
                    FFTREFNO & ", " & _
                    SQLDateTime(FFTTAR) & "," & _
                    FFTTIPI & "," & _
                    FFTGCFLAG & "," & _
                    FFTKAYONC & "," & _
                    FFTIPTALFLAG & "," & _
                    FFTKAYNAK & "," & _
                    FFTIADEFLAG & ", " & _
                    FFTKDVDAHILFLAG & "," & _
                    "@FFTCARKOD," & _
                    "@FFTEVRAKNO1," & _
                    "@FFTEVRAKNO2," & _
                    "@FFTEVRAKNO3," & _
                    FFTKONU & "," & _
                    "@FFTBASLIK, " & _
                    CommaToPoint(FFTTUTAR) & "," & _
                    CommaToPoint(FFTMATRAH) & "," & _
                    CommaToPoint(FFTORAN) & "," & _
                    CommaToPoint(FFTKDVORAN) & "," & _
                    "@FFTDOVKOD," & _
                    "@FFTDOVTUR," & _
                    CommaToPoint(FFTDOVTUTAR) & ", " & _
                    SQLDateTime(FFTVADETAR) & "," & _
                    "@FFTFORMUL," & _
                    "@FFTKOSUL)"
            .Parameters.Add(New SqlClient.SqlParameter("@FFTCARKOD", Trim(FFTCARKOD)))
            .Parameters.Add(New SqlClient.SqlParameter("@FFTEVRAKNO1", Trim(FFTEVRAKNO1)))
            .Parameters.Add(New SqlClient.SqlParameter("@FFTEVRAKNO2", Trim(FFTEVRAKNO2)))
            .Parameters.Add(New SqlClient.SqlParameter("@FFTEVRAKNO3", Trim(FFTEVRAKNO3)))
            .Parameters.Add(New SqlClient.SqlParameter("@FFTBASLIK", Trim(FFTBASLIK)))
            .Parameters.Add(New SqlClient.SqlParameter("@FFTDOVKOD", Trim(FFTDOVKOD)))
            .Parameters.Add(New SqlClient.SqlParameter("@FFTDOVTUR", Trim(FFTDOVTUR)))
            .Parameters.Add(New SqlClient.SqlParameter("@FFTFORMUL", Trim(FFTFORMUL)))
            .Parameters.Add(New SqlClient.SqlParameter("@FFTKOSUL", Trim(FFTKOSUL)))

            .ExecuteNonQuery()
        End With

        If bConnChk = False Then StopDBConn()

        UploadToServer = True
        Exit Function

SndErr:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Returns the server INSERT statement as plain text instead of running it, with every string
    ''' inlined as a quoted literal. For example, a FFTBASLIK of O'NEIL is written as 'O''NEIL', so
    ''' the doubled apostrophe stays inside the literal.
    ''' </summary>
    Public Function InsertQuery() As String
        On Error GoTo SndErr

        ' This is the value returned if building the string below raises an error. In that case
        ' control reaches SndErr, shows the message, and the caller receives an empty string.
        InsertQuery = ""
        Return "INSERT INTO FATFISTOPLAM (" & _
            "FFTREFNO, FFTTAR,FFTTIPI,FFTGCFLAG,FFTKAYONC,FFTIPTALFLAG,FFTKAYNAK,FFTIADEFLAG, " & _
            "FFTKDVDAHILFLAG,FFTCARKOD,FFTEVRAKNO1,FFTEVRAKNO2,FFTEVRAKNO3,FFTKONU,FFTBASLIK, " & _
            "FFTTUTAR,FFTMATRAH,FFTORAN,FFTKDVORAN,FFTDOVKOD,FFTDOVTUR,FFTDOVTUTAR, " & _
            "FFTVADETAR,FFTFORMUL,FFTKOSUL) " & _
                "VALUES (" & _
                    FFTREFNO & ", " & _
                    SQLDateTime(FFTTAR) & "," & _
                    FFTTIPI & "," & _
                    FFTGCFLAG & "," & _
                    FFTKAYONC & "," & _
                    FFTIPTALFLAG & "," & _
                    FFTKAYNAK & "," & _
                    FFTIADEFLAG & ", " & _
                    FFTKDVDAHILFLAG & ",'" & _
                    Replace(Trim(FFTCARKOD), "'", "''") & "','" & _
                    Replace(Trim(FFTEVRAKNO1), "'", "''") & "','" & _
                    Replace(Trim(FFTEVRAKNO2), "'", "''") & "','" & _
                    Replace(Trim(FFTEVRAKNO3), "'", "''") & "'," & _
                    FFTKONU & ",'" & _
                    Replace(Trim(FFTBASLIK), "'", "''") & "', " & _
                    CommaToPoint(FFTTUTAR) & "," & _
                    CommaToPoint(FFTMATRAH) & "," & _
                    CommaToPoint(FFTORAN) & "," & _
                    CommaToPoint(FFTKDVORAN) & ",'" & _
                    Replace(Trim(FFTDOVKOD), "'", "''") & "','" & _
                    Replace(Trim(FFTDOVTUR), "'", "''") & "'," & _
                    CommaToPoint(FFTDOVTUTAR) & ", " & _
                    SQLDateTime(FFTVADETAR) & ",'" & _
                    Replace(FFTFORMUL, "'", "''") & "','" & _
                    Replace(FFTKOSUL, "'", "''") & "')"

' Reached only through On Error, because the Return above leaves the function on the normal path.
SndErr:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server rows into the local table by loading each row into this object's fields and
    ''' calling Insert_Local. It returns True once the server reader has been read to the end.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim selSQL As New SqlClient.SqlCommand
        Dim selCE As SqlCeCommand
        Dim selRD As SqlClient.SqlDataReader
        Dim selRDCE As SqlCeDataReader
        Dim bService As Boolean
        Dim StrModified As String

        Download_All_FromServer = False
        bService = False

        ' The local connection is assumed to be open, because none of the dbConnCE commands below
        ' check its state.
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        Else
            bService = True
        End If

        ' A full download first empties the local table, so afterwards it holds exactly the rows
        ' the server returned.
        If bOnlyModified = False Then
            selCE = New SqlCeCommand
            selCE.Connection = dbConnCE
            selCE.CommandText = "DELETE FROM tbFATFISTOPLAM"

            selCE.ExecuteNonQuery()
            selCE.Dispose()
        Else
            ' The server query reads no edit stamp, so StrModified stays empty and a modified-only
            ' download reads every server row again, replacing each local copy in the loop below.
            selCE = New SqlCeCommand
            selCE.Connection = dbConnCE
            selCE.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbFATFISTOPLAM"
            selRDCE = selCE.ExecuteReader()
            If selRDCE.Read Then
            End If
            selRDCE.Close()
            selRDCE.Dispose()
            selCE.Dispose()
        End If

        With selSQL
            .Connection = dbConn

            ' The fixed 1=1 condition lets StrModified be appended as a clause starting with AND
            ' without special-casing the first condition.
            .CommandText = "SELECT " & _
                "FFTREFNO, FFTTAR,FFTTIPI,FFTGCFLAG,FFTKAYONC,FFTIPTALFLAG,FFTKAYNAK,FFTIADEFLAG, " & _
                "FFTKDVDAHILFLAG,FFTCARKOD,FFTEVRAKNO1,FFTEVRAKNO2,FFTEVRAKNO3,FFTKONU,FFTBASLIK, " & _
                "FFTTUTAR,FFTMATRAH,FFTORAN,FFTKDVORAN,FFTDOVKOD,FFTDOVTUR,FFTDOVTUTAR, " & _
                "FFTVADETAR,FFTFORMUL,FFTKOSUL FROM FATFISTOPLAM " & _
                "WHERE 1=1 " & StrModified & " "

            selRD = .ExecuteReader()

            ' Each iteration overwrites every field except bTransfer. After the loop, the object
            ' holds the last server row, or its previous values if the server returned no rows.
            While selRD.Read()
                FFTREFNO = IfDBNull(selRD.Item("FFTREFNO"), 0)
                FFTTAR = IfDBNull(selRD.Item("FFTTAR"), DateSerial(1900, 1, 1))
                FFTTIPI = IfDBNull(selRD.Item("FFTTIPI"), 0)
                FFTGCFLAG = IfDBNull(selRD.Item("FFTGCFLAG"), 0)
                FFTKAYONC = IfDBNull(selRD.Item("FFTKAYONC"), 0)
                FFTIPTALFLAG = IfDBNull(selRD.Item("FFTIPTALFLAG"), 0)
                FFTKAYNAK = IfDBNull(selRD.Item("FFTKAYNAK"), 0)
                FFTIADEFLAG = IfDBNull(selRD.Item("FFTIADEFLAG"), 0)
                FFTKDVDAHILFLAG = IfDBNull(selRD.Item("FFTKDVDAHILFLAG"), 0)
                FFTCARKOD = Replace(IfDBNull(selRD.Item("FFTCARKOD"), ""), "'", " ")
                FFTEVRAKNO1 = Replace(IfDBNull(selRD.Item("FFTEVRAKNO1"), ""), "'", " ")
                FFTEVRAKNO2 = Replace(IfDBNull(selRD.Item("FFTEVRAKNO2"), ""), "'", " ")
                FFTEVRAKNO3 = Replace(IfDBNull(selRD.Item("FFTEVRAKNO3"), ""), "'", " ")
                FFTKONU = IfDBNull(selRD.Item("FFTKONU"), 0)
                FFTBASLIK = Replace(IfDBNull(selRD.Item("FFTBASLIK"), ""), "'", " ")
                FFTTUTAR = IfDBNull(selRD.Item("FFTTUTAR"), 0)
                FFTMATRAH = IfDBNull(selRD.Item("FFTMATRAH"), 0)
                FFTORAN = IfDBNull(selRD.Item("FFTORAN"), 0)
                FFTKDVORAN = IfDBNull(selRD.Item("FFTKDVORAN"), 0)
                FFTDOVKOD = Replace(IfDBNull(selRD.Item("FFTDOVKOD"), ""), "'", " ")
                FFTDOVTUR = Replace(IfDBNull(selRD.Item("FFTDOVTUR"), ""), "'", " ")
                FFTDOVTUTAR = IfDBNull(selRD.Item("FFTDOVTUTAR"), 0)
                FFTVADETAR = IfDBNull(selRD.Item("FFTVADETAR"), DateSerial(1900, 1, 1))
                FFTFORMUL = Replace(IfDBNull(selRD.Item("FFTFORMUL"), ""), "'", " ")
                FFTKOSUL = Replace(IfDBNull(selRD.Item("FFTKOSUL"), ""), "'", " ")

                ' A fresh command is built for each row and disposed right after the delete, so no
                ' parameters are carried over between rows.
                selCE = New SqlCeCommand
                selCE.Connection = dbConnCE
                ' Deletes the local row with the same FFTREFNO and FFTKONU, so running the download
                ' again replaces it instead of adding a second copy.
                selCE.CommandText = "DELETE FROM tbFATFISTOPLAM WHERE FFTREFNO ='" & selRD("FFTREFNO") & "' AND FFTKONU = @FFTKONU"
                selCE.Parameters.AddWithValue("@FFTKONU", FFTKONU)
                selCE.ExecuteNonQuery()
                selCE.Dispose()
                ' Insert_Local reads the fields just filled from the server row, so this call must
                ' stay after all the assignments above.
                Insert_Local()
            End While
            selRD.Close()

            Download_All_FromServer = True

            If bService = False Then StopDBConn()
        End With
    End Function

    ''' <summary>
    ''' Resets every server-mirrored field to 0, an empty string or 1900-01-01. Then, unless
    ''' bNoControl is True, it makes sure the local table exists.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        MyBase.New()

        FFTREFNO = 0
        FFTTAR = DateSerial(1900, 1, 1)
        FFTTIPI = 0
        FFTGCFLAG = 0
        FFTKAYONC = 0
        FFTIPTALFLAG = 0
        FFTKAYNAK = 0
        FFTIADEFLAG = 0
        FFTKDVDAHILFLAG = 0
        FFTCARKOD = ""
        FFTEVRAKNO1 = ""
        FFTEVRAKNO2 = ""
        FFTEVRAKNO3 = ""
        FFTKONU = 0
        FFTBASLIK = ""
        FFTTUTAR = 0
        FFTMATRAH = 0
        FFTORAN = 0
        FFTKDVORAN = 0
        FFTDOVKOD = ""
        FFTDOVTUR = ""
        FFTDOVTUTAR = 0
        FFTVADETAR = DateSerial(1900, 1, 1)
        FFTFORMUL = ""
        FFTKOSUL = ""

        ' Passing True skips all database access, which lets an instance be built when the local
        ' table must not be touched or the connection is not ready.
        If bNoControl = True Then Exit Sub

        ' With a closed local connection the table check is silently skipped, and a later local
        ' method would meet a missing table if none was ever created.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim chkCMD As New SqlCeCommand
        Dim chkRD As SqlCeDataReader
        Dim bTableChk As Boolean

        bTableChk = False
        chkCMD.Connection = dbConnCE
        ' Matching a row in INFORMATION_SCHEMA.TABLES by name is enough to prove the table exists.
        ' The column layout is not checked, so an older table with other columns is left as it is.
        chkCMD.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbFATFISTOPLAM'"
        chkRD = chkCMD.ExecuteReader()
        If chkRD.Read Then
            bTableChk = True
        End If
        chkRD.Close()
        chkRD.Dispose()
        chkCMD.Dispose()

        If bTableChk = False Then
            CreateTable_Local()
        End If
    End Sub

End Class
