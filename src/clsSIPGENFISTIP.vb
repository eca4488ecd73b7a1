' Keeps one record of SIPGENFISTIP data in public fields and moves it between a local SQL Server
' CE table, tbSIPGENFISTIP, and the SIPGENFISTIP table on a remote SQL Server whose database name
' is held in sZENDARIA_MASTER. The constructor makes sure the local table exists. Callers then set
' SIPGENFTNO and call a Select, Insert, Update, Delete or Upload method, and each of these reads
' or writes the fields for the rows with that number. Download_All_FromServer reuses the same
' fields as a row buffer: it fills them from each server row and calls Insert_Local, which joins
' the shared trLocal transaction while the download runs. The remote methods open the shared
' server connection only when it is closed, and they close it again only in that case.
Option Strict Off
Option Explicit On

#Region "Import Directives"
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.Common
Imports System.Windows
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
#End Region

Public Class clsSIPGENFISTIP

    '//Field Variables
    Public SIPGENFTNO As Object
    ''' <summary>
    ''' SIPGENFTNO above is the number that the single-record queries filter on. All fields are
    ''' late-bound Objects, so they take whatever type the data readers return.
    ''' </summary>
    Public SIPGENFTKOD As Object
    Public SIPGENFTACIKLAMA As Object
    Public SIPGENFTKAYONC As Object
    Public SIPGENFTTIP As Object
    Public SIPGENFTACKAPA As Object
    ''' <summary>
    ''' Stored only in the local table; no server query reads or writes it, so
    ''' Download_All_FromServer inserts whatever value this field already holds.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Holds a transaction only while Download_All_FromServer runs and is reset to Nothing
    ''' afterwards, so Insert_Local called on its own runs without a transaction.
    ''' </summary>
    Private trLocal As SqlServerCe.SqlCeTransaction
    
    ''' <summary>
    ''' Gives each column a default and uses the identity column MID as primary key. SIPGENFTNO has
    ''' no unique constraint, so the statements keyed on it act on every row that shares a number.
    ''' CREATE TABLE fails if the table already exists, which is why the constructor checks for it
    ''' first.
    ''' </summary>
    Function CreateTable_Local()
Dim pComm As New SqlServerCe.SqlCeCommand
        With pComm
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbSIPGENFISTIP(MID INT IDENTITY(1,1) PRIMARY KEY ,SIPGENFTNO INT DEFAULT 0  ,SIPGENFTKOD nVARCHAR(40)  DEFAULT ''," &
                                            "SIPGENFTACIKLAMA nVARCHAR(80)  DEFAULT ''," &
                                            "SIPGENFTKAYONC INT DEFAULT 0 ," &
                                            "SIPGENFTTIP INT DEFAULT 0 ," &
                                            "SIPGENFTACKAPA INT DEFAULT 0 ," &
                                            "bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Adds the fields as a new row. Text values are trimmed first, so a code of "  A12 " is stored
    ''' as "A12". Calling this twice with the same SIPGENFTNO adds two rows.
    ''' </summary>
    Function Insert_Local()
Dim pComm As New SqlServerCe.SqlCeCommand
        With pComm
            .Connection = dbConnCE
            .Transaction = trLocal
            .CommandText = "INSERT INTO tbSIPGENFISTIP (" &
"SIPGENFTNO, " &
"SIPGENFTKOD,SIPGENFTACIKLAMA,SIPGENFTKAYONC,SIPGENFTTIP,SIPGENFTACKAPA,bTransfer) VALUES (" &
"@SIPGENFTNO, " &
"@SIPGENFTKOD," & "@SIPGENFTACIKLAMA," &
"@SIPGENFTKAYONC," &
"@SIPGENFTTIP," &
"@SIPGENFTACKAPA," &
"@bTransfer)"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@SIPGENFTNO", SIPGENFTNO))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@SIPGENFTKOD", Trim(CStr(SIPGENFTKOD))))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@SIPGENFTACIKLAMA", Trim(CStr(SIPGENFTACIKLAMA))))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@SIPGENFTKAYONC", SIPGENFTKAYONC))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@SIPGENFTTIP", SIPGENFTTIP))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@SIPGENFTACKAPA", SIPGENFTACKAPA))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@bTransfer", bTransfer))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' The same parameter feeds both SET and WHERE, so the number itself never changes. A number
    ''' with no local row updates nothing and raises no error.
    ''' </summary>
    Function Update_Local()
Dim pComm As New SqlServerCe.SqlCeCommand
        With pComm
            .Connection = dbConnCE
            .CommandText = "UPDATE tbSIPGENFISTIP SET " &
"SIPGENFTNO = @SIPGENFTNO," &
"SIPGENFTKOD = @SIPGENFTKOD," &
"SIPGENFTACIKLAMA = @SIPGENFTACIKLAMA," &
"SIPGENFTKAYONC = @SIPGENFTKAYONC," &
"SIPGENFTTIP = @SIPGENFTTIP," &
"SIPGENFTACKAPA = @SIPGENFTACKAPA" &
 " ,bTransfer = @bTransfer" &
 " WHERE SIPGENFTNO = @SIPGENFTNO"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@SIPGENFTNO", SIPGENFTNO))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@SIPGENFTKOD", Trim(CStr(SIPGENFTKOD))))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@SIPGENFTACIKLAMA", Trim(CStr(SIPGENFTACIKLAMA))))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@SIPGENFTKAYONC", SIPGENFTKAYONC))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@SIPGENFTTIP", SIPGENFTTIP))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@SIPGENFTACKAPA", SIPGENFTACKAPA))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@bTransfer", bTransfer))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Removes every local row carrying the current SIPGENFTNO, or none if no row matches.
    ''' </summary>
    Sub Delete_Local()
