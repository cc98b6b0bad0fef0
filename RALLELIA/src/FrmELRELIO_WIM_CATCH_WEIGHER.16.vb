' Drives the logging, timing-history and noise controls of the catch-weigher form. The logging
' buttons mostly set shared flags, counters and captions: Start stamps the time and names the log
' file, and a second click on the same button raises a stop or save-and-stop flag. Clear needs a
' second click within a time window, and Do_Logging_Stop puts the controls back to idle.
' Get_Last_TimingString reads a timing reply over the serial port, and Show_Timing stores the
' fields held in SplittedT into a ring of STRU_Timing slots that the history list finds again by
' order number. Other members fake weights for simulation, request a noise scan, set tooltips and
' toggle logging options from a text file.
Imports System.Math
Imports System.Net.Sockets
Imports System.IO.Ports
Imports SDMan.CommunicationsSuite.Readers
Imports System.Drawing.Imaging
Imports DirectXGraph.fconst
Imports System.IO

Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' File read from the working folder, whose first line selects which extra logging options
    ''' Do_Log_User_Actions toggles. The captions below are what the logging buttons show and what
    ''' their handlers compare against.
    ''' </summary>
    Private Const csLog_User_Action As String = "Log_User_Action.txt"
    Private Const csLoggStop As String = "Stop "
    Private Const csLoggPause As String = "Pause"
    Private Const csLoggCont As String = "Cont. "

    ''' <summary>
    ''' Back-color code that Do_GraphNoise_tooltip_OLD maps to the "takes the readings" tooltip.
    ''' </summary>
    Private Const ciLast_P_res_Coming_data_85 As Integer = 85

    ''' <summary>
    ''' Caption of btnShowDetails that both tooltip routines compare against.
    ''' </summary>
    Private Const csComing_Data As String = "Coming Data"
    ''' <summary>
    ''' Width of the Clear confirmation window, in GetTickCount units: a second Clear click must
    ''' arrive within this many ticks of the first.
    ''' </summary>
    Private Const ciReadAfterSave_Max As Integer = 5000

#Region " Logging stuff (Start, Pause, Save, Clear, Stop) "

    ''' <summary>
    ''' One button toggled by its caption. With "Start" it begins a session; with any other caption
    ''' (it reads "Stop " while running) it only raises a stop flag. Example of the stop branch: 2
    ''' saved and 0 unsaved boxes sum to 2, so the save-and-stop flag is set; 0 and 0 give the plain
    ''' stop flag.
    ''' </summary>
    Private Sub btnLoggingStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoggingStart.Click
        If btnLoggingStart.Text = "Start" Then
            ' Must run before the file name is built, because it stamps LogStart_DateTime, which
            ' the name is made from.
            LoggingStart____Click()
            iSavedLoggingCounter = 0
            iSavedButtonLoggingCounter = 0
            iSavedLoggingCounter = 0
            iUnSavedLoggingCounter = 0

            LblLoggingSavedCounter.Text = iSavedLoggingCounter
            LblLoggingUnsavedCounter.Text = iUnSavedLoggingCounter

            btnLoggingPauseCont.Enabled = True
            GrLogging.BackColor = Color.LightGreen
            AutoFileName = "Log_CaW_" & GetAutoDateTimeName(LogStart_DateTime) & ".txt"
            Do_DATA_Folders()
            LogCaW_File_Name = sLOG_Dir & "\" & AutoFileName
            ' Records the clicked caption as the first user action of the new session.
            AppendLoggingFileButton(CType(sender.Text, String))
            ' Changing the caption away from "Start" makes the next click take the stop branch.
            btnLoggingStart.Text = csLoggStop
        Else
            btnLoggingStart.BackColor = Color.Red
            ' The counters are read back from the labels into locals, so the decision uses the
            ' numbers the user sees.
            Dim iSavedLoggingCounter As Integer = CInt(LblLoggingSavedCounter.Text)
            Dim iUnSavedLoggingCounter As Integer = CInt(LblLoggingUnsavedCounter.Text)
            If (iSavedLoggingCounter + iUnSavedLoggingCounter) > 0 Then
                Flag_Logging_Save_and_Stop = True
            Else
                Flag_Logging_Stop = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raises the flags for choosing and naming a log file, stamps the start time and keeps the
    ''' current iCounterStatmathF as the first array index of this session.
    ''' </summary>
    Private Sub LoggingStart____Click()
        Flag_Logg_Select_File = True
        Flag_CreateLogFile_Name = True
        LogStart_DateTime = Now
        LogArrFirstIndex = iCounterStatmathF
    End Sub

    Private Sub btnLoggingSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoggingSave.Click
        ' Counts Save clicks apart from the saved-box counter; Start resets both.
        iSavedButtonLoggingCounter += 1
        LoggingSave__Click()
    End Sub

    Private Sub btnLoggingClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoggingClear.Click
        LoggingClear__Click()
    End Sub

    ''' <summary>
    ''' Two-click confirmation, where Logg_Clear_Start_Time of 0 means no click is pending. Example:
    ''' a first click at tick 10000 shows the prompt. A second at 13000 is 3000 ticks later, within
    ''' 5000, so the clear runs. A second at 16000 is 6000 later, so the prompt is shown again and
    ''' 16000 becomes the new start.
    ''' </summary>
    Private Sub LoggingClear__Click()
        Const cMsg As String = "Re-click 'Clear' to confirm clearing the {} unsaved box(es)."
        Const csMsgVar As String = "{}"
        ' Fills the placeholder with the unsaved count, e.g. a label reading 3 gives "...clearing
        ' the 3 unsaved box(es)."
        Dim sMessage As String = cMsg.Replace(csMsgVar, LblLoggingUnsavedCounter.Text)
        If Logg_Clear_Start_Time = 0 Then
            Logg_Clear_Start_Time = GetTickCount()
            lblErrMessage.Text = sMessage
            lblErrMessage.Visible = True
            btnLoggingClear.BackColor = Color.Red
        Else
            If GetTickCount() - Logg_Clear_Start_Time > ciReadAfterSave_Max Then
                Logg_Clear_Start_Time = GetTickCount()
                lblErrMessage.Text = sMessage
                lblErrMessage.Visible = True
                btnLoggingClear.BackColor = Color.Red
            Else
                'All right
                lblErrMessage.Text = ""
                lblErrMessage.Visible = False
                ' Back to 0 so the next Clear click starts a fresh confirmation.
                Logg_Clear_Start_Time = 0

                btnLoggingClear.BackColor = SystemColors.Control
                Flag_Logg_Clear = True
                btnLoggingStart.Enabled = True
                btnLoggingSave.Enabled = False
                btnLoggingClear.Enabled = btnLoggingSave.Enabled  'Jun 11, 2007
                ' Logged before the counter is zeroed, so the message still carries the cleared
                ' count.
                AppendLoggingFileButton("Clear " & CStr(iUnSavedLoggingCounter) & " Box(es)")
                ' Moves the log array index back over the discarded boxes, e.g. 12 - 3 = 9. This
                ' must use the counter before it is reset below.
                LogArrIndex = LogArrIndex - iUnSavedLoggingCounter
                iUnSavedLoggingCounter = 0
                LblLoggingUnsavedCounter.Text = iUnSavedLoggingCounter
            End If
        End If
    End Sub

    ''' <summary>
    ''' Undoes the two flags raised by LoggingStart____Click; Do_Logging_Stop calls it when
    ''' resetting the controls.
    ''' </summary>
    Private Sub LoggingStop__Click()
        Flag_Logg_Select_File = False   'Close Log File
        Flag_CreateLogFile_Name = False 'Clear LogFile Name
    End Sub

    ''' <summary>
    ''' Disables Save, stamps the stop time and switches from creating the file to naming it. The
    ''' Save caption plus a space is logged as the user action.
    ''' </summary>
    Private Sub LoggingSave__Click()
        btnLoggingSave.Enabled = False
        LogStop_DateTime = Now
        Flag_CreateLogFile = False
        Flag_CreateLogFile_Name = True
        AppendLoggingFileButton(btnLoggingSave.Text & " ")
        btnLoggingSave.BackColor = Color.LightGreen
        ' Clear follows Save, so both are disabled after a save.
        btnLoggingClear.Enabled = btnLoggingSave.Enabled  'Jun 11, 2007
    End Sub

    Private Sub ChkZeroUponSensorIN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkZeroUponSensorIN.Click
        ChkZeroUponSensorIN__Click()
    End Sub

#End Region '-------------------------------------------------------------------

#Region " Measuring functionality  "

    ''' <summary>
    ''' Copies the five fields of SplittedT into the timing labels and into the current ring slot,
    ''' together with the error code and the two marks. LbLErrorCode.Text and every field must
    ''' convert with CInt, or this throws.
    ''' </summary>
    Public Sub Show_Timing(ByVal fMark1 As Single, ByVal fMark2 As Single)
        Dim sMes As String = "M: CAW:  Sub: Show_Timing "
        Dim iX As Integer
        Dim iY As Integer
        iX = CInt(SplittedT(2))
        ' A negative between-sensors time is logged and stored as its positive value, e.g. -15
        ' becomes 15, before it reaches the label and the slot.
        If iX < 0 Then
            sMes &= " If: iX < 0 = " & iX
            Add_to_ErrorLogFileName(sMes)
            SplittedT(2) = (0 - iX)
        End If
        LbLLastcounter.Text = SplittedT(0)
        LbLIN_SensorTime.Text = SplittedT(1)
        LbLBetweenSensorsTime.Text = SplittedT(2)
        LbLOUT_SensorTime.Text = SplittedT(3)
        LbLOn_scale_Time.Text = SplittedT(4)
        iY = Me.LstbxHistory.Items.Count
        Timing(iLastTimingIndex) = New STRU_Timing(CInt(SplittedT(0)), CInt(SplittedT(1)) _
                                                    , CInt(SplittedT(2)), CInt(SplittedT(3)) _
                                                    , CInt(SplittedT(4)), CInt(LbLErrorCode.Text), fMark1, fMark2)
        LbLMark1.Text = fMark1
        LbLMark2.Text = fMark2

        ' The group caption names the box by the order number just stored.
        GrTiming.Text = "Times of Box #" & Timing(iLastTimingIndex).OrderNumder & " (ms)"
        GrTiming.Refresh()

        ' Advances the ring index with wrap-around: with iMaxItemsLast 50, slot 49 is followed by
        ' slot 0.
        iLastTimingIndex += 1
        If iLastTimingIndex >= iMaxItemsLast Then
            iLastTimingIndex = 0
        End If
    End Sub 'Show_Timing

    ''' <summary>
    ''' Sends the request in LastT_or_prevt and collects the reply up to its first carriage return,
    ''' reading at most 100 bytes at a time. Chunks without a CR are kept in sRtrnItem. Once 101
    ''' chunks are kept, the inner loop exits and the request is sent again.
    ''' </summary>
    Public Function Get_Last_TimingString(ByVal LastT_or_prevt As String) As String
        Dim sRtrn As String = ""
        Dim sRtrnItem(100) As String
        Dim i1, iM, k, iLapsTime, iLastIndex As Integer
        Dim sCurrRead As String = ""
        Dim iNumberLapsTime As Integer
        Dim iNumber_Laps_RS422 As Integer
        ' The CR-position threshold depends on the card version scaled by 100. For example,
        ' version 1.5 compares 150 with ciApplStatusAdvanced_Stop, choosing 28 below it and 35 at
        ' or above it.
        If CInt(100 * fCard_version) < ciApplStatusAdvanced_Stop Then
            iNumberLapsTime = 28
            iNumber_Laps_RS422 = 28
        Else
            iNumberLapsTime = 35
            iNumber_Laps_RS422 = 35
        End If
        ' Each pass resends the request. A reply whose first CR lies before position
        ' iNumberLapsTime is treated as short and sends control back here to request again, at
        ' most 3 times; the 4th short reply is joined to the chunks read before it.
        Do
            k = -1
            ' Emptying the input buffer before each send means only bytes arriving after this
            ' request are read.
            m_CommPort.ClearInputBuffer()
            WriteCOM_RS485(LastT_or_prevt) 'LastT

            sRtrn = ""
            Delay(30)
            i1 = 0
            Do
                k = 0
                ' ReadCOM returns the number of bytes read. A result of 0 or less leaves through
                ' End_of_sub, which logs and returns whatever sRtrn holds; that is empty if
                ' nothing came in during this pass.
                k = m_CommPort.ReadCOM(100)
                If k > 0 Then
                    sRtrn = m_CommPort.InputStreamString()
                    iM = sRtrn.IndexOf(vbCr)
                    If iM >= 0 Then
                        If iM < iNumberLapsTime Then 'Октябрь 12, 2007
                            iLapsTime += 1
                            If iLapsTime <= 3 Then
                                Application.DoEvents()
                                GoTo Lap_Again
                            End If
                        Else
                            ' A long reply is cut at the CR only when more bytes than the
                            ' threshold were read. E.g. with threshold 35, a CR at 40 and 42 bytes
                            ' read, the first 40 characters are returned.
                            If k > iNumber_Laps_RS422 Then
                                sRtrn = sRtrn.Substring(0, iM)
                            End If
                            Application.DoEvents()
                            GoTo Reading_is_Done
                        End If
                        ' With no chunks stored in this pass, the short reply is returned whole,
                        ' with the CR and any bytes after it.
                        If i1 > 0 Then
                            sCurrRead = ""
                            For iLastIndex = 0 To i1 - 1
                                sCurrRead &= sRtrnItem(iLastIndex)
                            Next iLastIndex
                            sRtrn = sCurrRead & sRtrn.Substring(0, iM)
                        Else
                            GoTo Reading_is_Done
                        End If
                        GoTo Reading_is_Done
                    End If
                    ' No CR yet: the first k characters are kept as one chunk, and the next read
                    ' follows Delay(10).
                    sRtrnItem(i1) = sRtrn.Substring(0, k)
                    i1 += 1
                    If i1 > 100 Then
                        Exit Do
                    End If
                    Delay(10)
                Else
                    GoTo End_of_sub
                End If
            Loop
Lap_Again:
        Loop
End_of_sub:
        ' Only the no-data path logs; the label below is shared with the successful exits.
        Add_to_ErrorLogFileName("Sub Get_Last_TimingString() if ik < 0")

Reading_is_Done:
        Return sRtrn
    End Function 'Get_Last_TimingString

    ''' <summary>
    ''' Rewrites the slot filled most recently by Show_Timing instead of a new one, and leaves
    ''' iLastTimingIndex as it was. When the index is 0, the previous slot is the last one, e.g.
    ''' slot 49 with iMaxItemsLast 50. Only the mark labels are updated.
    ''' </summary>
    Public Sub Show_TimingPrev(ByVal fMark1 As Single, ByVal fMark2 As Single)
        Dim iLast_index As Integer = iLastTimingIndex
        If iLastTimingIndex = 0 Then
            iLastTimingIndex = iMaxItemsLast
        End If
        Timing(iLastTimingIndex - 1) = New STRU_Timing(CInt(SplittedT(0)), CInt(SplittedT(1)) _
                                                    , CInt(SplittedT(2)), CInt(SplittedT(3)) _
                                                    , CInt(SplittedT(4)), CInt(LbLErrorCode.Text), fMark1, fMark2)

        LbLMark1.Text = fMark1
        LbLMark2.Text = fMark2
        iLastTimingIndex = iLast_index
    End Sub 'Show_TimingPrev

