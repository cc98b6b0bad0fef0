' The Operate-mode loop: the readings, lamps and queued requests of the stopped loop, then each new
' result of the board into the result display, history, timing, totals, statistics and log.
Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER

    ' Set once the start of operating is prepared; cleared by any pass while stopped.
    Private Operate_Set_Up_Flag As Boolean

    Public Sub Do_mainLoop_Operate()
        Try
            iWgt_result_PrevCounter = iWgt_result_counter
            Do_mainLoop_Start()
            If Not RunOperate_Flag OrElse btnSuspendResume.Text = csResume Then Exit Sub
            If Not Operate_Set_Up_Flag Then
                Operate_Set_Up_Flag = True
                Do_Operate_process_with_Outputs()
                ' It switches the timer on; it stays off until this pass ends.
                TimerMainLoop.Enabled = False
                iStartError = 0
                Do_Small_w()
                If iStartError > 0 Then Do_Start_Error()
                ' The next pass reopens the port that "w" left closed.
                iWgt_result_counter = -1 : Exit Sub
            End If
            Do_G_Flag()
            Do_P_Flag()
            If Flag_LstbxHistory_KeyDown Then Flag_LstbxHistory_KeyDown = False : Do_LstbxHistory_KeyDown(eKeyLstHist)
            If ErrorClear_Flag Then
                ErrorClear_Flag = False
                LbLErrorCode.Text = "0" : GrErrors.BackColor = SystemColors.Control : GrErrors.Text = "Last Error"
            End If
            If Flag_Manual_zero Then Flag_Manual_zero = False : Do_Manual_Zero()
            ' Start/Stop is disabled only while the Advanced statistics run.
            If Flag_User_clicked_Stop_Operate Then
                Flag_User_clicked_Stop_Operate = False
                lblErrMessage.Text = csErrMessageClickAdvanced_Stop : lblErrMessage.Visible = True : Timer_counter = 40
            End If
            ' Logging: Start has made its file; Save appends the unsaved boxes; Stop may save them first.
            If Flag_Logg_Select_File Then Flag_Logg_Select_File = False : Flag_CreateLogFile_Name = False
            If Flag_CreateLogFile_Name Then Flag_CreateLogFile_Name = False : AppendLoggingFile(iStartLoggingIndex)
            If Flag_Logging_Save_and_Stop OrElse Flag_Logging_Stop Then
                If Flag_Logging_Save_and_Stop AndAlso iUnSavedLoggingCounter > 0 Then AppendLoggingFile(iStartLoggingIndex)
                AppendLoggingFileButton(csLoggStop)
                Flag_Logging_Save_and_Stop = False : Flag_Logging_Stop = False
                Do_Logging_Stop()
            End If
            ' With results sent at once the statistics take them in Do_Statistics_Test_Process.
            If RunStatistics_Test2_Flag AndAlso ChkGetResultsimmediately.Checked Then RunStatistics_Test_Flag = True
            Do_New_Result()
            Do_Pause(gfWgt_current)
        Catch ex As Exception
            Add_to_ErrorLogFileName(sModule & " Do_mainLoop_Operate: " & ex.Message)
        End Try
    End Sub

    ' A new result: the board's result counter (field 0 of its "T" line) is ahead of the program's.
    Private Sub Do_New_Result()
        Dim sT() As String = Get_Timing_Fields(Get_Last_TimingString("T"), fCard_version)
        If sT Is Nothing Then Exit Sub
        Dim iBoard As Integer = CInt(sT(0))
        ' The first count of a run: results the board made before it are not this run's.
        If iWgt_result_counter < 0 Then iWgt_result_counter = iBoard : iStartWgt_result_counter = iBoard : Exit Sub
        ' A count below the program's: the board's totals were cleared or it was reset.
        If iBoard < iWgt_result_counter Then iWgt_result_counter = iBoard
        If iBoard = iWgt_result_counter Then Exit Sub
        Dim sWgt As String = Get_Actual_weight_result()
        If Not IsNumeric2(sWgt) Then Exit Sub
        If iBoard > iWgt_result_counter + 1 Then Add_to_ErrorLogFileName(sModule & " results " & (iWgt_result_counter + 1) & " to " & (iBoard - 1) & " missed")
        iWgt_result_counter = iBoard : iOperateCounter += 1
        If Flag_Logg_Simulation_Result Then sWgt = Get_Simulation_WGT_Result(sWgt & vbTab).Split(CChar(vbTab))(0)
        Dim fWgt As Single = Single.Parse(sWgt, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture)
        sWgt = fWgt.ToString(gsCurResolutionFormat)
        DLEDResultWeight.Text = sWgt : sActual_result_weight = sWgt
        Dim iErr As Integer = Get_Result_ErrorCode(fWgt, sT)
        LbLErrorCode.Text = CStr(iErr) : GrErrors.Text = "Error of Box #" & iBoard
        If iErr = 0 Then GrErrors.BackColor = SystemColors.Control Else GrErrors.BackColor = Color.Red
        sPL_MN = Get_Reject_Prefix(fWgt, fMinWeight, fMaxWeight, iRejecting_BRD)
        LstbxHistory.Items.Add(sPL_MN & " " & iBoard & " " & sWgt.PadLeft(10))
        LstbxHistoryWgt.Items.Add(sWgt)
        While LstbxHistory.Items.Count > Math.Max(1, iMaxItemsLast)
            LstbxHistory.Items.RemoveAt(0) : LstbxHistoryWgt.Items.RemoveAt(0)
        End While
        LstbxHistory.SelectedIndex = LstbxHistory.Items.Count - 1 : Do_ShowDetails_Enabled(True)
        ' The graph file of the last box belongs to the box before.
        If IO.File.Exists(csGraph_Last_box_file_name) Then IO.File.Delete(csGraph_Last_box_file_name)
        Do_Statistics_TestF_Math(sWgt)
        If RunStatistics_Test2_Flag AndAlso ChW_sisma_Exist_Flag Then Do_Statistics_Test2_Math(sWgt)
        If LogArr_Timing_Err Is Nothing OrElse LogArr_Timing_Err.Length <= LogArrIndex Then ReDim Preserve LogArr_Timing_Err(LogArrIndex)
        Do_Timing(0, 0)
        Do_TotalSummery()
        fTotalWgt_result += fResultWeight : LbLTotalWeight.Text = fTotalWgt_result.ToString(gsCurResolutionFormat)
        BtnClearTotalWeight.Enabled = True
        Do_Last_Average()
        fStdDevResult = Get_Deviation() : fAverageResult = fAveragePassLast
        Do_Stability_Operate_Result()
        Do_Vibration_FailError(iOperateCounter)
    End Sub

    ' The fields of a timing line: result counter, IN-sensor, between-sensors and OUT-sensor ms and,
    ' from card version 4.02, time on scale; Nothing for no reply or a line of the wrong length.
    Private Shared Function Get_Timing_Fields(ByVal sLine As String, ByVal fVersion As Single) As String()
        Dim s() As String = sLine.Split(ChrW(13))(0).Trim().Replace(" ", "").Split(ChrW(9))
        Dim iFields As Integer = 5
        If CInt(100 * fVersion) < ciApplStatusAdvanced_Stop Then iFields = 4
        If s.Length <> iFields Then Return Nothing
        For Each f As String In s
            If Not IsNumeric2(f) Then Return Nothing
        Next
        Return s
    End Function

    ' The error code of a result as FrmErrorDescription explains it: the first limit broken by its
    ' weight (403 under the min., 405 over the max.), its relevant time on scale (407/409) or its IN
    ' or OUT-sensor time (411/413, 415/417); 0 when it keeps them all.
    Private Function Get_Result_ErrorCode(ByVal fWgt As Single, ByVal sT() As String) As Integer
        Dim iIn As Integer = CInt(sT(1)), iOut As Integer = CInt(sT(3))
        Dim iScale As Single = fMinTimeOnScale
        If sT.Length > 4 Then iScale = CSng(sT(4))
        If fWgt < fMinWeight Then Return 403
        If fWgt > fMaxWeight Then Return 405
        If iScale < fMinTimeOnScale Then Return 407
        If iScale > fMaxTimeOnScale Then Return 409
        If iIn < iSensorMinTime Then Return 411
        If iIn > iSensorMaxTime Then Return 413
        If iOut < iSensorMinTime Then Return 415
        If iOut > iSensorMaxTime Then Return 417
        Return 0
    End Function

    ' The reject decision: "+" over the max. weight, "-" under the min. weight when the board's reject
    ' type sends that case to an output (23 inside/outside, 13 under/over, 53 inside/over, 43
    ' inside/under); " " otherwise, and with rejecting off (0).
    Private Shared Function Get_Reject_Prefix(ByVal fWgt As Single, ByVal fMin As Single, ByVal fMax As Single, ByVal iType As Integer) As String
        If fWgt > fMax AndAlso (iType = RJT_IN_OUT OrElse iType = RJT_UNDER_OVER OrElse iType = RJT_IN_OVER) Then Return "+"
        If fWgt < fMin AndAlso (iType = RJT_IN_OUT OrElse iType = RJT_UNDER_OVER OrElse iType = RJT_IN_UNDER) Then Return "-"
        Return " "
    End Function

    ' Manual zero in static mode: "Z" (this program's letter for the board's zero), answered "Z"+CR.
    Private Sub Do_Manual_Zero()
        Dim bOk As Boolean
        m_CommPort.ClearInputBuffer()
        WriteCOM_RS485("Z")
        Delay(ci_MaxItemsLastGraph)
        Try
            bOk = m_CommPort.ReadCOM(3) > 1 AndAlso m_CommPort.InputStreamString.StartsWith("Z" & vbCr)
        Catch ex As Exception
        End Try
        If bOk Then lblErrMessage.Text = "" Else lblErrMessage.Text = "Manual zero: the board does not answer"
        lblErrMessage.Visible = Not bOk : Timer_counter = 40
    End Sub

    ' Requests that wait for the loop in both modes; each pass of Do_mainLoop_Start ends with them.
    ' Like the queued requests there, they are acted on only once the check at its top has succeeded.
    Private Sub Do_Loop_Requests()
        If Not RunOperate_Flag Then Operate_Set_Up_Flag = False
        If btnSuspendResume.Text = csResume OrElse Not ChW_sisma_Exist_Flag Then Exit Sub
        If Flag_ClickStopStatistic Then Flag_ClickStopStatistic = False : ClickStopStatistics()
        If SaveCorrectionFactorToboard_Flag Then SaveCorrectionFactorToboard_Flag = False : SaveCorrectionFactorToboard()
        If FLAG_Save2Board_New_Corr_Factor Then
            FLAG_Save2Board_New_Corr_Factor = False
            ' Save2Board_New_Corr_Factor stops operating first; when stopped only its saving is left.
            If RunOperate_Flag Then Save2Board_New_Corr_Factor() Else txtCorrectionFactor.Text = LbLCorrectionFactorCalib.Text : Save_to_Board()
        End If
    End Sub

End Class
