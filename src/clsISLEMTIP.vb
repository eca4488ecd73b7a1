''' <summary>
''' Holds one ISLEMTIP row in public fields and moves it between a local SQL Server Compact table
''' (tbISLEMTIP, through dbConnCE) and a server table named through sZENDARIA_MASTER (through
''' dbConn). Callers set ISLEMKONU and then call a Select method to fill the other fields, or they
''' set all fields and call Insert_Local, Update_Local or UploadToServer to write them. The
''' constructor creates the local table when it is missing, unless bNoControl is True or the local
''' connection is not open. Download_All_FromServer replaces all local rows with the server rows,
''' reusing the fields and Insert_Local for each row. bTransfer exists only in the local table, and
''' no server query reads or writes it.
''' </summary>
Public Class clsISLEMTIP
    Public ISLEMKONU As Int64
    Public ISLEMNO As Int64
    Public ISLEMKOD As String
    Public ISLEMACIKLAMA As String
    Public ISLEMTIPI As Int64

    ''' <summary>
    ''' Download_All_FromServer never assigns this field, so every row it downloads gets whatever
    ''' value the field holds when that method runs.
    ''' </summary>
    Public bTransfer As Int64

    Public Function CreateTable_Local()
        Dim comm As New SqlServerCe.SqlCeCommand

        With comm
            .Connection = dbConnCE
            ' MID is an identity key that the class never reads. ISLEMKONU, which every other
            ' method uses as its lookup key, has no unique constraint here, so more than one row
            ' can share a value.
            .CommandText = "CREATE TABLE tbISLEMTIP(MID INT IDENTITY(1,1) PRIMARY KEY ,ISLEMKONU INT DEFAULT 0  ,ISLEMNO INT DEFAULT 0 ,ISLEMKOD nVARCHAR(10)  DEFAULT '',ISLEMACIKLAMA nVARCHAR(40)  DEFAULT '',ISLEMTIPI INT DEFAULT 0 ,bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Insert_Local()
        Dim comm As New SqlServerCe.SqlCeCommand

        With comm
            .Connection = dbConnCE
            ' The numeric fields are concatenated into the SQL text. The two string fields go in
            ' as parameters after Trim removes their leading and trailing spaces. The function
            ' declares no return type, so it returns Nothing.
            .CommandText = "INSERT INTO tbISLEMTIP (ISLEMKONU, ISLEMNO,ISLEMKOD,ISLEMACIKLAMA,ISLEMTIPI,bTransfer) VALUES (" & ISLEMKONU & ", " & ISLEMNO & ",@ISLEMKOD,@ISLEMACIKLAMA," & ISLEMTIPI & "," & bTransfer & ")"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@ISLEMKOD", Trim(ISLEMKOD)))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@ISLEMACIKLAMA", Trim(ISLEMACIKLAMA)))
            .ExecuteNonQuery()

            .Dispose()
        End With
    End Function

    Public Function Update_Local()
        Dim comm As New SqlServerCe.SqlCeCommand

        With comm
            .Connection = dbConnCE
            ' The WHERE clause matches on ISLEMKONU, so every local row with that value is
            ' rewritten, and the ISLEMKONU assignment changes nothing. If no row matches, no row
            ' is added.
            .CommandText = "UPDATE tbISLEMTIP SET ISLEMKONU = " & ISLEMKONU & ",ISLEMNO = " & ISLEMNO & ",ISLEMKOD = @ISLEMKOD,ISLEMACIKLAMA = @ISLEMACIKLAMA,ISLEMTIPI = " & ISLEMTIPI & " ,bTransfer = " & bTransfer & " WHERE ISLEMKONU = " & ISLEMKONU
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@ISLEMKOD", Trim(ISLEMKOD)))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@ISLEMACIKLAMA", Trim(ISLEMACIKLAMA)))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function


    Public Sub Delete_Local()
        Dim comm As New SqlServerCe.SqlCeCommand

        With comm
            .Connection = dbConnCE
            ' Removes every local row whose ISLEMKONU equals the field, including duplicates.
            .CommandText = "DELETE FROM tbISLEMTIP WHERE ISLEMKONU = " & ISLEMKONU
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    Public Function Select_Local() As Boolean
        Dim comm As New SqlServerCe.SqlCeCommand
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim bFound As Boolean = False

        ' This is the only path that returns False: the local connection is not open.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With comm
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbISLEMTIP WHERE ISLEMKONU = " & ISLEMKONU

            dr = .ExecuteReader
            ' When no row matches, the fields keep their earlier values. bFound is still set to
            ' True below, so the result shows only that the query ran.
            If dr.Read() Then
                ISLEMKONU = dr("ISLEMKONU")
                ISLEMNO = dr("ISLEMNO")
                ISLEMKOD = dr("ISLEMKOD")
                ISLEMACIKLAMA = dr("ISLEMACIKLAMA")
                ISLEMTIPI = dr("ISLEMTIPI")
                bTransfer = dr("bTransfer")


            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
            bFound = True
        End With
        Select_Local = bFound
    End Function

    Public Function Select_Online() As Boolean

        Dim comm As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim bFound As Boolean = False

        Dim bDbCreated As Boolean
        Select_Online = False

        ' The flag is captured before StartDBConn, so StopDBConn at the end runs only when this
        ' call opened the connection. A connection the caller already had open is left as it was.
        bDbCreated = (dbConn.State <> ConnectionState.Open)
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        Select_Online = True


        With comm
            .Connection = dbConn
            ' The ".." form names a table in the database held in sZENDARIA_MASTER, using that
            ' database's default schema.
            .CommandText = "SELECT ISLEMKONU, ISLEMNO,ISLEMKOD,ISLEMACIKLAMA,ISLEMTIPI FROM " & sZENDARIA_MASTER & "..ISLEMTIP WHERE ISLEMKONU = " & ISLEMKONU

            dr = .ExecuteReader
            ' The server query has no bTransfer column, so bTransfer keeps its local value.
            If dr.Read() Then
                ISLEMKONU = dr("ISLEMKONU")
                ISLEMNO = dr("ISLEMNO")
                ISLEMKOD = dr("ISLEMKOD")
                ISLEMACIKLAMA = dr("ISLEMACIKLAMA")
                ISLEMTIPI = dr("ISLEMTIPI")
            End If
            dr.Close()
            bFound = True
            If bDbCreated = True Then
                StopDBConn()
            End If
        End With
        Select_Online = bFound
    End Function

    Public Function UploadToServer() As Boolean
        On Error GoTo ERR_HANDLER


        Dim comm As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim bFound As Boolean = False

        Dim bDbCreated As Boolean
        UploadToServer = False

        ' Only the Closed state stops the upload here; any other state that is not Open passes
        ' this check.
        If dbConnCE.State = ConnectionState.Closed Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        ' Here the flag is the result of StartDBConn, so every successful upload ends with
        ' StopDBConn, even when dbConn was already open before the call.
        bDbCreated = StartDBConn()
        If bDbCreated = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        UploadToServer = True

        comm.Connection = dbConn
        With comm

            .Connection = dbConn
            .CommandText = "SELECT TOP 1 ISLEMKONU FROM " & sZENDARIA_MASTER & "..ISLEMTIP  WHERE ISLEMKONU = " & ISLEMKONU
            dr = .ExecuteReader
            ' bFound ends True when the server has no row for ISLEMKONU, which selects the INSERT
            ' branch. For example, if ISLEMKONU = 7 already exists on the server, the read
            ' succeeds, bFound becomes False, and the UPDATE branch rewrites that row.
            bFound = True
            If dr.Read() Then
                bFound = False
            End If
            dr.Close()

            If bFound = True Then
                ' The same command object is reused after the reader has closed. The SELECT added
                ' no parameters, so only these two are attached.
                .CommandText = "INSERT INTO " & sZENDARIA_MASTER & "..ISLEMTIP (ISLEMKONU, ISLEMNO,ISLEMKOD,ISLEMACIKLAMA,ISLEMTIPI) VALUES (" & ISLEMKONU & ", " & ISLEMNO & ",@ISLEMKOD,@ISLEMACIKLAMA," & ISLEMTIPI & " )"
                .Parameters.Add(New SqlClient.SqlParameter("@ISLEMKOD", Trim(ISLEMKOD)))
                .Parameters.Add(New SqlClient.SqlParameter("@ISLEMACIKLAMA", Trim(ISLEMACIKLAMA)))
                .ExecuteNonQuery()
            Else
                .CommandText = "UPDATE " & sZENDARIA_MASTER & "..ISLEMTIP SET ISLEMKONU = " & ISLEMKONU & ",ISLEMNO = " & ISLEMNO & ",ISLEMKOD = @ISLEMKOD,ISLEMACIKLAMA = @ISLEMACIKLAMA,ISLEMTIPI = " & ISLEMTIPI & " WHERE ISLEMKONU = " & ISLEMKONU
                .Parameters.Add(New SqlClient.SqlParameter("@ISLEMKOD", Trim(ISLEMKOD)))
                .Parameters.Add(New SqlClient.SqlParameter("@ISLEMACIKLAMA", Trim(ISLEMACIKLAMA)))
                .ExecuteNonQuery()

            End If
        End With

        If bDbCreated = True Then
            StopDBConn()
        End If
        Exit Function
