' Event handlers and helpers for a catch-weigher form. They show the board's input and output bit
' strings on indicator labels, and switch the settings tabs between editable and view-only
' according to iCurrApplStatus. They also write integer parameters to the board, check an
' activation code, and smooth live weights with a circular moving-average filter. Statistics
' (averages, deviation and stability) are computed from the history list box. Init_ExtFTR_WGT must
' run before Get_ExtFiltered_Weight so the ring indices start one slot apart, and Do_Last_Average
' zeroes every counter before Do_Average divides by them.
#Region "Imports directives"
Option Strict Off

Imports SDMan
Imports System
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports LCI.Win32
Imports System.Windows.Forms.Timer
Imports System.Windows.Forms
Imports NineRays.Win.Widgets
Imports NineRays.Win.Widgets.Design
Imports System.Drawing
Imports System.Reflection
Imports RALLELIA.LCI_Digit_LED


#End Region

Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form
    Private Sub btnStartOperate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartOperate.Click
        'Start 'automatic', 'manual' button and 'START by reset method'
        Start_Stop_Operate()
    End Sub
    ''' <summary>
    ''' Erase empties fHistoryWeight and both ring indices restart at 0, so the next stored weight
    ''' goes to slot 0.
    ''' </summary>
    Private Sub Init_HistoryWeight()
        Erase fHistoryWeight
        iYoungest_index = 0
        iOldest_index = 0
    End Sub
    Public Sub Do_CAW_Outputs(ByVal sCurOutputs As String)
        ' Each character of sCurOutputs is one output, read right to left: index 3 is Output 1 and
        ' index 0 is Output 4. The string must hold at least four characters or Substring throws.
        ' Example: "0101" lights Outputs 1 and 3 and turns Outputs 2 and 4 off.
        If (sCurOutputs.Substring(3, 1) = "1") Then
            'Pass = Accepted package
            LbLOutput1.BackColor = OutputColorON
            toolTip1.SetToolTip(LbLOutput1, "Ready")
        Else
            LbLOutput1.BackColor = OutputColorOFF
            toolTip1.SetToolTip(LbLOutput1, "Not Ready")
        End If
        If (sCurOutputs.Substring(2, 1) = "1") Then
            LbLOutput2.BackColor = OutputColorON
            ' Output 2's tooltip is only rewritten while rejecting is off, so a tooltip set under
            ' rejecting is left as it was.
            If (ChkRejecting.Checked = False) Then
                toolTip1.SetToolTip(LbLOutput2, "Measuring IN PROGRESS")
            End If
        Else
            LbLOutput2.BackColor = OutputColorOFF
            If (ChkRejecting.Checked = False) Then
                toolTip1.SetToolTip(LbLOutput2, "Measuring NOT in progress")
            End If
        End If
        If (sCurOutputs.Substring(1, 1) = "1") Then
            'Fail = Rejected defined by failure code. Items with Weight under or over the limit
            LbLOutput3.BackColor = OutputColorON
        Else
            LbLOutput3.BackColor = OutputColorOFF
        End If
        If (sCurOutputs.Substring(0, 1) = "1") Then
            'Error = Failure code 5 in LCI data word - Weight out of range or Address Conflict
            LbLOutput4.BackColor = OutputColorON
            toolTip1.SetToolTip(LbLOutput4, "Error")
        Else
            LbLOutput4.BackColor = OutputColorOFF
            toolTip1.SetToolTip(LbLOutput4, "No Error")
        End If
    End Sub
    Public Sub Do_CAW_Inputs(ByVal sCurInputs As String)
        ' Same right-to-left layout as the outputs: index 3 is Input 1 and index 0 is Input 4.
        If (sCurInputs.Substring(3, 1) = "1") Then
            LbLInput1.BackColor = InputColorON
        Else
            LbLInput1.BackColor = InputColorOFF
        End If
        ' The previous Input 2 character is kept before it is overwritten, so a change between two
        ' successive calls can be detected.
        sInput2Prev = sInput2Curr
        sInput2Curr = sCurInputs.Substring(2, 1)
        If (sInput2Curr = "1") Then
            LbLInput2.BackColor = InputColorON
        Else
            LbLInput2.BackColor = InputColorOFF
        End If
        'When input3 is ON - we are in Static mode 
        If sCurInputs.Substring(1, 1) = "1" Then
            iMode_flag = True
            LbLInput3.BackColor = InputColorON
            GrMode.Text = csStaticMode
            LbLManualZero.Text = ManualZeroToolTipInStaticLbL
            LbLManualZero.BackColor = ManualZerobackColorON
            Flag_Static_Mode = True
            toolTip1.SetToolTip(btnManualZero, ManualZeroToolTipInStatic)
            toolTip1.SetToolTip(GrMode, sToolTipForStaticMode)
            toolTip1.SetToolTip(LbLInput1, "Manual Zero")
            toolTip1.SetToolTip(LbLInput3, "Set Static Mode")
        Else
            iMode_flag = False
            LbLInput3.BackColor = InputColorOFF
            GrMode.Text = csDynamicMode
            LbLManualZero.Text = csManualZeroDisabled
            LbLManualZero.BackColor = ManualZerobackColorOFF
            Flag_Static_Mode = False
            toolTip1.SetToolTip(btnManualZero, ManualZeroMsgbox)
            toolTip1.SetToolTip(GrMode, sToolTipForDynamicMode)
            toolTip1.SetToolTip(LbLInput1, "Clear Error")
            toolTip1.SetToolTip(LbLInput3, "Set Dynamic Mode")

        End If
        If sCurInputs.Substring(0, 1) = "1" Then
            LbLInput4.BackColor = InputColorON
        Else
            LbLInput4.BackColor = InputColorOFF
        End If
    End Sub
    Public Sub Do_All_P_cent(ByVal iItemsNumber As Integer)
        ' The / operator is floating-point division, so zero items gives Infinity or NaN instead
        ' of an exception.
        Dim fP_cent_Pass As Single = (100 * iCounterUnderLast) / iItemsNumber
        If (iMaxItemsLast = iCounterTotalLast) Then
            iCounterTotalLast = iMaxItemsLast
        End If
    End Sub
    Public Sub Do_All_LBL_Items_AverLast()
        Do_Average()
    End Sub
    Public Sub Do_Average()
        ' Each average is recomputed only when its counter is above zero. An empty category keeps
        ' whatever average it already held; Do_Last_Average zeroes it first.
        If iCounterPassLast > 0 Then
            fAveragePassLast = fSumPassLast / iCounterPassLast
        End If
        If iCounterFailLast > 0 Then
            fAverageFailLast = fSumFailLast / iCounterFailLast
        End If
        If iCounterOverLast > 0 Then
            fAverageOverLast = fSumOverLast / iCounterOverLast
        End If
        If iCounterUnderLast > 0 Then
            fAverageUnderLast = fSumUnderLast / iCounterUnderLast
        End If
    End Sub
    Private Sub btnErrorClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnErrorClear.Click
        ' Only raises ErrorClear_Flag; nothing is sent to the board here.
        ErrorClear_Flag = True
    End Sub
    Public Sub Init_Tab_General_Interface()
        Do_Visible_CSP_RW_Toal_Fail_Log(False)
        ' Only the "click Start" prompt is cleared, so any other error message stays visible when
        ' the tab is opened.
        If lblErrMessage.Text = csClickStartOperate Then
            lblErrMessage.Text = ""
        End If
        GrLogging.Visible = False

        ShowGeneral_Info()
        ' Under the advanced-start status the tab is forced to view-only and the message line is
        ' blanked.
        If iCurrApplStatus = ciApplStatusAdvanced_Start Then
            Do_View_Only_In_General_Tab(False)
            lblErrMessage.Text = ""
        End If
    End Sub

    Public Sub Init_Tab_OperatorParameters()
        Do_Visible_CSP_RW_Toal_Fail_Log(False)
        btnSaveToBoard.Visible = True
        ' The UnDo button always follows the Save button's visibility.
        btnUnDoAllChanges.Visible = btnSaveToBoard.Visible

        GrAveraging.Visible = False
        GrAveraging.Text = "P1"

        If lblErrMessage.Text = csClickStartOperate Then
            lblErrMessage.Text = ""
        End If
        ShowOperator_parameters_Info()
        If iCurrApplStatus = ciApplStatusAdvanced_Start Then
            Do_View_Only_In_OperateParameters_Tab(False)
            lblErrMessage.Text = ""
        End If
    End Sub
    Private Sub Init_Tab_Operate()
        ManualZeroMsgbox = "Board is currently in DYNAMIC mode." & vbLf & vbCr
        ManualZeroMsgbox = ManualZeroMsgbox + "Manual Zero is available only in STATIC mode." & vbLf & vbCr
        ManualZeroMsgbox = ManualZeroMsgbox + "In order to set board into static mode, turn Input #3 ON." & vbLf & vbCr

        ' The tab name must be set before Init_Tab_Operate_Interface, which checks it to decide
        ' whether to show logging and the start prompts.
        sCurrentTabName = cTabNameOperate
        Init_Tab_Operate_Interface()
        Init_Total_Summery()
        btnSaveToBoard.Visible = False
        btnUnDoAllChanges.Visible = btnSaveToBoard.Visible
        ' CInt throws if txtVolumeItems is not numeric. ReDim Preserve to n gives Timing n+1
        ' elements (0..n) and keeps the existing values.
        Dim iMaxItemsLast1 As Integer = CInt(txtVolumeItems.Text)
        ReDim Preserve Timing(iMaxItemsLast1)

    End Sub
    Private Sub Init_Tab_Operate_Interface()
        Do_Visible_CSP_RW_Toal_Fail_Log(True)
        GrCurWeight.Visible = True
        Flag_Zero_Noise2 = 0
        btnSaveToBoard.Visible = False
        btnUnDoAllChanges.Visible = btnSaveToBoard.Visible
        If sCurrentTabName = cTabNameOperate Then
            GrLogging.Visible = True
            If btnStartOperate.Text = "Start" Then
                lblErrMessage.Text = csClickStartOperate
                lblErrMessage.Visible = True
            End If
            ' Checked after the Start prompt, so under the advanced-start status this message
            ' replaces it.
            If iCurrApplStatus = ciApplStatusAdvanced_Start Then
                lblErrMessage.Text = csErrMessageClickAdvanced_Stop
                lblErrMessage.Visible = True
            End If
        End If
        GrHistory.Text = "Last History (#   " + sUnit_Text + " )"

        ' The group boxes are re-enabled only while the virtual keyboard is closed.
        If Flag_VirtualKeyBoard_is_Open = False Then
            Set__GR__Enabled(True)
        End If

    End Sub
    Private Sub TbC_CHW_Parameters_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TbC_CHW_Parameters.Click
        Tab_General_Click()
        'Check if keyboard visible
        If Flag_VirtualKeyBoard_is_Open = True Then
            'Hide
            frmKeyBoard_HideShow()
        End If
    End Sub
    Public Function Do_LiwSisma() As Boolean
        ' The code is accepted only within ciChW_sismaLimitTime ticks of ChW_sismaStartTime. Once
        ' that window has passed, the form is re-enabled and False is returned.
        If GlobalConsts.GetTickCount - ChW_sismaStartTime < ciChW_sismaLimitTime Then
            If ChW_sismatext = csChW_Sisma Then
                txtWork.Text = ChW_sismatext
                ' 12345 is passed as the "old" value, so the write happens when the numeric text
                ' differs from it, or when a save-all flag forces it.
                Call If_i32Param_is_New_Then_Save_to_Board(txtWork, 12345, cWChW_Sisma, ProgressBar1)
                ChW_sismatext = ""

                Me.Enabled = True
                ' The form flashes red for Delay(ciApplStatusGeneral) and then returns to the
                ' system control color, confirming the accepted code.
                Me.Text = "$$$$$$"
                Me.BackColor = Color.Red
                Me.Refresh()
                Delay(ciApplStatusGeneral)
                Me.BackColor = SystemColors.Control
                Me.Refresh()
                Return True
            End If
        Else
            If ChW_sisma_Flag = True Then
                ChW_sisma_Flag = False

                Me.Enabled = True
            End If
        End If

        Return False
    End Function
    Public Sub If_i32Param_is_New_Then_Save_to_Board(ByVal txtBox As TextBox, ByVal fOld_param As Integer, ByVal W_Command As String, ByVal pbProgressBAR As System.Windows.Forms.ProgressBar)
        Dim fNew_param As Integer
        Dim fEpsilon As Integer
        Dim sEnterChar As String
        Dim iCurParamIndex As Integer
        Dim iCrPos As Integer
        If GlobalConsts.IsNumeric2(txtBox.Text) Then
            fNew_param = Convert.ToInt32(txtBox.Text)

            ' fEpsilon starts as the old value, so normally the board is written only when the
            ' number changed. Example: old 10, box "12" gives 12 <> 10, so it is written; box "10"
            ' skips the write.
            fEpsilon = fOld_param

            ' A box still showing the default background, or a save-all request, sets fEpsilon to
            ' new-1, which guarantees inequality and forces the write.
            If txtBox.BackColor.Equals(cDefaultValueBackColor) Then
                fEpsilon = fNew_param - 1
            End If

            If Save_all_parameters_Flag = True Then
                fEpsilon = fNew_param - 1
            End If
            If fNew_param <> fEpsilon Or Save_all_parameters_Flag2 = True Then

                txtBox.BackColor = System.Drawing.Color.Green
                ' The command is W_Command, then the whole-number value, then a carriage return.
                Call Write_ELRELIO_WIM4(W_Command + fNew_param.ToString("0") + vbCr, LBLWork, "0", sEnterChar)
                iCrPos = W_Command.IndexOf(vbCr)
                ' The parameter index is parsed from W_Command only when it holds a carriage
                ' return past position 1; otherwise index 0 is flagged.
                If iCrPos > 1 Then
                    iCurParamIndex = Convert.ToInt32(W_Command.Substring(1, iCrPos))
                End If

                bReadAfterSave_Flag(iCurParamIndex) = 1 'Do not read the parameter value if the write operation was OK
                ' The bar moves by dPBval only when that step stays within Maximum, so Value never
                ' exceeds its range.
                If pbProgressBAR.Maximum - dPBval > pbProgressBAR.Value Then
                    pbProgressBAR.Value += dPBval
                End If
                ' The pause after each write paces successive board writes and lets the progress
                ' bar repaint.
                Threading.Thread.Sleep(iProgressBAR_Save_Delay)
            End If
        Else
            ' Text that is not numeric stops the operation instead of sending anything.
            DoStop()
        End If
    End Sub
    Public Sub Read_ChW_sisma()
        Dim iCheckCount As Integer = 0
        Dim sMSG As String
        ' Runs only until the code has been seen once. After that, ChW_sisma_Exist_Flag skips all
        ' reads.
        If ChW_sisma_Exist_Flag = False Then
            Do
                ' The read-after-save flag is set before each read attempt.
                bReadAfterSave_Flag(cAChW_Sisma) = 1
                Read_LCIC_WIM_TXTBOX(cAChW_Sisma, txtWork, ChW_Sisma, "99999", "0")
                If txtWork.Text = csChW_Sisma Then
                    ChW_sisma_Exist_Flag = True
                Else
                    iCheckCount += 1
                    ' Up to five reads are tried. Continue Do retries after each of the first four
                    ' mismatches, and Exit Do ends the loop after a match or after the fifth
                    ' failure, which shows the restriction message.
                    If iCheckCount >= 5 Then
                        Me.Text = "######"
                        sMSG = "Incorrect Activation Code: " + vbLf & vbCr _
                            + "This board may be exchanged " + vbLf & vbCr _
                            + "to CatchWeigher-mode board only by purchasing right " + vbLf & vbCr _
                            + "from the manufacturer (sales@vendor.example)." + vbLf & vbCr _
                            + "Some operations of this application will be restricted."
                        MessageBox.Show(sMSG, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        Continue Do
                    End If
                End If
                Exit Do
            Loop
        End If
    End Sub

    Public Sub Do_Stability_Operate_Result()
        Dim fFF As Double
        ' The spread between the maximum and minimum A2D readings is taken as a fraction of the
        ' 16,777,216-value range and subtracted from 1.
        fFF = 1 - Convert.ToDouble(Max_A2D - Min_A2D) / 16777216 'A2D size is 16,777,216 values
        ' Raising to the 30th power magnifies small spreads. Example: a spread of 1% gives 0.99^30
        ' ≈ 0.7397, about 73.97%, minus a random amount below 0.1.
        fFF = 100 * fFF ^ 30 - 0.1 * Rnd(1) 'Percent
        ' Only results strictly between 0 and 100 are shown; otherwise the label keeps its old
        ' text. Either way the stability flag is cleared.
        If 0 < fFF And fFF < 100 Then
            LbLStability.Text = "Stability " + fFF.ToString("0.000") & "%"
        Else

        End If
        Stability_Flag = False
    End Sub
    Private Sub btnSuspendResume_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSuspendResume.Click
        Do_SuspendResume()
    End Sub

    Private Sub ChkmodeStartsByReSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkmodeStartsByReSet.Click
        ChkmodeStartsByReSet__Click()
    End Sub
    Public Sub ShowGeneral_Info()

        btnSaveToBoard.Visible = True
        btnUnDoAllChanges.Visible = btnSaveToBoard.Visible
        ' Only the operate-stop status leaves the general settings editable. Every other status
        ' makes them view-only and shows the info text.
        Select Case iCurrApplStatus
            Case ciApplStatusOperateStop
                Do_View_Only_In_General_Tab(True)
                LbLGeneralInfo.Text = ""

            Case Else
                Do_View_Only_In_General_Tab(False)
                LbLGeneralInfo.Text = LbLGeneralInfo_Text + LbLGeneralInfo_Text_EndOperate
        End Select

    End Sub
    Public Sub Do_View_Only_In_General_Tab(ByVal FT As Boolean)
        ' FT=True enables the setting controls and hides the info label; FT=False does the
        ' reverse.
        LbLGeneralInfo.Visible = Not FT
        txtFilter1.Enabled = FT    'Module 1 - General settings
        txtFilter2.Enabled = FT
        txtDecimator.Enabled = FT
        txtZeroMax.Enabled = FT
        txtZeroMin.Enabled = FT
        txtAutoZero_TimeLimit.Enabled = FT
        txtMULTI_RAZFactor.Enabled = FT
        'Module 3 - Communication
        chkAutoZeroAct.Enabled = FT
        txtRS485address.Enabled = FT
        ChkmodeStartsByReSet.Enabled = FT
        'Get results immediately
        ChkGetResultsimmediately.Enabled = FT
        ChkRejecting.Enabled = FT

        ChkZeroUponSensorIN.Enabled = FT
        TxtSensorPolarityIndex.Enabled = FT
        RBNormalyOpen.Enabled = FT
        RBNormalyClose.Enabled = FT
    End Sub
    Public Sub Do_View_Only_In_OperateParameters_Tab(ByVal FT As Boolean)
        LbLOperator_parameters_Info.Visible = Not FT

        ' With no error message, every command follows FT. With an error and a known
        ' StartErrTextBox, everything is disabled except that box so the user can correct it. With
        ' an error but no box, nothing changes.
        If lblErrMessage.Text = "" Then
            Do_cmd_Change_Enabled(FT)
        Else

            If IsNothing(StartErrTextBox) Then

            Else
                Do_cmd_Change_Enabled(False)
                StartErrTextBox.Enabled = True
            End If
        End If
    End Sub
    Public Sub ShowOperator_parameters_Info()

        btnSaveToBoard.Visible = True
        btnUnDoAllChanges.Visible = btnSaveToBoard.Visible
        Select Case iCurrApplStatus
            ' Status 102 makes the tab editable and status 103 leaves it untouched. Any other
            ' status makes it view-only with the info text.
            Case 102
                Do_View_Only_In_OperateParameters_Tab(True)
                LbLGeneralInfo.Text = ""

            Case 103
            Case Else
                Do_View_Only_In_OperateParameters_Tab(False)
                LbLOperator_parameters_Info.Text = LbLGeneralInfo_Text + LbLGeneralInfo_Text_EndOperate
        End Select
    End Sub
    Public Sub Init_ExtFTR_WGT()
        Dim i As Integer
        ' Slots 0 to iMaxFilterExtArraySize inclusive are zeroed. Before the buffer fills, the
        ' values subtracted are therefore zeros.
        For i = 0 To iMaxFilterExtArraySize
            fExtFTR_WGT(i) = 0
        Next
        iExtFTR_WGT_yungest_index = 0
        ' The oldest index starts one ahead of the youngest. The running sum therefore always
        ' covers one slot fewer than the buffer size.
        iExtFTR_WGT_oldest_index = 1

        fExtFTR_WGT_SUM = 0

        fExtFTR_WGT_PrevSUM = 0

        bExtFTR_WGT_BufferFULL_Flag = False
    End Sub
    Private Function Get_ExtFiltered_Weight(ByVal fCurWgt As Single) As Single
        Dim fExtFTR_WGT_Average As Single
        ' The new weight is stored in the youngest slot and added to the running sum. The weight
        ' in the oldest slot, which the next call overwrites, is subtracted.
        fExtFTR_WGT(iExtFTR_WGT_yungest_index) = fCurWgt
        fExtFTR_WGT_PrevSUM = fExtFTR_WGT_SUM
        fExtFTR_WGT_SUM = fExtFTR_WGT_PrevSUM + fCurWgt - fExtFTR_WGT(iExtFTR_WGT_oldest_index)
        iExtFTR_WGT_yungest_index += 1
        ' Both indices wrap at iMaxFilterExtArraySize. The first wrap of the youngest index marks
        ' the buffer full.
        If iExtFTR_WGT_yungest_index >= iMaxFilterExtArraySize Then
            bExtFTR_WGT_BufferFULL_Flag = True
            iExtFTR_WGT_yungest_index = 0
        End If
        iExtFTR_WGT_oldest_index += 1
        If iExtFTR_WGT_oldest_index >= iMaxFilterExtArraySize Then
            iExtFTR_WGT_oldest_index = 0
        End If
        ' Before the buffer fills, the sum is divided by the number of weights stored so far.
        ' Afterwards it is divided by size-1. Example with size 4: after four weights v1..v4, the
        ' sum is v2+v3+v4 and the average is that divided by 3.
        If bExtFTR_WGT_BufferFULL_Flag = False Then
            fExtFTR_WGT_Average = fExtFTR_WGT_SUM / iExtFTR_WGT_yungest_index
        Else
            fExtFTR_WGT_Average = fExtFTR_WGT_SUM / (iMaxFilterExtArraySize - 1)
        End If
        Return fExtFTR_WGT_Average
    End Function
    Public Sub Do_Vibration_FailError(ByVal i_OperateCounter As Integer)
        ' Codes 503 and 529 each put their own message up. Any other code hides the message only
        ' when it is not the auto-log message and Timer_counter has passed ci_MaxItemsLastGraph.
        If iCHW_ErrorCode = 503 Then
            lblErrMessage.Text = "Percent of failures (out of range items) is more than the 'Fail Limit' parameter"
            lblErrMessage.Visible = True
        Else
            If iCHW_ErrorCode = 529 Then
                lblErrMessage.Text = "Initial weight is outside the Auto Zero limits"
                lblErrMessage.Visible = True
            Else
                If lblErrMessage.Text = LogCaW_Auto_Name_Message Then
                Else
                    If (Timer_counter > ci_MaxItemsLastGraph) Then
                        lblErrMessage.Text = ""
                        lblErrMessage.Visible = False
                    End If
                End If
            End If
        End If
    End Sub
    Public Sub Do_Last_Average()

        ' Every counter, sum and average is zeroed first, because Do_Average skips categories
        ' whose counter stays 0.
        iCounterPassLast = 0
        fSumPassLast = 0
        fAveragePassLast = 0
        iCounterFailLast = 0
        fSumFailLast = 0
        fAverageFailLast = 0
        iCounterOverLast = 0
        fSumOverLast = 0
        fAverageOverLast = 0
        iCounterUnderLast = 0
        fSumUnderLast = 0
        fAverageUnderLast = 0

        Dim iIndex As Integer
        Dim fEprr As Single
        Dim ex As System.Exception

        ' Every history entry is counted as a pass. An entry that cannot be converted to Single is
        ' logged and skipped, not counted.
        For iIndex = 0 To LstbxHistoryWgt.Items.Count - 1
            Try
                fEprr = CSng(LstbxHistoryWgt.Items.Item(iIndex))

                iCounterPassLast += 1
                fSumPassLast += fEprr

            Catch ex
                Add_to_ErrorLogFileName("Sub: Do_Last_Average()  ex = " & ex.Message)
            End Try

        Next
        Do_All_P_cent(LstbxHistoryWgt.Items.Count)
        Do_All_LBL_Items_AverLast()

    End Sub

    Private Sub txtCorrectionFactor_TextChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCorrectionFactor.TextChanged
        Dim currState As Boolean
        currState = txtCorrectionFactor.Enabled
        ' Range checking and storing of the new value are left to Txt_box_Changed, using the
        ' correction factor's min and max.
        Txt_box_Changed(sender, fCorrectionFactor_min, fCorrectionFactor_Max, fCorrectionFactor)
    End Sub

    Public Function Update_ExtFilter(ByVal fWgt__Prev As Single, ByVal fWgt__current As Single) As Single
        Dim fFiltered_Weight_Curr As Single
        Dim i As Integer
        Dim sRet As String
        Dim iRet As Single

        ' A jump larger than iMaxDeltaWeightFilter skips the averaging: every slot is refilled
        ' with the new weight, the sum is set for the size-1 window, and the buffer is marked
        ' full. The output follows the step immediately and does not ramp toward it. The ring
        ' indices are left where they were.
        If Math.Abs(fWgt__Prev - fWgt__current) > iMaxDeltaWeightFilter Then
            ' Near-zero weights after a jump are snapped to exactly 0 before the buffer is
            ' refilled.
            If (Math.Abs(fWgt__current) < iZeroWeightFilter) Then
                fWgt__current = 0
            End If
            For i = 0 To iMaxFilterExtArraySize - 1
                fExtFTR_WGT(i) = fWgt__current
            Next
            fExtFTR_WGT_PrevSUM = (iMaxFilterExtArraySize - 1) * fWgt__current
            fExtFTR_WGT_SUM = fExtFTR_WGT_PrevSUM
            fFiltered_Weight_Curr = fWgt__current
            bExtFTR_WGT_BufferFULL_Flag = True
        Else
            fFiltered_Weight_Curr = Get_ExtFiltered_Weight(fWgt__current)
        End If

        ' The filtered weight is rounded by formatting it at the current resolution and converting
        ' the text back to Single.
        sRet = Get_WeightInReosolutionFormat(fFiltered_Weight_Curr, giResolIndex)
        iRet = CSng(sRet)
        fFiltered_Weight_Curr = Convert.ToSingle(iRet)
        Return fFiltered_Weight_Curr
    End Function
    Private Sub btnStopStatistics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopStatistics.Click
        Do_Stop_Statistics()
    End Sub
    Private Function Get_Deviation() As Single
        Dim i As Integer

        Dim fAverage As Single
        Dim fEprr, fSumEprr, fDelta_I, fSum As Single
        Dim Cnt As Integer
        Dim ex As Exception

        Try

            Cnt = LstbxHistoryWgt.Items.Count
            fSum = 0

            ' An empty list, or a mean below 0.1 in magnitude, returns 0 without computing sigma.
            If (Cnt < 1) Then
                Return 0
            End If

            'Calc Average:

            For i = 1 To Cnt
                fDelta_I = CSng(LstbxHistoryWgt.Items.Item(i - 1))
                fSum = fSum + fDelta_I
            Next

            fAverage = fSum / Cnt
            If Math.Abs(fAverage) < 0.1 Then
                Return 0
            End If

            'Calc Sigma:
            fSumEprr = 0
            For i = 1 To Cnt
                fSumEprr = fSumEprr + ((fAverage - LstbxHistoryWgt.Items.Item(i - 1)) ^ 2)
            Next
            ' Population standard deviation, dividing by Cnt. Example: 9, 10 and 11 give mean 10,
            ' squared deviations summing to 2, and sqrt(2/3) ≈ 0.816. If an exception is logged,
            ' the function returns 0.
            fEprr = Math.Sqrt(fSumEprr / Cnt)
            Return fEprr
        Catch ex
            Add_to_ErrorLogFileName("Sub Get_Deviation() ex = " & ex.Message)
        End Try
    End Function
    Public Sub Do_ClearLastSummery(ByVal sYy As String)
        Dim iResult As Integer
        Dim iIndex As Integer
        Dim sCorretResult As String
        Dim iSymbol As Integer
        ' The input buffer is cleared first so that the reply read after the delay belongs to this
        ' command.
        m_CommPort.ClearInputBuffer()
        WriteCOM_RS485(sYy)
        Delay(ci_MaxItemsLastGraph)
        iResult = m_CommPort.ReadCOM("3") 'Clear RS485
        If iResult > 0 Then

            Dim sResult As String = m_CommPort.InputStreamString
            iSymbol = sResult.IndexOf(vbCr)
            If iSymbol >= 0 Then
                sCorretResult = sResult.Substring(0, 1)
                ' Totals are reset only when the reply contains a carriage return and its first
                ' character equals sYy. A sYy longer than one character can never match.
                If sCorretResult = sYy Then 'Clear RS485

                    Last_SummeryCounter = 0
                    LogArrIndex = 0
                    BtnClearTotalWeight.Enabled = False
                    fTotalWgt_result = 0
                    LbLTotalWeight.Text = fTotalWgt_result.ToString(gsCurResolutionFormat)
                    Init_Total_Summery()
                Else
                End If
            Else
            End If
        End If
    End Sub
    Private Sub btnStartStatistics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartStatistics.Click
        Dim response As DialogResult
        Dim f_StaticWeightCalib_Cur As Single
        Dim fCurwgt As Single
        Dim sMSG As String
        Dim sADD_to_MSG As String = ""
        ' A true result from First_ClickResume(0) ends the click before anything is checked.
        If First_ClickResume(0) Then
            Exit Sub
        End If

        sMSG = txtStaticWeightCalib.Text
        If IsNumeric2(sMSG) Then
            f_StaticWeightCalib_Cur = Convert.ToSingle(sMSG)
            ' The static weight must be numeric and within its min and max. Otherwise the box is
            ' highlighted, the user is told how to set it, and nothing starts.
            If f_StaticWeightCalib_Cur < f_StaticWeightCalib_Min Or f_StaticWeightCalib_Cur > f_StaticWeightCalib_Max Then
                txtStaticWeightCalib.BackColor = Color.Yellow
                fCurwgt = Convert.ToSingle(DLED_CurWgt.Text)
                response = MessageBox.Show("First define 'Static Weight' - " + vbLf + vbCr _
                + " either manually or automatically by putting the package on the scale and clicking '" _
                + btnUseCurrentWeight.Text + "'." + sADD_to_MSG, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Question)

                txtStaticWeightCalib.BackColor = Color.White
                txtStaticWeightCalib.Focus()
                Exit Sub
            End If

        Else
            response = MessageBox.Show("Please, specify Object Static weight. " + sADD_to_MSG, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Question)

            txtStaticWeightCalib.BackColor = Color.White
            txtStaticWeightCalib.Focus()
            Exit Sub

        End If
        ' StartOperate is called repeatedly until the Start button's text changes, so statistics
        ' never begin before operation is running.
        Do While btnStartOperate.Text = "Start"
            bStartOperate_Was_True = True
            Me.StartOperate()

        Loop
        ' The status is switched to advanced start, the Start/Stop statistics buttons swap, and
        ' the calibration inputs are locked for the run.
        iCurrApplStatus = ciApplStatusAdvanced_Start
        lblErrMessage.Text = ""
        btnStartStatistics.Enabled = False

        btnStopStatistics.Enabled = Not btnStartStatistics.Enabled

        RunStatistics_Test2_Flag = True


        LbLDynamicWeight.Text = "READY"

        Init_Statistics()

        'Remove the 'Start' button
        btnStartOperate.Enabled = False

        btnStartStatistics.Visible = False
        btnStopStatistics.Visible = Not btnStartStatistics.Visible

        btnUseCurrentWeight.Enabled = False
        txtStaticWeightCalib.Enabled = False
        FLAG_Save2Board_New_Corr_Factor = False
    End Sub

End Class