#End Region '-------------------------------------------------------------------

#Region " History: Simulation  "

    Private Sub LstbxHistory_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LstbxHistory.KeyPress
    End Sub 'LstbxHistory_KeyPress

#End Region '-----------------------------------------------------------------

#Region " History: History_Key_Functions.vb  "

    ''' <summary>
    ''' Only records the event and raises Flag_LstbxHistory_KeyDown. The lookup and display are in
    ''' Do_LstbxHistory_KeyDown, which takes the key event as a parameter.
    ''' </summary>
    Private Sub LstbxHistory_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstbxHistory.KeyDown
        Flag_LstbxHistory_KeyDown = True
        eKeyLstHist = e
    End Sub 'LstbxHistory_KeyDown

    ''' <summary>
    ''' Maps the selected history row to its timing slot and shows it. Only Up (38) and Down (40)
    ''' read SelectedIndex; for any other key i1 stays 0, so the first row is looked up.
    ''' </summary>
    Private Sub Do_LstbxHistory_KeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim iKeyCode As Integer
        Dim i1 As Integer
        Dim iIndex As Integer
        Dim sMessage As String = "M: CAW:  Sub: Do_LstbxHistory_KeyDown "
        iKeyCode = e.KeyCode
        If iKeyCode = 38 Or iKeyCode = 40 Then 'Up, Dn
            i1 = LstbxHistory.SelectedIndex
            iSelected_index = i1
        End If
        iIndex = Get_Current_index_NEW(i1)
        ' Every negative code from Get_Current_index_NEW (-1, -2, -3) is logged instead of shown.
        If iIndex >= 0 Then
            Show_Current_Timing(iIndex)
        Else
            sMessage &= " If: index2 < 0 = " & iIndex
            Add_to_ErrorLogFileName(sMessage)
        End If
    End Sub 'Do_LstbxHistory_KeyDown

