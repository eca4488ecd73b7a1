Imports System.Reflection
Imports System.Threading
Imports System.Collections.Concurrent

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test bodies on one UI thread, as the program runs on one. Message boxes the program shows are recorded in
''' Messages and answered: with the next entry of Answers, else with their first button. Other forms that block the
''' body (ShowDialog) are given to FormHandler; a body still blocked after its time limit has every form closed and
''' fails, so an open box fails the run instead of hanging it.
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
        Messages.Clear() : Answers.Clear() : FormHandler = Nothing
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
