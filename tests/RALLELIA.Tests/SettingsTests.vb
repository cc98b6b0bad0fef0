Imports RALLELIA
Imports System.Drawing
Imports System.Reflection

' The settings jobs of the catch-weigher form while stopped, against the board stand-in (its
' register 555 never holds the activation code, so what is gated on it stays refused), then the
' rules they rest on, on a form that is not shown.
Public Class SettingsTests
    ''' <summary>
    ''' Instance members public or not, so private handlers, fields and methods can be reached by
    ''' name.
    ''' </summary>
    Private Const BF = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    Private Shared ReadOnly T As Type = GetType(FrmELRELIO_WIM_CATCH_WEIGHER)
    ''' <summary>
    ''' Invokes a form method by name. An unknown name leaves GetMethod with Nothing, which fails
    ''' here as a NullReferenceException, and an exception inside the method comes back wrapped in a
    ''' TargetInvocationException.
    ''' </summary>
    Private Shared Function Run(f As Object, n As String, ParamArray a() As Object) As Object
        Return T.GetMethod(n, BF).Invoke(f, a)
    End Function
    ''' <summary>
    ''' Reaches the form's own key handling as a real key press would.
    ''' </summary>
    Private Shared Sub Key(f As Form, k As Keys)
        Raise(f, "OnKeyDown", New KeyEventArgs(k))
    End Sub

    ' Runs a to its end, its message boxes answered by the harness.
    Private Shared Sub Answered(h As BoardHarness, a As Action)
        ' fin is set only after a returns, and that ends Run's pump; Run's result is ignored, so a
        ' timeout is not reported here.
        Dim fin = False
        h.Run(Sub()
                  a()
                  fin = True
              End Sub, Function() fin)
    End Sub

    ' The commands the stand-in got (BOARD_TRACE=1), without the main loop's polls.
    Private Shared Function Cmds(h As BoardHarness) As String()
        ' A traced line is kept only if it is not empty, does not start with a space and contains
        ' a space; the text after the first space is the command. So "x W807" gives "W807", while
        ' the poll commands "<", "?", "O" and "I" are dropped.
        Return IO.File.ReadAllLines(IO.Path.Combine(h.Dir, "board.log")).Where(Function(l) l.Length > 0 AndAlso l(0) <> " "c AndAlso l.Contains(" ")).
            Select(Function(l) l.Substring(l.IndexOf(" ") + 1)).Where(Function(c) Not {"<", "?", "O", "I"}.Contains(c)).ToArray()
    End Function

    ' Registers of the stand-in, read as another program would once this one has let go of the port.
    Private Shared Function Peek(h As BoardHarness, f As FrmELRELIO_WIM_CATCH_WEIGHER, ParamArray regs() As Integer) As String()
        ' Stops the main loop and closes the form's port before the device is opened by a second
        ' SerialPort.
        f.TimerMainLoop.Enabled = False : m_CommPort.Close()
        ' The device file COM3 in the harness directory, at 115200 baud, with lines ending in CR
        ' and a 2 s read timeout.
        Using p As New IO.Ports.SerialPort(IO.Path.Combine(h.Dir, "COM3"), 115200) With {.ReadTimeout = 2000, .NewLine = vbCr}
            p.Open()
            ' Select is lazy, so the ToArray inside the Using is what makes every read happen
            ' before the port is disposed.
            Return regs.Select(Function(r)
                                   ' Each "R<reg>" request yields two lines; the first is dropped
                                   ' and the second is returned as the value.
                                   p.Write("R" & r & vbCr) : p.ReadLine()
                                   Return p.ReadLine()
                               End Function).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub Editing_a_parameter_checks_it_and_marks_the_change()
        Using h As New BoardHarness("rall-set-edit")
            Dim f = Start(h, stopped:=True), b = f.txtMaxTimeOnScale
            ' 250 differs from the board's 200, so the box turns grey and Save and Undo are
            ' offered.
            b.Text = "250"
            Assert.Equal({"LightGray", "True", "True"}, {b.BackColor.Name, CStr(f.btnSaveToBoard.Enabled), CStr(f.btnUnDoAllChanges.Enabled)})
            ' Going back to the board's own value clears the mark and Save again.
            b.Text = "200" ' the board's value
            Assert.Equal({"White", "False"}, {b.BackColor.Name, CStr(f.btnSaveToBoard.Enabled)})
            ' Above the range top of 500000 the box turns yellow and other boxes, such as txtTBS,
            ' are locked until it is fixed.
            b.Text = "600000"
            Assert.Equal({"Value out of range [0, 500000 ]", "Yellow", "False"}, {f.lblErrMessage.Text, b.BackColor.Name, CStr(f.txtTBS.Enabled)})
            b.Text = "x"
            Assert.Equal("Invalid Data", f.lblErrMessage.Text)
            ' 100 equals the minimum relevant time here, which the message below shows as "max =
            ' min".
            b.Text = "100" : f.txtTBS.Text = "301"
            Click(f.btnSaveToBoard) ' max. = min. relevant time: refused, the pair alone editable
            Assert.Equal(f.LbLMaxTimeOnScale.Text & " = " & f.LbLMinTimeOnScale.Text, f.lblErrMessage.Text)
            ' The save is not started, and only the offending pair stays editable.
            Assert.Equal({"False", "True", "True", "False"}, {CStr(Fld(f, "Save_Board_Flag")), CStr(b.Enabled), CStr(f.txtMinTimeOnScale.Enabled), CStr(f.txtTBS.Enabled)})
            Assert.Same(b, ErrorHiControl)
        End Using
    End Sub

    ' Manual makes the static weight editable and Confirm locks it; Manual unlocks it again.
    <Fact>
    Public Sub Manual_static_weight_is_locked_by_Confirm_and_editable_again()
        Using h As New BoardHarness("rall-set-static")
            Dim f = Start(h, stopped:=True)
            ' The first click allows editing and the second, Confirm, locks the box again.
            Click(f.btnManualStaticWeight) : Click(f.btnManualStaticWeight)
            Assert.True(f.txtStaticWeight.ReadOnly)
            Click(f.btnManualStaticWeight)
            ' A third click unlocks it, and the button offers Confirm once more.
            Assert.Equal({"Confirm", "False"}, {f.btnManualStaticWeight.Text, CStr(f.txtStaticWeight.ReadOnly)})
        End Using
    End Sub

    <Fact>
    Public Sub Options_are_marked_where_they_differ_from_the_board()
        Using h As New BoardHarness("rall-set-options")
            Dim f = Start(h, stopped:=True)
            Click(f.ChkZeroUponSensorIN) ' the board has 170 (off)
            f.rbUnder_Over.Checked = True
            Click(f.ChkIgnoreIN_Unit)
            ' Turning the option on gives code 85, and Under/Over gives rejecting code 13, the
            ' same code the rejecting test expects.
            Assert.Equal({85, 13}, {CInt(Fld(f, "iZeroUponSensorIN_PC")), CInt(Fld(f, "iRejecting_PC"))})
            ' Ignore IN in % sets unit value 1 and the "%" caption, and Output2's timing group
            ' takes the "Under" name.
            Assert.Equal({"LightGray", "LightGray", "LightGray", "True", "1", "%", "Under  (Output2)"},
                         {f.ChkZeroUponSensorIN.BackColor.Name, f.ChkRejecting.BackColor.Name, f.ChkIgnoreIN_Unit.BackColor.Name, CStr(f.txtZeroUponSensorIN.Enabled), f.txtIgnoreINOUTUnit.Text, f.ChkIgnoreIN_Unit.Text, f.GrOutput2Timing.Text})
            Tab(f, 2)
            Click(f.chkAutoZeroAct) : Click(f.RBNormalyClose) : Click(f.ChkGetResultsimmediately) : Click(f.ChkmodeStartsByReSet)
            ' With auto-zero off the zero maximum is locked, Normally Close gives polarity index
            ' 0, and each change leaves Save enabled.
            Assert.Equal({"LightGray", "False", "0", "LightGray", "LightGray", "LightGray", "True"},
                         {f.chkAutoZeroAct.BackColor.Name, CStr(f.txtZeroMax.Enabled), f.TxtSensorPolarityIndex.Text, f.TxtSensorPolarityIndex.BackColor.Name, f.ChkGetResultsimmediately.BackColor.Name, f.ChkmodeStartsByReSet.BackColor.Name, CStr(f.btnSaveToBoard.Enabled)})
        End Using
    End Sub

    ' "x" first, the writes of the changed values, "S" for the new filter, then all read back.
    <Fact>
    Public Sub Save_writes_the_changes_and_reads_them_back()
        Using h As New BoardHarness("rall-set-save", env:={"BOARD_TRACE=1"})
            Dim f = Start(h, stopped:=True)
            f.txtMaxTimeOnScale.Text = "250"
            f.rbUnder_Over.Checked = True
            Click(f.ChkIgnoreOUT_Unit)
            Tab(f, 2)
            f.txtFilter1.Text = "40"
            Click(f.chkAutoZeroAct)
            ' Counting first lets only the commands of this save be checked.
            Dim n = Cmds(h).Length
            ' The save ends with the save flag cleared and operating started again (the button
            ' then offers "Stop").
            Assert.True(Pump(h, f, Function() Not CBool(Fld(f, "Save_Board_Flag")) AndAlso f.btnStartOperate.Text = "Stop", start:=Sub() Click(f.btnSaveToBoard)))
            Dim c = Cmds(h).Skip(n).ToList()
            Assert.Equal("x", c(0))
            ' Each write command is followed by its value as the next traced command. So "W807" is
            ' followed by "250.0000", and "W843" by 13 from Under/Over, "W850" by 2 for Ignore OUT
            ' in %, "W1047" by 0 for auto-zero off and "W23" by the filter's 40.
            For Each w In {"W23,40", "W807,250.0000", "W843,13.0000", "W850,2.0000", "W1047,0"}
                Assert.Equal(w.Split(","c)(1), c(c.IndexOf(w.Split(","c)(0)) + 1))
            Next
            Dim s = c.IndexOf("S")
            ' "S" comes after the last write, and the read back of 807 comes after "S".
            Assert.True(s > c.FindLastIndex(Function(x) x.StartsWith("W")) AndAlso c.IndexOf("R807") > s, String.Join(" ", c))
            Assert.Equal({"250", "White", "True", "False"}, {f.txtMaxTimeOnScale.Text, f.txtMaxTimeOnScale.BackColor.Name, CStr(f.ChkIgnoreOUT_Unit.Checked), CStr(f.chkAutoZeroAct.Checked)})
            ' A separate port reads the registers back as whole numbers, so the board keeps the
            ' written values.
            Assert.Equal({"40", "250", "13", "2", "0"}, Peek(h, f, 23, 807, 843, 850, 1047))
        End Using
    End Sub

    ' Undo and the details fetch ("N") run only with the activation code; Ctrl+Shift+L waits for it.
    <Fact>
    Public Sub Undo_and_details_stay_refused_and_the_code_entry_gives_the_form_back()
        Using h As New BoardHarness("rall-set-gated", env:={"BOARD_TRACE=1"})
            Dim f = Start(h, stopped:=True)
            f.txtTBS.Text = "333"
            Click(f.btnUnDoAllChanges) : Click(f.btnShowDetails)
            ' Pumps until a "Q" command shows in the trace, then 1.5 s more, for the refused jobs
            ' to have their chance.
            Pump(h, f, Function() Cmds(h).Contains("Q"), 5000)
            Pump(h, f, Function() False, 1500)
            ' The undo request is recorded, yet 333 and its grey mark remain, so nothing was
            ' undone.
            Assert.Equal({"True", "333", "LightGray"}, {CStr(Fld(f, "Flag_Do_UnDo")), f.txtTBS.Text, f.txtTBS.BackColor.Name})
            Assert.DoesNotContain("N", Cmds(h))
            Key(f, Keys.Control Or Keys.Shift Or Keys.L)
            ' The digits 1, 2 and 3 are typed after Ctrl+Shift+L as the code.
            For Each k In {Keys.D1, Keys.D2, Keys.D3} : Key(f, k) : Next
            Pump(h, f, Function() False, 1000) ' a wrong code: the form stays disabled for the 10 s window
            Assert.Equal({"123", "False"}, {CStr(Fld(f, "ChW_sismatext")), CStr(f.Enabled)})
            ' Moving the start time 10001 ms into the past puts the 10 s window behind the form.
            SetFld(f, "ChW_sismaStartTime", GetTickCount() - 10001)
            Assert.True(Pump(h, f, Function() f.Enabled))
            Assert.False(CBool(Fld(f, "ChW_sisma_Exist_Flag")))
            ' No "W555" write is sent after the window ends, so the wrong code never reaches the
            ' board.
            Assert.DoesNotContain(Cmds(h), Function(x) x.StartsWith("W555"))
        End Using
    End Sub

    <Fact>
    Public Sub Tabs_are_view_only_while_operating_and_kept_on_invalid_data()
        Using h As New BoardHarness("rall-set-tabs")
            ' Operating is left running, so the parameter tabs are only for viewing.
            Dim f = Start(h)
            Tab(f, 1)
            Assert.True(f.LbLOperator_parameters_Info.Visible)
            Assert.Contains("'view only'", f.LbLOperator_parameters_Info.Text)
            Dim t = Now
            Click(f.GrScaleTiming) ' the nudge: about 2.2 s
            ' The click on the group holds the thread for over 2 s, measured around the call.
            Assert.True((Now - t).TotalMilliseconds > 2000)
            Pump(h, f, Function() f.btnStartOperate.Text = "Start", start:=Sub() f.Start_Stop_Operate())
            Tab(f, 1)
            Assert.False(f.LbLOperator_parameters_Info.Visible)
            ' Invalid data keeps the user on tab 1; once a valid value is entered, tab 2 can be
            ' selected.
            f.txtTBS.Text = "x"
            Tab(f, 2)
            Assert.Equal(1, f.TbC_CHW_Parameters.SelectedIndex)
            f.txtTBS.Text = "300"
            Tab(f, 2)
            Assert.Equal(2, f.TbC_CHW_Parameters.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub Virtual_keyboard_enters_values_and_its_choice_is_kept()
        Using h As New BoardHarness("rall-set-vkb")
            Dim f = Start(h, stopped:=True), file = IO.Path.Combine(h.Dir, "User_Keyboard_Selection.txt")
            Click(f.ChkVirtualKeyBoard)
            ' The choice is written as "<caption>: 1" on the first line of
            ' User_Keyboard_Selection.txt in the harness directory.
            Assert.Equal(f.ChkVirtualKeyBoard.Text & ": 1", IO.File.ReadAllLines(file)(0))
            Click(f.txtIgnoreIN_time)
            ' Clicking a box opens the keyboard with the box's name and marks the box yellow while
            ' it edits.
            Assert.Equal({"Timing (ms) / Ignore IN:", "Yellow"}, {frmKeyBoard.LbLValueName.Text, f.txtIgnoreIN_time.BackColor.Name})
            frmKeyBoard.txtDigNumber.Text = "90"
            Click(frmKeyBoard.cmdNumber(frmKeyBoardC.ciKeyEnter))
            ' Enter copies the value into the box, marks it as changed from the board and lets the
            ' keyboard count as closed.
            Assert.Equal({"90", "LightGray", "False"}, {f.txtIgnoreIN_time.Text, f.txtIgnoreIN_time.BackColor.Name, CStr(Flag_VirtualKeyBoard_is_Open)})
            Dim c = f.txtZeroUponSensorIN.BackColor
            Click(f.txtZeroUponSensorIN)
            frmKeyBoard.Close() ' no Enter: the box gets its colour back
            Assert.Equal(c, f.txtZeroUponSensorIN.BackColor)
            Click(f.ChkVirtualKeyBoard)
            Assert.Equal(f.ChkVirtualKeyBoard.Text & ": 0", IO.File.ReadAllLines(file)(0))
            IO.File.WriteAllText(file, f.ChkVirtualKeyBoard.Text & ": 1" & vbCrLf)
            ' Loading the file written above must check the box again.
            Run(f, "Load_User_Keyboard_Selection") ' as the next start does
            Assert.True(f.ChkVirtualKeyBoard.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub Error_code_click_describes_the_code()
        Using f As New FrmELRELIO_WIM_CATCH_WEIGHER
            ' Sets the shared values the click reads, so what earlier tests left does not carry
            ' over.
            Master_M_Form = f : Flag_Frm_ErrorDescription_OPEN = False : sActual_result_weight = ""
            f.LbLErrorCode.Text = "403" : Click(f.LbLErrorCode)
            Assert.True(Flag_Frm_ErrorDescription_OPEN)
            ' Code 403 opens the description window with its text.
            Assert.StartsWith("403 Actual result weight  too low", Frm_ErrorDescription.LbLErrorDescription.Text)
            f.LbLErrorCode.Text = "6" : Click(f.LbLErrorCode) ' parameter errors 2 and 4, also on the error line
            Assert.Matches("(?s)2 - Parameter Error.*4 - Parameter Error", f.lblErrMessage.Text)
            Frm_ErrorDescription.Close()
            ' Closing the window clears the open flag.
            Assert.False(Flag_Frm_ErrorDescription_OPEN)
        End Using
    End Sub

    <Fact>
    Public Sub Suspend_lets_another_program_use_the_board_and_Resume_takes_it_back()
        Using h As New BoardHarness("rall-set-suspend", env:={"BOARD_TRACE=1"})
            Dim f = Start(h, stopped:=True)
            Tab(f, 2) : Key(f, Keys.Control Or Keys.I)
            Assert.True(f.btnSuspendResume.Visible)
            Click(f.btnSuspendResume)
            Pump(h, f, Function() False, 1000)
            ' After Suspend, register 822 reads 40000 through the second port.
            Assert.Equal("40000", Peek(h, f, 822)(0))
            ' While suspended, Undo only asks the user to resume first.
            Assert.True(Pump(h, f, Function() h.Boxes.Any(Function(b) b.Contains("First click 'Resume'")), start:=Sub() Click(f.btnUnDoAllChanges)))
            Click(f.btnSuspendResume)
            Dim n = IO.File.ReadAllLines("board.log").Count(Function(l) l.EndsWith(" ?"))
            ' Resuming must bring back the main loop's "?" polls: more than three new ones.
            Assert.True(Pump(h, f, Function() IO.File.ReadAllLines("board.log").Count(Function(l) l.EndsWith(" ?")) > n + 3))
            Assert.Equal("Suspend", f.btnSuspendResume.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Hot_keys()
        Using h As New BoardHarness("rall-set-keys")
            Dim f = Start(h, stopped:=True), tip = CType(Fld(f, "toolTip1"), ToolTip)
            Tab(f, 2)
            Raise(f.GrPortName, "OnMouseLeave", EventArgs.Empty)
            ' With the mouse off the port group, two Ctrl+B presses leave the group without a
            ' tooltip.
            Key(f, Keys.Control Or Keys.B) : Key(f, Keys.Control Or Keys.B) ' not over the port group: nothing
            Assert.Equal("", tip.GetToolTip(f.GrPortName))
            Raise(f.GrPortName, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 5, 5, 0))
            Key(f, Keys.Control Or Keys.B) : Key(f, Keys.Control Or Keys.B)
            ' Over the group, the same two presses show the baud rate.
            Assert.Equal("Baudrate =115200", tip.GetToolTip(f.GrPortName))
            Dim v = f.txtINITbaseREADINGsize.Visible
            SetFld(f, "iG", 5)
            Key(f, Keys.Control Or Keys.D) : Key(f, Keys.Control Or Keys.G) : Key(f, Keys.Control Or Keys.P)
            ' Ctrl+D flips the visibility of txtINITbaseREADINGsize, Ctrl+G sets G_Flag, and
            ' Ctrl+P puts iG (set to 5 above) back to 0.
            Assert.Equal({CStr(Not v), "True", "0"}, {CStr(f.txtINITbaseREADINGsize.Visible), CStr(Fld(f, "G_Flag")), CStr(Fld(f, "iG"))})
            Key(f, Keys.Control Or Keys.Shift Or Keys.G)
            Assert.True(CBool(Fld(f, "Flag_Logg_Simulation_Result")))
            IO.File.WriteAllText("Log_User_Action.txt", "Log:01" & vbCrLf)
            ' With Log_User_Action.txt holding "Log:01", Ctrl+Shift+A turns the saved counter red.
            Key(f, Keys.Control Or Keys.Shift Or Keys.A)
            Assert.Equal(Color.Red, f.LblLoggingSavedCounter.ForeColor)
            Key(f, Keys.Control Or Keys.Shift Or Keys.N)
            Assert.True(Pump(h, f, Function() CInt(Fld(f, "Flag_Zero_Noise2")) = 11)) ' the zero-noise scan ran
        End Using
    End Sub

    <Fact>
    Public Sub Messages_data_not_changed_and_the_blinking_pair()
        Using h As New BoardHarness("rall-set-msg")
            Dim f = Start(h, stopped:=True)
            ' The cursor is put over the Save button, which stays disabled while nothing has
            ' changed.
            Cursor.Position = f.PointToScreen(New Point(f.btnSaveToBoard.Left + 10, f.btnSaveToBoard.Top + 10))
            Dim e As New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0) ' passed on from the disabled button
            ' The form receives the mouse events and the click, as a click on the disabled button
            ' would pass them on.
            Raise(f, "OnMouseDown", e) : Raise(f, "OnMouseUp", e) : Raise(f, "OnClick", EventArgs.Empty)
            Assert.Equal("Data not changed", f.lblErrMessage.Text)
            ' The message hides itself within 10 s.
            Assert.True(Pump(h, f, Function() Not f.lblErrMessage.Visible, 10000))
            f.txtMaxTimeOnScale.Text = "100"
            ' 100 equals the minimum, so the save is refused and the pair blinks.
            Click(f.btnSaveToBoard)
            ' The counter is set to 118 before the waits for the red phase and then the black one.
            SetFld(f, "Timer_counter", 118)
            Assert.True(Pump(h, f, Function() f.txtMaxTimeOnScale.ForeColor = Color.Red, 3000))
            Assert.True(Pump(h, f, Function() f.txtMaxTimeOnScale.ForeColor = Color.Black, 8000))
            ' The refusal message is still shown after the blinking.
            Assert.True(f.lblErrMessage.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Closing_asks_first_and_appends_an_unsaved_log()
        Using h As New BoardHarness("rall-set-close")
            ' The form is never shown, and only its closing handler is run.
            Using f As New FrmELRELIO_WIM_CATCH_WEIGHER
                Dim e As New ComponentModel.CancelEventArgs
                h.Answers.Add(Tuple.Create("want to exit", DialogResult.No))
                Answered(h, Sub() Raise(f, "OnClosing", e))
                ' Answering No to the exit question cancels the closing.
                Assert.True(e.Cancel)
                SetFld(f, "LogArrIndex", 1) : f.LblLoggingUnsavedCounter.Text = "1" ' one logged box, not saved
                ' One logged box is not yet saved: weight 12 with timing "  30 100" at index 1.
                SetFld(f, "LogArr_Wgt", New Single() {0, 12}) : SetFld(f, "LogArr_Timing_Err", New String() {"", "  30 100"})
                e.Cancel = False : h.Answers.Clear() : h.DefaultAnswer = DialogResult.Yes
                Answered(h, Sub() Raise(f, "OnClosing", e))
                ' Even with Yes to every question, the closing stays cancelled, but the unsaved
                ' count goes to 0.
                Assert.Equal({"True", "0"}, {CStr(e.Cancel), f.LblLoggingUnsavedCounter.Text})
                ' The box was added as the last line of the log: the weight, then its timing
                ' string.
                Assert.Matches(" 12  30 100$", IO.File.ReadAllLines(CStr(Fld(f, "LogCaW_File_Name"))).Last())
                ' Two boxes were shown over both closings.
                Assert.Equal(2, h.Boxes.Count)
            End Using
        End Using
    End Sub

    ' The pairs checked before a save, in their order: hi must exceed lo.
    <Fact>
    Public Sub Save_checks_each_cross_field_pair()
        Using f As New FrmELRELIO_WIM_CATCH_WEIGHER
            ' Run before the first check, so that validating the pairs has what it needs.
            f.Init_txt_names_VKB()
            Dim boxes = {f.txtZeroMax, f.txtZeroMin, f.txtMaxTimeOnScale, f.txtMinTimeOnScale, f.txtSensorMaxTime, f.txtSensorMinTime, f.txtSensorTimeout, f.txtMaxWeight, f.txtMinWeight, f.txtTBS, f.txtMinTBS, f.txtMax_Gap_Time}
            Dim ok = Sub()
                         For i = 0 To boxes.Length - 1
                             ' Every pair in the set is valid, for example zero max 15 > -10, max
                             ' weight 1000 > min 100, and min weight 100 > zero max 15.
                             boxes(i).Text = {"15", "-10", "200", "100", "40000", "10", "80000", "1000", "100", "300", "80", "0"}(i)
                         Next
                     End Sub
            ok()
            Assert.True(CBool(Run(f, "Validation_Test_Before_save2board")))
            Dim pairs = {({f.txtZeroMax, f.txtZeroMin}, f.LbLZeroMax.Text, f.LbLZeroMin.Text), ({f.txtMaxTimeOnScale, f.txtMinTimeOnScale}, f.LbLMaxTimeOnScale.Text, f.LbLMinTimeOnScale.Text),
                         ({f.txtSensorMaxTime, f.txtSensorMinTime}, f.LbLSensorMaxTime.Text, f.LbLSensorMinTime.Text), ({f.txtSensorTimeout, f.txtSensorMaxTime}, f.LbLSensorTimeout.Text, f.LbLSensorMaxTime.Text),
                         ({f.txtMaxWeight, f.txtMinWeight}, f.LbLMaxWeight.Text, f.LbLMinWeight.Text), ({f.txtTBS, f.txtMinTBS}, f.LbLTBS.Text, f.LbLMinTBS.Text),
                         ({f.txtMinWeight, f.txtZeroMax}, Nothing, Nothing), ({f.txtSensorMaxTime, f.txtMax_Gap_Time}, f.LbLSensorMaxTime.Text, f.LbLMax_Gap_Time.Text)}
            For Each p In pairs
                For Each op In {" = ", " < "}
                    ok()
                    ' lo is first set equal to hi and then to hi + 1, so max weight 1000 is tried
                    ' against 1000 and then 1001; both must be refused.
                    p.Item1(1).Text = CStr(CSng(p.Item1(0).Text) + If(op = " = ", 0, 1))
                    Assert.False(CBool(Run(f, "Validation_Test_Before_save2board")))
                    ' The pair that has no labels names its fields with sdrSenderName, so the
                    ' message reads like "<MinValidWgt name> 100 = <ZeroMax name> 100".
                    Dim hi = If(p.Item2, sdrSenderName(sdrSender.MinValidWgt) & " " & p.Item1(0).Text), lo = If(p.Item3, sdrSenderName(sdrSender.ZeroMax) & " " & p.Item1(1).Text)
                    Assert.Equal(hi & op & lo, f.lblErrMessage.Text)
                    ' Both error controls point at the pair's boxes, in hi and lo order.
                    Assert.Same(p.Item1(0), ErrorHiControl) : Assert.Same(p.Item1(1), ErrorLoControl)
                Next
            Next
            ok() : f.txtSensorTimeout.Text = "8000O" ' not a number: a message, not an exception
            f.Save_to_Board()
            ' The save flag stays off.
            Assert.Equal({"Invalid Data", "False"}, {f.lblErrMessage.Text, CStr(Fld(f, "Save_Board_Flag"))})
        End Using
    End Sub

    <Fact>
    Public Sub Range_check_messages()
        Using f As New FrmELRELIO_WIM_CATCH_WEIGHER
            Dim b As New TextBox
            ' Returns "ok" or the error message, then "|" and the box's back colour name.
            Dim t = Function(s As String, lo As Single, hi As Single) As String
                        b.Text = s
                        Return If(CBool(Run(f, "txt_Test", b, lo, hi)), "ok", f.lblErrMessage.Text) & "|" & b.BackColor.Name
                    End Function
            ' The top bound itself is accepted: 9.5 in [0, 9.5].
            Assert.Equal("ok|White", t("9.5", 0, 9.5F))
            Assert.Equal("Value out of range [0, 9.5 ]|Yellow", t("9.6", 0, 9.5F))
            ' Exponent notation and empty text both count as invalid.
            Assert.Equal({"Invalid Data|Yellow", "Invalid Data|Yellow"}, {t("1e3", 0, 5000), t("", 0, 5000)})
            t("12345678", 0, 100) ' above 1000000 the last digit goes
            Assert.Equal("1234567", b.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Rejecting_needs_firmware_430_and_its_types_have_codes()
        Using f As New FrmELRELIO_WIM_CATCH_WEIGHER
            ' Builds the collections the rejecting handlers use, since the form is not loaded.
            Run(f, "Create_Coll") : Run(f, "Create_RejectColl")
            SetFld(f, "Activated_form_Flag", True) : SetFld(f, "iCard_VersionfromMode", 4290)
            Click(f.ChkRejecting)
            ' Version 4290 is below 4300, so the option is refused and stays unchecked.
            Assert.Equal("The 'Rejecting' option is supported only by board firmware Version 4.30 and up", f.lblErrMessage.Text)
            Assert.False(f.ChkRejecting.Checked)
            SetFld(f, "iCard_VersionfromMode", 4300)
            Click(f.ChkRejecting)
            ' Turning it on picks Inside/Outside, code 23.
            Assert.Equal({"True", "23"}, {CStr(f.rbInside_Outside.Checked), CStr(Fld(f, "iRejecting_PC"))})
            ' Each type has its code and its Output2 caption: Under/Over 13, Inside/Under 43,
            ' Inside/Over 53, Inside/Outside 23.
            For Each r In {(f.rbUnder_Over, 13, "Under "), (f.rbInside_Under, 43, "Inside "), (f.rbInside_Over, 53, "Inside "), (f.rbInside_Outside, 23, "Inside ")}
                r.Item1.Checked = True
                Assert.Equal({CStr(r.Item2), r.Item3 & " (Output2)"}, {CStr(Fld(f, "iRejecting_PC")), f.GrOutput2Timing.Text})
            Next
        End Using
    End Sub

    ' Register 850: 1 = Ignore IN in %, 2 = Ignore OUT in %; % needs firmware 4.275 to 4.399.
    <Fact>
    Public Sub Ignore_units_are_the_bits_of_register_850()
        Using h As New BoardHarness("rall-set-units")
            Using f As New FrmELRELIO_WIM_CATCH_WEIGHER
                Dim u = Function(io As String, check As Boolean, v As String) As String
                            f.txtIgnoreINOUTUnit.Text = v
                            Dim c = If(io = "IN", f.ChkIgnoreIN_Unit, f.ChkIgnoreOUT_Unit)
                            c.Checked = check
                            ' Calls the checkbox's click handler by name, then returns the unit
                            ' text and the checkbox caption.
                            Run(f, "ChkIgnore" & io & "_Unit___Click")
                            Return f.txtIgnoreINOUTUnit.Text & c.Text
                        End Function
                ' IN is bit 1: checking sets it (0→1, 2→3) and unchecking clears it (1→0, 3→2).
                ' OUT below is bit 2.
                Assert.Equal({"1%", "3%", "0ms", "2ms"}, {u("IN", True, "0"), u("IN", True, "2"), u("IN", False, "1"), u("IN", False, "3")})
                Assert.Equal({"2%", "3%", "0ms", "1ms"}, {u("OUT", True, "0"), u("OUT", True, "1"), u("OUT", False, "2"), u("OUT", False, "3")})
                For Each v In {4274, 4275, 4399, 4400}
                    SetFld(f, "iCard_VersionfromMode", v)
                    Dim r = False
                    Answered(h, Sub() r = f.IsAppl_Percent_Supports_IgnoreTime())
                    ' Only versions 4275 and 4399 support % among those tried.
                    Assert.Equal(v = 4275 Or v = 4399, r)
                Next
                ' Two boxes appear over the four version checks.
                Assert.Equal(2, h.Boxes.Count)
            End Using
        End Using
    End Sub

    ' Get_CAW_Status ("s"): a failed read gives its negative code, not status 0.
    <Fact>
    Public Sub Board_status_read_error_is_negative()
        Using f As New FrmELRELIO_WIM_CATCH_WEIGHER
            ' With the port closed the status read fails, and the failure is returned as its own
            ' negative code.
            m_CommPort.Close()
            Assert.Equal(-5, f.Get_CAW_Status())
        End Using
    End Sub
End Class
