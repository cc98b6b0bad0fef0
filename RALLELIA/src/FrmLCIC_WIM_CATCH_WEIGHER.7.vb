' Shows per-box timing and error data, validates configuration and calibration inputs, handles the
' rejecting and auto-zero check boxes, and writes the results log file. Each configuration text
' box passes its edits to Txt_box_Changed with its own min, max and backing field, and each click
' first sets gsdrSender so that Click_Text_Box knows which parameter is being edited. When the log
' file at LogCaW_File_Name is missing, AppendLoggingFile and AppendLoggingFileButton call
' CreateLoggingFile first. CreateLoggingFile writes the parameters and a column header, and
' AppendLoggingFile then adds rows from the LogArr_* arrays. iStartLoggingIndex, the logging
' counters and Timer_counter are form state that these methods share with code outside this file.
Imports AdvanTech.Protocol.Elements.MTP_VELLENO_Feature
Imports AdvanTech.Protocol.Elements
Imports AdvanTech.Protocol.Elements.ASCII_Codes
Imports System.IO.Directory
Imports AdvanTech.Common
Imports AdvanTech.Common.DateTimeConsts
Imports SerialPort_Class_ns
Imports System.IO.Ports
Imports System.IO
Imports System.Drawing
Imports System.ComponentModel.Container
Imports NineRays.Win.Widgets
Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form

    '
    'Tiiming data
    '

    Public Sub Show_Current_Timing(ByVal Index As Integer)
        Dim s_o As String
        Dim o_n As String
        Dim s1_s2 As String

        s_o = ""
        ' This suffix is reused in the captions of both the timing group box and the error group
        ' box, so both name the same box number.
        o_n = " of Box #" & Timing(Index).OrderNumder

        GrTiming.Text = "Times" & o_n & " (ms)"
        GrTiming.Refresh()

        LbLIN_SensorTime.Text = Timing(Index).Sensor_IN_Time

        LbLOUT_SensorTime.Text = Timing(Index).Sensor_OUT_Time

        LbLBetweenSensorsTime.Text = Timing(Index).Time_Between_Sensors

        LbLOn_scale_Time.Text = Timing(Index).Time_on_Scale

        LbLErrorCode.Text = Timing(Index).ErrorCode
        ' Only the exact text "0" keeps the default colour, and any other error code text turns
        ' the group red.
        If LbLErrorCode.Text = "0" Then
            GrErrors.BackColor = SystemColors.Control
        Else
            GrErrors.BackColor = Color.Red
        End If

        GrErrors.Text = "Error" & o_n

        LbLMark1.Text = Timing(Index).Mark1
        LbLMark2.Text = Timing(Index).Mark2

    End Sub
    ''' <summary>
    ''' Maps a list box row to a slot in the circular Timing buffer, whose size is the number in
    ''' txtVolumeItems. For example, with iLastTimingIndex = 5 and 10 items, row 7 gives 7 + 1 + 4 =
    ''' 12, which is above 9, so the result is 12 - 10 = 2. Row 0 gives 5. Only one wrap is
    ''' subtracted, so the result stays in range only while the sum is below twice the item count.
    ''' </summary>
    Public Function Get_Current_index(ByVal Curr_LstBx_index As Integer) As Integer
        Dim MyWrapAdjust As Integer
        Dim i As Integer
        MyWrapAdjust = iLastTimingIndex - 1
        i = CInt(txtVolumeItems.Text)
        Get_Current_index = Curr_LstBx_index + 1 + MyWrapAdjust
        If Get_Current_index > (i - 1) Then
            Get_Current_index = Get_Current_index - i
        End If
    End Function

#Region "Auto_zero"

    '''''''''''''''''''''''''''''
    '    TextBox Configuration/Auto_zero (MULTI_RAZFactor)
    '''''''''''''''''''''''
    Private Sub txtMULTI_RAZFactor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMULTI_RAZFactor.TextChanged
        ' Range checking and storing the value are left to the shared Txt_box_Changed helper,
        ' which gets this parameter's limits and field.
        Txt_box_Changed(sender, fMULTI_RAZFactor_min, fMULTI_RAZFactor_Max, fMULTI_RAZFactor)
    End Sub
    Private Sub txtMULTI_RAZFactor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMULTI_RAZFactor.Click
        ' The sender tag is set before Click_Text_Box runs, so the shared click code acts on this
        ' parameter.
        gsdrSender = sdrSender.MULTI_RAZFactor
        Click_Text_Box(sender, GrAutoZero)
    End Sub
    ''' <summary>
    ''' Reads the multi-resolution auto-zero factor from the board. If the value is out of range, it
    ''' writes 0 back and reads again, up to five times.
    ''' </summary>
    Public Sub Do_Multi_RAZF()
        LbLMultiResAZfactor.Visible = True
        txtMULTI_RAZFactor.Visible = True
        Dim iLp As Integer
        iLp = 0
