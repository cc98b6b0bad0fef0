' Form logic for a weigher's parameter screen. Text-box handlers pass each edit to Txt_box_Changed
' with that field's bounds. Click handlers record which parameter is being edited. The save, undo
' and clear buttons mostly raise shared flags such as Save_Board_Flag, Flag_Do_UnDo and
' ClearTotalSummery_Flag rather than doing the work inline. Save_to_Board and the undo button both
' stop early when First_ClickResume(3) is true. A graph file gets its header from
' PrintCaption_4_Graph_file and its trailer from PrintFoot_4_Graph_file, which closes the file
' number, so the caption must come first and the foot last.
Imports SDMan
Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form
    Public Sub Select_SensorPolarity(ByVal sender As Object)
        Dim iTagNum As Integer

        ' sender is late-bound, so its Tag must hold a value that converts to Integer; the same
        ' number becomes the polarity index shown in TxtSensorPolarityIndex.
        iTagNum = sender.tag
        TxtSensorPolarityIndex.Text = iTagNum
        SetBackColorForSensorPolarity_Index()
        ' Tag 0 shows the free-sensor label as a red "On"; every other tag shows a gray "Off".
        If iTagNum = 0 Then
            LbLFreeSensor.BackColor = Color.Red
            LbLFreeSensor.ForeColor = Color.White
            LbLFreeSensor.Text = "On"
        Else
            LbLFreeSensor.BackColor = Color.Gray
            LbLFreeSensor.ForeColor = Color.White
            LbLFreeSensor.Text = "Off"
        End If
    End Sub

    Private Sub ReadFromFileCheckCatchParameters()
        Dim iFnum As Integer
        Dim sLine As String
        Dim sValueStr As String
        Try
            ' The file name is relative, so it resolves against the process's current directory;
            ' when the file is absent the method does nothing.
            If System.IO.File.Exists("FileCheckCatchParameters.txt") Then
                ' FreeFile returns the next unused file number, which the later FileClose calls
                ' release.
                iFnum = FreeFile()
                FileOpen(iFnum, "FileCheckCatchParameters.txt", OpenMode.Input)
                ' The first three lines are read only to move past them; the values start on the
                ' fourth line.
                sLine = LineInput(iFnum)
                sLine = LineInput(iFnum)
                sLine = LineInput(iFnum)
                sLine = LineInput(iFnum)
                ' Each of the value lines is expected in "name: value" form, which
                ' Get_fValue_After_Char parses.
                sValueStr = Get_fValue_After_Char(sLine)
                sLine = LineInput(iFnum)
                sValueStr = Get_fValue_After_Char(sLine)
                sLine = LineInput(iFnum)
                sValueStr = Get_fValue_After_Char(sLine)
                sLine = LineInput(iFnum)
                sValueStr = Get_fValue_After_Char(sLine)
                sLine = LineInput(iFnum)

                sValueStr = Get_fValue_After_Char(sLine)

                sLine = LineInput(iFnum)
                FileClose(iFnum)
            End If
        Catch exc As Exception
            ' A file with too few lines makes LineInput raise an end-of-file error; closing here
            ' keeps the file number from staying open after the failure.
            FileClose(iFnum)
        End Try
    End Sub
    Public Sub Un_Do_Operate_parameters()
        Dim ctrl2 As System.Windows.Forms.Control
        Dim iIndex As Integer
        Dim ctrlName As String
        Dim sTag As String
        Dim color_orig As Color

        ' Hidden forms are skipped, so the marking below happens only while the screen is shown.
        If Me.Visible = False Then Return


        For Each ctrl2 In Coll
            ctrlName = ctrl2.Name
            color_orig = ctrl2.BackColor
            ' LightGray back color is the marker that selects controls here; any other color
            ' leaves the control's flag untouched.
            If color_orig.Equals(Color.LightGray) Then

                sTag = ctrl2.Tag
                ' Only numeric tags are used, and the tag value is the slot in
                ' bReadAfterSave_Flag, so it must lie within that array's bounds.
                If IsNumeric2(sTag) = True Then
                    iIndex = CInt(sTag)
                    bReadAfterSave_Flag(iIndex) = 1
                End If
            End If
        Next
    End Sub
    Public Sub Save_to_Board()
        ' While operation is running (the button offers the stop text), the info label shows that
        ' the general text plus the end-of-operate text applies.
        If btnStartOperate.Text = csStopOperate Then


            LbLOperator_parameters_Info.Text = LbLGeneralInfo_Text + LbLGeneralInfo_Text_EndOperate
            LbLOperator_parameters_Info.Visible = True
        End If

        ' When First_ClickResume(3) is true nothing is validated or flagged.
        If First_ClickResume(3) Then
        Else
            ' Tick counts are stored before validation and after a successful one, bracketing the
            ' time the checks took.
            iTime_SavetoBoard(0) = GetTickCount

            Do_txt_enabled(False)
            If Validation_Test_Before_save2board() = True Then
                ' Values still marked yellow stop the save even after validation passes; this
                ' method only raises Save_Board_Flag and writes nothing itself.
                If Are_data_With_Yellow_BC() Then Return
                Save_Board_Flag = True
                iStartError = 0
                iTime_SavetoBoard(1) = GetTickCount
            End If
        End If


    End Sub

    Public Sub Locate_IO_Frames(ByVal Flag As Boolean)
        ' True places the output and input frames at fixed spots and sizes the history list to 11
        ' rows.
        If Flag = True Then
            GrOutputs.Top = 240
            GrOutputs.Left = 5
            GrInputs.Top = 293
            GrInputs.Left = 5
            GrHistory.Height = 220
            LstbxHistory.Height = 11 * LstbxHistory.ItemHeight
        Else
            GrTotalWeight.Text = "Total Weight ( " + sUnit_Text + " )"
            ' Centres GrTotalWeight across the span from GrOutputs' left edge to GrInputs' right
            ' edge, e.g. lefts 5 and 200, GrInputs width 180, GrTotalWeight width 150: 5 + (200 -
            ' 5 + 180 - 150) * 0.5 = 117.5, stored as 118.
            GrTotalWeight.Left = GrOutputs.Left + (GrInputs.Left - GrOutputs.Left + GrInputs.Width - GrTotalWeight.Width) * 0.5
            ' The history frame grows with the outputs frame, e.g. an outputs height of 50 gives
            ' 293 + 90 = 383.
            GrHistory.Height = 293 + 1.8 * GrOutputs.Height
            LstbxHistory.Height = 21 * LstbxHistory.ItemHeight
            GrHistory.Text = "Last History (#   " + sUnit_Text + " )"
            ' The final list height is the frame height minus twice the list's top offset, which
            ' leaves equal space above and below the list.
            LstbxHistory.Height = GrHistory.Height - 2 * LstbxHistory.Top
        End If

    End Sub
    Private Sub BtnClearTotalWeight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnClearTotalWeight.Click
        ' Only the flag is set after confirmation; the totals and history are not cleared here.
        If Are_you_sure_ToClear("the Last History Results?") Then
            ClearTotalSummery_Flag = True
        End If
    End Sub

    Public Sub Show_MsgBox_Param_wereNotSavedToBoard()
        Dim Result As DialogResult
        Dim iPrevTabIndex As Integer

        ' The tab the user was moving to is kept so it can be restored after a confirmed save; the
        ' view first returns to the tab whose edits are unsaved.
        iPrevTabIndex = TbC_CHW_Parameters.SelectedIndex
        TbC_CHW_Parameters.SelectedIndex = Prev_tab_index
        Result = MessageBox.Show("Some parameters have changed. Do you want to save them?", "Attention!!!", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, CType(ciFilter_Max, MessageBoxDefaultButton))
        ' OK saves and then moves on to the requested tab; Cancel keeps the user on the previous
        ' tab.
        If Result = DialogResult.OK Then
            Save_to_Board()
            TbC_CHW_Parameters.SelectedIndex = iPrevTabIndex
        Else
            TbC_CHW_Parameters.SelectedIndex = Prev_tab_index
        End If

    End Sub
    Private Sub btnUnDoAllChanges_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnDoAllChanges.Click

        ' Uses the same First_ClickResume(3) guard as Save_to_Board, so undo is ignored in the
        ' same state.
        If First_ClickResume(3) Then Return

        Flag_Do_UnDo = True

    End Sub
    Private Sub LbLStartOperate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbLStartOperate.Click
        Flag_Stop_Operate_Log_File = True
    End Sub

    ''' <summary>
    ''' Writes the graph-file header to an already open file number; each call appends "&lt;&lt;" to
    ''' the shared sSensorEventsString, so repeated calls accumulate markers.
    ''' </summary>
    Private Sub PrintCaption_4_Graph_file(ByVal iFnum2 As Integer, ByVal ss As String, ByVal ss2 As String, ByVal ResFac_ As String, ByVal Unit_ As String)
        Dim sOrgTitle As String
        Dim sOrgWgtOutValue As String
        Dim sOrgDiffer As String
        Dim sOrgUsersNote As String
        Dim sOrgFilter1 As String
        Dim sOrgDecimator As String
        Dim sOrgFilter2 As String
        Dim sOrgNumberOfReadings As String


        sOrgTitle = "s_orgWgtIN"
        sOrgWgtOutValue = "s_orgWgtOUT"
        sOrgDiffer = "s_orgDiffer"
        sOrgUsersNote = "s_orgUsersNote"
        sOrgFilter1 = "s_orgFilter1"
        sOrgDecimator = "s_orgDecimator"
        sOrgFilter2 = "s_orgFilter2"
        sOrgNumberOfReadings = "s_orgNumberOfReadings"

        ' These fixed header lines are what gets written, together with the current filter and
        ' decimator text-box values.
        sOrgTitle = "m_strMinWgtIN:, 0"
        sOrgWgtOutValue = "m_strMinWgtOUT:, 0"
        sOrgDiffer = "DifferLimit:, 8"
        sOrgUsersNote = "User's Notes: No notes"
        sOrgFilter1 = "Filter1:, " + txtFilter1.Text
        sOrgDecimator = "Decimator:, " + txtDecimator.Text
        sOrgFilter2 = "Filter2:, " + txtFilter2.Text
        sOrgNumberOfReadings = "s_orgNumberOfReadings"

        sSensorEventsString = sSensorEventsString + "<<"
        PrintLine(iFnum2, "Timer2Interval, " + sSensorEventsString)

        PrintLine(iFnum2, "Actual Weight parameters: " + ss2)
        PrintLine(iFnum2, sOrgTitle)
        PrintLine(iFnum2, sOrgWgtOutValue)
        PrintLine(iFnum2, sOrgDiffer)
        PrintLine(iFnum2, sOrgUsersNote)
        PrintLine(iFnum2, sOrgFilter1)
        PrintLine(iFnum2, sOrgDecimator)
        PrintLine(iFnum2, sOrgFilter2)
        PrintLine(iFnum2, "Resolution_factor: " + ResFac_)
        PrintLine(iFnum2, "Unit: " + Unit_)
        ' Print adds no line end, so 10000000 completes the same record as the leading fields.
        Print(iFnum2, "-999999  0  0  0  0  ")
        PrintLine(iFnum2, 10000000)
    End Sub
    ''' <summary>
    ''' Writes the trailer and closes iFnum2, so it must be the last write to that file number.
    ''' </summary>
    Sub PrintFoot_4_Graph_file(ByVal iFnum2 As Integer, ByVal i_LastIndex As Integer)
        Dim k As Integer
        Dim Reading1_ms2 As Short
        Dim sEffectiveRate_ms As String
        Dim sCardVersion As String
        Dim sUnit As String
        Dim iSensorEventsStrLength As Single


        ' "-1, -1" opens the trailer section.
        PrintLine(iFnum2, "-1, -1")
        PrintLine(iFnum2, "StartDateTime:" & Get_Date_Time_string(LastWgtDateTime))
        PrintLine(iFnum2, "ELRELIO-WIM  ")
        k = i_LastIndex
        ' LbLBetweenSensorsTime.Text must parse as a Single here.
        iSensorEventsStrLength = CSng(LbLBetweenSensorsTime.Text)
        sEffectiveRate_ms = "0.08"
        ' The effective rate written is iIntegration shown as a number.
        sEffectiveRate_ms = CStr(1.0 * iIntegration)
        PrintLine(iFnum2, "Effective Rate: " & sEffectiveRate_ms & " (ms)")
        ' sCard_version must hold at least 14 characters for this Substring; the version actually
        ' printed is built from fCard_version.
        sCardVersion = sCard_version.Substring(0, 14)
        sCardVersion = "V" + fCard_version.ToString()
        ' Pads the unit text to 7 characters, e.g. "kg" plus 5 spaces; a unit longer than 7
        ' characters makes the padding count negative.
        sUnit = Cbx_Unit.Text + New String(" "c, 7 - Cbx_Unit.Text.Length)

        PrintLine(iFnum2, "Scanned: ")
        PrintLine(iFnum2, "Application-Versions : " + sApplicationName + "-V2.02, Card-Version : " + sCardVersion)
        PrintLine(iFnum2, "Port: " + LbLShortPortName.Text)
        PrintLine(iFnum2, "  36   49 0.0002 " + sUnit + "0.234   4.321")
        PrintLine(iFnum2, "Average Minimum Maximum Delta1 Delta2 Cnt1 Cnt2")
        PrintLine(iFnum2, " 1107  801  1398 -306  291  1  1")

        PrintLine(iFnum2, "Samples: " + i_LastIndex.ToString)
        ' k equals i_LastIndex, so the time line repeats the sample count.
        PrintLine(iFnum2, "Time, ms : " + k.ToString)
        Reading1_ms2 = 2
        PrintLine(iFnum2, "Reading1_ms2:," + Reading1_ms2.ToString)
        PrintLine(iFnum2, "IMS")
        FileClose(iFnum2)
    End Sub
    ''' <summary>
    ''' Builds a "dd/MM/&lt;year&gt; HH:mm:ss" string; each two-digit field adds 100 and drops the
    ''' first character, e.g. day 7 gives 107 and then "07".
    ''' </summary>
    Function Get_Date_Time_string(ByVal Date_Time As DateTime) As String
        Dim sDate_Time1 As String
        Dim sDate_Time2 As String

        sDate_Time2 = (100 + Date_Time.Day).ToString().Substring(1) + "/"
        sDate_Time1 = sDate_Time2
        sDate_Time2 = (100 + Date_Time.Month).ToString().Substring(1) + "/"
        sDate_Time1 = sDate_Time1 + sDate_Time2
        ' The year uses the same drop-first-character step, but the offset added is
        ' ciChW_sismaLimitTime rather than 100.
        sDate_Time2 = (ciChW_sismaLimitTime + Date_Time.Year).ToString().Substring(1) + " "
        sDate_Time1 = sDate_Time1 + sDate_Time2
        sDate_Time2 = (100 + Date_Time.Hour).ToString().Substring(1) + ":"
        sDate_Time1 = sDate_Time1 + sDate_Time2
        sDate_Time2 = (100 + Date_Time.Minute).ToString().Substring(1) + ":"
        sDate_Time1 = sDate_Time1 + sDate_Time2
        sDate_Time2 = (100 + Date_Time.Second).ToString().Substring(1)
        sDate_Time1 = sDate_Time1 + sDate_Time2

        Get_Date_Time_string = sDate_Time1

    End Function
    ''' <summary>
    ''' Returns True only when the click lands on a disabled control and the message label was
    ''' empty, so the message was newly placed.
    ''' </summary>
    Function Show_Msg_IfUser_Clicks_Disabled_Control(ByVal DisabledControl As Control, ByVal Msg As String) As Boolean
        Dim bClickedOnDisabeCtrl As Boolean
        bClickedOnDisabeCtrl = False

        ' Enabled controls return False at once, leaving the flag and the label as they were.
        If DisabledControl.Enabled = True Then
            Exit Function
        End If
        ' Cursor_X and Cursor_Y are compared directly with Top and Left, so they must be in the
        ' parent container's coordinates; the bottom edge is excluded but the right edge is
        ' included.
        If Cursor_Y >= DisabledControl.Top And Cursor_Y < DisabledControl.Top + DisabledControl.Height Then
            If Cursor_X >= DisabledControl.Left And Cursor_X <= DisabledControl.Left + DisabledControl.Width Then
                ' An existing message is kept rather than overwritten; the label is still shown,
                ' but the result stays False.
                If lblErrMessage.Text <> "" Then
                Else
                    lblErrMessage.Text = Msg
                    bClickedOnDisabeCtrl = True
                End If
                lblErrMessage.Visible = True
                lblErrMessage.Refresh()
                Timer_counter = 40
            Else
                ' A click outside the control resets User_Clicked_on_Form_Flag and hides the
                ' message.
                User_Clicked_on_Form_Flag = False
                lblErrMessage.Visible = False
            End If
        Else
            User_Clicked_on_Form_Flag = False
            lblErrMessage.Visible = False
        End If
        Show_Msg_IfUser_Clicks_Disabled_Control = bClickedOnDisabeCtrl

    End Function
    Private Sub txtShow_Reliability_Estimate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtShow_Reliability_Estimate.TextChanged
        ' Each TextChanged handler passes the box with that parameter's minimum, maximum and
        ' target variable.
        Txt_box_Changed(sender, iShow_Reliability_Estimate_Min, iShow_Reliability_Estimate_Max, iShow_Reliability_Estimate)
    End Sub
    Public Sub Set_Internal_parameters()
        Dim sTooltip As String
        sTooltip = ""
        sTooltip = "Sensor Sensitivity:"
        ' Each line break is written as LF followed by CR.
        sTooltip = sTooltip + ControlChars.Lf + ControlChars.Cr + "How long time a sensor has to be CONTINUOUSLY in ON (OFF) state"
        sTooltip = sTooltip + ControlChars.Lf + ControlChars.Cr + "in order to be considered as ON (OFF). Units: 57=1 ms."
        toolTip1.SetToolTip(txtBufferSize, "BufferSize")
        toolTip1.SetToolTip(TxtSensorEndDelay, sTooltip)
        toolTip1.SetToolTip(txtShow_Reliability_Estimate, "Show_Reliability_Estimate")
        toolTip1.SetToolTip(txtGraphNoiseSize, "GraphNoiseSize")
    End Sub
    Public Function Get_fValue_After_Char(ByVal str As String) As String
        Dim iPos As Integer
        Dim sCorrectValue As String
        Dim fValue As Single

        ' IndexOf returns -1 when ": " is missing, giving 1, so iPos > 2 holds only when the
        ' separator exists past position 0; e.g. "Filter1: 12.5" gives 9 and "12.5".
        iPos = str.IndexOf(": ") + 2
        If iPos > 2 Then
            sCorrectValue = str.Substring(iPos)
            If IsNumeric2(sCorrectValue) Then
                fValue = Convert.ToSingle(sCorrectValue)
            Else
                fValue = 0
            End If
        Else
            fValue = 0
        End If
        ' The Single is returned as a String, so non-numeric or separator-less input yields the
        ' text of 0.
        Get_fValue_After_Char = fValue

    End Function
    Private Sub LbLErrorCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbLErrorCode.Click
        Show_ErrorList()
    End Sub
    Private Sub Show_ErrorList()
        Dim iErrorCode As Integer
        Dim iErrHHeight As Integer


        ' The description window is created and filled only once while the flag is set; later
        ' calls reuse it and restore it if minimized.
        If Flag_Frm_ErrorDescription_OPEN = False Then
            Frm_ErrorDescription = New FrmErrorDescription
            Frm_ErrorDescription.Show()
            ' The texts are read below; they are built here too, as Activated may come later.
            Frm_ErrorDescription.Init_500ErrorArray()
            Flag_Frm_ErrorDescription_OPEN = True

        Else
            Frm_ErrorDescription.BringToFront()
            Frm_ErrorDescription.WindowState = FormWindowState.Normal
        End If
        ' LbLErrorCode.Text must be an integer string; 0 selects the full list.
        iErrorCode = Convert.ToInt32(LbLErrorCode.Text)

        If iErrorCode = 0 Then
            Frm_ErrorDescription.LbLErrorDescription.Text = Frm_ErrorDescription.sTotalErrorList
            Dim ierrHeight As Integer
            ' Label and window heights scale with one line's height taken from LbLAutoSize, minus
            ' 2 pixels.
            ierrHeight = CInt(Frm_ErrorDescription.LbLAutoSize.Height) - 2
            Frm_ErrorDescription.LbLErrorDescription.Height = ierrHeight * ci_MaxItemsLastGraph
            iErrHHeight = Frm_ErrorDescription.i500ErrorHeight(0)
            iErrHHeight = ierrHeight * CDbl(Frm_ErrorDescription.iTotalNumberOfStrings)
            Frm_ErrorDescription.Height = 1 * iErrHHeight
            Frm_ErrorDescription.Text = "All Errors Description List"
            Frm_ErrorDescription.LbLErrorDescription.TextAlign = ContentAlignment.MiddleLeft
            Frm_ErrorDescription.AutoScroll = True
        Else
            Frm_ErrorDescription.Text = "Error Description"
            Frm_ErrorDescription.AutoScroll = False
            ' Codes above ciDecimatorMax all show the same fixed text at height 100.
            If iErrorCode > ciDecimatorMax Then
                Frm_ErrorDescription.LbLErrorDescription.Text = "More than one item on scale "
                Frm_ErrorDescription.LbLErrorDescription.TextAlign = ContentAlignment.MiddleCenter
                iErrHHeight = 100
            Else
                If iErrorCode Mod 2 = 1 Then
                    ' Odd codes strictly between ciApplStatusAdvanced and 500 index s500ErrorArray
                    ' and i500ErrorHeight by their offset from ciApplStatusAdvanced.
                    If iErrorCode > ciApplStatusAdvanced And iErrorCode < 500 Then
                        Frm_ErrorDescription.LbLErrorDescription.Text = Frm_ErrorDescription.s500ErrorArray(iErrorCode - ciApplStatusAdvanced)
                        iErrHHeight = (Frm_ErrorDescription.i500ErrorHeight(iErrorCode - ciApplStatusAdvanced))
                        Frm_ErrorDescription.LbLErrorDescription.TextAlign = ContentAlignment.MiddleCenter
                    End If
                Else
                    Frm_ErrorDescription.LbLErrorDescription.Text = Frm_ErrorDescription.Get_Start_ErrorList(iErrorCode)
                    ' Even codes fetch their text from Get_Start_ErrorList; when it has at least 3
                    ' characters, everything after the first three is also shown in lblErrMessage.
                    If Frm_ErrorDescription.LbLErrorDescription.Text.Length >= 3 Then
                        lblErrMessage.Text = Frm_ErrorDescription.LbLErrorDescription.Text.Substring(3)
                        lblErrMessage.Visible = True
                        iErrHHeight = 155

                    End If
                End If
            End If
        End If
        Frm_ErrorDescription.LbLErrorDescription.Height = iErrHHeight
        ' For code 0 the window height was already set from the string count, so only nonzero
        ' codes size the window from the label plus 77.
        If iErrorCode <> 0 Then
            Frm_ErrorDescription.Height = Frm_ErrorDescription.LbLErrorDescription.Height + Frm_ErrorDescription.LbLErrorDescription.Top + 77

        End If

    End Sub
    Private Sub ChkGetResultsimmediately_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkGetResultsimmediately.Click
        ChkGetResultsimmediately__Click()
    End Sub
    Private Sub txtMaxTimeOnScale_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxTimeOnScale.TextChanged
        ' Max time on scale and impact-in time also run Test_Start_Error128 after validation,
        ' since both take part in that check.
        Txt_box_Changed(sender, fMaxTimeOnScale_min, fMaxTimeOnScale_Max, fMaxTimeOnScale)
        Test_Start_Error128()
    End Sub
    Private Sub txtIgnoreIN_time_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIgnoreIN_time.TextChanged
        Txt_box_Changed(sender, fImpact_In_min, fImpact_In_Max, fImpact_In)
        Test_Start_Error128()
    End Sub
    Private Sub txtSensorMaxTime_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSensorMaxTime.TextChanged
        Txt_box_Changed(sender, iSensorMaxTime_min, iSensorMaxTime_Max, iSensorMaxTime)
    End Sub
    Private Sub txtIgnoreOUT_time_ms_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIgnoreOUT_time_ms.TextChanged
        Txt_box_Changed(sender, fIgnoreOUT_time_ms_min, fIgnoreOUT_time_ms_Max, fIgnoreOUT_time_ms)
    End Sub
    Private Sub txtMaxWeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxWeight.TextChanged
        Txt_box_Changed(sender, fMaxWeight_min, fMaxWeight_Max, fMaxWeight)
    End Sub
    Private Sub txtMinWeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinWeight.TextChanged
        Txt_box_Changed(sender, fMinWeight_min, fMinWeight_Max, fMinWeight)
    End Sub
    Private Sub txtMaxTimeOnScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxTimeOnScale.Click
        ' gsdrSender records which parameter is being edited before Click_Text_Box runs with the
        ' group box that holds it.
        gsdrSender = sdrSender.MaxTimeOnScale
        Click_Text_Box(sender, GrScaleTiming)
    End Sub
    Private Sub txtSensorMinTime_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSensorMinTime.TextChanged
        Txt_box_Changed(sender, iSensorMinTime_min, iSensorMinTime_Max, iSensorMinTime)
    End Sub
    Private Sub txtSensorMaxTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSensorMaxTime.Click
        gsdrSender = sdrSender.SensorMaxTime
        Click_Text_Box(sender, GrScaleTiming)
    End Sub
    Private Sub txtSensorMinTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSensorMinTime.Click
        gsdrSender = sdrSender.SensorMinTime
        Click_Text_Box(sender, GrScaleTiming)
    End Sub
    Private Sub txtMinWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinWeight.Click
        gsdrSender = sdrSender.MinValidWgt
        Click_Text_Box(sender, GrWeight_Limits)
    End Sub
    Private Sub txtMaxWeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxWeight.Click
        gsdrSender = sdrSender.MaxValidWgt
        Click_Text_Box(sender, GrWeight_Limits)
    End Sub
    Private Sub txtIgnoreIN_time_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIgnoreIN_time.Click
        gsdrSender = sdrSender.ImpactTimeIn
        Click_Text_Box(sender, GrScaleTiming)
    End Sub
    Private Sub txtImpact_OUT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        gsdrSender = sdrSender.ImpactTimeOut
        Click_Text_Box(sender, GrScaleTiming)
    End Sub
    Public Sub WriteCOM_RS485(ByVal sCMD As String)
        Dim s_CMD As String
        s_CMD = sCMD
        ' Only one-character commands are sent; longer or empty strings are ignored.
        If sCMD.Length = 1 Then
            ' With a positive RS485 address the character is sent five times, e.g. "S" becomes
            ' "SSSSS"; at address zero or below a single character goes out.
            If CurrRS485Address > 0 Then
                s_CMD = s_CMD + sCMD
                s_CMD = s_CMD + sCMD
                s_CMD = s_CMD + sCMD
                s_CMD = s_CMD + sCMD
                m_CommPort.WriteCOM(s_CMD)
            Else
                If SerialPortAddr0_FLag Then
                    m_CommPort.WriteCOM(s_CMD)
                Else
                    m_CommPort.WriteCOM(sCMD)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Zeroes every running sum and counter, disables the clear button until there is something to
    ''' clear, and empties both history lists before OpenStatisticsFile runs.
    ''' </summary>
    Private Sub Init_Total_Summery()

        fTotalWgt_result = 0
        fSumPassT = 0
        fSumFailT = 0
        fSumUnderT = 0
        iCounterUnderT = 0
        iCounterStatmath = 0
        iCounterStatmath2 = 0
        iCounterStatmathF = 0
        fSumTotalT = 0
        iCounterTotalT = 0

        LbLItemsTotalT_o.Text = iCounterTotalT

        BtnClearTotalWeight.Enabled = False

        Last_SummeryCounter = 0
        LbLTotalWeight.Text = Last_SummeryCounter
        LstbxHistory.Items.Clear()
        LstbxHistoryWgt.Items.Clear()
        OpenStatisticsFile()

        fStdDevResult = 0

        ' Numeric zeros are turned into label text by implicit conversion.
        LbLIN_SensorTime.Text = 0
        LbLOUT_SensorTime.Text = 0
        LbLBetweenSensorsTime.Text = 0
        LbLOn_scale_Time.Text = 0
        LbLMark1.Text = 0
        LbLMark2.Text = 0
        iLastTimingIndex = 0


    End Sub
    Private Sub Do_TotalSummery()

        Dim avrg As Single


        avrg = 0


        ' DLEDResultWeight.Text must convert to a number; each call counts one more item and shows
        ' the new count.
        fResultWeight = DLEDResultWeight.Text
        iCounterTotalT = iCounterTotalT + 1

        LbLItemsTotalT_o.Text = iCounterTotalT

    End Sub


End Class
