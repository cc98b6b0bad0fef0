' Part of the weighing-board form: it polls a board over a COM port, shows the weight and the raw
' A/D reading, and manages suspending and resuming the port. TimerMainLoop_Tick runs
' Do_A2D_mainLoop once per tick. Each pass first handles pending form-level flags set by event
' handlers and the filter form (key shortcuts, retry, filter saves, hello handshake). It then
' either runs the suspend/resume state machine in Do_Suspend__Resume_New or sends "?" and "<"
' queries and updates the displays, counter and stability. Get_Version_from_mode reads the board
' version as thousandths into iCard_version_EX, and Do_Support_Test ends the application when that
' version falls outside the supported ranges. The start timestamp is kept as a single line in
' csStartDateTime_txt.
#Region "Imports"
Imports Microsoft.Win32
Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports System.Configuration.ConfigurationSettings
Imports System.Data.SqlClient
Imports System.Messaging

#End Region 'Imports
Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form
#Region "Dim"
#Region "Private Dim"



    ''' <summary>
    ''' Tooltip set on the suspend/resume button when case 1 of Do_Suspend__Resume_New closes the
    ''' port.
    ''' </summary>
    Private Const csClick_Cont_to_reconnect_this_appl As String = "Click 'Resume' to reconnect this application to the board." & vbCr & "Be sure that the board is not busy by another application!"

#End Region 'Private Dim
#Region "Friends boolean"

#End Region 'Friends boolean
#Region "Friends integer"
    Friend m_ELRELIOPort As Integer
#End Region 'Friends integer
#Region "Friends double         single"


#End Region 'Friends double     single
#End Region 'Dim
#Region "Controls"

#End Region 'Controls

