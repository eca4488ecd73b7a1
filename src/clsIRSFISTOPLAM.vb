' Holds one row's values in public fields and moves them between the local SQL Server CE table
' tbIRSFISTOPLAM and the server table IRSFISTOPLAM. The constructor resets the fields and, unless
' told not to, creates the local table when it is missing. Select_Local, Select_Online and
' Download_All_FromServer load the fields. Insert_Local, Update_Local, UploadToServer and
' InsertQuery read the fields to build SQL text, so the fields must be set before those calls.
' Every lookup, update and delete matches rows on the pair IFTREFNO and IFTKONU, using the shared
' connections dbConnCE and dbConn, and server calls go through StartDBConn first.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class clsIRSFISTOPLAM

    ''' <summary>
    ''' Each field holds one column of the current row. Methods that read a row overwrite the
    ''' fields, and methods that write a row send them as they stand, so one instance carries a
    ''' single row at a time.
    ''' </summary>
    Public IFTREFNO As Long
    Public IFTTAR As Date
    Public IFTTIPI As Long
    Public IFTGCFLAG As Long
    Public IFTKAYONC As Long
    Public IFTIPTALFLAG As Long
    Public IFTKAYNAK As Long
    Public IFTIADEFLAG As Long
    Public IFTKDVDAHILFLAG As Long
    Public IFTCARKOD As String
    Public IFTEVRAKNO1 As String
    Public IFTEVRAKNO2 As String
    Public IFTEVRAKNO3 As String
    Public IFTKONU As Long
    Public IFTBASLIK As String
    Public IFTTUTAR As Double
    Public IFTMATRAH As Double
    Public IFTORAN As Double
    Public IFTKDVORAN As Double
    Public IFTDOVKOD As String
    Public IFTDOVTUR As String
    Public IFTDOVTUTAR As Double
    Public IFTVADETAR As Date
    Public IFTFORMUL As String
    Public IFTKOSUL As String
    ''' <summary>
    ''' Only the local table has this column. Insert_Local, Update_Local and Select_Local handle it,
    ''' but the server SELECT and INSERT statements leave it out, so a downloaded row is stored with
    ''' whatever value the instance already holds.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Trims the value and doubles each apostrophe so it can sit inside a quoted SQL literal; for
    ''' example " A'B " becomes "A''B". Every string field goes through it before being concatenated
    ''' into a statement.
    ''' </summary>
    Private Function SQLText(ByVal strValue As String) As String
        Return Replace(Trim(strValue), "'", "''")
    End Function

    ''' <summary>
    ''' Creates the local table. Its columns are the class fields plus MID, a local identity key,
    ''' and dteEditDate, the server's edit stamp that Download_All_FromServer stores on each row it
    ''' copies. Running it when the table already exists raises an error, so the constructor
    ''' checks first.
    ''' </summary>
    Function CreateTable_Local()

        Dim cmdLocal As New SqlServerCe.SqlCeCommand

        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbIRSFISTOPLAM" & "(" & _
                "MID INT IDENTITY(1,1) PRIMARY KEY" & _
                " ,IFTREFNO INT DEFAULT 0 " & _
                " ,IFTTAR DATETIME DEFAULT 0" & _
                " ,IFTTIPI INT DEFAULT 0" & _
                " ,IFTGCFLAG INT DEFAULT 0" & _
                " ,IFTKAYONC INT DEFAULT 0" & _
                " ,IFTIPTALFLAG INT DEFAULT 0" & _
                " ,IFTKAYNAK INT DEFAULT 0" & _
                " ,IFTIADEFLAG INT DEFAULT 0 " & _
                " ,IFTKDVDAHILFLAG INT DEFAULT 0" & _
                " ,IFTCARKOD nVARCHAR(40) " & " DEFAULT ''" & _
                ",IFTEVRAKNO1 nVARCHAR(15) " & " DEFAULT ''" & _
                ",IFTEVRAKNO2 nVARCHAR(15) " & " DEFAULT ''" & _
                ",IFTEVRAKNO3 nVARCHAR(15) " & " DEFAULT ''" & _
                ",IFTKONU INT DEFAULT 0" & _
                " ,IFTBASLIK nVARCHAR(40) " & " DEFAULT ''" & _
                " ,IFTTUTAR FLOAT DEFAULT 0" & _
                " ,IFTMATRAH FLOAT DEFAULT 0" & _
                " ,IFTORAN FLOAT DEFAULT 0" & _
                " ,IFTKDVORAN FLOAT DEFAULT 0" & _
                " ,IFTDOVKOD nVARCHAR(10) " & " DEFAULT ''" & _
                ",IFTDOVTUR nVARCHAR(10) " & " DEFAULT ''" & _
                ",IFTDOVTUTAR FLOAT DEFAULT 0 " & _
                " ,IFTVADETAR DATETIME DEFAULT 0" & _
                " ,bTransfer INT DEFAULT 0" & _
                ",IFTFORMUL nVARCHAR(80) " & " DEFAULT ''" & _
                ",IFTKOSUL nVARCHAR(80) " & " DEFAULT ''" & _
                ",dteEditDate DATETIME DEFAULT 0" & _
                ")"
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Adds the current fields as a new local row without checking for an existing row with the
    ''' same IFTREFNO and IFTKONU, so calling it twice leaves two matching rows.
    ''' </summary>
    Function Insert_Local()

        Dim cmdLocal As New SqlServerCe.SqlCeCommand

        With cmdLocal
            .Connection = dbConnCE
            ' The column list and the value list run in the same order. MID is left to the
            ' identity column and dteEditDate to its default, which is why Download_All_FromServer
            ' sets the stamp in a separate UPDATE afterwards. Doubles pass through CommaToPoint
            ' and dates through SQLDateTime before concatenation.
            .CommandText = "INSERT INTO tbIRSFISTOPLAM" & _
                " (IFTREFNO, IFTTAR,IFTTIPI,IFTGCFLAG,IFTKAYONC,IFTIPTALFLAG,IFTKAYNAK,IFTIADEFLAG," & _
                " IFTKDVDAHILFLAG,IFTCARKOD,IFTEVRAKNO1,IFTEVRAKNO2,IFTEVRAKNO3,IFTKONU,IFTBASLIK," & _
                " IFTTUTAR,IFTMATRAH,IFTORAN,IFTKDVORAN,IFTDOVKOD,IFTDOVTUR,IFTDOVTUTAR," & _
                " IFTVADETAR,bTransfer,IFTFORMUL,IFTKOSUL)" & _
                " VALUES (" & _
                IFTREFNO & ", " & _
                SQLDateTime(IFTTAR) & "," & _
                IFTTIPI & "," & _
                IFTGCFLAG & "," & _
                IFTKAYONC & "," & _
                IFTIPTALFLAG & "," & _
                IFTKAYNAK & "," & _
                IFTIADEFLAG & ", " & _
                IFTKDVDAHILFLAG & ",'" & _
                SQLText(IFTCARKOD) & "','" & _
                SQLText(IFTEVRAKNO1) & "','" & _
                SQLText(IFTEVRAKNO2) & "','" & _
                SQLText(IFTEVRAKNO3) & "'," & _
                IFTKONU & ",'" & _
                SQLText(IFTBASLIK) & "', " & _
                CommaToPoint(IFTTUTAR) & "," & _
                CommaToPoint(IFTMATRAH) & "," & _
                CommaToPoint(IFTORAN) & "," & _
                CommaToPoint(IFTKDVORAN) & ",'" & _
                SQLText(IFTDOVKOD) & "','" & _
                SQLText(IFTDOVTUR) & "'," & _
                CommaToPoint(IFTDOVTUTAR) & ", " & _
                SQLDateTime(IFTVADETAR) & "," & _
                bTransfer & ",'" & _
                SQLText(IFTFORMUL) & "','" & _
                SQLText(IFTKOSUL) & "')"
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Overwrites every column, bTransfer included, of each local row whose IFTREFNO and IFTKONU
    ''' equal the fields. If no row matches, nothing changes and no error is raised, so this cannot
    ''' stand in for Insert_Local.
    ''' </summary>
    Function Update_Local()

        Dim cmdLocal As New SqlServerCe.SqlCeCommand

        With cmdLocal
            .Connection = dbConnCE
            ' The key fields appear both in SET and in WHERE, so they are written back unchanged.
            ' Moving a row to a new key takes Delete_Local with the old key, then Insert_Local
            ' with the new one.
            .CommandText = "UPDATE tbIRSFISTOPLAM" & _
                " SET " & _
                "IFTREFNO = " & IFTREFNO & _
                ",IFTTAR = " & SQLDateTime(IFTTAR) & _
                ",IFTTIPI = " & IFTTIPI & _
                ",IFTGCFLAG = " & IFTGCFLAG & _
                ",IFTKAYONC = " & IFTKAYONC & _
                ",IFTIPTALFLAG = " & IFTIPTALFLAG & _
                ",IFTKAYNAK = " & IFTKAYNAK & _
                 ",IFTIADEFLAG = " & IFTIADEFLAG & _
                ",IFTKDVDAHILFLAG = " & IFTKDVDAHILFLAG & _
                ",IFTCARKOD = '" & SQLText(IFTCARKOD) & "'" & _
                ",IFTEVRAKNO1 = '" & SQLText(IFTEVRAKNO1) & "'" & _
                ",IFTEVRAKNO2 = '" & SQLText(IFTEVRAKNO2) & "'" & _
                ",IFTEVRAKNO3 = '" & SQLText(IFTEVRAKNO3) & "'" & _
                ",IFTKONU = " & IFTKONU & _
               ",IFTBASLIK = '" & SQLText(IFTBASLIK) & "'" & _
                ",IFTTUTAR = " & CommaToPoint(IFTTUTAR) & _
                ",IFTMATRAH = " & CommaToPoint(IFTMATRAH) & _
                ",IFTORAN = " & CommaToPoint(IFTORAN) & _
                ",IFTKDVORAN = " & CommaToPoint(IFTKDVORAN) & _
                ",IFTDOVKOD = '" & SQLText(IFTDOVKOD) & "'" & _
                ",IFTDOVTUR = '" & SQLText(IFTDOVTUR) & "'" & _
                ",IFTDOVTUTAR = " & CommaToPoint(IFTDOVTUTAR) & _
                ",IFTVADETAR = " & SQLDateTime(IFTVADETAR) & _
              ",IFTFORMUL = '" & SQLText(IFTFORMUL) & "'" & _
               ",IFTKOSUL = '" & SQLText(IFTKOSUL) & "' " & _
                ",bTransfer = " & bTransfer & _
                " WHERE IFTREFNO = " & IFTREFNO & " AND IFTKONU = " & IFTKONU
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Removes every local row with the current IFTREFNO and IFTKONU; the other fields play no
    ''' part.
    ''' </summary>
    Sub Delete_Local()

        Dim cmdLocal As New SqlServerCe.SqlCeCommand

        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbIRSFISTOPLAM WHERE IFTREFNO = " & IFTREFNO & " AND IFTKONU = " & IFTKONU
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Returns True whenever the local connection was open and the query ran, whether or not a row
    ''' matched. When none matches, the fields keep their earlier values, so the result alone does
    ''' not tell a hit from a miss.
    ''' </summary>
    Function Select_Local() As Boolean

        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim drLocal As SqlServerCe.SqlCeDataReader
        Select_Local = False

        ' With the connection closed it returns False before touching any field.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbIRSFISTOPLAM WHERE IFTREFNO = " & IFTREFNO & " AND IFTKONU = " & IFTKONU
            drLocal = .ExecuteReader
            ' Only the first matching row is read; any further rows with the same key are ignored.
            If drLocal.Read Then
                IFTREFNO = drLocal.Item("IFTREFNO")
                IFTTAR = drLocal.Item("IFTTAR")
                IFTTIPI = drLocal.Item("IFTTIPI")
                IFTGCFLAG = drLocal.Item("IFTGCFLAG")
                IFTKAYONC = drLocal.Item("IFTKAYONC")
                IFTIPTALFLAG = drLocal.Item("IFTIPTALFLAG")
                IFTKAYNAK = drLocal.Item("IFTKAYNAK")
                IFTIADEFLAG = drLocal.Item("IFTIADEFLAG")
                IFTKDVDAHILFLAG = drLocal.Item("IFTKDVDAHILFLAG")
                IFTCARKOD = drLocal.Item("IFTCARKOD")
                IFTEVRAKNO1 = drLocal.Item("IFTEVRAKNO1")
                IFTEVRAKNO2 = drLocal.Item("IFTEVRAKNO2")
                IFTEVRAKNO3 = drLocal.Item("IFTEVRAKNO3")
                IFTKONU = drLocal.Item("IFTKONU")
                IFTBASLIK = drLocal.Item("IFTBASLIK")
                IFTTUTAR = drLocal.Item("IFTTUTAR")
                IFTMATRAH = drLocal.Item("IFTMATRAH")
                IFTORAN = drLocal.Item("IFTORAN")
                IFTKDVORAN = drLocal.Item("IFTKDVORAN")
                IFTDOVKOD = drLocal.Item("IFTDOVKOD")
                IFTDOVTUR = drLocal.Item("IFTDOVTUR")
                IFTDOVTUTAR = drLocal.Item("IFTDOVTUTAR")
                IFTVADETAR = drLocal.Item("IFTVADETAR")
                IFTFORMUL = drLocal.Item("IFTFORMUL")
                IFTKOSUL = drLocal.Item("IFTKOSUL")
                bTransfer = drLocal.Item("bTransfer")
            End If
            drLocal.Close()
            drLocal.Dispose()
            .Dispose()
            Select_Local = True
        End With

    End Function

    ''' <summary>
    ''' Reads the server row with the current IFTREFNO and IFTKONU into the fields. If StartDBConn
    ''' fails it shows a message and returns False. Otherwise it returns True even when no row
    ''' matched, leaving the fields unchanged; bTransfer is never touched here.
    ''' </summary>
    Function Select_Online() As Boolean

        Dim cmdOnline As New SqlClient.SqlCommand
        Dim drOnline As SqlClient.SqlDataReader
        Select_Online = False

        Dim bConnected As Boolean = False

        Select_Online = False

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        bConnected = True

        With cmdOnline
            .Connection = dbConn
            .CommandText = "SELECT IFTREFNO, IFTTAR,IFTTIPI,IFTGCFLAG,IFTKAYONC,IFTIPTALFLAG,IFTKAYNAK,IFTIADEFLAG," & _
                " IFTKDVDAHILFLAG,IFTCARKOD,IFTEVRAKNO1,IFTEVRAKNO2,IFTEVRAKNO3,IFTKONU,IFTBASLIK," & _
                " IFTTUTAR,IFTMATRAH,IFTORAN,IFTKDVORAN,IFTDOVKOD,IFTDOVTUR,IFTDOVTUTAR," & _
                " IFTVADETAR,dteEditDate,IFTFORMUL,IFTKOSUL" & _
                " FROM IRSFISTOPLAM WHERE IFTREFNO = " & IFTREFNO & " AND IFTKONU = " & IFTKONU
            drOnline = .ExecuteReader
            ' Null columns become 0, an empty string, or the same DateSerial date the constructor
            ' uses. Apostrophes in text become spaces, so a server value "A'B" is held and later
            ' stored locally as "A B".
            If drOnline.Read Then
                IFTREFNO = IfDBNull(drOnline.Item("IFTREFNO"), 0)
                IFTTAR = IfDBNull(drOnline.Item("IFTTAR"), DateSerial(1900, 1, 1))
                IFTTIPI = IfDBNull(drOnline.Item("IFTTIPI"), 0)
                IFTGCFLAG = IfDBNull(drOnline.Item("IFTGCFLAG"), 0)
                IFTKAYONC = IfDBNull(drOnline.Item("IFTKAYONC"), 0)
                IFTIPTALFLAG = IfDBNull(drOnline.Item("IFTIPTALFLAG"), 0)
                IFTKAYNAK = IfDBNull(drOnline.Item("IFTKAYNAK"), 0)
                IFTIADEFLAG = IfDBNull(drOnline.Item("IFTIADEFLAG"), 0)
                IFTKDVDAHILFLAG = IfDBNull(drOnline.Item("IFTKDVDAHILFLAG"), 0)
                IFTCARKOD = Replace(IfDBNull(drOnline.Item("IFTCARKOD"), ""), "'", " ")
                IFTEVRAKNO1 = Replace(IfDBNull(drOnline.Item("IFTEVRAKNO1"), ""), "'", " ")
                IFTEVRAKNO2 = Replace(IfDBNull(drOnline.Item("IFTEVRAKNO2"), ""), "'", " ")
                IFTEVRAKNO3 = Replace(IfDBNull(drOnline.Item("IFTEVRAKNO3"), ""), "'", " ")
                IFTKONU = IfDBNull(drOnline.Item("IFTKONU"), 0)
                IFTBASLIK = Replace(IfDBNull(drOnline.Item("IFTBASLIK"), ""), "'", " ")
                IFTTUTAR = IfDBNull(drOnline.Item("IFTTUTAR"), 0)
                IFTMATRAH = IfDBNull(drOnline.Item("IFTMATRAH"), 0)
                IFTORAN = IfDBNull(drOnline.Item("IFTORAN"), 0)
                IFTKDVORAN = IfDBNull(drOnline.Item("IFTKDVORAN"), 0)
                IFTDOVKOD = Replace(IfDBNull(drOnline.Item("IFTDOVKOD"), ""), "'", " ")
                IFTDOVTUR = Replace(IfDBNull(drOnline.Item("IFTDOVTUR"), ""), "'", " ")
                IFTDOVTUTAR = IfDBNull(drOnline.Item("IFTDOVTUTAR"), 0)
                IFTVADETAR = IfDBNull(drOnline.Item("IFTVADETAR"), DateSerial(1900, 1, 1))
                IFTFORMUL = Replace(IfDBNull(drOnline.Item("IFTFORMUL"), ""), "'", " ")
                IFTKOSUL = Replace(IfDBNull(drOnline.Item("IFTKOSUL"), ""), "'", " ")
            End If
            drOnline.Close()
            Select_Online = True
            If bConnected = False Then StopDBConn()
        End With

    End Function

    ''' <summary>
    ''' Sends the current fields to the server as a new row. The local connection must be open and
    ''' StartDBConn must succeed, and each failure shows a message and returns False. bTransfer and
    ''' dteEditDate are not sent.
    ''' </summary>
    Function UploadToServer() As Boolean
        On Error GoTo MyErrorHandler
        Dim cmdOnline As New SqlClient.SqlCommand
        Dim bConnected As Boolean
        UploadToServer = False

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        bConnected = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        bConnected = True

        With cmdOnline
            .Connection = dbConn
            ' Same value layout as Insert_Local but without bTransfer. A change to the column set
            ' must be made in Insert_Local, UploadToServer and InsertQuery together to keep them
            ' aligned.
            .CommandText = "INSERT INTO IRSFISTOPLAM" & _
                " (IFTREFNO, IFTTAR,IFTTIPI,IFTGCFLAG,IFTKAYONC,IFTIPTALFLAG,IFTKAYNAK,IFTIADEFLAG," & _
                " IFTKDVDAHILFLAG,IFTCARKOD,IFTEVRAKNO1,IFTEVRAKNO2,IFTEVRAKNO3,IFTKONU,IFTBASLIK," & _
                " IFTTUTAR,IFTMATRAH,IFTORAN,IFTKDVORAN,IFTDOVKOD,IFTDOVTUR,IFTDOVTUTAR," & _
                " IFTVADETAR,IFTFORMUL,IFTKOSUL)" & _
                " VALUES (" & _
                IFTREFNO & ", " & _
                SQLDateTime(IFTTAR) & "," & _
                IFTTIPI & "," & _
                IFTGCFLAG & "," & _
                IFTKAYONC & "," & _
                IFTIPTALFLAG & "," & _
                IFTKAYNAK & "," & _
                IFTIADEFLAG & ", " & _
                IFTKDVDAHILFLAG & ",'" & _
                SQLText(IFTCARKOD) & "','" & _
                SQLText(IFTEVRAKNO1) & "','" & _
                SQLText(IFTEVRAKNO2) & "','" & _
                SQLText(IFTEVRAKNO3) & "'," & _
                IFTKONU & ",'" & _
                SQLText(IFTBASLIK) & "', " & _
                 CommaToPoint(IFTTUTAR) & "," & _
                CommaToPoint(IFTMATRAH) & "," & _
                CommaToPoint(IFTORAN) & "," & _
                CommaToPoint(IFTKDVORAN) & ",'" & _
                SQLText(IFTDOVKOD) & "','" & _
                SQLText(IFTDOVTUR) & "'," & _
                CommaToPoint(IFTDOVTUTAR) & ", " & _
                 SQLDateTime(IFTVADETAR) & ",'" & _
                SQLText(IFTFORMUL) & "','" & _
                SQLText(IFTKOSUL) & "')"
            .ExecuteNonQuery()
            .Dispose()
        End With

        If bConnected = False Then StopDBConn()
        ' Returning here on success keeps execution from falling into the handler below.
        Return True
' Any runtime error in the method jumps here. The result stays False, and the error number and
' description are shown to the user.
MyErrorHandler:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Returns, as text and without running it, the same server INSERT that UploadToServer
    ''' executes, built from the fields at the moment of the call.
    ''' </summary>
    Function InsertQuery() As String
        On Error GoTo MyErrorHandler
        InsertQuery = ""

        ' The Return leaves the function before the handler, so the handler runs only when
        ' building the string raises an error.
        Return "INSERT INTO IRSFISTOPLAM" & _
            " (IFTREFNO, IFTTAR,IFTTIPI,IFTGCFLAG,IFTKAYONC,IFTIPTALFLAG,IFTKAYNAK,IFTIADEFLAG," & _
            " IFTKDVDAHILFLAG,IFTCARKOD,IFTEVRAKNO1,IFTEVRAKNO2,IFTEVRAKNO3,IFTKONU,IFTBASLIK," & _
            " IFTTUTAR,IFTMATRAH,IFTORAN,IFTKDVORAN,IFTDOVKOD,IFTDOVTUR,IFTDOVTUTAR," & _
            " IFTVADETAR,IFTFORMUL,IFTKOSUL)" & _
            " VALUES (" & _
            IFTREFNO & ", " & _
            SQLDateTime(IFTTAR) & "," & _
            IFTTIPI & "," & _
            IFTGCFLAG & "," & _
            IFTKAYONC & "," & _
            IFTIPTALFLAG & "," & _
            IFTKAYNAK & "," & _
            IFTIADEFLAG & ", " & _
            IFTKDVDAHILFLAG & ",'" & _
            SQLText(IFTCARKOD) & "','" & _
            SQLText(IFTEVRAKNO1) & "','" & _
            SQLText(IFTEVRAKNO2) & "','" & _
            SQLText(IFTEVRAKNO3) & "'," & _
            IFTKONU & ",'" & _
            SQLText(IFTBASLIK) & "', " & _
             CommaToPoint(IFTTUTAR) & "," & _
            CommaToPoint(IFTMATRAH) & "," & _
            CommaToPoint(IFTORAN) & "," & _
            CommaToPoint(IFTKDVORAN) & ",'" & _
            SQLText(IFTDOVKOD) & "','" & _
            SQLText(IFTDOVTUR) & "'," & _
            CommaToPoint(IFTDOVTUTAR) & ", " & _
             SQLDateTime(IFTVADETAR) & ",'" & _
            SQLText(IFTFORMUL) & "','" & _
            SQLText(IFTKOSUL) & "')"
' On that path the function returns the empty string assigned at the start, after showing the
' error number and description.
MyErrorHandler:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server rows into the local table. By default it replaces the whole table. Passing
    ''' bOnlyModified takes the other branch, which skips the initial clear and fetches only the
    ''' rows whose server dteEditDate is at or after the newest one stored locally.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean

        Dim cmdOnline As New SqlClient.SqlCommand
        Dim cmdLocal As SqlServerCe.SqlCeCommand
        Dim drOnline As SqlClient.SqlDataReader
        Dim drLocal As SqlServerCe.SqlCeDataReader
        Dim bConnected As Boolean
        Dim strWhere As String
        Download_All_FromServer = False

        bConnected = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        bConnected = True

        ' A full download clears the local table first, so rows deleted on the server also
        ' disappear locally. The clear runs before the server query, so if that query fails the
        ' local table is left empty.
        If bOnlyModified = False Then

            cmdLocal = New SqlServerCe.SqlCeCommand()
            cmdLocal.Connection = dbConnCE
            cmdLocal.CommandText = "DELETE FROM tbIRSFISTOPLAM"
            cmdLocal.ExecuteNonQuery()
            cmdLocal.Dispose()

        Else
            'SADECE DEGISIKLIKLERI AKTARIYORSAK

            cmdLocal = New SqlServerCe.SqlCeCommand()
            cmdLocal.Connection = dbConnCE
            ' MAX over the table always yields exactly one row. On an empty table its value is
            ' NULL, so the DateSerial fallback below is used and every server row stamped at or
            ' after that date is fetched.
            cmdLocal.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbIRSFISTOPLAM"
            drLocal = cmdLocal.ExecuteReader
            If drLocal.Read Then
                ' The comparison is >=, so rows stamped at exactly the newest local time are
                ' fetched again. The delete before each insert replaces them instead of
                ' duplicating them. For example, if the newest local stamp is 10:00, server rows
                ' edited at 10:00 and 10:05 both come back, and one edited at 09:59 does not.
                strWhere = " AND dteEditDate>= " & SQLDateTime(IfDBNull(drLocal.Item("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & " "
            End If
            drLocal.Close()
            drLocal.Dispose()
            cmdLocal.Dispose()
        End If

        With cmdOnline
            .Connection = dbConn
            ' The WHERE 1=1 lets strWhere be appended as an AND clause. In the full branch
            ' strWhere is never assigned, and concatenating an unset String adds nothing, so every
            ' server row is selected.
            .CommandText = "SELECT IFTREFNO, IFTTAR,IFTTIPI,IFTGCFLAG,IFTKAYONC,IFTIPTALFLAG,IFTKAYNAK,IFTIADEFLAG," & _
                " IFTKDVDAHILFLAG,IFTCARKOD,IFTEVRAKNO1,IFTEVRAKNO2,IFTEVRAKNO3,IFTKONU,IFTBASLIK," & _
                " IFTTUTAR,IFTMATRAH,IFTORAN,IFTKDVORAN,IFTDOVKOD,IFTDOVTUR,IFTDOVTUTAR," & _
                " IFTVADETAR,dteEditDate,IFTFORMUL,IFTKOSUL" & _
                " FROM IRSFISTOPLAM WHERE 1=1 " & strWhere & " "
            drOnline = .ExecuteReader
            ' Each server row is loaded into the fields with the same null defaults and apostrophe
            ' replacement as Select_Online, then written to the local table.
            While drOnline.Read
                IFTREFNO = IfDBNull(drOnline.Item("IFTREFNO"), 0)
                IFTTAR = IfDBNull(drOnline.Item("IFTTAR"), DateSerial(1900, 1, 1))
                IFTTIPI = IfDBNull(drOnline.Item("IFTTIPI"), 0)
                IFTGCFLAG = IfDBNull(drOnline.Item("IFTGCFLAG"), 0)
                IFTKAYONC = IfDBNull(drOnline.Item("IFTKAYONC"), 0)
                IFTIPTALFLAG = IfDBNull(drOnline.Item("IFTIPTALFLAG"), 0)
                IFTKAYNAK = IfDBNull(drOnline.Item("IFTKAYNAK"), 0)
                IFTIADEFLAG = IfDBNull(drOnline.Item("IFTIADEFLAG"), 0)
                IFTKDVDAHILFLAG = IfDBNull(drOnline.Item("IFTKDVDAHILFLAG"), 0)
                IFTCARKOD = Replace(IfDBNull(drOnline.Item("IFTCARKOD"), ""), "'", " ")
                IFTEVRAKNO1 = Replace(IfDBNull(drOnline.Item("IFTEVRAKNO1"), ""), "'", " ")
                IFTEVRAKNO2 = Replace(IfDBNull(drOnline.Item("IFTEVRAKNO2"), ""), "'", " ")
                IFTEVRAKNO3 = Replace(IfDBNull(drOnline.Item("IFTEVRAKNO3"), ""), "'", " ")
                IFTKONU = IfDBNull(drOnline.Item("IFTKONU"), 0)
                IFTBASLIK = Replace(IfDBNull(drOnline.Item("IFTBASLIK"), ""), "'", " ")
                IFTTUTAR = IfDBNull(drOnline.Item("IFTTUTAR"), 0)
                IFTMATRAH = IfDBNull(drOnline.Item("IFTMATRAH"), 0)
                IFTORAN = IfDBNull(drOnline.Item("IFTORAN"), 0)
                IFTKDVORAN = IfDBNull(drOnline.Item("IFTKDVORAN"), 0)
                IFTDOVKOD = Replace(IfDBNull(drOnline.Item("IFTDOVKOD"), ""), "'", " ")
                IFTDOVTUR = Replace(IfDBNull(drOnline.Item("IFTDOVTUR"), ""), "'", " ")
                IFTDOVTUTAR = IfDBNull(drOnline.Item("IFTDOVTUTAR"), 0)
                IFTVADETAR = IfDBNull(drOnline.Item("IFTVADETAR"), DateSerial(1900, 1, 1))
                IFTFORMUL = Replace(IfDBNull(drOnline.Item("IFTFORMUL"), ""), "'", " ")
                IFTKOSUL = Replace(IfDBNull(drOnline.Item("IFTKOSUL"), ""), "'", " ")

                ' Removes any local copy with the same IFTREFNO and IFTKONU before inserting, so a
                ' row fetched again replaces its old copy rather than adding a second one. In the
                ' full branch the table is already empty and this deletes nothing.
                cmdLocal = New SqlServerCe.SqlCeCommand()
                cmdLocal.Connection = dbConnCE
                cmdLocal.CommandText = "DELETE FROM tbIRSFISTOPLAM WHERE IFTREFNO ='" & _
                    drOnline.Item("IFTREFNO") & "' AND IFTKONU = " & IFTKONU
                cmdLocal.ExecuteNonQuery()
                cmdLocal.Dispose()

                ' Inserts whatever the fields hold now, which are the values just read from this
                ' server row. When the loop ends, the instance keeps the values of the last row
                ' downloaded. The server's edit stamp is then stored on the new row.
                Insert_Local()
                cmdLocal = New SqlServerCe.SqlCeCommand()
                cmdLocal.Connection = dbConnCE
                ' Stamps the row just inserted, matched by its key, with the server's dteEditDate
                ' through parameters. Without this step the column would keep its default, and the
                ' MAX read by the next incremental download would not reflect this row.
                cmdLocal.CommandText = "UPDATE tbIRSFISTOPLAM SET dteEditDate = @dteEditDate WHERE IFTREFNO = @IFTREFNO AND IFTKONU = @IFTKONU"
                cmdLocal.Parameters.AddWithValue("@dteEditDate", IfDBNull(drOnline.Item("dteEditDate"), DateSerial(1899, 12, 30)))
                cmdLocal.Parameters.AddWithValue("@IFTREFNO", IFTREFNO)
                cmdLocal.Parameters.AddWithValue("@IFTKONU", IFTKONU)
                cmdLocal.ExecuteNonQuery()
                cmdLocal.Dispose()
            End While
            drOnline.Close()
            ' True is returned once the loop ends, however many rows arrived, zero included.
            Download_All_FromServer = True
            If bConnected = False Then StopDBConn()
        End With

    End Function

    ''' <summary>
    ''' With bNoControl True only the fields are reset and no local query runs, so the table is
    ''' neither checked nor created.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)

        ' Every field except bTransfer is reset here; bTransfer starts at 0 only because a new
        ' Long field does. The dates start at the same DateSerial value that the server reads use
        ' as their null fallback.
        IFTREFNO = 0
        IFTTAR = DateSerial(1900, 1, 1)
        IFTTIPI = 0
        IFTGCFLAG = 0
        IFTKAYONC = 0
        IFTIPTALFLAG = 0
        IFTKAYNAK = 0
        IFTIADEFLAG = 0
        IFTKDVDAHILFLAG = 0
        IFTCARKOD = ""
        IFTEVRAKNO1 = ""
        IFTEVRAKNO2 = ""
        IFTEVRAKNO3 = ""
        IFTKONU = 0
        IFTBASLIK = ""
        IFTTUTAR = 0
        IFTMATRAH = 0
        IFTORAN = 0
        IFTKDVORAN = 0
        IFTDOVKOD = ""
        IFTDOVTUR = ""
        IFTDOVTUTAR = 0
        IFTVADETAR = DateSerial(1900, 1, 1)
        IFTFORMUL = ""
        IFTKOSUL = ""

        If bNoControl = True Then Exit Sub

        ' With the local connection closed, the table check is skipped without any message and the
        ' table is not created.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim cmdLocal As New SqlServerCe.SqlCeCommand
        Dim drLocal As SqlServerCe.SqlCeDataReader
        Dim bTableExists As Boolean

        bTableExists = False

        With cmdLocal
            .Connection = dbConnCE
            ' INFORMATION_SCHEMA.TABLES has one row per table, so reading any row means
            ' tbIRSFISTOPLAM already exists.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES " & _
                "WHERE TABLE_NAME ='tbIRSFISTOPLAM'"
            drLocal = .ExecuteReader
            If drLocal.Read Then
                bTableExists = True
            End If
            drLocal.Close()
            drLocal.Dispose()
            .Dispose()
        End With

        If bTableExists = False Then
            CreateTable_Local()
        End If

    End Sub

End Class
