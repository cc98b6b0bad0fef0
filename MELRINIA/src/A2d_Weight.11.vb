' Event handlers and helpers for a Windows form: they validate typed values, show setpoint and
' error messages, wait with progress bars, and choose effective sample rates, averaging counts and
' baud rates for the board link. Rate lists come from two sources: InitEffectiveRateList divides
' iMaxEffectiveRate, while Init_SCI_EffectRateComboBoxList splits paired comma lists into
' s_Eff_R_XXX and s_AN_XXX, which GetAverNumber later scans index by index. Picking a rate in
' CbxEffectiveRate recomputes iMaxAutoStop through Set_AutoStop_Limits. Suspend and resume are
' only requested, by setting iStop_Port_Flag. Waits go through MySleep, which keeps the message
' loop running, so other handlers can fire during a wait.
Imports SDMan.CommPort
Imports MELRINIA.GlobalConsts
Imports NineRays.Win.Widgets

Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form


    Private Sub Gr_Outputs_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' The previous position is saved before the new one is stored, so that a move event with
        ' unchanged coordinates can be dropped before the counter or any flag changes.
        OutputXold = OutputX
        OutputYold = OutputY
        OutputX = e.X
        OutputY = e.Y

        If OutputXold = OutputX AndAlso OutputYold = OutputY Then Exit Sub
        Outputcounter = Outputcounter + 1

        ' Setpoint_is_defined_Flag(1) marks that the setpoint message is already showing for the
        ' current hover. It is cleared first and set again only when the pointer is inside a
        ' region, so leaving all four regions leaves it False.
        Dim wasDefined As Boolean = Setpoint_is_defined_Flag(1)
        Setpoint_is_defined_Flag(1) = False
        ' Each region c is a rectangle with inclusive bounds OutputLeft..OutputRight and
        ' OutputTop..OutputBottom. A region whose own flag is set is skipped. Because flag 1 was
        ' just cleared, region 1 is never skipped for that reason.
        For c = 1 To 4
            If OutputX > OutputRight(c) Then Continue For
            If OutputX < OutputLeft(c) Then Continue For
            If OutputY > OutputBottom(c) Then Continue For
            If OutputY < OutputTop(c) Then Continue For
            If Setpoint_is_defined_Flag(c) Then Continue For
            ' If the message was already showing, the flag is restored and nothing is pushed
            ' again. This keeps the error stack from growing by one entry on every pixel moved
            ' inside a region.
            If wasDefined Then Setpoint_is_defined_Flag(1) = True : Exit For
            ' A non-empty current error is pushed onto the stack before the setpoint message
            ' replaces it. The old text is also kept in LastErrorMsg, but only when the label did
            ' not already hold the setpoint message.
            If Not LbLErrorMessage.Text = "" Then Send_To_Stack_Push_ErrMsg(LbLErrorMessage.Text)
            If Not LbLErrorMessage.Text = cSetpointMsg Then LastErrorMsg = LbLErrorMessage.Text : LbLErrorMessage.Text = cSetpointMsg
            Setpoint_is_defined_Flag(1) = True
            Timer1.Enabled = True
            Exit For
        Next c

    End Sub
    ''' <summary>
    ''' Push onto a 1-based stack: the size is incremented first and the array is resized to exactly
    ''' that size, so slot 0 is never used. Pushing "A" and then "B" leaves them at slots 1 and 2.
    ''' </summary>
    Private Sub Send_To_Stack_Push_ErrMsg(ByVal Value As String)
        iErrMessageStackSize += 1
        ReDim Preserve sArrErrMessageStack(iErrMessageStackSize)
        sArrErrMessageStack(iErrMessageStackSize) = Value
    End Sub
    ''' <summary>
    ''' Pop returns the top entry and shrinks the array by one. An empty stack returns Nothing and
    ''' is left unchanged.
    ''' </summary>
    Private Function Get_from_Stack_Pop_ErrMsg() As String
        If iErrMessageStackSize > 0 Then
            Get_from_Stack_Pop_ErrMsg = sArrErrMessageStack(iErrMessageStackSize)
            iErrMessageStackSize -= 1
            ReDim Preserve sArrErrMessageStack(iErrMessageStackSize)
        Else
            Get_from_Stack_Pop_ErrMsg = Nothing
        End If
    End Function

    Private Sub ImsSwtchOut_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Clearing the hover flag means the next entry into a setpoint region shows the message
        ' again.
        Setpoint_is_defined_Flag(1) = False
    End Sub
    ''' <summary>
    ''' Clicks are ignored while a retry or a start is in progress. Otherwise the button is
    ''' disabled, and the request is passed on only through iStop_Port_Flag: 1 when the button shows
    ''' csSuspend, or 3 when the flag already holds 2. Any other state is written to the error log.
    ''' </summary>
    Public Sub btnSuspendResume____Click()
        If Flag_Retry_Clicked Then Exit Sub
        If Start_Flag Then Exit Sub
        btnSuspendResume.Enabled = False
        If btnSuspendResume.Text = csSuspend Then
            iStop_Port_Flag = 1
        Else
            If iStop_Port_Flag = 2 Then
                iStop_Port_Flag = 3
            Else
                Add_to_ErrorLogFileName("btnSuspendResume____Click(2.0)")
            End If
        End If
    End Sub

    Private Sub btnSuspendResume_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSuspendResume.Click
        btnSuspendResume____Click()
    End Sub

    Private Function Do_Suspend_Resune() As Boolean

        Return Nothing
    End Function


    Private Function Do_Suspend_Resune_OLD() As Boolean

        Return Nothing
    End Function

    Public Sub btnSuspendResume____Click_OLD()
    End Sub

    ''' <summary>
    ''' Steps a 10-step bar from 1 to 10 and calls Refresh after each step so every value is painted
    ''' before the loop moves on, then hides it. The whole run takes only as long as ten repaints.
    ''' </summary>
    Private Sub Show_progress_bar()

        ProgressBar0.Visible = True
        ProgressBar0.Value = 0
        ProgressBar0.Maximum = 10
        For c = 1 To 10
            ProgressBar0.Value = c
            Refresh()
        Next
        ProgressBar0.Visible = False
    End Sub
    Private Sub Txt_Valid_Test(ByVal sender As Object, ByRef txt_ErrMsg As String, ByRef txt_Invalid_flag As Boolean)

        ' Validation runs only once the form has been activated, which keeps events raised during
        ' setup from writing messages.
        If Not Activated_form_Flag Then Exit Sub
        Try
            ' The invalid flag is the negation of Not_number_test's result. For a value that
            ' passes, the text is converted to Single and must not exceed cMaxLoadApplied.
            txt_Invalid_flag = Not Not_number_test(sender)
            If Not txt_Invalid_flag Then
                Dim invaluenumber As Single = sender.text
                If invaluenumber > cMaxLoadApplied Then txt_Invalid_flag = True : LbLErrorMessage.Text = "Value must be less than " & CStr(cMaxLoadApplied)
            Else
                LbLErrorMessage.Text = "Invalid Data"
            End If
            ' An accepted value leaves the label untouched, so txt_ErrMsg then receives whatever
            ' text the label already held.
            txt_ErrMsg = LbLErrorMessage.Text
            Blok_AllTxtBoxes(sender, txt_Invalid_flag)
        Catch ex As Exception
            txt_Invalid_flag = True : LbLErrorMessage.Text = "Invalid Data"
            txt_ErrMsg = LbLErrorMessage.Text
            Blok_AllTxtBoxes(sender, txt_Invalid_flag)
        End Try
    End Sub
    ''' <summary>
    ''' In the USB branch the first iMaxAutoStop assignment is overwritten below, so both branches
    ''' end with the same rounded value. A non-numeric combo text makes CDbl throw here.
    ''' </summary>
    Private Sub Set_AutoStop_Limits()

        If LbLShortPortName.Text.IndexOf("USB") >= 0 Then
            iMaxAutoStop = 175780 / CDbl(CbxEffectiveRate.Text)
        Else
            iMinEffectiveRate = cDeltaFactor
        End If
        Dim MaxAutoStop As Int32
        ' Each assignment to the Int32 rounds, with ties going to the even number. Dividing by 10
        ' and multiplying back gives a multiple of 10. Example: rate 500 gives 351.56, rounded to
        ' 352, then 35.2 becomes 35, and 350 is stored.
        MaxAutoStop = 175780 / CDbl(CbxEffectiveRate.Text)
        MaxAutoStop = MaxAutoStop / 10
        MaxAutoStop *= 10
        iMaxAutoStop = MaxAutoStop

    End Sub

    Private Sub CMenuSave2Board_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuSave2Board.Click

        LbLErrorMessage.Text = ""
        Save2BoardEffectleRate_Flag = True

    End Sub
    ''' <summary>
    ''' Busy-waits until more than Time_ms milliseconds have passed by GetTickCount, calling
    ''' DoEvents on each pass. Clicks and timers are processed during the wait, so callers can be
    ''' re-entered.
    ''' </summary>
    Private Sub MySleep(ByVal Time_ms As Integer)

        Dim ct2 As Int32
        ct2 = GetTickCount()
        Do
            If GetTickCount - ct2 > Time_ms Then Exit Do
            Application.DoEvents()
        Loop

    End Sub
    Private Sub CMenuReject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuReject.Click

    End Sub

    Private Sub ShowProgressBar_0(ByVal iTime_ms As Integer)

        Dim stepNo As Int32
        Dim iDeltaFactor As Single
        iDeltaFactor = cDeltaFactor
        ' The wait is split into cDeltaFactor steps of iTime_ms / cDeltaFactor each (rounded),
        ' plus one more step at the end. Each step advances the bar by cMinEffectiveRate /
        ' cDeltaFactor.
        Dim StepTime_ms As Integer = iTime_ms / iDeltaFactor
        Dim iDeltaValue As Int32 = cMinEffectiveRate / iDeltaFactor
        LbLErrorMessage.Text = "Wait, please."
        txt_EffectiveRate_ErrMsg = LbLErrorMessage.Text
        ' ProgressBar_0_flag is set here and is not cleared by this method.
        ProgressBar_0_flag = True
        Try
            ProgressBar_0.Visible = True
            ProgressBar0.Maximum = cSR_Prm20_100
            ProgressBar0.Minimum = 0
            ProgressBar_0.Value = 0

            ' The bar is placed directly under the error label, with the label's left edge and
            ' width.
            ProgressBar_0.Top = LbLErrorMessage.Top + LbLErrorMessage.Height
            ProgressBar_0.Width = LbLErrorMessage.Width
            ProgressBar_0.Left = LbLErrorMessage.Left

            For stepNo = 0 To iDeltaFactor - 1
                MySleep(StepTime_ms)
                ProgressBar_0.Value += iDeltaValue
            Next
            MySleep(StepTime_ms)
            ' After the final step the bar is forced to its maximum, so rounding in the step size
            ' does not leave it short.
            ProgressBar_0.Value = ProgressBar_0.Maximum
            ProgressBar_0.Visible = False
        Catch ex As Exception
            Add_to_ErrorLogFileName(sModule & "Sub  ShowProgressBar_0()   ex(1) =" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reduces iRd to block averages of sampRate values each and returns them as text separated by
    ''' vbCr. Only iRd(1) through iRd(Length - 2) are read, and entries that fail IsNumeric2 are
    ''' skipped.
    ''' </summary>
    Private Function Get_New_Block(ByVal sampRate As Int32) As String

        Dim c As Int32
        Dim iSamplNo As Int32
        Dim AveragedValue As Int32

        Dim SampNo As Int32 = iRd.Length
        Dim Out As String = ""
        Dim New_Block_Value As String = ""
        Dim StepValue As Int32 = sampRate
        iSamplNo = 0
        AveragedValue = 0
        Try
            For c = 1 To SampNo - 2
                If IsNumeric2(iRd(c)) Then
                    New_Block_Value = iRd(c)
                    iSamplNo += 1
                    ' When a group is already full, the value that overflows it starts the next
                    ' group. Example: with sampRate 2 and values 1, 3, 5, 7, 9, the blocks are
                    ' (1,3) giving 2, (5,7) giving 6, and (9) giving 9, so the result is "2", "6",
                    ' "9".
                    If iSamplNo <= StepValue Then
                        AveragedValue += CDbl(iRd(c))
                    Else
                        AveragedValue = AveragedValue / StepValue
                        Out &= AveragedValue & vbCr
                        AveragedValue = CInt(iRd(c))
                        iSamplNo = 1
                    End If
                End If
            Next c
            ' The last, possibly partial group is averaged over its own count. With no numeric
            ' entries the count is 0, converting the result to Int32 throws, and the empty string
            ' is returned after logging.
            AveragedValue = AveragedValue / iSamplNo
            Out &= AveragedValue & vbCr
            Return Out
        Catch ex As Exception
            Add_to_ErrorLogFileName(sModule & "Sub  Get_new_Block()   ex(1) =" & ex.Message)
            Return Out
        End Try

    End Function
    ''' <summary>
    ''' Fills CbxEffectiveRate with rounded quotients iMaxEffectiveRate / n for n = 1 to 118,
    ''' stopping at the first quotient that rounds to 0.
    ''' </summary>
    Private Sub InitEffectiveRateList()

        Dim iDivisor As Integer  '(SampRate)
        Dim sampleno As Int32
        Dim newVal As Int32
        Dim prevNewVal As Int32 = 0

        CbxEffectiveRate.Items.Clear()
        CbxEffectiveRate.Text = iMaxEffectiveRate.ToString("0")
        For sampleno = 1 To 118
            If iMaxEffectiveRate > 1000 Then
                iDivisor = CInt(iMaxEffectiveRate / sampleno)
                ' Quotients above cSR_Prm20_100 are rounded in units of that constant. Smaller
                ' ones are rounded to tens; for example, 47 becomes CInt(4.7) = 5, which gives 50.
                ' For a maximum above 1000, one unit is subtracted before the large quotients are
                ' scaled.
                If iDivisor > cSR_Prm20_100 Then
                    iDivisor = CInt(iDivisor / 100 - 1)
                    iDivisor = iDivisor * cSR_Prm20_100
                Else
                    iDivisor = CInt(iDivisor / 10)
                    iDivisor = iDivisor * 10
                End If
            Else
                iDivisor = iMaxEffectiveRate / sampleno
                If iDivisor > cSR_Prm20_100 Then
                    iDivisor = CInt(iDivisor / 100)
                    iDivisor = iDivisor * cSR_Prm20_100
                Else
                    iDivisor = CInt(iDivisor / 10)
                    iDivisor = iDivisor * 10
                End If
            End If
            If iDivisor = 0 Then Exit For
            newVal = iDivisor
            ' Only a value that differs from the one added just before it is added, so runs of
            ' equal quotients produce one item.
            If Not prevNewVal = newVal Then CbxEffectiveRate.Items.Add((iDivisor)) : prevNewVal = CInt(newVal)
        Next
        ' The list must hold at least one item here, or Items(-1) throws. The last item is the
        ' smallest rate. If it exceeds cSR_Prm20_50, "50" is appended as a string, and
        ' iMinEffectiveRate takes the final last item.
        Dim iX As Int32 = CbxEffectiveRate.Items.Count - 1
        Dim minValue As Int32 = CbxEffectiveRate.Items(iX)
        If minValue > cSR_Prm20_50 Then
            CbxEffectiveRate.Items.Add(("50"))
        End If
        iMinEffectiveRate = CSng(CbxEffectiveRate.Items(CbxEffectiveRate.Items.Count - 1))

        CbxEffectiveRate.Text = CbxEffectiveRate.Items(0)
    End Sub

    Private Sub CbxEffectiveRate_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbxEffectiveRate.SelectedValueChanged
        ' The auto-stop limit is recomputed for the new rate before the auto-stop text handler
        ' runs again on txtAutoStopTime.
        Set_AutoStop_Limits()
        txtAutoStopTime__TextChanged(txtAutoStopTime)
    End Sub
    ''' <summary>
    ''' Sends "x" and reads back until the input contains "ms=", re-sending the command on every
    ''' pass. It gives up and returns False after cFastModeBlockSize milliseconds by GetTickCount.
    ''' </summary>
    Private Function Set_Board_in_Gen_Mode() As Boolean
        Dim str As String
        Dim ct2 As Int32
        Dim TimeOut_ms As Int32 = cFastModeBlockSize
        ct2 = GetTickCount()
        Do
            If GetTickCount - ct2 > TimeOut_ms Then Return False
            m_CommPort.WriteCOM("x")
            m_CommPort.ReadCOM(4)
            MySleep(10)
            str = m_CommPort.InputStreamString
            If str.IndexOf("ms=") >= 0 Then Exit Do
            Application.DoEvents()
        Loop
        Return True
    End Function

    ''' <summary>
    ''' On USB ports, the averaging count is iMaxEffectiveRate / gCuREffectiveRate, less an offset
    ''' that grows as the rate falls, rounded to even on assignment. Example: 3000 / 400 = 7.5, and
    ''' 7.5 - 2.5 gives 5. Other ports get 1, and any result below 1 is raised to 1.
    ''' </summary>
    Private Function GetAverNumber222() As Int32
        If LbLShortPortName.Text.IndexOf("USB") >= 0 Then
            Dim ScaleFactor As Single
            ScaleFactor = (iMaxEffectiveRate) / (gCuREffectiveRate)
            Select Case gCuREffectiveRate
                Case 1500, 1200, 1100, ciDecimatorMax, 900, 800, 700, 600
                    GetAverNumber222 = ScaleFactor - 0.5
                Case 500, 400
                    GetAverNumber222 = ScaleFactor - 2.5
                Case 300
                    GetAverNumber222 = ScaleFactor - 4.5
                Case 200
                    GetAverNumber222 = ScaleFactor - 5.5
                Case cSR_Prm20_100
                    GetAverNumber222 = ScaleFactor - 6.5
                Case cSR_Prm20_50
                    GetAverNumber222 = ScaleFactor + DeltaSpikeFactor
                Case Else
                    GetAverNumber222 = ScaleFactor
            End Select
        Else
            GetAverNumber222 = 1
        End If
        If GetAverNumber222 < 1 Then GetAverNumber222 = 1
    End Function
    ''' <summary>
    ''' A positive integer typed in txtAverNumber overrides the table. Otherwise s_Eff_R_XXX and
    ''' s_AN_XXX are treated as parallel arrays, and the count paired with rate SR is returned. With
    ''' no loaded table the result is 1.
    ''' </summary>
    Private Function GetAverNumber(ByVal SR As Int32) As Int32
        Dim iX As Int32
        Dim NoSamples As Int32 = 1
        Dim SampRate As Int32 = 1
        Dim AverNumber As Int32 = 1
        Dim txtAverNumberValue As String
        Dim Indx As Int32

        txtAverNumberValue = txtAverNumber.Text.Trim
        If s_Eff_R_XXX Is Nothing Then Return 1
        Indx = s_Eff_R_XXX.Length
        If IsNumeric2(txtAverNumberValue) Then
            AverNumber = Convert.ToInt32(txtAverNumberValue)
            If AverNumber > 0 Then
                Return AverNumber
            End If
        End If

        ' Entries whose count is non-numeric are skipped. If no rate matches, the loop runs to the
        ' end and the count from the last numeric entry it read is returned.
        For iX = 0 To Indx - 1
            If IsNumeric2(s_AN_XXX(iX)) Then
                SampRate = Convert.ToInt32(s_Eff_R_XXX(iX).Trim)
                NoSamples = Convert.ToInt32(s_AN_XXX(iX).Trim)
                If SampRate = SR Then
                    Exit For
                End If
            Else
                Continue For
            End If
        Next
        Return NoSamples
    End Function
    Private Function Init_SCI_EffectRateComboBoxList(ByVal iSampRateParam20 As Int32) As Int32

        Dim iX As Int32
        Dim Indx As Int32
        Dim Val As Int32

        ' The pair of comma lists is chosen by parameter 20, the board's baud rate, and whether
        ' the PC side runs at the same rate as the board. Combinations with no case keep whatever
        ' the arrays held before.
        Select Case iSampRateParam20
            Case 3, 4, 5, 6
                Select Case iBaudRateCurBrd
                    Case 115200
                        If iBaudRateCurPC = iBaudRateCurBrd Then
                            s_Eff_R_XXX = cs_SR_1900sci_BR115200x.Split(",")
                            s_AN_XXX = cs_AN_1900sci_BR115200x.Split(",")
                        Else
                            s_Eff_R_XXX = cs_SR_2200sci_BR115200brd_57600pc.Split(",")
                            s_AN_XXX = cs_AN_2200sci_BR115200brd_57600pc.Split(",")
                        End If
                    Case 57600
                        If iBaudRateCurPC = iBaudRateCurBrd Then
                            s_Eff_R_XXX = cs_SR_950sci_BR57600_p20_3x.Split(",")
                            s_AN_XXX = cs_AN_950sci_BR57600_p20_3x.Split(",")
                        Else
                            s_Eff_R_XXX = cs_SR_1100sci_BR57600brd_28800pc.Split(",")
                            s_AN_XXX = cs_AN_1100sci_BR57600brd_28800pc.Split(",")
                        End If
                    Case 38400
                        If iBaudRateCurPC = iBaudRateCurBrd Then
                            s_Eff_R_XXX = cs_SR_620sci_BR38400x.Split(",")
                            s_AN_XXX = "1,        2,   3,   4,   5".Split(",")
                        Else
                            s_Eff_R_XXX = cs_SR_750sci_BR38400brd_19600pc.Split(",")
                            s_AN_XXX = cs_AN_750sci_BR38400brd_19600pc.Split(",")
                        End If
                    Case 28800
                        If iBaudRateCurPC = iBaudRateCurBrd Then
                            s_Eff_R_XXX = cs_SR_470sci_BR28800.Split(",")
                            s_AN_XXX = cs_AN_470sci_BR28800.Split(",")
                        Else
                            s_Eff_R_XXX = cs_SR_550sci_BR28800brd_14400pc.Split(",")
                            s_AN_XXX = cs_AN_550sci_BR28800brd_14400pc.Split(",")
                        End If
                    Case 19200
                        If iBaudRateCurPC = iBaudRateCurBrd Then
                            s_Eff_R_XXX = cs_SR_300sci_BR19200x.Split(",")
                            s_AN_XXX = "1,   2,  3,   4".Split(",")
                        Else
                            s_Eff_R_XXX = cs_SR_360sci_BR19200brd_9200pc.Split(",")
                            s_AN_XXX = cs_AN_360sci_BR19200brd_9200pc.Split(",")
                        End If
                    Case Else
                End Select
            Case cSR_Prm20_50
                Select Case iBaudRateCurBrd
                    Case 115200
                        s_Eff_R_XXX = cs_SR_1000sci_BR115200_p20_50.Split(",")
                        s_AN_XXX = cs_AN_1000sci_BR115200_p20_50.Split(",")
                    Case Else
                End Select
            Case cSR_Prm20_100
                Select Case iBaudRateCurBrd
                    Case 115200
                        s_Eff_R_XXX = cs_SR_500sci_BR115200_p20_100.Split(",")
                        s_AN_XXX = cs_AN_500sci_BR115200_p20_100.Split(",")
                    Case Else
                End Select
            Case Else
        End Select

        ' If the first slot is empty, a single rate of 50000 / iSampRateParam20 is used; for
        ' example, 4 gives 12500.
        If s_Eff_R_XXX(0) Is Nothing Then
            Indx = 1
            s_Eff_R_XXX(0) = (50000 / iSampRateParam20).ToString("0")
        Else
            Indx = s_Eff_R_XXX.Length
        End If

        CbxEffectiveRate.Items.Clear()
        ' Items are added until the first non-numeric entry, so trailing blanks or text end the
        ' list. Trim removes the spaces left by splitting on commas.
        For iX = 0 To Indx - 1
            If IsNumeric2(s_Eff_R_XXX(iX)) Then
                Val = Convert.ToInt32(s_Eff_R_XXX(iX).Trim)
                CbxEffectiveRate.Items.Add((Val))
            Else
                Exit For
            End If
        Next
        If CbxEffectiveRate.Items.Count > 0 Then
            CbxEffectiveRate.Text = CbxEffectiveRate.Items(0)
        End If

    End Function
    Public Function Do_New_Baudrate(ByVal port As Integer) As Boolean
        ' Acts only when the short port name contains "SCI port COM" plus the port number. It
        ' advances to the next entry in New_Baudrate_Value, counting from the current rate's
        ' index.
        If sShortPortName.IndexOf("SCI port COM" & port) < 0 Then Return False
        New_Baudrate_Index = Get_Baudrate_Index(iBaudRateCur)
        New_Baudrate_Index += 1
        ' Past index 7 every rate has been tried: the user is told, the index goes back to 1, and
        ' False is returned with iBaudRateCur unchanged.
        If New_Baudrate_Index > 7 Then
            MessageBox.Show("Board does not respond." & vbLf & vbCr _
                & " Try to reset the board, or" & vbLf & vbCr _
                & " disconnect the board from PC's serial port and connect it to the PC's USB port.", "Communication problem", MessageBoxButtons.OK, MessageBoxIcon.Information)
            New_Baudrate_Index = 1
            Return False
        End If
        iBaudRateCur = New_Baudrate_Value(New_Baudrate_Index)
        If New_Baudrate_Index > 7 Then Return False


        zast.ProgressBar1.Visible = True
        zast.ProgressBar1.Maximum = zast.ProgressBar1.Maximum
        ' The splash progress bar advances by 10 only while that stays below its maximum, so Value
        ' never exceeds Maximum.
        If zast.ProgressBar1.Value + 10 < zast.ProgressBar1.Maximum Then zast.ProgressBar1.Value += 10
        Return True
    End Function
    Public Function Do_New_BaudrateOld(ByVal port As Integer) As Boolean
        ' The counter grows on every call. On a port-name mismatch it is written to the form
        ' title. A match requires the exact name and also sets the PC-side rate to the new value.
        New_Baudrate_counter += 1
        If sShortPortName = "SCI port COM" & port Then
            New_Baudrate_Index += 1
            If New_Baudrate_Index > 7 Then
                MessageBox.Show("Board does not respond." & vbLf & vbCr _
                    & " Try to reset the board, or" & vbLf & vbCr _
                    & " disconnect the board from PC's serial port and connect it to the PC's USB port.", "Communication problem", MessageBoxButtons.OK, MessageBoxIcon.Information)
                New_Baudrate_Index = 1
                Return False
            End If
            iBaudRateCur = New_Baudrate_Value(New_Baudrate_Index)
            iBaudRateCurPC = iBaudRateCur
            If New_Baudrate_Index > 7 Then Return False
            Return True
        Else
            Me.Text = New_Baudrate_counter
            Return False
        End If
    End Function
    Private Sub ReadSPIBaudRate()
        Dim Rd As String
        Dim i_BaudRate As Int32
        Try
            ' The board's rate is read as text and converted through Single so that a decimal form
            ' is accepted. Only 19200, 28800, 38400, 57600 and 115200 are kept, and any other
            ' number becomes 115200.
            Read_LCIC_WIM(cR115BaudRate, LBLWork, "0", Rd, cD115BaudRate)
            If IsNumeric2(Rd) Then
                i_BaudRate = Convert.ToInt32(Convert.ToSingle(Rd))
                Select Case i_BaudRate
                    Case 19200, 28800, 38400, 57600, 115200
                        iBaudRateCurBrd = i_BaudRate
                    Case Else
                        iBaudRateCurBrd = 115200
                End Select
            Else
                ' A non-numeric reply or any exception writes 115200 to the board and uses that
                ' value.
                Write_LCIC_WIM(cW115BaudRate & CStr(115200) & vbCr, "115", LBLWork, "0", Rd)
                iBaudRateCurBrd = 115200
            End If
        Catch ex As Exception
            Write_LCIC_WIM(cW115BaudRate & CStr(115200) & vbCr, "115", LBLWork, "0", Rd)
            iBaudRateCurBrd = 115200
        End Try
    End Sub

    Private Sub MenuDoGraphFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDoGraphFile.Click
        ' The flag is set before the call so that Do_Graph_File runs in group-save mode.
        StartSave2FileInGroup_Flag = True
        Do_Graph_File()
    End Sub

    Public Sub CreateItemsForConMenu()

        Dim indx As Int32
        Dim itmIdx As Int32
        Dim itmckstate As CheckState
        Dim RS_485_AddressIsCheckedIdx As Int32 = -1
        iFirstRS485Address = iFirstRS485Address
        iPrev_RS485Address = iFirstRS485Address
        ' One menu item "RS485->n" is created for each checked entry among the 64 in the address
        ' list, with n being the list position plus 1. Items are appended to
        ' ContextMenuSelectAddress without clearing it first, and Index keeps them in creation
        ' order.
        For indx = 0 To 63
            itmckstate = F_SEL_RS485Address.ChkLstbxRS485Address.GetItemCheckState(indx)
            If itmckstate = CheckState.Checked Then
                MenuItem64(indx) = New MenuItem
                ContextMenuSelectAddress.MenuItems.AddRange(New MenuItem(0) {MenuItem64(indx)})
                MenuItem64(indx).Index = itmIdx
                itmIdx += 1
                MenuItem64(indx).Text = "RS485->" & (indx + 1)
                If indx + 1 = iFirstRS485Address Then
                    RS_485_AddressIsCheckedIdx = indx
                End If
                AddHandler MenuItem64(indx).Click, AddressOf SelectRS485address_Click
            End If

        Next
        ' The item for iFirstRS485Address is disabled and shown checked, so it cannot be chosen
        ' again, and it becomes iPrev_RS485Address.
        If RS_485_AddressIsCheckedIdx >= 0 And RS_485_AddressIsCheckedIdx <= 63 Then
            MenuItem64(RS_485_AddressIsCheckedIdx).Enabled = False
            MenuItem64(RS_485_AddressIsCheckedIdx).Checked = Not MenuItem64(RS_485_AddressIsCheckedIdx).Enabled
            iPrev_RS485Address = RS_485_AddressIsCheckedIdx + 1
        End If

    End Sub


End Class
