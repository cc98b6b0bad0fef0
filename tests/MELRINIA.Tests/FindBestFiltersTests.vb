Imports System.IO
Imports MELRINIA

' Step 2 (FrmFind_Best_Filters) and Reduce Threshold, run on a Last_Raw_Data.txt each test writes.
<Collection("MELRINIA forms")>
Public Class FindBestFiltersTests
    Implements IDisposable
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "fbf" & Guid.NewGuid().ToString("N"))
    Private ReadOnly oldDir As String = Environment.CurrentDirectory
    Private ReadOnly answers As New Queue(Of String), seen As New List(Of String)
    Private WithEvents answerer As New Timer With {.Interval = 50, .Enabled = True}
    Private fbf As StepTwo, resolution As String = "0.01"

    ' The keys reach the form's KeyDown as they do from the keyboard (KeyPreview).
    Private Class StepTwo
        Inherits FrmFind_Best_Filters
        Sub Key(k As Keys)
            OnKeyDown(New KeyEventArgs(Keys.Control Or k))
        End Sub
    End Class

    Public Sub New()
        Directory.CreateDirectory(dir)
        Environment.CurrentDirectory = dir
        Appldir = dir
        Array.Clear(End_File_Data, 0, End_File_Data.Length)
        Master_M_Form = New A2d_Weight
        Frm_ReduceThreshold = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        answerer.Dispose()
        For Each f In {CType(fbf, Form), Frm_ReduceThreshold, Master_M_Form}
            If f IsNot Nothing Then f.Hide() : f.Dispose()
        Next
        Environment.CurrentDirectory = oldDir
        Directory.Delete(dir, True)
    End Sub

    ' Clicks the queued button ("OK", "Yes", "No", ...) on each message box in turn and keeps its caption.
    Private Sub Answer(sender As Object, e As EventArgs) Handles answerer.Tick
        For Each f In Application.OpenForms.Cast(Of Form).ToArray()
            If TypeOf f Is A2d_Weight OrElse TypeOf f Is FrmFind_Best_Filters OrElse TypeOf f Is FrmReduceThreshold OrElse answers.Count = 0 Then Continue For
            Dim b = f.Controls.OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = answers.Peek())
            If b Is Nothing Then Continue For
            seen.Add(f.Text & ":" & answers.Dequeue())
            b.PerformClick()
        Next
    End Sub

    Private Shared Function Until(cond As Func(Of Boolean), Optional ms As Integer = 30000) As Boolean
        Dim t = Environment.TickCount
        Do Until cond() OrElse Environment.TickCount - t > ms
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return cond()
    End Function

    ' n samples of 0.06 ms; the value is h from pulses(0) to pulses(1), pulses(2) to pulses(3), ...
    Private Sub Raw(n As Integer, h As Integer, ParamArray pulses() As Integer)
        Dim w As New StringWriter With {.NewLine = vbCrLf}
        For Each l In {"Timer2Interval, Start Date Time: 15/12/2025 10:00:00", "Filter1:, 2", "Resolution_factor: " & resolution, "Unit: kg",
                       "-999999  0  0  0  0   10000000"}
            w.WriteLine(l)
        Next
        For i = 0 To n - 1
            Dim v = 0
            For p = 0 To pulses.Length - 1 Step 2
                If i >= pulses(p) AndAlso i < pulses(p + 1) Then v = h
            Next
            w.WriteLine(i & " " & v)
        Next
        For Each l In {"-1, -1", "StartDateTime:15/12/2025 10:00:00", "LCIC-WIM", "Effective Rate: 0.060 (ms)", "Scanned: ", "Versions: ",
                       "Port: COM3", "", "", "", "Samples: " & n, "Time, ms :, " & (n * 6 \ 100) & ".000", "Reading1_ms2:, 2", "IMS"}
            w.WriteLine(l)
        Next
        File.WriteAllText("Last_Raw_Data.txt", w.ToString())
    End Sub

    ' Opens Step 2 as the main form does (Run_Find_Best_Filters) and waits for the first analysis.
    Private Sub Open(ParamArray replies() As String)
        For Each r In replies : answers.Enqueue(r) : Next
        fbf = New StepTwo
        Master_M_Form.Frm_Find_Best_Filters = fbf
        fbf.Show()
        Assert.True(Until(Function() fbf.btnRead.Enabled))
    End Sub

    Private Shared Function Axles() As String
        Return File.ReadAllLines("AxlesTimes.txt")(1)
    End Function

    ' A square pulse of 50 kg against a 10 kg threshold: left and right times within 100 samples of its edges; the
    ' shorter of two pulses is the one reported, with the number of pulses.
    <Fact>
    Public Sub Opening_analyses_the_capture_and_writes_axle_times()
        Master_M_Form.fTimeThreshold = 10
        Raw(60000, 50, 20000, 30000, 40000, 45000)
        Open("OK")  ' Hisgraph.exe is not in the test folder
        Assert.Equal("Last_Raw_Data.txt", File.ReadAllLines("AxlesTimes.txt")(0))
        Dim m = Text.RegularExpressions.Regex.Match(Axles(), "^Indexes:>>(\d+) (\d+)>>>\[2\]$")
        Assert.True(m.Success, Axles())
        Assert.InRange(CInt(m.Groups(1).Value), 39900, 40100)
        Assert.InRange(CInt(m.Groups(2).Value), 44900, 45100)
        Assert.Equal(3600.0F, Master_M_Form.gfContinuation_ms2)
        Assert.Equal("Samples: 60000", End_File_Data(9))
        Assert.Equal("2 2 2", fbf.txtFilter1.Text & " " & fbf.txtFilter2.Text & " " & fbf.txtDecimator.Text)
        Assert.Equal({"Attention!!!:OK"}, seen)
    End Sub

    <Fact>
    Public Sub Ctrl_R_reads_the_capture_again()
        Master_M_Form.fTimeThreshold = 10
        Raw(60000, 50, 20000, 30000)
        Open("OK")
        Raw(60000, 50, 40000, 45000)
        answers.Enqueue("OK")
        fbf.Key(Keys.R)
        Assert.StartsWith("Indexes:>>40", Axles())
    End Sub

    ' A threshold above the peak asks; No opens Reduce Threshold, whose Go writes the lower threshold into
    ' the main form and runs Step 2 again; Ctrl+T brings the dialog back.
    <Fact>
    Public Sub Too_high_threshold_is_reduced_and_Step_2_runs_again()
        Master_M_Form.txtTimeThreshold.Text = "100"
        Master_M_Form.fTimeThreshold = 100
        Raw(60000, 50, 20000, 30000)
        Open("No")
        Assert.False(File.Exists("AxlesTimes.txt"))
        Dim rt = Frm_ReduceThreshold
        Assert.True(rt.Visible)
        Assert.Equal("100", rt.txtTimeThreshold.Text)
        Assert.False(rt.btnGo.Enabled)
        rt.txtTimeThreshold.Text = "10"
        Assert.True(rt.btnGo.Enabled)
        answers.Enqueue("OK")
        rt.btnGo.PerformClick()
        Assert.False(rt.Visible)
        Assert.Equal("10", Master_M_Form.txtTimeThreshold.Text)
        Assert.Equal(10.0F, Master_M_Form.fTimeThreshold)
        Assert.StartsWith("Indexes:>>20", Axles())
        fbf.Key(Keys.T)
        Assert.True(rt.Visible)
    End Sub

    <Theory>
    <InlineData("0.01", False), InlineData("0.02", True), InlineData("100", True), InlineData("100.5", False), InlineData("x", False)>
    Public Sub Reduce_Threshold_accepts_values_from_the_minimum_to_the_old_threshold(value As String, ok As Boolean)
        Master_M_Form.fTimeThreshold_min = 0.02
        Frm_ReduceThreshold = New FrmReduceThreshold
        Frm_ReduceThreshold.txtTimeThreshold.Text = "100"
        Frm_ReduceThreshold.Show()
        Frm_ReduceThreshold.txtTimeThreshold.Text = value
        Assert.Equal(ok, Frm_ReduceThreshold.btnGo.Enabled)
        Assert.Equal(ok, Frm_ReduceThreshold.LbLErrorMessage.Text = "")
    End Sub

    ' Filter1, Filter2, Decimator: whole numbers in range; a valid set shows the shortest pulse time less
    ' 0.02 ms x Filter2 x Decimator, warns under 20 ms (with a beep) and disables Show at 0 or below.
    <Fact>
    Public Sub Filter_boxes_are_checked_and_give_the_effective_time_on_scale()
        Master_M_Form.fTimeThreshold = 10
        Raw(60000, 50, 20000, 30000, 40000, 45000)
        Open("OK")
        Dim m = Text.RegularExpressions.Regex.Match(Axles(), ">>(\d+) (\d+)>")
        Dim t = CInt((CInt(m.Groups(2).Value) - CInt(m.Groups(1).Value)) * 0.06F)
        fbf.txtFilter1.Text = "300"
        Assert.Equal("Value out of range [2, 256 ]", fbf.LbLErrorMessage.Text)
        Assert.False(fbf.txtFilter2.Enabled Or fbf.btnShow.Enabled)
        fbf.txtFilter1.Text = "6.5"
        Assert.Equal("Invalid Data", fbf.LbLErrorMessage.Text)
        fbf.txtFilter1.Text = "64"
        fbf.txtFilter2.Text = "40"
        fbf.txtDecimator.Text = "10"
        Assert.Equal("Effective Time on Scale: ~ " & (t - 8) & " ms.", fbf.LbLErrorMessage.Text)
        Assert.True(fbf.btnShow.Enabled)
        fbf.txtDecimator.Text = CStr(((t - 10) \ 8) * 10)
        Assert.EndsWith("Less than 20 ms! Click here for help.", fbf.LbLErrorMessage.Text)
        fbf.txtDecimator.Text = "1000"
        Assert.StartsWith("No Effective Time on Scale!", fbf.LbLErrorMessage.Text)
        Assert.False(fbf.btnShow.Enabled)
    End Sub

    ' Show runs the filter pass with the boxes' values and writes the full and the preview file in the
    ' raw-file layout: a 50 kg pulse on 0 stays 0.00 to 50.00 (resolution 0.02: two decimals), 3 x 60000 slots /
    ' decimator 10 points.
    <Fact>
    Public Sub Show_writes_the_filtered_capture()
        Master_M_Form.fTimeThreshold = 10
        resolution = "0.02"
        Raw(60000, 50, 20000, 30000)
        Open("OK")
        fbf.txtFilter1.Text = "64"
        fbf.txtFilter2.Text = "40"
        fbf.txtDecimator.Text = "10"
        answers.Enqueue("OK")
        fbf.btnShow.PerformClick()
        Dim lines = File.ReadAllLines("After_Filters_File_F1=64 F2=40 D=10.txt")
        Dim pts = lines.SkipWhile(Function(l) Not l.StartsWith("-999999")).Skip(1).TakeWhile(Function(l) l <> "-1, -1").
            Select(Function(l) l.Split(" "c)(1)).ToArray()
        Assert.Equal("Filter1:, 2", lines(1))
        Assert.Equal(18000, pts.Length)
        Assert.Equal("0.00", pts(0))
        Assert.Equal("50.00", pts.OrderBy(Function(v) CSng(v)).Last())
        Assert.Contains("Samples: 18000", lines)
        Assert.True(File.Exists("P_After_Filters_File_F1=64 F2=40 D=10.txt"))
        Assert.True(fbf.btnShow.Enabled)
    End Sub

    <Fact>
    Public Sub Ctrl_I_shows_Save_to_Board_which_asks_the_main_form_to_save()
        Raw(60000, 50, 20000, 30000)
        Open("OK")
        fbf.Key(Keys.I)
        fbf.btnSaveToBoard.PerformClick()
        Assert.True(Flag_Filters_to_Board)
        Flag_Filters_to_Board = False
        Assert.False(fbf.btnSaveToBoard.Enabled)
        Assert.Equal("Saving...", fbf.LbLErrorMessage.Text)
    End Sub

    <Fact>
    Public Sub Status_line_flashes_and_exit_can_be_refused()
        Raw(60000, 50, 20000, 30000)
        Open("OK")
        fbf.LbLErrorMessage.Text = "x"
        Assert.True(Until(Function() fbf.LbLErrorMessage.ForeColor = Drawing.Color.Red AndAlso fbf.LbLErrorMessage.Font.Underline, 3000))
        Assert.True(Until(Function() fbf.LbLErrorMessage.ForeColor = Drawing.Color.Black AndAlso Not fbf.LbLErrorMessage.Font.Bold, 3000))
        answers.Enqueue("No")
        fbf.Close()
        Assert.True(fbf.Visible)
        Assert.Empty(answers)
    End Sub
End Class