#Region "Textbox-Sub"


    ''' <summary>
    ''' Validates the threshold text and drives two flags that the main loop turns into prompts. For
    ''' example, with fTimeThreshold_too_large = 50 and Flag_CorrectTimeThreshold False, typing 60
    ''' sets it True, and the loop shows "Please, redefine Threshold.". Typing 40 then clears it and
    ''' sets Flag_CTRL_F, and the loop shows the CTRL+F prompt instead.
    ''' </summary>
    Private Sub txtTimeThreshold_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimeThreshold.TextChanged
        Const sSbr As String = " txtTimeThreshold_TextChanged(); "
        Dim iRange As Integer
        Try
            ' Ignores text changes made before the form is activated, such as values loaded during
            ' setup.
            If Not Activated_form_Flag Then Exit Sub
            ' A negative return is treated as rejected input: the error flag is set, both prompt
            ' flags are cleared, and no further checks run.
            iRange = Txt_box_Changed(sender, fTimeThreshold_min, fTimeThreshold_max, fTimeThreshold)

            If iRange < 0 Then
                Flag_Err_txtTimeThreshold = True
                Flag_CTRL_F = False
                Flag_CorrectTimeThreshold = False
                Exit Sub
            End If

            ' Start is enabled only while the save-to-board button is disabled.
            If btnOKSave2Board.Enabled = False Then Do_Enabled_BTN(btnStart, True)

            ' While a start message is pending and the threshold is not flagged too large, the
            ' error is cleared and the user is prompted to press Start. Only the visible retry
            ' button is updated, enabled when iRetry_status > 0. The too-large check below is
            ' skipped.
            If Flag_Start_Msg Then
                If Flag_TimeThreshold_Too_Large = False Then
                    Flag_Err_txtTimeThreshold = False
                    LbLErrorMessage.Text = csClickStart_Before
                    If btnRetry.Visible Then
                        Do_button_Enabled(btnRetry, iRetry_status > 0)
                    Else
                        Do_button_Enabled(btnRetryUsersNotes, iRetry_status > 0)
                    End If
                    Exit Sub
                End If
            End If

            ' The too-large comparison runs only when a positive limit is set. CDbl throws on
            ' unparsable text, and that exception is caught and logged below.
            If fTimeThreshold_too_large > 0 Then
                If Flag_CorrectTimeThreshold Then
                    If CDbl(txtTimeThreshold.Text) < fTimeThreshold_too_large Then
                        Flag_CorrectTimeThreshold = False
                        Flag_CTRL_F = True
                    Else
                        Flag_Err_txtTimeThreshold = True
                    End If
                Else
                    If CDbl(txtTimeThreshold.Text) >= fTimeThreshold_too_large Then
                        Flag_CorrectTimeThreshold = True
                    Else
                        Flag_CTRL_F = True
                    End If
                End If
            End If

        Catch ex As Exception
            Add_to_ErrorLogFileName(sSbr & "ex(1) " & ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Remembers this box as the last focused one and saves the configuration keyed by the
    ''' control's name. sender.Name relies on late binding.
    ''' </summary>
    Private Sub txtTimeThreshold_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTimeThreshold.LostFocus
        LastFocusTextBox = CType(sender, TextBox)
        SaveConfigFile_LWM(CStr(sender.Name))
    End Sub
#End Region 'Textbox-Sub
#Region "LbL-Sub"
    Private Sub LbLErrorMessage_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbLErrorMessage.TextChanged
        Dim ic As Integer = 1
    End Sub
#End Region 'LbL-Sub

    ''' <summary>
    ''' Overwrites csStartDateTime_txt with the given string as one line. On an exception it jumps
    ''' back to SSS0 and retries for as long as Is_file_busy_By_other_Appl returns True. Otherwise
    ''' the exception is dropped. iFnumLog is a shared field also used by the reader below.
    ''' </summary>
    Public Sub Save_File_StartDateTime_txt(ByVal sStartDateTime As String)
        Dim ex As Exception

SSS0:
        Try
            iFnumLog = FreeFile()
            FileOpen(iFnumLog, csStartDateTime_txt, OpenMode.Output)

            PrintLine(iFnumLog, sStartDateTime)
            FileClose(New Integer() {iFnumLog})
        Catch ex
            If Is_file_busy_By_other_Appl(ex, iFnumLog, sFileNameLog) Then GoTo SSS0

        End Try

    End Sub

    ''' <summary>
    ''' Returns the first line of csStartDateTime_txt, or "" when the file does not exist or reading
    ''' fails.
    ''' </summary>
    Public Function Read_File_StartDateTime_txt() As String
        Dim sText As String = ""
        Dim ex As Exception
        Dim iErr As Integer

        Try
            iErr = 0

            If File.Exists(csStartDateTime_txt) Then
                iFnumLog = FreeFile()

                FileOpen(iFnumLog, csStartDateTime_txt, OpenMode.Input)
                sText = LineInput(iFnumLog)

                FileClose(New Integer() {iFnumLog})
            End If
        Catch ex
            sText = ""
            ' Releases the file number on failure so it is not left open for later FreeFile calls.
            FileClose(New Integer() {iFnumLog})
            Add_to_ErrorLogFileName("Read_File_StartDateTime_txt() ex = " & ex.Message)
        End Try

        Return sText
    End Function

    ''' <summary>
    ''' iCard_version_EX holds the version times 1000. Passing ranges are 3121–4000, 4274–5000 and
    ''' 5220–6000, with the boundaries 4000, 5000 and 6000 included. For example, 4.2 becomes 4200,
    ''' which is above 4000 and below 4274, so error 4 is raised. A version of 6.1 becomes 6100 and
    ''' raises error 6.
    ''' </summary>
    Public Sub Do_Support_Test()
        'This application is supported only by these board versions:

        'Wim mode: V3.121 and up.
        'CatchWeigher: V4.274 and up.
        'CheckWeigher: V5.22 and up.

        Dim iError As Integer = 0
        If iCard_version_EX < 3121 Then
            iError = 3
        ElseIf iCard_version_EX > 4000 And iCard_version_EX < 4274 Then
            iError = 4
        ElseIf iCard_version_EX > 5000 And iCard_version_EX < 5220 Then
            iError = 5
        ElseIf iCard_version_EX > 6000 Then
            iError = 6
        End If

        Dim sText As String = ""
        If iError > 0 Then
            sText &= vbCrLf & "Please note:"
            sText &= vbCrLf

            sText &= vbCrLf & "This application is supported only by these board versions:"
            sText &= vbCrLf
            sText &= vbCrLf & "Wim mode: V3.121 and up."
            sText &= vbCrLf & "CatchWeigher: V4.274 and up."
            sText &= vbCrLf & "CheckWeigher: V5.22 and up."
            sText &= vbCrLf
            sText &= vbCrLf & "This application will terminate."
            sText &= vbCrLf
            sText &= vbCrLf

            System.Windows.Forms.MessageBox.Show(sText, "Improper board version!", System.Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
            ' Any nonzero error code shows the message and then ends the application.
            GlobalConsts.Do_End_Application(True)
        End If
    End Sub
    Public Sub Eliz()

    End Sub
    ''' <summary>
    ''' Truncates sCard_version at the first Chr(0) found at positions 7 through 19. For example, a
    ''' zero at index 12 leaves the first 12 characters. With no zero in that range the string is
    ''' unchanged. Substring throws if the string ends before a zero is reached.
    ''' </summary>
    Public Sub Kill_End_Zero_in_String()
        Dim iLoc As Integer
        Dim i As Integer
        For i = 7 To 19 'Chr(0)
            If Asc(sCard_version.Substring(i, 1)) = 0 Then
                iLoc = i
                sCard_version = sCard_version.Substring(0, iLoc)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Acts only while the label shows the abort message: it re-enables Timer1 and clears the abort
    ''' flag.
    ''' </summary>
    Public Sub DEL_Msg_Process_was_aborted()
        If LbLErrorMessage.Text = csMsg_Process_was_aborted Then
            Timer1.Enabled = True
            Flag_Process_was_Aborted = False
        End If
    End Sub
#Region "Click"
    ''' <summary>
    ''' Clicks on the form and on each group box below all call DEL_Msg_Process_was_aborted, so
    ''' clicking any of them dismisses the abort state.
    ''' </summary>
    Private Sub A2d_Weight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        DEL_Msg_Process_was_aborted()
    End Sub

    Private Sub GrCurrentReading_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrCurrentReading.Click
        DEL_Msg_Process_was_aborted()
    End Sub

    Private Sub GrUsersNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrUsersNotes.Click
        DEL_Msg_Process_was_aborted()
    End Sub

    Private Sub GrBoardParameters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrBoardParameters.Click
        DEL_Msg_Process_was_aborted()
    End Sub

    Private Sub fraParameters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fraParameters.Click
        DEL_Msg_Process_was_aborted()
    End Sub

    Private Sub GrPortName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrPortName.Click
        DEL_Msg_Process_was_aborted()
    End Sub

    Private Sub Gr_Filters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gr_Filters.Click
        DEL_Msg_Process_was_aborted()
    End Sub
#End Region 'Click
#Region "ELRELIO-Wim-Talk-2-board"
#Region "Get Version from mode"
    ''' <summary>
    ''' Sends "~", waits 10 ms and reads up to 10 bytes. The text between index 1 and the first CR
    ''' is taken as the version. For example, "~3.125" followed by CR puts the CR at index 6, so
    ''' Substring(1, 5) gives "3.125", which becomes 3125 and passes Do_Support_Test. The method
    ''' returns the extracted text, or whatever was read or "" when parsing stops early.
    ''' </summary>
    Public Function Get_Version_from_mode() As String
        Dim sInputString As String = ""
        Try

            m_CommPort.WriteCOM("~")
            Delay(10)
            Dim iBytesRead As Integer = m_CommPort.ReadCOM(10)
            If iBytesRead > 0 Then
                sInputString = m_CommPort.InputStreamString
                sInputString = sInputString.Substring(0, iBytesRead)
                Dim iStart As Integer = sInputString.IndexOf("~")
                If iStart >= 0 Then
                    iStart = sInputString.IndexOf(vbCr)
                    ' Requiring the CR at index 2 or later guarantees at least one character after
                    ' the leading "~".
                    If iStart >= 2 Then
                        sInputString = sInputString.Substring(1, iStart - 1)

                        If IsNumeric2(sInputString) Then
                            iCard_version_EX = CInt(1000 * CSng(sInputString))
                            Do_Support_Test()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Add_to_ErrorLogFileName(sModule & "Sub  Get_Version_from_mode()   ex(2.1) =" & ex.Message)
        End Try
        Return sInputString
    End Function

    ''' <summary>
    ''' State machine on iStop_Port_Flag, with values 1 and 3 set elsewhere. 1: close the port, lock
    ''' the text boxes, show Resume and move to 2. 2: stay suspended. 3: reopen m_LCICPort at the
    ''' current baud rate with 8 data bits, no parity and 1 stop bit, restore the previous message
    ''' and return to 0. The main loop calls this on every pass while the flag is above 0.
    ''' </summary>
    Public Sub Do_Suspend__Resume_New()
        Dim ex As Exception


        Select Case iStop_Port_Flag
            Case 0
            Case 1
                Try
                    toolTip1.SetToolTip(btnSuspendResume, csClick_Cont_to_reconnect_this_appl)
                    PrevLbLNext_Text = ""
                    LbLErrorMessage.Text = ""
                    bCommunicationWithTheBoardIs_suspended = True
                    Timer1.Enabled = True

                    m_CommPort.Close()

                    Blok_AllTxtBoxes(btnSuspendResume, True)

                    DisableContextMenu(False)

                    iStop_Port_Flag = 2
                    btnSuspendResume.Text = csResume
                    btnSuspendResume.Enabled = True
                    Do_Enabled_BTN(btnStop, False)
                Catch ex
                    Add_to_ErrorLogFileName("Do_Suspend__Resume_New(1)")
                End Try

            Case 2

            Case 3
                Try
                    m_CommPort.Close()
                    m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, iPortBufferSize)

                    Board_isBuzy_by_another_Application = False
                    bCommunicationWithTheBoardIs_suspended = False

                    LbLErrorMessage.Text = PrevLbLNext_Text
                    iStop_Port_Flag = 0
                    ' Pauses after reopening before the loop resumes polling.
                    Delay(ciStatus_Before_IN_Threshold)

                    btnSuspendResume.Enabled = True

                    btnSuspendResume.Text = csSuspend
                    Blok_AllTxtBoxes(btnSuspendResume, False)

                    DisableContextMenu(True)
                    Refresh()
                Catch ex
                    ' Detects a port held by another program from the exception text.
                    ' iStop_Port_Flag stays 3, so the next loop pass tries to reopen again.
                    If ex.Message.IndexOf("Unable to open") >= 0 Then
                        LbLErrorMessage.Text = csBoard_isBuzy_by_another_Application
                        bCommunicationWithTheBoardIs_suspended = False
                        Board_isBuzy_by_another_Application = True
                        LbLErrorMessage.Visible = True
                        Timer1.Enabled = True
                    Else
                        Add_to_ErrorLogFileName("Do_Suspend__Resume_New(2)")
                    End If

                End Try
            Case Else
                Add_to_ErrorLogFileName("Do_Suspend__Resume_New(3)")
        End Select
        Dim iStop_Port_Flag_Old As Integer

    End Sub

