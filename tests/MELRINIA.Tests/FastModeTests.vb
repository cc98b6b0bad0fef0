Imports System.IO
Imports MELRINIA

' The main form's jobs after start-up (Fast Mode, read-back, board parameters, suspend, settings, exit)
' against the board stand-in, run in-process by BoardHarness.
Public Class FastModeTests
    ' Items passing every 600 ms: 100 kg between the sensors.
    Private Shared ReadOnly Items As String = String.Join(vbLf, Enumerable.Repeat("100 100 300 100 100", 1000))

    ''' <summary>
    ''' Points the program at the harness folder and queues OK for the message box that mentions
    ''' "catch an object". It then builds the main form as Master_M_Form and shows it until its
    ''' main-loop timer runs; on failure the message lists the boxes the harness saw.
    ''' </summary>
    Private Function Start(h As BoardHarness) As A2d_Weight
        Appldir = h.Dir : Caption_defined_Flag = False
        h.Answers.Add(Tuple.Create("catch an object", DialogResult.OK))
        Master_M_Form = New A2d_Weight
        Dim f = Master_M_Form
        Assert.True(h.Show(f, Function() f.TimerMainLoop.Enabled), String.Join(" / ", h.Boxes))
        Return f
    End Function

    ''' <summary>
    ''' Keeps the reading lines of a raw-data or graph file, those after the "-999999" header line
    ''' up to the "-1, -1" end line; a file without that header gives none.
    ''' </summary>
    Private Shared Function Values(file As String) As String()
        Return IO.File.ReadAllLines(file).SkipWhile(Function(l) Not l.StartsWith("-999999")).Skip(1).TakeWhile(Function(l) l <> "-1, -1").ToArray()
    End Function

    <Fact>
    Public Sub Fast_mode_capture_is_graphed_and_read_back_into_the_raw_data_file()
        ' Each item has a 100 ms gap, 100 ms on IN, 300 ms between and 100 ms on OUT, so one
        ' passes every 600 ms; BOARD_VERSION makes the card name read LCIC-WIM/V4.3.
        Using h As New BoardHarness("mel-fast", Items, {"BOARD_VERSION=4.3"})
            Dim f = Start(h)
            f.txtAutoStopTime.Text = "1"
            IO.File.WriteAllText("StartFastmode.txt", "")
            ' Waits until the capture, read-back and file writing are over: the raw file exists,
            ' no retry is pending and Retry is enabled again.
            Assert.True(h.Run(Nothing, Function() IO.File.Exists("Last_Raw_Data.txt") AndAlso Not f.Flag_Retry_Clicked AndAlso f.btnRetry.Enabled), String.Join(" / ", h.Boxes))
            f.m_CommPort.Close()
            Dim raw = Values("Last_Raw_Data.txt"), graph = Values(Path.Combine("DATA", "LastGraph.txt"))
            Dim text = IO.File.ReadAllText("Last_Raw_Data.txt")
            Assert.InRange(raw.Length, 900, 1500) ' 1 ms readings over the 1 s auto-stop time and the time to stop
            Assert.Contains("Samples: " & raw.Length & vbCrLf, text)
            Assert.Contains("Card: LCIC-WIM/V4.3" & vbCrLf, text)
            Assert.Contains("Card: LCIC-WIM/V4.3" & vbCrLf, IO.File.ReadAllText(Path.Combine("DATA", "LastGraph.txt")))
            Assert.Equal("0 " & raw(0).Split(" "c)(1), raw(0))
            Assert.Contains("100.0", raw.Select(Function(l) l.Split(" "c)(1)))
            ' Graph index k carries reading k (raw index k - 1).
            Assert.Equal(raw.Length, graph.Length)
            For k = 1 To raw.Length
                Assert.Equal(k & " " & raw(k - 1).Split(" "c)(1), graph(k - 1))
            Next
        End Using
    End Sub

    ' A scan the graphing stops on (a header line under 13 characters) leaves none of its files open.
    <Fact>
    Public Sub Graph_file_that_fails_leaves_no_file_open()
        Using h As New BoardHarness("mel-graph-error")
            Dim f As New A2d_Weight, tmp = Path.Combine("DATA", "FileName.tmp")
            Directory.CreateDirectory("DATA")
            File.WriteAllLines(tmp, {"note", "end", "Res:1", "Unit:kg", "short", "1"})
            f.MenuDoGraphFile.PerformClick()
            ' Opening the temp file with FileShare.None throws while another handle to it is still
            ' open, so the test fails if the scan left it open.
            Using New FileStream(tmp, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            End Using
            f.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub Stop_during_the_read_back_aborts_it()
        Using h As New BoardHarness("mel-abort", Items)
            h.Poke(919, "3") ' 3 ms after each line read back
            Dim f = Start(h)
            f.txtAutoStopTime.Text = "2"
            Dim clicked = False
            ' With register 919 at 3 the capture makes a line every 4 ms, about 500 over the 2 s
            ' auto-stop. Reading them back at 3 ms each takes roughly 1.5 s, time enough to press
            ' Stop during it.
            Assert.True(h.Run(Sub() Raise(f.btnStart, "OnClick", EventArgs.Empty),
                Function()
                    ' Stop is clicked only once, the first time the progress bar shows while the
                    ' retry flag is set; the run ends when the status line reports the abort.
                    If f.ProgressBar0.Visible AndAlso f.Flag_Retry_Clicked AndAlso Not clicked Then Raise(f.btnStop, "OnClick", EventArgs.Empty) : clicked = True
                    Return f.LbLErrorMessage.Text = "Process was aborted by user."
                End Function), String.Join(" / ", h.Boxes))
            f.m_CommPort.Close()
            Assert.True(IO.File.Exists(Path.Combine("DATA", "LastGraph.txt")))
            ' The graph file exists, but the aborted read-back leaves no raw data file.
            Assert.False(IO.File.Exists("Last_Raw_Data.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub Block_size_is_checked_then_written_to_the_board_and_read_back()
        Using h As New BoardHarness("mel-blocksize")
            Dim f = Start(h)
            Raise(f, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.B))
            f.txtBlockSize.Text = "50"
            ' 50 is below the accepted 100 to 9999 and keeps saving to the board disabled.
            Assert.Equal("Value out of range [100, 9999 ]", f.LbLErrorMessage.Text)
            Assert.False(f.btnOKSave2Board.Enabled)
            f.txtBlockSize.Text = "x"
            Assert.Equal("Invalid Data", f.LbLErrorMessage.Text)
            f.txtBlockSize.Text = "250"
            Assert.True(f.btnOKSave2Board.Enabled)
            ' The run ends when the box's background is white again, and the text then still shows
            ' the 250 read back.
            Assert.True(h.Run(Sub() f.btnOKSave2Board.PerformClick(), Function() f.txtBlockSize.BackColor = Drawing.Color.White))
            f.m_CommPort.Close()
            Assert.Equal("250", f.txtBlockSize.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Resume_reopens_the_boards_port()
        Using h As New BoardHarness("mel-suspend")
            Dim f = Start(h), n As String = Nothing
            Raise(f, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.I))
            ' One run: a run that ends inside a main-loop tick stops that timer under Mono.
            Assert.True(h.Run(Sub() f.btnSuspendResume.PerformClick(),
                Function()
                    ' Records the counter once the button offers Resume and clicks it. The run
                    ' ends only when the button reads Suspend again and the counter has moved on,
                    ' so readings arrive over the reopened port.
                    If n Is Nothing AndAlso f.btnSuspendResume.Text = "Resume" AndAlso f.btnSuspendResume.Enabled Then n = f.LbLCounterD.Text : f.btnSuspendResume.PerformClick()
                    Return n IsNot Nothing AndAlso f.btnSuspendResume.Text = "Suspend" AndAlso f.LbLCounterD.Text <> n
                End Function), f.LbLErrorMessage.Text)
            f.m_CommPort.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Auto_stop_time_and_threshold_are_checked_and_saved()
        Using h As New BoardHarness("mel-settings")
            Dim f = Start(h)
            f.txtAutoStopTime.Text = "11"
            Assert.Equal("Invalid Data: number out of range [1 - 10]", f.LbLErrorMessage.Text)
            f.txtAutoStopTime.Text = "8"
            f.txtTimeThreshold.Text = "0.5"
            Assert.Equal("Value out of range [1, 150000 ]", f.LbLErrorMessage.Text)
            f.txtTimeThreshold.Text = "4"
            Raise(f.txtTimeThreshold, "OnLostFocus", EventArgs.Empty)
            ' A slower rate allows a longer capture: at the slowest, 4396 readings/s, up to 40 s.
            f.CbxEffectiveRate.SelectedIndex = f.CbxEffectiveRate.Items.Count - 1
            f.txtAutoStopTime.Text = "41"
            Assert.Equal("Invalid Data: number out of range [1 - 40]", f.LbLErrorMessage.Text)
            f.txtAutoStopTime.Text = "8"
            f.m_CommPort.Close()
            ' Both accepted values, 8 s and threshold 4, are found in PC-Parameters.txt once the
            ' port is closed.
            Dim pc = IO.File.ReadAllText("PC-Parameters.txt")
            Assert.Contains("Auto Stop After (sec), 8", pc)
            Assert.Contains("Threshold, 4", pc)
        End Using
    End Sub

    <Fact>
    Public Sub Exit_asks_first_and_No_keeps_the_program()
        Using h As New BoardHarness("mel-exit")
            Dim f = Start(h)
            h.Answers.Add(Tuple.Create("Are you sure", DialogResult.No))
            ' Runs for at most 5000 ms, until an "Are you sure" box has appeared and no
            ' message-box form is left open, so the No answer has been given.
            Dim asked = h.Run(Sub() f.MenuExit.PerformClick(), Function() h.Boxes.Any(Function(b) b.Contains("Are you sure")) AndAlso
                Not Application.OpenForms.Cast(Of Form).Any(Function(x) x.GetType().Name = "MessageBoxForm"), 5000)
            f.m_CommPort.Close()
            Assert.True(asked, String.Join(" / ", h.Boxes))
            Assert.False(f.IsDisposed)
        End Using
    End Sub
End Class
