Imports RALLELIA
Imports System.Globalization

' Operate mode (Do_mainLoop_Operate) against the board stand-in, whose items pass over the scale
' about once a second. The stand-in never holds the activation code (register 555), so what the
' loop gates on it (Clear totals, "Y") stays blocked.
Public Class OperateTests
    ' Boxes in turn: 250 kg (IN 30 ms, relevant 160), 2000 kg (IN 40, 170: over the max. weight
    ' 1000, error 405), 50 kg (IN 30, 160: under the min. weight 100, error 403).
    Private Shared ReadOnly Wgts() As String = {"250.0", "2000.0", "50.0"}, Errs() As String = {"0", "405", "403"}
    ''' <summary>
    ''' Each of the 300 lines is "&lt;weight&gt; &lt;IN time&gt; 100 30 800", joined by LF; at one
    ''' item a second that outlasts any wait here. Line i takes Wgts(i Mod 3) unless w is given, and
    ''' only i Mod 3 = 1 gets IN 40. So i = 0 gives "250.0 30 100 30 800" and i = 1 gives "2000.0 40
    ''' 100 30 800". With w = "500" every weight is 500 but the IN times still cycle.
    ''' </summary>
    Private Shared Function Items(Optional w As String = Nothing) As String
        Return String.Join(vbLf, Enumerable.Range(0, 300).Select(Function(i) If(w, Wgts(i Mod 3)) & If(i Mod 3 = 1, " 40", " 30") & " 100 30 800"))
    End Function

    ' Pump with a longer wait: the items pass about once a second.
    Private Shared Function Wait(h As BoardHarness, f As FrmELRELIO_WIM_CATCH_WEIGHER, cond As Func(Of Boolean), Optional ms As Integer = 40000, Optional start As Action = Nothing) As Boolean
        ' Only the default timeout differs from Pump, so the main loop timer is still re-enabled
        ' after each wait.
        Return Pump(h, f, cond, ms, start)
    End Function

    ''' <summary>
    ''' CInt throws if the label does not hold a whole number, so callers read it only once
    ''' operating has shown a total.
    ''' </summary>
    Private Shared Function Total(f As FrmELRELIO_WIM_CATCH_WEIGHER) As Integer
        Return CInt(f.LbLItemsTotalT_o.Text)
    End Function

    ' The history's lines as {box number, weight}.
    Private Shared Function Hist(f As FrmELRELIO_WIM_CATCH_WEIGHER) As String()()
        ' Keeps the last two space-separated fields of each line in their own order, so a line "a
        ' b 7 250.0" gives {"7", "250.0"}.
        Return f.LstbxHistory.Items.Cast(Of String).Select(Function(s) s.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Reverse().Take(2).Reverse().ToArray()).ToArray()
    End Function

    <Fact>
    Public Sub Stop_and_Start_operating()
        Using h As New BoardHarness("rall-op-start", Items())
            Dim f = Start(h)
            ' Operating must have counted one result first, so the stop below has something to
            ' hold still.
            Assert.True(Wait(h, f, Function() Total(f) >= 1))
            Click(f.btnStartOperate)
            Dim n = Total(f)
            ' A condition that is never true pumps for the full 3 s; an unchanged total afterwards
            ' shows that no result is counted while stopped.
            Wait(h, f, Function() False, 3000)
            Assert.Equal({"Start", CStr(n)}, {f.btnStartOperate.Text, CStr(Total(f))})
            ' The restarting click runs as Run's start action, so any message box it shows is
            ' answered while the loop pumps.
            Assert.True(Wait(h, f, Function() Total(f) > n, start:=Sub() Click(f.btnStartOperate)))
            Click(f.btnStartOperate)
            ' A parameter changed while stopped makes the next start ask first; answering Cancel
            ' must leave the form stopped.
            f.txtMaxWeight.Text = "900.0"
            h.Answers.Add(Tuple.Create("Some parameters have changed", DialogResult.Cancel))
            Assert.True(Wait(h, f, Function() h.Boxes.Any(Function(b) b.Contains("Some parameters have changed")), start:=Sub() Click(f.btnStartOperate)))
            Assert.Equal("Start", f.btnStartOperate.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Each_result_shows_its_weight_timing_and_error()
        Using h As New BoardHarness("rall-op-result", Items())
            Dim f = Start(h)
            ' Three results give one of each weight kind when boxes are numbered from 1 in item
            ' order.
            Assert.True(Wait(h, f, Function() Total(f) >= 3))
            Click(f.btnStartOperate)
            ' Box n came from item (n - 1) Mod 3, so box 1 is 250.0, box 2 is 2000.0 and box 3 is
            ' 50.0.
            Assert.All(Hist(f), Sub(x) Assert.Equal(Wgts((CInt(x(0)) - 1) Mod 3), x(1)))
            Dim i = (CInt(Hist(f).Last()(0)) - 1) Mod 3
            ' For i = 1 (boxes 2, 5, …) the shown values must be 2000.0, IN 40, between 100, OUT
            ' 30, on scale 170 (40 + 100 + 30) and error 405; the other kinds have IN 30 and 160.
            Assert.Equal({Wgts(i), If(i = 1, "40", "30"), "100", "30", If(i = 1, "170", "160"), Errs(i)},
                         {f.DLEDResultWeight.Text, f.LbLIN_SensorTime.Text, f.LbLBetweenSensorsTime.Text, f.LbLOUT_SensorTime.Text, f.LbLOn_scale_Time.Text, f.LbLErrorCode.Text})
            ' Only the error-free kind (i = 0) leaves the error group in the default control
            ' colour.
            Assert.Equal(i = 0, f.GrErrors.BackColor = Drawing.SystemColors.Control)
        End Using
    End Sub

    <Fact>
    Public Sub Totals_count_the_results_and_Clear_stays_restricted()
        ' BOARD_TRACE=1 is what makes board.log exist for the check at the end.
        Using h As New BoardHarness("rall-op-totals", Items(), {"BOARD_TRACE=1"})
            Dim f = Start(h)
            Assert.True(Wait(h, f, Function() Total(f) >= 3))
            ' Parsing with the invariant culture reads "250.0" alike on every machine; boxes 1 to
            ' 3 sum to 2300.0.
            Dim sum = Hist(f).Sum(Function(x) Single.Parse(x(1), CultureInfo.InvariantCulture))
            ' The item total equals the history count, and the total weight equals that sum with
            ' one decimal.
            Assert.Equal({CStr(f.LstbxHistory.Items.Count), sum.ToString("0.0")}, {f.LbLItemsTotalT_o.Text, f.LbLTotalWeight.Text})
            h.Answers.Add(Tuple.Create("Are you sure you want to clear", DialogResult.Yes))
            Assert.True(Wait(h, f, Function() h.Boxes.Any(Function(x) x.Contains("Are you sure")), start:=Sub() Click(f.BtnClearTotalWeight)))
            ' Even after Yes, counting goes on up to six, so the totals were not reset.
            Assert.True(Wait(h, f, Function() Total(f) >= 6))
            ' No traced command ends in " Y", so the clear was never sent to the board.
            Assert.DoesNotMatch("(?m) Y$", IO.File.ReadAllText("board.log"))
        End Using
    End Sub

    <Fact>
    Public Sub History_click_and_keys_show_that_box()
        Using h As New BoardHarness("rall-op-history", Items(), {"BOARD_VERSION=4.01"}) ' 4-field timing lines
            Dim f = Start(h)
            Assert.True(Wait(h, f, Function() Total(f) >= 3))
            Dim b = Hist(f).Select(Function(x) CInt(x(0))).ToArray()
            f.LstbxHistory.SelectedIndex = 0 : Click(f.LstbxHistory)
            ' With b(0) Mod 3 = 2 the box is a 2000 kg one with IN 40; under these 4-field timing
            ' lines the on-scale time reads 0.
            Assert.Equal({"Times of Box #" & b(0) & " (ms)", If(b(0) Mod 3 = 2, "40", "30"), "0", Errs((b(0) - 1) Mod 3)}, {f.GrTiming.Text, f.LbLIN_SensorTime.Text, f.LbLOn_scale_Time.Text, f.LbLErrorCode.Text})
            ' The Down key is raised with index 1 already selected, and the box shown must then be
            ' b(1).
            f.LstbxHistory.SelectedIndex = 1 : Raise(f.LstbxHistory, "OnKeyDown", New KeyEventArgs(Keys.Down))
            Dim err = "" ' taken with the timing: the loop may show a new box before Run returns
            Assert.True(Wait(h, f, Function()
                                       err = f.LbLErrorCode.Text
                                       Return f.GrTiming.Text = "Times of Box #" & b(1) & " (ms)"
                                   End Function))
            Assert.Equal(Errs((b(1) - 1) Mod 3), err)
        End Using
    End Sub

    <Fact>
    Public Sub Show_details_fetches_and_keeps_the_last_box()
        Using h As New BoardHarness("rall-op-details", Items())
            Dim f = Start(h)
            Assert.True(Wait(h, f, Function() Total(f) >= 1))
            ' The click runs inside Run so the fetch can take the loop's passes; it is done once a
            ' file exists under HISTORY.
            Assert.True(Wait(h, f, Function() IO.Directory.Exists("HISTORY") AndAlso IO.Directory.GetFiles("HISTORY").Length > 0, start:=Sub() Click(f.btnShowDetails)))
            Dim g = IO.File.ReadAllLines(IO.Directory.GetFiles("HISTORY")(0))
            Assert.Contains(g, Function(l) l.StartsWith("Weight: "))
            ' More than 100 lines must start with a whole number followed by a possibly negative
            ' number.
            Assert.True(g.Count(Function(l) System.Text.RegularExpressions.Regex.IsMatch(l, "^\d+ -?\d")) > 100)
            ' A port error other than a timeout ends the transfer instead of reading again forever.
            f.TimerMainLoop.Enabled = False
            ' Closing the shared port makes the next read fail with an error other than a timeout.
            m_CommPort.Close()
            Dim returned = False
            ' returned is set only if Do_Buffers_Array comes back; otherwise Run gives up after 5
            ' s and returns False, which fails the assert.
            Assert.True(h.Run(Sub()
                                  f.Do_Buffers_Array()
                                  returned = True
                              End Sub, Function() returned, 5000))
        End Using
    End Sub

    <Fact>
    Public Sub Logging_start_pause_save_clear_stop()
        Using h As New BoardHarness("rall-op-log", Items())
            Dim f = Start(h)
            Assert.True(Wait(h, f, Function() Total(f) >= 1))
            Click(f.btnLoggingStart)
            Dim n = Total(f)
            Assert.True(Wait(h, f, Function() Total(f) >= n + 2))
            Click(f.btnLoggingPauseCont)
            ' Taken at the moment of pausing: the two results that follow must not change it.
            Dim u = f.LblLoggingUnsavedCounter.Text
            Assert.True(Wait(h, f, Function() Total(f) >= n + 4))
            Assert.Equal(u, f.LblLoggingUnsavedCounter.Text)
            Click(f.btnLoggingPauseCont) : Click(f.btnLoggingSave)
            ' Once logging continues, the save must report exactly the boxes that were logged up
            ' to the pause.
            Assert.True(Wait(h, f, Function() f.LblLoggingSavedCounter.Text = u))
            Assert.True(Wait(h, f, Function() f.LblLoggingUnsavedCounter.Text <> "0"))
            ' After the second Clear click the unsaved count must read 0.
            Click(f.btnLoggingClear) : Click(f.btnLoggingClear)
            Assert.Equal("0", f.LblLoggingUnsavedCounter.Text)
            ' Start is clicked a second time here, and the button must show "Start" again, so
            ' logging has stopped.
            Click(f.btnLoggingStart)
            Assert.True(Wait(h, f, Function() f.btnLoggingStart.Text = "Start"))
            Dim log = IO.File.ReadAllLines(IO.Directory.GetFiles("LOG")(0))
            ' The result lines are those after "Results:" and the four lines below it, with blanks
            ' dropped; only the u saved boxes may appear, never the cleared ones.
            Dim res = log.SkipWhile(Function(l) l <> "Results:").Skip(4).Where(Function(l) l.Trim() <> "").ToArray()
            Assert.Equal(CInt(u), res.Length)
            Assert.All(res, Sub(l) Assert.Contains(l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)(0), Wgts))
        End Using
    End Sub

    ' The statistics and the save of their factor are acted on only on an activated board.
    <Fact>
    Public Sub Statistics_and_the_factor_save_stay_restricted()
        ' Every box weighs 500 so the statistics would have one steady weight to work on.
        Using h As New BoardHarness("rall-op-stat", Items("500"), {"BOARD_TRACE=1"})
            Dim f = Start(h)
            Assert.True(Wait(h, f, Function() Total(f) >= 1))
            f.txtStaticWeightCalib.Text = "490"
            Click(f.btnStartStatistics)
            Dim n = Total(f)
            Assert.True(Wait(h, f, Function() Total(f) >= n + 2))
            ' After two more results the statistics still show READY with counter 0: they did not
            ' run on a board without the activation code.
            Assert.Equal({"READY", "0"}, {f.LbLDynamicWeight.Text, f.LbLCounterStatistiics.Text})
            h.Answers.Add(Tuple.Create("save into board the New Correction Factor", DialogResult.Yes))
            Wait(h, f, Function() False, 3000, start:=Sub() Click(f.btnStopStatistics))
            ' Even after Yes to saving the factor, no "W808" write reaches the board.
            Assert.DoesNotMatch("W808", IO.File.ReadAllText("board.log"))
        End Using
    End Sub

    <Fact>
    Public Sub Manual_zero_error_clear_and_simulated_results()
        Using h As New BoardHarness("rall-op-zero", Items(), {"BOARD_STATIC=1", "BOARD_TRACE=1"})
            Dim f = Start(h)
            ' Error 405 comes from a 2000 kg box, over the max. weight.
            Assert.True(Wait(h, f, Function() f.LbLErrorCode.Text = "405"))
            Click(f.btnErrorClear)
            ' Clearing resets both the code and the group's title.
            Assert.True(Wait(h, f, Function() f.LbLErrorCode.Text = "0" AndAlso f.GrErrors.Text = "Last Error"))
            Assert.True(Wait(h, f, Function() f.lblErrMessage.Text = "Wait, please...", start:=Sub() Click(f.btnManualZero)))
            Assert.True(Wait(h, f, Function() f.lblErrMessage.Text = ""))
            ' Manual zero sent a command whose traced line ends in " Z".
            Assert.Matches("(?m) Z$", IO.File.ReadAllText("board.log"))
            ' Ctrl+Shift+G turns on simulated results, which must then show a "1.0" weight.
            Raise(f, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.Shift Or Keys.G))
            Assert.True(Wait(h, f, Function() f.LstbxHistoryWgt.Items.Contains("1.0")))
        End Using
    End Sub
End Class
