''' <summary>
''' Holds one IRSGENFISTIP record in public fields and moves it between a SQL Server Compact table
''' on the device (tbIRSGENFISTIP) and the IRSGENFISTIP table in the server database named by
''' sZENDARIA_MASTER. The constructor makes sure the device table exists. The local methods then
''' insert, update, delete or load device rows, matching on IRSGENFTNO wherever a row is targeted,
''' and Select_Online loads the fields from the server. UploadToServer writes the fields as one
''' server row, and Download_All_FromServer rebuilds the device table by refilling the fields for
''' each server row and calling Insert_Local. All work goes through the shared connections dbConnCE
''' and dbConn; each server method opens dbConn only when it is closed, and closes it again only in
''' that case.
''' </summary>
Public Class clsIRSGENFISTIP
#Region " Public Instance Variables "
    ''' <summary>
    ''' The fields declared without a type are Object, so they take whatever type the readers
    ''' return. IRSGENFTNO is the record number that every keyed query matches on, so it must be set
    ''' before calling Update_Local, Delete_Local, either Select or UploadToServer.
    ''' </summary>
    Public IRSGENFTNO
    Public IRSGENFTKOD
    Public IRSGENFTACIKLAMA
    Public IRSGENFTKAYONC
    Public IRSGENFTIADE
    Public IRSGENFTTIP
    Public IRSGENFTSTK
    ''' <summary>
    ''' bTransfer exists only on the device. The local methods store and load it, but nothing here
    ''' sends it to or reads it from the server, so a download inserts whatever value the instance
    ''' already holds.
    ''' </summary>
    Public bTransfer As Long
#End Region

#Region " Table Level CRUD Operations "
    ''' <summary>
    ''' MID is the only key; IRSGENFTNO has no unique constraint. The device table can therefore
    ''' hold several rows with the same number, and methods that match on it affect all of them
    ''' (Update_Local, Delete_Local) or read only the first returned (Select_Local). The constructor
    ''' calls this only after finding no table, since CREATE TABLE fails on a table that already
    ''' exists.
    ''' </summary>
    Function CreateTable_Local()
        '----------------------------------------------------------------------------------------------------------------------
        'Procedure:     CreateTable_Local
        'Description:   Creates a table on device
        'Revision History:
        '   Date        Description                                                             By
        '   -----------------------------------------------------------------------------------------------------------------
        '----------------------------------------------------------------------------------------------------------------------

        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            ' Nothing here opens the connection, so dbConnCE must already be open for
            ' ExecuteNonQuery to succeed.
            .Connection = dbConnCE

            .CommandText = "CREATE TABLE tbIRSGENFISTIP(MID INT IDENTITY(1,1) PRIMARY KEY " & _
                ",IRSGENFTNO INT DEFAULT 0  " & _
                ",IRSGENFTKOD nVARCHAR(40)  DEFAULT ''" & _
                ",IRSGENFTACIKLAMA nVARCHAR(80)  DEFAULT ''" & _
                ",IRSGENFTKAYONC INT DEFAULT 0 " & _
                ",IRSGENFTIADE INT DEFAULT 0 " & _
                ",IRSGENFTTIP INT DEFAULT 0 " & _
                ",IRSGENFTSTK INT DEFAULT 0 " & _
                ",bTransfer INT DEFAULT 0" & _
                ")"

            .ExecuteNonQuery()
            .Dispose()

        End With

    End Function
    ''' <summary>
    ''' Adds a new row from the current fields without checking for an existing row with the same
    ''' IRSGENFTNO; the identity column fills MID. Download_All_FromServer calls this once per
    ''' server row.
    ''' </summary>
    Function Insert_Local()
        '----------------------------------------------------------------------------------------------------------------------
        'Procedure:     Insert_Local
        'Description:   Writes data into the table on the device
        'Revision History:
        '   Date        Description                                                             By
        '   -----------------------------------------------------------------------------------------------------------------
        '----------------------------------------------------------------------------------------------------------------------

        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE

            .CommandText = "INSERT INTO tbIRSGENFISTIP (" & _
                "IRSGENFTNO, " & _
                "IRSGENFTKOD," & _
                "IRSGENFTACIKLAMA," & _
                "IRSGENFTKAYONC," & _
                "IRSGENFTIADE," & _
                "IRSGENFTTIP," & _
                "IRSGENFTSTK,bTransfer" & _
                ") VALUES (" & _
                "@IRSGENFTNO, " & _
                "@IRSGENFTKOD," & _
                "@IRSGENFTACIKLAMA," & _
                "@IRSGENFTKAYONC," & _
                "@IRSGENFTIADE," & _
                "@IRSGENFTTIP," & _
                "@IRSGENFTSTK," & _
                "@bTransfer)"
            .Parameters.AddWithValue("@IRSGENFTNO", IRSGENFTNO)
            ' Only the two text fields are trimmed, so leading and trailing spaces never reach the
            ' nVARCHAR columns; the numeric fields are passed as they are.
            .Parameters.AddWithValue("@IRSGENFTKOD", Trim(IRSGENFTKOD))
            .Parameters.AddWithValue("@IRSGENFTACIKLAMA", Trim(IRSGENFTACIKLAMA))
            .Parameters.AddWithValue("@IRSGENFTKAYONC", IRSGENFTKAYONC)
            .Parameters.AddWithValue("@IRSGENFTIADE", IRSGENFTIADE)
            .Parameters.AddWithValue("@IRSGENFTTIP", IRSGENFTTIP)
            .Parameters.AddWithValue("@IRSGENFTSTK", IRSGENFTSTK)
            .Parameters.AddWithValue("@bTransfer", bTransfer)

            .ExecuteNonQuery()
            .Dispose()

        End With

    End Function
    Function Update_Local()
        '----------------------------------------------------------------------------------------------------------------------
        'Procedure:     Update_Local
        'Description:   Updates data in the table on the device
        'Revision History:
        '   Date        Description                                                             By
        '   -----------------------------------------------------------------------------------------------------------------
        '----------------------------------------------------------------------------------------------------------------------

        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE

            .CommandText = "UPDATE tbIRSGENFISTIP SET " & _
                "IRSGENFTNO = @IRSGENFTNO," & _
                "IRSGENFTKOD = @IRSGENFTKOD," & _
                "IRSGENFTACIKLAMA = @IRSGENFTACIKLAMA," & _
                "IRSGENFTKAYONC = @IRSGENFTKAYONC," & _
                "IRSGENFTIADE = @IRSGENFTIADE," & _
                "IRSGENFTTIP = @IRSGENFTTIP," & _
                "IRSGENFTSTK = @IRSGENFTSTK" & _
                " ,bTransfer = @bTransfer" & _
                " WHERE IRSGENFTNO = @KEYNO"
            .Parameters.AddWithValue("@IRSGENFTNO", IRSGENFTNO)
            .Parameters.AddWithValue("@IRSGENFTKOD", Trim(IRSGENFTKOD))
            .Parameters.AddWithValue("@IRSGENFTACIKLAMA", Trim(IRSGENFTACIKLAMA))
            .Parameters.AddWithValue("@IRSGENFTKAYONC", IRSGENFTKAYONC)
            .Parameters.AddWithValue("@IRSGENFTIADE", IRSGENFTIADE)
            .Parameters.AddWithValue("@IRSGENFTTIP", IRSGENFTTIP)
            .Parameters.AddWithValue("@IRSGENFTSTK", IRSGENFTSTK)
            .Parameters.AddWithValue("@bTransfer", bTransfer)
            ' @KEYNO is bound to the same field as the new IRSGENFTNO, so this method cannot
            ' change the number. For example, with IRSGENFTNO = 7 it rewrites every row already
            ' numbered 7 and sets their number to 7 again. If no row has that number, nothing
            ' changes and no error is raised.
            .Parameters.AddWithValue("@KEYNO", IRSGENFTNO)

            .ExecuteNonQuery()
            .Dispose()

        End With

    End Function
    Sub Delete_Local()
        '----------------------------------------------------------------------------------------------------------------------
        'Procedure:     Delete_Local
        'Description:   Deletes data from the table on the device
        'Revision History:
        '   Date        Description                                                             By
        '   -----------------------------------------------------------------------------------------------------------------
        '----------------------------------------------------------------------------------------------------------------------

        Dim cmd As New SqlServerCe.SqlCeCommand

        With cmd
            .Connection = dbConnCE
            ' Removes every device row with the current IRSGENFTNO, which may be more than one
            ' because the number is not unique. No match is not an error.
            .CommandText = "DELETE FROM tbIRSGENFISTIP WHERE IRSGENFTNO = @IRSGENFTNO"
            .Parameters.AddWithValue("@IRSGENFTNO", IRSGENFTNO)
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub
    Function Select_Local() As Boolean
        '----------------------------------------------------------------------------------------------------------------------
        'Procedure:     Select_Local
        'Description:   Selects data from table that is on the device
        'Revision History:
        '   Date        Description                                                             By
        '   -----------------------------------------------------------------------------------------------------------------
        '----------------------------------------------------------------------------------------------------------------------

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim dataread As SqlServerCe.SqlCeDataReader
        Dim bFunction As Boolean = False

        ' When the device connection is closed, this returns False at once and leaves the fields
        ' unchanged.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With cmd
            .Connection = dbConnCE

            .CommandText = "SELECT * FROM tbIRSGENFISTIP WHERE IRSGENFTNO = @IRSGENFTNO"
            .Parameters.AddWithValue("@IRSGENFTNO", IRSGENFTNO)

            dataread = .ExecuteReader()
            ' Only the first matching row is read. When none matches, the fields keep their
            ' earlier values, but bFunction still becomes True. The result therefore tells only
            ' that the query ran, not that a row was found.
            If dataread.Read Then
                IRSGENFTNO = dataread.Item("IRSGENFTNO")
                IRSGENFTKOD = dataread.Item("IRSGENFTKOD")
                IRSGENFTACIKLAMA = dataread.Item("IRSGENFTACIKLAMA")
                IRSGENFTKAYONC = dataread.Item("IRSGENFTKAYONC")
                IRSGENFTIADE = dataread.Item("IRSGENFTIADE")
                IRSGENFTTIP = dataread.Item("IRSGENFTTIP")
                IRSGENFTSTK = dataread.Item("IRSGENFTSTK")
                bTransfer = dataread.Item("bTransfer")

            End If

            dataread.Close()
            dataread.Dispose()
            .Dispose()
            bFunction = True
        End With

        Return bFunction

    End Function
    Function Select_Online() As Boolean
        '----------------------------------------------------------------------------------------------------------------------
        'Procedure:     Select_Online
        'Description:   Selects data from table that is on the server
        'Revision History:
        '   Date        Description                                                             By
        '   -----------------------------------------------------------------------------------------------------------------
        '----------------------------------------------------------------------------------------------------------------------

        Dim cmd As New SqlClient.SqlCommand
        Dim dataread As SqlClient.SqlDataReader
        Dim bFunction As Boolean = False
        Dim bWasActiveWCS As Boolean

        ' The server connection is opened only when it is closed, and bWasActiveWCS records this
        ' so the method closes only a connection it opened itself, on both the normal and the
        ' error path. If opening fails, a message is shown and False is returned.
        If dbConn.State <> ConnectionState.Open Then
            bWasActiveWCS = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWasActiveWCS = True
        End If

        With cmd
            .Connection = dbConn
            ' sZENDARIA_MASTER names the server database. The ".." form uses that database's default
            ' schema. bTransfer is not selected because the server table has no such column.
            .CommandText = "SELECT IRSGENFTNO, IRSGENFTKOD,IRSGENFTACIKLAMA,IRSGENFTKAYONC,IRSGENFTIADE,IRSGENFTTIP,IRSGENFTSTK" & _
                " FROM  " & sZENDARIA_MASTER & "..IRSGENFISTIP" & _
                " WHERE IRSGENFTNO = @IRSGENFTNO"
            .Parameters.AddWithValue("@IRSGENFTNO", IRSGENFTNO)

            Try
                dataread = .ExecuteReader()
                ' As in Select_Local, a missing row leaves the fields untouched and the method
                ' still returns True. bTransfer is never touched here.
                If dataread.Read Then
                    IRSGENFTNO = dataread.Item("IRSGENFTNO")
                    IRSGENFTKOD = dataread.Item("IRSGENFTKOD")
                    IRSGENFTACIKLAMA = dataread.Item("IRSGENFTACIKLAMA")
                    IRSGENFTKAYONC = dataread.Item("IRSGENFTKAYONC")
                    IRSGENFTIADE = dataread.Item("IRSGENFTIADE")
                    IRSGENFTTIP = dataread.Item("IRSGENFTTIP")
                    IRSGENFTSTK = dataread.Item("IRSGENFTSTK")

                End If

                dataread.Close()
                bFunction = True
            Catch
                ' On failure, the reader and any connection opened here are closed before the
                ' exception is rethrown. Errors therefore reach the caller rather than being
                ' reported here.
                If Not dataread Is Nothing AndAlso Not dataread.IsClosed Then dataread.Close()
                If bWasActiveWCS = False Then
                    StopDBConn()
                End If
                Throw
            End Try
        End With

        If bWasActiveWCS = False Then
            StopDBConn()
        End If

        Return bFunction

    End Function
#End Region


#Region " Communication Operations "
    ''' <summary>
    ''' Sends only the record currently held in the fields, not the device table. It first asks the
    ''' server whether a row with this IRSGENFTNO exists, then runs an UPDATE if one does and an
    ''' INSERT if not.
    ''' </summary>
    Function UploadToServer() As Boolean
        '----------------------------------------------------------------------------------------------------------------------
        'Procedure:     UploadToServer
        'Description:   Uploads all data from CE to server
        'Revision History:
        '   Date        Description                                                             By
        '   --------------------------------------------------------------------------------------------------------------------
        '----------------------------------------------------------------------------------------------------------------------

        On Error GoTo Err_Handler

        Dim serverCmd As New SqlClient.SqlCommand
        Dim bFunction As Boolean = False
        Dim dataread As SqlClient.SqlDataReader
        Dim bToSrv As Boolean
        Dim bWasActiveWCS As Boolean

        ' The upload does not start unless the device connection is open. Both this check and a
        ' failed server connection show a message and return False.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bWasActiveWCS = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWasActiveWCS = True
        End If

        With serverCmd

            .Connection = dbConn


            .Connection = dbConn
            .CommandText = "SELECT TOP 1 IRSGENFTNO FROM  " & sZENDARIA_MASTER & "..IRSGENFISTIP " & _
                " WHERE IRSGENFTNO = @IRSGENFTNO"
            ' One command object runs all three statements, so its parameter list is cleared
            ' before each one is rebuilt. Otherwise @IRSGENFTNO from the lookup would be added
            ' twice.
            .Parameters.Clear()
            .Parameters.AddWithValue("@IRSGENFTNO", IRSGENFTNO)
            dataread = .ExecuteReader
            ' bToSrv starts True (insert) and turns False as soon as the lookup returns any row.
            ' For example, if the server already holds number 12, uploading number 12 updates that
            ' row instead of adding a second one.
            bToSrv = True
            If dataread.Read() = True Then
                bToSrv = False
            End If
            ' The reader must be closed before the same connection runs the INSERT or UPDATE,
            ' because a SqlConnection allows only one open reader at a time unless multiple active
            ' result sets are enabled.
            dataread.Close()


            If bToSrv = True Then
                With serverCmd
                    ' Only the seven data columns are sent; bTransfer is not written to the
                    ' server.
                    .CommandText = "INSERT INTO  " & sZENDARIA_MASTER & "..IRSGENFISTIP (IRSGENFTNO, " & _
                        "IRSGENFTKOD,IRSGENFTACIKLAMA,IRSGENFTKAYONC,IRSGENFTIADE,IRSGENFTTIP,IRSGENFTSTK) VALUES (" & _
                        "@IRSGENFTNO, " & _
                        "@IRSGENFTKOD," & _
                        "@IRSGENFTACIKLAMA," & _
                        "@IRSGENFTKAYONC," & _
                        "@IRSGENFTIADE," & _
                        "@IRSGENFTTIP," & _
                        "@IRSGENFTSTK )"
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@IRSGENFTNO", IRSGENFTNO)
                    .Parameters.AddWithValue("@IRSGENFTKOD", Trim(IRSGENFTKOD))
                    .Parameters.AddWithValue("@IRSGENFTACIKLAMA", Trim(IRSGENFTACIKLAMA))
                    .Parameters.AddWithValue("@IRSGENFTKAYONC", IRSGENFTKAYONC)
                    .Parameters.AddWithValue("@IRSGENFTIADE", IRSGENFTIADE)
                    .Parameters.AddWithValue("@IRSGENFTTIP", IRSGENFTTIP)
                    .Parameters.AddWithValue("@IRSGENFTSTK", IRSGENFTSTK)
                    .ExecuteNonQuery()
                End With
            Else
                With serverCmd
                    ' The same parameter feeds both SET and WHERE, so the matched server row keeps
                    ' its number and only its other columns change.
                    .CommandText = "UPDATE  " & sZENDARIA_MASTER & "..IRSGENFISTIP SET " & _
                        "IRSGENFTNO = @IRSGENFTNO," & _
                        "IRSGENFTKOD = @IRSGENFTKOD," & _
                        "IRSGENFTACIKLAMA = @IRSGENFTACIKLAMA," & _
                        "IRSGENFTKAYONC = @IRSGENFTKAYONC," & _
                        "IRSGENFTIADE = @IRSGENFTIADE," & _
                        "IRSGENFTTIP = @IRSGENFTTIP," & _
                        "IRSGENFTSTK = @IRSGENFTSTK" & _
                        " WHERE IRSGENFTNO = @IRSGENFTNO"
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@IRSGENFTNO", IRSGENFTNO)
                    .Parameters.AddWithValue("@IRSGENFTKOD", Trim(IRSGENFTKOD))
                    .Parameters.AddWithValue("@IRSGENFTACIKLAMA", Trim(IRSGENFTACIKLAMA))
                    .Parameters.AddWithValue("@IRSGENFTKAYONC", IRSGENFTKAYONC)
                    .Parameters.AddWithValue("@IRSGENFTIADE", IRSGENFTIADE)
                    .Parameters.AddWithValue("@IRSGENFTTIP", IRSGENFTTIP)
                    .Parameters.AddWithValue("@IRSGENFTSTK", IRSGENFTSTK)
                    .ExecuteNonQuery()
                End With
            End If
        End With

        If bWasActiveWCS = False Then
            StopDBConn()
        End If

        Return True
        Exit Function

