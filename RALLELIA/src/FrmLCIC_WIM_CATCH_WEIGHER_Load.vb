' Handles parameter editing on the weighing-board settings form and the first contact with the
' board over a serial or USB port. The text-change handlers compare each typed value with the
' value last read from the board. They color changed fields and grow the save progress range. The
' save routines then send a field only when its value differs, or when a save-all flag forces it,
' as a command string ending in a carriage return. Opening the port, reading the board's first
' response and classifying it by its first character decide whether the board is accepted. Most
' handlers return at once until Activated_form_Flag is set, so values loaded into the form do not
' count as edits.
Imports System.Threading
Imports SDManCore

Imports Microsoft.Win32

Imports NineRays.Win.Widgets
Imports System.Runtime.InteropServices
Imports OSVERSIONINFO = System.Int64
Imports DWORD = System.Int64


Imports RALLELIA.GlobalConsts

Imports RALLELIA.FrmELRELIO_WIM_CATCH_WEIGHER

Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes through Write_LCIC_WIM only when the text is numeric and differs from fOld_param,
    ''' then waits iProgressBAR_Save_Delay ms; non-numeric text sends nothing. A yellow box swaps
    ''' the old value for the new value minus 1, so for ordinary values the inequality passes and
    ''' the field is written anyway.
    ''' </summary>
    Private Sub If_fParam_is_New_Then_Save_to_Board_OLd(ByVal txtBox As System.Windows.Forms.TextBox, ByVal fOld_param As Single, ByVal W_Command As String)
        Dim fNew_param, fOld_param2 As Single
        Dim input_stream As String = Nothing

        If (IsNumeric2(txtBox.Text)) Then
            fNew_param = Convert.ToSingle(txtBox.Text)
            fOld_param2 = fOld_param
            If (txtBox.BackColor.Equals(System.Drawing.Color.Yellow)) Then fOld_param2 = fNew_param - 1

            If ((fNew_param <> fOld_param2)) Then
                ' The command is W_Command, then the value with four decimals in the current
                ' culture, then a carriage return; for example a value of 12.5 is sent as
                ' W_Command followed by 12.5000 and CR.
                Write_LCIC_WIM(W_Command + fNew_param.ToString("0.0000") + vbCr, LBLWork, "0", input_stream)
                Thread.Sleep(iProgressBAR_Save_Delay) '16.02.2010
            End If
        End If
    End Sub

    ''' <summary>
    ''' Three things force a write: a box still showing cDefaultValueBackColor,
    ''' Save_all_parameters_Flag (both through the minus-1 trick) and Save_all_parameters_Flag2
    ''' (directly). A written box turns green, the parameter index parsed from W_Command is flagged
    ''' in bReadAfterSave_Flag, and the progress bar steps by dPBval. Non-numeric text calls DoStop
    ''' instead of writing.
    ''' </summary>
    Public Sub If_fParam_is_New_Then_Save_to_Board(ByVal txtBox As System.Windows.Forms.TextBox, ByVal fOld_param As Single, ByVal W_Command As String, ByVal pbProgressBAR As System.Windows.Forms.ProgressBar)
        'If is changed value to write new value

        Dim fNew_param, fOld_param2 As Single
        Dim input_stream As String = Nothing
        Dim iReadAfterSave_Pos As Integer
        Dim iReadAfterSave As Integer

        If (IsNumeric2(txtBox.Text)) Then
            fNew_param = Convert.ToSingle(txtBox.Text)
            fOld_param2 = fOld_param
            If (txtBox.BackColor.Equals(cDefaultValueBackColor)) Then fOld_param2 = fNew_param - 1
            If (Save_all_parameters_Flag) Then fOld_param2 = fNew_param - 1 'Added in ver 6.17.12  11/09/2016
            If ((fNew_param <> fOld_param2) Or Save_all_parameters_Flag2 = True) Then
                txtBox.BackColor = System.Drawing.Color.Green  '20090511
                Write_ELRELIO_WIM4(W_Command + fNew_param.ToString("0.0000") + vbCr, LBLWork, "0", input_stream)
                ' The index is the text between the first character and the first CR. For "W12" +
                ' CR, Substring(1, 3) yields "12" plus CR, which Convert.ToInt32 accepts as
                ' trailing white space, giving 12. When there is no CR after the second character,
                ' iReadAfterSave keeps 0 and slot 0 is flagged.
                iReadAfterSave_Pos = W_Command.IndexOf(vbCr)
                If (iReadAfterSave_Pos > 1) Then
                    iReadAfterSave = Convert.ToInt32(W_Command.Substring(1, iReadAfterSave_Pos))
                End If
                bReadAfterSave_Flag(iReadAfterSave) = 1
                ' The bar steps only when a whole step fits below Maximum, which keeps Value in
                ' range. With Maximum 100 and dPBval 10, a Value of 85 becomes 95, while a Value
                ' of 90 stays at 90.
                If (pbProgressBAR.Maximum - dPBval > pbProgressBAR.Value) Then
                    pbProgressBAR.Value += dPBval
                End If
                Thread.Sleep(iProgressBAR_Save_Delay) '16.02.2010
            End If
        Else
            DoStop()
        End If

    End Sub

    ''' <summary>
    ''' Shared by the numeric text boxes. It checks the text against Min..max with txt_Test, marks
    ''' the box by comparing it with OldValue (the board's value) and updates the pending-save
    ''' counters. The While True / Exit While pair serves only as a block that runs once. Any
    ''' exception is logged, not raised.
    ''' </summary>
    Private Sub Txt_box_Changed(ByVal sender As Object, ByVal Min As Single, ByVal max As Single, ByVal OldValue As Single)
        Const sProcName As String = "Txt_box_Changed"
        Dim sMess As String = ""
        Dim txt_Box_Value As String
        Dim iiValue, txt_Box_OldValue_Int As Single
        If (Activated_form_Flag = False) Then Exit Sub

        Try

            While True
                If (txt_Test(sender, Min, max) = True) Then

                    txt_Box_Value = sender.text
                    If (txt_Box_Value = "") Then Continue While
                    iiValue = Convert.ToSingle(sender.text)
                    txt_Box_OldValue_Int = iiValue                 '20090518 - If first char = "0" and value = "0" after calc. float => strip the 1st "0" and so error appear. But this error don't matter  20070323

                    ' The typed value is compared with the value read from the board. A differing
                    ' value turns gray and, when the field was not gray yet, adds 10 steps to the
                    ' save progress; a matching one turns white and takes back steps it had added.
                    If (txt_Box_OldValue_Int <> OldValue) Then
                        If (Not sender.backcolor.Equals(System.Drawing.Color.LightGray)) Then
                            ' The gray color is the marker that makes each field count once. If
                            ' the board holds 4 and the user types 5, then 6, the first keystroke
                            ' adds 1 and 10; the second finds the box gray and adds nothing.
                            ' Typing 4 again takes both back.
                            SaveToBoardCounter += 1
                            ProgressBar_max += 10  'Save one parameter in PC but 10 parameters in board
                        End If
                        sender.backcolor = System.Drawing.Color.LightGray
                        Data1_are_changed_Flag = True
                    Else
                        Data1_are_changed_Flag = False
                        If (sender.backcolor.Equals(System.Drawing.Color.LightGray)) Then
                            SaveToBoardCounter -= 1
                            ProgressBar_max -= 10  '20171128
                        End If
                        sender.backcolor = System.Drawing.Color.White
                    End If

                    ' Are_data_changed(0) runs after every accepted value, with
                    ' Data1_are_changed_Flag already set for this field.
                    Are_data_changed(0)

                    ErrorLoControl.ForeColor = System.Drawing.Color.Black
                    ErrorHiControl.ForeColor = System.Drawing.Color.Black
                Else
                    ' An out-of-range or invalid entry disables the save button and leaves colors
                    ' and counters as they were.
                    Do_btnSaveToBord_Enabled2(False)
                End If
                Exit While
            End While
            ' The edited box is re-enabled and refocused whether or not the value passed, so the
            ' user can keep correcting it.
            sender.Enabled = True
            sender.Focus()

        Catch ex As Exception
            sMess = ex.Message
            Add_to_ErrorLogFileName(sModule + " " + sProcName + " " + sMess)
        End Try

    End Sub

    ''' <summary>
    ''' Each auto-zero text box passes its own allowed range and the value read from the board, so
    ''' all of them share the same coloring and counting rules.
    ''' </summary>
    Private Sub txtAutoZero_TimeLimit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAutoZero_TimeLimit.TextChanged
        Txt_box_Changed(sender, i_AutoZero_TimeLimit_Min, i_Autozero_TimeLimit_Max, i_AutoZero_TimeLimit)
    End Sub

    Private Sub txtZeroMin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZeroMin.TextChanged
        Txt_box_Changed(sender, f_AutoZeroMin_Min, f_AutoZeroMin_Max, f_AutoZeroMin)
    End Sub

    Private Sub txtZeroMax_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZeroMax.TextChanged
        Txt_box_Changed(sender, f_AutoZeroMax_Min, f_AutoZeroMax_Max, f_AutoZeroMax)
    End Sub

    ''' <summary>
    ''' Runs only after activation and when both zero limits are numeric. If the maximum is below
    ''' the minimum, it shows the error label, marks the sender red on yellow and disables every
    ''' text field except the two limits, so only they can be corrected. The save button is disabled
    ''' too. A valid pair changes nothing here.
    ''' </summary>
    Private Sub AutoTareSettingTest2(ByVal sender As Object)

        If (Activated_form_Flag = False) Then Exit Sub
        If (IsNumeric2(txtZeroMax.Text) = False) Then Exit Sub
        If (IsNumeric2(txtZeroMin.Text) = False) Then Exit Sub

        If (Convert.ToSingle(txtZeroMax.Text) < Convert.ToSingle(txtZeroMin.Text)) Then
            lblErrMessage.Visible = True '20080100 
            sender.ForeColor = System.Drawing.Color.Red
            sender.BackColor = System.Drawing.Color.Yellow
            lblErrMessage.Text = LbLZeroMin.Text + " must be less than " + LbLZeroMax.Text
            Do_txt_enabled(False)
            txtZeroMin.Enabled = True
            txtZeroMax.Enabled = True
            Do_btnSaveToBord_Enabled2(False) '20081104 
        End If

    End Sub

    ''' <summary>
    ''' Enables the three auto-zero fields to match the check box and sets i_AutoZeroAct to 1 or 0.
    ''' It enables the save button only when that value differs from the board's txt_AutoZeroAct.
    ''' </summary>
    Private Sub chkAutoTareAct_Click2(ByVal sender As Object, ByVal e As System.EventArgs) '20081102
        If (Activated_form_Flag = False) Then Exit Sub

        If (chkAutoZeroAct.CheckState = CheckState.Checked) Then
            txtZeroMin.Enabled = True
            txtZeroMax.Enabled = True
            txtAutoZero_TimeLimit.Enabled = True
            i_AutoZeroAct = 1
        Else
            txtZeroMin.Enabled = False
            txtZeroMax.Enabled = False
            txtAutoZero_TimeLimit.Enabled = False
            i_AutoZeroAct = 0
        End If
        If (i_AutoZeroAct <> txt_AutoZeroAct) Then
            sender.backcolor = System.Drawing.Color.LightGray
            Data1_are_changed_Flag = True
            Do_btnSaveToBord_Enabled2(True)
        Else
            Data1_are_changed_Flag = False
            sender.backcolor = BackColor
            Do_btnSaveToBord_Enabled2(False)

        End If
    End Sub

    ''' <summary>
    ''' The response must begin with the same three characters as "CAW-mode"; otherwise the user is
    ''' told and Do_End_Application runs. The result is 9 when the response contains the first seven
    ''' characters of XXX_mode, otherwise 3. Both strings must be long enough for their Substring
    ''' calls (three and seven characters).
    ''' </summary>
    Private Function Exit_From_XXX_mode(ByVal Card_Response As String, ByVal XXX_mode As String) As Integer
        '20061207     Try Find CorrectId
        Dim iExit_from_Wim_mode As Integer = 800
        Dim iDelay As Integer = 200

        Dim iBegPos As Integer
        Dim iI As Integer
        Dim i_Exit_from_Wim_mode As Integer = 1500
        Dim i_Exit_from_Wim_modeDIV10 As Integer

        Dim sBackground As String = "--->   PLEASE MAKE SURE THAT INPUT #1 IS OFF!!!   <---"
        Dim S_Restart_Board As String = XXX_mode.Substring(0, 7)

        Dim s_End_Program, s_Restart_Board2, sMess As String

        s_End_Program = "If you click 'No' this application will terminate."
        s_Restart_Board2 = "If you click 'No' last action will be ignored."
        If iEnd1_or_Ignore0 = 1 Then
            sMess = s_End_Program
        Else
            sMess = s_Restart_Board2
        End If

        iI = 150 '20090415

        If (Card_Response.Substring(0, 3) <> "CAW-mode".Substring(0, 3)) Then
            MessageBox.Show("This application supports only the CatchWeigher version." + vbLf + vbCr + _
                            "However, the board detected is " + Card_Response + " and is not supported by this application." + vbLf + vbCr + _
                            "This application will terminate." + vbLf + vbCr, _
                            "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Do_End_Application()
        End If

        Select Case XXX_mode
            Case "Cow-mode"
                i_Exit_from_Wim_mode = 2300 '26.01.2010
                sBackground = ""
            Case "Wim-mode"
                i_Exit_from_Wim_mode = 6000
            Case "CW-mode"
                sBackground = ""
                i_Exit_from_Wim_mode = 6000
            Case "CHW-mode"
                sBackground = ""
                i_Exit_from_Wim_mode = 6000
            Case "CAW-mode"
                sBackground = ""
                i_Exit_from_Wim_mode = 6000
            Case "CAW-mode"
                sBackground = ""
                i_Exit_from_Wim_mode = 6000
            Case "Fill-mode"
                i_Exit_from_Wim_mode = ciReadAfterSave_Max
                sBackground = ""
            Case "Liw-mode"
                i_Exit_from_Wim_mode = ciReadAfterSave_Max
                sBackground = ""
            Case "Catch-mode", "Sort-mode"
                sBackground = ""
                i_Exit_from_Wim_mode = 6000
        End Select

        i_Exit_from_Wim_modeDIV10 = CInt(0.1 * i_Exit_from_Wim_mode) '20090520

        ' Example: with a response of "CAW-mode", XXX_mode "CAW-mode" searches for "CAW-mod" and
        ' returns 9, while "CW-mode" is not found and returns 3.
        iBegPos = Card_Response.IndexOf(S_Restart_Board)
        If iBegPos > -1 Then
            Return 9
        Else
            Return 3
        End If
    End Function

    ''' <summary>
    ''' Classifies the board by the first character of Card_Response, but reads the mode text from
    ''' the field sCard_version. A leading line feed gives -10 and a failed Substring gives -1. An
    ''' empty response leaves s_1st_Char Nothing, which matches no letter and falls to Case Else.
    ''' Accepted boards return 9, unsupported ones -9, and mode checks pass on 9 or 3 from
    ''' Exit_From_XXX_mode.
    ''' </summary>
    Private Function Test_1st_Char(ByVal Card_Response As String) As Integer
        Dim s_1st_Char As String = Nothing
        Dim i_CR_mode As Integer
        If Card_Response.Length >= 1 Then
            Try
                s_1st_Char = Card_Response.Substring(0, 1)
                If Asc(s_1st_Char) = 10 Then
                    Return -10
                End If
            Catch ex As Exception
                Return -1
            End Try
        End If

        Select Case s_1st_Char
            Case "S"
                i_CR_mode = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Sort-mode")
            Case "W"
                i_CR_mode = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Wim-mode")
            Case "C"
                ' Check if board is in Cow-mode 
                i_CR_mode = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Cow-mode")
                If i_CR_mode = 3 Then
                    i_CR_mode = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CW-mode")
                    If i_CR_mode = 3 Then
                        i_CR_mode = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "Catch-mode")
                        If i_CR_mode = 3 Then
                            i_CR_mode = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CHW-mode")
                            If i_CR_mode = 3 Then
                                i_CR_mode = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CAW-mode")
                            End If
                        End If
                    End If
                End If
                ' After the chain, the first eight characters decide the outcome. "LCIC-WIM"
                ' returns 9. "CAW-mode" refreshes sCard_VersionfromMode and repeats the CAW check
                ' for the final result. Anything else returns -9, whatever the chain produced.
                Select Case sCard_version.Substring(0, 8)
                    Case "LCIC-WIM" : Return 9
                    Case "CAW-mode"
                        sCard_VersionfromMode = Get_Card_VersionfromMode() '20090514
                        i_CR_mode = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "CAW-mode")
                    Case Else : Return -9
                End Select
            Case "F"
                i_CR_mode = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Fill-mode")
            Case "L"
                If sCard_version.Substring(0, 8) = "LCIC-WIM" Then
                    Return 9
                Else
                    If sCard_version.Substring(0, 3) = "Liw" Then
                        i_CR_mode = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Liw-mode")
                    Else
                        Return -9
                    End If
                End If
            Case Else
                ' Characters 3 to 10 of sCard_version are compared, so it must have at least ten
                ' characters. A board reported busy in Wim-mode ends the process with End after
                ' the message.
                If sCard_version.Substring(2, 8) = "Wim-mode" Then
                    MessageBox.Show("Board is busy in Wim-mode." + vbLf + vbCr + "The program will terminate.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End
                Else
                    Return -10
                End If
        End Select

        Return i_CR_mode

    End Function

    ''' <summary>
    ''' Uses the same return codes as Test_1st_Char but knows fewer modes. "C" tries only Cow-mode
    ''' and then CW-mode, "L" accepts only LCIC-WIM, and there are no "S" or Liw branches.
    ''' </summary>
    Private Function Test_1st_Char_old(ByVal Card_Response As String) As Integer
        Dim s_1st_Char As String = Nothing
        Dim i_CR_mode As Integer
        If Card_Response.Length >= 1 Then
            Try
                s_1st_Char = Card_Response.Substring(0, 1)
                If Asc(s_1st_Char) = 10 Then
                    Return -10
                End If
            Catch ex As Exception
                Return -1
            End Try
        End If

        Select Case s_1st_Char
            Case "W"
                i_CR_mode = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Wim-mode")
            Case "C"
                ' Check if board is in Cow-mode 
                i_CR_mode = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Cow-mode")
                If i_CR_mode = 3 Then i_CR_mode = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CW-mode")
            Case "F"
                i_CR_mode = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Fill-mode")
            Case "L"
                If sCard_version.Substring(0, 8) = "LCIC-WIM" Then
                    Return 9
                Else
                    Return -9
                End If
            Case Else
                If sCard_version.Substring(2, 8) = "Wim-mode" Then
                    MessageBox.Show("Board is busy in Wim-mode." + vbLf + vbCr + "The program will terminate.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End
                Else
                    Return -10
                End If
        End Select

        Return i_CR_mode

    End Function

    ''' <summary>
    ''' Advances both progress bars by add_x, clamping at Maximum so Value stays in range. Only the
    ''' zast bar is hidden when it would overflow; for example, Value 95 plus 10 on a Maximum of 100
    ''' sets 100 and hides it.
    ''' </summary>
    Private Sub Add_Step_Show_ProgrBar(ByVal add_x As Integer)
        If (F_SEL_PRT.ProgressBar1.Value + add_x) > F_SEL_PRT.ProgressBar1.Maximum Then
            F_SEL_PRT.ProgressBar1.Value = F_SEL_PRT.ProgressBar1.Maximum
        Else
            F_SEL_PRT.ProgressBar1.Value += add_x
        End If

        If (zast.ProgressBar1.Value + add_x) > zast.ProgressBar1.Maximum Then
            zast.ProgressBar1.Value = zast.ProgressBar1.Maximum
            zast.ProgressBar1.Visible = False
        Else
            zast.ProgressBar1.Value += add_x
        End If

    End Sub

    ''' <summary>
    ''' Opens the port at 115200 baud and reads, then after a 30 ms pause hands back
    ''' InputStreamString through FirstLCIC_WIM_response. It returns True only for a non-empty
    ''' response. A failed open, a timeout and any other exception all end with the function's
    ''' default False.
    ''' </summary>
    Public Function Listen_Comm_Port(ByVal port As Integer, ByRef FirstLCIC_WIM_response As String) As Boolean

        Dim ex As Exception
        Dim sMessage As String

        Try
            m_LCICPort = port
            iBaudRateCur = 115200
            If OpenPort(port, iBaudRateCur) Then

                m_CommPort.Port = port
                m_CommPort.ReadCOM(ci_MaxItemsLastGraph)

                System.Threading.Thread.Sleep(30)  '20090514
                FirstLCIC_WIM_response = m_CommPort.InputStreamString
                If FirstLCIC_WIM_response <> "" Then
                    Return True
                Else
                    Return False
                End If
            End If

        Catch ex
            sMessage = ex.Message
            If sMessage = ("Read Error: Timeout error") Then Return False
        End Try

    End Function

    ''' <summary>
    ''' Closes m_CommPort first so the same object can be reopened on another port or baud rate. A
    ''' "COM" port opens directly; any other type first selects the device by Serial_Number(port -
    ''' 1), so port numbers act as 1-based indexes there. Both paths use 8 data bits, no parity and
    ''' one stop bit, and any exception returns False.
    ''' </summary>
    Public Function OpenPort(ByVal port As Integer, ByVal i_BaudRate As Integer) As Boolean
        Dim mySerial As Integer
        Dim ex As Exception
        Try

            m_CommPort.Close()
            m_CommPort.Port = port

            If m_CommPort.sPortType = "COM" Then
                m_CommPort.Open(port, i_BaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Else
                mySerial = port - 1
                m_CommPort.SerialNumber = Serial_Number(mySerial)
                m_CommPort.Open(port, i_BaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            End If
            OpenPort = True

        Catch ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The port argument is not used; the single m_CommPort is closed, and the result is False only
    ''' if Close throws.
    ''' </summary>
    Public Function ClosePort(ByVal port As Integer) As Boolean
        Dim e As Exception
        Try
            m_CommPort.Close()
            Return True

        Catch e
            Return False

        End Try
    End Function

    Private Function GetRadioButtonActiveIndex() As Byte
        Dim iii As Byte
        Return iii
    End Function

    ''' <summary>
    ''' Grays the control and enables saving when the PC value differs from the board value;
    ''' otherwise it restores the system control color and disables saving. The ByRef value is only
    ''' read.
    ''' </summary>
    Private Sub RadioButtonChangedTest(ByVal sender As Object, ByVal iStart_by_PC_only_Card_par As Integer, ByRef iStart_by_PC_only_PC_par As Integer)

        If (Activated_form_Flag = False) Then Exit Sub

        If (iStart_by_PC_only_PC_par <> iStart_by_PC_only_Card_par) Then
            sender.Backcolor = System.Drawing.Color.LightGray
            Do_btnSaveToBord_Enabled2(True) '20081104
        Else
            sender.backcolor = SystemColors.Control
            Do_btnSaveToBord_Enabled2(False) '20081104
        End If

    End Sub

    ''' <summary>
    ''' Sets i_With_PC from the check box and compares it with the board's txt_With_PC. It grays the
    ''' box on a difference, then lets Are_data_changed(0) act on the updated flag.
    ''' </summary>
    Private Sub ChkWithPC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkWithPC.Click
        If (Activated_form_Flag = False) Then Exit Sub

        If (ChkWithPC.CheckState = CheckState.Checked) Then
            i_With_PC = 1
        Else
            i_With_PC = 0
        End If
        If (i_With_PC <> txt_With_PC) Then
            sender.backcolor = System.Drawing.Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            sender.backcolor = BackColor
        End If
        Are_data_changed(0)
    End Sub

    Private Sub ChkStartsByReset__Click()
    End Sub
    Private Sub Set_Gr_CowParam()
    End Sub

    Private Sub Set_Gr_CW_WAM_Param()
    End Sub

    ''' <summary>
    ''' Delegates to Set_Gr_WimParam, so both only raise GrWim_Parameters_Flag.
    ''' </summary>
    Private Sub Set_Gr_CW_Param()

        Set_Gr_WimParam()

    End Sub

    Private Sub Set_Gr_WimParam()

        GrWim_Parameters_Flag = True

    End Sub

    ''' <summary>
    ''' Formats 2.5 in the current culture and takes the character between the digits. "2.5" gives
    ''' ".", and "2,5" gives "," from index 1.
    ''' </summary>
    Private Function Get_DecSymbol() As String
        Dim dd As Single = 2.5F
        Dim s2_5 As String = dd.ToString

        If s2_5 = "2.5" Then
            Return "."
        Else
            Return s2_5.Substring(1, 1)
        End If

    End Function

    ''' <summary>
    ''' Called from the form's KeyDown handler. While ChW_sisma_Flag is set, every key code is first
    ''' appended as a character to ChW_sismatext. The Ctrl shortcuts then run, and after them the
    ''' Ctrl+Shift ones. So Ctrl+Shift+G sets G_Flag as well as Flag_Logg_Simulation_Result.
    ''' </summary>
    Private Sub Control_KeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)

        Dim key_code As Integer
        Dim bVisible As Boolean
        If ChW_sisma_Flag = True Then
            key_code = e.KeyCode
            ChW_sismatext += Chr(key_code)
        End If

        With e
            If .Control Then
                Select Case .KeyCode
                    Case Keys.B
                        ' The tooltip toggles only while the cursor is over GrPortName. MouseLeave
                        ' sets both coordinates to -1, which fails this test. The first press sets
                        ' an empty tooltip, and the next one shows the baud rate, because
                        ' Control_B flips after use.
                        If (0 <= Cursor_Xb) AndAlso (Cursor_Xb < GrPortName.Width) Then
                            If (0 <= Cursor_Yb) AndAlso (Cursor_Yb <= GrPortName.Height) Then
                                If Control_B Then
                                    toolTip1.SetToolTip(GrPortName, "Baudrate =" & iBaudRateCur)
                                Else
                                    toolTip1.SetToolTip(GrPortName, "")
                                End If
                                Control_B = Not Control_B
                            End If
                        End If

                    Case Keys.S

                    Case Keys.I
                        ' All five internal controls take the inverse of btnSuspendResume's
                        ' visibility, so they stay in step even if one was changed elsewhere.
                        bVisible = Not btnSuspendResume.Visible
                        btnSuspendResume.Visible = bVisible
                        txtBufferSize.Visible = bVisible
                        TxtSensorEndDelay.Visible = bVisible
                        txtGraphNoiseSize.Visible = bVisible
                        GrAveraging.Visible = bVisible
                        Set_Internal_parameters()
                    Case Keys.G
                        G_Flag = True

                    Case Keys.T
                        TaskBarHideShow(True)
                    Case Keys.P
                        '20090219
                        iG = 0

                    Case Keys.D
                        ' These two boxes toggle separately, each inverting its own visibility.
                        txtINITbaseREADINGsize.Visible = Not txtINITbaseREADINGsize.Visible
                        txtMAXoutOfRangeReadings.Visible = Not txtMAXoutOfRangeReadings.Visible

                End Select

                If .Shift Then
                    If Not ChW_sisma_Exist_Flag Then
                        If .KeyCode = Keys.L Then
                            ' Text capture starts only if ChW_sisma_Exist_Flag is not set. It
                            ' starts from an empty buffer, disables the form and records the start
                            ' time in GetTickCount milliseconds.
                            ChW_sisma_Flag = True
                            ChW_sismatext = ""

                            Me.Enabled = False
                            ChW_sismaStartTime = GetTickCount()

                        End If
                    End If
                    If .KeyCode = Keys.G Then
                        Flag_Logg_Simulation_Result = True
                    End If
                    If .KeyCode = Keys.N Then
                        Flag_Zero_Noise2 = 10
                        btnShowDetails.ForeColor = Color.Yellow
                    End If
                    ' Ctrl+Shift+A logs user actions only while the logging button still reads
                    ' "Start", then leaves without further checks.
                    If btnLoggingStart.Text = "Start" Then
                        If .KeyCode = Keys.A Then
                            Do_Log_User_Actions()
                            Exit Sub
                        End If

                    End If
                End If
            End If
        End With

    End Sub

    Private Sub FrmLCIC_WIM_SETTINGS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Control_KeyUp(e)
    End Sub

    Private Sub GrPortName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub

    ''' <summary>
    ''' The last cursor position over GrPortName is kept for the Ctrl+B check in Control_KeyUp.
    ''' </summary>
    Private Sub GrPortName_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GrPortName.MouseMove
        Cursor_Xb = e.X
        Cursor_Yb = e.Y
    End Sub

    Private Sub GrPortName_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrPortName.MouseLeave
        Cursor_Xb = -1
        Cursor_Yb = -1
    End Sub

    ''' <summary>
    ''' Works like chkAutoTareAct_Click2 but also toggles txtMULTI_RAZFactor and the check box
    ''' tooltip. It leaves the save button to Are_data_changed(1) instead of setting it directly.
    ''' </summary>
    Private Sub ChkAutoZeroAct__Click()
        If (Activated_form_Flag = False) Then Exit Sub

        If (chkAutoZeroAct.CheckState = CheckState.Checked) Then
            txtZeroMin.Enabled = True
            txtZeroMax.Enabled = True
            txtAutoZero_TimeLimit.Enabled = True
            txtMULTI_RAZFactor.Enabled = True
            i_AutoZeroAct = 1
            toolTip1.SetToolTip(chkAutoZeroAct, "The 'Auto Zero' mechanism is ENABLED")
        Else
            txtZeroMin.Enabled = False
            txtZeroMax.Enabled = False
            txtAutoZero_TimeLimit.Enabled = False
            txtMULTI_RAZFactor.Enabled = False
            i_AutoZeroAct = 0
            toolTip1.SetToolTip(chkAutoZeroAct, "The 'Auto Zero' mechanism is DISABLED")
        End If
        If (i_AutoZeroAct <> txt_AutoZeroAct) Then
            chkAutoZeroAct.BackColor = System.Drawing.Color.LightGray
            Data1_are_changed_Flag = True
        Else
            Data1_are_changed_Flag = False
            chkAutoZeroAct.BackColor = BackColor
        End If
        Are_data_changed(1)
    End Sub

    Private Sub chkAutoZeroAct_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoZeroAct.Click
        Me.ChkAutoZeroAct__Click()
    End Sub

    Public Sub ChkAutoTare__Click()

    End Sub

    Public Sub ChkAutoCorrection__Click()

    End Sub

End Class
