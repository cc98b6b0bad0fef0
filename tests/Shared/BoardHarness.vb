' Runs a program form in-process against the board stand-in: `run.sh --board-only rundir/test-<name>`
' (stopped on Dispose), the working folder set to that folder meanwhile, message boxes answered from
' a script and recorded, messages pumped until a condition holds. Needs the environment that
' `run.sh --test` exports (MONO_IOMAP, MONO_REGISTRY_PATH, LD_PRELOAD, LD_LIBRARY_PATH).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)> ' one working folder per process

Public Class BoardHarness
    Implements IDisposable
    Public ReadOnly Root As String, Dir As String
    Public ReadOnly Boxes As New List(Of String) ' every message box shown: caption & ": " & text
    Public ReadOnly Answers As New List(Of Tuple(Of String, DialogResult)) ' text fragment -> button
    Public DefaultAnswer As DialogResult = DialogResult.OK ' for boxes no answer matches
    Public StopAt As String ' a box with this fragment ends Run at once (for paths that go on to End)
    Private ReadOnly oldDir As String = Environment.CurrentDirectory
    Private done As Boolean, aborting As Boolean, until As Func(Of Boolean), deadline As DateTime, doneAt As DateTime

    ' items: lines of an items file (stubs/board/Program.vb), env: "NAME=value" for the stand-in.
    Public Sub New(name As String, Optional items As String = Nothing, Optional env As String() = Nothing)
        Root = AppDomain.CurrentDomain.BaseDirectory
        While Not IO.File.Exists(IO.Path.Combine(Root, "run.sh")) : Root = IO.Path.GetDirectoryName(Root.TrimEnd("/"c)) : End While
        Dir = IO.Path.Combine(Root, "rundir", "test-" & name)
        If IO.File.Exists(IO.Path.Combine(Dir, "board.env")) AndAlso IO.Directory.Exists("/proc/" & BoardEnv("BOARD_PID")) Then Dir &= "-" & Process.GetCurrentProcess().Id ' another test run's
        Sh("--stop", Dir)
        If IO.Directory.Exists(Dir) Then IO.Directory.Delete(Dir, True)
        IO.Directory.CreateDirectory(Dir)
        Dim itemsFile = ""
        If items IsNot Nothing Then itemsFile = IO.Path.Combine(Dir, "items.txt") : IO.File.WriteAllText(itemsFile, items)
        Sh("--board-only", Dir, itemsFile, env)
        Try ' the key the programs read to find Hisgraph.exe (Mono's registry, MONO_REGISTRY_PATH)
            Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\Hisgraph.exe").SetValue("", IO.Path.Combine(Dir, "Hisgraph.exe"))
        Catch
        End Try
        Environment.CurrentDirectory = Dir
        AddHandler Application.ThreadException, AddressOf Unhandled
    End Sub

    ' An exception out of an event handler (WinForms would show its dialog): recorded like a box.
    Private Sub Unhandled(sender As Object, e As Threading.ThreadExceptionEventArgs)
        If Not TypeOf e.Exception Is Threading.ThreadAbortException Then Boxes.Add("Exception: " & e.Exception.ToString())
        If aborting Then Threading.Thread.CurrentThread.Abort() ' Mono's WndProc swallows it: go on unwinding
    End Sub

    Private Sub Sh(cmd As String, d As String, Optional items As String = "", Optional env As String() = Nothing)
        Dim psi As New ProcessStartInfo("bash", String.Format("-c '""$0"" ""$@"" >/dev/null 2>&1' '{0}/run.sh' {1} '{2}' '{3}'", Root, cmd, d, items)) With {.UseShellExecute = False}
        For Each e In If(env, {})
            psi.EnvironmentVariables(e.Split("="c)(0)) = e.Substring(e.IndexOf("="c) + 1)
        Next
        Using p = Process.Start(psi)
            p.WaitForExit()
        End Using
    End Sub

    ' Stops only the stand-in (its pid from board.env); the pty pair stays: a port with no board on it.
    Public Sub StopBoard()
        Process.GetProcessById(CInt(BoardEnv("BOARD_PID"))).Kill()
        Threading.Thread.Sleep(200)
    End Sub

    Private Function BoardEnv(key As String) As String ' a value from <dir>/board.env
        Return IO.File.ReadAllLines(IO.Path.Combine(Dir, "board.env")).First(Function(l) l.StartsWith(key & "=")).Substring(key.Length + 1)
    End Function

    ' Writes a board register over the pty before the program opens it, as a settings tool would.
    Public Sub Poke(reg As Integer, value As String)
        Using p As New IO.Ports.SerialPort(BoardEnv("COM"), 115200) With {.ReadTimeout = 2000, .NewLine = vbCr}
            p.Open()
            p.Write("W" & reg & vbCr) : p.ReadLine()
            p.Write(value & vbCr) : p.ReadLine()
        End Using
    End Sub

    ' Shows f and pumps until cond holds; calls Activate() if the window manager does not activate it.
    Public Function Show(f As Form, cond As Func(Of Boolean), Optional timeoutMs As Integer = 20000) As Boolean
        Dim act = False
        AddHandler f.Activated, Sub() act = True
        Return Run(Sub()
                       f.Show()
                       Dim t = DateTime.Now.AddSeconds(1)
                       While Not act AndAlso DateTime.Now < t : Application.DoEvents() : Threading.Thread.Sleep(10) : End While
                       If Not act Then f.Activate()
                   End Sub, cond, timeoutMs)
    End Function

    ' Runs start, then pumps messages until cond holds (True, even if the program code that goes on
    ' below changes it again) or timeoutMs passes (False). cond and the box script are checked by a
    ' timer, which also ticks inside the program's own loops and modal boxes. Program code still
    ' running below that tick a second after cond holds (waiting for the user), or at
    ' StopAt or the timeout, is unwound with Thread.Abort (its Finally blocks run).
    Public Function Run(start As Action, cond As Func(Of Boolean), Optional timeoutMs As Integer = 20000) As Boolean
        done = False : doneAt = Nothing : until = cond : deadline = DateTime.Now.AddMilliseconds(timeoutMs)
        Dim thr = Mwf.GetProperty("Current", SF).GetValue(Nothing), ctx = Mwf.GetProperty("Context").GetValue(thr)
        Using tm As New System.Windows.Forms.Timer With {.Interval = 20}
            AddHandler tm.Tick, AddressOf Tick
            tm.Start()
            Try
                start?.Invoke()
                While Not done
                    Tick(Nothing, Nothing)
                    Application.DoEvents() : Threading.Thread.Sleep(5)
                End While
            Catch ex As Threading.ThreadAbortException
                Threading.Thread.ResetAbort() : aborting = False
                ' What the ends of the unwound modal loops would have done (Mono's RunLoop has no Finally).
                Dim modal = GetType(Form).GetField("is_modal", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.IsHandleCreated).ToArray()
                    If CBool(modal.GetValue(f)) Then XplatUI("SetModal", f.Handle, False) : modal.SetValue(f, False)
                    If f.GetType().Name = "MessageBoxForm" Then f.Dispose() Else XplatUI("EnableWindow", f.Handle, True)
                Next
                Mwf.GetProperty("Context").SetValue(thr, ctx)
                Application.DoEvents() ' takes the quit message the unwound loop left
            End Try
        End Using
        Return doneAt <> Nothing OrElse cond()
    End Function

    Private Const SF = Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
    Private Shared ReadOnly Mwf As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.Application+MWFThread")
    Private Shared Sub XplatUI(name As String, ParamArray args As Object())
        GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod(name, SF).Invoke(Nothing, args)
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form).ToArray()
            If f.GetType().Name <> "MessageBoxForm" OrElse f.Tag IsNot Nothing Then Continue For
            Dim s = f.Text & ": " & CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f))
            f.Tag = s
            If aborting Then f.DialogResult = DialogResult.OK : Continue For ' a box a Catch block shows while unwinding
            Boxes.Add(s)
            If StopAt IsNot Nothing AndAlso s.Contains(StopAt) Then done = True : doneAt = Nothing : Exit For
            Dim a = Answers.FirstOrDefault(Function(x) s.Contains(x.Item1))
            f.DialogResult = If(a Is Nothing, DefaultAnswer, a.Item2)
        Next
        Try
            If Not done AndAlso DateTime.Now > deadline Then done = True : doneAt = Nothing
            If Not done AndAlso until() Then done = True : doneAt = DateTime.Now
        Catch
        End Try
        ' Program frames between this tick and Run: unwind them.
        If done AndAlso sender IsNot Nothing AndAlso DateTime.Now > doneAt.AddSeconds(1) AndAlso New StackTrace().GetFrames().
                TakeWhile(Function(fr) fr.GetMethod().Name <> "Run" OrElse fr.GetMethod().DeclaringType IsNot GetType(BoardHarness)).
                Any(Function(fr) fr.GetMethod().DeclaringType IsNot Nothing AndAlso Not {GetType(Form).Assembly, GetType(Object).Assembly, GetType(BoardHarness).Assembly}.Contains(fr.GetMethod().DeclaringType.Assembly)) Then
            aborting = True : Threading.Thread.CurrentThread.Abort()
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.ThreadException, AddressOf Unhandled
        For Each f In Application.OpenForms.Cast(Of Form).ToArray()
            f.Hide() : f.Dispose()
        Next
        Environment.CurrentDirectory = oldDir
        Sh("--stop", Dir)
        If Dir.EndsWith("-" & Process.GetCurrentProcess().Id) Then IO.Directory.Delete(Dir, True)
    End Sub
End Class

' What the user's click or key raises on a control, and the forms' private fields, for every test class.
Public Module FormAccess
    Private Const BF = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public

    Public Sub Raise(c As Control, method As String, e As EventArgs)
        c.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    Public Sub Click(c As Control)
        Raise(c, "OnClick", EventArgs.Empty)
    End Sub

    Public Function Fld(o As Object, name As String) As Object
        Return o.GetType().GetField(name, BF).GetValue(o)
    End Function

    Public Sub SetFld(o As Object, name As String, v As Object)
        o.GetType().GetField(name, BF).SetValue(o, v)
    End Sub
End Module
