Imports System.Reflection
Imports System.Threading
Imports System.Collections.Concurrent
Imports System.Data.SqlServerCe
Imports System.Net
Imports System.Net.Sockets

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test bodies on one UI thread, as the program runs on one. Message boxes the program shows are recorded in
''' Messages and answered: with the next entry of Answers, else with their first button. Other forms that block the
''' body (ShowDialog) are given to FormHandler (Drive, which runs the steps queued with Go, unless a test sets its own);
''' a body still blocked after its time limit has every form closed and fails, so an open box fails the run instead of
''' hanging it. The local-data helpers (Sql, Count) and the form helpers (Ctl, Press, Tap, ...) are shared here too.
''' </summary>
Public Module Ui
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Answers As New Queue(Of DialogResult)
    Public FormHandler As Func(Of Form, Boolean)

    Private Work As BlockingCollection(Of Action)
    Private UiThread As Thread
    Private Generation As Integer
    Private Deadline As Date = Date.MaxValue

    Public Sub Run(body As Action, Optional seconds As Integer = 90)
        If UiThread Is Nothing Then
            Work = New BlockingCollection(Of Action)
            UiThread = New Thread(AddressOf Loop_) With {.IsBackground = True}
            UiThread.SetApartmentState(ApartmentState.STA)
            UiThread.Start()
        End If
        Messages.Clear() : Answers.Clear() : Steps.Clear() : StepFailure = Nothing
        FormHandler = AddressOf Drive
        Dim done As New ManualResetEventSlim(False)
        Dim failure As Exception = Nothing
        Deadline = Date.Now.AddSeconds(seconds)
        Work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         failure = ex
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        If Not done.Wait((seconds + 30) * 1000) Then
            UiThread = Nothing ' left behind, its timer stopped; the next test gets a fresh one
            Generation += 1
            Throw New TimeoutException("the test body is stuck: " & String.Join(" | ", Messages))
        End If
        Deadline = Date.MaxValue
        If TimedOut Then TimedOut = False : Throw New TimeoutException("a window stayed open: " & String.Join(" | ", Messages))
        CheckSteps()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private TimedOut As Boolean

    Private Sub Loop_()
        Dim queue = Work
        Dim gen = Generation
        Dim t As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               If gen = Generation Then Tick() Else t.Stop()
                           End Sub
        t.Start()
        For Each a In queue.GetConsumingEnumerable()
            a()
        Next
    End Sub

    Private Sub Tick()
        For Each f As Form In New ArrayList(Application.OpenForms)
            If f.InvokeRequired Then
                ' another thread's form
            ElseIf f.GetType().Name = "MessageBoxForm" Then
                Dim fl = BindingFlags.NonPublic Or BindingFlags.Instance
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", fl).GetValue(f)))
                If Answers.Count > 0 Then
                    f.DialogResult = Answers.Dequeue()
                    f.Close()
                Else
                    CType(f.GetType().GetField("buttons", fl).GetValue(f), Button())(0).PerformClick()
                End If
            ElseIf Date.Now > Deadline Then
                TimedOut = True
                f.Close()
            ElseIf f.Modal AndAlso FormHandler IsNot Nothing Then
                FormHandler(f)
            End If
        Next
    End Sub

    ''' <summary>Steps a user takes, each on the form it names (Go); Drive, the default FormHandler, runs one when that
    ''' form is the topmost visible form of the test's thread.</summary>
    Private ReadOnly Steps As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    Private StepFailure As Exception
    Private LastTop As Form, TopSince As Date
    ''' <summary>Forms whose step still runs (a click the program works on, letting messages through): the next step
    ''' on the same form waits for it, as a user waits for the screen.</summary>
    Private ReadOnly Busy As New HashSet(Of Form)

    Public Sub Go(formName As String, act As Action(Of Form))
        Steps.Enqueue(New KeyValuePair(Of String, Action(Of Form))(formName, act))
    End Sub

    Public Function Drive(f As Form) As Boolean
        ' The last form opened, once it has stayed so for two ticks: a dialog just closed may leave before the code
        ' that opened it has run on (its modal loop ends on the next message), and a step must not run in between.
        Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) Not x.InvokeRequired AndAlso x.Visible)
        If top IsNot LastTop Then LastTop = top : TopSince = Date.Now
        If Date.Now < TopSince.AddMilliseconds(150) Then Return False
        If f IsNot top OrElse Steps.Count = 0 OrElse Steps.Peek().Key <> f.GetType().Name OrElse Busy.Contains(f) Then Return False
        Dim act = Steps.Dequeue().Value
        f.BeginInvoke(Sub()
                          Try
                              Busy.Add(f)
                              act(f)
                          Catch ex As Exception
                              ' A failed step ends the run: the forms close, the test body sees the failure.
                              StepFailure = ex : Steps.Clear()
                              For Each o As Form In Application.OpenForms.Cast(Of Form).Reverse().ToList()
                                  If o.Modal Then o.Close()
                              Next
                          Finally
                              Busy.Remove(f)
                          End Try
                      End Sub)
        Return True
    End Function

    ''' <summary>A step that failed fails the test (with the messages the program showed).</summary>
    Private Sub CheckSteps()
        If StepFailure IsNot Nothing Then Dim ex = StepFailure : StepFailure = Nothing : Throw New Exception("step failed: " & String.Join(" | ", Messages), ex)
    End Sub

    ''' <summary>Runs the user's steps from the dialog that opens them; a step that failed or one left over fails the test.</summary>
    Public Sub Play(open As Action)
        open()
        CheckSteps()
        Assert.True(Steps.Count = 0, "steps left: " & String.Join(", ", Steps.Select(Function(k) k.Key)) & " | " & String.Join(" | ", Messages))
    End Sub

    ''' <summary>Play on a form opened as its menu opens it; the form is disposed, as its callers do (a shown form left to
    ''' the finalizer takes Mono down).</summary>
    Public Sub Play(Of T As Form)(f As T, open As Action(Of T))
        Try
            Play(Sub() open(f))
        Finally
            f.Dispose()
        End Try
    End Sub

    ''' <summary>A tap on a button (also on a tab page not in front, and on the image buttons, which raise pClick).</summary>
    Public Sub Tap(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Public Sub Pick(lw As ListView, i As Integer)
        lw.Items(i).Focused = True
        lw.Items(i).Selected = True
    End Sub

    Public Function Ctl(Of T As Control)(f As Form, ParamArray names As String()) As T
        For Each n In names
            Dim found = f.Controls.Find(n, True)
            If found.Length > 0 Then Return CType(found(0), T)
        Next
        Throw New Exception("no control " & String.Join("/", names) & " on " & f.Name)
    End Function

    Public Function Press(f As Form, action As String) As Button
        Return Ctl(Of Button)(f, "cmd" & action, "btn" & action)
    End Function

    Public Function Lines(f As Form) As ListView
        Return CType(f.GetType().GetProperty("lwList", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(f), ListView)
    End Function

    Public Sub OnFirstRow(f As Form, action As String)
        Lines(f).Items(0).Selected = True : Lines(f).Items(0).Focused = True
        Press(f, action).PerformClick()
    End Sub

    Public Sub Scan(f As frmFis, barcode As String)
        f.txtBarkod.Text = barcode
        f.btnBul.PerformClick()
    End Sub

    ''' <summary>The line dialog that a scan opens: the quantity typed, then Tamam.</summary>
    Public Sub Quantity(amount As String)
        Go("frmFisItem", Sub(f)
                             CType(f, frmFisItem).txtMIKTAR.Text = amount
                             CType(f, frmFisItem).btnTamam.PerformClick()
                         End Sub)
    End Sub

    Public Sub PickAccount(f As frmCariKartSelect, code As String)
        f.txtCariKod.Text = code
        f.cmdBul.PerformClick()
        f.cmdSec.PerformClick()
    End Sub

    ''' <summary>A statement on the local database with values as @p0, @p1, ...; returns the first column of the first row.</summary>
    Public Function Sql(text As String, ParamArray values As Object()) As Object
        Using c As New SqlCeCommand With {.CommandText = text, .Connection = dbConnCE}
            For i = 0 To values.Length - 1
                c.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return c.ExecuteScalar()
        End Using
    End Function

    Public Function Count(table As String, Optional where As String = "1=1") As Integer
        Return CInt(Sql("SELECT COUNT(*) FROM " & table & " WHERE " & where))
    End Function

    ''' <summary>A print template in the program folder, as the template download leaves it (&lt;name&gt;.xml).</summary>
    Public Sub Template(name As String, header As String, detail As String, footer As String, ParamArray fields As String())
        IO.File.WriteAllText(sProgramPath & name & ".xml", TemplateXml(header, detail, footer, fields))
    End Sub

    ''' <summary>A print template's text: a Design row with the bands and a Fields row per "name|number|alignment|format".</summary>
    Public Function TemplateXml(header As String, detail As String, footer As String, ParamArray fields As String()) As String
        Dim ds As New DataSet("Report")
        Dim d = ds.Tables.Add("Design")
        For Each c In ("ReportHeader Detail ReportFooter GroupHeader GroupFooter PageHeader PageFooter ReportHeaderVisible ReportFooterVisible " &
                       "PageHeaderVisible PageFooterVisible GroupHeaderVisible GroupFooterVisible DetailVisible GroupFieldNo DetailCount PageFeed " &
                       "InsertPageStartChr InsertPageEndChr PageHeight PageWidth").Split(" "c)
            d.Columns.Add(c)
        Next
        d.Rows.Add(header, detail, footer, "", "", "", "", "1", "1", "0", "0", "0", "0", "1", "0", "0", "0", "", "", "0", "40")
        Dim t = ds.Tables.Add("Fields")
        For Each c In "FieldName FieldNo Alingment OutputFormat FieldFunction".Split(" "c)
            t.Columns.Add(c)
        Next
        For Each f In fields
            Dim p = f.Split("|"c)
            t.Rows.Add(p(0), p(1), p(2), p(3), "")
        Next
        Return ds.GetXml()
    End Function

    ''' <summary>A free port on 127.0.0.1 for a stand-in to listen on.</summary>
    Public Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>Starts the web stand-in (stubs/WebServer, dll from env PRILA_WEBSERVER) serving www on a port; returns it
    ''' once it answers.</summary>
    Public Function StartWebStandIn(www As String, port As Integer) As Process
        Dim p = Process.Start(New ProcessStartInfo("dotnet", """" & Environment.GetEnvironmentVariable("PRILA_WEBSERVER") &
            """ --port " & port & " --dir """ & www & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.StartsWith("WebServer:", p.StandardOutput.ReadLine())
        Return p
    End Function

    ''' <summary>A fresh program folder: the program's globals point at it, as Main points them at its own folder.</summary>
    Public Function NewProgramFolder() As String
        Dim dir = Path.Combine(Path.GetTempPath(), "prilalio-test-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(dir)
        sProgramPath = dir & Path.DirectorySeparatorChar
        sLocalDB = sProgramPath & "db.sdf"
        Return dir
    End Function

    ''' <summary>The start as Main runs it behind the licence check: a new program folder, its local database, the saved
    ''' settings and the schema upgrade. Leaves dbConnCE open on the new db.sdf.</summary>
    Public Function StartProgram() As String
        Dim dir = NewProgramFolder()
        Assert.True(CreateLocalDatabase())
        Assert.True(LoadSettings())
        CalismaYiliGuncelle()
        versiyon_kontrol()
        Return dir
    End Function
End Module
