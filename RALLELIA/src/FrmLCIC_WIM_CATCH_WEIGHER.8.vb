' Reads a block of text from the serial port into Glob_sR, splits it into lines in Glob_sR4Graph
' and passes the line count to SaveArrayToFile2. It also keeps the ignore-time unit check boxes,
' the reject-mode radio buttons and the tab pages in step with values read from the board. Board
' values (the _BRD fields) are compared with the values picked on screen (the _PC fields); a
' mismatch paints the control light gray, and Are_data_changed(1) is called. Read_IgnoreINOUT_Unit
' makes each _BRD and _PC pair equal before running the check box routines, so a fresh read shows
' no change. While btnStartOperate shows csStopOperate, clicks on parameter groups shake an info
' label instead. Do_New_algorithm estimates a base weight from the tail of fArrWgt.
Option Strict Off
Option Explicit On

Imports System.Math
Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the board's reply one chunk at a time into Glob_sR(1..iG) until reads time out, then
    ''' joins the chunks, splits them at line feeds and saves the lines with SaveArrayToFile2.
    ''' lblErrMessage gains a '&gt;' about every 500 ms of reading so the user sees progress, and
    ''' Application.DoEvents keeps the form responsive while the loop runs on the UI thread.
    ''' </summary>
    Public Sub Do_Buffers_Array()
        Dim iSensInIndex_Plus_temp As Integer
        Dim iSensOutIndex_Plus_temp As Integer
        Dim u As Integer
        Dim Size_as_2_words As Integer
        Dim i As Integer
        Dim k As Integer
        Dim Count_StreamCharachters As Integer
        Dim iGlob_Received_4Graph_Size As Integer
        Dim sTextString As String
        Dim sWrk As String

        Dim sLogText As String
        Dim iTimer1_Local As Integer
        Dim sModuleLocal As String = "Do_Buffers_Array"
        sLogText = ""

        Dim iDoOnceFlag As Boolean = False

        lblErrMessage.Text = "Wait please to get details."
        lblErrMessage.Visible = True
        Dim dwStart As Integer = GetTickCount()

        ' iG counts the stored chunks; resetting it here makes each call overwrite Glob_sR from
        ' index 1, and slot 0 is left unused.
        iG = 0

        ' The third timeout in a row ends this Sub, and any other exception is logged and ends it.
        ' A read that returns no characters ends the inner loops, and the outer loop starts reading
        ' again with the retry count back at zero.
        Do
            Dim iFailReadFlag As Integer
            iFailReadFlag = 0
            Do
                Try
                    Do
                        ' ReadCOM returns the number of characters read; a timeout arrives as an
                        ' exception whose message the Catch below checks.
                        Count_StreamCharachters = m_CommPort.ReadCOM(15500)
                        ' Any read that returns sets the counter to 1, so later timeouts are
                        ' counted from there rather than from zero.
                        iFailReadFlag = 1

                        If Not Count_StreamCharachters > 0 Then
                            Exit Do
                        End If


                        iG = iG + 1

                        Dim sTmp As String = CStr(m_CommPort.InputStreamString)
                        ' Substring needs InputStreamString to hold at least
                        ' Count_StreamCharachters characters; if it is shorter, the
                        ' ArgumentOutOfRangeException lands in the Catch, is not a timeout, and is
                        ' logged before the Sub exits.
                        Glob_sR(iG) = sTmp.Substring(0, Count_StreamCharachters)

                        ' Do OK
                        If GetTickCount() - dwStart > 500 Then
                            lblErrMessage.Text = lblErrMessage.Text & ">"
                            dwStart = GetTickCount()
                        End If
                        Application.DoEvents()
                    Loop
                Catch exc As Exception
                    sTextString = exc.Message
                    ' Timeouts are told apart from other failures only by this text in the
                    ' exception message.
                    If sTextString.IndexOf("Read Error: Timeout error") >= 0 Then
                        iFailReadFlag = iFailReadFlag + 1
                        If iFailReadFlag < 3 Then
                            ' The wait grows with the count: 100 and then 200 for a run that
                            ' starts with a timeout. Continue Do retries the read in the middle
                            ' loop without clearing the chunks already stored.
                            Delay(iFailReadFlag * 100)
                            Application.DoEvents()
                            Continue Do
                        Else
                            sWrk = ""
                            ' Chunks are joined in arrival order; one line can span two chunks, so
                            ' splitting waits until every chunk is in.
                            For i = 1 To iG
                                sWrk = sWrk & Glob_sR(i)
                            Next

                            sWrk = sWrk.Trim(" ")
                            Erase Glob_sR4Graph
                            Glob_sR4Graph = sWrk.Split(vbLf)
                            iGlob_Received_4Graph_Size = Glob_sR4Graph.Length - 3
                            If iGlob_Received_4Graph_Size > 0 Then
                                ' The size is capped at ciReadAfterSave_Max after the overflow is
                                ' written to the error log.
                                If (iGlob_Received_4Graph_Size > ciReadAfterSave_Max) Then
                                    sLogText = " Glob_sR4GraphSize > " & CStr(ciReadAfterSave_Max)
                                    Add_to_ErrorLogFileName(sModule & " " & sModuleLocal & " " & sLogText)
                                    iGlob_Received_4Graph_Size = ciReadAfterSave_Max
                                    Stop
                                End If
                                Dim bFlagIndN As Boolean = False
                                Dim words() As String
                                Dim words_IndN() As String
                                ' The first word of the last kept line is expected to equal size -
                                ' 1, so for a size of 102 it should read 101. Any other number
                                ' sets bFlagIndN, which makes the loop below also split each line
                                ' into words.
                                words_IndN = Glob_sR4Graph(iGlob_Received_4Graph_Size).Trim.Split(" ")
                                If IsNumeric2(words_IndN(0)) Then
                                    If CInt(words_IndN(0)) <> iGlob_Received_4Graph_Size - 1 Then
                                        bFlagIndN = True
                                    End If
                                Else
                                    Stop
                                End If

                                ' Each kept line is trimmed in place, so SaveArrayToFile2 receives
                                ' lines without surrounding blanks; an empty line is written to
                                ' the error log.
                                For i = 1 To iGlob_Received_4Graph_Size

                                    If Glob_sR4Graph(i) <> "" Then
                                        Glob_sR4Graph(i) = Glob_sR4Graph(i).Trim

                                        If bFlagIndN = True Then
                                            words = Glob_sR4Graph(i).Trim.Split(" ")
                                        End If
                                    Else
                                        sLogText = "Else Glob_sR4Graph(i) <> """
                                        Add_to_ErrorLogFileName(sModule & " " & sModuleLocal & " " & sLogText)
                                        Stop
                                    End If

                                Next
                                SaveArrayToFile2(iGlob_Received_4Graph_Size)
                            Else
                                ' Fewer than four pieces after the split means nothing usable
                                ' arrived; Timer_counter is set to 30 here.
                                lblErrMessage.Text = "No data (make sure the scale is empty)."
                                lblErrMessage.Visible = True
                                Timer_counter = 30
                            End If
                            Exit Sub
                        End If

                    Else
                        ' Any other exception is logged with its message and ends the read without
                        ' saving.
                        Add_to_ErrorLogFileName(sModule & " " & sModuleLocal & " " & sTextString)
                        Exit Sub
                    End If
                End Try
                Exit Do
            Loop
            Application.DoEvents()
        Loop

    End Sub

    ''' <summary>
    ''' Appends one labelled entry to sSensorEventsString for a negative event code. Entries have no
    ''' separator besides their own '&lt;&lt;' prefix, so index 12 with -10000 and then index 40
    ''' with -30000 add '&lt;&lt;Sensor IN  &gt;&gt;&gt;  ON=12&lt;&lt;Sensor OUT  &gt;&gt;&gt;
    ''' ON=40'.
    ''' </summary>
    Public Sub Do_SensorEventsString(ByVal fEventWgt As Single, _
        ByVal Index As Integer)

        Dim sTempSensRcodeminus, sTempSensRcodeplus As String
        Dim sTempSensRcodeOFF As String = "0000"
        sTempSensRcodeminus = CStr(0)
        sTempSensRcodeplus = CStr(0)

        ' CInt rounds to the nearest integer, so -10000.4 still matches -10000. A value outside
        ' these codes is written as '<<Case Else=' followed by the index.
        Select Case CInt(fEventWgt)
            Case -10000
                sSensorEventsString = sSensorEventsString & "<<Sensor IN  >>>  ON=" & CStr(Index)
            Case -20000
                sSensorEventsString = sSensorEventsString & "<<Sensor IN  >>>  OFF=" & CStr(Index)
            Case -30000
                sSensorEventsString = sSensorEventsString & "<<Sensor OUT  >>>  ON=" & CStr(Index)

            Case -40000
                sSensorEventsString = sSensorEventsString & "<<Extra Time End" & _
                    "=" & CStr(Index)

            Case -50000
                sSensorEventsString = sSensorEventsString & "<<Sensor OUT  >>>  OFF=" & CStr(Index)

            Case -60000
                sSensorEventsString = sSensorEventsString & _
                    "<<Sensors: IN  >>>  ON; OUT  >>>  ON.=" & CStr(Index)
            Case -70000
                sSensorEventsString = sSensorEventsString & _
                    "<<Sensors: IN  >>>  ON; OUT  >>>  OFF.=" & CStr(Index)
            Case -80000
                sSensorEventsString = sSensorEventsString & _
                    "<<Sensors: IN  >>>  OFF; OUT  >>>  ON.=" & CStr(Index)
            Case -90000
                sSensorEventsString = sSensorEventsString & _
                    "<<Sensors: IN  >>>  OFF; OUT  >>>  OFF.=" & CStr(Index)

            Case -99000
                sSensorEventsString = sSensorEventsString & "<<Sensors: OUT  >>>  ON=" & CStr(Index)

            Case -110000
                sSensorEventsString = sSensorEventsString & "<<Sensors OUT  >>>  OFF=" & CStr(Index)

            Case -120000
                sSensorEventsString = sSensorEventsString & "<<Sensors: IN  >>>  ON=" & CStr(Index)

            Case -130000
                sSensorEventsString = sSensorEventsString & "<<Sensor IN  >>>  OFF=" & CStr(Index)
            Case -140000
                sSensorEventsString = sSensorEventsString & "<<Ignore IN End" & _
                    "=" & CStr(Index)

            Case -150000
                sSensorEventsString = sSensorEventsString & "<<Ignore OUT End" & _
                    "=" & CStr(Index)

            Case Else
                sSensorEventsString = sSensorEventsString & _
                    "<<Case Else=" & CStr(Index)

        End Select

    End Sub 'Do_SensorEventsString

    ''' <summary>
    ''' While btnStartOperate shows csStopOperate, parameter edits are refused by nudging
    ''' LbLOperator_parameters_Info 3 pixels right and back five times, with ten Delay(222) calls in
    ''' all. Each pass undoes its own move, so the label ends where it started; otherwise nothing
    ''' happens.
    ''' </summary>
    Public Sub DoClickStopOperator_parameters()
        Dim i As Integer

        'GrScaleTiming 
        'GrLastSummaryLimits 
        'GrWeight_Limits 
        'GrLargeBoxes 
        'GrZeroUponSensorIn 
        'GrCorrectionFactor 

        If btnStartOperate.Text = csStopOperate Then
            For i = 1 To 5
                LbLOperator_parameters_Info.Left = LbLOperator_parameters_Info.Left + 3
                Delay(222)
                LbLOperator_parameters_Info.Left = LbLOperator_parameters_Info.Left - 3
                Delay(222)
            Next
        End If

    End Sub 'DoClickStopOperator_parameters

    '03 Aug 2018
    ' NG/General/Board_Type: Timing not with the Tab.

    Public Sub DoClickStop4GeneralTab()
        ' Same shake as DoClickStopOperator_parameters but on LbLGeneralInfo, for groups on the
        ' General tab such as GrSensorPolarity.
        Dim i As Integer

        If btnStartOperate.Text = csStopOperate Then
            For i = 1 To 5
                LbLGeneralInfo.Left = LbLGeneralInfo.Left + 3
                Delay(222)
                LbLGeneralInfo.Left = LbLGeneralInfo.Left - 3
                Delay(222)
            Next
        End If

    End Sub 'DoClickStop4GeneralTab

    Private Sub GrScaleTiming_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrScaleTiming.Click
        DoClickStopOperator_parameters() ' Use 2 functions DoClickStopOperator_parameters , DoClickStop4GeneralTab
    End Sub

    ''' <summary>
    ''' Each parameter group here routes its event to the same shake, so none of these handlers
    ''' edits a value by itself.
    ''' </summary>
    Private Sub GrLastSummaryLimits_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrLastSummaryLimits.Click
        DoClickStopOperator_parameters()
    End Sub

    Private Sub GrWeight_Limits_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrWeight_Limits.Click
        DoClickStopOperator_parameters()
    End Sub

    Private Sub GrLargeBoxes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrLargeBoxes.Click
        DoClickStopOperator_parameters()
    End Sub

    ''' <summary>
    ''' Enter fires when focus moves into the group, from the keyboard as well as the mouse, unlike
    ''' the Click handlers above.
    ''' </summary>
    Private Sub GrZeroUponSensorIn_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrZeroUponSensorIn.Enter
        DoClickStopOperator_parameters()
    End Sub

    Private Sub GrCorrectionFactor_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrCorrectionFactor.Enter
        DoClickStopOperator_parameters()
    End Sub

    ''' <summary>
    ''' Moves the IN unit in and out of the 0 to 3 code held in txtIgnoreINOUTUnit, where adding 1
    ''' marks IN as percent and adding 2 marks OUT as percent, matching how Read_IgnoreINOUT_Unit
    ''' decodes it. Checking IN turns 0 into 1 or 2 into 3; unchecking turns 1 into 0 or 3 into 2;
    ''' other values are left as they are.
    ''' </summary>
    Private Sub ChkIgnoreIN_Unit___Click()
        Dim sTemp As String
        Dim iTemp As Integer

        lblErrMessage.Text = ""
        ' CInt needs the box to hold a number; text that cannot convert raises an exception here.
        iTemp = CInt(txtIgnoreINOUTUnit.Text)
        If ChkIgnoreIN_Unit.CheckState = CheckState.Checked Then
            ' The percent state is stored as ciLast_P_res_Coming_data_85 and the ms state as 170,
            ' the same pair Read_IgnoreINOUT_Unit uses, so the comparison with iIgnoreIN_Unit_BRD
            ' below lines up.
            iIgnoreIN_Unit_PC = ciLast_P_res_Coming_data_85
            ChkIgnoreIN_Unit.Text = "%"

            If iTemp = 0 Or iTemp = 2 Then
                iTemp = iTemp + 1
            End If
            sToolTipIgnoreIn_PRC = LbLIgnoreIN_time.Text & " " & txtIgnoreIN_time.Text & " % of IN-sensor time."
            toolTip_Big.SetToolTip(ChkIgnoreIN_Unit, sToolTipIgnoreIn_PRC)
        Else
            iIgnoreIN_Unit_PC = 170
            ChkIgnoreIN_Unit.Text = "ms"
            If iTemp = 1 Or iTemp = 3 Then
                iTemp = iTemp - 1
            End If
            sToolTipIgnoreIn_ms = LbLIgnoreIN_time.Text & " " & txtIgnoreIN_time.Text & " ms."
            toolTip_Big.SetToolTip(ChkIgnoreIN_Unit, sToolTipIgnoreIn_ms)
        End If
        ' Setting the text raises txtIgnoreINOUTUnit_TextChanged, which passes the new code to
        ' Txt_box_Changed.
        txtIgnoreINOUTUnit.Text = CStr(iTemp)
        ' A unit that differs from the one read from the board paints the box light gray and sets
        ' Data1_are_changed_Flag before Are_data_changed(1) runs.
        If (iIgnoreIN_Unit_BRD <> iIgnoreIN_Unit_PC) Then
            ChkIgnoreIN_Unit.BackColor = Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            ChkIgnoreIN_Unit.BackColor = LbLIgnoreIN_time.BackColor
        End If
        Are_data_changed(1)
    End Sub

    Private Sub ChkIgnoreIN_Unit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkIgnoreIN_Unit.Click
        ' The firmware check runs before the unit changes. When it fails, the box is forced back
        ' to unchecked without calling ChkIgnoreIN_Unit___Click, so the caption, tooltip and code
        ' stay as they were.
        If IsAppl_Percent_Supports_IgnoreTime() Then
            ChkIgnoreIN_Unit___Click()
        Else
            sender.CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub txtIgnoreINOUTUnit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIgnoreINOUTUnit.TextChanged
        Txt_box_Changed(sender, iIgnoreINOUT_Unit_min, iIgnoreINOUT_Unit_max, iIgnoreINOUT_Unit)
    End Sub

    ''' <summary>
    ''' Mirror of ChkIgnoreIN_Unit___Click for the OUT unit, using the value 2 of the code: checking
    ''' OUT turns 0 into 2 or 1 into 3, and unchecking turns 2 into 0 or 3 into 1. It reads the code
    ''' the IN routine may just have written, so both units survive when both boxes change.
    ''' </summary>
    Private Sub ChkIgnoreOUT_Unit___Click()
        Dim iTemp As Integer

        lblErrMessage.Text = ""
        iTemp = CInt(txtIgnoreINOUTUnit.Text)
        If ChkIgnoreOUT_Unit.CheckState = CheckState.Checked Then
            iIgnoreOUT_Unit_PC = ciLast_P_res_Coming_data_85
            ChkIgnoreOUT_Unit.Text = "%"
            If iTemp = 0 Or iTemp = 1 Then
                iTemp = iTemp + 2
            End If
            sToolTipIgnoreOUT_PRC = LbLIgnoreOUT_time_ms.Text & " " & txtIgnoreOUT_time_ms.Text & " % of OUT-sensor time."
            toolTip_Big.SetToolTip(ChkIgnoreOUT_Unit, sToolTipIgnoreOUT_PRC)
        Else
            iIgnoreOUT_Unit_PC = 170
            ChkIgnoreOUT_Unit.Text = "ms"
            If iTemp = 2 Or iTemp = 3 Then
                iTemp = iTemp - 2
            End If
            sToolTipIgnoreOUT_ms = LbLIgnoreOUT_time_ms.Text & " " & txtIgnoreOUT_time_ms.Text & " ms."
            toolTip_Big.SetToolTip(ChkIgnoreOUT_Unit, sToolTipIgnoreOUT_ms)
        End If
        txtIgnoreINOUTUnit.Text = CStr(iTemp)
        If iIgnoreOUT_Unit_BRD <> iIgnoreOUT_Unit_PC Then
            ChkIgnoreOUT_Unit.BackColor = Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            ChkIgnoreOUT_Unit.BackColor = LbLIgnoreIN_time.BackColor
        End If
        Are_data_changed(1)
    End Sub

    Private Sub ChkIgnoreOUT_Unit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkIgnoreOUT_Unit.Click
        If IsAppl_Percent_Supports_IgnoreTime() Then
            ChkIgnoreOUT_Unit___Click()
        Else
            sender.CheckState = CheckState.Unchecked
        End If
    End Sub

    ''' <summary>
    ''' Firmware versions are held in thousandths, so 2150 is shown as V2.15. The range accepted
    ''' here reaches 100 above iCard_VersionfromModeMax, the same range Read_IgnoreINOUT_Unit keeps
    ''' the board's units in.
    ''' </summary>
    Public Function IsAppl_Percent_Supports_IgnoreTime() As Boolean
        ' Outside the range the user gets a modal message naming the current and minimum versions,
        ' and False makes both Click handlers force their box back to unchecked.
        If iCard_VersionfromMode < iCard_VersionfromModeMin _
            Or iCard_VersionfromMode > iCard_VersionfromModeMax + 100 Then
            Dim sVersionMessage As String = ""
            sVersionMessage &= "Your current firmware version (V" & iCard_VersionfromMode * 0.001 & ") lets you define the ignore time only in ms."
            sVersionMessage &= vbCrLf
            sVersionMessage &= vbCrLf & "Board firmware version V" & iCard_VersionfromModeMin * 0.001 & " and up lets you define "
            sVersionMessage &= vbCrLf & "the Ignore IN / Ignore OUT time either in ms or in % of IN-sensor / OUT-sensor time."
            sVersionMessage &= vbCrLf
            sVersionMessage &= vbCrLf & "You may download the new firmware at http://www.firmware-vendor.example/downloads and upgrade your board."
            sVersionMessage &= vbCrLf
            sVersionMessage &= vbCrLf & "The upgrading tools & their instructions are in the folder"
            sVersionMessage &= vbCrLf & "Board_Firmware_Update-Essential_Utilities"
            sVersionMessage &= vbCrLf & "in your CD and in the site."
            MessageBox.Show(sVersionMessage, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        Return True

    End Function

    Private Sub LbLIgnoreInOutPanel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbLIgnoreInOutPanel.Click
        DoClickStopOperator_parameters()
    End Sub

    ''' <summary>
    ''' Loads the ignore-time unit code from the board into txtIgnoreINOUTUnit and
    ''' iIgnoreINOUT_Unit, then sets both check boxes, the _BRD values and the matching _PC values
    ''' from it. Setting Checked in code does not raise Click, so the firmware test is repeated
    ''' here: unsupported firmware, or a code outside 0 to 3, is read as 0, meaning both units in
    ''' ms.
    ''' </summary>
    Public Sub Read_IgnoreINOUT_Unit()
        Dim iTemp As Integer

        Read_LCIC_WIM_TXTBOX(cA_IgnoreINOUT_Unit_N, txtIgnoreINOUTUnit, iIgnoreINOUT_Unit, "0", "0")
        If (iCard_VersionfromMode < iCard_VersionfromModeMin) Or _
            (iCard_VersionfromMode > iCard_VersionfromModeMax + 100) Then
            iIgnoreINOUT_Unit = 0
            txtIgnoreINOUTUnit.Text = CStr(0)
        End If

        If (iIgnoreINOUT_Unit < 0) Or (iIgnoreINOUT_Unit > 3) Then
            iIgnoreINOUT_Unit = 0
            txtIgnoreINOUTUnit.Text = CStr(0)
        End If

        Select Case iIgnoreINOUT_Unit
            Case 0
                ChkIgnoreIN_Unit.Checked = False
                ChkIgnoreOUT_Unit.Checked = False
                iIgnoreIN_Unit_BRD = 170
                iIgnoreOUT_Unit_BRD = 170
            Case 1
                ChkIgnoreIN_Unit.Checked = True
                ChkIgnoreOUT_Unit.Checked = False
                iIgnoreIN_Unit_BRD = ciLast_P_res_Coming_data_85
                iIgnoreOUT_Unit_BRD = 170
            Case 2
                ChkIgnoreIN_Unit.Checked = False
                ChkIgnoreOUT_Unit.Checked = True
                iIgnoreIN_Unit_BRD = 170
                iIgnoreOUT_Unit_BRD = ciLast_P_res_Coming_data_85
            Case 3
                ChkIgnoreIN_Unit.Checked = True
                ChkIgnoreOUT_Unit.Checked = True
                iIgnoreIN_Unit_BRD = ciLast_P_res_Coming_data_85
                iIgnoreOUT_Unit_BRD = ciLast_P_res_Coming_data_85
        End Select
        ' Copying the board values into the _PC fields before the two ___Click calls makes each
        ' comparison equal, so the boxes get their captions and tooltips without being marked as
        ' changed. The IN call runs first, and neither call alters a code that already matches the
        ' boxes: code 3 with both boxes checked stays 3.
        iIgnoreIN_Unit_PC = iIgnoreIN_Unit_BRD
        iIgnoreOUT_Unit_PC = iIgnoreOUT_Unit_BRD
        ChkIgnoreIN_Unit___Click()
        ChkIgnoreOUT_Unit___Click()
    End Sub

    Private Sub GrSensorPolarity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrSensorPolarity.Click
        DoClickStop4GeneralTab()
    End Sub

    Private Sub ChkVirtualKeyBoard_CheckStateChanged1(ByVal sender As Object, ByVal e As System.EventArgs)

        Save_User_Keyboard_Selection()

    End Sub

    ''' <summary>
    ''' Maps the checked reject radio button to its RJT_ constant, or -1 when none is checked, and
    ''' relabels the Output2 and Output3 timing groups from the two halves of that button's text.
    ''' The result is compared with iRejecting_BRD to grey ChkRejecting when it differs from the
    ''' board.
    ''' </summary>
    Public Function GetRejecting_PC() As Integer
        Dim sWrk() As String
        Dim iRejecting_PC As Integer = -1

        If rbInside_Outside.Checked Then
            ' The caption must contain '/', since sWrk(1) is read; a text 'A/B' gives 'A
            ' (Output2)' and 'B (Output3)', the same split SetCaptions4Outputs does.
            sWrk = rbInside_Outside.Text.Split("/")
            GrOutput2Timing.Text = sWrk(0) & " (Output2)"
            GrOutput3Timing.Text = sWrk(1) & " (Output3)"
            iRejecting_PC = RJT_IN_OUT
        ElseIf rbInside_Over.Checked Then
            SetCaptions4Outputs(rbInside_Over)
            iRejecting_PC = RJT_IN_OVER
        ElseIf rbInside_Under.Checked Then
            SetCaptions4Outputs(rbInside_Under)
            iRejecting_PC = RJT_IN_UNDER
        ElseIf rbUnder_Over.Checked Then
            SetCaptions4Outputs(rbUnder_Over)
            iRejecting_PC = RJT_UNDER_OVER
        End If

        If iRejecting_PC <> iRejecting_BRD Then
            ChkRejecting.BackColor = Color.LightGray
        Else
            ' BackColor here is the form's own, so a match restores the form colour.
            ChkRejecting.BackColor = BackColor
        End If

        Are_data_changed(1)
        Return iRejecting_PC
    End Function 'GetRejecting_PC

    ''' <summary>
    ''' Gives the same RJT_ mapping as GetRejecting_PC without touching captions or calling
    ''' Are_data_changed; the function name serves as its return value, starting at -1. It paints
    ''' rbInside_Outside light gray when that button is checked or when the choice differs from
    ''' iRejecting_BRD.
    ''' </summary>
    Public Function GetRejecting_PCNew() As Integer
        GetRejecting_PCNew = -1
        If rbInside_Outside.Checked Then
            rbInside_Outside.BackColor = Color.LightGray

            GetRejecting_PCNew = RJT_IN_OUT
        ElseIf rbInside_Over.Checked Then
            GetRejecting_PCNew = RJT_IN_OVER
        ElseIf rbInside_Under.Checked Then
            GetRejecting_PCNew = RJT_IN_UNDER
        ElseIf rbUnder_Over.Checked Then
            GetRejecting_PCNew = RJT_UNDER_OVER
        End If

        If GetRejecting_PCNew <> iRejecting_BRD Then
            rbInside_Outside.BackColor = Color.LightGray
        End If

    End Function

    ''' <summary>
    ''' Each handler ignores its sender and re-reads the whole group, so when one switch raises
    ''' CheckedChanged on two buttons, both calls store the same iRejecting_PC.
    ''' </summary>
    Private Sub rbInSite_OutSite_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbInside_Outside.CheckedChanged
        iRejecting_PC = GetRejecting_PC()
    End Sub

    Private Sub rbInSite_Over_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbInside_Over.CheckedChanged
        iRejecting_PC = GetRejecting_PC()
    End Sub

    Private Sub rbInSite_Under_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbInside_Under.CheckedChanged
        iRejecting_PC = GetRejecting_PC()
    End Sub

    Private Sub rbUnder_Over_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbUnder_Over.CheckedChanged
        iRejecting_PC = GetRejecting_PC()
    End Sub

    ''' <summary>
    ''' The button that was checked raises CheckedChanged as it clears, so iRejecting_PC ends at -1
    ''' through GetRejecting_PC.
    ''' </summary>
    Public Sub SetAllRejects2unchecked()
        rbInside_Outside.Checked = False
        rbInside_Over.Checked = False
        rbInside_Under.Checked = False
        rbUnder_Over.Checked = False
    End Sub

    ''' <summary>
    ''' The button text must hold a '/'; the part before it names Output2, the part after names
    ''' Output3, and any third part is ignored.
    ''' </summary>
    Public Sub SetCaptions4Outputs(ByVal rbOut2_out3 As RadioButton)
        Dim sWrk() As String
        sWrk = rbOut2_out3.Text.Split("/")
        GrOutput2Timing.Text = sWrk(0) & " (Output2)"
        GrOutput3Timing.Text = sWrk(1) & " (Output3)"
    End Sub

    ' Not relevant 26 Jul 2017
    Private Sub btnSaveToBoard_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveToBoard.EnabledChanged
        Dim iTabIndex As Integer
        Dim cont As Control
        cont = CType(GrZeroUponSensorIn.GetContainerControl(), Control)
        cont = GrZeroUponSensorIn.Parent
    End Sub

    ''' <summary>
    ''' Finds which tab page holds ctrl by looking up to four parents for a name starting with
    ''' 'Tab', selects the page in TbC_CHW_Parameters with that name, and reapplies that tab's
    ''' interface. If no parent within four levels matches, the Sub ends and the tab is left alone.
    ''' </summary>
    Public Sub GetTabIndex(ByVal ctrl As Control)
        Dim iTabIndex As Integer
        Dim iStack As Integer
        Dim sCandidate As String
        Dim contP As Control
        Dim contPP As Control
        Dim contPPP As Control
        Dim contPPPP As Control

        sCandidate = ""
        contP = ctrl.Parent
        sCandidate = contP.Name
        ' Substring(0, 3) needs each checked name to have at least three characters, and every
        ' parent up the chain has to exist; a shorter name or a missing parent raises an
        ' exception.
        If sCandidate.Substring(0, 3) = "Tab" Then
            GoTo DoLoop
        End If

        contPP = ctrl.Parent.Parent
        sCandidate = contPP.Name
        If sCandidate.Substring(0, 3) = "Tab" Then
            GoTo DoLoop
        End If

        contPPP = ctrl.Parent.Parent.Parent
        sCandidate = contPPP.Name
        If contPPP.Name.Substring(0, 3) = "Tab" Then
            GoTo DoLoop
        End If

        contPPPP = ctrl.Parent.Parent.Parent.Parent
        sCandidate = contPPPP.Name
        If contPPPP.Name.Substring(0, 3) = "Tab" Then
            GoTo DoLoop
        End If
        Exit Sub

DoLoop:
        iStack = 0

        iStack = 1
        '08 May 2018
        Do
            If TbC_CHW_Parameters.TabPages.Item(iStack).Name = sCandidate Then
                TbC_CHW_Parameters.SelectedIndex = iStack
                TbC_CHW_Parameters.Refresh()
                Exit Do
            End If
            iStack = iStack + 1

        Loop Until iStack > 3

        ' Seems like here only
        Do_TabInterface()

        TbC_CHW_Parameters.Refresh()

    End Sub

    ''' <summary>
    ''' Chooses the init routine by the selected page's caption text, not its Name as GetTabIndex
    ''' uses. GrLogging is hidden first, so a page whose caption matches no constant ends with only
    ''' that change.
    ''' </summary>
    Public Sub Do_TabInterface()
        Dim sTabText As String
        sTabText = TbC_CHW_Parameters.SelectedTab.Text

        GrLogging.Visible = False


        Select Case sTabText
            Case cTabNameOperate
                Init_Tab_Operate_Interface()

            Case cTabNameGeneral
                Init_Tab_General_Interface()

            Case cTabNameOperatorParameters
                Init_Tab_OperatorParameters()

            Case cTabNameAdvanced
                Init_Tab_Advanced()

        End Select
    End Sub

    '22 Mar 2013

    ' Algorithm
    Public Sub Do_New_algorithm(ByVal FirsRelevantIndex As Integer, _
                                    ByVal LastRelevantIndex As Integer)
        ' Estimates a base weight from fArrWgt between FirsRelevantIndex and LastRelevantIndex. It
        ' first averages the last 25% of the span, working backward, and keeps its highest and
        ' lowest readings as a band; then it walks further back, adding readings inside the band,
        ' until four readings in a row fall outside it.
        Dim total_length As Integer
        Dim fBase As Single
        Dim fCurrent As Single
        Dim Index As Integer
        Dim i As Integer
        Dim j As Integer
        Dim n As Integer
        Dim m As Integer
        Dim Ind_Num_of_Continuing_readings As Integer

        total_length = LastRelevantIndex - FirsRelevantIndex
        ' A span under 100 readings reaches Stop, which pauses in the debugger when one is
        ' attached.
        If total_length < 100 Then
            Stop
        End If
        ' CInt rounds, with ties going to the even integer. Example: FirsRelevantIndex 0 and
        ' LastRelevantIndex 400 give a span of 400 and n = 300, so the first pass covers indices
        ' 399 down to 300.
        n = CInt(LastRelevantIndex - (total_length * 0.25)) ' The last 25%

        Dim f1, f2, Agregated, UnderWeigtD, OverWeigtD, fBase5, fBase1, fBaseC As Single
        Agregated = 0
        ' Both band limits start from the newest reading in the span, index LastRelevantIndex - 1,
        ' and are widened as the loop goes back.
        f1 = fArrWgt(LastRelevantIndex - 1)
        f2 = fArrWgt(LastRelevantIndex - 1)
        OverWeigtD = 0
        UnderWeigtD = 0
        fBase1 = 0

        j = 0
        fCurrent = 0

        For Index = LastRelevantIndex - 1 To n Step -1
            fCurrent = fArrWgt(Index)
            ' Negative readings and the four marked box indices are skipped: they add nothing to
            ' the sum and are not counted in j.
            If fCurrent < 0 Then
            ElseIf Index = giBox1_ExtraEndMinus_Index Then
            ElseIf Index = giBox1_ExtraEndPlus_Index Then
            ElseIf Index = giBox1_SensorOUT_OnR_Index Then
            ElseIf Index = giBox1_SensorOUT_OnL_Index Then
            Else
                Agregated = Agregated + fArrWgt(Index)
                j = j + 1
                If f1 < fArrWgt(Index) Then
                    f1 = fArrWgt(Index)
                ElseIf f2 > fArrWgt(Index) Then
                    f2 = fArrWgt(Index)
                End If
            End If
        Next Index
        ' The sum is divided by the window length LastRelevantIndex - n, 100 in the example. The
        ' spreads are fractions of that base: f1 = 1.05, f2 = 0.95 and fBase1 = 1.00 give 0.05
        ' each. With Single values, a zero base gives infinity or NaN rather than an exception.
        fBase1 = Agregated / (LastRelevantIndex - n)
        OverWeigtD = (f1 - fBase1) / fBase1
        UnderWeigtD = (fBase1 - f2) / fBase1
        j = j
        fBase5 = fBase1
        m = 0
        i = 0
        Ind_Num_of_Continuing_readings = 0
        ' The second pass starts just below the window and runs back toward FirsRelevantIndex,
        ' keeping Agregated from the first pass so the final mean covers both parts.
        For Index = n - 1 To FirsRelevantIndex Step -1
            If fArrWgt(Index) < 0 Then
            ElseIf Index = giBox1_SensorOUT_OnR_Index Then
            ElseIf Index = giBox1_SensorOUT_OnL_Index Then
            Else
                ' The band is strict, so a reading equal to f1 or f2 counts as outside. An inside
                ' reading resets m; the fourth outside reading in a row ends the scan with fBase5
                ' = sum / (j + i), the mean over every reading added in both passes. If the scan
                ' reaches FirsRelevantIndex first, fBase5 keeps the value of fBase1.
                If f2 < fArrWgt(Index) And fArrWgt(Index) < f1 Then
                    m = 0
                    Agregated = Agregated + fArrWgt(Index)
                    i = i + 1
                Else
                    ' This counter takes every outside reading and is never reset, unlike m, which
                    ' counts only the current run.
                    Ind_Num_of_Continuing_readings = Ind_Num_of_Continuing_readings + 1
                    m = m + 1
                    If m > 3 Then
                        fBase5 = (Agregated / (j + i))
                        Exit Sub
                    End If
                End If
            End If
        Next Index

    End Sub 'Do_New_algorithm
    ''' <summary>
    ''' Both this box and txtMAXoutOfRangeReadings run Test_Start_Error128 after passing the box,
    ''' its limits and its field to Txt_box_Changed.
    ''' </summary>
    Private Sub txtINITbaseREADINGsize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtINITbaseREADINGsize.TextChanged
        Txt_box_Changed(sender, fINITbaseREADINGsize_min, fINITbaseREADINGsize_Max, fINITbaseREADINGsize)

        Test_Start_Error128()
    End Sub

    Private Sub txtMAXoutOfRangeReadings_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMAXoutOfRangeReadings.TextChanged
        Txt_box_Changed(sender, fMAXoutOfRangeReadings_min, fMAXoutOfRangeReadings_Max, fMAXoutOfRangeReadings)

        Test_Start_Error128()
    End Sub

    ''' <summary>
    ''' Sets the weighing result, set point, output, error code and fail counters back to zero.
    ''' </summary>
    Public Sub Init_Do_mainLoop()

        fWgt_result = 0
        fWgt_current = 0
        fWgt_prev = 0
        fWgt_New_SetPoint = 0
        iWgt_SetPoint_Index = 0
        iOuputResult = 0
        iErr_Code = 0
        iFailCounter = 0
        fFailFalue = 0

    End Sub
    Private Sub txtIntegration_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIntegration.TextChanged
        Txt_box_Changed(sender, iIntegration_min, iIntegration_Max, iIntegration)

    End Sub

    Public Sub Init_mainLoop_Start()

    End Sub

End Class
