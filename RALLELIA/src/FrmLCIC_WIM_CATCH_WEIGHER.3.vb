' Reads and writes weigher parameters on the board over a serial port, and manages the form
' controls that show them. Get_Response_From_LCIC is the only transport: it reopens m_CommPort for
' each exchange, sends the command's first character and then the rest, and returns the raw reply.
' Read_LCIC_WIM turns a read reply into a text box value, and Write_LCIC_WIM sends a two-part
' write command and shows the echoed value. SaveToBoard_All_Parameters runs the filter, WIM and
' CAW save steps in order and sends a reset command when a filter value changed. The rest
' validates text boxes and animates the error and weight labels on Timer1 ticks, using
' Timer_counter and the click flags shared with the mouse handlers.
Imports System.Windows.Forms
Imports System.Threading

Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form

#Region "Old Functions"

    ''' <summary>
    ''' Is_Default_Value is cleared first and tested only after the auto-zero read, so the
    ''' red-parameter message and the final button state reflect only what that read step set.
    ''' </summary>
    Private Sub Read_Wim_Parameters()

        Is_Default_Value = False

        Dim i As Integer = 10

        'Autozero and Motion Detection
        '---------------------------------

        Read_Auto_Zero_Parameters()

        i_CowStartByReSet = txt_CowStartByReSet

        Do_mm_button_Enabled(btnSaveToBoard, False)
        Do_mm_button_Enabled(btnUnDoAllChanges, False)
        Do_txt_enabled(True)
        Do_mm_button_Enabled(btnSaveToBoard, False)
        Do_mm_button_Enabled(btnUnDoAllChanges, False)

        If Is_Default_Value Then
            lblErrMessage.Text = "Red parameters are set by default."
            lblErrMessage.Visible = True
        Else

        End If


        ' The earlier disable calls are overridden here: save and undo stay enabled only when a
        ' default value was substituted, so the user can write those defaults back.
        Do_mm_button_Enabled(btnSaveToBoard, Is_Default_Value)
        Do_mm_button_Enabled(btnUnDoAllChanges, Is_Default_Value)

    End Sub

    ''' <summary>
    ''' R_command is a prefix character, the parameter ID and a CR. For "R23" &amp; vbCr, the CR is
    ''' at index 3, so sDefID = "23". The reply must start with the ID and end with a CR. The value
    ''' is taken from between the character after the ID and the last CR. Mismatched replies are
    ''' retried every 100 ms, and mode recovery is tried after 10 of them.
    ''' </summary>
    Public Sub Read_LCIC_WIM( _
                            ByVal R_command As String, _
                            ByRef txtControl As Control, _
                            ByVal sResponseFormat As String, _
                            ByRef sResponse As String, _
                            ByVal defaultValue As String)

        Dim sDefID As String
        Dim ix10 As Integer
        Dim iLen, iNextpos As Integer, i, j As Integer
        Dim iRetry As Integer

        i = R_command.IndexOf(vbCr)
        If i >= 0 Then
            sDefID = R_command.Substring(1, i - 1)
        End If
        ' IDs below 10 are matched on one character only. IDs from 10 up are matched on their full
        ' length, so "23" gives ix10 = 2.
        If CType(sDefID, Integer) >= 10 Then
            ix10 = 2
            ix10 = sDefID.Length

        Else
            ix10 = 1
        End If

        Do
            sResponse = ""

            ' A transport failure leaves the control unchanged and shows no message.
            If Not (Get_Response_From_LCIC(R_command, 25 + ix10, sResponse)) Then
                Exit Sub
            End If

            iLen = sResponse.Length


            ' Worked trace: for the reply "23" & vbCr & "12.5" & vbCr, ix10 = 2, the first two
            ' characters match, and the last CR is at 7. The value is then Substring(3, 7 - 1 - 2)
            ' = "12.5".
            If sResponse.Substring(0, ix10) = sDefID AndAlso sResponse.LastIndexOf(vbCr) > ix10 Then

                iNextpos = sResponse.LastIndexOf(vbCr)
                Dim sResponse_out As String = sResponse.Substring(ix10 + 1, iNextpos - 1 - ix10)

                sResponse = sResponse.Substring(ix10 + 1)
                sResponse = sResponse_out

                ' The board sends "." as its decimal point, while Convert.ToSingle uses the
                ' current culture, so the point is swapped for DecSym first. A point at index 0 is
                ' not swapped, because the test is > 0.
                If sResponse.IndexOf(".") > 0 Then
                    If DecSym <> "." Then
                        sResponse = (sResponse.Replace(".", DecSym))
                    End If
                End If
                Try
                    txtControl.Text = Convert.ToSingle(sResponse).ToString(sResponseFormat)
                    txtControl.ForeColor = System.Drawing.Color.Black
                    txtControl.BackColor = System.Drawing.Color.White
                    Me.Add_Step_Show_ProgrBar(5)
                Catch ex As Exception

                    ' A reply whose text does not parse as a Single falls back to Do_defaultValue
                    ' instead of stopping the read.
                    Do_defaultValue(txtControl, defaultValue)

                End Try

                Exit Do
            Else
                Thread.Sleep(100)
                Application.DoEvents()

                ' A reply containing "Cow" ends the read at once, with no mode-exit attempt.
                i = sResponse.IndexOf("Cow")
                If i >= 0 Then

                    MessageBox.Show("Card is buzy in Cow-mode", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Exit Sub
                End If

                ' iRetry is never reset. After an exit attempt returns 1 and the loop continues,
                ' the next mismatch goes straight back to the exit attempts instead of waiting
                ' another 10 tries.
                iRetry = iRetry + 1
                If iRetry >= 10 Then

                    ' "Wim-mode" is tried first and "Cow-mode" only when that returns neither 1
                    ' nor 0. A result of 1 retries the read, and 0 ends the application.
                    j = Exit_From_XXX_mode(sResponse, "Wim-mode")

                    If j = 1 Then

                        Continue Do

                    ElseIf j = 0 Then
                        Do_End_Application()
                    Else
                        j = Exit_From_XXX_mode(sResponse, "Cow-mode")

                        If j = 1 Then

                            Continue Do

                        ElseIf j = 0 Then
                            Do_End_Application()
                        Else

                        End If
                    End If

                    MessageBox.Show("Error reading", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Exit Sub
                End If
            End If

        Loop

    End Sub

    ''' <summary>
    ''' The first character is written with WriteCOM_New or WriteCOM, depending on
    ''' iActivateNewAddress. After a pause of RJT_UNDER_OVER, the rest of the command is written.
    ''' The reply is polled every 20 ms for up to ResponseLength bytes. True is returned only when
    ''' bytes arrived, with ResponseString cut to exactly that count.
    ''' </summary>
    Public Function Get_Response_From_LCIC( _
                                            ByVal CommandString As String, _
                                            ByVal ResponseLength As Integer, _
                                            ByRef ResponseString As String) As Boolean


        Dim Func_Name As String = "Get_Response_From_LCIC"
        Dim Err_Description As String = ""

        Dim iTimeStart_mS As Long
        Dim bytesread As Integer
        Dim RetryNumber As Integer
        Dim iRetryNumber_Read_Err As Integer
        Dim CmdString, CmdCASEW As String


        Try
            ' The port is closed before it is opened, so a port left open by an earlier call does
            ' not block this one. Every return path below closes it again.
            m_CommPort.Close()

            A2D_WGT_Flag = True

            ' The port is opened at iBaudRateCur with 8 data bits, no parity and one stop bit.
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

            iTimeStart_mS = 0
            iRetryNumber_Read_Err = 0
            RetryNumber = 0
            Try


                CmdString = CommandString.Substring(0, 1)
Try_Again:
                While True

                    If iActivateNewAddress > 0 Then
                        m_CommPort.WriteCOM_New(CmdString)
                    Else
                        m_CommPort.WriteCOM(CmdString)
                    End If
                    CmdCASEW = CommandString.Substring(1)
                    Thread.Sleep(RJT_UNDER_OVER)
                    m_CommPort.WriteCOM(CmdCASEW)

                    While (True)

                        Application.DoEvents()

                        Thread.Sleep(20)


                        bytesread = 0

                        Try

                            ' A read that returns 0 bytes without throwing falls through to the
                            ' Exit While statements below, so the call returns False at once and
                            ' is not retried.
                            bytesread = m_CommPort.ReadCOM(ResponseLength)
                            If bytesread > 0 Then

                                ResponseString = m_CommPort.InputStreamString


                                ResponseString = ResponseString.Substring(0, bytesread)

                                m_CommPort.Close()

                                Return True
                            Else
                            End If

                        Catch ex As Exception
                            ' Only the exact timeout message is retried, and any other exception
                            ' is logged as "Else 2". Trace: 5 read retries sleep 1 to 5 times
                            ' ci_MaxItemsLastGraph. The read counter then stays at 5, so each
                            ' further timeout resends the whole command after 5 times that delay.
                            ' After 5 resends, the next timeout is logged as "Else 1" and False is
                            ' returned.
                            If ex.Message = "Read Error: Timeout error" Then

                                If iRetryNumber_Read_Err < 5 Then

                                    iRetryNumber_Read_Err = iRetryNumber_Read_Err + 1

                                    Thread.Sleep(iRetryNumber_Read_Err * ci_MaxItemsLastGraph)
                                    Continue While

                                Else

                                    If RetryNumber < 5 Then
                                        RetryNumber = RetryNumber + 1

                                        Thread.Sleep(iRetryNumber_Read_Err * ci_MaxItemsLastGraph)
                                        GoTo Try_Again

                                    End If

                                    Err_Description = "Else 1"
                                    GlobalConsts.Add_to_ErrorLogFileName(sModule & " " & Func_Name & " " & Err_Description)
                                End If
                            Else
                                Err_Description = "Else 2"
                                Add_to_ErrorLogFileName(sModule & " " & Func_Name & " " & Err_Description)
                            End If

                        End Try

                        Exit While

                    End While

                    Exit While
                End While

                m_CommPort.Close()

                Return False

            Catch ex As Exception

                m_CommPort.Close()
                Return False

            End Try

        Catch ex As Exception

            ' Only a failure in Close or Open clears ResponseString. The inner failure paths leave
            ' whatever the caller passed in.
            ResponseString = ""
            m_CommPort.Close()
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Each text box handler passes its own bounds and stored value to Txt_box_Changed.
    ''' </summary>
    Private Sub txtFilter1_TextChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles txtFilter1.TextChanged

        Txt_box_Changed(sender, iFilter1Min, iFilter1Max, iFilter1)

    End Sub

    Private Sub AdvancedLevel2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        MouseDown_True__Up_False_Flag = True

    End Sub

    ''' <summary>
    ''' GetTickCount values go into iTime_SavetoBoard slots 31 to 38 to time each save stage. The
    ''' progress bar starts at 10 of 30, and each Write_LCIC_WIM call adds 10 up to the maximum.
    ''' </summary>
    Private Sub SaveToBoard_WIM_Parameters()

        iTime_SavetoBoard(31) = GetTickCount()
        Do_btnSaveToBord_Enabled2(False)

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 30
        ProgressBar1.Visible = True
        ProgressBar1.Value = 0
        ProgressBar_max = ProgressBar1.Maximum
        ProgressBar1.Value = 10

        Dim iActPrevious As Integer = i_WIM_PARAM40_D
        Dim iActCurrent As Integer
        iActCurrent = Get_Param40()

        iTime_SavetoBoard(32) = GetTickCount()

        iActPrevious = txt_AutoZeroAct
        If chkAutoZeroAct.CheckState = CheckState.Checked Then
            iActCurrent = 1
        Else
            iActCurrent = 0
        End If

        iTime_SavetoBoard(33) = GetTickCount()

        Dim cResponse As String

        ' The auto-zero flag is written only when the checkbox differs from txt_AutoZeroAct, as a
        ' "1" or "0" after the command constant.
        If iActCurrent <> iActPrevious Then
            Write_LCIC_WIM(cW_WIM_AUTOZERO_WGT_ACT_N & iActCurrent.ToString("0") & vbCr, LBLWork, "0", cResponse)
            System.Threading.Thread.Sleep(iProgressBAR_Save_Delay)
        End If


        iActPrevious = f_CowModeStartsByReset


        ' The RS-485 address is saved first and then read back, so the form shows the address the
        ' board now uses.
        If_i32Param_is_New_Then_Save_to_Board(txtRS485address, i_RS485_address, cW_RS485_address, ProgressBar1)

        iTime_SavetoBoard(34) = GetTickCount()

        Read_RS_485_address()


        iActPrevious = txt_With_PC
        If ChkWithPC.CheckState = CheckState.Checked Then
            iActCurrent = 1
        Else
            iActCurrent = 0
        End If

        iTime_SavetoBoard(35) = GetTickCount()

        If iActCurrent <> iActPrevious Then
            ' Write_LCIC_WIM splits this command at its first CR. For a checked box, "W1039" &
            ' vbCr & "1" & vbCr is sent as "W1039" & vbCr followed by "1" & vbCr.
            Write_LCIC_WIM("W1039" & vbCr & iActCurrent.ToString("0") & vbCr, LBLWork, "0", cResponse)
            System.Threading.Thread.Sleep(iProgressBAR_Save_Delay)
        End If


        iTime_SavetoBoard(36) = GetTickCount()

        'Save Auto Zero Timelimit 
        If_fParam_is_New_Then_Save_to_Board(txtAutoZero_TimeLimit, i_AutoZero_TimeLimit, cW_WIM_AUTOZERO_TIME_SEC_N, ProgressBar1)

        'Save zero Min 
        If_fParam_is_New_Then_Save_to_Board(txtZeroMin, f_AutoZeroMin, cW_WIM_AUTOZERO_WGT_LO_N, ProgressBar1)

        'Save zero Max 
        If_fParam_is_New_Then_Save_to_Board(txtZeroMax, f_AutoZeroMax, cW_WIM_AUTOZERO_WGT_UP_N, ProgressBar1)

        ' A bar still at zero shows the error label. Any other value is shown as complete.
        If ProgressBar1.Value = 0 Then
            lblErrMessage.Text = "???????"
            lblErrMessage.Visible = True
        Else
            ProgressBar1.Value = ProgressBar1.Maximum
        End If

        iTime_SavetoBoard(37) = GetTickCount()

        ' Reading back after the writes refreshes the text boxes from the board and resets the
        ' save and undo buttons from Is_Default_Value.
        Read_Wim_Parameters()

        ProgressBar1.Visible = False
        Do_btnSaveToBord_Enabled2(False)
        Me.Enabled = True

        iTime_SavetoBoard(38) = GetTickCount()

    End Sub

    ''' <summary>
    ''' Filter 1, filter 2 and the decimator are written with W23, W24 and W25. When a box's text
    ''' still differs from its stored integer after the save call, Flag_Board_must_to_do_Reset is
    ''' raised. The comparison is textual, so "05" differs from 5.
    ''' </summary>
    Private Sub SaveToBoard_Filters()

        Do_btnSaveToBord_Enabled2(False)

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 30
        ProgressBar1.Visible = True
        ProgressBar1.Value = 0

        If_i32Param_is_New_Then_Save_to_Board(txtFilter1, iFilter1, "W23" & vbCr, ProgressBar1)

        If txtFilter1.Text <> iFilter1.ToString Then
            Flag_Board_must_to_do_Reset = True
        End If

        If_i32Param_is_New_Then_Save_to_Board(txtFilter2, iFilter2, "W24" & vbCr, ProgressBar1)

        'Save Decimator 
        If_i32Param_is_New_Then_Save_to_Board(txtDecimator, iDecimator, "W25" & vbCr, ProgressBar1)

        If txtFilter2.Text <> iFilter2.ToString Then
            Flag_Board_must_to_do_Reset = True
        End If
        If txtDecimator.Text <> iDecimator.ToString Then
            Flag_Board_must_to_do_Reset = True
        End If


    End Sub

    ''' <summary>
    ''' Order matters here. A reset string goes out first ("x" when CurrRS485Address is 0, otherwise
    ''' eight "x"). Then come filters with a read-back, WIM parameters and CAW parameters. An "S"
    ''' command follows if a filter change raised the reset flag, and then a delay before the CAW
    ''' values are read back. The flag is not cleared in this method.
    ''' </summary>
    Private Sub SaveToBoard_All_Parameters()
        Dim cResp_Out As String = ""
        Dim cReset As String = "xxxxxxxx"

        If CurrRS485Address = 0 Then
            cReset = "x"
        End If

        Do_High_Speed_LCIC_WIM_Command(cReset, cResp_Out)

        iTime_SavetoBoard(2) = GetTickCount()

        SaveToBoard_Filters()

        Read_Filters_Parameters()

        iTime_SavetoBoard(3) = GetTickCount()


        SaveToBoard_WIM_Parameters()

        iTime_SavetoBoard(4) = GetTickCount()


        SaveToBoard_CAW_Parameters()

        iTime_SavetoBoard(5) = GetTickCount()


        iTime_SavetoBoard(6) = GetTickCount()

        If Flag_Board_must_to_do_Reset Then

            Do_High_Speed_LCIC_WIM_Command("S", cResp_Out)

        End If


        Delay(ciDecimatorMax)
        iTime_SavetoBoard(7) = GetTickCount()

        'Read all WIM parameters
        Read_CAW_Parameters()

        iTime_SavetoBoard(8) = GetTickCount()

        GrErrors.BackColor = SystemColors.Control

        Init_CAW_Interface()

        GrLogging.Visible = False
        iTime_SavetoBoard(9) = GetTickCount()

        ' Only the tab currently selected is reinitialised, so the other tab shows the new values
        ' when it is next initialised.
        If SelectedTab_Text = cTabNameGeneral Then
            Init_Tab_General_Interface()
        ElseIf SelectedTab_Text = cTabNameOperatorParameters Then
            Init_Tab_OperatorParameters()
        End If

        If ProgressBar1.Value = 0 Then
            lblErrMessage.Text = "???????"
            lblErrMessage.Visible = True
        Else
            ProgressBar1.Value = ProgressBar1.Maximum
        End If

        ProgressBar1.Visible = False
        Do_btnSaveToBord_Enabled2(False)

        iTime_SavetoBoard(10) = GetTickCount()

    End Sub
#End Region


#Region "Common functions 4  WIM  "


    ''' <summary>
    ''' W_command holds the parameter command up to its first CR, then the value to set. For "W1039"
    ''' &amp; vbCr &amp; "1" &amp; vbCr, the CR is at 5, giving ID "1039", first part "W1039" &amp;
    ''' vbCr and set part "1" &amp; vbCr. Both replies are read with iLen = 8 + 1 = 9. All
    ''' exceptions are swallowed, so a failed write leaves the control unchanged and shows no
    ''' message.
    ''' </summary>
    Public Sub Write_LCIC_WIM( _
                               ByVal W_command As String, _
                               ByVal txtControl As System.Windows.Forms.Control, _
                               ByVal sResponseFormat As String, _
                               ByRef sResponse As String)

        'Mode - WIM

        Dim iCharPosition As Integer

        Dim iSetLenth As Integer
        Dim i_SetCommandLocal_StartPosition As Integer = 0

        Dim cDefault_CMD_and_Delim As String

        Dim iLen As Integer

        Dim cDefCmd_Without_Delimeter As String
        Dim cSetCommand As String

        Try

            iCharPosition = W_command.IndexOf(vbCr)
            If iCharPosition >= 1 Then
                cDefCmd_Without_Delimeter = W_command.Substring(1, iCharPosition - 1)

                cDefault_CMD_and_Delim = W_command.Substring(0, iCharPosition + 1)
                cSetCommand = W_command.Substring(iCharPosition + 1)

            End If
            iLen = W_command.Length() + 1

            Dim iRetryCounter As Integer = 0
            Do
                ' A reply with no CR at index 1 or later is retried up to 4 more times. A
                ' transport failure is not retried and goes straight on to the set part.
                If Get_Response_From_LCIC(cDefault_CMD_and_Delim, iLen, sResponse) Then
                    iCharPosition = sResponse.IndexOf(vbCr)

                    If iCharPosition >= 1 Then
                        sResponse = sResponse.Substring(0, iCharPosition)

                    Else
                        iRetryCounter = iRetryCounter + 1
                        If iRetryCounter < 5 Then
                            Continue Do
                        End If
                    End If

                    If sResponse = cDefCmd_Without_Delimeter Then

                        ' When the echo matches, the stored first part is replaced by the bare ID.
                        ' This prefix is what the value extraction below counts from.
                        cDefault_CMD_and_Delim = sResponse

                    Else

                    End If

                End If
                Exit Do
            Loop


            ' This reverses the read path: a locale decimal symbol in the value is turned back
            ' into the "." the board expects.
            If DecSym <> "." Then

                If cSetCommand.IndexOf(DecSym) > 0 Then
                    cSetCommand = (cSetCommand.Replace(DecSym, "."))
                End If

            End If

            If Get_Response_From_LCIC(cSetCommand, iLen, sResponse) Then

            End If

            sResponse = cDefault_CMD_and_Delim & vbCr & sResponse

            Dim sResp As String = sResponse
            iSetLenth = sResponse.Length()
            Dim iDefCmdLength As Integer = cDefCmd_Without_Delimeter.Length()


            ' The value lies between the CR after the ID and the "OK". If the set reply were "1" &
            ' vbCr & "OK", sResp would be "1039" & vbCr & "1" & vbCr & "OK", with "OK" at 7,
            ' giving Substring(5, 7 - 4 - 2) = "1".
            iSetLenth = sResp.IndexOf("OK")
            If iSetLenth > 2 Then
                sResp = sResp.Substring(iDefCmdLength + 1, iSetLenth - iDefCmdLength - 2)
                If IsNumeric2(sResp) Then
                    txtControl.Text = Convert.ToSingle(sResp).ToString(sResponseFormat)
                Else
                    txtControl.Text = sResp
                End If

            End If

            If ProgressBar1.Value + 10 <= ProgressBar1.Maximum Then
                ProgressBar1.Value = ProgressBar1.Value + 10
            End If


        Catch ex As Exception

        End Try

    End Sub


#End Region

    Public Sub MultimediaButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveToBoard.Click

        Save_to_Board()

    End Sub

    Private Sub FrmLCIC_WIM_CATCH_WEIGHER_Closing( _
                        ByVal sender As System.Object, _
                        ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing


        FrmELRELIO_Closing(e)

    End Sub

    ''' <summary>
    ''' The reply is compared with MsgBoxResult.Yes, which shares its numeric value with
    ''' DialogResult.Yes. Any other answer returns False.
    ''' </summary>
    Private Function WarningBeforeExit_old() As Boolean

        Dim Msg_User_Reply As DialogResult


        Msg_User_Reply = MessageBox.Show(
                                            sAreUsureUwant2ExitFromLCW,
                                            "Attention!!!",
                                            MessageBoxButtons.YesNo,
                                            MessageBoxIcon.Warning,
                                            CType(ciFilter_Max, MessageBoxDefaultButton)
                                        )
        Me.Refresh()

        If Msg_User_Reply = MsgBoxResult.Yes Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns True only for numeric text within [min, max]. Whole-number bounds are shown without
    ''' decimals, so min 0 and max 2.5 give "[0, 2.5 ]". Any failure paints the box red on yellow
    ''' and disables the editors through Do_txt_enabled(False). An exception returns False with no
    ''' colour change.
    ''' </summary>
    Private Function txt_Test(ByVal txtBox As TextBox, _
                         ByVal min As Single, _
                         ByVal max As Single) As Boolean

        Try

            Dim scmaxtxt As String
            Dim scmintxt As String
            If min = Int(min) Then
                scmintxt = min.ToString("0")

            Else
                scmintxt = min
            End If

            If max = Int(max) Then
                scmaxtxt = max.ToString("0")

            Else
                scmaxtxt = max
            End If

            Dim i, j As Int16
            ' Text containing "e" or "E" is rejected before the numeric check, so exponent
            ' notation never reaches the range test.
            i = txtBox.Text.IndexOf("e")
            j = txtBox.Text.IndexOf("E")

            If (i >= 0) Or (j >= 0) Then
                txtBox.ForeColor = Color.Red
                lblErrMessage.Visible = True

                lblErrMessage.Text = "Invalid Data"

                txtBox.BackColor = System.Drawing.Color.Yellow
                Do_txt_enabled(False)
                Return False
            End If

            Dim cNumb As String

            cNumb = txtBox.Text

            If IsNumeric2(cNumb) Then

                Dim iMinMax_Test As Single
                Dim iNumb As Single

                iNumb = Convert.ToSingle(cNumb)

                iMinMax_Test = iNumb

                If (min <= iMinMax_Test) And (iMinMax_Test <= max) Then

                    txtBox.ForeColor = Color.Black
                    txtBox.BackColor = Color.White

                    lblErrMessage.Text = ""
                    lblErrMessage.Visible = False
                    Do_txt_enabled(True)

                    Restore_Forecolor_4_textbox()
                    Me.toolTip1.SetToolTip(txtBox, lblErrMessage.Text)
                    Return True

                Else

                    lblErrMessage.Visible = True
                    txtBox.ForeColor = Color.Red
                    txtBox.BackColor = System.Drawing.Color.Yellow
                    lblErrMessage.Text = "Value out of range [" & scmintxt & ", " & scmaxtxt & " ]"
                    Me.toolTip1.SetToolTip(txtBox, lblErrMessage.Text)

                    txtFilter1.Enabled = False
                    txtFilter2.Enabled = False
                    txtDecimator.Enabled = False
                    Do_txt_enabled(False)

                    ' Very large entries are shortened by one digit: 12345678 becomes
                    ' CLng(12345678) \ 10 = 1234567.
                    If iNumb > 1000000.0! Then
                        txtBox.Text = CStr(CLng(iNumb) \ 10)
                    End If
                    Return False
                End If

            Else

                txtBox.ForeColor = Color.Red

                lblErrMessage.Visible = True

                lblErrMessage.Text = "Invalid Data"

                txtBox.BackColor = System.Drawing.Color.Yellow
                Do_txt_enabled(False)
                Return False
            End If

        Catch ex As Exception

            Return False

        End Try

    End Function


    Private Sub txtDecimator_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDecimator.TextChanged

        Txt_box_Changed(sender, iDecimatorMin, iDecimatorMax, iDecimator)

    End Sub

    Private Sub txtFilter2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilter2.TextChanged

        Txt_box_Changed(sender, iFilter2Min, iFilter2Max, iFilter2)

    End Sub

    ''' <summary>
    ''' The counter wraps from 30001 to 100, so values below 100 occur only after it is reset to 0,
    ''' as the mouse handler does. A message therefore auto-hides between ci_MaxItemsLastGraph and
    ''' 100 ticks after that reset. "Data not changed" and Setpoint messages hide at any count past
    ''' ci_MaxItemsLastGraph.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick


        Timer_counter = Timer_counter + 1

        If Timer_counter > 30000 Then Timer_counter = 100

        If (lblErrMessage.Visible) Then

            If Timer_counter < 100 Then
                If Timer_counter > ci_MaxItemsLastGraph Then
                    lblErrMessage.Text = ""
                    lblErrMessage.Visible = False
                End If
            End If

            ' The label's Left alternates between 1 and -1 on each tick, which makes a visible
            ' message shake.
            If (Timer_counter Mod 2) = 0 Then
                lblErrMessage.Left = 1
            Else
                lblErrMessage.Left = -1
            End If


            ShowLBLErrorMessage(ErrorHiControl)
            ShowLBLErrorMessage(ErrorLoControl)

            If lblErrMessage.Text = "Data not changed" Or lblErrMessage.Text.IndexOf("Setpoint") >= 0 Then

                If Timer_counter > ci_MaxItemsLastGraph Then
                    lblErrMessage.Text = ""
                    lblErrMessage.Visible = False
                End If
            Else


            End If

            ' While a message is visible, multiples of 20 show a bold italic weight label and a
            ' red message. Other multiples of 10 show a regular font and a green message.
            If (Timer_counter Mod 20) = 0 Then
                LbLWeight.Font = New System.Drawing.Font("Arial", 14.25!, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))

                lblErrMessage.ForeColor = Color.Red
            Else

                If (Timer_counter Mod 10) = 0 Then
                    LbLWeight.Font = New System.Drawing.Font("Arial", 14.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

                    lblErrMessage.ForeColor = Color.Green
                End If

            End If

        End If

        ' The weight colour flashes independently: red on multiples of 10 and green on other
        ' multiples of 5.
        If (LbLWeight.Visible) Then
            If (Timer_counter Mod 10) = 0 Then

                LbLWeight.ForeColor = Color.Red
            Else

                If (Timer_counter Mod 5) = 0 Then

                    LbLWeight.ForeColor = Color.Green
                End If

            End If
        End If

        Show_Info_Message(LbLOperator_parameters_Info)
        Show_Info_Message(LbLGeneralInfo)

    End Sub

    ''' <summary>
    ''' The auto-zero limit boxes follow FT only while chkAutoZeroAct is checked. When it is
    ''' unchecked, they stay disabled even for FT = True. The undo button is enabled in both cases.
    ''' </summary>
    Public Sub Do_txt_enabled(ByVal FT As Boolean)
        Do_Txt_Enable_coll(FT)
        txtFilter1.Enabled = FT
        txtFilter2.Enabled = FT
        txtDecimator.Enabled = FT
        ChkGetResultsimmediately.Enabled = FT

        ChkRejecting.Enabled = FT

        If chkAutoZeroAct.CheckState = CheckState.Unchecked Then

            txtZeroMin.Enabled = False
            txtZeroMax.Enabled = False
            txtAutoZero_TimeLimit.Enabled = False
            txtMULTI_RAZFactor.Enabled = False

        Else

            txtZeroMin.Enabled = FT
            txtZeroMax.Enabled = FT
            txtAutoZero_TimeLimit.Enabled = FT
            txtMULTI_RAZFactor.Enabled = FT
        End If

        txtRS485address.Enabled = FT

        ChkWithPC.Enabled = FT
        chkAutoZeroAct.Enabled = FT

        GrRejectTypes.Enabled = FT

        btnUnDoAllChanges.Enabled = True

    End Sub
    ''' <summary>
    ''' Tracks the A2D range since Stability_Flag was last cleared, with the first sample seeding
    ''' both ends. For samples 100, 105 and 98, the result is Max_A2D = 105 and Min_A2D = 98.
    ''' </summary>
    Private Sub Get_StAbility(ByVal s_A2D As Integer)

        Cur_A2D = s_A2D


        If Stability_Flag = False Then
            Max_A2D = Cur_A2D
            Min_A2D = Cur_A2D
            Stability_Flag = True
        End If

        If Max_A2D < Cur_A2D Then

            Max_A2D = Cur_A2D
        Else

            If Min_A2D > Cur_A2D Then

                Min_A2D = Cur_A2D
            End If

        End If

    End Sub

    Private Sub FrmLCIC_WIM_CATCH_WEIGHER_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
                                                    Me.MouseMove

        ' Taken from the screen: an event passed on from a disabled control may carry its own coordinates.
        Dim p As Point = PointToClient(MousePosition)
        Cursor_X = p.X
        Cursor_Y = p.Y

        ' After a click on the form, leaving the save button area drops the click flag and any
        ' "Data not changed" text. Staying over it with no changed data shows the message and
        ' zeroes Timer_counter, so Timer1 hides the message a few ticks later.
        If User_Clicked_on_Form_Flag Then
            If Cursor_out_of_Button() Then
                User_Clicked_on_Form_Flag = False
                Dim spar1 As String

                spar1 = "Data not changed"
                If lblErrMessage.Text = spar1 Then lblErrMessage.Text = ""

            Else
                If Are_data_changed(0) Then
                Else
                    lblErrMessage.Text = "Data not changed"
                    lblErrMessage.Visible = True
                    Timer_counter = 0
                    User_Clicked_on_Form_Flag = False

                End If

            End If

        End If

    End Sub

    Private Sub FrmLCIC_WIM_CATCH_WEIGHER_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
                                  Me.MouseDown

        User_Clicked_on_Form_Flag = True


    End Sub

    ''' <summary>
    ''' Release is handled like a move, so a click and release over the disabled save button still
    ''' shows the message.
    ''' </summary>
    Private Sub FrmLCIC_WIM_CATCH_WEIGHER_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
                                Me.MouseUp

        FrmLCIC_WIM_CATCH_WEIGHER_MouseMove(sender, e)

    End Sub

    ''' <summary>
    ''' Data counts as changed only when all three flags are set. Otherwise the message is offered
    ''' through the disabled save button, and only after a click on the form.
    ''' </summary>
    Public Sub Show_data_not_changed()
        If User_Clicked_on_Form_Flag = False Then Exit Sub

        Data_are_changed_Flag = Data1_are_changed_Flag And Data2_are_changed_Flag And DataD_are_changed_Flag

        If Data_are_changed_Flag Then Exit Sub

        If Show_Msg_IfUser_Clicks_Disabled_Control(btnSaveToBoard, "Data not changed") Then Exit Sub

    End Sub

    Private Sub FrmLCIC_WIM_CATCH_WEIGHER_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                                Me.Click


        Show_data_not_changed()
        frmKeyBoard_HideShow()

    End Sub

    ''' <summary>
    ''' The top and left edges count as inside, as does the right edge, but the bottom edge does
    ''' not. For Top 10 and Height 20, Y runs from 10 to 29. For Left 5 and Width 50, X runs from 5
    ''' to 55.
    ''' </summary>
    Private Function Cursor_out_of_Button() As Boolean


        If Cursor_Y >= btnSaveToBoard.Top And Cursor_Y < btnSaveToBoard.Top + btnSaveToBoard.Height Then

            If Cursor_X >= btnSaveToBoard.Left And Cursor_X <= btnSaveToBoard.Left + btnSaveToBoard.Width Then
                Return False
            Else
                Return True
            End If
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' The text is parsed as a Double and converted to Integer with CType, which rounds halves to
    ''' even: 2.5 gives 2 and 3.5 gives 4. It is written when it differs from the stored value or
    ''' when the box is still yellow from a failed check, which forces a rewrite of an unchanged
    ''' value. Non-numeric text sends nothing.
    ''' </summary>
    Private Sub If_Param_is_New_Then_Save_to_Board(ByVal txtBox As TextBox, _
                                        ByVal iOld_param As Integer, _
                                        ByVal W_Command As String)

        Dim sResponse As String
        Dim fwork As Double
        Dim iActCurr As Integer

        If IsNumeric2(txtBox.Text) Then
            fwork = CType(txtBox.Text, Double)
            iActCurr = CType(fwork, Integer)

            If iActCurr <> iOld_param Then
                Write_LCIC_WIM(W_Command & iActCurr.ToString("0") & vbCr, LBLWork, "0", sResponse)
                System.Threading.Thread.Sleep(iProgressBAR_Save_Delay)

            Else

                If txtBox.BackColor.Equals(Color.Yellow) Then
                    Write_LCIC_WIM(W_Command & iActCurr.ToString("0") & vbCr, LBLWork, "0", sResponse)
                    System.Threading.Thread.Sleep(iProgressBAR_Save_Delay)

                End If

            End If

        Else
        End If

    End Sub

End Class
