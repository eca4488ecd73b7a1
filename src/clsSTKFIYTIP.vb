' Keeps one kind of record in step between the local SQL Server Compact table tbSTKFIYTIP and the
' server table STKFIYTIP. The public fields form one shared buffer. Select_Local, Select_Online
' and the download loop fill it from a row, and Insert_Local, Update_Local, UploadToServer and
' Delete_Local write from it. Lookups, updates and per-row deletes match rows by STKFTFIYNO. The
' constructor creates the local table if it is missing, so build an instance while the local
' connection is open before making other local calls. Server methods open the shared connection
' through StartDBConn when needed and close it only if they opened it.
Option Strict Off
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Public Class clsSTKFIYTIP

    ''' <summary>
    ''' Each field mirrors one table column. Values stay in the instance between calls, so a row
    ''' loaded by one method is what the next write method stores unless the caller changes it.
    ''' </summary>
    Public STKFTFIYNO As Int64
    Public STKFTFIYADI As String
    Public STKFTFIYACK As String
    Public STKFTFIYTIPI As Int64
    Public STKFTFIYDOVKOD As String
    Public STKFTFIYDOVTUR As String
    Public STKFTFIYISKYUZ1 As Double
    Public STKFTFIYISKYUZ2 As Double
    Public STKFTFIYKDVNO As Int64
    Public STKFTFIYKDVFLAG As Int64
    Public STKFTFIYDEPO As Int64
    Public STKFTFIYKULFLAG As Int64

    ''' <summary>
    ''' Stored and read back only by the local table methods; none of the server statements read or
    ''' write it.
    ''' </summary>
    Public bTransfer As Int64
    ''' <summary>
    ''' No INSERT or UPDATE here includes this field, so the local column takes its DEFAULT on
    ''' insert; only the constructor assigns it.
    ''' </summary>
    Public dteEditDate As Date
    ''' <summary>
    ''' MID is the only key, so the database does not enforce unique STKFTFIYNO values;
    ''' Download_All_FromServer deletes by number before each insert to keep one row per number.
    ''' Call this only when the table is absent, as the constructor does after its
    ''' INFORMATION_SCHEMA check.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmCommand As New SqlCeCommand
        With cmCommand
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbSTKFIYTIP(MID INT IDENTITY(1,1) PRIMARY KEY " & _
            ",STKFTFIYNO INT DEFAULT 0 " & _
            " ,STKFTFIYADI nVARCHAR(40) " & _
            " DEFAULT '',STKFTFIYACK nVARCHAR(80) " & _
            " DEFAULT '',STKFTFIYTIPI INT DEFAULT 0 " & _
            ",STKFTFIYDOVKOD nVARCHAR(10) " & _
            " DEFAULT '',STKFTFIYDOVTUR nVARCHAR(10) " & _
            " DEFAULT '',STKFTFIYISKYUZ1 FLOAT DEFAULT 0 " & _
            ",STKFTFIYISKYUZ2 FLOAT DEFAULT 0 " & _
            " ,STKFTFIYKDVNO INT DEFAULT 0 " & _
            ",STKFTFIYKDVFLAG INT DEFAULT 0 " & _
            ",STKFTFIYDEPO INT DEFAULT 0 " & _
            ",STKFTFIYKULFLAG INT DEFAULT 0 " & _
            ",bTransfer INT DEFAULT 0" & _
            ",dteEditDate DATETIME DEFAULT 0" & _
")"

            .ExecuteNonQuery()
            .Dispose()
        End With
        cmCommand = Nothing
    End Function

    Public Function Insert_Local()
        Dim cmCommand As New SqlCeCommand
        With cmCommand
            .Connection = dbConnCE

            ' Numeric fields are spliced into the SQL text, with the two Double values passed
            ' through CommaToPoint first; the four text fields go in as named parameters, whose
            ' names must match the placeholders. MID and dteEditDate are left out, so the identity
            ' and the column default fill them.
            .CommandText = "INSERT INTO tbSTKFIYTIP (" & _
          "STKFTFIYNO, " & _
          "STKFTFIYADI," & _
          "STKFTFIYACK," & _
          "STKFTFIYTIPI," & _
          "STKFTFIYDOVKOD," & _
          "STKFTFIYDOVTUR," & _
          "STKFTFIYISKYUZ1," & _
          "STKFTFIYISKYUZ2, " & _
          "STKFTFIYKDVNO," & _
          "STKFTFIYKDVFLAG," & _
          "STKFTFIYDEPO," & _
          "STKFTFIYKULFLAG" & _
"," & _
          "bTransfer) " & _
          "VALUES (" & STKFTFIYNO & ", @STKFTFIYADI,@STKFTFIYACK," & STKFTFIYTIPI & ",@STKFTFIYDOVKOD,@STKFTFIYDOVTUR," & CommaToPoint(STKFTFIYISKYUZ1) & "," & CommaToPoint(STKFTFIYISKYUZ2) & ", " & STKFTFIYKDVNO & "," & STKFTFIYKDVFLAG & "," & STKFTFIYDEPO & "," & STKFTFIYKULFLAG & "," & bTransfer & ")"
            .Parameters.Add(New SqlCeParameter("@STKFTFIYADI", Trim(STKFTFIYADI)))
            ' Only this text value has its apostrophes replaced by spaces; for example "a'b " is
            ' stored as "a b". The other text values are only trimmed.
            .Parameters.Add(New SqlCeParameter("@STKFTFIYACK", Replace(Trim(STKFTFIYACK), "'", " ")))
            .Parameters.Add(New SqlCeParameter("@STKFTFIYDOVKOD", Trim(STKFTFIYDOVKOD)))
            .Parameters.Add(New SqlCeParameter("@STKFTFIYDOVTUR", Trim(STKFTFIYDOVTUR)))
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmCommand = Nothing
    End Function

    Public Function Update_Local()
        Dim cmCommand As New SqlCeCommand
        With cmCommand
            .Connection = dbConnCE
            ' The WHERE clause uses the current STKFTFIYNO, so every local row with that number
            ' receives the same values. If no row matches, nothing is changed and no row is added.
            .CommandText = "UPDATE tbSTKFIYTIP SET " & _
          "STKFTFIYNO = " & STKFTFIYNO & "," & _
"STKFTFIYADI = @STKFTFIYADI," & _
"STKFTFIYACK = @STKFTFIYACK," & _
"STKFTFIYTIPI = " & STKFTFIYTIPI & "," & _
"STKFTFIYDOVKOD = @STKFTFIYDOVKOD," & _
"STKFTFIYDOVTUR = @STKFTFIYDOVTUR," & _
"STKFTFIYISKYUZ1 = " & CommaToPoint(STKFTFIYISKYUZ1) & "," & _
"STKFTFIYISKYUZ2 = " & CommaToPoint(STKFTFIYISKYUZ2) & "," & _
"STKFTFIYKDVNO = " & STKFTFIYKDVNO & "," & _
"STKFTFIYKDVFLAG = " & STKFTFIYKDVFLAG & "," & _
"STKFTFIYDEPO = " & STKFTFIYDEPO & "," & _
"STKFTFIYKULFLAG = " & STKFTFIYKULFLAG & _
" ,bTransfer = " & bTransfer & _
" WHERE " & _
"STKFTFIYNO = " & STKFTFIYNO
            .Parameters.Add(New SqlCeParameter("@STKFTFIYADI", Trim(STKFTFIYADI)))
            .Parameters.Add(New SqlCeParameter("@STKFTFIYACK", Trim(STKFTFIYACK)))
            .Parameters.Add(New SqlCeParameter("@STKFTFIYDOVKOD", Trim(STKFTFIYDOVKOD)))
            .Parameters.Add(New SqlCeParameter("@STKFTFIYDOVTUR", Trim(STKFTFIYDOVTUR)))
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmCommand = Nothing
    End Function

    Public Sub Delete_Local()
        Dim cmCommand As New SqlCeCommand
        With cmCommand
            .Connection = dbConnCE
            ' Removes every local row carrying the current number; no match leaves the table
            ' unchanged.
            .CommandText = "DELETE FROM tbSTKFIYTIP WHERE STKFTFIYNO = " & STKFTFIYNO
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmCommand = Nothing
    End Sub

    Public Function Select_Local() As Boolean
        Dim cmCommand As New SqlCeCommand
        Dim drRecord As SqlCeDataReader
        ' Returns False without querying when the local connection is not open.
        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With cmCommand
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbSTKFIYTIP WHERE STKFTFIYNO = " & STKFTFIYNO
            drRecord = .ExecuteReader
            ' When no row matches, all fields keep their previous values.
            If drRecord.Read Then
                STKFTFIYNO = drRecord.Item("STKFTFIYNO")
                STKFTFIYADI = drRecord.Item("STKFTFIYADI")
                STKFTFIYACK = drRecord.Item("STKFTFIYACK")
                STKFTFIYTIPI = drRecord.Item("STKFTFIYTIPI")
                STKFTFIYDOVKOD = drRecord.Item("STKFTFIYDOVKOD")
                STKFTFIYDOVTUR = drRecord.Item("STKFTFIYDOVTUR")
                STKFTFIYISKYUZ1 = drRecord.Item("STKFTFIYISKYUZ1")
                STKFTFIYISKYUZ2 = drRecord.Item("STKFTFIYISKYUZ2")
                STKFTFIYKDVNO = drRecord.Item("STKFTFIYKDVNO")
                STKFTFIYKDVFLAG = drRecord.Item("STKFTFIYKDVFLAG")
                STKFTFIYDEPO = drRecord.Item("STKFTFIYDEPO")
                STKFTFIYKULFLAG = drRecord.Item("STKFTFIYKULFLAG")

                bTransfer = drRecord.Item("bTransfer")
            End If
            drRecord.Close()
            drRecord.Dispose()
            .Dispose()

            ' Set after the query runs whether or not a row matched, so True does not by itself
            ' mean a record was found.
            Select_Local = True
        End With
        cmCommand = Nothing
    End Function

    Public Function Select_Online() As Boolean
        Dim cmCommand As New SqlClient.SqlCommand
        Dim drRecord As SqlClient.SqlDataReader
        ' Remembers whether the connection was already open, so the caller's connection state is
        ' restored at the end.
        Dim bConAlreadOpen As Boolean
        Select_Online = False

        If dbConn.State <> ConnectionState.Open Then
            bConAlreadOpen = False
            If Not StartDBConn() Then
                ' When the connection cannot be opened, shows a message and returns False.
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConAlreadOpen = True
        End If

        With cmCommand
            .Connection = dbConn
            ' bTransfer is not selected, so that field keeps whatever value it held before.
            .CommandText = "SELECT STKFTFIYNO, " & _
      "STKFTFIYADI," & _
      "STKFTFIYACK," & _
      "STKFTFIYTIPI," & _
      "STKFTFIYDOVKOD," & _
      "STKFTFIYDOVTUR," & _
      "STKFTFIYISKYUZ1," & _
      "STKFTFIYISKYUZ2, " & _
      "STKFTFIYKDVNO," & _
      "STKFTFIYKDVFLAG," & _
      "STKFTFIYDEPO," & _
      "STKFTFIYKULFLAG" & _
" FROM STKFIYTIP WHERE STKFTFIYNO = " & STKFTFIYNO
            drRecord = .ExecuteReader
            If drRecord.Read Then
                STKFTFIYNO = drRecord.Item("STKFTFIYNO")
                STKFTFIYADI = drRecord.Item("STKFTFIYADI")
                STKFTFIYACK = drRecord.Item("STKFTFIYACK")
                STKFTFIYTIPI = drRecord.Item("STKFTFIYTIPI")
                STKFTFIYDOVKOD = drRecord.Item("STKFTFIYDOVKOD")
                STKFTFIYDOVTUR = drRecord.Item("STKFTFIYDOVTUR")
                STKFTFIYISKYUZ1 = drRecord.Item("STKFTFIYISKYUZ1")
                STKFTFIYISKYUZ2 = drRecord.Item("STKFTFIYISKYUZ2")
                STKFTFIYKDVNO = drRecord.Item("STKFTFIYKDVNO")
                STKFTFIYKDVFLAG = drRecord.Item("STKFTFIYKDVFLAG")
                STKFTFIYDEPO = drRecord.Item("STKFTFIYDEPO")
                STKFTFIYKULFLAG = drRecord.Item("STKFTFIYKULFLAG")
            End If
            drRecord.Close()

            Select_Online = True
        End With

        ' Closes the connection only if this call opened it.
        If Not bConAlreadOpen Then
            StopDBConn()
        End If
    End Function

    Public Function UploadToServer() As Boolean
        ' Any runtime error below jumps to err_, which shows the error and returns False.
        On Error GoTo err_

        Dim cmCommand As New SqlClient.SqlCommand
        Dim drRecord As SqlClient.SqlDataReader
        Dim bConAlreadyOpen As Boolean = True
        Dim bNewRecord As Boolean
        UploadToServer = False

        ' Refuses to run, with a message and False, unless the local connection is open.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bConAlreadyOpen = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConAlreadyOpen = True
        End If

        With cmCommand
            .Connection = dbConn
            .Connection = dbConn
            ' This existence check chooses between INSERT and UPDATE. The reader is closed before
            ' the same command and connection run the next statement, because SqlClient allows
            ' only one open reader per connection unless multiple active result sets are enabled.
            .CommandText = "SELECT TOP 1 STKFTFIYNO FROM STKFIYTIP " & _
" WHERE STKFTFIYNO = " & STKFTFIYNO
            drRecord = .ExecuteReader
            bNewRecord = True
            If drRecord.Read Then
                bNewRecord = False
            End If
            drRecord.Close()

        End With

        ' The reused command gets no parameters from the probe, and only one branch adds the four
        ' parameters, so no name is added twice.
        If bNewRecord Then
            With cmCommand
                ' Unlike the local insert, the server row gets no bTransfer value, and apostrophes
                ' in the text fields are not replaced.
                .CommandText = "INSERT INTO STKFIYTIP (" & _
         "STKFTFIYNO, " & _
         "STKFTFIYADI," & _
         "STKFTFIYACK," & _
         "STKFTFIYTIPI," & _
         "STKFTFIYDOVKOD," & _
         "STKFTFIYDOVTUR," & _
         "STKFTFIYISKYUZ1," & _
         "STKFTFIYISKYUZ2, " & _
         "STKFTFIYKDVNO," & _
         "STKFTFIYKDVFLAG," & _
         "STKFTFIYDEPO," & _
         "STKFTFIYKULFLAG" & _
") VALUES (" & STKFTFIYNO & ", @STKFTFIYADI,@STKFTFIYACK," & STKFTFIYTIPI & ",@STKFTFIYDOVKOD,@STKFTFIYDOVTUR," & CommaToPoint(STKFTFIYISKYUZ1) & "," & CommaToPoint(STKFTFIYISKYUZ2) & ", " & STKFTFIYKDVNO & "," & STKFTFIYKDVFLAG & "," & STKFTFIYDEPO & "," & STKFTFIYKULFLAG & " )"
                .Parameters.Add(New SqlClient.SqlParameter("@STKFTFIYADI", Trim(STKFTFIYADI)))
                .Parameters.Add(New SqlClient.SqlParameter("@STKFTFIYACK", Trim(STKFTFIYACK)))
                .Parameters.Add(New SqlClient.SqlParameter("@STKFTFIYDOVKOD", Trim(STKFTFIYDOVKOD)))
                .Parameters.Add(New SqlClient.SqlParameter("@STKFTFIYDOVTUR", Trim(STKFTFIYDOVTUR)))

                .ExecuteNonQuery()
            End With
        Else
            With cmCommand
                .CommandText = "UPDATE STKFIYTIP SET " & _
          "STKFTFIYNO = " & STKFTFIYNO & "," & _
"STKFTFIYADI = @STKFTFIYADI," & _
"STKFTFIYACK = @STKFTFIYACK," & _
"STKFTFIYTIPI = " & STKFTFIYTIPI & "," & _
"STKFTFIYDOVKOD = @STKFTFIYDOVKOD," & _
"STKFTFIYDOVTUR = @STKFTFIYDOVTUR," & _
"STKFTFIYISKYUZ1 = " & CommaToPoint(STKFTFIYISKYUZ1) & "," & _
"STKFTFIYISKYUZ2 = " & CommaToPoint(STKFTFIYISKYUZ2) & "," & _
"STKFTFIYKDVNO = " & STKFTFIYKDVNO & "," & _
"STKFTFIYKDVFLAG = " & STKFTFIYKDVFLAG & "," & _
"STKFTFIYDEPO = " & STKFTFIYDEPO & "," & _
"STKFTFIYKULFLAG = " & STKFTFIYKULFLAG & " " & _
" WHERE " & _
"STKFTFIYNO = " & STKFTFIYNO
                .Parameters.Add(New SqlClient.SqlParameter("@STKFTFIYADI", Trim(STKFTFIYADI)))
                .Parameters.Add(New SqlClient.SqlParameter("@STKFTFIYACK", Trim(STKFTFIYACK)))
                .Parameters.Add(New SqlClient.SqlParameter("@STKFTFIYDOVKOD", Trim(STKFTFIYDOVKOD)))
                .Parameters.Add(New SqlClient.SqlParameter("@STKFTFIYDOVTUR", Trim(STKFTFIYDOVTUR)))
                .ExecuteNonQuery()
            End With

        End If

        If Not bConAlreadyOpen Then
            StopDBConn()
        End If

        ' Returns before the err_ label, so the error block runs only after an error.
        Return True
err_:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        ' The reader may still be open if the failure happened during the existence check.
        If Not drRecord Is Nothing Then
            If Not drRecord.IsClosed Then drRecord.Close()
        End If
        If Not bConAlreadyOpen Then
            StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' With bOnlyModified False, the local table is emptied and fully reloaded. With True, existing
    ''' local rows are kept, and each downloaded row replaces any local row that has the same
    ''' number.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim cmCommand As New SqlClient.SqlCommand
        Dim drRecord As SqlClient.SqlDataReader
        Dim cmCommandCE As SqlCeCommand
        Dim drRecordCE As SqlCeDataReader
        Dim sCommand As String
        Dim bConAlreadOpen As Boolean
        Download_All_FromServer = False

        ' The previous state is captured before StartDBConn is called, which happens even when the
        ' connection is already open. The connection is then closed at the end only if it was
        ' closed at entry.
        bConAlreadOpen = (dbConn.State = ConnectionState.Open)
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        If Not bOnlyModified Then
            cmCommandCE = New SqlCeCommand
            cmCommandCE.Connection = dbConnCE
            ' A full reload clears every local row before any server row is read.
            cmCommandCE.CommandText = "DELETE FROM tbSTKFIYTIP"
            cmCommandCE.ExecuteNonQuery()
            cmCommandCE.Dispose()
        Else
            cmCommandCE = New SqlCeCommand
            cmCommandCE.Connection = dbConnCE
            cmCommandCE.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbSTKFIYTIP"
            drRecordCE = cmCommandCE.ExecuteReader
            If drRecordCE.Read Then
            End If
            drRecordCE.Close()
            drRecordCE.Dispose()
            cmCommandCE.Dispose()
        End If

        With cmCommand
            .Connection = dbConn
            ' Both server queries append sCommand after "1=1", which lets any extra condition
            ' start with AND. The count sets glb_ProsesMaxRecord as the progress total; for
            ' example, 250 matching rows give a total of 250, and glb_ProsesActiveRecord then
            ' counts from 1 up to 250 as rows are copied.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM STKFIYTIP WHERE " & _
"  1=1 " & sCommand
            drRecord = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If drRecord.Read Then
                ' A NULL count becomes 0 through IfDBNull.
                glb_ProsesMaxRecord = IfDBNull(drRecord.Item("ToplamKayit"), 0)
            End If
            drRecord.Close()

            .CommandText = "SELECT STKFTFIYNO, " & _
      "STKFTFIYADI," & _
      "STKFTFIYACK," & _
      "STKFTFIYTIPI," & _
      "STKFTFIYDOVKOD," & _
      "STKFTFIYDOVTUR," & _
      "STKFTFIYISKYUZ1," & _
      "STKFTFIYISKYUZ2, " & _
      "STKFTFIYKDVNO," & _
      "STKFTFIYKDVFLAG," & _
      "STKFTFIYDEPO," & _
      "STKFTFIYKULFLAG" & _
" FROM STKFIYTIP WHERE 1=1 " & sCommand & " "
            drRecord = .ExecuteReader
            Do While drRecord.Read
                STKFTFIYNO = drRecord.Item("STKFTFIYNO")
                ' Text columns map NULL to an empty string and lose their apostrophes. Numeric
                ' columns are assigned directly from the reader.
                STKFTFIYADI = Replace(IfDBNull(drRecord.Item("STKFTFIYADI"), ""), "'", "")
                STKFTFIYACK = Replace(IfDBNull(drRecord.Item("STKFTFIYACK"), ""), "'", "")
                STKFTFIYTIPI = drRecord.Item("STKFTFIYTIPI")
                STKFTFIYDOVKOD = Replace(IfDBNull(drRecord.Item("STKFTFIYDOVKOD"), ""), "'", "")
                STKFTFIYDOVTUR = Replace(IfDBNull(drRecord.Item("STKFTFIYDOVTUR"), ""), "'", "")
                STKFTFIYISKYUZ1 = drRecord.Item("STKFTFIYISKYUZ1")
                STKFTFIYISKYUZ2 = drRecord.Item("STKFTFIYISKYUZ2")
                STKFTFIYKDVNO = drRecord.Item("STKFTFIYKDVNO")
                STKFTFIYKDVFLAG = drRecord.Item("STKFTFIYKDVFLAG")
                STKFTFIYDEPO = drRecord.Item("STKFTFIYDEPO")
                STKFTFIYKULFLAG = drRecord.Item("STKFTFIYKULFLAG")
                ' Deleting by number and then inserting leaves exactly one local row for each
                ' downloaded number. If the server returns the same number twice, only the later
                ' row remains.
                cmCommandCE = New SqlCeCommand
                cmCommandCE.Connection = dbConnCE
                cmCommandCE.CommandText = "DELETE FROM tbSTKFIYTIP WHERE STKFTFIYNO ='" & drRecord.Item("STKFTFIYNO") & "'"
                cmCommandCE.ExecuteNonQuery()
                cmCommandCE.Dispose()
                ' Insert_Local writes from the fields just assigned, plus whatever bTransfer held
                ' before, so every assignment above must come before this call.
                Me.Insert_Local()
                ' Lets the window process pending messages between rows, so a progress display can
                ' repaint during a long download.
                System.Windows.Forms.Application.DoEvents()

                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            Loop
            drRecord.Close()

            ' The method returns True only when every row has been copied. An error earlier
            ' propagates, because this method has no error handler.
            Download_All_FromServer = True
            If Not bConAlreadOpen Then
                StopDBConn()
            End If

        End With

    End Function

    ''' <summary>
    ''' Passing bNoControl as True skips the table check and leaves dteEditDate at the Date default.
    ''' The check is also skipped when the local connection is closed.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        Dim cmCommand As New SqlCeCommand
        Dim drRecord As SqlCeDataReader
        Dim bTableExists As Boolean
        If bNoControl Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        bTableExists = False
        With cmCommand
            .Connection = dbConnCE
            ' Looks up the table by name in the database's INFORMATION_SCHEMA; any returned row
            ' counts as the table existing.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES " & _
                           "WHERE TABLE_NAME ='tbSTKFIYTIP'"
            drRecord = .ExecuteReader
            If drRecord.Read Then
                bTableExists = True
            End If
            drRecord.Close()
            drRecord.Dispose()
            .Dispose()
        End With

        If Not bTableExists Then
            CreateTable_Local()
        End If
        ' Set to 1 January 1900 only after the table check has run.
        dteEditDate = DateSerial(1900, 1, 1)
    End Sub

End Class