str_MULTI_RAZFactor:

        Call Read_LCIC_WIM_TXTBOX(cAMULTI_RAZFactor, txtMULTI_RAZFactor, fMULTI_RAZFactor, "1", "0")

        ' When the value is out of range, the text box is set to 0 and the save helper is called
        ' before the retry. The next read then gets whatever the board holds after that save.
        If fMULTI_RAZFactor < fMULTI_RAZFactor_min Or fMULTI_RAZFactor > fMULTI_RAZFactor_Max Then
            txtMULTI_RAZFactor.Text = "0"
            Call If_fParam_is_New_Then_Save_to_Board(txtMULTI_RAZFactor, _
                    fMULTI_RAZFactor, cWMULTI_RAZFactor, ProgressBar1)
            iLp = iLp + 1
            ' The loop ends after the fifth out-of-range read: the failure is logged and the
            ' factor is left as read.
            If iLp >= 5 Then
                Call Add_to_ErrorLogFileName("Sub:  Do_Multi_RAZF()" & _
                   "Msg: fMULTI_RAZFactor is out of range")
            Else
                GoTo str_MULTI_RAZFactor
            End If
        End If
    End Sub
#End Region

#Region "Outputs_Timing"
    Private Sub txtDelayOutOfRange_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelayOutOfRange.TextChanged
        ' The four output-timing boxes share one pattern: each TextChanged handler validates
        ' against its own min and max, and each Click handler tags the sender and selects the
        ' GrOutputsTiming group.
        Txt_box_Changed(sender, fDelayOutOfRange_min, fDelayOutOfRange_Max, fDelayOutOfRange)
    End Sub
    Private Sub txtDelayOutOfRange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelayOutOfRange.Click
        gsdrSender = sdrSender.DelayOutOfRange
        Click_Text_Box(sender, GrOutputsTiming)
    End Sub
    Private Sub txtDurationInRange_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDurationInRange.TextChanged
        Txt_box_Changed(sender, fDurationInRange_min, fDurationInRange_Max, fDurationInRange)
    End Sub
    Private Sub txtDurationOutOfRange_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDurationOutOfRange.TextChanged
        Txt_box_Changed(sender, fDurationOutOfRange_min, fDurationOutOfRange_Max, fDurationOutOfRange)
    End Sub
    Private Sub txtDelayInRange_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelayInRange.TextChanged
        Txt_box_Changed(sender, fDelayInRange_min, fDelayInRange_Max, fDelayInRange)
    End Sub
    Private Sub txtDurationOutOfRange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDurationOutOfRange.Click
        gsdrSender = sdrSender.DurationOutOfRange
        Click_Text_Box(sender, GrOutputsTiming)

    End Sub
    Private Sub txtDelayInRange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelayInRange.Click
        gsdrSender = sdrSender.DelayInRange
        Click_Text_Box(sender, GrOutputsTiming)

    End Sub
    Private Sub txtDurationInRange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDurationInRange.Click
        gsdrSender = sdrSender.DurationInRange
        Click_Text_Box(sender, GrOutputsTiming)

    End Sub
#End Region

