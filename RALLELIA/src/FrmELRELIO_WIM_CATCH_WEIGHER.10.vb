' Drives a catch-weigher board from this form: edited parameter values are written to the board,
' and the serial port is suspended or reopened. A static reference weight is captured, a
' statistics test loop reads board output, and operate mode is started or stopped. Text-box and
' check-box handlers validate input and mark differences between the PC value (_PC fields) and the
' board value (_BRD fields). SaveToBoard_CAW_Parameters later writes only those differences and
' flags them for read-back. The averaged static weight in txtStaticWeight feeds both
' Do_Statistics_Test_Process and Do_Operate_process_with_Outputs.
Imports System
Imports SDMan
Imports System.IO.Ports
Imports Microsoft.Win32

Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Writes every catch-weigher parameter whose edited value may differ from the board, then
    ''' saves the application file. Any exception stops the remaining writes, and the failure is
    ''' logged with the function name.
    ''' </summary>
    Private Sub SaveToBoard_CAW_Parameters()
        Dim sModuleName As String = "SaveToBoard_CAW_Parameters" & "" : Dim sFuncName As String = "S: SaveToBoard_CAW_Parameters: " : Dim sPlace As String = "P: " : Dim sErr As String = "E: "
        Try
            ' Each call passes the shared helper four things in a fixed order: the text box, the
            ' field holding its value, the write-command constant and the progress bar.
            If_fParam_is_New_Then_Save_to_Board(txtIgnoreIN_time, fImpact_In, cWImpact_In, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtINITbaseREADINGsize, fINITbaseREADINGsize, cWINITbaseREADINGsize, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtMAXoutOfRangeReadings, fMAXoutOfRangeReadings, cWMAXoutOfRangeReadings, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtMULTI_RAZFactor, fMULTI_RAZFactor, cWMULTI_RAZFactor, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtTBS, fTBS, cWTBS, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtMinTBS, fMinTBS, cWMinTBS, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtExtra_Time, fExtra_Time, cWExtra_Time, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtMinTimeOnScale, fMinTimeOnScale, cWMinTimeOnScale, ProgressBar1)
            If_fParam_is_New_Then_Save_to_Board(txtMaxTimeOnScale, fMaxTimeOnScale, cWMaxTimeOnScale, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtNoiseCycle, fNoiseCycle, cWNoiseCycle, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtIgnoreOUT_time_ms, fIgnoreOUT_time_ms, cWIgnoreOUT_time_ms, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtMax_Gap_Time, fMax_Gap_Time, cWMax_Gap_Time, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtSensorTimeout, fSensorTimeout, cWSensorTimeout, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtMinWeight, fMinWeight, cWMinWeight, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtMaxWeight, fMaxWeight, cWMaxWeight, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtDelayOutOfRange, fDelayOutOfRange, cWDelayOutOfRange, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtDurationOutOfRange, fDurationOutOfRange, cWDurationOutOfRange, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtDurationInRange, fDurationInRange, cWDurationInRange, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtDelayInRange, fDelayInRange, cWDelayInRange, ProgressBar1)

            ' Integer fields go through the same helper as the Single fields above.
            If_fParam_is_New_Then_Save_to_Board(txtIntegration, iIntegration, cWIntegration, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtSensorMaxTime, iSensorMaxTime, cWSensorMaxTime, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtSensorMinTime, iSensorMinTime, cWSensorMinTime, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtCorrectionFactor, fCorrectionFactor, cWCorrectionFactor, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtBufferSize, fBufferSize, cWBufferSize, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtGraphNoiseSize, fGraphNoiseSize, cWGraphNoiseSize, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtZeroUponSensorIN, fZeroUponSensorIN, cWZeroUponSensorIN, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtVolumeItems, fVolumeItems, cWVolumeItems, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(TxtSensorEndDelay, fSensorEndDelay, cWSensorEndDelay, ProgressBar1)

            ' A check box still showing cDefaultValueBackColor forces the board value to the
            ' opposite of the PC value. The comparison below then always sends it; for example, PC
            ' 1 makes BRD 0.
            If ChkGetResultsimmediately.BackColor.Equals(cDefaultValueBackColor) Then iGetResultsImmediatelly_BRD = 1 - iGetResultsImmediatelly_PC
            If iGetResultsImmediatelly_PC <> iGetResultsImmediatelly_BRD Then
                txtWork.Text = iGetResultsImmediatelly_PC.ToString  '' must be before  ChkGetResultsimmediately.BackColor = Color.Green
                ChkGetResultsimmediately.BackColor = Color.Green
                ' txtWork carries check-box values into the helper, which takes its input from a
                ' text box. bReadAfterSave_Flag is then set at the cA_ index so the value is read
                ' back from the board.
                If_fParam_is_New_Then_Save_to_Board(txtWork, iGetResultsImmediatelly_BRD, cW_GetResultsImmediatelly_N, ProgressBar1)
                bReadAfterSave_Flag(cA_GetResultsImmediatelly_N) = 1

            End If

            ' An unchecked Rejecting box forces the PC value to 0 and clears every individual
            ' reject before the comparison.
            If ChkRejecting.CheckState = CheckState.Unchecked Then iRejecting_PC = 0 : SetAllRejects2unchecked()
            If iRejecting_PC <> iRejecting_BRD Then
                txtWork.Text = iRejecting_PC.ToString
                ChkRejecting.BackColor = Color.Green
                If_fParam_is_New_Then_Save_to_Board(txtWork, iRejecting_BRD, cW_Rejecting_N, ProgressBar1)
                bReadAfterSave_Flag(cA_Rejecting_N) = 1
                ChkRejecting.BackColor = BackColor ' required after changing Looping Stopper (in CheckBox.BackColor = Green)
            End If
            ' Unlike the two check boxes around it, no back-color test forces this write; it is
            ' sent only when PC and BRD already differ.
            If iZeroUponSensorIN_PC <> iZeroUponSensorIN_BRD Then
                txtWork.Text = iZeroUponSensorIN_PC.ToString
                ChkZeroUponSensorIN.BackColor = Color.Green
                If_fParam_is_New_Then_Save_to_Board(txtWork, iZeroUponSensorIN_BRD, cW_ZeroUponSensorIN_N, ProgressBar1)
                bReadAfterSave_Flag(cA_ZeroUponSensorIN_N) = 1
            End If
            If_fParam_is_New_Then_Save_to_Board(txtIgnoreINOUTUnit, iIgnoreINOUT_Unit, cW_IgnoreINOUT_Unit_N, ProgressBar1)

            If ChkmodeStartsByReSet.BackColor.Equals(cDefaultValueBackColor) Then iModeStartsByReSet_BRD = 1 - iModeStartsByReSet_PC
            If iModeStartsByReSet_PC <> iModeStartsByReSet_BRD Then
                txtWork.Text = iModeStartsByReSet_PC.ToString
                ChkmodeStartsByReSet.BackColor = Color.Green
                If_fParam_is_New_Then_Save_to_Board(txtWork, iModeStartsByReSet_BRD, cW_modeStartsByReSet, ProgressBar1)
                bReadAfterSave_Flag(cA_modeStartsByReSet) = 1
            End If
            ' LightGray on the polarity text box marks a pending change, so both radio buttons
            ' turn green alongside the write.
            If TxtSensorPolarityIndex.BackColor.Equals(Color.LightGray) Then
                RBNormalyOpen.BackColor = Color.Green : RBNormalyClose.BackColor = Color.Green
            End If
            If_fParam_is_New_Then_Save_to_Board(TxtSensorPolarityIndex, iSensorPolarityIndex, cWSensorPolarityIndex, ProgressBar1)

            If_fParam_is_New_Then_Save_to_Board(txtShow_Reliability_Estimate, iShow_Reliability_Estimate, cWShow_Reliability_Estimate, ProgressBar1)

            Call SaveToFile_Appl_Name()
        Catch ex As Exception
            sPlace = "Catch" : sErr = ex.Message
            Add_to_ErrorLogFileName("S: " & sFuncName & " P: " & sPlace & " E: " & sErr)
        End Try

    End Sub

    ''' <summary>
    ''' Sends a two-part command to the board, a name part up to the first CR and then a value, and
    ''' puts the value the board reports into txtControl. Any exception calls DoStop. That includes
    ''' a command without a CR after its first character, which leaves W_N unset.
    ''' </summary>
    Public Sub Write_ELRELIO_WIM4(ByVal W_command As String, ByVal txtControl As Control, ByVal sResponseFormat As String, ByRef sResponse As String)
        Dim L As Integer
        Dim iRead As Integer
        Dim iWrite As Integer

        Dim W_N, W_V As String : Dim iRead_Error_Counter As Integer = 0
        Dim W_Float_N, W_Float_V As String : Dim iRead_Error_Counter_Float As Integer = 0
        Dim sR1 As String : Dim sR2 As String : Dim LW As Integer

        Try
            ' For "X12" & CR & "3.5": W_N is "12" (the first character is skipped), W_V is "X12" &
            ' CR, and W_Float_V is "3.5".
            iWrite = W_command.IndexOf(vbCr)
            If iWrite >= 1 Then
                W_N = W_command.Substring(1, iWrite - 1)
                W_V = W_command.Substring(0, iWrite + 1)
                W_Float_V = W_command.Substring(iWrite + 1)
            End If
            ' LW, the full command length plus one, is passed with both sends.
            LW = W_command.Length + 1
            Do
                ' A reply without a CR at index 1 or later is resent, up to five sends in all.
                ' GoTo jumps past Exit Do so the loop repeats. If Get_Response_From_LCIC itself
                ' returns False, the loop ends without a retry.
                If Get_Response_From_LCIC(W_V, LW, sResponse) Then
                    iRead = sResponse.IndexOf(vbCr)
                    If iRead >= 1 Then
                        sResponse = sResponse.Substring(0, iRead)
                    Else
                        iRead_Error_Counter += 1
                        If iRead_Error_Counter < 5 Then GoTo try_W_again
                    End If
                    ' When the board echoes the name part, W_V becomes that echo and heads the
                    ' combined response below.
                    If sResponse = W_N Then
                        W_V = sResponse
                    Else
                    End If
                End If
                Exit Do
