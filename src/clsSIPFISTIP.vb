' Keeps one record of SIPFISTIP settings in public fields and moves it between the local SQL
' Server Compact table tbSIPFISTIP (through dbConnCE) and the server table SIPFISTIP (through
' dbConn). The constructor resets the fields and creates the local table when it is missing. The
' Select methods fill the fields from a stored row, and the write methods build their SQL from the
' current field values, so callers set the fields first and then call. Download_All_FromServer
' passes each server row through these same fields into Insert_Local, so after a download the
' object holds the last row it read. Methods that use the server call StartDBConn first.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Convert
Imports PrilaLio.modMain
Imports PrilaLio.modDefinitions
''' <summary>
''' Every write builds its statement straight from these public fields, so the values present at
''' call time are exactly what gets stored.
''' </summary>
Public Class clsSIPFISTIP
    ''' <summary>
    ''' Key of the record: Update, Delete, both Selects and UploadToServer all filter on this
    ''' column, so it must be set before any of them is called.
    ''' </summary>
    Public SIPFTMODUL As Int64
    Public SIPFTNO As Int64
    Public SIPFTKOD As String
    Public SIPFTACIKLAMA As String
    Public SIPFTONAY As Int64
    Public SIPFTEVRAKNO As Int64
    Public SIPFTIRSFTNO As Int64
    Public SIPFTFATFTNO As Int64
    Public SIPFTKDVDAHIL As Int64
    Public SIPFTMAXSATIR As Int64
    Public SIPFTOTVFLAG As Int64
    Public SIPFTKDVOTVBLOKAJ As Int64
    Public SIPFTREZERVAYIR As Int64
    Public SIPFTTESLIMKARSILA As Int64
    Public SIPFTKESINSIP As Int64
    ''' <summary>
    ''' Kept only locally; no server query reads or sends it, so a download inserts whatever value
    ''' the field already holds, which is 0 on a fresh instance.
    ''' </summary>
    Public bTransfer As Int64
    ''' <summary>
    ''' Written only by Insert_Local and filled only by the download; Update_Local leaves the stored
    ''' stamp alone, and Select_Local does not read it back.
    ''' </summary>
    Public dteEditDate As Date
    ''' <summary>
    ''' Creates the local table with an identity MID primary key and one column per field. The
    ''' constructor runs it only when the schema query finds no such table, because running it
    ''' against an existing table raises an error.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim oComm As New SqlCeCommand
        With oComm
            .Connection = dbConnCE
            ' The numeric columns are 32-bit INT while the fields are Int64, so a field value
            ' outside the Int32 range cannot be stored here.
            .CommandText = "CREATE TABLE tbSIPFISTIP(MID INT IDENTITY(1,1) PRIMARY KEY " & _
            ",SIPFTMODUL INT DEFAULT 0 " & _
            " ,SIPFTNO INT DEFAULT 0 " & _
            ",SIPFTKOD nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",SIPFTACIKLAMA nVARCHAR(80) " & _
            " DEFAULT ''" & _
            ",SIPFTONAY INT DEFAULT 0 " & _
            ",SIPFTEVRAKNO INT DEFAULT 0 " & _
            ",SIPFTIRSFTNO INT DEFAULT 0 " & _
            ",SIPFTFATFTNO INT DEFAULT 0 " & _
            " ,SIPFTKDVDAHIL INT DEFAULT 0 " & _
            ",SIPFTMAXSATIR INT DEFAULT 0 " & _
            ",SIPFTOTVFLAG INT DEFAULT 0 " & _
            ",SIPFTKDVOTVBLOKAJ INT DEFAULT 0 " & _
            ",SIPFTREZERVAYIR INT DEFAULT 0 " & _
            ",SIPFTTESLIMKARSILA INT DEFAULT 0 " & _
            ",SIPFTKESINSIP INT DEFAULT 0 " & _
            " ,bTransfer INT DEFAULT 0" & _
             ",dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function
    ''' <summary>
    ''' Appends a new row without looking for an existing one, so two calls with the same SIPFTMODUL
    ''' leave two rows with that key.
    ''' </summary>
    Public Function Insert_Local()
        Dim oComm As New SqlCeCommand
        With oComm
            .Connection = dbConnCE
            ' Numbers are written into the SQL text, and only the two strings are passed as
            ' parameters. MID is left to its identity default.
            .CommandText = "INSERT INTO tbSIPFISTIP (" & _