Dim pComm As New SqlServerCe.SqlCeCommand
        With pComm
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSIPGENFISTIP" &
 " WHERE SIPGENFTNO = @SIPGENFTNO"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@SIPGENFTNO", SIPGENFTNO))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Returns False only when the local connection is closed; True means the query ran, not that a
    ''' row was found. When nothing matches, the fields keep their earlier values. When several rows
    ''' match, only the first one read is copied.
    ''' </summary>
    Function Select_Local() As Boolean
Dim pComm As New SqlServerCe.SqlCeCommand
Dim pRs As SqlServerCe.SqlCeDataReader
Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        With pComm
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbSIPGENFISTIP" &
 " WHERE SIPGENFTNO = @SIPGENFTNO"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@SIPGENFTNO", SIPGENFTNO))
            pRs = .ExecuteReader()
            If pRs.Read Then
            SIPGENFTNO = (pRs("SIPGENFTNO"))
            SIPGENFTKOD = (pRs("SIPGENFTKOD"))
            SIPGENFTACIKLAMA = (pRs("SIPGENFTACIKLAMA"))
            SIPGENFTKAYONC = (pRs("SIPGENFTKAYONC"))
            SIPGENFTTIP = (pRs("SIPGENFTTIP"))
            SIPGENFTACKAPA = (pRs("SIPGENFTACKAPA"))
            bTransfer = (pRs("bTransfer"))
            End If
            pRs.Close()
            pRs.Dispose()
            .Dispose()
        End With
Select_Local = True
    End Function
    ''' <summary>
    ''' Follows the same pattern against the server but leaves bTransfer untouched. False means the
    ''' server connection could not be opened. Query errors are not caught here: they reach the
    ''' caller after the Finally block closes the reader and any connection this call opened.
    ''' </summary>
    Function Select_Online() As Boolean
Dim pComm As New SqlClient.SqlCommand
Dim pRs As SqlClient.SqlDataReader
' True when the server connection was already open on entry, in which case it is left open so a
' caller's connection is not closed underneath it.
Dim bIsHere As Boolean
Select_Online = False
        If dbConn.State <> ConnectionState.Open Then
            bIsHere = False
            If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bIsHere = True
        End If
        Try
        With pComm
            .Connection = dbConn
            ' sZENDARIA_MASTER is concatenated into the SQL text as a database name, and ".."
            ' selects that database's default schema.
            .CommandText = "SELECT" & _
" SIPGENFTNO, " & _
"SIPGENFTKOD,SIPGENFTACIKLAMA,SIPGENFTKAYONC,SIPGENFTTIP,SIPGENFTACKAPA" & _
 " FROM  " & sZENDARIA_MASTER & "..SIPGENFISTIP"  & _
 " WHERE SIPGENFTNO = @SIPGENFTNO"
            .Parameters.Add(New SqlClient.SqlParameter("@SIPGENFTNO", SIPGENFTNO))
            pRs = .ExecuteReader()
            If pRs.Read Then
            SIPGENFTNO = (pRs("SIPGENFTNO"))
            SIPGENFTKOD = (pRs("SIPGENFTKOD"))
            SIPGENFTACIKLAMA = (pRs("SIPGENFTACIKLAMA"))
            SIPGENFTKAYONC = (pRs("SIPGENFTKAYONC"))
            SIPGENFTTIP = (pRs("SIPGENFTTIP"))
            SIPGENFTACKAPA = (pRs("SIPGENFTACKAPA"))
            End If
            pRs.Close()
        End With