' Any runtime error after On Error jumps here. The method then returns False and shows the error
' number and description.
ERR_HANDLER:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    Public Function Download_All_FromServer() As Boolean

        Dim comm As New SqlClient.SqlCommand
        Dim commCE As New SqlServerCe.SqlCeCommand
        Dim dr As SqlClient.SqlDataReader
        Dim bFound As Boolean = False

        Dim bDbCreated As Boolean
        Download_All_FromServer = False

        bDbCreated = (dbConn.State <> ConnectionState.Open)
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        ' The result is True as soon as the server connection opens, whether or not any rows
        ' arrive.
        Download_All_FromServer = True

        With commCE
            .Connection = dbConnCE
            ' The local table is emptied first, so after the loop it holds exactly the server
            ' rows, each with a new MID value.
            .CommandText = "DELETE FROM tbISLEMTIP"

            .ExecuteNonQuery()

            .Dispose()
        End With

        With comm
            .Connection = dbConn
            .CommandText = "SELECT ISLEMKONU, ISLEMNO,ISLEMKOD,ISLEMACIKLAMA,ISLEMTIPI FROM " & sZENDARIA_MASTER & "..ISLEMTIP"
            dr = .ExecuteReader


            ' Each server row is copied into the fields and written through Insert_Local on
            ' dbConnCE while the server reader stays open on dbConn. After the loop, the fields
            ' hold the last row read.
            Do While dr.Read
                ISLEMKONU = dr("ISLEMKONU")
                ISLEMNO = dr("ISLEMNO")
                ISLEMKOD = dr("ISLEMKOD")
                ISLEMACIKLAMA = dr("ISLEMACIKLAMA")
                ISLEMTIPI = dr("ISLEMTIPI")
                Insert_Local()
            Loop
            dr.Close()
            bFound = True
        End With

        If bDbCreated = True Then
            StopDBConn()
        End If

    End Function

    ''' <summary>
    ''' bNoControl = True skips the table check. The check also needs dbConnCE to be open already,
    ''' because nothing here opens it.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        If bNoControl = True Then
            Exit Sub
        End If
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        ' Controls the existence of table for local data storage
        Dim comm As New SqlServerCe.SqlCeCommand
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim bFound As Boolean

        bFound = False

        With comm
            .Connection = dbConnCE
            ' A matching row in INFORMATION_SCHEMA.TABLES means the table exists. Otherwise,
            ' CreateTable_Local builds it on the same connection.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbISLEMTIP'"

            dr = .ExecuteReader
            If dr.Read() Then
                bFound = True
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()

        End With

        If bFound = False Then
            CreateTable_Local()
        End If
    End Sub

End Class
