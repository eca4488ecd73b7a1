''' <summary>
''' Keeps one record of module, topic, item number, code text and description in memory and copies
''' it between a local SQL Server CE table (tbOZELKOD over dbConnCE) and a remote SQL Server table
''' (OZELKOD over dbConn). Building an instance with the default argument makes sure the local table
''' exists, so later local calls can assume it. Local reads, writes and deletes use the public
''' fields as both input and output. Select_Online and Download_All_FromServer fill the fields from
''' the server, and Download_All_FromServer rebuilds the whole local table through Insert_Local.
''' UploadToServer pushes the current fields to the server as an insert or an update.
''' </summary>
Public Class clsOZELKOD
    Public OZKODMODUL As Long
    Public OZKODKONU As Long
    Public OZKODITEMNO As Long
    Public OZKODKODU As String
    Public OZKODACIKLAMA As String
    Public bTransfer As Long
    Public dteEditDate As Date

    ''' <summary>
    ''' Passing True skips the table check entirely, so only use it once tbOZELKOD is known to exist
    ''' locally.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)
        Me.OZKODMODUL = 0
        Me.OZKODKONU = 0
        Me.OZKODITEMNO = 0
        Me.OZKODKODU = ""
        Me.OZKODACIKLAMA = ""

        If bNoControl = True Then
            Return
        End If

        ' With a closed local connection the constructor returns here, before dteEditDate is given
        ' its default below.
        If dbConnCE.State <> ConnectionState.Open Then Return

        Dim cmdCE As New SqlServerCe.SqlCeCommand
        Dim dtrCE As SqlServerCe.SqlCeDataReader
        Dim bFound As Boolean

        bFound = False
        cmdCE.Connection = dbConnCE
        ' A row from the schema view means the table already exists; no row leads to
        ' CreateTable_Local.
        cmdCE.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbOZELKOD'"

        dtrCE = cmdCE.ExecuteReader()

        If dtrCE.Read() Then
            bFound = True
        End If

        dtrCE.Close()
        dtrCE.Dispose()
        cmdCE.Dispose()


        If bFound = False Then
            Me.CreateTable_Local()
        End If

        ' The date is set only on paths that reach this line, so the early returns leave
        ' dteEditDate at the Date type's default value.
        Me.dteEditDate = DateSerial(1900, 1, 1)
    End Sub


    ''' <summary>
    ''' Called only from the constructor when the schema check finds no tbOZELKOD; running it again
    ''' on an existing table would make CREATE TABLE fail.
    ''' </summary>
    Function CreateTable_Local()
        Dim cmdCE As New SqlServerCe.SqlCeCommand

        With cmdCE
            .Connection = dbConnCE
            ' MID is an identity key that no other method reads or writes; the code column holds
            ' at most 10 characters and the description at most 80.
            .CommandText = "CREATE TABLE tbOZELKOD" & _
                                       "(MID INT IDENTITY(1,1) PRIMARY KEY " & _
                                       ",OZKODMODUL INT DEFAULT 0  " & _
                                       ",OZKODKONU INT DEFAULT 0 " & _
                                       ",OZKODITEMNO INT DEFAULT 0 " & _
                                       ",OZKODKODU nVARCHAR(10)  DEFAULT ''" & _
                                       ",OZKODACIKLAMA nVARCHAR(80)  DEFAULT ''" & _
                                       ",bTransfer INT DEFAULT 0" & _
                                       ",dteEditDate DATETIME DEFAULT 0" & _
                            ")"
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function


    ''' <summary>
    ''' Adds one row from the current fields, always as a new row, so calling it twice with the same
    ''' keys stores two rows.
    ''' </summary>
    Function Insert_Local()
        Dim cmdCE As New SqlServerCe.SqlCeCommand

        With cmdCE
            .Connection = dbConnCE
            ' Numeric fields are joined into the SQL text, while the two text fields go through
            ' parameters after Trim, so " AB " is stored as "AB".
            .CommandText = "INSERT INTO tbOZELKOD " & _
                                    "(OZKODMODUL, OZKODKONU,OZKODITEMNO,OZKODKODU,OZKODACIKLAMA,bTransfer,dteEditDate) " & _
                                    "VALUES (" & Me.OZKODMODUL & ", " & _
                                                Me.OZKODKONU & "," & _
                                                Me.OZKODITEMNO & "," & _
                                                "@OZKODKODU" & "," & _
                                                "@OZKODACIKLAMA" & "," & _
                                                Me.bTransfer & "," & _
                                                SQLDateTime(Me.dteEditDate) & ")"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@OZKODKODU", Trim(Me.OZKODKODU)))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@OZKODACIKLAMA", Trim(Me.OZKODACIKLAMA)))

            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function


    ''' <summary>
    ''' Writes the current fields over existing local rows; dteEditDate is left as it is in the
    ''' table.
    ''' </summary>
    Function Update_Local()
        Dim cmdCE As New SqlServerCe.SqlCeCommand

        With cmdCE
            .Connection = dbConnCE
            ' The WHERE clause matches on OZKODMODUL alone, so every local row with that module
            ' number receives the same topic, item number, code, description and transfer flag.
            .CommandText = "UPDATE tbOZELKOD SET " & _
                                "OZKODMODUL = " & Me.OZKODMODUL & ",OZKODKONU = " & Me.OZKODKONU & ",OZKODITEMNO = " & Me.OZKODITEMNO & ",OZKODKODU = @OZKODKODU,OZKODACIKLAMA = @OZKODACIKLAMA" & " ,bTransfer = " & Me.bTransfer & " WHERE OZKODMODUL = " & OZKODMODUL
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@OZKODKODU", Trim(Me.OZKODKODU)))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@OZKODACIKLAMA", Trim(Me.OZKODACIKLAMA)))
            .ExecuteNonQuery()
            .Dispose()
        End With


    End Function

    ''' <summary>
    ''' Removes every local row with the current OZKODMODUL, whatever its topic or item number.
    ''' </summary>
    Sub Delete_Local()
        Dim cmdCE As New SqlServerCe.SqlCeCommand

        With cmdCE
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbOZELKOD WHERE OZKODMODUL = " & Me.OZKODMODUL

            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Looks up the row whose three numeric keys equal the current fields and loads it into this
    ''' object.
    ''' </summary>
    Function Select_Local() As Boolean
        Dim cmdCE As New SqlServerCe.SqlCeCommand
        Dim dtrCE As SqlServerCe.SqlCeDataReader

        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then
            Return False
        End If

        With cmdCE
            .Connection = dbConnCE
            ' For example, with OZKODMODUL 3, OZKODKONU 1 and OZKODITEMNO 2 only the row holding
            ' all three values matches, and only the first matching row is read.
            .CommandText = "SELECT * FROM tbOZELKOD WHERE OZKODMODUL = " & OZKODMODUL & " AND OZKODKONU = " & Me.OZKODKONU & " AND OZKODITEMNO = " & Me.OZKODITEMNO & " "
            dtrCE = .ExecuteReader


            ' When no row matches, the fields keep the values they had before the call.
            If dtrCE.Read Then

                Me.OZKODMODUL = dtrCE("OZKODMODUL")
                Me.OZKODKONU = dtrCE("OZKODKONU")
                Me.OZKODITEMNO = dtrCE("OZKODITEMNO")

                Me.OZKODKODU = dtrCE("OZKODKODU")
                Me.OZKODACIKLAMA = dtrCE("OZKODACIKLAMA")

                ' A null edit date is replaced by a fixed fallback date instead of raising a
                ' conversion error.
                Me.dteEditDate = IfDBNull(dtrCE("dteEditDate"), DateSerial(1899, 12, 30))
                Me.bTransfer = dtrCE("bTransfer")


            End If

            dtrCE.Close()
            dtrCE.Dispose()
            cmdCE.Dispose()
            ' True here means the query ran, not that a row was found; callers cannot tell a hit
            ' from a miss by the result.
            Select_Local = True

        End With

    End Function


    ''' <summary>
    ''' Fills the fields from the first server row with the current OZKODMODUL and returns False
    ''' only when the server connection cannot be opened.
    ''' </summary>
    Function Select_Online() As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim dtr As SqlClient.SqlDataReader
        Dim bTransStart As Boolean
        Dim bFound As Boolean

        Select_Online = False
        bTransStart = False

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        With cmd
            .Connection = dbConn
            ' bTransfer is not selected, so it keeps its previous value after this call.
            .CommandText = "SELECT OZKODMODUL, OZKODKONU,OZKODITEMNO,OZKODKODU,OZKODACIKLAMA,dteEditDate" & _
                        " FROM OZELKOD WHERE OZKODMODUL = " & Me.OZKODMODUL
            dtr = .ExecuteReader

            If dtr.Read() Then

                Me.OZKODMODUL = IfDBNull(dtr("OZKODMODUL"), 0)
                Me.OZKODKONU = IfDBNull(dtr("OZKODKONU"), 0)
                Me.OZKODITEMNO = IfDBNull(dtr("OZKODITEMNO"), 0)

                ' Single quotes are turned into spaces, so O'NEIL is loaded as O NEIL; null values
                ' become an empty string or 0.
                Me.OZKODKODU = Replace(IfDBNull(dtr("OZKODKODU"), ""), "'", " ")
                Me.OZKODACIKLAMA = Replace(IfDBNull(dtr("OZKODACIKLAMA"), ""), "'", " ")
                Me.dteEditDate = IfDBNull(dtr("dteEditDate"), DateSerial(1899, 12, 30))

            End If

            dtr.Close()

            ' As with Select_Local, this is set whether or not a row was read.
            bFound = True

            ' bTransStart stays False here, so the server connection is always closed before
            ' returning.
            If bTransStart = False Then StopDBConn()

        End With

        Return bFound

    End Function

    ''' <summary>
    ''' Inserts or updates the server row for the current OZKODMODUL and returns True when both
    ''' statements complete.
    ''' </summary>
    Function UploadToServer() As Boolean
        ' Any runtime error below jumps to herror, which shows the error number and text and
        ' returns False.
        On Error GoTo herror

        Dim bTransStart As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim dtr As SqlClient.SqlDataReader
        Dim bNewRecord As Boolean

        UploadToServer = False

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If


        bTransStart = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        cmd.Connection = dbConn
        cmd.Connection = dbConn
        ' Only the module number decides whether the server already holds this record; topic and
        ' item number play no part in the check.
        cmd.CommandText = "SELECT TOP 1 OZKODMODUL FROM OZELKOD " & _
                        " WHERE OZKODMODUL = " & Me.OZKODMODUL

        dtr = cmd.ExecuteReader

        bNewRecord = True
        If dtr.Read Then
            bNewRecord = False
        End If

        dtr.Close()

        ' The reader must be closed before the same command object is reused for the insert or
        ' update.
        If bNewRecord = True Then
            With cmd
                ' Only the five key and text columns are sent; bTransfer and dteEditDate stay
                ' local.
                .CommandText = "INSERT INTO OZELKOD " & _
                                "(OZKODMODUL, OZKODKONU,OZKODITEMNO,OZKODKODU,OZKODACIKLAMA) " & _
                                "VALUES (" & Me.OZKODMODUL & ", " & _
                                            Me.OZKODKONU & "," & _
                                            Me.OZKODITEMNO & "," & _
                                            "@OZKODKODU" & "," & _
                                            "@OZKODACIKLAMA" & " )"
                .Parameters.Add(New SqlClient.SqlParameter("@OZKODKODU", Trim(Me.OZKODKODU)))
                .Parameters.Add(New SqlClient.SqlParameter("@OZKODACIKLAMA", Trim(Me.OZKODACIKLAMA)))
                .ExecuteNonQuery()
            End With
        Else
            With cmd
                ' Like Update_Local, this rewrites every server row that shares OZKODMODUL.
                .CommandText = "UPDATE OZELKOD SET OZKODMODUL = " & _
                Me.OZKODMODUL & ",OZKODKONU = " & _
                Me.OZKODKONU & ",OZKODITEMNO = " & _
                Me.OZKODITEMNO & ",OZKODKODU = @OZKODKODU" & _
                ",OZKODACIKLAMA = @OZKODACIKLAMA" & _
                " WHERE OZKODMODUL = " & OZKODMODUL
                .Parameters.Add(New SqlClient.SqlParameter("@OZKODKODU", Trim(Me.OZKODKODU)))
                .Parameters.Add(New SqlClient.SqlParameter("@OZKODACIKLAMA", Trim(Me.OZKODACIKLAMA)))
                .ExecuteNonQuery()
            End With
        End If

        If bTransStart = False Then StopDBConn()

        ' This return keeps normal execution from falling through into the error handler below.
        Return True

        ' BURADAN SONRASI HATA DURUMLARI
herror:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Rebuilds the local table from every server row, using this object's fields as the buffer for
    ''' each row in turn.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim dtr As SqlClient.SqlDataReader
        Dim bTransStart As Boolean
        Dim cmdCE As SqlServerCe.SqlCeCommand
        Dim dtrCE As SqlServerCe.SqlCeDataReader
        Dim sFilt As String

        Download_All_FromServer = False
        bTransStart = False

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        cmdCE = New SqlServerCe.SqlCeCommand
        cmdCE.Connection = dbConnCE
        ' The whole local table is emptied before any download, so rows that exist only locally
        ' are lost even when bOnlyModified is True.
        cmdCE.CommandText = "DELETE FROM tbOZELKOD"
        cmdCE.ExecuteNonQuery()
        cmdCE.Dispose()

        ' sFilt is empty, so both queries below read every server row; WHERE 1=1 lets a filter be
        ' appended with a leading AND.
        sFilt = ""

        cmd.Connection = dbConn
        cmd.CommandText = "SELECT COUNT(*) ToplamKayit" & _
                            " FROM OZELKOD WHERE  1=1 " & sFilt

        dtr = cmd.ExecuteReader()
        ' The counters drive progress display: with 40 server rows glb_ProsesMaxRecord becomes 40
        ' and glb_ProsesActiveRecord climbs from 1 to 40.
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0

        If dtr.Read() Then
            glb_ProsesMaxRecord = IfDBNull(dtr("ToplamKayit"), 0)
        End If

        dtr.Close()

        cmd.CommandText = "SELECT OZKODMODUL, OZKODKONU,OZKODITEMNO,OZKODKODU,OZKODACIKLAMA" & _
                            " FROM OZELKOD WHERE 1=1 " & sFilt & " "

        dtr = cmd.ExecuteReader
        While dtr.Read()

            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

            Me.OZKODMODUL = IfDBNull(dtr("OZKODMODUL"), 0)
            Me.OZKODKONU = IfDBNull(dtr("OZKODKONU"), 0)
            Me.OZKODITEMNO = IfDBNull(dtr("OZKODITEMNO"), 0)

            Me.OZKODKODU = Replace(IfDBNull(dtr("OZKODKODU"), ""), "'", " ")
            Me.OZKODACIKLAMA = Replace(IfDBNull(dtr("OZKODACIKLAMA"), ""), "'", " ")

            ' With bOnlyModified, any local row with the same three keys is removed first, so each
            ' downloaded row replaces rather than duplicates it.
            If bOnlyModified = True Then
                cmdCE = New SqlServerCe.SqlCeCommand
                cmdCE.Connection = dbConnCE
                cmdCE.CommandText = "DELETE FROM tbOZELKOD WHERE OZKODMODUL =" & Me.OZKODMODUL & " AND OZKODKONU = " & Me.OZKODKONU & " AND OZKODITEMNO =" & Me.OZKODITEMNO & ""
                cmdCE.ExecuteNonQuery()
                cmdCE.Dispose()
            End If

            ' bTransfer and dteEditDate are not read from the server, so every inserted row
            ' carries whatever values this object held before the download.
            Me.Insert_Local()
            ' Lets the UI handle pending events between rows during a long download.
            Application.DoEvents()
        End While
        dtr.Close()

        Download_All_FromServer = True

        ' The server connection is closed once the reader is done, after all rows have been
        ' copied.
        If bTransStart = False Then StopDBConn()

    End Function
End Class
