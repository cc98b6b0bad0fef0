#Region "Imports"
Imports System.Threading.Thread
Imports NineRays.Win.Widgets
#End Region

Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

#Region "A2d_Weight members"

#Region " Flag_Process_was_Aborted"
#End Region

#Region " Flag_Click_OK_to_save_Board_parameters"
#End Region

    Private Const ciReadAfterSave_Max As Integer = 5000

#Region " Flag_Retry_Enabled"
#End Region

#Region " iCmax"
#End Region

#Region " csClickStart_Before"
#End Region

#Region " Flag_Version_APPL"

#End Region

#Region " iFlag_Apll_Sends2Board_HelloStart"
#End Region

#Region " boolCbxEffectiveRateFocus"
#End Region

    Private Const cSR_Prm20_50 As Integer = 50
    Private Const XXX As Integer = 20


#Region " bCommunicationWithTheBoardIs_suspended"
#End Region

#Region " csResume, csSuspend"
    Private Const csResume As String = "Resume"
    Private Const csSuspend As String = "Suspend"
    Private Const csResumeText As String = "Click 'Resume' and repeat this operation"

#End Region

    Private Const csBoard_isBuzy_by_another_Application As String = "Probably the board is busy by another application."
#Region " Update stuff..."

#Region " cSetpointMsg , Setpoint_is_defined_Flag"
    Private Const cSetpointMsg As String = "This output is defined as a general setpoint, so it can't be changed manually."
#End Region

#End Region

#Region " strings for Msgbox and Users Notes comparison"
#End Region

#Region " ConstBord.bas"
    Private Const ciDecimatorMax As Integer = 1000          'Max decimator = 1000
#End Region


#Region " Activated_form_Flag"
#End Region

    Private Const ciStatus_After_IN_Threshold As Integer = 222              '' 11011110

#Region " consmsg.bas"

#End Region

