''' <summary>
''' Holds one tbSIRKET record in public fields and moves it between a local SQL Server Compact table
''' tbSIRKET on dbConnCE and a server table SIRKET in the database named by sZENDARIA_MASTER on
''' dbConn. The constructor creates the local table when it is missing, and the local methods then
''' read or write single rows by SIRKOD. Select_Online and UploadToServer read and upsert the same
''' row on the server. Download_All_FromServer rebuilds the local table from every server row by
''' loading each one into this instance's fields and calling Insert_Local. The fields are the shared
''' state: every write method reads them and every read method overwrites them.
''' </summary>
Public Class clsSIRKET
    ''' <summary>
    ''' Lookup key for every WHERE clause, local and remote; a Nothing value is sent as "" as the
    ''' key, so a lookup with no code set searches for the empty code.
    ''' </summary>
    Public SIRKOD As String
    ''' <summary>
    ''' Held as Long but stored in an INT column; it is written into the SQL text as a number, not
    ''' as a parameter.
    ''' </summary>
    Public SIRDONEM As Long
    Public SIRKISAADI As String
    Public SIRUZUNADI1 As String
    Public SIRUZUNADI2 As String
    Public SIRYASALADI As String
    Public SIRADRES1 As String
    Public SIRADRES2 As String
    Public SIRADRES3 As String
    Public SIRACIKLAMA1 As String
    Public SIRACIKLAMA2 As String
    Public SIRACIKLAMA3 As String
    Public SIROZELKOD1 As String
    Public SIROZELKOD2 As String
    Public SIROZELKOD3 As String
    Public SIRPATH As String
    Public SIRDBSERVER As String
    Public SIRDBNAME As String
    Public SIRDBALIAS As String
    Public SIRDBLOCATION As String
    Public SIRPROGRAM As String
    Public SIRABAGFIRKOD As String
    ''' <summary>
    ''' Both period dates are written through SQLDateTime into the SQL text, never as parameters,
    ''' and the local columns default to 0 when omitted.
    ''' </summary>
    Public SIRDONBASTAR As Date
    Public SIRDONSONTAR As Date
    Public SIRILKISYERI As String
    ''' <summary>
    ''' Exists only in the local table; no server query reads or writes it, so Select_Online and
    ''' Download_All_FromServer leave whatever value the instance already held.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Called by the constructor only after it finds no tbSIRKET. Running it when the table exists
    ''' makes CREATE TABLE fail. MID is an identity column with no matching field, and the string
    ''' lengths here bound what the trimmed values from AddFieldParameters can hold.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim command As New SqlServerCe.SqlCeCommand()
        With command
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbSIRKET(MID INT IDENTITY(1,1) PRIMARY KEY ,SIRKOD nVARCHAR(40)  DEFAULT '' ,SIRDONEM INT DEFAULT 0 ,SIRKISAADI nVARCHAR(40)  DEFAULT '',SIRUZUNADI1 nVARCHAR(80)  DEFAULT '',SIRUZUNADI2 nVARCHAR(80)  DEFAULT '',SIRYASALADI nVARCHAR(80)  DEFAULT '',SIRADRES1 nVARCHAR(80)  DEFAULT '',SIRADRES2 nVARCHAR(80)  DEFAULT '' ,SIRADRES3 nVARCHAR(80)  DEFAULT '',SIRACIKLAMA1 nVARCHAR(80)  DEFAULT '',SIRACIKLAMA2 nVARCHAR(80)  DEFAULT '',SIRACIKLAMA3 nVARCHAR(80)  DEFAULT '',SIROZELKOD1 nVARCHAR(10)  DEFAULT '',SIROZELKOD2 nVARCHAR(10)  DEFAULT '',SIROZELKOD3 nVARCHAR(10)  DEFAULT '' ,SIRPATH nVARCHAR(80)  DEFAULT '',SIRDBSERVER nVARCHAR(80)  DEFAULT '',SIRDBNAME nVARCHAR(80)  DEFAULT '',SIRDBALIAS nVARCHAR(80)  DEFAULT '',SIRDBLOCATION nVARCHAR(80)  DEFAULT '',SIRPROGRAM nVARCHAR(80)  DEFAULT '',SIRABAGFIRKOD nVARCHAR(40)  DEFAULT '' ,SIRDONBASTAR DATETIME DEFAULT 0 ,SIRDONSONTAR DATETIME DEFAULT 0 ,SIRILKISYERI nVARCHAR(40)  DEFAULT '',bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    Public Function Insert_Local()
        Dim command As New SqlServerCe.SqlCeCommand()
        With command
            .Connection = dbConnCE
            ' Numbers and dates go inline and every string goes through a named parameter, so each
            ' @name here must match one added by AddFieldParameters. SIRKOD has no unique
            ' constraint, so inserting the same code twice gives two rows.
            .CommandText = "INSERT INTO tbSIRKET (SIRKOD, SIRDONEM,SIRKISAADI,SIRUZUNADI1,SIRUZUNADI2,SIRYASALADI,SIRADRES1,SIRADRES2, SIRADRES3,SIRACIKLAMA1,SIRACIKLAMA2,SIRACIKLAMA3,SIROZELKOD1,SIROZELKOD2,SIROZELKOD3, SIRPATH,SIRDBSERVER,SIRDBNAME,SIRDBALIAS,SIRDBLOCATION,SIRPROGRAM,SIRABAGFIRKOD, SIRDONBASTAR,SIRDONSONTAR,SIRILKISYERI,bTransfer) VALUES (@SIRKOD, " & SIRDONEM & ",@SIRKISAADI,@SIRUZUNADI1,@SIRUZUNADI2,@SIRYASALADI,@SIRADRES1,@SIRADRES2, @SIRADRES3,@SIRACIKLAMA1,@SIRACIKLAMA2,@SIRACIKLAMA3,@SIROZELKOD1,@SIROZELKOD2,@SIROZELKOD3, @SIRPATH,@SIRDBSERVER,@SIRDBNAME,@SIRDBALIAS,@SIRDBLOCATION,@SIRPROGRAM,@SIRABAGFIRKOD, " & SQLDateTime(SIRDONBASTAR) & "," & SQLDateTime(SIRDONSONTAR) & ",@SIRILKISYERI," & bTransfer & ")"
            AddFieldParameters(command)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Overwrites every column of the rows whose SIRKOD equals the current field value; if no row
    ''' matches, nothing changes and no error is raised.
    ''' </summary>
    Public Function Update_Local()
        Dim command As New SqlServerCe.SqlCeCommand()
        With command
            .Connection = dbConnCE
            .CommandText = "UPDATE tbSIRKET SET SIRKOD = @SIRKOD,SIRDONEM = " & SIRDONEM & ",SIRKISAADI = @SIRKISAADI,SIRUZUNADI1 = @SIRUZUNADI1,SIRUZUNADI2 = @SIRUZUNADI2,SIRYASALADI = @SIRYASALADI,SIRADRES1 = @SIRADRES1,SIRADRES2 = @SIRADRES2,SIRADRES3 = @SIRADRES3,SIRACIKLAMA1 = @SIRACIKLAMA1,SIRACIKLAMA2 = @SIRACIKLAMA2,SIRACIKLAMA3 = @SIRACIKLAMA3,SIROZELKOD1 = @SIROZELKOD1,SIROZELKOD2 = @SIROZELKOD2,SIROZELKOD3 = @SIROZELKOD3,SIRPATH = @SIRPATH,SIRDBSERVER = @SIRDBSERVER,SIRDBNAME = @SIRDBNAME,SIRDBALIAS = @SIRDBALIAS,SIRDBLOCATION = @SIRDBLOCATION,SIRPROGRAM = @SIRPROGRAM,SIRABAGFIRKOD = @SIRABAGFIRKOD,SIRDONBASTAR = " & SQLDateTime(SIRDONBASTAR) & ",SIRDONSONTAR = " & SQLDateTime(SIRDONSONTAR) & ",SIRILKISYERI = @SIRILKISYERI ,bTransfer = " & bTransfer & " WHERE SIRKOD = @KEY"
            AddFieldParameters(command)
            ' The key is the field as currently held, untrimmed, while @SIRKOD in SET is trimmed.
            ' Changing SIRKOD before this call therefore searches for the new code rather than
            ' renaming the old row.
            AddParameter(command, "@KEY", If(SIRKOD, ""))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Removes every local row carrying this SIRKOD, including duplicates left by repeated
    ''' Insert_Local calls; a code with no rows is a no-op.
    ''' </summary>
    Public Sub Delete_Local()
        Dim command As New SqlServerCe.SqlCeCommand()
        With command
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSIRKET WHERE SIRKOD = @KEY"
            AddParameter(command, "@KEY", If(SIRKOD, ""))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Returns False only when the local connection is closed. It returns True whether or not a row
    ''' was found, and with no match the fields keep their previous values. For example, with SIRKOD
    ''' = "X" and no such row, it returns True and nothing changes.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim command As New SqlServerCe.SqlCeCommand()
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then Exit Function
        With command
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbSIRKET WHERE SIRKOD = @KEY"
            AddParameter(command, "@KEY", If(SIRKOD, ""))
            Dim dr As SqlServerCe.SqlCeDataReader = .ExecuteReader()
            ' Only the first matching row is read; any duplicates with the same SIRKOD are
            ' ignored.
            If dr.Read() Then
                SIRKOD = dr("SIRKOD")
                SIRDONEM = dr("SIRDONEM")
                SIRKISAADI = dr("SIRKISAADI")
                SIRUZUNADI1 = dr("SIRUZUNADI1")
                SIRUZUNADI2 = dr("SIRUZUNADI2")
                SIRYASALADI = dr("SIRYASALADI")
                SIRADRES1 = dr("SIRADRES1")
                SIRADRES2 = dr("SIRADRES2")
                SIRADRES3 = dr("SIRADRES3")
                SIRACIKLAMA1 = dr("SIRACIKLAMA1")
                SIRACIKLAMA2 = dr("SIRACIKLAMA2")
                SIRACIKLAMA3 = dr("SIRACIKLAMA3")
                SIROZELKOD1 = dr("SIROZELKOD1")
                SIROZELKOD2 = dr("SIROZELKOD2")
                SIROZELKOD3 = dr("SIROZELKOD3")
                SIRPATH = dr("SIRPATH")
                SIRDBSERVER = dr("SIRDBSERVER")
                SIRDBNAME = dr("SIRDBNAME")
                SIRDBALIAS = dr("SIRDBALIAS")
                SIRDBLOCATION = dr("SIRDBLOCATION")
                SIRPROGRAM = dr("SIRPROGRAM")
                SIRABAGFIRKOD = dr("SIRABAGFIRKOD")
                ' The reader's values are Objects and are converted implicitly to each field's
                ' declared type.
                SIRDONBASTAR = dr("SIRDONBASTAR")
                SIRDONSONTAR = dr("SIRDONSONTAR")
                SIRILKISYERI = dr("SIRILKISYERI")
                bTransfer = dr("bTransfer")
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
            Select_Local = True
        End With
    End Function
    ''' <summary>
    ''' Fails with a message box and False when StartDBConn returns False. Otherwise it works like
    ''' Select_Local against the server table: it returns True whether or not a row matched and
    ''' leaves bTransfer untouched.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim command As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim bConnnected As Boolean
        Select_Online = False
        bConnnected = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bConnnected = True
        With command
            .Connection = dbConn
            ' The two dots form a three-part name with the default schema, so the database name
            ' comes from sZENDARIA_MASTER at run time.
            .CommandText = "SELECT SIRKOD, SIRDONEM,SIRKISAADI,SIRUZUNADI1,SIRUZUNADI2,SIRYASALADI,SIRADRES1,SIRADRES2, SIRADRES3,SIRACIKLAMA1,SIRACIKLAMA2,SIRACIKLAMA3,SIROZELKOD1,SIROZELKOD2,SIROZELKOD3, SIRPATH,SIRDBSERVER,SIRDBNAME,SIRDBALIAS,SIRDBLOCATION,SIRPROGRAM,SIRABAGFIRKOD, SIRDONBASTAR,SIRDONSONTAR,SIRILKISYERI FROM " & sZENDARIA_MASTER & "..SIRKET WHERE SIRKOD = @KEY"
            AddParameter(command, "@KEY", If(SIRKOD, ""))
            dr = .ExecuteReader()
            If dr.Read() Then
                SIRKOD = dr("SIRKOD")
                SIRDONEM = dr("SIRDONEM")
                SIRKISAADI = dr("SIRKISAADI")
                SIRUZUNADI1 = dr("SIRUZUNADI1")
                SIRUZUNADI2 = dr("SIRUZUNADI2")
                SIRYASALADI = dr("SIRYASALADI")
                SIRADRES1 = dr("SIRADRES1")
                SIRADRES2 = dr("SIRADRES2")
                SIRADRES3 = dr("SIRADRES3")
                SIRACIKLAMA1 = dr("SIRACIKLAMA1")
                SIRACIKLAMA2 = dr("SIRACIKLAMA2")
                SIRACIKLAMA3 = dr("SIRACIKLAMA3")
                SIROZELKOD1 = dr("SIROZELKOD1")
                SIROZELKOD2 = dr("SIROZELKOD2")
                SIROZELKOD3 = dr("SIROZELKOD3")
                SIRPATH = dr("SIRPATH")
                SIRDBSERVER = dr("SIRDBSERVER")
                SIRDBNAME = dr("SIRDBNAME")
                SIRDBALIAS = dr("SIRDBALIAS")
                SIRDBLOCATION = dr("SIRDBLOCATION")
                SIRPROGRAM = dr("SIRPROGRAM")
                SIRABAGFIRKOD = dr("SIRABAGFIRKOD")
                SIRDONBASTAR = dr("SIRDONBASTAR")
                SIRDONSONTAR = dr("SIRDONSONTAR")
                SIRILKISYERI = dr("SIRILKISYERI")
            End If
            dr.Close()
            Select_Online = True
            If bConnnected = False Then StopDBConn()
        End With
    End Function

    ''' <summary>
    ''' Pushes this instance's fields to the server as an insert or an update, depending on whether
    ''' SIRKOD already exists there. Any runtime error jumps to HATA, which shows the error number
    ''' and description and returns False.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo HATA
        Dim command As New SqlClient.SqlCommand()
        Dim dr As SqlClient.SqlDataReader
        Dim bInsert As Boolean
        Dim bConnnected As Boolean
        UploadToServer = False
        ' The local connection must be open even though only the server is written; without it the
        ' upload stops before connecting remotely.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        bConnnected = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bConnnected = True

        With command
            .Connection = dbConn
            .Connection = dbConn
            ' Only existence matters here, so one row is enough to choose the UPDATE branch.
            .CommandText = "SELECT TOP 1 SIRKOD FROM " & sZENDARIA_MASTER & "..SIRKET  " & _
            "WHERE SIRKOD = @KEY"
            AddParameter(command, "@KEY", If(SIRKOD, ""))
            dr = .ExecuteReader()
            bInsert = True
            If dr.Read() = True Then
                bInsert = False
            End If
            dr.Close()
            ' The command object is reused, so this drops the @KEY from the existence check.
            ' Without it, the UPDATE branch would add a second @KEY, and the INSERT would carry an
            ' extra parameter.
            .Parameters.Clear()
            If bInsert = True Then
                With command
                    ' Same column set as Insert_Local minus bTransfer, with the same split between
                    ' inline numbers and dates and parameterised strings.
                    .CommandText = "INSERT INTO " & sZENDARIA_MASTER & "..SIRKET (SIRKOD, SIRDONEM,SIRKISAADI,SIRUZUNADI1,SIRUZUNADI2,SIRYASALADI,SIRADRES1,SIRADRES2, SIRADRES3,SIRACIKLAMA1,SIRACIKLAMA2,SIRACIKLAMA3,SIROZELKOD1,SIROZELKOD2,SIROZELKOD3, SIRPATH,SIRDBSERVER,SIRDBNAME,SIRDBALIAS,SIRDBLOCATION,SIRPROGRAM,SIRABAGFIRKOD, SIRDONBASTAR,SIRDONSONTAR,SIRILKISYERI) VALUES (@SIRKOD, " & SIRDONEM & ",@SIRKISAADI,@SIRUZUNADI1,@SIRUZUNADI2,@SIRYASALADI,@SIRADRES1,@SIRADRES2, @SIRADRES3,@SIRACIKLAMA1,@SIRACIKLAMA2,@SIRACIKLAMA3,@SIROZELKOD1,@SIROZELKOD2,@SIROZELKOD3, @SIRPATH,@SIRDBSERVER,@SIRDBNAME,@SIRDBALIAS,@SIRDBLOCATION,@SIRPROGRAM,@SIRABAGFIRKOD, " & SQLDateTime(SIRDONBASTAR) & "," & SQLDateTime(SIRDONSONTAR) & ",@SIRILKISYERI )"
                    AddFieldParameters(command)
                    .ExecuteNonQuery()
                End With
            Else
                With command
                    ' As in Update_Local, the WHERE key is the untrimmed field, while the stored
                    ' SIRKOD is trimmed.
                    .CommandText = "UPDATE " & sZENDARIA_MASTER & "..SIRKET SET SIRKOD = @SIRKOD,SIRDONEM = " & SIRDONEM & ",SIRKISAADI = @SIRKISAADI,SIRUZUNADI1 = @SIRUZUNADI1,SIRUZUNADI2 = @SIRUZUNADI2,SIRYASALADI = @SIRYASALADI,SIRADRES1 = @SIRADRES1,SIRADRES2 = @SIRADRES2,SIRADRES3 = @SIRADRES3,SIRACIKLAMA1 = @SIRACIKLAMA1,SIRACIKLAMA2 = @SIRACIKLAMA2,SIRACIKLAMA3 = @SIRACIKLAMA3,SIROZELKOD1 = @SIROZELKOD1,SIROZELKOD2 = @SIROZELKOD2,SIROZELKOD3 = @SIROZELKOD3,SIRPATH = @SIRPATH,SIRDBSERVER = @SIRDBSERVER,SIRDBNAME = @SIRDBNAME,SIRDBALIAS = @SIRDBALIAS,SIRDBLOCATION = @SIRDBLOCATION,SIRPROGRAM = @SIRPROGRAM,SIRABAGFIRKOD = @SIRABAGFIRKOD,SIRDONBASTAR = " & SQLDateTime(SIRDONBASTAR) & ",SIRDONSONTAR = " & SQLDateTime(SIRDONSONTAR) & ",SIRILKISYERI = @SIRILKISYERI WHERE SIRKOD = @KEY"
                    AddFieldParameters(command)
                    AddParameter(command, "@KEY", If(SIRKOD, ""))
                    .ExecuteNonQuery()
                End With
            End If

            If bConnnected = False Then StopDBConn()
            ' Returning here skips the HATA block, so that block runs only when an error jumps to
            ' it.
            Return True
        End With
HATA:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Replaces the whole local table with the server's rows. The server connection is opened
    ''' first, so a failed connection leaves the local table untouched. dbConnCE is not checked
    ''' here, so a closed local connection makes the first DELETE throw outside the Try block.
    ''' </summary>
    Public Function Download_All_FromServer() As Boolean
        Dim command As New SqlClient.SqlCommand
        Dim commandCE As New SqlServerCe.SqlCeCommand
        Dim dr As SqlClient.SqlDataReader
        Dim bConnnected As Boolean
        Download_All_FromServer = False
        bConnnected = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bConnnected = True
        With commandCE
            .Connection = dbConnCE
            ' Clears the local table before any server row is read, so the rows inserted below are
            ' the only ones left.
            .CommandText = "DELETE FROM tbSIRKET"
            .ExecuteNonQuery()
            .Dispose()
        End With
        With command
            .Connection = dbConn
            .CommandText = "SELECT SIRKOD, SIRDONEM,SIRKISAADI,SIRUZUNADI1,SIRUZUNADI2,SIRYASALADI,SIRADRES1,SIRADRES2, SIRADRES3,SIRACIKLAMA1,SIRACIKLAMA2,SIRACIKLAMA3,SIROZELKOD1,SIROZELKOD2,SIROZELKOD3, SIRPATH,SIRDBSERVER,SIRDBNAME,SIRDBALIAS,SIRDBLOCATION,SIRPROGRAM,SIRABAGFIRKOD, SIRDONBASTAR,SIRDONSONTAR,SIRILKISYERI FROM " & sZENDARIA_MASTER & "..SIRKET"
            dr = .ExecuteReader()
            ' Any failure while reading or inserting empties the local table again in Catch and
            ' rethrows, leaving it empty rather than partly filled. Finally closes the reader on
            ' both paths.
            Try
            While dr.Read()
                ' The instance's own fields serve as the row buffer, so after the loop they hold
                ' the last server row, or their earlier values if the server returned no rows.
                Me.SIRKOD = dr("SIRKOD")
                SIRDONEM = dr("SIRDONEM")
                SIRKISAADI = dr("SIRKISAADI")
                SIRUZUNADI1 = dr("SIRUZUNADI1")
                SIRUZUNADI2 = dr("SIRUZUNADI2")
                SIRYASALADI = dr("SIRYASALADI")
                SIRADRES1 = dr("SIRADRES1")
                SIRADRES2 = dr("SIRADRES2")
                SIRADRES3 = dr("SIRADRES3")
                SIRACIKLAMA1 = dr("SIRACIKLAMA1")
                SIRACIKLAMA2 = dr("SIRACIKLAMA2")
                SIRACIKLAMA3 = dr("SIRACIKLAMA3")
                SIROZELKOD1 = dr("SIROZELKOD1")
                SIROZELKOD2 = dr("SIROZELKOD2")
                SIROZELKOD3 = dr("SIROZELKOD3")
                SIRPATH = dr("SIRPATH")
                SIRDBSERVER = dr("SIRDBSERVER")
                SIRDBNAME = dr("SIRDBNAME")
                SIRDBALIAS = dr("SIRDBALIAS")
                SIRDBLOCATION = dr("SIRDBLOCATION")
                SIRPROGRAM = dr("SIRPROGRAM")
                SIRABAGFIRKOD = dr("SIRABAGFIRKOD")
                SIRDONBASTAR = dr("SIRDONBASTAR")
                SIRDONSONTAR = dr("SIRDONSONTAR")
                SIRILKISYERI = dr("SIRILKISYERI")
                ' Every row is written with the instance's current bTransfer, because the server
                ' query has no such column. For example, a value of 1 before the call stores 1 on
                ' every downloaded row.
                Insert_Local()
            End While
            Catch
                ' A fresh command is built because commandCE was disposed after the first delete.
                Dim commandClear As New SqlServerCe.SqlCeCommand("DELETE FROM tbSIRKET", dbConnCE)
                commandClear.ExecuteNonQuery()
                commandClear.Dispose()
                ' Rethrows the original exception, so the caller gets that exception instead of a
                ' False result.
                Throw
            Finally
                dr.Close()
            End Try
            Download_All_FromServer = True
            If bConnnected = False Then StopDBConn()
        End With
    End Function

    ''' <summary>
    ''' Typed on IDbCommand so one helper serves both SqlCeCommand and SqlClient.SqlCommand.
    ''' CreateParameter returns the matching provider's parameter, and the provider infers the
    ''' parameter type from the value.
    ''' </summary>
    Private Sub AddParameter(ByVal command As IDbCommand, ByVal name As String, ByVal value As Object)
        Dim prm As IDbDataParameter = command.CreateParameter()
        prm.ParameterName = name
        prm.Value = value
        command.Parameters.Add(prm)
    End Sub

    ''' <summary>
    ''' Adds the 22 string parameters used by both INSERT and UPDATE, local and remote. VB's Trim
    ''' turns Nothing into "" and strips outer spaces, so Nothing is stored as "" and "  AB1 " as
    ''' "AB1". Numbers and dates are left out because those statements put them inline.
    ''' </summary>
    Private Sub AddFieldParameters(ByVal command As IDbCommand)
        AddParameter(command, "@SIRKOD", Trim(SIRKOD))
        AddParameter(command, "@SIRKISAADI", Trim(SIRKISAADI))
        AddParameter(command, "@SIRUZUNADI1", Trim(SIRUZUNADI1))
        AddParameter(command, "@SIRUZUNADI2", Trim(SIRUZUNADI2))
        AddParameter(command, "@SIRYASALADI", Trim(SIRYASALADI))
        AddParameter(command, "@SIRADRES1", Trim(SIRADRES1))
        AddParameter(command, "@SIRADRES2", Trim(SIRADRES2))
        AddParameter(command, "@SIRADRES3", Trim(SIRADRES3))
        AddParameter(command, "@SIRACIKLAMA1", Trim(SIRACIKLAMA1))
        AddParameter(command, "@SIRACIKLAMA2", Trim(SIRACIKLAMA2))
        AddParameter(command, "@SIRACIKLAMA3", Trim(SIRACIKLAMA3))
        AddParameter(command, "@SIROZELKOD1", Trim(SIROZELKOD1))
        AddParameter(command, "@SIROZELKOD2", Trim(SIROZELKOD2))
        AddParameter(command, "@SIROZELKOD3", Trim(SIROZELKOD3))
        AddParameter(command, "@SIRPATH", Trim(SIRPATH))
        AddParameter(command, "@SIRDBSERVER", Trim(SIRDBSERVER))
        AddParameter(command, "@SIRDBNAME", Trim(SIRDBNAME))
        AddParameter(command, "@SIRDBALIAS", Trim(SIRDBALIAS))
        AddParameter(command, "@SIRDBLOCATION", Trim(SIRDBLOCATION))
        AddParameter(command, "@SIRPROGRAM", Trim(SIRPROGRAM))
        AddParameter(command, "@SIRABAGFIRKOD", Trim(SIRABAGFIRKOD))
        AddParameter(command, "@SIRILKISYERI", Trim(SIRILKISYERI))
    End Sub

    ''' <summary>
    ''' Passing True skips the table check, for callers that only need the object. The check is also
    ''' skipped when dbConnCE is not yet open, so the table is created only by an instance built
    ''' while the local connection is open.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        Dim bExists As Boolean
        If bNoControl = True Then Exit Sub
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim command As New SqlServerCe.SqlCeCommand
        bExists = False
        With command
            .Connection = dbConnCE
            ' Any returned row means the table exists; only the presence of a row is tested, not
            ' its contents.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSIRKET'"
            Dim dr As SqlServerCe.SqlCeDataReader = .ExecuteReader()
            If dr.Read() Then bExists = True
            dr.Close() : dr.Dispose() : .Dispose()
            If bExists = False Then CreateTable_Local()
        End With
    End Sub
End Class