#Region "Calibration"
    ''' <summary>
    ''' Shakes the stop-statistics button six times to draw attention to it. Every +2 pixel move is
    ''' undone by a -2 move, so the button ends where it started.
    ''' </summary>
    Public Sub ClickStopStatistics()
        Dim iLp As Integer
        For iLp = 1 To 6
            btnStopStatistics.Left = btnStopStatistics.Left + 2
            Delay(ciApplStatusGeneral)
            btnStopStatistics.Left = btnStopStatistics.Left - 2
            Delay(ciApplStatusGeneral)
            btnStopStatistics.Refresh()
        Next iLp
    End Sub
    Public Sub Save2Board_New_Corr_Factor()
        ' The calibrated factor is copied into the configuration text box first, so that this
        ' value is on the form when Save_to_Board runs. Green marks the save while it is in
        ' progress, and white marks the end.
        txtCorrectionFactor.Text = LbLCorrectionFactorCalib.Text
        LbLCorrectionFactorCalib.BackColor = Color.Green
        Start_Stop_Operate()
        Save_to_Board()
        LbLCorrectionFactorCalib.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Checks the typed static calibration weight against f_StaticWeightCalib_Min and
    ''' f_StaticWeightCalib_Max. Out-of-range or non-numeric text turns the box yellow and shows a
    ''' message. sender.text is resolved at run time (late binding).
    ''' </summary>
    Private Sub txtStaticWeightCalib_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStaticWeightCalib.TextChanged
        Dim DumStaticWeight As Single
        Dim ch As String
        ch = sender.text
        '
        If IsNumeric2(ch) Then
            DumStaticWeight = Convert.ToSingle(ch)
            If DumStaticWeight < f_StaticWeightCalib_Min Or DumStaticWeight > f_StaticWeightCalib_Max Then
                lblErrMessage.Text = "Value out of range: [" & f_StaticWeightCalib_Min & ", " _
                        & f_StaticWeightCalib_Max & "]"
                lblErrMessage.Visible = True
                sender.BackColor = Color.Yellow
                txtStaticWeightCalib.Enabled = True
            Else
                lblErrMessage.Text = ""
                lblErrMessage.Visible = False
                sender.BackColor = Color.White
            End If
        Else
            lblErrMessage.Text = "Invalid Data"
            lblErrMessage.Visible = True
            sender.BackColor = Color.Yellow
        End If

        ' The use-current-weight button is enabled whatever the validation result was.
        btnUseCurrentWeight.Enabled = True
    End Sub
#End Region

#Region "General"
    '''''''''''''''''
    '
    Private Sub DLED_CurWgt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DLED_CurWgt.TextChanged
        'Called from Calibration   
        Dim DumCurWgt As Single
        Dim ch As String
        ch = sender.text
        ' While the statistics stop button is visible, changes in the displayed weight leave the
        ' button state alone.
        If btnStopStatistics.Visible Then
            Exit Sub
        End If

        ' The use-current-weight button is disabled only when the displayed weight is numeric and
        ' outside the calibration range. Non-numeric text leaves it enabled.
        If IsNumeric2(ch) Then
            DumCurWgt = Convert.ToSingle(ch)
            If DumCurWgt < f_StaticWeightCalib_Min Or DumCurWgt > f_StaticWeightCalib_Max Then
                btnUseCurrentWeight.Enabled = False
            Else
                btnUseCurrentWeight.Enabled = True
            End If
        Else
            btnUseCurrentWeight.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Copying the displayed weight into the text box raises txtStaticWeightCalib_TextChanged, so
    ''' the copied value goes through the same range check as typed input.
    ''' </summary>
    Private Sub btnUseCurrentWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUseCurrentWeight.Click
        'Called from Calibration
        txtStaticWeightCalib.Text = DLED_CurWgt.Text
    End Sub
    ''' <summary>
    ''' Reloads the operate, filter, auto-zero, catch-weigher and RS-485 parameters, discarding
    ''' edits. The save and undo buttons are hidden while this runs, so they cannot be clicked
    ''' halfway through the reload.
    ''' </summary>
    Public Sub Do_UnDo()  ''LogCaW:2010/04
        Try

            lblErrMessage.Text = "Wait please..."
            lblErrMessage.Visible = True
            Do_btnSaveToBord_Enabled2(False)
            btnSaveToBoard.Visible = False
            btnUnDoAllChanges.Visible = False

            Call Un_Do_Operate_parameters()
            Call Read_Filters_Parameters()
            Call Read_Auto_Zero_Parameters() ''LogCaW:2010/04

            lblErrMessage.Text = "Wait please..."
            lblErrMessage.Visible = True


            Call Read_CAW_Parameters()
            Call Read_RS_485_address()

            lblErrMessage.Visible = True
            btnSaveToBoard.Visible = True
            btnUnDoAllChanges.Visible = True
            ' After the undo, the save button is left disabled, because the form again matches the
            ' values just read.
            Do_btnSaveToBord_Enabled2(False)
            ' The pause keeps "Wait please..." on screen briefly before it is cleared.
            Delay(500)
            lblErrMessage.Text = ""
            lblErrMessage.Visible = False
        Catch ex As Exception
            ' Any exception is only logged, with the form name and message, and is not rethrown.
            Add_to_ErrorLogFileName("M:" & Me.Name & " Sub: Do_UnDo()" & _
                                      " ex.msg:" & ex.Message)
        End Try
    End Sub

#End Region

#Region "Weight/Result"

#Region "TabOperate/btnShowDetails"
    ''' <summary>
    ''' A disabled button raises no Click event, so clicks on the GrTotalWeight group are tested
    ''' here against the button's bounds. The position used is the last one stored by
    ''' GrTotalWeight_MouseMove. The comparisons are strict, so a click on the border pixels does
    ''' not count.
    ''' </summary>
    Public Sub TabOperate_btnShowDetails_Disabled()
        Try
            If (btnShowDetails.Top < YShowDetails_TabOperate) And _
                   (YShowDetails_TabOperate < (btnShowDetails.Top + btnShowDetails.Height)) Then
                If (btnShowDetails.Left < XShowDetails_TabOperate) And _
                     (XShowDetails_TabOperate < (btnShowDetails.Left + btnShowDetails.Width)) Then

                    If btnShowDetails.Enabled = False Then
                        ' When the button shows the suspend text, the reason given depends on the
                        ' item count: with more than one item, a dialog explains the last-result
                        ' rule, and otherwise "No data" is shown. CInt on a non-numeric label
                        ' throws, and the Catch below logs it.
                        If btnSuspendResume.Text = csSuspend Then
                            'There are more that 1 item
                            If CInt(LbLItemsTotalT_o.Text) > 1 Then
                                MessageBox.Show("'Show Details' is available " & _
                                  "only for the last result", "Attention!!!", _
                                MessageBoxButtons.OK)
                            Else
                                lblErrMessage.Text = "No data"
                                lblErrMessage.Visible = True
                                lblErrMessage.Refresh()
                                Timer_counter = 40
                                Delay(111)
                            End If
                        Else
                            ' In any other state, the user is told to press the suspend/resume
                            ' button first.
                            lblErrMessage.Text = "First click '" & _
                              btnSuspendResume.Text & "'"
                            lblErrMessage.Visible = True
                            Timer_counter = 48
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            Add_to_ErrorLogFileName(" Sub:  TabOperate_btnShowDetails_Disabled()" & _
                                    " ex=" & ex.Message)
        End Try
    End Sub

    Private Sub GrTotalWeight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrTotalWeight.Click
        TabOperate_btnShowDetails_Disabled()
    End Sub

    Private Sub GrTotalWeight_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GrTotalWeight.MouseMove
        ' These coordinates are the only input to the hit test in
        ' TabOperate_btnShowDetails_Disabled.
        XShowDetails_TabOperate = e.X
        YShowDetails_TabOperate = e.Y
    End Sub
    ''' <summary>
    ''' Keeps the face colour in step with the enabled state: black when enabled, gray when
    ''' disabled.
    ''' </summary>
    Public Sub Do_ShowDetails_Enabled(ByVal FT As Boolean)
        If FT Then
            btnShowDetails.FaceColor = Color.Black
        Else
            btnShowDetails.FaceColor = Color.Gray
        End If
        btnShowDetails.Enabled = FT
    End Sub

    ''' <summary>
    ''' Returns True only after showing the warning. That happens when the button shows the resume
    ''' text and either at least one item is counted or iOption is 3. In all other cases it returns
    ''' False with no dialog.
    ''' </summary>
    Public Function First_ClickResume(ByVal iOption As Integer) As Boolean
        If btnSuspendResume.Text = csResume Then
            'There are more that 1 item
            If (CInt(LbLItemsTotalT_o.Text) > 0) Or (iOption = 3) Then
                Dim S_csFirstClickResume As String
                S_csFirstClickResume = "First click '" & btnSuspendResume.Text _
                        & "' (in 'General' tab)"
                MessageBox.Show(S_csFirstClickResume, "Attention!!!", _
                          MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return True
            End If
        End If
        Return False
    End Function

    Public Sub Show_details_when_StartOp()
        ' Runs only while the flag is set and N_Flag is 11. If N_Flag does not reach N_Flag_N_W
        ' after Do_N_Flag and the 100 ms wait, the flag stays set, so a later call tries again.
        If Flag_Show_details_when_StartOp Then
            If N_Flag = 11 Then
                Do_N_Flag()
                Delay(100)
                If N_Flag = N_Flag_N_W Then
                    ' Pink marks the button while Do_Buffers_Array runs, and light green marks it
                    ' once it is done. N_Flag becomes 10 and the flag is cleared, so the details
                    ' are built only once per start.
                    btnShowDetails.BackColor = Color.Pink
                    btnShowDetails.Refresh()

                    Do_Buffers_Array()
                    N_Flag = 10
                    btnShowDetails.BackColor = Color.LightGreen
                    btnShowDetails.Refresh()
                    Flag_Show_details_when_StartOp = False
                End If
            End If
        End If
    End Sub

#End Region

#End Region

#Region "Rejecting"

    Private Sub ChkRejecting__Click()
        ' Clicks are ignored until the form is activated. Boards below version value 4300 get a
        ' message, and the box is forced back to unchecked.
        If Not Activated_form_Flag Then Exit Sub
        lblErrMessage.Text = ""
        If iCard_VersionfromMode < 4300 Then
            lblErrMessage.Text = "The 'Rejecting' option is supported only by board firmware Version 4.30 and up"
            Timer_counter = 3
            lblErrMessage.Visible = True
            ChkRejecting.CheckState = CheckState.Unchecked
            Exit Sub
        End If

        If ChkRejecting.CheckState = CheckState.Checked Then

            ' When neither the board nor the PC has rejecting set, rbInside_Outside is chosen as
            ' the default mode.
            If ((iRejecting_BRD = 0) And (iRejecting_PC = 0)) Then
                rbInside_Outside.Checked = True
            End If

            iRejecting_PC = GetRejecting_PC()

            GrRejecting.Visible = True
            Are_RejectData_Invalid_old()

            ' If a start error text box is set, every other control and the save and undo buttons
            ' are locked, so only that box can be edited.
            If Not IsNothing(StartErrTextBox) Then
                Do_cmd_Change_Enabled(False)
                StartErrTextBox.Enabled = True
                Do_mm_button_Enabled(btnSaveToBoard, False)
                Do_mm_button_Enabled(btnUnDoAllChanges, False)
            End If
            GrWeight_Limits.BackColor = BackColor4Rejects

        Else
            GrRejecting.Visible = False
            GrWeight_Limits.BackColor = BackColor
        End If


        ' Light gray marks a check state that differs from the board: board rejecting set but the
        ' box unchecked, or board rejecting 0 but the box checked.
        If iRejecting_BRD > 0 Then
            If ChkRejecting.CheckState = CheckState.Unchecked Then
                ChkRejecting.BackColor = Color.LightGray
            Else
                ChkRejecting.BackColor = BackColor
            End If
        Else
            If ChkRejecting.CheckState = CheckState.Checked Then
                ChkRejecting.BackColor = Color.LightGray
            Else
                ChkRejecting.BackColor = BackColor
            End If
        End If
        Are_data_changed(0)
    End Sub
    Private Sub ChkRejecting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkRejecting.Click
        ChkRejecting__Click()
    End Sub
#End Region

#Region "Auto zero"
    Private Sub ChkZeroUponSensorIN__Click()
        If Not Activated_form_Flag Then Exit Sub
        lblErrMessage.Text = ""

        If ChkZeroUponSensorIN.CheckState = CheckState.Checked Then
            ' The PC value is ciLast_P_res_Coming_data_85 when checked and 170 when unchecked. It
            ' is compared with the board value below.
            iZeroUponSensorIN_PC = ciLast_P_res_Coming_data_85
            txtZeroUponSensorIN.Enabled = True
        Else
            iZeroUponSensorIN_PC = 170
            txtZeroUponSensorIN.Enabled = False
        End If

        ' A difference from the board turns the box gray and sets Data1_are_changed_Flag.
        ' Are_data_changed(1) then updates the form's changed state.
        If iZeroUponSensorIN_BRD <> iZeroUponSensorIN_PC Then
            ChkZeroUponSensorIN.BackColor = Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            ChkZeroUponSensorIN.BackColor = GrZeroUponSensorIn.BackColor
        End If

        Are_data_changed(1)
    End Sub

#End Region

#Region "Logging"
    '
    '                        AppendLoggingFile()
    Public Function AppendLoggingFile(ByVal iStartLogArrIndex As Integer) As Boolean
        Dim f1 As System.IO.FileAccess
        Dim f As System.IO.FileAttributes
        Dim ci As Integer

        Dim FNum As Integer
        Dim iLogArrIndex As Integer
        Dim sLoggedLine As String
        Dim perF As Single
        Dim perC As Single
        Dim ex As Exception

        ' If the log file is missing, it is created with its parameters and header, and the start
        ' index is reset to 1 so that every row in the log arrays is written.
        Try
            perC = 0
            If System.IO.File.Exists(LogCaW_File_Name) = False Then
                Call CreateLoggingFile()
                iStartLogArrIndex = 1
                Flag_CreateLogFile = False
            End If

            FNum = FreeFile()
            FileOpen(FNum, LogCaW_File_Name, OpenMode.Append)
            btnLoggingSave.BackColor = Color.LightBlue
            ' The progress step is 10% of LogArrIndex. With 50 rows, perF is 5, and perC moves 0→5
            ' at row 1, 5→10 at row 6, and so on. The bar therefore updates about ten times, each
            ' time with a 100 ms pause, and never beyond its maximum.
            perF = 0.1 * LogArrIndex


            For iLogArrIndex = iStartLogArrIndex To LogArrIndex
                ' Each row holds the reject prefix and an 8-wide serial number when serial logging
                ' is on, then the weight, 8 wide with the current resolution's decimals, then the
                ' timing and error text.
                If Flag_Logg_Serial_number Then
                    sLoggedLine = LogRejectPreffix(iLogArrIndex).ToString & _
                                    VB6iFormat(CInt(LogArr_SerialNumber(iLogArrIndex)), 8)
                Else
                    sLoggedLine = ""
                End If

                sLoggedLine = sLoggedLine & VB6_f_Format(LogArr_Wgt(iLogArrIndex), 8, CInt(giResolutionDecSize)) & _
                              LogArr_Timing_Err(iLogArrIndex)
                PrintLine(FNum, sLoggedLine)
                If iLogArrIndex > perC Then
                    perC = perC + perF
                    If perC < ProgressBar1.Maximum Then
                        ProgressBar1.Value = CInt(perC)
                        Delay(100)
                    End If
                End If
                ' DoEvents keeps the form responsive during long writes.
                Application.DoEvents()
            Next iLogArrIndex
            FileClose(FNum)
            ' The next append starts after the last row written here, so rows are not written
            ' twice.
            iStartLoggingIndex = LogArrIndex + 1
            LblLoggingUnsavedCounter.Text = CStr(iUnSavedLoggingCounter)
            btnLoggingSave.BackColor = SystemColors.Control
            ' Unsaved rows are added to the saved total, and the unsaved counter is reset to 0.
            iSavedLoggingCounter = iSavedLoggingCounter + iUnSavedLoggingCounter
            LblLoggingSavedCounter.Text = iSavedLoggingCounter
            LblLoggingUnsavedCounter.Text = 0
            iUnSavedLoggingCounter = 0
        Catch ex
            ' An exception during the write is passed to Do_Msg_When_Log_File_is_busy together
            ' with the file number.
            Call Do_Msg_When_Log_File_is_busy(ex, FNum, "AppendLoggingFile()")
        End Try
    End Function

    Public Function AppendLoggingFileButton(ByVal MyComments As String) As Boolean
        Dim f2 As System.IO.FileAccess
        Dim f As System.IO.FileAttributes
        Dim c As Integer

        Dim FNum As Integer


        Dim ex As Exception

        Try
            ' The log file is created when missing even if user-action logging is off. Only the
            ' timestamped line depends on Flag_Logg_User_Action.
            If System.IO.File.Exists(LogCaW_File_Name) = False Then
                Call CreateLoggingFile()
                iStartLoggingIndex = 1
            End If

            f = System.IO.File.GetAttributes(LogCaW_File_Name)

            If Flag_Logg_User_Action Then
                FNum = FreeFile()
                FileOpen(FNum, LogCaW_File_Name, OpenMode.Append)

                Dim MyDT As DateTime = Now()
                ' The date and time come from the current culture's short date and long time
                ' formats.
                PrintLine(FNum, MyDT.ToShortDateString & " " & _
                          MyDT.ToLongTimeString & " " & MyComments)
                FileClose(FNum)
            End If

        Catch ex
            Call Do_Msg_When_Log_File_is_busy(ex, FNum, "AppendLoggingFileButton()")
        End Try
    End Function

    '                        CreateLoggingFile()
    '                         
    Public Function CreateLoggingFile() As Boolean
        Dim f As System.IO.FileAttributes
        Dim c As Integer

        Dim FNum As Integer
        Dim iLogArrIndex As Integer = 0
        Dim iStartLogArrIndex As Integer = 0
        Dim iStartErrLogArrIndex As Integer = 0
        Dim iOrd_Num As Integer = 0
        Dim ci As Integer
        Dim sLoggedLine As String
        Dim perF As Single
        Dim perC As Single
        Dim bEr As Boolean
        Dim S00 As String
        Dim S01 As String
        Dim S02 As String
        Dim S03 As String

        Dim ex As Exception

        Try
            FNum = FreeFile()
            ' Opening for Output empties or creates the file. It is closed before
            ' SaveToFile_Parameters writes to the same path, then reopened for Append, so the
            ' parameters come before "Results:".
            FileOpen(FNum, LogCaW_File_Name, OpenMode.Output)

            FileClose(FNum)
            Call SaveToFile_Parameters(LogCaW_File_Name)

            FileOpen(FNum, LogCaW_File_Name, OpenMode.Append)
            PrintLine(FNum, "Results:")
            ' Setting the bar's maximum to LogArrIndex here gives AppendLoggingFile the limit its
            ' progress checks use.
            ProgressBar1.Maximum = LogArrIndex
            ProgressBar1.Value = 0
            lblErrMessage.Visible = False
            ProgressBar1.Visible = True
            perC = 0

            perF = 0.1 * LogArrIndex
            sLoggedLine = ""

            ' The 9-character padding lines the header up with the 1-character reject prefix plus
            ' the 8-wide serial number written per row.
            If Flag_Logg_Serial_number Then
                S00 = "         "
                S01 = "        #"
                S02 = "     ----"
            Else
                S00 = ""
                S01 = ""
                S02 = ""
            End If
            sLoggedLine = sLoggedLine & S00 & "   Weight   Sensor  Between  Sensor  Rele-    Error" & vbCrLf
            sLoggedLine = sLoggedLine & S01 & "   Result     IN    Sensors   OUT    vant     Code" & vbCrLf
            sLoggedLine = sLoggedLine & S02 & "   ------   ------  -------  ------  ------  ------" & vbCrLf

            ' Each header line already ends in vbCrLf, and PrintLine adds one more, so a blank
            ' line follows the header.
            PrintLine(FNum, sLoggedLine)

            ''''''''''''''''''''''''''''''
            LogArrFirstIndex = iStartWgt_result_counter - 1

            ' Only the parameters and header are written here, so the bar jumps straight to full.
            ' Result rows are added later by AppendLoggingFile.
            ProgressBar1.Value = ProgressBar1.Maximum

            Delay(100)

            'Save All:
            iStartLoggingIndex = LogArrIndex + 1
            FileClose(FNum)
            btnLoggingSave.BackColor = SystemColors.Control
            ProgressBar1.Visible = False
            LogCaW_Auto_Name = LastPath & AutoFileName
            LogCaW_Auto_Name_Message = "Log file is saving to file: " & LogCaW_Auto_Name
            Return True
        Catch ex
            ProgressBar1.Value = ProgressBar1.Maximum
            Delay(100)
            ' On failure, a trailer is written and the file is closed if it is still open, and a
            ' copy of the file, if there is one, goes to the automatic file name, overwriting any
            ' file already there. The function then returns False.
            Try
                PrintLine(FNum, "Produced by VELLENO")
                FileClose(FNum)
            Catch
            End Try
            ProgressBar1.Visible = False
            LogCaW_Auto_Name = LastPath & AutoFileName
            LogCaW_Auto_Name_Message = "Log file is saving to file: " & LogCaW_Auto_Name
            If File.Exists(LogCaW_File_Name) Then File.Copy(LogCaW_File_Name, LogCaW_Auto_Name, True)
            Delay(500)
            Return False
        End Try
    End Function
#End Region

End Class