#End Region '-----------------------------------------------------------------

#Region " History: Get_Current_index.vb  "

    Private Sub btnLoggingPauseCont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoggingPauseCont.Click
        ' The caption is logged before it changes, so the log holds the action taken: "Pause" when
        ' pausing, "Cont. " when continuing.
        AppendLoggingFileButton(btnLoggingPauseCont.Text)
        If btnLoggingPauseCont.Text = csLoggPause Then
            btnLoggingPauseCont.Text = csLoggCont
            GrLogging.BackColor = SystemColors.ControlDark
        Else
            btnLoggingPauseCont.Text = csLoggPause
            GrLogging.BackColor = Color.LightGreen
        End If
    End Sub 'btnLoggingPauseCont_Click

#End Region '-----------------------------------------------------------------

#Region " Simulation "

    ''' <summary>
    ''' Replaces the weight before the first tab with a running counter in six digits and keeps the
    ''' rest. Example: counter 6 and "20&lt;tab&gt;abc" give "000007&lt;tab&gt;abc". The incoming
    ''' weight must still parse with CInt even though its value is dropped. With no tab, or a tab at
    ''' position 0, the text is returned unchanged and the counter does not move.
    ''' </summary>
    Public Function Get_Simulation_WGT_Result(ByVal sRRR As String) As String
        Dim ix As Integer
        Dim iWeight As Integer
        ix = sRRR.IndexOf(ControlChars.Tab)
        If ix > 0 Then
            Dim sWeight As String = sRRR.Substring(0, ix)    '"20" Get weight
            iWeight = CInt(sWeight)
            Logg_Simulation_Counter += 1
            iWeight = Logg_Simulation_Counter
            sWeight = iWeight.ToString("000000")
            Return sWeight & vbTab & sRRR.Substring(ix + 1)
        Else
            Return sRRR
        End If
    End Function 'Get_Simulation_WGT_Result

