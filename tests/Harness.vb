Imports System.Reflection
Imports System.Threading
Imports Mono.Data.Sqlite

''' <summary>
''' Runs the program as its start command does, in a child process with a fresh HOME holding the
''' schema and the stand-in data, and drives it from a scenario: a Shared Sub of a test class,
''' run on the program's UI thread once the menu is up. Message boxes are answered from a queue.
''' </summary>
Public Class Harness

    Public Shared Root As String = FindRoot()
    Public Shared ReadOnly Messages As New List(Of String)
    Public Shared ReadOnly Answers As New Queue(Of String)
    Private Shared scenario As Action
    Private Shared waitForMenu As Boolean
    Private Shared menuShown As Boolean
    Private Shared ran As Boolean

    Private Shared Function FindRoot() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(d, "src", "stock.sql"))
            d = Path.GetDirectoryName(d.TrimEnd("/"c))
        Loop
        Return d
    End Function

    Public Shared ReadOnly Property Home As String
        Get
            Return Environment.GetEnvironmentVariable("HOME")
        End Get
    End Property

    Public Shared ReadOnly Property StockMdb As String
        Get
            Return Db(Home)
        End Get
    End Property

    ''' <summary>stock.mdb under the given HOME.</summary>
    Public Shared Function Db(ByVal home As String) As String
        Return Path.Combine(home, "weltera_stock", "stock.mdb")
    End Function

    Public Shared ReadOnly Property ReceptMdb As String
        Get
            Return Path.Combine(Home, "RPPCAL", "recept.mdb")
        End Get
    End Property

    ''' <summary>A fresh HOME with stock.mdb from the schema and the RPPCAL stand-in data.</summary>
    Public Shared Function NewHome() As String
        Dim h As String = Path.Combine(Path.GetTempPath(), "stocktest-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(h, "weltera_stock"))
        Directory.CreateDirectory(Path.Combine(h, "RPPCAL"))
        RunScript(Db(h), Path.Combine(Root, "src", "stock.sql"))
        RunScript(Path.Combine(h, "RPPCAL", "recept.mdb"), Path.Combine(Root, "stubs", "RPPCAL", "recept.sql"))
        For Each f As String In Directory.GetFiles(Path.Combine(Root, "stubs", "RPPCAL"), "*.csv")
            File.Copy(f, Path.Combine(h, "RPPCAL", Path.GetFileName(f)))
        Next
        Return h
    End Function

    Private Shared Sub RunScript(ByVal db As String, ByVal script As String)
        Using c As New SqliteConnection("Data Source=" & db)
            c.Open()
            Using cmd As New SqliteCommand(File.ReadAllText(script), c)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Runs SQL on a database file; ? marks take the values in order.</summary>
    Public Shared Function Sql(ByVal db As String, ByVal text As String, ByVal ParamArray values() As Object) As DataTable
        Using c As New SqliteConnection("Data Source=" & db)
            c.Open()
            Using cmd As New SqliteCommand(text, c)
                For Each v As Object In values
                    cmd.Parameters.Add(New SqliteParameter With {.Value = v})
                Next
                Dim t As New DataTable
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    t.Load(r)
                End Using
                Return t
            End Using
        End Using
    End Function

    Public Shared Function Scalar(ByVal db As String, ByVal text As String, ByVal ParamArray values() As Object) As String
        Dim t As DataTable = Sql(db, text, values)
        If t.Rows.Count = 0 OrElse IsDBNull(t.Rows(0)(0)) Then Return Nothing
        Return CStr(t.Rows(0)(0))
    End Function

    ''' <summary>
    ''' Runs scenario (Class.Method in this assembly) in a child process whose HOME is home, and
    ''' returns what it printed. The child fails with exit code 1 when the scenario throws.
    ''' </summary>
    Public Shared Function RunChild(ByVal name As String, ByVal home As String, Optional ByVal expectExit As Integer = 0) As String
        Dim exe As String = New Uri(GetType(Harness).Assembly.CodeBase).LocalPath
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & name)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.EnvironmentVariables("HOME") = home
        psi.EnvironmentVariables("LANG") = "ja_JP.UTF-8"
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        If String.IsNullOrEmpty(psi.EnvironmentVariables("DISPLAY")) Then psi.EnvironmentVariables("DISPLAY") = ":99"
        Using p As Process = Process.Start(psi)
            Dim err As Threading.Tasks.Task(Of String) = p.StandardError.ReadToEndAsync()
            Dim std As Threading.Tasks.Task(Of String) = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(180000) Then p.Kill()
            p.WaitForExit()
            Dim out As String = std.Result & err.Result
            Assert.True(p.HasExited AndAlso p.ExitCode = expectExit, name & " exited " & If(p.HasExited, p.ExitCode.ToString(), "never") & ":" & vbLf & out)
            Return out
        End Using
    End Function

    ''' <summary>Child process: runs the scenario named in args(0).</summary>
    <STAThread()>
    Public Shared Sub Main(ByVal args() As String)
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ja-JP")
        Dim dot As Integer = args(0).LastIndexOf("."c)
        Dim m As MethodInfo = GetType(Harness).Assembly.GetType("WindowsApplication1.Tests." & args(0).Substring(0, dot)).GetMethod(args(0).Substring(dot + 1))
        Try
            m.Invoke(Nothing, Nothing)
        Catch ex As Exception
            Fail(ex)
        End Try
        If scenario IsNot Nothing AndAlso Not ran Then Fail(New Exception("the program ended before the scenario ran"))
        Environment.Exit(0)
    End Sub

    Private Shared Sub Fail(ByVal ex As Exception)
        If TypeOf ex Is TargetInvocationException Then ex = ex.InnerException
        Console.WriteLine("FAILED: " & ex.ToString())
        Console.WriteLine("Messages: " & String.Join(" | ", Messages))
        Console.Out.Flush()
        Environment.Exit(1)
    End Sub

    ''' <summary>
    ''' Starts the program through its real entry point; once the menu is up and usable, runs
    ''' body on the UI thread, then ends the process. With menu False, body runs at once (for a
    ''' start that never reaches the menu).
    ''' </summary>
    Public Shared Sub Start(ByVal body As Action, Optional ByVal menu As Boolean = True)
        scenario = body
        waitForMenu = menu
        AddHandler Application.ThreadException, Sub(s, e) Fail(e.Exception)
        Dim answerer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler answerer.Tick, AddressOf AnswerBoxes
        answerer.Start()
        Dim driver As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler driver.Tick, AddressOf Drive
        driver.Start()
        ' The menu counts as up once its Load has ended and it has been shown: its Load pumps
        ' messages while it works. My.Forms.Form6 is the instance the start will show.
        Dim program As Assembly = GetType(WindowsApplication1.Form6).Assembly
        Dim forms As Object = program.GetType("WindowsApplication1.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        AddHandler DirectCast(forms.GetType().GetProperty("Form6").GetValue(forms), Form).Shown, Sub() menuShown = True
        program.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
    End Sub

    Private Shared Sub Drive(ByVal sender As Object, ByVal e As EventArgs)
        If waitForMenu Then
            Dim f As Form = FindForm("Form6")
            If Not menuShown OrElse f Is Nothing OrElse Not f.Visible OrElse Not f.Enabled Then Return
        End If
        DirectCast(sender, System.Windows.Forms.Timer).Stop()
        Try
            scenario()
        Catch ex As Exception
            Fail(ex)
        End Try
        ran = True
        Console.Out.Flush()
        Environment.Exit(0)
    End Sub

    Private Shared Sub AnswerBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name <> "MessageBoxForm" OrElse Not f.Visible Then Continue For
            Dim text As Object = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
            Messages.Add(CStr(text))
            If Answers.Count = 0 Then Fail(New Exception("unexpected message: " & CStr(text)))
            Dim answer As String = Answers.Dequeue()
            Dim b As Button = f.Controls.OfType(Of Button)().FirstOrDefault(Function(x) x.Text = answer)
            If b Is Nothing Then Fail(New Exception("no button " & answer & " on: " & CStr(text)))
            b.PerformClick()
        Next
    End Sub

    Private Shared ReadOnly steps As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    Private Shared polling As Boolean

    ''' <summary>
    ''' Queues an action for when the named form (or form type) is up: shown, its Load ended, and
    ''' enabled. Each step runs from a timer of its own, one after the other, so the windows that
    ''' wait beneath it go on once it returns; steps queued inside an action run inside it (they
    ''' answer the windows it opens). A step not reached within 60 seconds fails the run (a step
    ''' for no form waits for the program to end).
    ''' </summary>
    Public Shared Sub OnForm(ByVal name As String, ByVal action As Action(Of Form))
        steps.Enqueue(New KeyValuePair(Of String, Action(Of Form))(name, action))
        If Not polling Then NextStep()
    End Sub

    Private Shared Sub NextStep()
        If steps.Count = 0 Then Return
        polling = True
        Dim s As KeyValuePair(Of String, Action(Of Form)) = steps.Peek()
        Dim until As Date = Now.AddSeconds(60)
        Dim shown As FieldInfo = GetType(Form).GetField("shown_raised", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) (x.Name = s.Key OrElse x.GetType().Name = s.Key) AndAlso x.Visible AndAlso x.Enabled AndAlso CBool(shown.GetValue(x)))
                               If f Is Nothing AndAlso Now < until Then Return
                               t.Stop()
                               steps.Dequeue()
                               polling = False
                               Try
                                   If f Is Nothing Then Throw New TimeoutException("waited for " & s.Key)
                                   s.Value.Invoke(f)
                               Catch ex As Exception
                                   Fail(ex)
                               End Try
                               If Not polling Then NextStep()
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Answers the next file dialog (Mono's own) with the path.</summary>
    Public Shared Sub ChooseFile(ByVal path As String)
        OnForm("DialogForm", Sub(d)
                                 Dim dialog As Object = d.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(d)
                                 Dim field As Func(Of String, Object) = Function(n) GetType(FileDialog).GetField(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
                                 DirectCast(field("fileNameComboBox"), ComboBox).Text = path
                                 DirectCast(field("openSaveButton"), Button).PerformClick()
                             End Sub)
    End Sub

    ''' <summary>Queues the answers to the next message boxes: "Yes", "No" or "OK".</summary>
    Public Shared Sub Answer(ByVal ParamArray buttons() As String)
        For Each b As String In buttons
            Answers.Enqueue(b)
        Next
    End Sub

    Public Shared Function FindForm(ByVal name As String) As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name = name AndAlso Not f.IsDisposed)
    End Function

    ''' <summary>Pumps messages until the condition holds; fails after the timeout.</summary>
    Public Shared Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal what As String = "condition", Optional ByVal seconds As Integer = 30)
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > until Then Throw New TimeoutException("waited for " & what)
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Waits for the named form to be shown and returns it.</summary>
    Public Shared Function WaitForm(ByVal name As String) As Form
        Dim f As Form = Nothing
        WaitFor(Function()
                    f = FindForm(name)
                    Return f IsNot Nothing AndAlso f.Visible
                End Function, name)
        Return f
    End Function

    ''' <summary>A date as the forms store it: R06/12/01.</summary>
    Public Shared Function Era(ByVal d As Date) As String
        Return "R" & (d.Year - 2018).ToString("00") & d.ToString("/MM/dd")
    End Function

    Public Shared Function Ctl(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return DirectCast(f.Controls.Find(name, True)(0), T)
    End Function

    Public Shared Sub Click(ByVal f As Form, ByVal name As String)
        Ctl(Of Button)(f, name).PerformClick()
        Application.DoEvents()
    End Sub

End Class
