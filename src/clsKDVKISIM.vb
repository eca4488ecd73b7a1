' Copies records of the KDVKISIM table between a server database and a local SQL Server CE table,
' tbKDVKISIM, one record at a time through the public fields. Select_Local and Select_Online fill
' the fields from a row. Insert_Local, Update_Local, Delete_Local and UploadToServer write the
' fields out, matching rows by KDVKISNO. Download_All_FromServer empties the local table, then
' loads each server row into the fields and calls Insert_Local for it. The constructor creates the
' local table when it is missing, so it expects the shared local connection dbConnCE to be open;
' server work goes through StartDBConn and StopDBConn around the shared dbConn.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class clsKDVKISIM

    ''' <summary>
    ''' The fields have no declared type, so they hold Object values taken straight from readers or
    ''' callers. KDVKISNO is the value every query filters on.
    ''' </summary>
    Public KDVKISNO
    Public KDVKISACIKLAMA
    Public KDVKISOZELKOD
    Public KDVKISORAN
    ''' <summary>
    ''' bTransfer exists only in the local table; the server queries neither read nor write it.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' MID is the identity primary key, so the table does not require KDVKISNO to be unique.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbKDVKISIM(MID INT IDENTITY(1,1) PRIMARY KEY ," & _
                        "KDVKISNO INT DEFAULT 0  ," & _
                        "KDVKISACIKLAMA nVARCHAR(40)  DEFAULT '',KDVKISOZELKOD nVARCHAR(10)  DEFAULT ''," & _
                        "KDVKISORAN FLOAT DEFAULT 0 ," & _
                        "bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Insert_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' The number and the two text values go in as parameters, with the texts trimmed
            ' first. The rate, passed through CommaToPoint, and bTransfer are written into the SQL
            ' text itself.
            .CommandText = "INSERT INTO tbKDVKISIM (KDVKISNO, " & _
                           "KDVKISACIKLAMA,KDVKISOZELKOD,KDVKISORAN,bTransfer) VALUES (@KDVKISNO, " & _
                           "@KDVKISACIKLAMA," & _
                           "@KDVKISOZELKOD," & _
                           CommaToPoint(KDVKISORAN) & "," & _
                           bTransfer & ")"
            .Parameters.Add(New SqlCeParameter("@KDVKISNO", KDVKISNO))
            .Parameters.Add(New SqlCeParameter("@KDVKISACIKLAMA", Trim(KDVKISACIKLAMA)))
            .Parameters.Add(New SqlCeParameter("@KDVKISOZELKOD", Trim(KDVKISOZELKOD)))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Update_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' Rows are matched by KDVKISNO, so every local row with that number gets the same
            ' values. Setting KDVKISNO to its own parameter leaves the number unchanged.
            .CommandText = "UPDATE tbKDVKISIM SET " & "KDVKISNO = @KDVKISNO," & _
                           "KDVKISACIKLAMA = @KDVKISACIKLAMA," & _
                           "KDVKISOZELKOD = @KDVKISOZELKOD," & _
                           "KDVKISORAN = " & CommaToPoint(KDVKISORAN) & "" & _
                           " ,bTransfer = " & bTransfer & _
                           " WHERE KDVKISNO = @KDVKISNO"
            .Parameters.Add(New SqlCeParameter("@KDVKISNO", KDVKISNO))
            .Parameters.Add(New SqlCeParameter("@KDVKISACIKLAMA", Trim(KDVKISACIKLAMA)))
            .Parameters.Add(New SqlCeParameter("@KDVKISOZELKOD", Trim(KDVKISOZELKOD)))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Sub Delete_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' Removes every local row that carries the current KDVKISNO.
            .CommandText = "DELETE FROM tbKDVKISIM WHERE KDVKISNO = @KDVKISNO"
            .Parameters.Add(New SqlCeParameter("@KDVKISNO", KDVKISNO))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is closed. A missing row still returns True and
    ''' leaves the fields as they were, so callers cannot tell a hit from a miss by the result.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim rec As SqlCeDataReader
        Dim cmd As New SqlCeCommand
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbKDVKISIM WHERE KDVKISNO = @KDVKISNO"
            .Parameters.Add(New SqlCeParameter("@KDVKISNO", KDVKISNO))
            rec = .ExecuteReader()
            ' Only the first matching row is read.
            If rec.Read Then
                KDVKISNO = rec!KDVKISNO
                KDVKISACIKLAMA = rec!KDVKISACIKLAMA
                KDVKISOZELKOD = rec!KDVKISOZELKOD
                KDVKISORAN = rec!KDVKISORAN
                bTransfer = rec!bTransfer
            End If
            rec.Close()
            rec.Dispose()
            .Dispose()
        End With
        Select_Local = True
    End Function

    ''' <summary>
    ''' Returns True once the query has run, whether or not a row matched. bTransfer is left as it
    ''' was because the server query has no such column.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim rec As SqlDataReader
        Dim cmd As New SqlCommand
        Dim bOpenedConn As Boolean
        Select_Online = False
        bOpenedConn = False

        ' If the connection cannot be started, a message is shown and False is returned without
        ' querying.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        ' From here on bOpenedConn is True, so the StopDBConn call at the end closes the server
        ' connection before returning.
        bOpenedConn = True

        With cmd
            .Connection = dbConn
            .CommandText = "SELECT KDVKISNO, KDVKISACIKLAMA,KDVKISOZELKOD,KDVKISORAN FROM " & _
                           sZENDARIA_MASTER & "..KDVKISIM " & _
                           " WHERE KDVKISNO = @KDVKISNO"
            .Parameters.Add(New SqlParameter("@KDVKISNO", KDVKISNO))
            rec = .ExecuteReader()
            If rec.Read Then
                KDVKISNO = rec!KDVKISNO
                KDVKISACIKLAMA = rec!KDVKISACIKLAMA
                KDVKISOZELKOD = rec!KDVKISOZELKOD
                KDVKISORAN = rec!KDVKISORAN
            End If
            rec.Close()
            Select_Online = True
        End With
        If bOpenedConn Then StopDBConn()
    End Function

    ''' <summary>
    ''' Inserts or updates the current record on the server, depending on whether its KDVKISNO is
    ''' already there.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' Any failure, including a failed SQL statement, shows the error and returns False.
        ' The server connection is then closed as well.
        On Error GoTo errHandle
        Dim bOpenedConn As Boolean
        Dim bInsertRecord As Boolean
        Dim cmd As New SqlCommand
        Dim rec As SqlDataReader
        UploadToServer = False

        ' The local connection is only checked here; nothing below reads the local table.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        bOpenedConn = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bOpenedConn = True

        With cmd
            .Connection = dbConn
            .Connection = dbConn
            .CommandText = "SELECT TOP 1 KDVKISNO FROM " & sZENDARIA_MASTER & "..KDVKISIM " & _
                           " WHERE KDVKISNO = @KDVKISNO"
            .Parameters.Add(New SqlParameter("@KDVKISNO", KDVKISNO))
            ' The reader is closed before the same connection runs the insert or update.
            rec = .ExecuteReader()
            bInsertRecord = True
            If rec.Read Then
                bInsertRecord = False
            End If
            rec.Close()
            ' The @KDVKISNO parameter added for the existence check stays on cmd and also serves
            ' the insert or update, so only the two text parameters are added below.
            If bInsertRecord Then
                 With cmd
                    .CommandText = "INSERT INTO  " & sZENDARIA_MASTER & "..KDVKISIM (KDVKISNO, " & _
                                   "KDVKISACIKLAMA,KDVKISOZELKOD,KDVKISORAN) VALUES (@KDVKISNO, " & _
                                   "@KDVKISACIKLAMA," & _
                                   "@KDVKISOZELKOD," & _
                                   CommaToPoint(KDVKISORAN) & " )"
                    .Parameters.Add(New SqlParameter("@KDVKISACIKLAMA", Trim(KDVKISACIKLAMA)))
                    .Parameters.Add(New SqlParameter("@KDVKISOZELKOD", Trim(KDVKISOZELKOD)))
                    .ExecuteNonQuery()
                End With
            Else
                 With cmd
                    .CommandText = "UPDATE  " & sZENDARIA_MASTER & "..KDVKISIM SET " & _
                                   "KDVKISNO = @KDVKISNO," & _
                                   "KDVKISACIKLAMA = @KDVKISACIKLAMA," & _
                                   "KDVKISOZELKOD = @KDVKISOZELKOD," & _
                                   "KDVKISORAN = " & CommaToPoint(KDVKISORAN) & "" & _
                                   " WHERE KDVKISNO = @KDVKISNO"
                    .Parameters.Add(New SqlParameter("@KDVKISACIKLAMA", Trim(KDVKISACIKLAMA)))
                    .Parameters.Add(New SqlParameter("@KDVKISOZELKOD", Trim(KDVKISOZELKOD)))
                    .ExecuteNonQuery()
                End With
            End If
        End With

        If bOpenedConn Then
            StopDBConn()
        End If
        UploadToServer = True
        Exit Function

errHandle:
        UploadToServer = False
        ' The message shows Err.Number and Err.Description. The server connection is closed only
        ' if StartDBConn had succeeded.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If bOpenedConn Then StopDBConn()
    End Function

    ''' <summary>
    ''' Replaces the whole local table with the server's rows and returns True when the copy
    ''' completes; errors are not caught here.
    ''' </summary>
    Public Function Download_All_FromServer() As Boolean
        Dim rec As SqlDataReader
        Dim cmd As New SqlCommand
        Dim cmd_local As New SqlCeCommand
        Dim bOpenedConn As Boolean
        Download_All_FromServer = False
        bOpenedConn = False

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bOpenedConn = True

        ' The local rows are deleted before anything is read from the server. A later failure
        ' therefore leaves the local table holding only the rows inserted up to that point.
        With cmd_local
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbKDVKISIM"
            .ExecuteNonQuery()
            .Dispose()
        End With
        
        With cmd
            .Connection = dbConn
            .Connection = dbConn
            ' The total and the running counter are shared progress values. With 3 server rows,
            ' glb_ProsesMaxRecord becomes 3 and glb_ProsesActiveRecord steps 1, 2, 3 as rows are
            ' copied.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM " & sZENDARIA_MASTER & "..KDVKISIM"
            rec = .ExecuteReader()
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If rec.Read Then glb_ProsesMaxRecord = IfDBNull(rec!ToplamKayit, 0)
            rec.Close()

            .CommandText = "SELECT KDVKISNO, KDVKISACIKLAMA,KDVKISOZELKOD,KDVKISORAN FROM  " & sZENDARIA_MASTER & "..KDVKISIM"
            rec = .ExecuteReader()
            Do While rec.Read
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                ' Each row is loaded into the fields and saved with Insert_Local. bTransfer
                ' therefore keeps whatever value the object already held, and the fields end up
                ' holding the last row.
                KDVKISNO = rec!KDVKISNO
                KDVKISACIKLAMA = rec!KDVKISACIKLAMA
                KDVKISOZELKOD = rec!KDVKISOZELKOD
                KDVKISORAN = rec!KDVKISORAN
                Insert_Local()
                ' DoEvents lets the UI repaint and react between rows during a long copy.
                System.Windows.Forms.Application.DoEvents()
            Loop
            rec.Close()
        End With
        Download_All_FromServer = True
        If bOpenedConn Then StopDBConn()
    End Function

    ''' <summary>
    ''' Passing bNoControl as True skips the table check, and so does a closed local connection.
    ''' Otherwise the table is created when INFORMATION_SCHEMA lists no tbKDVKISIM.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        Dim cmd As New SqlCeCommand
        Dim rec As SqlCeDataReader
        Dim bTableExists As Boolean

        If bNoControl Then Exit Sub
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        bTableExists = False
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbKDVKISIM'"
            rec = .ExecuteReader
            If rec.Read Then
                bTableExists = True
            End If
            rec.Close()
            rec.Dispose()
            .Dispose()
        End With
        If bTableExists = False Then
            CreateTable_Local()
        End If
    End Sub
End Class