#End Region '-----------------------------------------------------------------

#Region " Noise Cycle  "
    Private Sub txtNoiseCycle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNoiseCycle.TextChanged
        Txt_box_Changed(sender, fNoiseCycle_min, fNoiseCycle_Max, fNoiseCycle)
    End Sub

    Private Sub txtNoiseCycle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNoiseCycle.Click
        gsdrSender = sdrSender.NoiseCycle
        Click_Text_Box(sender, GrScaleTiming)
    End Sub

    ''' <summary>
    ''' Sends "Q" and waits for a reply that starts with "&lt;Q" and contains "Q&gt;". If the first
    ''' read, of up to 22 bytes, lacks "Q&gt;", it waits through DoEventsAndDelay(iGraphNoiseSize)
    ''' and reads up to 15 more; "Q&gt;" must then be in that second read alone. btnShowDetails text
    ''' turns red while waiting and white on success. On any failure it stays red and the result is
    ''' False.
    ''' </summary>
    Public Function Scan_Zero_noise() As Boolean
        Dim i As Integer
        Dim iIndx As Integer
        Dim sScanRes As String = ""
        Try
            WriteCOM_RS485("Q")
            sScanRes = ""
            lblErrMessage.Text = "Reading..."
            lblErrMessage.Visible = True
            lblErrMessage.Refresh()
            Delay(100)
            i = 0
            i = m_CommPort.ReadCOM(22)
            ' Fewer than 2 bytes skips the prefix test, which needs two characters.
            If i >= 2 Then
                sScanRes = m_CommPort.InputStreamString()
                If sScanRes.Substring(0, 2) = "<Q" Then
                    btnShowDetails.ForeColor = Color.Red
                    iIndx = sScanRes.IndexOf("Q>")
                    If iIndx < 0 Then
                        DoEventsAndDelay(iGraphNoiseSize)
                        i = m_CommPort.ReadCOM(15)
                        If i > 0 Then
                            sScanRes = m_CommPort.InputStreamString()
                            sScanRes.Substring(0, i)
                            iIndx = sScanRes.IndexOf("Q>")
                            If iIndx >= 0 Then
                                btnShowDetails.ForeColor = Color.White
                                Return True
                            End If
                        End If
                    Else
                        btnShowDetails.ForeColor = Color.White
                        Return True
                    End If
                Else
                    Add_to_ErrorLogFileName("Sub Scan_Zero_noise() if sR <> '<Q'")
                End If
            End If
        Catch ex As Exception
            ' Exceptions are logged and the method falls through to False.
            Add_to_ErrorLogFileName("Sub Scan_Zero_noise() ex = " & ex.Message)
        End Try
        Return False
    End Function 'Scan_Zero_noise

    ''' <summary>
    ''' Recognises the busy-file case only by the text "The process cannot acce" in the exception
    ''' message. In that case the user is told, the file number is closed, and Save is re-enabled
    ''' with its normal color so the save can be retried. Any other exception is only logged with
    ''' SubName.
    ''' </summary>
    Public Sub Do_Msg_When_Log_File_is_busy(ByVal ex As System.Exception, ByVal LogFL_NApp As Integer, ByVal SubName As String)
        Dim iPos As Integer = ex.Message.IndexOf("The process cannot acce")
        If iPos >= 0 Then
            MessageBox.Show(CStr(cMsgLogFileCantBeSaved_ItIsUsedByOtherAppl), "Attention!!!", MessageBoxButtons.OK)
            FileClose(LogFL_NApp)
            btnLoggingSave.BackColor = SystemColors.Control
            btnLoggingSave.Enabled = True
        Else
            Add_to_ErrorLogFileName("Sub: " & SubName & "; ex.msg= " & ex.Message)
        End If
    End Sub 'Do_Msg_When_Log_File_is_busy

    ''' <summary>
    ''' Same check as Do_Msg_When_Log_File_is_busy, but for the graph file: the warning is shown on
    ''' the default desktop and the Save button is left alone.
    ''' </summary>
    Public Sub Do_Msg_When_Graph_File_is_busy(ByVal ex As System.Exception, ByVal LogFL_NApp As Integer, ByVal SubName As String)
        Dim iPos As Integer = ex.Message.IndexOf("The process cannot acce")
        If iPos >= 0 Then
            MessageBox.Show(CStr(cMsgGraphFileCantBeSaved_ItIsUsedByOtherAppl), "Attention!!!", MessageBoxButtons.OK, _
                                 MessageBoxIcon.Warning, _
           MessageBoxDefaultButton.Button1, _
           MessageBoxOptions.DefaultDesktopOnly)
            FileClose(LogFL_NApp)
        Else
            Add_to_ErrorLogFileName("Sub: " & SubName & "; ex.msg= " & ex.Message)
        End If
    End Sub

    ''' <summary>
    ''' Returns the logging controls to idle; the "Start" caption makes the next click on
    ''' btnLoggingStart begin a new session.
    ''' </summary>
    Public Sub Do_Logging_Stop()
        LoggingStop__Click()
        btnLoggingStart.Text = "Start"
        btnLoggingPauseCont.Text = csLoggPause
        btnLoggingPauseCont.Enabled = False
        GrLogging.BackColor = SystemColors.ControlDark
        btnLoggingStart.BackColor = SystemColors.Control
    End Sub

#End Region '-----------------------------------------------------------------

#Region " Graph Noise processing  "

    ''' <summary>
    ''' The button and its group box both open the details through Show_Details_Click.
    ''' </summary>
    Private Sub btnShowDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowDetails.Click
        Show_Details_Click()
    End Sub
    Private Sub GrShowDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrShowDetails.Click
        Show_Details_Click()
    End Sub

    Public Function Get_Last_P_result2() As Integer
        Dim iX As Integer
        Dim Flage_last_first As Integer
        Dim sP1 As String = ""
        Try
        Catch ex As Exception
            iX = Flage_last_first
        End Try
        Return iX
    End Function 'Get_Last_P_result2

    Private Sub txtGraphNoiseSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGraphNoiseSize.TextChanged
        Txt_box_Changed(sender, fGraphNoiseSize_min, fGraphNoiseSize_Max, fGraphNoiseSize)
    End Sub

    Private Sub txtGraphNoiseSize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGraphNoiseSize.Click
        gsdrSender = sdrSender.GraphNoiseSize
        Click_Text_Box(sender, GrAveraging)
    End Sub

    Public Sub Do_GraphNoise_tooltip_OLD()
        Dim fSecs As Single = 0.001 * (iGraphNoiseSize - 100)
        Dim iBackColor As Integer
        Dim sMsh As String
        Select Case iBackColor
            Case ciLast_P_res_Coming_data_85
                sMsh = "Takes the readings during the " & fSecs.ToString("0.0") & " next seconds and then displays them on a graph"
            Case 0
                sMsh = "No graph is currently available"
            Case 170
                If btnShowDetails.Text = csComing_Data Then
                    sMsh = "Takes the readings during the " & fSecs.ToString("0.0") & " next seconds and then displays them on a graph"
                Else
                    sMsh = "Click to display the graph of the last box"
                End If
            Case Else
                sMsh = "Special case"
        End Select
        toolTip1.SetToolTip(Me.btnShowDetails, sMsh)
    End Sub

    ''' <summary>
    ''' Chooses one of three codes: 10 while the caption is "Coming Data", 20 when the last history
    ''' row is selected, and 30 for an empty list or any other selection. fSecs is the reading
    ''' window in seconds, e.g. iGraphNoiseSize 2100 gives 0.001 * 2000 = 2.0.
    ''' </summary>
    Public Sub Do_GraphNoise_tooltip()
        Dim fSecs As Single = 0.001 * (iGraphNoiseSize - 100)
        Dim sMsh As String
        Dim iBackColorIndex As Integer

        If btnShowDetails.Text = csComing_Data Then
            iBackColorIndex = 10
        Else
            Dim iLstbxHistoryCount As Integer = LstbxHistory.Items.Count
            If iLstbxHistoryCount = 0 Then
                iBackColorIndex = 30
            Else
                Dim iLstbxHistorySelectedIndex As Integer = LstbxHistory.SelectedIndex
                If iLstbxHistorySelectedIndex = iLstbxHistoryCount - 1 Then
                    iBackColorIndex = 20
                Else
                    iBackColorIndex = 30
                End If
            End If
        End If

        Select Case iBackColorIndex
            Case 10
                sMsh = "Takes the readings during the " & fSecs.ToString("0.0") & " next seconds and then displays them on a graph"
            Case 30
                sMsh = "No graph is currently available"
            ' Case 20 is reached only when the caption is not "Coming Data", so it yields the
            ' last-box message.
            Case 20
                If btnShowDetails.Text = csComing_Data Then
                    sMsh = "Takes the readings during the " & fSecs.ToString("0.0") & " next seconds and then displays them on a graph"
                Else
                    sMsh = "Click to display the graph of the last box"
                End If
            Case Else
                sMsh = "Special case"
        End Select
        ' The same text goes on the button and on its group box, since both open the details.
        toolTip1.SetToolTip(Me.btnShowDetails, sMsh)
        toolTip1.SetToolTip(Me.GrShowDetails, sMsh)
    End Sub

    ''' <summary>
    ''' Reads the first line of csLog_User_Action and toggles logging options by the marker it
    ''' holds, tested in the order ":01", ":10", ":11", each only when found after position 0. ":01"
    ''' toggles user-action logging (red) and ":10" toggles serial-number logging (green). ":11"
    ''' toggles both and shows blue only when both end up on; black covers the other outcomes. Each
    ''' call toggles again, so two calls restore the previous state, and a missing file changes
    ''' nothing.
    ''' </summary>
    Public Sub Do_Log_User_Actions()
        Dim Flag_Of_file As Integer
        Dim sSerial As String
        Try
            If System.IO.File.Exists(csLog_User_Action) Then
                sSerial = ""
                Flag_Of_file = FreeFile()
                FileOpen(Flag_Of_file, csLog_User_Action, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
                sSerial = LineInput(Flag_Of_file)
                FileClose(Flag_Of_file)
                If sSerial.IndexOf(":01") > 0 Then
                    Flag_Logg_User_Action = Not Flag_Logg_User_Action
                    If Flag_Logg_User_Action Then
                        LblLoggingSavedCounter.ForeColor = Color.Red
                    Else
                        LblLoggingSavedCounter.ForeColor = Color.Black
                    End If
                Else
                    If sSerial.IndexOf(":10") > 0 Then
                        Flag_Logg_Serial_number = Not Flag_Logg_Serial_number
                        If Flag_Logg_Serial_number Then
                            LblLoggingSavedCounter.ForeColor = Color.Green
                        Else
                            LblLoggingSavedCounter.ForeColor = Color.Black
                        End If
                    Else
                        If sSerial.IndexOf(":11") > 0 Then
                            Flag_Logg_Serial_number = Not Flag_Logg_Serial_number
                            Flag_Logg_User_Action = Not Flag_Logg_User_Action
                            If Flag_Logg_Serial_number And Flag_Logg_User_Action Then
                                LblLoggingSavedCounter.ForeColor = Color.Blue
                            Else
                                LblLoggingSavedCounter.ForeColor = Color.Black
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Dim sExMessage As String = ex.Message
            Dim sMess As String = "The process cannot access the file"
            Dim i As Integer = sExMessage.IndexOf(sMess)
            ' Only a file-in-use error is shown; any other exception is ignored.
            If i >= 0 Then
                MessageBox.Show(ex.Message, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Try
    End Sub 'Do_Log_User_Actions

    ''' <summary>
    ''' Finds the timing slot for a history row. The row text, minus its first two characters and
    ''' trimmed, must start with the order number followed by a space; e.g. "&gt; 17 512" gives 17.
    ''' Slots 0 through txtVolumeItems, inclusive, are searched for that OrderNumder. Returns the
    ''' slot, -3 when no slot matches, -1 when no space follows the number, and -2 on any exception,
    ''' such as a bad row index, a non-numeric field or a slot beyond Timing.
    ''' </summary>
    Public Function Get_Current_index_NEW(ByVal Curr_LstBx_index As Integer) As Integer
        Dim iRtrn As Integer = 0
        Dim ik As Integer
        Dim i1 As Integer
        Dim i2 As Integer
        Dim iLast As Integer = -3
        Try
            Dim sCurr_LstBx_item As String = CType(LstbxHistory.Items(Curr_LstBx_index), String)
            Dim ss2 As String = sCurr_LstBx_item.Substring(2)
            ss2 = ss2.Trim
            i1 = ss2.IndexOf(" ")
            If i1 > 0 Then
                iRtrn = CInt(ss2.Substring(0, i1))
                i2 = CInt(txtVolumeItems.Text)
                For ik = 0 To i2
                    i1 = Timing(ik).OrderNumder
                    If i1 = iRtrn Then
                        iLast = ik
                        Exit For
                    End If
                Next ik
            Else
                iLast = -1
            End If
        Catch ex As Exception
            iLast = -2
        End Try
        Return iLast
    End Function 'Get_Current_index

#End Region '-----------------------------------------------------------------

End Class 'FrmELRELIO_WIM_CATCH_WEIGHER

'Nov 20, 2013 - Assign tooltip to Group box