#End Region 'Get Version from mode
#End Region 'ELRELIO-Wim-Talk-2-board
    ''' <summary>
    ''' Does nothing until the find-best-filters form exists; otherwise it minimizes this form and
    ''' restores that one.
    ''' </summary>
    Public Sub Do_Key_CTRL_W()
        If Frm_Find_Best_Filters Is Nothing Then Exit Sub
        Me.WindowState = FormWindowState.Minimized
        Frm_Find_Best_Filters.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' One pass of the polling loop, started by TimerMainLoop_Tick. A GoTo L0 ends the pass early,
    ''' which also skips the counter update at the end.
    ''' </summary>
    Public Sub Do_A2D_mainLoop()
        Const sSbr As String = "do_A2D_WGT_with_Options() "
        Dim iLoopPlace As Integer = 10
        Dim QuickCheck_Weight_out_of_range_noX_ms As Single
        Dim iA2D_new As Integer
        Dim sReply As String

        Try

            ' Measures the time between the starts of consecutive passes. For example, a previous
            ' start of 1000 and a current tick of 1250 show 250 ms.
            MainLoopEnd_time_ms = MainLoopStart_time_ms
            MainLoopStart_time_ms = GetTickCount
            MainLoopEnd_time_ms = MainLoopStart_time_ms - MainLoopEnd_time_ms
            LbLLoopTime_ms.Text = CStr(MainLoopEnd_time_ms)

            iLoopPlace = 10
            If Flag_CTRL_W Then
                Do_Key_CTRL_W()
                Flag_CTRL_W = False
            End If

            ' CTRL_W was already checked above in this pass, so the raw-graph request switches
            ' windows on the next pass.
            If Flag_Open_Graph_Raw Then
                Flag_Open_Graph_Raw = False
                Flag_CTRL_W = True
            End If


            ' If both flags are set, the redefine message is written second and is the one that
            ' remains.
            If Flag_CTRL_F Then
                LbLErrorMessage.Text = "After specifying Threshold, key CTRL+F"
            End If
            If Flag_CorrectTimeThreshold Then
                LbLErrorMessage.Text = "Please, redefine Threshold."
                Flag_Err_txtTimeThreshold = True

            End If

            If iFlag_Show_Details4Garlevik > 0 Then
                Show_Details4Garlevik()
            End If


            If Flag_Retry_Clicked Then

                Read_Sim_data_from_Board()
                Do_Retry__Click(False)
                Do_button_Enabled(btnOKSave2Board, False)
            End If


            ' Runs on every pass, regardless of the flags.
            Send_Filters_To_textBoxes_AND_Save_to_board()

            If GlobalConsts.Flag_Ivalid_Try_to_Close_FBF_Form Then
                Frm_Find_Best_Filters.Close()
                GlobalConsts.Flag_Ivalid_Try_to_Close_FBF_Form = False

            End If

            ' After saving the selected filters, the filter form's save button is re-enabled. This
            ' assumes that form exists.
            If GlobalConsts.Flag_Filters_to_Board Then
                Save_Selected_Filters()

                GlobalConsts.Flag_Filters_to_Board = False
                Frm_Find_Best_Filters.btnSaveToBoard.Enabled = True
            End If

            If Not Frm_Find_Best_Filters Is Nothing Then
                If Frm_Find_Best_Filters.Flag_Show_Simulator_data Then
                    Read_Sim_data_from_Board()
                    Frm_Find_Best_Filters.Flag_Show_Simulator_data = False
                End If
            End If

            ' The read is bracketed by Do_Retry__Click(True) and Do_Retry__Click(False).
            If Flag_Save_FAST_Mode_Array Then
                Do_Retry__Click(True)
                Read_Sim_data_from_Board()
                Flag_Save_FAST_Mode_Array = False
                Do_Retry__Click(False)

            End If

            ' After saving, both retry buttons are enabled only when iMax_Index > 0.
            If Flag_SaveFBF_paramToBoard Then
                Save2Board_FBF_Parameters()
                Dim blValue As Boolean = iMax_Index > 0
                Do_button_Enabled(btnRetry, blValue)
                Do_button_Enabled(btnRetryUsersNotes, blValue)
                Flag_SaveFBF_paramToBoard = False
            End If

            ' Handshake: sends "/" and expects "/" followed by CR in the reply. Anything else
            ' stops communication. On success the start tick is recorded, and it is cleared again
            ' after 10 seconds.
            If Flag_Apllication_Send_to_board_Hello Then

                Do_High_Speed_LCIC_WIM_Command("/", sReply)
                If sReply.IndexOf("/" & vbCr) < 0 Then
                    Do__S_t_o_p()
                Else
                    LbLErrorMessage.Text = ""
                    LbLErrorMessage.Visible = False
                    Flag_Apllication_Send_to_board_Hello = False
                    iFlag_Apll_Sends2Board_HelloStart = GetTickCount
                End If
            End If
            If iFlag_Apll_Sends2Board_HelloStart <> 0 Then
                If GetTickCount - iFlag_Apll_Sends2Board_HelloStart > 10000 Then
                    iFlag_Apll_Sends2Board_HelloStart = 0
                End If

            End If

            ' The presence of this file in the current directory starts fast mode. The file is
            ' deleted afterwards so it triggers only once.
            If IO.File.Exists("StartFastmode.txt") Then
                iLoopPlace = 30
                btnStart__Click()
                IO.File.Delete("StartFastmode.txt")
            End If


            If Start_Flag Then
                iLoopPlace = 40
                LbLStability.Visible = False
                LbLSerialNumberD.Visible = False

                SendHighSpeedCommand()

            End If
            ' While suspended or resuming, no queries are sent and each pass sleeps cSR_Prm20_100
            ' ms.
            If iStop_Port_Flag > 0 Then
                Do_Suspend__Resume_New()

                iLoopPlace = cSR_Prm20_50
                System.Threading.Thread.Sleep(cSR_Prm20_100)
            Else
                iLoopPlace = 60
                ' Parses the displayed weight. Non-numeric text throws into the outer Catch, which
                ' logs and ends the pass.
                fWgt_After_zero = CSng(DLED_Weight.Text)
                iLoopPlace = 60
                ' A new address is consumed here and skips one poll. High-speed mode also skips
                ' the polling below.
                If New_address_Flag Then
                    New_address_Flag = False
                    iLoopPlace = 70
                ElseIf High_Speed_Mode_Flag Then
                    iLoopPlace = 80

                Else
                    ' The iEnd_Wgt_* values record elapsed ticks from this point: after clearing
                    ' the buffer, after writing, after reading, after extracting the reply, and
                    ' after updating the display.
                    iStart_Wgt_time = GetTickCount
                    Try
                        If New_address_Flag Then
                            New_address_Flag = False
                            GoTo L0 'go away
                        End If

                        iLoopPlace = 200
                        Dim iBytesReadBeforeWrite As Integer = -2
                        Dim iBytesRead As Integer = -2
                        Dim i18 As Integer = -2
                        Dim iStart As Integer = -2
                        ' Clears the input buffer so stale bytes are not taken as the reply to
                        ' "?".
                        m_CommPort.ClearInputBuffer()
                        iEnd_Wgt_C_time = GetTickCount - iStart_Wgt_time
                        m_CommPort.WriteCOM("?")
                        Delay(10)
                        iEnd_Wgt_W_time = GetTickCount - iStart_Wgt_time
                        iBytesRead = m_CommPort.ReadCOM(16)
                        iEnd_Wgt_R_time = GetTickCount - iStart_Wgt_time

                        iLoopPlace = 210
                        If iBytesRead > 0 Then
                            sReply = m_CommPort.InputStreamString
                            Dim sWeightReply As String = sReply.Substring(0, iBytesRead)
                            iEnd_Wgt_S_time = GetTickCount - iStart_Wgt_time
                            ' The reply must contain both "." and "e", as in "1.250e+01", which
                            ' converts to 12.5. Otherwise the pass ends at L0 without the "<"
                            ' query.
                            iStart = sWeightReply.IndexOf(".")

                            If iStart = -1 Then
                                GoTo L0
                            End If

                            iStart = sWeightReply.IndexOf("e")
                            If iStart = -1 Then
                                GoTo L0
                            End If

                            sReply = sWeightReply
                            'sReply may be not number
                            If IsNumeric2(sReply) Then
                                QuickCheck_Weight_out_of_range_noX_ms = Convert.ToSingle(sReply)

                                ' Right-aligns the formatted weight to 8 characters. For example,
                                ' "12.50" has 5 characters and gets 3 spaces; text of 8 or more
                                ' characters gets none.
                                Dim sToDLED_Weight As String = Get_WeightInReosolutionFormat(QuickCheck_Weight_out_of_range_noX_ms, CByte(NewResolution_Index))
                                Dim iLng As Integer = sToDLED_Weight.Length
                                Dim sSpaces As String
                                If Not iLng > 7 Then
                                    sSpaces = New String(CChar(" "), CInt(8 - iLng))
                                Else
                                    sSpaces = ""
                                End If

                                DLED_Weight.Text = sSpaces & sToDLED_Weight
                                iEnd_Wgt_time = GetTickCount - iStart_Wgt_time
                                iLoopPlace = 220
                            Else
                                iLoopPlace = 260
                                Dim iStart4 As Integer = sReply.IndexOf(vbCr)
                                If iStart4 >= 0 Then sReply = sReply.Substring(iStart4)
                            End If

                        Else
                            ' An empty read is treated as lost communication.
                            Do__S_t_o_p()
                        End If
                    Catch ex As Exception
                        Dim iLoopPlace_Old As Integer = 1
                        iLoopPlace_Old = 1
                        iLoopPlace = 270
                        Print_Log_A2D_Wgt("iLoopPlace =  ex.msg = " & ex.Message)
                        CommunicationTest(2, ex)

                    End Try

                    Try
                        If New_address_Flag Then
                            New_address_Flag = False
                            GoTo L0 'go away
                        End If


                        ' "<" requests the raw A/D value. Up to 10 bytes are read and the last
                        ' byte is dropped before parsing.
                        m_CommPort.WriteCOM("<")
                        If Flag_CTRL_H Then Flag_CTRL_H = False
                        If Flag_CTRL_X Then Flag_CTRL_X = False


                        iLoopPlace = 280
                        Dim sA2D As String = ""
                        Dim iBytesRead As Integer = m_CommPort.ReadCOM(10)
                        Dim iA2D_used As Long
                        If iBytesRead > 0 Then
                            sA2D = m_CommPort.InputStreamString
                            sA2D = sA2D.Substring(0, iBytesRead - 1)

                            If IsNumeric2(sA2D) Then

                                iA2D_new = CInt(sA2D)
                                DLED_A2D.Text = sA2D
                                Overflow_test(iA2D_new)
                            End If

                        End If


                        iLoopPlace = 281
                        ' iA2D_new is local and starts at 0 on every call. If the A/D parse fails,
                        ' the value stays 0 and the non-tenth branch jumps to L0, so ic does not
                        ' advance.
                        iA2D_used = iA2D_new
                        ' Every tenth pass, including ic = 0, computes 100 × (1 − (Max_A2D −
                        ' Min_A2D)/16777216)^30, where 16777216 is 2^24. A spread of 0 gives 100%;
                        ' a spread of 167772 gives about 0.99^30, shown as 73.970%. Other passes
                        ' pass the reading to Get_StAbility.
                        If ic Mod 10 = 0 Then
                            'Calculate Stability
                            Stability = 1 - CDbl(Max_A2D - Min_A2D) / 16777216
                            Stability = 100 * Stability ^ 30

                            If Not Stability < 0 Then
                                LbLStability.Text = "Stability " & Stability.ToString("0.000") & "%"
                            End If
                            Stability_Flag = False
                        Else

                            If iA2D_used <> 0 Then
                                Get_StAbility((CInt(iA2D_used)))
                            Else
                                GoTo L0

                            End If
                        End If 'Mod

                        iLoopPlace = 282


                    Catch ex As Exception
                        Dim iLoopPlace_Old As Integer = 2
                        iLoopPlace_Old = 1
                        iLoopPlace = 290
                        Print_Log_A2D_Wgt("iLoopPlace = " & CStr(iLoopPlace) & " ex.msg = " & ex.Message)
                        CommunicationTest(4, ex)
                    End Try

                    iLoopPlace = 291

                    iLoopPlace = 292

                    iLoopPlace = 300
                    ' Counts only passes that reach this point; early exits to L0 are not counted.
                    ic += 1
                    LbLCounterD.Text = ic.ToString()

                End If
            End If
' Target of the early exits; GoTo leaves the inner Try blocks and jumps here.
L0:
        Catch ex As Exception
            Add_to_ErrorLogFileName(sModule & " Sub: do_A2D_WGT_with_Options() ex(1) =" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Disables the timer during the pass so a tick cannot start a new pass while the current one
    ''' waits on port I/O and delays. DoEvents then lets queued UI messages run.
    ''' </summary>
    Private Sub TimerMainLoop_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerMainLoop.Tick
        TimerMainLoop.Enabled = False
        Do_A2D_mainLoop()
        TimerMainLoop.Enabled = True
        Application.DoEvents()
    End Sub

End Class 'Form