try_W_again:
            Loop
            ' Replaces the locale decimal symbol with "." before the value is sent, so "3,5" goes
            ' out as "3.5".
            If DecSym <> "." Then
                If W_Float_V.IndexOf(DecSym) > 0 Then W_Float_V = W_Float_V.Replace(DecSym, ".")
            End If
            If Get_Response_From_LCIC(W_Float_V, LW, sResponse) Then
            End If

            ' Joins the echo and the value reply so the value is found between them.
            sResponse = W_V & vbCr & sResponse
            sR2 = sResponse
            iWrite = sResponse.Length : iRead = W_N.Length
            ' With "12" & CR & "3.500" & CR & "OK", "OK" sits at index 9. The substring starts at
            ' 3 with length 9 - 2 - 2 = 5, giving "3.500", which is shown with sResponseFormat if
            ' numeric.
            iWrite = sR2.IndexOf("OK")
            If iWrite > 2 Then
                sR2 = sR2.Substring(iRead + 1, iWrite - iRead - 2)
                If IsNumeric2(sR2) Then
                    txtControl.Text = Convert.ToSingle(sR2).ToString(sResponseFormat)
                Else
                    txtControl.Text = sR2
                End If

            End If

        Catch ex As Exception
            DoStop()
        End Try
    End Sub

    ''' <summary>
    ''' Validates the entry against the percent limits and stores it in f_Limit_in_procent, then
    ''' refreshes the setpoint tooltip.
    ''' </summary>
    Private Sub txtHiLimit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        'call the common method
        'in order to fix what sender enters. 
        Txt_box_Changed(sender, f_Limit_in_procent_Min, f_Limit_in_procent_Max, f_Limit_in_procent)
        Do_Setpoint_toolTip()
    End Sub
    ''' <summary>
    ''' Toggles between suspended and running state through the button caption and two flags.
    ''' Do_Suspend_Resune does the actual port close or reopen on its next call.
    ''' </summary>
    Private Sub Do_SuspendResume()
        If btnSuspendResume.Text = csSuspend Then
            btnSuspendResume.Text = csResume
            toolTip1.SetToolTip(btnSuspendResume, csClick_Cont_to_reconnect_this_appl)
            PrevLbLNext_Text = ""
            Port_Stop_Flag = True : Port_Cont_Flag = False
        Else
            btnSuspendResume.Text = csSuspend
            Port_Stop_Flag = False
            Port_Cont_Flag = True
            LBLWork2.Text = PrevLbLNext_Text
            toolTip1.SetToolTip(btnSuspendResume, csClick_Stop_to_run_other_appl)
        End If
        ' Text boxes and their context menus are enabled only while running, so parameters cannot
        ' be edited while the port is released.
        Do_txt_enabled(Port_Cont_Flag)
        DisableContextMenu(Port_Cont_Flag) ''' for all text boxes
        btnSuspendResume.Enabled = True
    End Sub
    ''' <summary>
    ''' Polled routine that acts on the suspend/resume flags and blinks the busy warning. It returns
    ''' True while the port is suspended or failed to reopen, and False when the port is usable.
    ''' </summary>
    Private Function Do_Suspend_Resune() As Boolean
        If LBLWork2.Visible Then
            toolTip1.SetToolTip(btnSuspendResume, "Make sure that the board is not busy by another application!")
            ' The warning hides 8000 ms after it was shown. Its border is cleared every 4000 ms
            ' and redrawn once more than iLimitStaticWeightTime ms have passed since the last
            ' toggle.
            If GlobalConsts.GetTickCount() - LbLWork2_is_Visible_Start_time > 8000 Then
                LBLWork2.Visible = False
            Else
                If GlobalConsts.GetTickCount() - LbLWork2_is_Visible_Start_time2 > 4000 Then
                    LBLWork2.BorderStyle = BorderStyle.None
                    LbLWork2_is_Visible_Start_time1 = GlobalConsts.GetTickCount() : LbLWork2_is_Visible_Start_time2 = LbLWork2_is_Visible_Start_time1
                Else
                    If GlobalConsts.GetTickCount() - LbLWork2_is_Visible_Start_time1 > iLimitStaticWeightTime Then
                        LBLWork2.BorderStyle = BorderStyle.FixedSingle
                        LbLWork2_is_Visible_Start_time1 = GlobalConsts.GetTickCount()
                    End If
                End If
            End If
        End If
        ' While suspended the port is closed only once, because Port_Stop_Flag is cleared right
        ' after.
        If btnSuspendResume.Text = csResume Then
            If Port_Stop_Flag Then
                m_CommPort.Close()
                Port_Stop_Flag = False
            End If
            Return True
        End If
        If Port_Cont_Flag Then
            Try
                m_CommPort.Close() : Port_Cont_Flag = False
                ' Reopens at the current baud rate with 8 data bits, no parity, one stop bit and
                ' 4096 as the last argument. It closes first, so a port still open is reopened
                ' cleanly.
                m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                Board_isBuzy_by_another_Application = False

            Catch ex As Exception
                ' On failure the form returns to suspended state and the busy warning is shown.
                ' The next click on the button then tries to reopen again.
                btnSuspendResume.Text = csResume : Port_Cont_Flag = True : Port_Stop_Flag = False
                LBLWork2.Text = csBoard_isBuzy_by_another_Application
                Board_isBuzy_by_another_Application = True : LBLWork2.Visible = True
                LBLWork2.Left = GrCommunication.Left : LBLWork2.Top = GrCommunication.Top + GrCommunication.Height
                ' This second Top assignment overrides the first, placing the label 1.2 button
                ' heights below the top of btnSuspendResume.
                LBLWork2.Width = 2 * GrCommunication.Width : LBLWork2.Top = CInt(btnSuspendResume.Top + 1.2 * btnSuspendResume.Height)
                LbLWork2_is_Visible_Start_time = GlobalConsts.GetTickCount()
                Return True
            End Try
            Return False
        End If
        Return False
    End Function

    ''' <summary>
    ''' Ignored until the form is activated. A PC value different from the board turns the box
    ''' LightGray and sets Data1_are_changed_Flag; a match restores the form color and clears the
    ''' flag.
    ''' </summary>
    Private Sub ChkmodeStartsByReSet__Click()

        If Activated_form_Flag = False Then Exit Sub
        lblErrMessage.Text = ""
        If ChkmodeStartsByReSet.CheckState = CheckState.Checked Then iModeStartsByReSet_PC = 1 Else iModeStartsByReSet_PC = 0
        If iModeStartsByReSet_BRD <> iModeStartsByReSet_PC Then
            ChkmodeStartsByReSet.BackColor = Color.LightGray : Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False : ChkmodeStartsByReSet.BackColor = Me.BackColor
        End If
        Delay(ciDecimatorMax) ''' must be used otherwise the GUI program does not value put in Textbox
        Are_data_changed(1)
    End Sub
    ''' <summary>
    ''' Same change-marking pattern as ChkmodeStartsByReSet__Click, for the get-results-immediately
    ''' setting.
    ''' </summary>
    Private Sub ChkGetResultsimmediately__Click()
        If Activated_form_Flag = False Then Exit Sub
        lblErrMessage.Text = ""
        If ChkGetResultsimmediately.CheckState = CheckState.Checked Then iGetResultsImmediatelly_PC = 1 Else iGetResultsImmediatelly_PC = 0
        If iGetResultsImmediatelly_BRD <> iGetResultsImmediatelly_PC Then
            ChkGetResultsimmediately.BackColor = Color.LightGray : Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False : ChkGetResultsimmediately.BackColor = Me.BackColor
        End If
        Delay(ciDecimatorMax) ''' must be used otherwise the GUI program does not value put in Textbox
        Are_data_changed(1)
    End Sub

    ''' <summary>
    ''' Like the other TextChanged handlers here, Txt_box_Changed checks the text against the given
    ''' minimum and maximum and stores the result in the given field.
    ''' </summary>
    Private Sub txtVolumeItems_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVolumeItems.TextChanged
        'call the common method
        'in order to fix what sender enters. 
        Txt_box_Changed(sender, fVolumeItems_min, fVolumeItems_Max, fVolumeItems)
    End Sub

    Private Sub txtMinTimeOnScale_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinTimeOnScale.TextChanged
        'call the common method
        'in order to fix what sender enters. 
        Txt_box_Changed(sender, fMinTimeOnScale_min, fMinTimeOnScale_Max, fMinTimeOnScale)
        ' Start error 128 is rechecked because it depends on the minimum time on scale.
        Test_Start_Error128()
    End Sub

    Private Sub txtSensorTimeout_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSensorTimeout.TextChanged
        'call the common method
        'in order to fix what sender enters. 
        Txt_box_Changed(sender, fSensorTimeout_min, fSensorTimeout_Max, fSensorTimeout)
    End Sub


    ''' <summary>
    ''' Starts averaging the static weight. The button and text box are locked until Do_StaticWeight
    ''' shows the average.
    ''' </summary>
    Private Sub btnOkStaticWeight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOkStaticWeight.Click
        btnOkStaticWeight.Enabled = False
        txtStaticWeight.ReadOnly = True
        iStartStaticWeightTime = GlobalConsts.GetTickCount()
        ' The first sample comes from the displayed current weight, converted implicitly from
        ' text, and counts as sample one.
        fCurStaticWeight = DLED_CurWgt.Text
        fSumStaticWeight = fCurStaticWeight
        iCounterSumStaticWeight = 1
    End Sub
    ''' <summary>
    ''' After iLimitStaticWeightTime ms the average is shown, for example a sum of 30.0 over 6
    ''' samples gives 5.000. Before that, each call adds the latest reading.
    ''' </summary>
    Public Sub Do_StaticWeight()
        If (GlobalConsts.GetTickCount - iStartStaticWeightTime) > iLimitStaticWeightTime Then
            txtStaticWeight.Text = (fSumStaticWeight / iCounterSumStaticWeight).ToString("0.000")
            txtStaticWeight.ForeColor = Color.Blue : txtStaticWeight.BackColor = Color.Yellow
            btnOkStaticWeight.Enabled = True : btnRunCalibProcess.Enabled = True
            ' A start time of 1 keeps the elapsed time above the limit. Later calls redisplay the
            ' same average and add no samples until the button restarts the timer.
            iStartStaticWeightTime = 1
        Else
            ' Later samples come from gfWgt_current rather than the display.
            fCurStaticWeight = gfWgt_current : fSumStaticWeight = fSumStaticWeight + fCurStaticWeight : iCounterSumStaticWeight += 1
        End If
    End Sub

    ''' <summary>
    ''' Runs the statistics test until RunStatistics_Test_Flag is cleared. It collects serial
    ''' fragments until a CR arrives, normalizes the line and passes it to Do_Statistics_Test_Math,
    ''' with get-results-immediately mode switched on for the run.
    ''' </summary>
    Public Sub Do_Statistics_Test_Process()
        Dim Coil_Way As Single : Dim DeltaTotal, SumTotal As Single, Average As Single, StDev As Single
        Dim ik, i, [iN] As Integer : Dim sR1 As String : Dim S2 As String : Dim Delta As Single
        Dim sExMsg As String : Dim iBadError As Boolean : Dim fCurWeight As Single : Dim frErr As Single
        Dim sFuncName As String = "Do_Statistics_Test_Process: " : Dim sPlace As String = "P: " : Dim sErr As String = "E: "
        iBadError = False : Coil_Way = 1 ' must be re-arranged for Class: = Period * CycleSpeed
        ' The reference weight is read from txtStaticWeight, so a static weight must already be
        ' there.
        Do_Big_V() : DeltaTotal = 0 : SumTotal = 0 : [iN] = 0 : fCurWeight = txtStaticWeight.Text : iG = 0
        ik = Do_GetResultsimmediately(True) ''(using only when iGetResultsImmediately = 1)
        ' Do_GetResultsimmediately(True) is expected to return 1; any other value is only logged
        ' and the test continues.
        If ik <> 1 Then GlobalConsts.Add_to_ErrorLogFileName("S: " & sFuncName & " P: " & "If ik <> 1 Then E: " & " ik =" & ik)

        Init_Statistics() : Init_StatisticsF()
        While RunStatistics_Test_Flag
            Try
                ik = m_CommPort.ReadCOM("500")
                Delay(100) ' seems to be necessary
                If ik > 0 Then
                    iG += 1
                    sR1 = m_CommPort.InputStreamString  ' this  sR1 can be >100
                    ' Keeps only the ik characters read in this call as fragment iG of the pending
                    ' line.
                    Glob_sR(iG) = sR1.Substring(0, ik)
                    i = sR1.IndexOf(vbCr)
                    ' The CR test runs on the full input string. Once it is found, fragments 1 to
                    ' iG are joined; otherwise the loop waits for more data.
                    If i >= 0 Then ' joining parts:
                        S2 = "" : For i = 1 To iG : S2 = S2 & Glob_sR(i) : Next
                    Else
                        GoTo No_cr
                    End If
                    S2 = S2.Trim() ' 1st replacing double spaces with single space:
NextTrim:           i = S2.IndexOf("  ") : If i >= 0 Then S2 = S2.Replace("  ", " ") : GoTo NextTrim
                    sR1 = S2.Replace(" ", sTab)
                    ' Resetting iG starts a new line with the next fragment.
                    Do_Statistics_Test_Math(sR1) : iG = 0

                Else
                    GlobalConsts.Add_to_ErrorLogFileName("Sub: Do_Statistics_Test_Process() if ik<0 ")
                End If
            Catch ex As Exception
                ' Read timeouts are expected while waiting for data and are not logged.
                sExMsg = ex.Message : If sExMsg.IndexOf("Read Error: Timeout error") < 0 Then GlobalConsts.Add_to_ErrorLogFileName("Sub: Do_Statistics_Test_Process()  ex = " & sExMsg)
            End Try
            ' A correction-factor save requested by button is applied here between reads. The
            ' value is copied to txtCorrectionFactor and Save_Board_Flag is set. A pass ending at
            ' No_cr skips this check.
            If SaveToBoardCorrectionFactor_flag Then
                txtCorrectionFactor.Text = LbLCorrectionFactor.Text : Save_Board_Flag = True
                SaveToBoardCorrectionFactor_flag = False
            End If
' DoEvents lets other handlers run, which is the only way RunStatistics_Test_Flag can change while
' this loop runs.
No_cr:      Application.DoEvents()
        End While
        ' Switches get-results-immediately back off when the test ends.
        ik = Do_GetResultsimmediately(False) ''Setting R=0 (using only when iGetResultsImmediately = 1)
        LbLDynamicWeight.Text = "Not Ready"

    End Sub
    ''' <summary>
    ''' Only sets a request flag; Do_Statistics_Test_Process applies it inside its loop.
    ''' </summary>
    Private Sub btnSaveToBoardCorrFactor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveToBoardCorrFactor.Click
        SaveToBoardCorrectionFactor_flag = True
    End Sub
    Public Sub SaveToBoardCorrectionFactor()
        If_fParam_is_New_Then_Save_to_Board(txtCorrectionFactor, fCorrectionFactor, cWCorrectionFactor, ProgressBar1)
    End Sub

    ''' <summary>
    ''' Validates the correction factor against its limits into fCorrectionFactor, for edits in
    ''' txtCorrectionFactor3.
    ''' </summary>
    Private Sub txtCorrectionFactor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCorrectionFactor3.TextChanged
        'call the common method
        'in order to fix what sender enters. 
        Txt_box_Changed(sender, fCorrectionFactor_min, fCorrectionFactor_Max, fCorrectionFactor)
    End Sub

    ''' <summary>
    ''' Holds the button caption while the button reads "Confirm", so the second click can restore
    ''' it.
    ''' </summary>
    Private sManualStaticWeightCaption As String = ""
    ''' <summary>
    ''' First click opens txtStaticWeight for typing a static weight by hand and enables
    ''' calibration. The second click, on "Confirm", locks the box and restores the caption.
    ''' </summary>
    Private Sub btnManualStaticWeight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnManualStaticWeight.Click
        If btnManualStaticWeight.Text = "Confirm" Then
            ManualStaticWeight_flag = False
            txtStaticWeight.ReadOnly = True
            btnManualStaticWeight.Text = sManualStaticWeightCaption
            Exit Sub
        End If
        sManualStaticWeightCaption = btnManualStaticWeight.Text
        btnManualStaticWeight.Text = "Confirm" : ManualStaticWeight_flag = True
        txtStaticWeight.ReadOnly = False : btnRunCalibProcess.Enabled = True
        iStartStaticWeightTime = 2
    End Sub
    ''' <summary>
    ''' If Get_Actual_weight_result throws, G_Flag stays set, so the next call tries again.
    ''' </summary>
    Public Sub Do_G_Flag()
        If G_Flag Then
            Try
                DLEDResultWeight.Text = Get_Actual_weight_result()
                G_Flag = False
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Sends "w" and handles the reply. READY shows 999999 with a two-second highlight; otherwise a
    ''' StartErr code is read into LbLErrorCode. The routine then switches get-results-immediately
    ''' off and turns the result panel green. Each failure is logged and ends the routine.
    ''' </summary>
    Public Sub Do_Small_w()
        Dim MostLeft As Single : Dim MostRight As Single : Dim Width As Single : Dim SkewAngle As Single
        Dim ik, i, [iN] As Integer : Dim sR1 As String : Dim sExMsg As String : Dim iBadError As Boolean : Dim S As String
        Dim sFuncName As String = "S: Do_Small_w: " : Dim sPlace As String = "P: " : Dim sErr As String = "E: "
        iBadError = False
        Try
            m_CommPort.WriteCOM("w") : Delay(250)
            ik = m_CommPort.ReadCOM(cD_CowSamplingRate)
            If ik > 0 Then
                sR1 = m_CommPort.InputStreamString
                ' The reply must contain the echoed "w" and CR to be accepted.
                If sR1.IndexOf("w" & vbCr) >= 0 Then
                    If sR1.IndexOf("READY") >= 0 Then
                        m_CommPort.ClearInputBuffer()
                        DLEDResultWeight.Text = "999999"
                        GrResultWeight.BackColor = System.Drawing.Color.GreenYellow : GrResultWeight.Refresh()
                        ' Twenty rounds of 100 ms each keep the highlight visible for about two
                        ' seconds while the form stays responsive.
                        For ik = 1 To 20
                            Application.DoEvents()
                            Me.Refresh() : Delay(100)
                        Next
                    Else
                        i = sR1.IndexOf("StartErr =")
                        If i >= 0 Then
                            ' i + 10 skips the ten characters of "StartErr =", and the rest of the
                            ' reply is taken as the code.
                            S = sR1.Substring(i + 10)
                            If IsNumeric2(S) Then iStartError = S : LbLErrorCode.Text = iStartError
                        End If
                    End If

                    ik = Do_GetResultsimmediately(False) ''Setting R=0 (using only when iGetResultsImmediately = 1)
                    ' A nonzero result exits before the panel turns green, so it stays
                    ' GreenYellow.
                    If ik <> 0 Then GlobalConsts.Add_to_ErrorLogFileName("S: " & sFuncName & " P: " & "If ik <> 0 Then E: " & "ik" & ik) : Exit Sub
                    GrResultWeight.BackColor = System.Drawing.Color.Green : GrResultWeight.Refresh()

                Else
                    GlobalConsts.Add_to_ErrorLogFileName("S: " & sFuncName & " P: " & "If sR.IndexOf(w & cCR) >= 0 Then E: " & "sR" & sR1) : Exit Sub
                End If
            Else
                GlobalConsts.Add_to_ErrorLogFileName("S: " & sFuncName & " P: " & "If ik <= 0 Then E: " & "ik" & ik) : Exit Sub
            End If
        Catch ex As Exception
            sExMsg = ex.Message
            If sExMsg.IndexOf("Read Error: Timeout error") < 0 Then GlobalConsts.Add_to_ErrorLogFileName("S: " & sFuncName & " P: " & "catch E: sExMsg" & sExMsg)
        End Try

    End Sub
    ''' <summary>
    ''' Prepares operate mode: line lengths and split size for the output layout, counters, the
    ''' static weight and timers. TimerMainLoop then takes over the processing.
    ''' </summary>
    Public Sub Do_Operate_process_with_Outputs()
        Dim sFuncName As String = "S: Do_Operate_process_with_Outputs: " : Dim sPlace As String = "P: " : Dim sErr As String = "E: "
        ' Below N_Flag_N_W the lengths are RJT_IN_UNDER and 58; otherwise they are 41 and 56.
        If giResolIndex < N_Flag_N_W Then
            L_Len47 = RJT_IN_UNDER : L_Len62 = 58
        Else
            L_Len47 = 41 : L_Len62 = 56
        End If
        ispMaxSplitSize = 6
        GrEstimates.Visible = False
        If iShow_Reliability_Estimate = 1 Then
            ' Options add to the base lengths. At 41/56 with both options on, the lengths become
            ' 58/73 and the split size ends at 7, because the rejecting line runs last.
            L_Len47 = L_Len47 + 14 : L_Len62 = L_Len62 + 14 : ispMaxSplitSize = 8 : GrEstimates.Visible = True
        End If
        If iShow_ReJecting = 1 Then L_Len47 = L_Len47 + 3 : L_Len62 = L_Len62 + 3 : ispMaxSplitSize = 7
        ' The correction factor restarts at 1 for each operate run.
        fCorrectionFactor = 1
        Do_Big_V() : fDynWgt = 0 : fSumDynWgt = 0 : iDynCounter = 0  ' because it changes by btnSaveToBoardCorrFactor
        ' CSng throws here if txtStaticWeight is not numeric, and nothing in this routine catches
        ' it.
        fStaticWgt = CSng(txtStaticWeight.Text) : GrResultWeight.BackColor = System.Drawing.Color.Green
        iOperateCounter = 0 : DLED_CurWgt_StartTime = GetTickCount() : Start_Timer_Loop_counter = GlobalConsts.GetTickCount() : Timer_Loop_counter = 0
        ' Places LbLWeight exactly over the current-weight display.
        LbLWeight.Top = DLED_CurWgt.Top : LbLWeight.Left = DLED_CurWgt.Left : LbLWeight.Width = DLED_CurWgt.Width : LbLWeight.Height = DLED_CurWgt.Height
        toolTip1.SetToolTip(btnStartOperate, csAppl_is_STARTED)
        Init_Do_mainLoop()
        While RunOperate_Flag
            Exit While
        End While
        TimerMainLoop.Enabled = True
    End Sub

    ''' <summary>
    ''' Refused while advanced mode is running, with a message asking to stop it first.
    ''' </summary>
    Public Sub StartOperate()
        If iCurrApplStatus = ciApplStatusAdvanced_Start Then
            lblErrMessage.Text = csErrMessageClickAdvanced_Stop : lblErrMessage.Visible = True
        Else
            RunOperate_Flag = True : btnStartOperate.Text = csStopOperate : lblErrMessage.Text = "" : lblErrMessage.Visible = False
            iCurrApplStatus = ciApplStatusOperateStart : btnShowDetails.Text = csLast_BOX
        End If
        GrLogging.Enabled = True
    End Sub
    Public Sub StopOperate()
        btnStartOperate.Text = "Start" : RunOperate_Flag = False : OKCorrectionFactor_Flag2 = False
        ' Only the stop-request message is cleared; any other error text stays.
        If lblErrMessage.Text = csClickStopOperate Then lblErrMessage.Text = ""
        iCurrApplStatus = ciApplStatusOperateStop : btnShowDetails.Text = csComing_Data
        Do_GraphNoise_tooltip()

        GrLogging.Enabled = False
    End Sub

End Class