' Through On Error GoTo, any runtime error above lands here, whether from the lookup or the write.
' The reader and any connection opened here are closed, the error number and description are
' shown, and False is returned instead of rethrowing.
Err_Handler:

        If Not dataread Is Nothing AndAlso Not dataread.IsClosed Then dataread.Close()
        If bWasActiveWCS = False Then
            StopDBConn()
        End If
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Exit Function

    End Function
    ''' <summary>
    ''' Replaces the device table with a full copy of the server table. It empties tbIRSGENFISTIP
    ''' and counts the server rows into glb_ProsesMaxRecord. It then reads every row into the fields
    ''' and calls Insert_Local, raising glb_ProsesActiveRecord by one per row.
    ''' </summary>
    Function Download_All_FromServer() As Boolean
        '----------------------------------------------------------------------------------------------------------------------
        'Procedure:     Download_All_FromServer
        'Description:   Downloads all data from server
        'Revision History:
        '   Date        Description                                                             By
        '   --------------------------------------------------------------------------------------------------------------------
        '----------------------------------------------------------------------------------------------------------------------

        Dim serverCmd As New SqlClient.SqlCommand
        Dim ceCmd As New SqlServerCe.SqlCeCommand
        Dim dataRead As SqlClient.SqlDataReader
        Dim bFunction As Boolean = False
        Dim bWasActiveWCS As Boolean

        ' The server connection is opened here only if it is not already open.
        If dbConn.State <> ConnectionState.Open Then
            bWasActiveWCS = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWasActiveWCS = True
        End If


        With ceCmd
            .Connection = dbConnCE
            ' The device rows are deleted before the server is read and without a transaction. A
            ' failure afterwards leaves the device table empty, or holding only the rows inserted
            ' so far.
            .CommandText = "DELETE FROM tbIRSGENFISTIP"
            .ExecuteNonQuery()
            .Dispose()
        End With


        With serverCmd
            .Connection = dbConn


            .Connection = dbConn

            .CommandText = "SELECT COUNT(*) ToplamKayit FROM " & sZENDARIA_MASTER & "..IRSGENFISTIP"
            Try
            dataRead = .ExecuteReader()
            ' Both counters are reset before counting, so they never carry values from an earlier
            ' run. glb_ProsesMaxRecord stays 0 if the count query returns no row; otherwise the
            ' count is passed through IfDBNull with 0 as the fallback.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dataRead.Read Then
                glb_ProsesMaxRecord = IfDBNull(dataRead.Item("ToplamKayit"), 0)
            End If
            dataRead.Close()


            .CommandText = "SELECT IRSGENFTNO, IRSGENFTKOD,IRSGENFTACIKLAMA,IRSGENFTKAYONC,IRSGENFTIADE,IRSGENFTTIP,IRSGENFTSTK" & _
                " FROM  " & sZENDARIA_MASTER & "..IRSGENFISTIP"
            dataRead = .ExecuteReader()
            ' With 250 server rows, glb_ProsesMaxRecord is 250 and glb_ProsesActiveRecord climbs
            ' from 1 to 250 as the rows are inserted, so together the two show how far the copy
            ' has got.
            Do While dataRead.Read
                glb_ProsesActiveRecord += 1
                IRSGENFTNO = dataRead.Item("IRSGENFTNO")
                IRSGENFTKOD = dataRead.Item("IRSGENFTKOD")
                IRSGENFTACIKLAMA = dataRead.Item("IRSGENFTACIKLAMA")
                IRSGENFTKAYONC = dataRead.Item("IRSGENFTKAYONC")
                IRSGENFTIADE = dataRead.Item("IRSGENFTIADE")
                IRSGENFTTIP = dataRead.Item("IRSGENFTTIP")
                IRSGENFTSTK = dataRead.Item("IRSGENFTSTK")
                ' Insert_Local writes through dbConnCE while the server reader stays open on
                ' dbConn; the two are separate connections, so they can be used in turn. bTransfer
                ' is not set in this loop, so every inserted row takes the instance's current
                ' value.
                Call Insert_Local()
                ' DoEvents lets the window process pending messages between rows so it stays
                ' responsive during a long download. As a result, user actions can also run while
                ' the loop is part-way through.
                System.Windows.Forms.Application.DoEvents()
            Loop
            dataRead.Close()
            bFunction = True
            Finally
            If dataRead IsNot Nothing AndAlso Not dataRead.IsClosed Then dataRead.Close()
            If bWasActiveWCS = False Then
                StopDBConn()
            End If
            End Try
        End With

        Return bFunction

    End Function

#End Region

    '----------------------------------------------------------------------------------------------------------------------
    'Procedure:     new
    'Description:   Auto creates table if it doesn't exist
    'Revision History:
    '   Date        Description                                                             By
    '   --------------------------------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------------------------------
    Sub New(Optional ByVal bNoControl As Boolean = False)
        ' Passing True skips the table check, so an instance can be built without any database
        ' access.
        If bNoControl = True Then Exit Sub

        ' With the device connection closed, the table is neither checked nor created.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim bTableExists As Boolean
        Dim sCmd As New SqlServerCe.SqlCeCommand
        Dim dataread As SqlServerCe.SqlCeDataReader
        bTableExists = False
        With sCmd
            .Connection = dbConnCE
            ' INFORMATION_SCHEMA.TABLES lists the device's tables, and any returned row means
            ' tbIRSGENFISTIP exists. CreateTable_Local therefore runs only when the table is
            ' missing.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbIRSGENFISTIP'"
            dataread = .ExecuteReader()
            If dataread.Read Then
                bTableExists = True
            End If
            dataread.Close()
            dataread.Dispose()
            .Dispose()
            If bTableExists = False Then
                CreateTable_Local()
                Exit Sub
            End If
        End With

    End Sub
End Class