#End Region




    ''' <summary>
    ''' Runs on each Timer1 tick and flashes at most one pending error or prompt, checked in a fixed
    ''' priority order; the first flag found set is flashed and the handler returns, so
    ''' lower-priority messages wait until higher ones clear. Timer_counter is the shared phase that
    ''' Do_Flash_Text uses to alternate colours.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer_counter = Timer_counter + 1
        ' Wraps the counter back to 0 once it passes 10000, so it stays well within Integer range
        ' and the Mod tests below keep cycling.
        If Timer_counter > 10000 Then
            Timer_counter = 0
        End If
        If bCommunicationWithTheBoardIs_suspended Then
            Do_Flash_Text(bCommunicationWithTheBoardIs_suspended, Timer_counter, LbLErrorMessage, csCommunicationWithTheBoardIs_suspended, 2)
            Return
        End If

        If Board_isBuzy_by_another_Application Then
            Do_Flash_Text(Board_isBuzy_by_another_Application, Timer_counter, LbLErrorMessage, csBoard_isBuzy_by_another_Application, 2)
            Return
        End If

        If Card_was_Reset_flag Then
            Do_Flash_Text(Card_was_Reset_flag, Timer_counter, LbLErrorMessage, LbLErrorMessage.Text, 3)
            Return
        End If


        If txt_AutoStop_Invalid_flag Then
            Do_Flash_Text(txt_AutoStop_Invalid_flag, Timer_counter, txtAutoStopTime, txt_AutoStop_ErrMsg, 5)
            Do_Flash_Text(txt_AutoStop_Invalid_flag, Timer_counter, LbLErrorMessage, txt_AutoStop_ErrMsg, 5)
            Return
        Else
            If Flag_Err_txtTimeThreshold Then
                Do_Flash_Text(Flag_Err_txtTimeThreshold, Timer_counter, txtTimeThreshold, "", 5)
                Do_Flash_Text(Flag_Err_txtTimeThreshold, Timer_counter, LbLErrorMessage, LbLErrorMessage.Text, 5)
                Return
            Else
                If Flag_CTRL_F Then
                    Do_Flash_Text(Flag_CTRL_F, Timer_counter, LbLErrorMessage, LbLErrorMessage.Text, 5)
                    Return
                End If

                ' This call does not return afterwards, so the progress-bar message can flash
                ' while the checks below still run on the same tick.
                Do_Flash_Text(ProgressBar_0_flag, Timer_counter, LbLErrorMessage, txt_EffectiveRate_ErrMsg, 3)


                If MaxLoadApplied_is_too_big_Flag Then
                    Do_Flash_Text(MaxLoadApplied_is_too_big_Flag, Timer_counter, LbLErrorMessage, "err16", 3)
                    Return
                End If

                If Overflow_Flag Then
                    Do_Flash_Text(Overflow_Flag, Timer_counter, LbLWeight, LbLWeight.Text, 5)
                    Return
                End If

                If Flag_Err_txtDelayAfterLine Then
                    Do_Flash_Text(Flag_Err_txtDelayAfterLine, Timer_counter, LbLErrorMessage, LbLErrorMessage.Text, 5)
                    Return
                End If

                If Flag_Err_txtBlockSize Then
                    Do_Flash_Text(Flag_Err_txtBlockSize, Timer_counter, LbLErrorMessage, LbLErrorMessage.Text, 5)
                    Return
                End If

                If Setpoint_is_defined_Flag(1) Then
                    Do_Flash_Text(Setpoint_is_defined_Flag(1), Timer_counter, LbLErrorMessage, cSetpointMsg, 2)
                    Return
                End If

                If Flag_Click_OK_to_save_Board_parameters Then
                    Do_Flash_Text(Flag_Click_OK_to_save_Board_parameters, Timer_counter, LbLErrorMessage, LbLErrorMessage.Text, 2)
                    Return
                End If

                If Flag_Process_was_Aborted Then
                    Do_Flash_Text(Flag_Process_was_Aborted, Timer_counter, LbLErrorMessage, LbLErrorMessage.Text, 2)
                    Return
                End If
                ' Once the Resume hint has been written into the label, it keeps flashing until
                ' other code changes the label text.
                If LbLErrorMessage.Text = csResumeText Then
                    Do_Flash_Text(LbLErrorMessage.Text = csResumeText, Timer_counter, LbLErrorMessage, LbLErrorMessage.Text, 2)
                    Return
                End If
                ' While the board is suspended the button reads "Resume", and the Start/Retry
                ' prompts below are not animated.
                If btnSuspendResume.Text = csResume Then
                    Return
                End If

                Dim FastFlashRate As Integer
                ' Splits each 50-tick cycle into two halves: 50 \ 2 = 25, so ticks 0..24 belong to
                ' the Start prompt and 25..49 to the Retry prompt.
                FastFlashRate = cSR_Prm20_50 \ 2

                If Not Flag_Retry_Enabled Then
                    ' Without Retry the limit becomes 2*25+1 = 51, which every value of
                    ' Timer_counter Mod 50 (0..49) is below, so the Start branch gets the whole
                    ' cycle.
                    FastFlashRate = 2 * FastFlashRate + 1
                End If

                If Timer_counter Mod cSR_Prm20_50 < FastFlashRate Then
                    If Flag_Start_Msg Then
                        ' Moving the button one pixel right when Left is even and one pixel left
                        ' when odd makes it jitter between two positions on successive ticks,
                        ' which draws the eye to it.
                        If (btnStart.Left Mod 2) = 0 Then
                            btnStart.Left += 1
                        Else
                            btnStart.Left -= 1
                        End If

                        Do_Flash_Text(Flag_Start_Msg, Timer_counter, LbLErrorMessage, csClickStart_Before, 4)
                    Else
                    End If
                Else
                    If Flag_Retry_Enabled Then
                        ' Both Retry buttons move together and use btnRetry's parity, so they stay
                        ' aligned while they jitter.
                        If (btnRetry.Left Mod 2) = 0 Then
                            btnRetryUsersNotes.Left += 1
                            btnRetry.Left += 1
                        Else
                            btnRetryUsersNotes.Left -= 1
                            btnRetry.Left -= 1
                        End If
                        Do_Flash_Text(Flag_Retry_Enabled, Timer_counter, LbLErrorMessage, csClickRetry, 4)
                    Else

                    End If

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Flashes Control_Err by switching between black/style 1 and red/style 3 on a period set by
    ''' Min_nod. With Min_nod = 5, counters 10, 20, 30 paint black, counters 5, 15, 25 paint red,
    ''' and every other tick leaves the control unchanged. A non-empty ErrText is always written to
    ''' LbLErrorMessage and makes it visible, whichever control is flashed.
    ''' </summary>
    Private Sub Do_Flash_Text(ByVal Condition As Boolean, ByVal Counter_ As Integer, ByVal Control_Err As Control, ByVal ErrText As String, ByVal Min_nod As Integer)
        If Condition Then

            ' An empty ErrText keeps the label's current text; callers pass the label's own Text
            ' or "" when they only want the flashing.
            If ErrText <> "" Then
                LbLErrorMessage.Visible = True
                LbLErrorMessage.Text = ErrText
            End If
            ' Multiples of 2*Min_nod are also multiples of Min_nod, so this test has to come first
            ' or the black phase would never be reached.
            If Counter_ Mod (2 * Min_nod) = 0 Then
                Control_Err.ForeColor = Color.Black
                Control_Err.Font = Get__Font(Control_Err, 1)
            Else
                If (Counter_ Mod Min_nod) = 0 Then
                    Control_Err.ForeColor = Color.Red
                    Control_Err.Font = Get__Font(Control_Err, 3)
                End If

            End If
        Else
            ErrText = ""
        End If

    End Sub


    ''' <summary>
    ''' Switches the form between fast-mode running (FT = True) and idle. While running, only Stop
    ''' is enabled, and the A/D readouts, weight inputs, notes and board parameters are locked; when
    ''' idle this is reversed.
    ''' </summary>
    Private Sub Do_En_Dis_Btn_Txt_High_Speed_Mode(ByVal FT As Boolean)
        ' Does nothing until the form has been activated, so calls made while the form is still
        ' loading do not touch control states.
        If Not Activated_form_Flag Then
            Return
        End If

        Do_Enabled_BTN(btnStop, FT)
        Do_Enabled_BTN(btnStart, Not FT)

        LBLCurA2D.Visible = Not FT

        DLED_A2D.Visible = Not FT

        txtMinWgtIN.Enabled = Not FT
        txtMinWgtOUT.Enabled = Not FT

        txtAutoStopTime.Enabled = Not FT

        txtUsersNote.Enabled = Not FT

        txtTimeThreshold.Enabled = Not FT

        Do_Enabled_Board_param(Not FT)

    End Sub

    ''' <summary>
    ''' Locks every other input while one control (sender) is being edited with invalid data (FT =
    ''' True), and leaves sender enabled and focused so the user must correct it first. Calling with
    ''' FT = False re-enables the inputs and clears the error label.
    ''' </summary>
    Private Sub Blok_AllTxtBoxes(ByVal sender As System.Object, ByVal FT As Boolean)
        If Not Activated_form_Flag Then
            Return
        End If

        If LbLErrorMessage.Text = "Invalid Data" Then
        End If

        If LbLErrorMessage.Text.IndexOf("Value out of range") >= 0 Then
        End If

        txtMinWgtIN.Enabled = Not FT
        txtMinWgtOUT.Enabled = Not FT

        txtAutoStopTime.Enabled = Not FT

        txtTimeThreshold.Enabled = Not FT

        txtUsersNote.Enabled = Not FT
        txtBlockSize.Enabled = Not FT
        txtDelayAfterLine.Enabled = Not FT


        ' Start follows the suspend state: with the button reading "Suspend" it is disabled during
        ' the lock, otherwise it is enabled.
        If btnSuspendResume.Text = csSuspend Then
            Do_Enabled_BTN(btnStart, Not FT)
        Else
            Do_Enabled_BTN(btnStart, FT)
        End If

        btnSuspendResume.Enabled = Not FT
        CbxEffectiveRate.Enabled = Not FT

        If FT Then

            sender.Enabled = FT
            Select Case sender.Name
                Case "CbxEffectiveRate"
                    ' The combo box gets focus only the first time; boolCbxEffectiveRateFocus
                    ' prevents repeated calls from stealing focus and resetting the caret each
                    ' time.
                    If Not boolCbxEffectiveRateFocus Then
                        sender.focus()
                        boolCbxEffectiveRateFocus = True
                        ' Places the caret at position ciStatus_After_IN_Threshold with no text
                        ' selected.
                        sender.select(ciStatus_After_IN_Threshold, 0)
                    End If
                Case Else
                    sender.focus()

            End Select

        Else
            sender.Enabled = Not FT

            LbLErrorMessage.Text = ""
        End If
    End Sub

    Private Sub A2d_Weight_Move(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Move
        Me.Refresh()
    End Sub


    Private Sub Control_Key_I(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Ctrl+Shift+A is handled alone and exits, so it never falls through to the Ctrl+key cases
        ' below, where A has no case anyway.
        If e.Control And e.Shift And e.KeyCode = Keys.A Then
            Flag_Allow_Find_Board_Using_AppL = Allow_Find_Board_Using_AppL()
            If Flag_Allow_Find_Board_Using_AppL Then
                If Flag_Version_APPL Then
                    LbLErrorMessage.Text = "APPL----"
                    LbLErrorMessage.Visible = True
                    Flag_Apllication_Send_to_board_Hello = True
                End If
            End If

            Exit Sub
        End If

        If e.Control Then
            Select Case e.KeyCode
                Case Keys.I                                                                         'I key
                    btnSuspendResume.Visible = Not btnSuspendResume.Visible

                    If btnSuspendResume.Text = csResume Then
                        Dim sWarning As String
                        sWarning = "The board is in status 'Resume'" & vbCrLf
                        sWarning = sWarning & "First click 'Resume'" & vbCrLf
                        sWarning = sWarning & "and then type 'CTRL+I' again." & vbCrLf

                        MessageBox.Show(sWarning, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        btnSuspendResume.Visible = True
                    Else

                    End If
                Case Keys.B                                                                         'B key
                    GrUsersNotes.Visible = Not GrUsersNotes.Visible
                    ' Sets board parameters to the inverse of the notes group after the toggle, so
                    ' exactly one of the two groups is ever visible.
                    GrBoardParameters.Visible = Not GrUsersNotes.Visible

                Case Keys.D                                                                         'D key
                    ' Ctrl+D steps this counter through 0,1,2,3,4 and then back to 0.
                    iFlag_Show_Details4Garlevik = iFlag_Show_Details4Garlevik + 1
                    If iFlag_Show_Details4Garlevik > 4 Then iFlag_Show_Details4Garlevik = 0

                Case Keys.F                                                                         'F key
                    ' Clears the Ctrl+F flag before the filter search runs, which also stops its
                    ' message from flashing in Timer1_Tick.
                    Flag_CTRL_F = False
                    Run_Find_Best_Filters()
                Case Keys.W                                                                         'W key
                    Flag_CTRL_W = True
                Case Keys.H                                                                         'H key
                    Flag_CTRL_H = True
                Case Keys.X                                                                         'X key
                    Flag_CTRL_X = True
            End Select
        End If
    End Sub


    ''' <summary>
    ''' The form receives KeyDown for keys typed into its child controls only when KeyPreview is on;
    ''' otherwise these shortcuts work only when the form itself has focus.
    ''' </summary>
    Private Sub A2d_Weight_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Control_Key_I(e)
    End Sub

    ''' <summary>
    ''' Sends W_command and checks that the reply starts with R_command_number. The value between
    ''' that prefix and "OK" is put into txtControl, formatted with sResponseFormat when it is
    ''' numeric. Example: prefix "R23" (length 3) and reply "R23 150 OK" give OK at index 8,
    ''' Substring(4, 8-3-2 = 3) = "150". A failed exchange or a too-short reply sets sResponse to
    ''' ""; a reply whose prefix does not match is returned in sResponse unchanged.
    ''' </summary>
    Private Sub Write_LCIC_WIM(ByVal W_command As String, ByVal R_command_number As String, ByVal txtControl As Control, ByVal sResponseFormat As String, ByRef sResponse As String)
        Dim n, nAnswerAddressLen, nOK_Add_Space As Integer
        Dim sAnswer As String
        If Get_Response_From_LCIC(W_command, 25, sResponse) = False Then
            sResponse = ""
            Return
        End If

        sAnswer = sResponse
        n = sResponse.Length
        nAnswerAddressLen = R_command_number.Length

        If n < nAnswerAddressLen Then
            sResponse = ""
            Return
        End If


        ' A mismatched echo returns without clearing sResponse, so callers get the raw reply and
        ' txtControl is left alone.
        If sResponse.Substring(0, nAnswerAddressLen) <> R_command_number Then
            Return
        End If

        nOK_Add_Space = sAnswer.IndexOf("OK")
        ' The value is taken only when "OK" comes after the prefix; the +1 and -2 skip the
        ' separator after the prefix and the one before "OK", and Math.Max keeps the length from
        ' going negative.
        If nOK_Add_Space > nAnswerAddressLen Then
            sAnswer = sAnswer.Substring(nAnswerAddressLen + 1, Math.Max(0, nOK_Add_Space - nAnswerAddressLen - 2))
            If IsNumeric2(sAnswer) Then
                txtControl.Text = Convert.ToSingle(sAnswer).ToString(sResponseFormat)
            Else
                txtControl.Text = sAnswer
            End If
        ElseIf nOK_Add_Space = -1 Then
            Call m_CommPort.ReadCOM(6)
            sAnswer = m_CommPort.InputStreamString
        End If
    End Sub

    ''' <summary>
    ''' Performs one write/read exchange on a freshly reopened port: close, reopen at the current
    ''' baud rate as 8 data bits, no parity, 1 stop bit, write, wait XXX, read. The port is closed
    ''' again on every path, including both failure paths. A numeric reply is normalised to three
    ''' decimals, e.g. "12.5" becomes "12.500". Returns False with an empty ResponseString if the
    ''' open, write or read throws.
    ''' </summary>
    Private Function Do_High_Speed_LCIC_WIM_Command(ByVal CommandString As String, ByRef ResponseString As String) As Boolean
        Dim Tick_Count_, TickTimes As Long
        Try
            ' Closing first ensures the port is not still open from an earlier exchange before
            ' Open is called with the current settings.
            m_CommPort.Close()
            A2D_WGT_Flag2 = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, iPortBufferSize)
            Tick_Count_ = 0
            Try

                m_CommPort.WriteCOM(CommandString)
                ' Gives the board time to answer before ReadCOM collects the reply.
                Delay(XXX)

                m_CommPort.ReadCOM(16)
                ResponseString = m_CommPort.InputStreamString
                If IsNumeric2(ResponseString) Then ResponseString = Convert.ToSingle(ResponseString).ToString("0.000")

                m_CommPort.Close()
                Return True
            Catch ex As Exception
                Add_to_ErrorLogFileName(sModule & "Sub  Do_High_Speed_LCIC_WIM_Command()   ex(1) =" & ex.Message)
                ResponseString = ""
                m_CommPort.Close()
                Return False
            End Try
        Catch ex As Exception
            ResponseString = ""
            m_CommPort.Close()
            Add_to_ErrorLogFileName(sModule & "Sub  Do_High_Speed_LCIC_WIM_Command()   ex(2) =" & ex.Message)
            Return False
        End Try
    End Function

    Private Sub MenuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExit.Click
        Me.Close()
    End Sub

    Private Sub MenuSetpoints_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Text = "hhh"
    End Sub

    ''' <summary>
    ''' Reads Filter1 (R23), Filter2 (R24) and Decimator (R25) from the board and shows them on
    ''' their labels. Nothing is read in virtual mode.
    ''' </summary>
    Private Sub Read_Filters_Parameters()
        Dim sResponse As String
        If Virtual_LCIC_Flag Then Return
        ' Pauses 300 ms before the first command.
        Sleep(300)

#Region "Filter1"
        Call Read_LCIC_WIM("R23" & vbCr, LBLWork, "0", sResponse, "50")
        If IsNumeric2(sResponse) Then
            ' The field is stored as soon as the reply is numeric, even if it then fails the
            ' 2..256 range check; only the label update depends on the range.
            iFilter1 = CInt(sResponse)
            If (2 <= iFilter1) And (iFilter1 <= 256) Then
                LbLFilter1.Text = "Filter1:"
                LbLFilter1D.Text = iFilter1
            Else

            End If
        Else

        End If
#End Region

#Region "Filter2"
        Call Read_LCIC_WIM("R24" & vbCr, LBLWork, "0", sResponse, "50")
        If IsNumeric2(sResponse) Then
            iFilter2 = CInt(sResponse)
            If (2 <= iFilter2) And (iFilter2 <= 256) Then
                LbLFilter2.Text = "Filter2:  "
                LbLFilter2D.Text = iFilter2
            Else

            End If
        Else

        End If
#End Region

#Region "Decimator"
        Call Read_LCIC_WIM("R25" & vbCr, LBLWork, "0", sResponse, "50")
        If IsNumeric2(sResponse) Then
            ' Valid decimators run from 1 to ciDecimatorMax (1000); out-of-range values still land
            ' in iDecimator but are not displayed.
            iDecimator = CInt(sResponse)
            If (1 <= iDecimator) And (iDecimator <= ciDecimatorMax) Then
                LbLDecimator.Text = "Decimator:"
                LbLDecimatorD.Text = iDecimator
            Else

            End If
        Else

        End If
#End Region
    End Sub


    Private Sub ChkFilter2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkFilter2.Click

    End Sub

    ''' <summary>
    ''' Writes a fixed 12-line caption block to the file opened as iFnum2: start and end stamps,
    ''' seven saved parameter strings, resolution factor, unit and a closing marker line. Entries go
    ''' into Caption_File_Data at indices 0 to 11, so that array must hold at least 12 items.
    ''' </summary>
    Private Sub PrintCaption_4_Graph_file(ByVal iFnum2 As Integer, ByVal sStartDateTime As String, ByVal sEndDateTime As String, ByVal ResFac_ As String, ByVal Unit_ As String)
        Dim i As Integer
        i = -1

        '"Start Data/Time"
        i = i + 1 : Caption_File_Data(i) = "Timer2Interval, " & sStartDateTime
        '"End Data/Time"
        i = i + 1 : Caption_File_Data(i) = "Actual Weight parameters: " & sEndDateTime

        i = i + 1 : Caption_File_Data(i) = s_orgWgtIN
        i = i + 1 : Caption_File_Data(i) = s_orgWgtOUT
        i = i + 1 : Caption_File_Data(i) = s_orgDiffer
        i = i + 1 : Caption_File_Data(i) = s_orgUsersNote
        i = i + 1 : Caption_File_Data(i) = s_orgFilter1
        i = i + 1 : Caption_File_Data(i) = s_orgDecimator
        i = i + 1 : Caption_File_Data(i) = s_orgFilter2

        'Resolution factor
        i = i + 1 : Caption_File_Data(i) = ResFac_
        'Unit factor
        i = i + 1 : Caption_File_Data(i) = Unit_

        ' This marker is the 12th entry (index 11), which is why iCmax is set to 11 below; adding
        ' or removing caption lines requires changing iCmax to match.
        i = i + 1 : Caption_File_Data(i) = "-999999  0  0  0  0   10000000"

        iCmax = 11

        For i = 0 To iCmax
            PrintLine(iFnum2, Caption_File_Data(i))
        Next i
    End Sub

    ''' <summary>
    ''' Asks for confirmation before leaving, with No as the default button. On Yes it stops fast
    ''' mode if it is running, closes the graph and returns True so the caller can exit.
    ''' </summary>
    Private Function WarningBeforeExit() As Boolean
        Dim s As String
        Dim dlgResult As DialogResult

        s = sAreUsureUwant2ExitFromLCW
        If Start_Flag Then
            s = s & vbCr & " (Please note, the Fast Mode will be stopped.)"
        End If
        Try


            dlgResult = MessageBox.Show(s, "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
            Refresh()
            If dlgResult = DialogResult.Yes Then                 'Default(NO)
                If Start_Flag Then
                    Start_Flag = False
                    ' Sends the stop command twice, 500 ms apart, so the board still gets it if
                    ' the first send is missed while it is streaming.
                    m_CommPort.WriteCOM("x")
                    Sleep(500)
                    m_CommPort.WriteCOM("x")
                End If
                CreateCloseGraph()
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Add_to_ErrorLogFileName(sModule & "Sub  WarningBeforeExit()   ex(1) =" & ex.Message)
            ' If anything after the dialog throws, the user's answer decides the result; if the
            ' dialog itself failed, dlgResult is still its default value, so the result is False
            ' and the exit is cancelled.
            Return dlgResult = DialogResult.Yes
        End Try

    End Function

    ''' <summary>
    ''' Treats a status reply shorter than 4 characters, including an empty one, as a sign the board
    ''' may have been reset. It shows a warning and starts Timer1 so that Timer1_Tick flashes it.
    ''' Later valid replies clear the warning only after more than ciReadAfterSave_Max has passed
    ''' since the last short reply, and then the earlier message is restored.
    ''' </summary>
    Private Function Card_was_Reset(ByVal Cur__InOutput_Status_String As String) As Boolean
        Dim iDelta As Integer
        If Cur__InOutput_Status_String.Length() < 4 Then
            ' Every short reply restarts the reset timer, so the warning stays up as long as bad
            ' replies keep arriving.
            Card_was_Reset_Start = GetTickCount                 ' Also when NO Response Answer from LCIC 
            Card_was_Reset_flag = True
            If LbLErrorMessage.Text <> "" Then
                ' Saves the message being replaced, but not when it is the reset warning itself,
                ' so repeated resets do not lose the original text.
                If LbLErrorMessage.Text <> Perhaps_card_was_reset Then PrevErrorMessage = LbLErrorMessage.Text
            End If
            LbLErrorMessage.Text = Perhaps_card_was_reset
            LbLErrorMessage.Refresh()

            If iFlag_Apll_Sends2Board_HelloStart = 0 Then
                For i = 1 To 5
                    ' Plays five descending tones at 500/i, i.e. 500, 250, about 167, 125 and 100,
                    ' each lasting cSR_Prm20_50.
                    Beep(500 / i, cSR_Prm20_50)
                Next
            End If
            Timer1.Enabled = True
            Return True
        Else

            iDelta = GetTickCount - Card_was_Reset_Start

            If iDelta > ciReadAfterSave_Max Then                        'Will be done after more than 5 sec
                If Card_was_Reset_flag Then
                    LbLErrorMessage.Text = PrevErrorMessage
                    ' Disabling Timer1 here stops all flashing in Timer1_Tick, not only the reset
                    ' warning.
                    Timer1.Enabled = False
                    Card_was_Reset_flag = False
                    Card_was_Reset_Start = GetTickCount
                End If
            End If
            Return False
        End If
    End Function
End Class