"SIPFTMODUL, " & _
"SIPFTNO" & _
",SIPFTKOD" & _
",SIPFTACIKLAMA" & _
",SIPFTONAY" & _
",SIPFTEVRAKNO" & _
",SIPFTIRSFTNO" & _
",SIPFTFATFTNO" & _
", SIPFTKDVDAHIL" & _
",SIPFTMAXSATIR" & _
",SIPFTOTVFLAG" & _
",SIPFTKDVOTVBLOKAJ" & _
",SIPFTREZERVAYIR" & _
",SIPFTTESLIMKARSILA" & _
",SIPFTKESINSIP" & _
" ,bTransfer,dteEditDate" & _
") " & _
"VALUES (" & _
SIPFTMODUL & _
", " & SIPFTNO & _
",@SIPFTKOD" & _
",@SIPFTACIKLAMA" & _
"," & SIPFTONAY & _
"," & SIPFTEVRAKNO & _
"," & SIPFTIRSFTNO & _
"," & SIPFTFATFTNO & _
", " & SIPFTKDVDAHIL & _
"," & SIPFTMAXSATIR & _
"," & SIPFTOTVFLAG & _
"," & SIPFTKDVOTVBLOKAJ & _
"," & SIPFTREZERVAYIR & _
"," & SIPFTTESLIMKARSILA & _
"," & SIPFTKESINSIP & _
" ," & bTransfer & "," & SQLDateTime(dteEditDate) & _
")"
            ' Trim drops leading and trailing spaces, so " AB " is stored as "AB".
            .Parameters.AddWithValue("@SIPFTKOD", Trim(SIPFTKOD))
            .Parameters.AddWithValue("@SIPFTACIKLAMA", Trim(SIPFTACIKLAMA))
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function
    ''' <summary>
    ''' Overwrites every column except dteEditDate on the rows whose key matches. If no row matches,
    ''' nothing changes and no error is raised. The key appears in both SET and WHERE, so this
    ''' method cannot change it.
    ''' </summary>
    Public Function Update_Local()
        Dim oComm As New SqlCeCommand
        With oComm
            .Connection = dbConnCE
            .CommandText = "UPDATE tbSIPFISTIP SET " & _
                "SIPFTMODUL" & " = " & SIPFTMODUL & _
                ",SIPFTNO" & " = " & SIPFTNO & _
                ",SIPFTKOD" & " = @SIPFTKOD" & _
                ",SIPFTACIKLAMA" & " = @SIPFTACIKLAMA" & _
                ",SIPFTONAY" & " = " & SIPFTONAY & _
                ",SIPFTEVRAKNO" & " = " & SIPFTEVRAKNO & _
                ",SIPFTIRSFTNO" & " = " & SIPFTIRSFTNO & _
                ",SIPFTFATFTNO" & " = " & SIPFTFATFTNO & _
                ",SIPFTKDVDAHIL" & " = " & SIPFTKDVDAHIL & _
                ",SIPFTMAXSATIR" & " = " & SIPFTMAXSATIR & _
                ",SIPFTOTVFLAG" & " = " & SIPFTOTVFLAG & _
                ",SIPFTKDVOTVBLOKAJ" & " = " & SIPFTKDVOTVBLOKAJ & _
                ",SIPFTREZERVAYIR" & " = " & SIPFTREZERVAYIR & _
                ",SIPFTTESLIMKARSILA" & " = " & SIPFTTESLIMKARSILA & _
                ",SIPFTKESINSIP" & " = " & SIPFTKESINSIP & _
                " ,bTransfer = " & bTransfer & _
" WHERE " & _
"SIPFTMODUL" & " = " & SIPFTMODUL
            .Parameters.AddWithValue("@SIPFTKOD", Trim(SIPFTKOD))
            .Parameters.AddWithValue("@SIPFTACIKLAMA", Trim(SIPFTACIKLAMA))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Removes every local row with this key. The modified-only download calls it just before
    ''' re-inserting a row it fetched from the server.
    ''' </summary>
    Public Sub Delete_Local()
        Dim oComm As New SqlCeCommand
        With oComm
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSIPFISTIP WHERE " & _
"SIPFTMODUL" & " = " & SIPFTMODUL
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Returns False only when the local connection is closed. It returns True even when no row
    ''' matches, and in that case the fields keep their earlier values, so the result does not show
    ''' whether a row was found.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim oCmd As SqlCeCommand = New SqlCeCommand()
        Dim oRs As SqlCeDataReader
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        With oCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbSIPFISTIP WHERE SIPFTMODUL = " & SIPFTMODUL
            oRs = .ExecuteReader
            If oRs.Read Then
                ' Unlike the server reads, these assignments have no IfDBNull guard. They depend
                ' on late-bound conversion under Option Strict Off, so a NULL in a numeric column
                ' would raise an error here.
                SIPFTMODUL = oRs("SIPFTMODUL")
                SIPFTNO = oRs("SIPFTNO")
                SIPFTKOD = oRs("SIPFTKOD")
                SIPFTACIKLAMA = oRs("SIPFTACIKLAMA")
                SIPFTONAY = oRs("SIPFTONAY")
                SIPFTEVRAKNO = oRs("SIPFTEVRAKNO")
                SIPFTIRSFTNO = oRs("SIPFTIRSFTNO")
                SIPFTFATFTNO = oRs("SIPFTFATFTNO")
                SIPFTKDVDAHIL = oRs("SIPFTKDVDAHIL")
                SIPFTMAXSATIR = oRs("SIPFTMAXSATIR")
                SIPFTOTVFLAG = oRs("SIPFTOTVFLAG")
                SIPFTKDVOTVBLOKAJ = oRs("SIPFTKDVOTVBLOKAJ")
                SIPFTREZERVAYIR = oRs("SIPFTREZERVAYIR")
                SIPFTTESLIMKARSILA = oRs("SIPFTTESLIMKARSILA")
                SIPFTKESINSIP = oRs("SIPFTKESINSIP")
                bTransfer = oRs("bTransfer")
            End If
            oRs.Close()
            oRs.Dispose()
            .Dispose()
        End With
        Select_Local = True
    End Function
    ''' <summary>
    ''' Reads one server row by key into the fields, turning NULLs into 0 or "". It leaves bTransfer
    ''' and dteEditDate untouched and returns True whether or not a row was found.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim oCmd As SqlCommand = New SqlCommand()
        Dim oRs As SqlDataReader
        Select_Online = False
        Dim bFlag As Boolean = False
        Select_Online = bFlag
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        ' bFlag is True from here on, so the StopDBConn at the end is skipped and the shared
        ' server connection stays open after return.
        bFlag = True
        With oCmd
            .Connection = dbConn
            .CommandText = "SELECT SIPFTMODUL, " & _
                            "SIPFTNO" & _
                            ",SIPFTKOD" & _
                            ",SIPFTACIKLAMA" & _
                            ",SIPFTONAY" & _
                            ",SIPFTEVRAKNO" & _
                            ",SIPFTIRSFTNO" & _
                            ",SIPFTFATFTNO" & _
                            ", SIPFTKDVDAHIL" & _
                            ",SIPFTMAXSATIR" & _
                            ",SIPFTOTVFLAG" & _
                            ",SIPFTKDVOTVBLOKAJ" & _
                            ",SIPFTREZERVAYIR" & _
                            ",SIPFTTESLIMKARSILA" & _
                            ",SIPFTKESINSIP " & _
                            " FROM SIPFISTIP WHERE SIPFTMODUL = " & SIPFTMODUL
            oRs = .ExecuteReader
            If oRs.Read Then
                SIPFTMODUL = IfDBNull(oRs("SIPFTMODUL"), 0)
                SIPFTNO = IfDBNull(oRs("SIPFTNO"), 0)
                ' Single quotes become spaces, so a server value O'K is held as O K.
                SIPFTKOD = Replace(IfDBNull(oRs("SIPFTKOD"), ""), "'", " ")
                SIPFTACIKLAMA = Replace(IfDBNull(oRs("SIPFTACIKLAMA"), ""), "'", " ")
                SIPFTONAY = IfDBNull(oRs("SIPFTONAY"), 0)
                SIPFTEVRAKNO = IfDBNull(oRs("SIPFTEVRAKNO"), 0)
                SIPFTIRSFTNO = IfDBNull(oRs("SIPFTIRSFTNO"), 0)
                SIPFTFATFTNO = IfDBNull(oRs("SIPFTFATFTNO"), 0)
                SIPFTKDVDAHIL = IfDBNull(oRs("SIPFTKDVDAHIL"), 0)
                SIPFTMAXSATIR = IfDBNull(oRs("SIPFTMAXSATIR"), 0)
                SIPFTOTVFLAG = IfDBNull(oRs("SIPFTOTVFLAG"), 0)
                SIPFTKDVOTVBLOKAJ = IfDBNull(oRs("SIPFTKDVOTVBLOKAJ"), 0)
                SIPFTREZERVAYIR = IfDBNull(oRs("SIPFTREZERVAYIR"), 0)
                SIPFTTESLIMKARSILA = IfDBNull(oRs("SIPFTTESLIMKARSILA"), 0)
                SIPFTKESINSIP = IfDBNull(oRs("SIPFTKESINSIP"), 0)
            End If
            oRs.Close()
            Select_Online = True
            If Not bFlag Then StopDBConn()
        End With
    End Function
    ''' <summary>
    ''' Sends the current fields to the server, inserting or updating after a check for an existing
    ''' key on the server. The local connection must be open even though only the server is written.
    ''' Any runtime error jumps to the handler, which shows a message and returns False.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo hata
        Dim bFlag As Boolean
        Dim oComm As New SqlCommand
        Dim oRs As SqlDataReader
        Dim bNewRecord As Boolean
        UploadToServer = False
        With oComm
            If dbConnCE.State <> ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantısı yok!")
                Exit Function
            End If
            bFlag = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
            bFlag = True
            .Connection = dbConn
            .Connection = dbConn
            .CommandText = "SELECT TOP 1 SIPFTMODUL FROM SIPFISTIP " & _
            " WHERE SIPFTMODUL = " & SIPFTMODUL
            ' The reader must be closed before the same command runs the insert or update on this
            ' connection, because a connection allows only one open reader unless multiple active
            ' result sets are enabled.
            oRs = .ExecuteReader
            bNewRecord = True
            ' One matching row is enough to choose the update path; otherwise the insert path
            ' runs.
            If oRs.Read Then
                bNewRecord = False
            End If
            oRs.Close()
            If bNewRecord Then
                With oComm
                    .CommandText = "INSERT INTO SIPFISTIP (" & _
    "SIPFTMODUL, " & _
    "SIPFTNO" & _
    ",SIPFTKOD" & _
    ",SIPFTACIKLAMA" & _
    ",SIPFTONAY" & _
    ",SIPFTEVRAKNO" & _
    ",SIPFTIRSFTNO" & _
    ",SIPFTFATFTNO" & _
    ", SIPFTKDVDAHIL" & _
    ",SIPFTMAXSATIR" & _
    ",SIPFTOTVFLAG" & _
    ",SIPFTKDVOTVBLOKAJ" & _
    ",SIPFTREZERVAYIR" & _
    ",SIPFTTESLIMKARSILA" & _
    ",SIPFTKESINSIP" & _
    " ) " & _
    "VALUES (" & _
    SIPFTMODUL & _
    ", " & SIPFTNO & _
    ",@SIPFTKOD" & _
    ",@SIPFTACIKLAMA" & _
    "," & SIPFTONAY & _
    "," & SIPFTEVRAKNO & _
    "," & SIPFTIRSFTNO & _
    "," & SIPFTFATFTNO & _
    ", " & SIPFTKDVDAHIL & _
    "," & SIPFTMAXSATIR & _
    "," & SIPFTOTVFLAG & _
    "," & SIPFTKDVOTVBLOKAJ & _
    "," & SIPFTREZERVAYIR & _
    "," & SIPFTTESLIMKARSILA & _
    "," & SIPFTKESINSIP & _
    "  )"
                    ' Each branch adds the two parameters once to a command that has none yet, so
                    ' their names never repeat.
                    .Parameters.AddWithValue("@SIPFTKOD", Trim(SIPFTKOD))
                    .Parameters.AddWithValue("@SIPFTACIKLAMA", Trim(SIPFTACIKLAMA))
                    .ExecuteNonQuery()
                End With
            Else
                With oComm
                    .CommandText = "UPDATE SIPFISTIP SET " & _
                "SIPFTMODUL" & " = " & SIPFTMODUL & _
                 ",SIPFTNO" & " = " & SIPFTNO & _
                 ",SIPFTKOD" & " = @SIPFTKOD" & _
                 ",SIPFTACIKLAMA" & " = @SIPFTACIKLAMA" & _
                  ",SIPFTONAY" & " = " & SIPFTONAY & _
 ",SIPFTEVRAKNO" & " = " & SIPFTEVRAKNO & _
 ",SIPFTIRSFTNO" & " = " & SIPFTIRSFTNO & _
 ",SIPFTFATFTNO" & " = " & SIPFTFATFTNO & _
  ",SIPFTKDVDAHIL" & " = " & SIPFTKDVDAHIL & _
 ",SIPFTMAXSATIR" & " = " & SIPFTMAXSATIR & _
 ",SIPFTOTVFLAG" & " = " & SIPFTOTVFLAG & _
  ",SIPFTKDVOTVBLOKAJ" & " = " & SIPFTKDVOTVBLOKAJ & _
 ",SIPFTREZERVAYIR" & " = " & SIPFTREZERVAYIR & _
 ",SIPFTTESLIMKARSILA" & " = " & SIPFTTESLIMKARSILA & _
 ",SIPFTKESINSIP" & " = " & SIPFTKESINSIP & _
     " WHERE " & _
                "SIPFTMODUL" & " = " & SIPFTMODUL
                    .Parameters.AddWithValue("@SIPFTKOD", Trim(SIPFTKOD))
                    .Parameters.AddWithValue("@SIPFTACIKLAMA", Trim(SIPFTACIKLAMA))
                    .ExecuteNonQuery()
                End With
            End If
            If Not bFlag Then StopDBConn()
        End With
        ' Returning here keeps a successful run from falling through into the error handler below,
        ' which would otherwise report False and show a message.
        Return True