Select_Online = True
        Finally
        If pRs IsNot Nothing AndAlso Not pRs.IsClosed Then pRs.Close()
        If bIsHere = False Then
            StopDBConn()
        End If
        End Try
        Exit Function
    End Function
    ''' <summary>
    ''' Writes the current fields to the server as an upsert. A TOP 1 lookup by SIPGENFTNO decides
    ''' the statement: if number 7 is absent, INSERT runs; otherwise UPDATE rewrites every server
    ''' row numbered 7. An open local connection is required even though only the server is written.
    ''' </summary>
    Function UploadToServer() As Boolean
        ' Any runtime error jumps to err_, which shows the error number and description, returns
        ' False, and closes the reader and any connection opened here.
        On Error GoTo err_
Dim bIsHere As Boolean
Dim pComm As New SqlClient.SqlCommand
Dim pRs As SqlClient.SqlDataReader
Dim bNewRec As Boolean
UploadToServer = False
        If dbConnCE.State <> ConnectionState.Open Then
        MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        If dbConn.State <> ConnectionState.Open Then
            bIsHere = False
            If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bIsHere = True
        End If
        With pComm
            .Connection = dbConn
            .CommandText = "SELECT" & _
 " TOP 1 SIPGENFTNO" &
 " FROM  " & sZENDARIA_MASTER & "..SIPGENFISTIP "  & _
 " WHERE SIPGENFTNO = @SIPGENFTNO"
            .Parameters.Add(New SqlClient.SqlParameter("@SIPGENFTNO", SIPGENFTNO))
            pRs = .ExecuteReader()
            bNewRec = True
            If pRs.Read Then
                bNewRec = False
            End If
            ' The reader is closed before the next statement on the same connection, because
            ' SqlClient allows only one open reader per connection unless multiple active result
            ' sets are enabled.
            pRs.Close()
            ' Clearing the parameters lets the INSERT or UPDATE start from an empty set rather
            ' than the lookup's parameter.
            .Parameters.Clear()
            If bNewRec = True Then
                .CommandText = "INSERT INTO  " & sZENDARIA_MASTER & "..SIPGENFISTIP (" & _
                "SIPGENFTNO, " & _
                "SIPGENFTKOD,SIPGENFTACIKLAMA,SIPGENFTKAYONC,SIPGENFTTIP,SIPGENFTACKAPA) VALUES (" & _
                 "@SIPGENFTNO, " & _
                 "@SIPGENFTKOD," & _
 "@SIPGENFTACIKLAMA," & _
                 "@SIPGENFTKAYONC," & _
                 "@SIPGENFTTIP," & _
                 "@SIPGENFTACKAPA )"
                .Parameters.Add(New SqlClient.SqlParameter("@SIPGENFTNO", SIPGENFTNO))
                .Parameters.Add(New SqlClient.SqlParameter("@SIPGENFTKOD", Trim(CStr(SIPGENFTKOD))))
                .Parameters.Add(New SqlClient.SqlParameter("@SIPGENFTACIKLAMA", Trim(CStr(SIPGENFTACIKLAMA))))
                .Parameters.Add(New SqlClient.SqlParameter("@SIPGENFTKAYONC", SIPGENFTKAYONC))
                .Parameters.Add(New SqlClient.SqlParameter("@SIPGENFTTIP", SIPGENFTTIP))
                .Parameters.Add(New SqlClient.SqlParameter("@SIPGENFTACKAPA", SIPGENFTACKAPA))
                .ExecuteNonQuery()
            Else
                .CommandText = "UPDATE  " & sZENDARIA_MASTER & "..SIPGENFISTIP SET " & _
                "SIPGENFTNO = @SIPGENFTNO," & _
                "SIPGENFTKOD = @SIPGENFTKOD," & _
"SIPGENFTACIKLAMA = @SIPGENFTACIKLAMA," & _
                "SIPGENFTKAYONC = @SIPGENFTKAYONC," & _
                 "SIPGENFTTIP = @SIPGENFTTIP," & _
                "SIPGENFTACKAPA = @SIPGENFTACKAPA" & _
                " WHERE SIPGENFTNO = @SIPGENFTNO"
                .Parameters.Add(New SqlClient.SqlParameter("@SIPGENFTNO", SIPGENFTNO))
                .Parameters.Add(New SqlClient.SqlParameter("@SIPGENFTKOD", Trim(CStr(SIPGENFTKOD))))
                .Parameters.Add(New SqlClient.SqlParameter("@SIPGENFTACIKLAMA", Trim(CStr(SIPGENFTACIKLAMA))))
                .Parameters.Add(New SqlClient.SqlParameter("@SIPGENFTKAYONC", SIPGENFTKAYONC))
                .Parameters.Add(New SqlClient.SqlParameter("@SIPGENFTTIP", SIPGENFTTIP))
                .Parameters.Add(New SqlClient.SqlParameter("@SIPGENFTACKAPA", SIPGENFTACKAPA))
                .ExecuteNonQuery()
            End If
        End With
        If bIsHere = False Then
            StopDBConn()
        End If
        UploadToServer = True
        Exit Function
err_:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not pRs Is Nothing Then pRs.Close()
        If bIsHere = False Then
            StopDBConn()
        End If
    End Function
    
    ''' <summary>
    ''' Replaces all local rows with the server's rows: it deletes locally, counts the server rows,
    ''' then streams them through the fields into Insert_Local. Returns True after the commit.
    ''' Returns False only when the server connection cannot be opened; any other failure is
    ''' rethrown.
    ''' </summary>
    Function Download_All_FromServer() As Boolean
Dim pComm As New SqlClient.SqlCommand
Dim pCommLoc As New SqlServerCe.SqlCeCommand
Dim pRs As SqlClient.SqlDataReader
Dim bIsHere As Boolean
Download_All_FromServer = False
        bIsHere = False
        If dbConn.State = ConnectionState.Open Then
            bIsHere = True
        ElseIf StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        ' The local rows are replaced inside a local transaction that is rolled back if a step
        ' fails, so the table keeps its earlier rows.
        trLocal = dbConnCE.BeginTransaction()
        Try
        '// Önce local tablodaki veritabanı tablosundaki tüm kayıtlar silinecek.
        With pCommLoc
            .Connection = dbConnCE
            .Transaction = trLocal
            .CommandText = "DELETE FROM tbSIPGENFISTIP"
            .ExecuteNonQuery()
            .Dispose()
        End With
        With pComm
            .Connection = dbConn
            .Connection = dbConn
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM   " & sZENDARIA_MASTER & "..SIPGENFISTIP"
            pRs = .ExecuteReader()
            ' glb_ProsesMaxRecord gets the server count, and glb_ProsesActiveRecord rises by one
            ' per row read, so with 250 rows it ends at 250 of 250.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If pRs.Read() Then
                glb_ProsesMaxRecord = IfDBNull(pRs("ToplamKayit"), 0)
            End If
            ' Closed before the second query runs on the same connection.
            pRs.Close()
            .CommandText = "SELECT" & _
" SIPGENFTNO, " & _
"SIPGENFTKOD,SIPGENFTACIKLAMA,SIPGENFTKAYONC,SIPGENFTTIP,SIPGENFTACKAPA" & _
 " FROM  " & sZENDARIA_MASTER & "..SIPGENFISTIP"
            pRs = .ExecuteReader()
            Do While pRs.Read
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            ' Each row overwrites the same public fields that Insert_Local reads, so after the
            ' loop they hold the last server row. Only the two text columns pass through IfDBNull
            ' with an empty-string fallback; the numeric columns are assigned as read.
            SIPGENFTNO = (pRs("SIPGENFTNO"))
            SIPGENFTKOD = IfDBNull(pRs("SIPGENFTKOD"), "")
            SIPGENFTACIKLAMA = IfDBNull(pRs("SIPGENFTACIKLAMA"), "")
            SIPGENFTKAYONC = (pRs("SIPGENFTKAYONC"))
            SIPGENFTTIP = (pRs("SIPGENFTTIP"))
            SIPGENFTACKAPA = (pRs("SIPGENFTACKAPA"))
                Insert_Local()
                ' Lets the window process pending messages between inserts, so the interface keeps
                ' responding during a long download.
                Application.DoEvents()
            Loop
            pRs.Close()
            trLocal.Commit()
            Download_All_FromServer = True
        End With
        Catch
            ' Undoes the local delete and every insert made so far, then rethrows the original
            ' exception to the caller.
            trLocal.Rollback()
            Throw
        Finally
            If pRs IsNot Nothing AndAlso Not pRs.IsClosed Then pRs.Close()
            ' Clearing trLocal here keeps later standalone Insert_Local calls from using a
            ' finished transaction.
            trLocal.Dispose()
            trLocal = Nothing
            If bIsHere = False Then
                StopDBConn()
            End If
        End Try
    End Function
''' <summary>
''' Passing True for bNoControl skips the table check entirely. A closed local connection also skips
''' it, and then no table is created.
''' </summary>
Public Sub New(Optional ByVal bNoControl As Boolean = False)
Dim pComm As New SqlServerCe.SqlCeCommand
Dim pRs As SqlServerCe.SqlCeDataReader
Dim bIsHere As Boolean
If bNoControl = True Then Exit Sub
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        bIsHere = False
        With pComm
            .Connection = dbConnCE
            ' Looks the table up in INFORMATION_SCHEMA; CreateTable_Local runs only when no row
            ' comes back.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES" & _
            " WHERE TABLE_NAME ='" & "tbSIPGENFISTIP" & "'"
            pRs = .ExecuteReader()
            If pRs.Read Then
                bIsHere = True
            End If
            pRs.Close()
            pRs.Dispose()
            .Dispose()
        End With
        If bIsHere = False Then
            CreateTable_Local()
        End If
    End Sub
End Class
