' Holds the settings-page logic of the catch-weigher form: scanning the parameter controls for
' out-of-range entries, enabling the save and undo buttons, checking paired limits before a save
' to the board, formatting a strain value to a calibration resolution, handling form closing and
' polling I/O status. Create_Coll and Create_RejectColl must run before the scans, since they fill
' Coll and RejectColl. Every scan treats a yellow background as the error marker and lblErrMessage
' as the shared message channel. Validation failures also record the offending controls in
' StartErrTextBox or GlobalConsts for use by other code.
Imports System.Math


Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form
#Region "Main Code Region"

    ''' <summary>
    ''' Counts the controls in Coll that are already yellow and reports True only when one was found
    ''' and lblErrMessage held text at that moment. It does not re-check controls that are not
    ''' yellow.
    ''' </summary>
    Private Function Are_data_With_Yellow_BC() As Boolean
        Dim ctrl As Control
        Dim iCounter As Integer = 0

        Dim Msg As String

        Msg = ""
        ' Both buttons are disabled on entry and this function never turns them back on.
        ' Re-enabling happens elsewhere, for example in Are_data_changed.
        GlobalConsts.Do_mm_button_Enabled(Me.btnUnDoAllChanges, False)
        GlobalConsts.Do_mm_button_Enabled(Me.btnSaveToBoard, False)
        For Each ctrl In Coll

            Dim txt As String = ctrl.Text

            ' The RS485 address box is left out of the count even if its background is yellow.
            If ctrl.Name = "txtRS485address" Then
                Continue For
            End If

            If ctrl.BackColor.Equals(Color.Yellow) Then
                'change value to ???
                ctrl.Text = "???"

                ' Writing a different text and then the saved one changes Text twice, which raises
                ' TextChanged each time. Any change handling on the control therefore runs again
                ' on its own value before lblErrMessage is read back.
                ctrl.Text = txt
                iCounter += 1
                ' Msg keeps only the message left by the last yellow control. If that message is
                ' empty, the function returns False even though iCounter is above zero.
                Msg = Me.lblErrMessage.Text
            End If

        Next

        If Msg <> "" Then
            Me.lblErrMessage.Visible = True
            ' With exactly one hit its own message is shown. With two or more, for example three
            ' yellow boxes, the generic text replaces it.
            If iCounter = 1 Then
                Me.lblErrMessage.Text = Msg
            Else
                Me.lblErrMessage.Text = "Value out of range (See corresponding tip)"
            End If
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Unlike Are_data_With_Yellow_BC, this re-triggers every counted control before reading its
    ''' colour, so the result reflects the current text and not a stale colour.
    ''' </summary>
    Private Function Are_data_Invalid() As Boolean
        Dim ctrl As Control
        Dim iCounter As Integer = 0

        Dim Msg As String

        Msg = ""
        GlobalConsts.Do_mm_button_Enabled(Me.btnSaveToBoard, False)
        GlobalConsts.Do_mm_button_Enabled(Me.btnUnDoAllChanges, False)

        For Each ctrl In Coll

            Dim txt As String = ctrl.Text
            Dim Name As String = ctrl.Name


            If Name = "txtRS485address" Then
                Continue For
            End If

            'check control to be checked for yellow BC condition
            Select Case Name

                Case "txtRS485address"
                    Continue For

                ' The four reject timing boxes count only while ChkRejecting is ticked. When it is
                ' unchecked they are skipped even if yellow.
                Case "txtRejectLowLimit", "txtRejectHighLimit", "txtDelayInRange", "txtDurationInRange", "txtDelayOutOfRange", "txtDurationOutOfRange"
                    If ChkRejecting.CheckState = CheckState.Unchecked Then
                        Continue For
                    End If

            End Select

            ctrl.Text = "???"

            ctrl.Text = txt

            ' The colour is read after the text round-trip, so any change handling has already had
            ' the chance to set it.
            If ctrl.BackColor.Equals(Color.Yellow) Then
                iCounter += 1
                Msg = Me.lblErrMessage.Text
                ' When several boxes are yellow, StartErrTextBox ends as the last one in Coll
                ' order.
                StartErrTextBox = ctrl
            End If

        Next

        If Msg <> "" Then
            If iCounter = 1 Then
                Me.lblErrMessage.Text = Msg
            Else
                Me.lblErrMessage.Text = "Value out of range (See corresponding tip)"
            End If

            Me.lblErrMessage.Visible = True

            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Passes each reject timing box with its min, max and value fields to Txt_box_Changed.
    ''' Afterwards it reports whether any of the four ends with a yellow background. It leaves the
    ''' buttons and StartErrTextBox untouched.
    ''' </summary>
    Private Function Are_RejectData_Invalid() As Boolean
        Txt_box_Changed(txtDurationInRange, fDurationInRange_min, fDurationInRange_Max, fDurationInRange)
        Txt_box_Changed(txtDurationOutOfRange, fDurationOutOfRange_min, fDurationOutOfRange_Max, fDurationOutOfRange)
        Txt_box_Changed(txtDelayInRange, fDelayInRange_min, fDelayInRange_Max, fDelayInRange)
        Txt_box_Changed(txtDelayOutOfRange, fDelayOutOfRange_min, fDelayOutOfRange_Max, fDelayOutOfRange)
        Return txtDurationInRange.BackColor.Equals(Color.Yellow) OrElse txtDurationOutOfRange.BackColor.Equals(Color.Yellow) _
            OrElse txtDelayInRange.BackColor.Equals(Color.Yellow) OrElse txtDelayOutOfRange.BackColor.Equals(Color.Yellow)
    End Function
    ''' <summary>
    ''' Same scan pattern as Are_data_Invalid, but over RejectColl only. StartErrTextBox is cleared
    ''' first, so Nothing afterwards means no reject box was yellow.
    ''' </summary>
    Private Function Are_RejectData_Invalid_old() As Boolean
        Dim ctrl As Control
        Dim iCounter As Integer = 0
        Dim Name As String
        Dim Msg As String
        Dim Txt As String

        Msg = ""
        GlobalConsts.Do_mm_button_Enabled(Me.btnSaveToBoard, False)
        GlobalConsts.Do_mm_button_Enabled(Me.btnUnDoAllChanges, False)
        StartErrTextBox = Nothing

        For Each ctrl In RejectColl

            Txt = ctrl.Text
            Name = ctrl.Name

            ctrl.Text = "???"
            ctrl.Text = Txt

            If ctrl.BackColor.Equals(Color.Yellow) Then
                iCounter += 1
                Msg = Me.lblErrMessage.Text
                StartErrTextBox = ctrl
            End If

        Next

        If Msg <> "" Then
            If iCounter = 1 Then
                Me.lblErrMessage.Text = Msg
            Else
                Me.lblErrMessage.Text = "Value out of range (See corresponding tip)"
            End If

            Me.lblErrMessage.Visible = True

            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Recomputes the save and undo button state from the controls in Coll. Its return value only
    ''' distinguishes a hidden form (False) from a visible one (True).
    ''' </summary>
    Private Function Are_data_changed(ByVal iType As Integer) As Boolean
        Dim ctrl As Control

        If Not Me.Visible Then
            Return False
        End If

        ' With iType 0 and a pending error message it returns before touching the buttons, so they
        ' keep their current state.
        If lblErrMessage.Text <> "" Then
            If iType = 0 Then
                Return True
            End If
        End If

        Dim ButtonsEnabled As Boolean
        ButtonsEnabled = False
        GlobalConsts.Do_mm_button_Enabled(Me.btnSaveToBoard, False)
        GlobalConsts.Do_mm_button_Enabled(Me.btnUnDoAllChanges, False)
        For Each ctrl In Coll
            Dim ctrlName As String = ctrl.Name


            ' A LightGray background is the condition tested here. The first such control enables
            ' both buttons and ends the loop, unless OKCorrectionFactor_Flag2 is set. In that case
            ' the loop runs to the end and the buttons stay disabled.
            If ctrl.BackColor.Equals(Color.LightGray) Then
                ButtonsEnabled = True
                If Not OKCorrectionFactor_Flag2 Then
                    GlobalConsts.Do_mm_button_Enabled(Me.btnSaveToBoard, True)
                    GlobalConsts.Do_mm_button_Enabled(Me.btnUnDoAllChanges, True)
                    Exit For
                End If
            End If

        Next
        ' Every call that gets past the visibility check returns True, whatever the scan found.
        Return True
    End Function
    ''' <summary>
    ''' Builds the collection scanned by Are_RejectData_Invalid_old, in the order delay and duration
    ''' in range, then delay and duration out of range.
    ''' </summary>
    Private Sub Create_RejectColl()
        RejectColl = New Collection

        RejectColl.Add(txtDelayInRange)
        RejectColl.Add(txtDurationInRange)
        RejectColl.Add(txtDelayOutOfRange)
        RejectColl.Add(txtDurationOutOfRange)
    End Sub
    ''' <summary>
    ''' Coll order matters, because Are_data_Invalid leaves StartErrTextBox at the last yellow
    ''' control in this order. The list includes check boxes and the RS485 box, which the scans skip
    ''' by name. It also includes the reject boxes, which Are_data_Invalid filters through
    ''' ChkRejecting.
    ''' </summary>
    Private Sub Create_Coll()
        Coll = New Collection
        Coll.Add(txtDecimator)
        Coll.Add(txtFilter1)
        Coll.Add(txtFilter2)
        Coll.Add(txtZeroMax)
        Coll.Add(txtZeroMin)
        Coll.Add(txtAutoZero_TimeLimit)
        Coll.Add(txtMULTI_RAZFactor)
        Coll.Add(txtMAXoutOfRangeReadings)
        Coll.Add(txtINITbaseREADINGsize)
        Coll.Add(txtRS485address)
        Coll.Add(chkAutoZeroAct)
        Coll.Add(ChkGetResultsimmediately)
        Coll.Add(ChkRejecting)
        Coll.Add(ChkZeroUponSensorIN)
        Coll.Add(ChkmodeStartsByReSet)
        ' Keeps the check box's font as it is when the collection is built.
        Font_ChkmodeStartsByReSet = ChkmodeStartsByReSet.Font
        Coll.Add(txtSensorMaxTime)
        Coll.Add(txtSensorMinTime)
        Coll.Add(txtIgnoreIN_time)
        Coll.Add(txtIgnoreOUT_time_ms)
        Coll.Add(txtMax_Gap_Time)
        Coll.Add(txtMinTimeOnScale)
        Coll.Add(txtMaxTimeOnScale)
        Coll.Add(txtNoiseCycle)
        Coll.Add(txtSensorTimeout)
        Coll.Add(txtCorrectionFactor)
        Coll.Add(txtMinTBS)
        Coll.Add(txtTBS)
        Coll.Add(txtExtra_Time)
        Coll.Add(txtBufferSize)
        Coll.Add(txtGraphNoiseSize)
        Coll.Add(txtZeroUponSensorIN)
        Coll.Add(txtVolumeItems)
        Coll.Add(TxtSensorEndDelay)
        Coll.Add(txtMaxWeight)
        Coll.Add(txtMinWeight)
        Coll.Add(txtDelayInRange)
        Coll.Add(txtDurationInRange)
        Coll.Add(txtDelayOutOfRange)
        Coll.Add(txtDurationOutOfRange)
        Coll.Add(TxtSensorPolarityIndex)
        Coll.Add(txtShow_Reliability_Estimate)
        Coll.Add(txtIgnoreINOUTUnit)
        Coll.Add(ChkIgnoreIN_Unit)
        Coll.Add(ChkIgnoreOUT_Unit)
        Coll.Add(txtIntegration)

    End Sub

    ''' <summary>
    ''' Runs eight ordered limit comparisons, all with L_E 0, so equal values fail. The first
    ''' failure returns False with ValidationTest's message and colours in place. Only a full pass
    ''' restores the text box fore colours.
    ''' </summary>
    Private Function Validation_Test_Before_save2board() As Boolean
        Dim A_Msg As String
        Dim B_Msg As String
        Dim b_Validation As Boolean

        b_Validation = True
        ' 111 gives 11 mod 20 and 1 mod 10, so ShowLBLErrorMessage changes nothing at this count.
        Timer_counter = 111
        'test for max and min ranges!

        If Not ValidationTest(txtZeroMax, txtZeroMin, LbLZeroMax.Text, LbLZeroMin.Text, 0) Then
            Return False
        End If
        If Not ValidationTest(txtMaxTimeOnScale, txtMinTimeOnScale, LbLMaxTimeOnScale.Text, LbLMinTimeOnScale.Text, 0) Then
            Return False
        End If
        If Not ValidationTest(txtSensorMaxTime, txtSensorMinTime, LbLSensorMaxTime.Text, LbLSensorMinTime.Text, 0) Then
            Return False
        End If

        ' Together with the line above, this enforces timeout > sensor max time > sensor min time.
        If Not ValidationTest(txtSensorTimeout, txtSensorMaxTime, LbLSensorTimeout.Text, LbLSensorMaxTime.Text, 0) Then Return False

        If Not ValidationTest(txtMaxWeight, txtMinWeight, LbLMaxWeight.Text, LbLMinWeight.Text, 0) Then Return False
        If Not ValidationTest(txtTBS, txtMinTBS, LbLTBS.Text, LbLMinTBS.Text, 0) Then Return False

        ' These two messages are built from sdrSenderName plus the current value, not from label
        ' text. gsdrSender is left at ZeroMax afterwards.
        GlobalConsts.gsdrSender = GlobalConsts.sdrSender.MinValidWgt
        A_Msg = GlobalConsts.sdrSenderName(GlobalConsts.gsdrSender) & " " & txtMinWeight.Text
        GlobalConsts.gsdrSender = GlobalConsts.sdrSender.ZeroMax
        B_Msg = GlobalConsts.sdrSenderName(GlobalConsts.gsdrSender) & " " & txtZeroMax.Text
        ' Example: min weight 5 and zero max 5 are equal, so with L_E 0 the check fails and shows
        ' A_Msg " = " B_Msg.
        If Not ValidationTest(txtMinWeight, txtZeroMax, A_Msg, B_Msg, 0) Then Return False

        If Not ValidationTest(txtSensorMaxTime, txtMax_Gap_Time, LbLSensorMaxTime.Text, LbLMax_Gap_Time.Text, 0) Then Return False

        Restore_Forecolor_4_textbox()
        Return True
    End Function
    ''' <summary>
    ''' Blinks the given control while lblErrMessage holds a specific message. "Invalid Data" and
    ''' the generic out-of-range text suppress the blinking.
    ''' </summary>
    Private Sub ShowLBLErrorMessage(ByVal TxtlblErrorMsg As Control)

        If lblErrMessage.Text = "" Then Exit Sub

        If lblErrMessage.Text = "Invalid Data" Then Exit Sub
        If lblErrMessage.Text.IndexOf("Value out of range") = 0 Then Exit Sub


        ' With the counter at 20 the control turns red bold italic, at 30 black regular, at 40 red
        ' again. Counts that are not multiples of 10, for example 25, change nothing. A new Font
        ' is created on each switch.
        If Timer_counter Mod 20 = 0 Then

            TxtlblErrorMsg.ForeColor = Color.Red
            TxtlblErrorMsg.Font = New Font("Arial", 8.25!, CType(FontStyle.Bold Or FontStyle.Italic, System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ElseIf Timer_counter Mod 10 = 0 Then

            TxtlblErrorMsg.ForeColor = Color.Black
            TxtlblErrorMsg.Font = New Font("Arial", 8.25!, CType(FontStyle.Regular, System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))

        End If

    End Sub

    ''' <summary>
    ''' Passes when the Hi value exceeds the Lo value, and on equality only when L_E is 1.
    ''' Non-numeric text fails with "Invalid Data" and leaves the pair editable.
    ''' </summary>
    Private Function ValidationTest(ByVal txtHiContr As Control, ByVal txtLoContr As Control, ByVal LbLHiContr_Text As String, ByVal LblLoContr_Text As String, ByVal L_E As Integer) As Boolean
        Dim FloatLo As Single
        Dim FloatHi As Single
        Dim text4Rejection As String

        If Not (IsNumeric2(txtLoContr.Text) And IsNumeric2(txtHiContr.Text)) Then txtHiContr.Enabled = True : txtLoContr.Enabled = True : lblErrMessage.Text = "Invalid Data" : lblErrMessage.Visible = True : Return False
        ' Convert.ToSingle parses with the current culture, so decimal separators follow the
        ' machine settings.
        FloatLo = Convert.ToSingle(txtLoContr.Text)
        FloatHi = Convert.ToSingle(txtHiContr.Text)

        ' Example: Hi 10 and Lo 12 give FloatHi < FloatLo, so the message reads the Hi label, " <
        ' ", then the Lo label.
        If FloatHi <= FloatLo Then

            If FloatHi = FloatLo Then
                If L_E = 1 Then

                    Do_txt_enabled(True)
                    Return True
                End If
            End If

            ' Do_txt_enabled(False) runs before the two compared controls are re-enabled below, so
            ' this pair stays editable after that call.
            Do_txt_enabled(False)

            If FloatHi < FloatLo Then
                text4Rejection = " < "
            Else

                text4Rejection = " = "
            End If

            lblErrMessage.Text = LbLHiContr_Text & text4Rejection & LblLoContr_Text
            lblErrMessage.Visible = True
            ' The failing pair is stored globally so that other code can find it after this
            ' returns.
            GlobalConsts.ErrorHiControl = txtHiContr
            GlobalConsts.ErrorLoControl = txtLoContr
            txtHiContr.Enabled = True
            txtLoContr.Enabled = True

            Return False
        End If
        ' The normal pass, Hi strictly greater than Lo, returns without calling Do_txt_enabled.
        Return True
    End Function

    Public Sub Do_BackColor4Options(ByVal ft As Boolean)

    End Sub

    ''' <summary>
    ''' The yellow background makes the yellow-colour scans in this file treat a defaulted field
    ''' like an out-of-range one.
    ''' </summary>
    Private Sub Do_defaultValue(ByRef txtControl As Control, ByVal defaultValue As String)
        txtControl.Text = defaultValue
        txtControl.ForeColor = Color.Red
        txtControl.BackColor = Color.Yellow
        Is_Default_Value = True
        lblErrMessage.Text = "Red parameters are set by default."
    End Sub


    ''' <summary>
    ''' The undo button copies the save button's enabled state and both colours, so the two always
    ''' match after this call.
    ''' </summary>
    Private Sub Do_btnSaveToBord_Enabled2(ByVal FT As Boolean)
        If FT Then
            btnSaveToBoard.Enabled = True
            btnSaveToBoard.ForeColor = Color.Black
            btnSaveToBoard.FaceColor = Color.LightSteelBlue
        Else
            btnSaveToBoard.Enabled = False
            btnSaveToBoard.ForeColor = Color.LightGray
            btnSaveToBoard.FaceColor = Color.White
        End If
        btnUnDoAllChanges.Enabled = btnSaveToBoard.Enabled
        btnUnDoAllChanges.ForeColor = btnSaveToBoard.ForeColor
        btnUnDoAllChanges.FaceColor = btnSaveToBoard.FaceColor
    End Sub

    ''' <summary>
    ''' Pipeline: the index gives a resolution string and a starting decimal count. GetNewFormat
    ''' strips trailing zeros into LastDigits and builds the format string. GetFinalStrain then
    ''' snaps the strain to the resolution and appends LastDigits.
    ''' </summary>
    Private Function Get_WeightInReosolutionFormat(ByVal Strain As Single, ByVal ResolutionIndex As Byte) As String
        Dim StartDecimals As String        'Starting number of default decimals 
        Dim FinalDecimals As Byte          'Final number of decimals after adjusting to resolution value in ResolutionCalib array
        Dim strFinalResolution As String   'Resolution string from ResolutionCalib array (1, 0.5, 0.1, 0.05, etc)
        Dim DefaultStrainString As String  'Resolution string adjusted to the number of final decimals
        Dim FinalStrainString As String    'Formatted data strain string as should be shown on ELRELIO screen using value selected from ResolutionCalib array
        Dim NewFormat As String            'Format string for new resolution 

        Dim LastDigits As String           'last digits at the right of number when resolution index is > 10 like 134 (0.1 calib unit)
        GetFinalResolution(ResolutionIndex, strFinalResolution)

        StartDecimals = GetDecimals(ResolutionIndex)
        GetNewFormat(StartDecimals, strFinalResolution, FinalDecimals, DefaultStrainString, NewFormat, LastDigits)
        GetFinalStrain(Strain, StartDecimals, FinalDecimals, DefaultStrainString, LastDigits, NewFormat, FinalStrainString)
        Return FinalStrainString
    End Function

    ''' <summary>
    ''' Rounds sngStrain to a multiple of the resolution by family: 1-type values only format,
    ''' 2-type values correct odd last digits, and 5-type values pick the nearest of three grid
    ''' points.
    ''' </summary>
    Private Sub GetFinalStrain(ByVal sngStrain As Single, ByVal StartDecimal As Byte, ByVal FinalDecimal As Byte, ByVal strFinalResolution As String, ByVal lastDigits As String, ByVal NewFormat As String, ByRef strFinalStrain As String)

        Dim LastTwoDigits As Byte 'value of the last digit
        Dim sngNoise As Single
        Dim sngIntegralValue As Single
        Dim sngInputStrain As Single
        Dim sngIntegralValue_plus_1_resolution As Single
        Dim sngIntegralValue_plus_2_resolutions As Single
        Dim strSngStrain As String

        Dim bytFinalDecimals As Byte
        bytFinalDecimals = FinalDecimal

        'Convert strain to last calibrated unit
        If StartDecimal > 4 Then
            Dim DeltaDecimal As Byte
            ' Start counts above 4 carry 10 plus a power of ten. For example, 11 divides the
            ' strain by 10 and 14 divides it by 10000, with zero decimals left.
            DeltaDecimal = StartDecimal - 10
            bytFinalDecimals = 0
            sngStrain = sngStrain / (10 ^ DeltaDecimal)

        End If

        Select Case strFinalResolution


            ' Powers of ten need no snapping, because the format's own rounding already lands on
            ' the grid.
            Case "1", "0.1", "0.01", "0.001", "0.0001"
                strFinalStrain = Format(sngStrain, NewFormat) & lastDigits


            Case "0.0002", "0.002", "0.02", "0.2", "2"

                strSngStrain = Format(sngStrain, NewFormat)
                sngInputStrain = CSng(strSngStrain)
                'determine last digit
                strSngStrain = Right_VB7(strSngStrain, 1)
                ' Subtracting 48 from the character code gives the last digit. Example: resolution
                ' 0.2 with format "0.0" and strain 1.26 formats to 1.3, which is odd and not below
                ' 1.26, so it drops by 0.1 to 1.2. A strain of 1.34 also gives 1.3, but that is
                ' below it, so it rises to 1.4.
                LastTwoDigits = Asc(strSngStrain) - 48
                'If last digit is odd then shift by half a resolution

                If LastTwoDigits Mod 2 <> 0 Then
                    Dim TempDoubleValue As String

                    TempDoubleValue = CStr(Val(strFinalResolution) / 2)
                    If sngInputStrain < sngStrain Then
                        sngInputStrain = sngInputStrain + CDbl(TempDoubleValue)
                    Else
                        sngInputStrain = sngInputStrain - CDbl(TempDoubleValue)
                    End If
                End If
                strFinalStrain = Format(sngInputStrain, NewFormat) & lastDigits


            Case "0.0005", "0.005", "0.05", "0.5", "5", "0.050", "0.500" '0.05, .5, 5, 0.050, 0.500


                sngInputStrain = sngStrain

                If bytFinalDecimals <> 0 Then
                    Dim Multiplier As Integer

                    ' Example: "0.05" gives CDbl("105") / 10 = 10.5, which the Integer assignment
                    ' rounds to even, giving 10. Likewise "0.5" gives 1.5, which becomes 2.
                    Multiplier = CDbl("1" & Right_VB7(strFinalResolution, bytFinalDecimals)) / 10
                    sngIntegralValue = Int(sngInputStrain * Multiplier) / Multiplier
                Else
                    Dim Multiplier As Integer

                    ' With zero decimals the multiplier is 10, so for resolution 5 the strain is
                    ' floored to a multiple of ten.
                    Multiplier = 10 ^ (bytFinalDecimals + 1)
                    sngIntegralValue = Int(sngInputStrain / Multiplier) * Multiplier

                End If

                sngIntegralValue_plus_1_resolution = sngIntegralValue + Val(strFinalResolution)
                sngIntegralValue_plus_2_resolutions = sngIntegralValue + Val(strFinalResolution) * 2

                sngNoise = sngIntegralValue_plus_1_resolution - sngInputStrain


                ' Picks whichever of the floor, the floor plus one resolution, or the floor plus
                ' two is nearest. Example with resolution 5: a strain of 17 sits between 10, 15
                ' and 20 and snaps to 15, while 18 snaps to 20. With 0.05, a strain of about 1.23
                ' floors to 1.2 and snaps to 1.25.
                If sngNoise = 0 Then
                    sngInputStrain = sngIntegralValue_plus_1_resolution
                Else
                    If sngNoise > 0 Then
                        If sngNoise > sngInputStrain - sngIntegralValue Then

                            sngInputStrain = sngIntegralValue
                        Else
                            sngInputStrain = sngIntegralValue_plus_1_resolution

                        End If

                    Else
                        If System.Math.Abs(sngNoise) > sngIntegralValue_plus_2_resolutions - sngInputStrain Then

                            sngInputStrain = sngIntegralValue_plus_2_resolutions
                        Else
                            sngInputStrain = sngIntegralValue_plus_1_resolution

                        End If

                    End If
                End If

                strSngStrain = Format(sngInputStrain, NewFormat)
                strFinalStrain = strSngStrain & lastDigits
            ' Other resolution strings leave strFinalStrain as the caller passed it.
            Case Else

        End Select
        'show a zero strain as a single 0
        If bytFinalDecimals = 0 Then
            ' With no decimals, a result beginning with "0", such as "0" followed by LastDigits
            ' "00", collapses to a single "0".
            If Left_VB7(strFinalStrain, 1) = "0" Then
                strFinalStrain = "0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Substring throws if i exceeds the string length. Unlike Right_VB7, there is no fallback.
    ''' </summary>
    Private Function Left_VB7(ByVal s As String, ByVal i As Integer) As String
        Return s.Substring(0, i)
    End Function
    ''' <summary>
    ''' Maps each group of three resolution indices to a starting decimal count. Indices 134 to 139
    ''' get 3. Values above 4 send GetNewFormat and GetFinalStrain down their "minus 10" paths.
    ''' </summary>
    Private Function GetDecimals(ByVal indexResol As Byte) As Byte

        Dim StartingDecimals As Byte

        Select Case indexResol
            Case 0, 1, 2
                StartingDecimals = 4

            Case 3, 4, 5, 134, 135, 136, 137, 138, 139

                StartingDecimals = 3

            Case 6, 7, 8
                StartingDecimals = 2

            Case 9, 10, 11
                StartingDecimals = 1

            Case 12, 13, 14
                StartingDecimals = 0

            Case 15, 16, 17

                StartingDecimals = 11

            Case 18, 19, 20

                StartingDecimals = N_Flag_N_W

            Case 21, 22, 23

                StartingDecimals = RJT_UNDER_OVER

            Case 24, 25, 26

                StartingDecimals = 14

            Case 27 'Counts

                StartingDecimals = 15 'number of decimals
            Case Else
                MsgBox("Bad decimal Resolution Index" & indexResol)

                StartingDecimals = 4
                indexResol = 0
        End Select
        Return StartingDecimals

    End Function

    ''' <summary>
    ''' Indices up to LastResolutionIndex read ResolutionCalib directly. The extended range 134 to
    ''' 139 reuses entries 6 to 11 with zeros appended, and any other index falls back to "1" after
    ''' a message box.
    ''' </summary>
    Private Sub GetFinalResolution(ByVal bytResolutionIndex As Byte, ByRef strFinalResolution As String)
        If bytResolutionIndex < 0 Then
            MsgBox("Index of Array <0")
            Exit Sub
        End If

        Dim ResolutionValue As String

        If bytResolutionIndex <= GlobalConsts.LastResolutionIndex Then
            ResolutionValue = GlobalConsts.ResolutionCalib(bytResolutionIndex)
        Else


            ' Example: 135 gives ResolutionCalib(7) followed by "0", and 138 gives
            ' ResolutionCalib(10) followed by "00". GetNewFormat later strips these appended zeros
            ' back into lastDigits.
            If bytResolutionIndex >= 134 And bytResolutionIndex <= 139 Then
                If bytResolutionIndex <= 136 Then
                    ResolutionValue = GlobalConsts.ResolutionCalib(bytResolutionIndex - 128) & "0"
                Else
                    ResolutionValue = GlobalConsts.ResolutionCalib(bytResolutionIndex - 128) & "00"
                End If
            Else

                MsgBox("Index of Array out of limits")
                ResolutionValue = "1"
                strFinalResolution = "1"
            End If

        End If
        strFinalResolution = ResolutionValue
    End Sub

    ''' <summary>
    ''' For start counts up to 4, trailing zeros move from the resolution into lastDigits and lower
    ''' the decimal count. Example: "0.500" with 3 decimals becomes "0.5", 1 decimal, lastDigits
    ''' "00", format "0.0".
    ''' </summary>
    Private Sub GetNewFormat(ByVal StartDecimal As Byte, ByVal StartResolution As String, ByRef FinalDecimal As Byte, ByRef FinalResolution As String, ByRef FinalFormat As String, ByRef lastDigits As String)

        FinalDecimal = StartDecimal
        FinalResolution = StartResolution

        If StartDecimal <= 4 Then

            lastDigits = Right_VB7(StartResolution, 2)


            If lastDigits = "00" Then
                FinalResolution = Left_VB7(StartResolution, 3)
                FinalDecimal = StartDecimal - 2
            Else
                lastDigits = Right_VB7(StartResolution, 1)
                If lastDigits = "0" Then


                    FinalResolution = Left_VB7(StartResolution, 4)
                    FinalDecimal = StartDecimal - 1
                Else
                    lastDigits = ""
                End If
            End If
        Else
            ' Above 4, the count minus 10 is the number of trailing characters moved to
            ' lastDigits, and only the first character stays as the resolution. For example, 11
            ' with "20" keeps "2" and moves "0".
            lastDigits = Right_VB7(StartResolution, StartDecimal - 10)

            FinalResolution = Left_VB7(StartResolution, 1)
            FinalDecimal = 0

        End If

        ' "1" gives the format "0", and "0.01" with 2 decimals gives "0.00". A longer string whose
        ' second character is not a dot leaves FinalFormat unset.
        If Len(FinalResolution) > 1 Then
            If Mid(FinalResolution, 2, 1) = "." Then
                Dim tar As String

                tar = New String("0"c, FinalDecimal)
                FinalFormat = "0." & tar
            End If
        Else
            FinalFormat = "0"
        End If

    End Sub
    ''' <summary>
    ''' Returns an empty string instead of throwing when fewer than i characters exist.
    ''' </summary>
    Private Function Right_VB7(ByVal s As String, ByVal i As Integer) As String


        Dim length As Integer = s.Length
        If length >= i Then
            Return s.Substring(length - i)

        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Cancels the close if the exit warning is declined. When log entries exist and the unsaved
    ''' counter is not "0", it appends the log, sets the close flags and cancels this close.
    ''' Otherwise it closes the comm port and ends the application.
    ''' </summary>
    Private Sub FrmELRELIO_Closing(ByVal e As System.ComponentModel.CancelEventArgs)

        If Not GlobalConsts.gWarningBeforeExit(Me, "") Then
            e.Cancel = True
            Exit Sub
        End If
        If LogArrIndex > 0 Then

            LogStop_DateTime = Now
            If LblLoggingUnsavedCounter.Text <> "0" Then
                AppendLoggingFile(iStartLoggingIndex)
                Flag_UserClosesApplLogUnsaved = True
                e.Cancel = True
                Flag_UserClosesApplication = True
            Else
                GlobalConsts.m_CommPort.Close()
                GlobalConsts.Do_End_Application()

            End If
        Else
            GlobalConsts.m_CommPort.Close()
            GlobalConsts.Do_End_Application()

        End If

    End Sub

    Private Sub Do_Outputs()
        Prev_Output_Status_String = Cur__Output_Status_String
        ' The previous status is overwritten before the read, so it holds the last reading even
        ' when the new one is too short to use.
        Cur__Output_Status_String = Read_I_O_Status("O")


        ' Replies shorter than four characters are ignored, so Do_CAW_Outputs never sees them.
        If Len(Cur__Output_Status_String) >= 4 Then
            Do_CAW_Outputs(Cur__Output_Status_String)
        End If

    End Sub
    Private Sub Do_Inputs()
        Prev_Input_Status_String = Cur__Input_Status_String
        ' The input side follows the same shift-then-read order as Do_Outputs. Replies shorter
        ' than four characters are ignored here too.
        Cur__Input_Status_String = Read_I_O_Status("I")

        If Len(Cur__Input_Status_String) >= 4 Then
            Do_CAW_Inputs(Cur__Input_Status_String)
        End If

    End Sub

#End Region

End Class