hata:
        ' Reached for any error after On Error, including a failed query or a failed conversion.
        ' The message shows the error number and description.
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Sets all stored fields to zero or empty. With bNoControl True it skips the schema check, and
    ''' dteEditDate then keeps the default Date value instead of the 1900 date set at the end.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        SIPFTMODUL = 0
        SIPFTNO = 0
        SIPFTKOD = ""
        SIPFTACIKLAMA = ""
        SIPFTONAY = 0
        SIPFTEVRAKNO = 0
        SIPFTIRSFTNO = 0
        SIPFTFATFTNO = 0
        SIPFTKDVDAHIL = 0
        SIPFTMAXSATIR = 0
        SIPFTOTVFLAG = 0
        SIPFTKDVOTVBLOKAJ = 0
        SIPFTREZERVAYIR = 0
        SIPFTTESLIMKARSILA = 0
        SIPFTKESINSIP = 0

        If bNoControl Then
            Exit Sub
        End If

        ' With the local connection closed, the table check is skipped, and so is the dteEditDate
        ' assignment below.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim oComm As New SqlCeCommand
        Dim bFlag As Boolean
        bFlag = False
        With oComm
            .Connection = dbConnCE
            ' Any returned row means tbSIPFISTIP already exists; no row leads to
            ' CreateTable_Local.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSIPFISTIP'"
            Dim oRs As SqlCeDataReader = .ExecuteReader
            If oRs.Read Then
                bFlag = True
            End If
            oRs.Close()
            oRs.Dispose()
            .Dispose()
        End With
        If Not bFlag Then
            CreateTable_Local()
        End If

        dteEditDate = DateSerial(1900, 1, 1)
    End Sub

    ''' <summary>
    ''' Copies server rows into the local table. A full download replaces the whole table; a
    ''' modified-only download fetches only rows whose server stamp is at or after the newest local
    ''' stamp. Returns False with a message when the server connection cannot be opened, and True
    ''' after the loop.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim oComm As New SqlCommand
        Dim oRs As SqlDataReader
        Dim oCeComm As SqlCeCommand
        Dim oCeRs As SqlCeDataReader
        Download_All_FromServer = False
        Dim bFlag As Boolean = False
        Download_All_FromServer = bFlag
        Dim strSQLDate As String
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bFlag = True
        ' A full download first empties the local table, so the rows pulled below become its only
        ' contents. A modified-only download keeps the other rows and replaces the fetched ones.
        If Not bOnlyModified Then
            oCeComm = New SqlCeCommand
            With oCeComm
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbSIPFISTIP"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            oCeComm = New SqlCeCommand
            With oCeComm
                .Connection = dbConnCE
                ' The aggregate always returns one row, so the filter is built on every
                ' modified-only run. If the table is empty, MAX is NULL and the 1899 fallback date
                ' is used, which fetches every row with a later stamp.
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbSIPFISTIP"
                oCeRs = oCeComm.ExecuteReader
                If oCeRs.Read Then
                    ' The comparison uses >=, so rows stamped exactly at the newest local time T
                    ' are fetched again. Delete_Local then removes their old copies, so they are
                    ' not stored twice.
                    strSQLDate = " AND dteEditDate>= " & SQLDateTime(IfDBNull(oCeRs("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & " "
                End If
                oCeRs.Close()
                oCeRs.Dispose()
                .Dispose()
            End With

        End If

        With oComm
            .Connection = dbConn
            ' WHERE 1=1 lets strSQLDate be added as an optional AND clause. On a full download
            ' strSQLDate is never set and adds nothing.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM SIPFISTIP WHERE  1=1 " & strSQLDate
            oRs = .ExecuteReader
            ' These progress counters are reset here, then the total and the per-row count are
            ' filled in, so code elsewhere can show the download's progress.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If oRs.Read Then
                glb_ProsesMaxRecord = IfDBNull(oRs("ToplamKayit"), 0)
            End If
            oRs.Close()
            .CommandText = "SELECT SIPFTMODUL, " & _
                            "SIPFTNO" & _
                            ",SIPFTKOD" & _
                            ",SIPFTACIKLAMA" & _
                            ",SIPFTONAY" & _
                            ",SIPFTEVRAKNO" & _
                            ",SIPFTIRSFTNO" & _
                            ",SIPFTFATFTNO" & _
                            ", SIPFTKDVDAHIL" & _
                            ",SIPFTMAXSATIR" & _
                            ",SIPFTOTVFLAG" & _
                            ",SIPFTKDVOTVBLOKAJ" & _
                            ",SIPFTREZERVAYIR" & _
                            ",SIPFTTESLIMKARSILA" & _
                            ",SIPFTKESINSIP,dteEditDate " & _
                            " FROM SIPFISTIP WHERE 1=1 " & strSQLDate & " "
            oRs = .ExecuteReader
            ' Local writes run on dbConnCE while this reader holds dbConn, so the open server
            ' reader does not block them.
            Do While oRs.Read
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                SIPFTMODUL = IfDBNull(oRs("SIPFTMODUL"), 0)
                SIPFTNO = IfDBNull(oRs("SIPFTNO"), 0)
                SIPFTKOD = Replace(IfDBNull(oRs("SIPFTKOD"), ""), "'", " ")
                SIPFTACIKLAMA = Replace(IfDBNull(oRs("SIPFTACIKLAMA"), ""), "'", " ")
                SIPFTONAY = IfDBNull(oRs("SIPFTONAY"), 0)
                SIPFTEVRAKNO = IfDBNull(oRs("SIPFTEVRAKNO"), 0)
                SIPFTIRSFTNO = IfDBNull(oRs("SIPFTIRSFTNO"), 0)
                SIPFTFATFTNO = IfDBNull(oRs("SIPFTFATFTNO"), 0)
                SIPFTKDVDAHIL = IfDBNull(oRs("SIPFTKDVDAHIL"), 0)
                SIPFTMAXSATIR = IfDBNull(oRs("SIPFTMAXSATIR"), 0)
                SIPFTOTVFLAG = IfDBNull(oRs("SIPFTOTVFLAG"), 0)
                SIPFTKDVOTVBLOKAJ = IfDBNull(oRs("SIPFTKDVOTVBLOKAJ"), 0)
                SIPFTREZERVAYIR = IfDBNull(oRs("SIPFTREZERVAYIR"), 0)
                SIPFTTESLIMKARSILA = IfDBNull(oRs("SIPFTTESLIMKARSILA"), 0)
                SIPFTKESINSIP = IfDBNull(oRs("SIPFTKESINSIP"), 0)
                ' A NULL server stamp gets the same 1899 date used for an empty local table, so
                ' that row counts as older than every dated row in the next modified-only run.
                dteEditDate = IfDBNull(oRs("dteEditDate"), DateSerial(1899, 12, 30))
                ' Each row goes through the same fields that Insert_Local reads, so it is written
                ' as a new local row carrying the server's edit stamp.
                If bOnlyModified Then Delete_Local()
                Insert_Local()
                ' Handles pending window messages between rows, so the interface can respond and
                ' show the counters during a long download.
                Application.DoEvents()
            Loop
            oRs.Close()
            Download_All_FromServer = True
            ' bFlag was set True after the connection started, so this StopDBConn is skipped and
            ' the server connection stays open.
            If Not bFlag Then StopDBConn()
        End With
    End Function
End Class
