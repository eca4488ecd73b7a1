Imports System.Data.SqlClient

''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServer) for a test: a free 127.0.0.1 port, a fresh data folder; Dispose
''' ends it. Dll from env PRILA_SQLSERVER, else $PRILA_OUT/bin/SqlServerStandIn/Debug/net10.0/SqlServerStandIn.dll.
''' PointProgramAtIt saves the server settings as Ayarlar does and loads them; Exec runs T-SQL through the stand-in
''' (so the program's triggers on the server fire) to put the rows a test needs. Errors: the T-SQL errors it answered.
''' </summary>
Public NotInheritable Class ServerStandIn
    Implements IDisposable
    Public Const Database As String = "ERPDB"
    Public ReadOnly Port As Integer
    Public ReadOnly DataDir As String
    Private ReadOnly Proc As Process
    Private ReadOnly ErrorLines As New List(Of String)

    Public Sub New()
        Dim dll = Environment.GetEnvironmentVariable("PRILA_SQLSERVER")
        If String.IsNullOrEmpty(dll) Then dll = Path.Combine(Environment.GetEnvironmentVariable("PRILA_OUT"),
            "bin/SqlServerStandIn/Debug/net10.0/SqlServerStandIn.dll")
        Port = FreePort()
        DataDir = Path.Combine(Path.GetTempPath(), "prilalio-sql-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(DataDir)
        Proc = Process.Start(New ProcessStartInfo("dotnet", """" & dll & """ --port " & Port & " --data """ & DataDir & """ --parent " & Process.GetCurrentProcess().Id) With
            {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        AddHandler Proc.ErrorDataReceived, Sub(o, e)
                                               If e.Data IsNot Nothing Then SyncLock ErrorLines : ErrorLines.Add(e.Data) : End SyncLock
                                           End Sub
        Proc.BeginErrorReadLine()
        Dim line = Proc.StandardOutput.ReadLine()
        If line Is Nothing OrElse Not line.StartsWith("listening on") Then Proc.Kill() : Throw New Exception("SQL stand-in did not start: " & line)
        Proc.StandardOutput.BaseStream.CopyToAsync(Stream.Null)
    End Sub

    ''' <summary>The settings Ayarlar saves for the server (address, port, database, user, password), then loaded.</summary>
    Public Sub PointProgramAtIt()
        modDatabase.SaveSetting("bDisIP", "0")
        modDatabase.SaveSetting("DBServerName", "127.0.0.1")
        modDatabase.SaveSetting("DBPort", CStr(Port))
        modDatabase.SaveSetting("DBDatabase", Database)
        modDatabase.SaveSetting("DBUserName", "sa")
        modDatabase.SaveSetting("DBPassword", "sa")
        Assert.True(LoadSettings())
    End Sub

    Public ReadOnly Property ConnectionString As String
        Get
            Return "Server=127.0.0.1," & Port & ";Database=" & Database & ";User ID=sa;Password=sa;Pooling=false"
        End Get
    End Property

    ''' <summary>Runs a batch with values as @p0, @p1, ...; returns the first column of the first row (Nothing if none).</summary>
    Public Function Exec(sql As String, ParamArray values() As Object) As Object
        Using c As New SqlConnection(ConnectionString)
            c.Open()
            Using cmd As New SqlCommand(sql, c)
                For i = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Dim v = cmd.ExecuteScalar()
                Return If(IsDBNull(v), Nothing, v)
            End Using
        End Using
    End Function

    Public ReadOnly Property Errors As String
        Get
            Threading.Thread.Sleep(200) ' lines the stand-in has written may still be on their way
            SyncLock ErrorLines
                Return String.Join(vbLf, ErrorLines)
            End SyncLock
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not Proc.HasExited Then Proc.Kill()
            Proc.WaitForExit()
        Catch
        End Try
        Try
            Directory.Delete(DataDir, True)
        Catch
        End Try
    End Sub
End Class
