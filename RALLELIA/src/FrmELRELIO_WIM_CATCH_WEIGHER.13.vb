' Manages the parameter-editing side of the weigher form. One routine enables or disables the
' parameter text boxes and their group boxes together. Each text-box click records in the shared
' gsdrSender which parameter is being edited, so the right box can later have its back colour
' restored. Display names for these parameters are built from group and label captions. The
' virtual keyboard on/off choice is saved to and loaded from a small text file. Clicks on tabs,
' group boxes and displays bring an open keyboard back to the front, and another routine writes
' recorded timing differences to a file.
Option Strict Off
Option Explicit On
Imports NineRays.Win.Widgets
Imports System.threading
Imports System.Drawing.Printing
Imports System.IO.Ports
Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Switches every parameter control between editable and locked in one call. Enabling is not
    ''' fully uniform: txtZeroUponSensorIN is turned back off afterwards when its check box is
    ''' unchecked. The group boxes are then handled by Set__GR__Enabled.
    ''' </summary>
    Public Sub Do_cmd_Change_Enabled(ByVal FT As Boolean)
        With Me
            .TxtSensorPolarityIndex.Enabled = FT
            .RBNormalyOpen.Enabled = FT
            .RBNormalyClose.Enabled = FT
            .txtStaticWeight.Enabled = FT
            .txtVolumeItems.Enabled = FT

            .txtWgt_is_Lower.Enabled = FT
            .txtWgt_is_Normal.Enabled = FT
            .txtWgt_is_Upper.Enabled = FT

            .txtRS485address.Enabled = FT
            .txtFilter1.Enabled = FT
            .txtFilter2.Enabled = FT
            .txtDecimator.Enabled = FT

            .txtZeroMin.Enabled = FT
            .txtZeroMax.Enabled = FT
            .txtAutoZero_TimeLimit.Enabled = FT
            .txtMULTI_RAZFactor.Enabled = FT
            .txtCorrectionFactor.Enabled = FT

            .txtMaxTimeOnScale.Enabled = FT
            .txtMinTimeOnScale.Enabled = FT
            .txtNoiseCycle.Enabled = FT
            .txtSensorMaxTime.Enabled = FT
            .txtSensorMinTime.Enabled = FT
            .txtSensorTimeout.Enabled = FT

            .txtIgnoreIN_time.Enabled = FT
            .txtIgnoreOUT_time_ms.Enabled = FT
            .txtMax_Gap_Time.Enabled = FT
            .txtIntegration.Enabled = FT

            .txtVolumeItems.Enabled = FT
            .txtMaxWeight.Enabled = FT
            .txtMinWeight.Enabled = FT

            .txtDelayOutOfRange.Enabled = FT
            .txtDurationOutOfRange.Enabled = FT
            .txtDelayInRange.Enabled = FT
            .txtDurationInRange.Enabled = FT
            .txtExtra_Time.Enabled = FT

            .txtTBS.Enabled = FT
            .txtMinTBS.Enabled = FT

            .TxtSensorEndDelay.Enabled = FT
            .txtBufferSize.Enabled = FT

            .txtGraphNoiseSize.Enabled = FT
            .txtINITbaseREADINGsize.Enabled = FT
            .txtMAXoutOfRangeReadings.Enabled = FT

            .ChkRejecting.Enabled = FT
            .ChkZeroUponSensorIN.Enabled = FT
            .txtZeroUponSensorIN.Enabled = FT
            .txtIgnoreINOUTUnit.Enabled = FT
            .ChkIgnoreIN_Unit.Enabled = FT
            .ChkIgnoreOUT_Unit.Enabled = FT
            .GrRejectTypes.Enabled = FT
            ' The extra rule is needed only when enabling, because with FT False the box has
            ' already been disabled above. Without it, enabling would unlock txtZeroUponSensorIN
            ' even though its check box is off.
            If FT Then
                If .ChkZeroUponSensorIN.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                    .txtZeroUponSensorIN.Enabled = False
                End If
            End If
        End With
        ' Runs after the individual controls, so a disabled group box also greys out its children,
        ' whatever state was set on them above.
        Set__GR__Enabled(FT)
    End Sub

    ''' <summary>
    ''' Picks the box to restore from gsdrSender, which the last click handler set, not from Sender.
    ''' It must therefore run before another click overwrites gsdrSender, or the wrong box is reset.
    ''' A gsdrSender value with no Case here leaves every back colour unchanged.
    ''' </summary>
    Public Sub RestoreBackColor4LastTxtBox_VirtKeyBoard(ByVal Sender As Object)
        Select Case gsdrSender
            Case sdrSender.AutoZero_TimeLimit
                txtAutoZero_TimeLimit.BackColor = StartSP_BackColor
            Case sdrSender.MULTI_RAZFactor
                txtMULTI_RAZFactor.BackColor = StartSP_BackColor
            Case sdrSender.StaticWeightCalib
                txtStaticWeightCalib.BackColor = StartSP_BackColor
            Case sdrSender.VolumeItems
                txtVolumeItems.BackColor = StartSP_BackColor
            Case sdrSender.Filter1
                txtFilter1.BackColor = StartSP_BackColor
            Case sdrSender.Filter2
                txtFilter2.BackColor = StartSP_BackColor
            Case sdrSender.Decimator
                txtDecimator.BackColor = StartSP_BackColor
            Case sdrSender.RS485address
                txtRS485address.BackColor = StartSP_BackColor

            Case sdrSender.ZeroMin
                txtZeroMin.BackColor = StartSP_BackColor
            Case sdrSender.ZeroMax
                txtZeroMax.BackColor = StartSP_BackColor
            Case sdrSender.CorrectionFactor
                txtCorrectionFactor.BackColor = StartSP_BackColor

            Case sdrSender.MinTimeOnScale
                txtMinTimeOnScale.BackColor = StartSP_BackColor
            Case sdrSender.MaxTimeOnScale
                txtMaxTimeOnScale.BackColor = StartSP_BackColor
            Case sdrSender.NoiseCycle
                txtNoiseCycle.BackColor = StartSP_BackColor
            Case sdrSender.SensorMaxTime
                txtSensorMaxTime.BackColor = StartSP_BackColor
            Case sdrSender.SensorMinTime
                txtSensorMinTime.BackColor = StartSP_BackColor
            Case sdrSender.ImpactTimeIn
                txtIgnoreIN_time.BackColor = StartSP_BackColor
            Case sdrSender.IgnoreOUT_time_ms
                txtIgnoreOUT_time_ms.BackColor = StartSP_BackColor
            Case sdrSender.Max_Gap_Time
                txtMax_Gap_Time.BackColor = StartSP_BackColor

            Case sdrSender.MaxValidWgt
                txtMaxWeight.BackColor = StartSP_BackColor
            Case sdrSender.MinValidWgt
                txtMinWeight.BackColor = StartSP_BackColor

            Case sdrSender.DelayOutOfRange
                txtDelayOutOfRange.BackColor = StartSP_BackColor
            Case sdrSender.DelayInRange
                txtDelayInRange.BackColor = StartSP_BackColor
            Case sdrSender.DurationInRange
                txtDurationInRange.BackColor = StartSP_BackColor
            Case sdrSender.DurationOutOfRange
                txtDurationOutOfRange.BackColor = StartSP_BackColor
            Case sdrSender.SensorTimeout
                txtSensorTimeout.BackColor = StartSP_BackColor

            Case sdrSender.MinTBS
                txtMinTBS.BackColor = StartSP_BackColor
            Case sdrSender.TBS
                txtTBS.BackColor = StartSP_BackColor

            Case sdrSender.Extra_Time
                txtExtra_Time.BackColor = StartSP_BackColor

            Case sdrSender.BufferSize
                txtBufferSize.BackColor = StartSP_BackColor
            ' The SensorSensitivity code maps to the sensor end delay box, not to a box of its own
            ' name.
            Case sdrSender.SensorSensitivity
                TxtSensorEndDelay.BackColor = StartSP_BackColor
            Case sdrSender.GraphNoiseSize
                txtGraphNoiseSize.BackColor = StartSP_BackColor
            ' MEST is the code used for the zero-upon-sensor-IN text box.
            Case sdrSender.MEST
                txtZeroUponSensorIN.BackColor = StartSP_BackColor
        End Select
    End Sub

    ''' <summary>
    ''' Each click handler follows the same pattern. It first stores its parameter code in
    ''' gsdrSender, then passes the box and its enclosing group box to Click_Text_Box. That order
    ''' matters, because the code must already be set when editing starts and when
    ''' RestoreBackColor4LastTxtBox_VirtKeyBoard later runs.
    ''' </summary>
    Private Sub txtVolumeItems_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtVolumeItems.Click

        gsdrSender = sdrSender.VolumeItems
        Click_Text_Box(eventSender, GrLastSummaryLimits)

    End Sub

    Private Sub txtZeroMax_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZeroMax.Click
        gsdrSender = sdrSender.ZeroMax
        Click_Text_Box(eventSender, GrAutoZero)
    End Sub

    Private Sub txtZeroMin_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZeroMin.Click
        gsdrSender = sdrSender.ZeroMin
        Click_Text_Box(eventSender, GrAutoZero)
    End Sub

    Private Sub txtCorrectionFactor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCorrectionFactor.Click
        gsdrSender = sdrSender.CorrectionFactor
        Click_Text_Box(eventSender, GrCorrectionFactor)
    End Sub

    Private Sub txtAutoZero_TimeLimit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAutoZero_TimeLimit.Click
        gsdrSender = sdrSender.AutoZero_TimeLimit
        Click_Text_Box(eventSender, GrAutoZero)
    End Sub

    Private Sub txtMinTimeOnScale_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMinTimeOnScale.Click
        gsdrSender = sdrSender.MinTimeOnScale
        Click_Text_Box(eventSender, GrScaleTiming)
    End Sub

    Private Sub txtSensorTimeout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSensorTimeout.Click
        gsdrSender = sdrSender.SensorTimeout
        Click_Text_Box(eventSender, GrScaleTiming)
    End Sub

    Private Sub txtRS485address_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRS485address.Click
        gsdrSender = sdrSender.RS485address
        Click_Text_Box(eventSender, GrCommunication)
    End Sub

    Private Sub txtFilter1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFilter1.Click
        gsdrSender = sdrSender.Filter1
        Click_Text_Box(eventSender, GrFiltering)
    End Sub

    Private Sub txtFilter2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFilter2.Click
        gsdrSender = sdrSender.Filter2
        Click_Text_Box(eventSender, GrFiltering)
    End Sub

    Private Sub txtDecimator_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDecimator.Click
        gsdrSender = sdrSender.Decimator
        Click_Text_Box(eventSender, GrFiltering)
    End Sub

    Private Sub txtBufferSize_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBufferSize.Click
        gsdrSender = sdrSender.BufferSize
        Click_Text_Box(eventSender, GrAveraging)
    End Sub

    Private Sub txtStaticWeightCalib_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStaticWeightCalib.Click
        gsdrSender = sdrSender.StaticWeightCalib
        Click_Text_Box(eventSender, GrNewCorrectionFactor)
    End Sub
    ''' <summary>
    ''' Restores the virtual keyboard check box from the first line of the file that
    ''' Save_User_Keyboard_Selection writes, in the form "&lt;caption&gt;: &lt;state number&gt;". If
    ''' the file is missing or the line has no ": ", the check box keeps its current state.
    ''' </summary>
    Private Sub Load_User_Keyboard_Selection()
        Dim CurDirPath As String
        Dim fid As Integer, iLen As Integer, iIndx As Integer
        Dim iIntLen As Integer, iDP As Integer, sFL5win As String
        Dim sPar As String, sSelection As String = ""

        ' This relative path resolves against the process's current directory, so load and save
        ' only meet if that directory is the same for both.
        CurDirPath = "User_Keyboard_Selection.txt"

        If System.IO.File.Exists(CurDirPath) Then
            fid = FreeFile()
            FileOpen(fid, CurDirPath, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
            sPar = LineInput(fid)
            FileClose(fid)

            iLen = sPar.IndexOf(": ")
            If iLen >= 0 Then
                ' The substring starts just after the colon, so it keeps the leading space. For
                ' example, "<caption>: 1" gives " 1", which CDbl reads as 1. Text that is not
                ' numeric makes CDbl throw.
                sSelection = sPar.Substring(iLen + 1)
                ' Only state 1 (Checked) counts as on. Both 0 (Unchecked) and 2 (Indeterminate)
                ' lead to Unchecked.
                If CDbl(sSelection) = 1D Then
                    ' When this changes the state, CheckStateChanged fires and rewrites the file
                    ' with the same selection.
                    ChkVirtualKeyBoard.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    ChkVirtualKeyBoard.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If
            Else
                Return
            End If
        Else
            Return
        End If
    End Sub

    ''' <summary>
    ''' Overwrites the file with a single line: the check box caption, ": ", then the numeric
    ''' CheckState. Checked is stored as 1, which is the value Load_User_Keyboard_Selection tests
    ''' for.
    ''' </summary>
    Private Sub Save_User_Keyboard_Selection()
        Dim CurDirPath As String
        Dim fid As Integer, i As Integer, iIntLen As Integer
        Dim iDP As Integer, iLen As Integer, sFL5win As String
        Dim sPar As String, sIniPar As String

        sPar = ChkVirtualKeyBoard.Text & ": " & CStr(ChkVirtualKeyBoard.CheckState)

        CurDirPath = "User_Keyboard_Selection.txt"

        fid = FreeFile()
        FileOpen(fid, CurDirPath, OpenMode.Output, OpenAccess.Default, OpenShare.Default)
        PrintLine(fid, sPar)
        FileClose(fid)
    End Sub
    ''' <summary>
    ''' Every change of the check box, including one made while loading, is written to disk at once.
    ''' </summary>
    Private Sub ChkVirtualKeyBoard_CheckStateChanged(sender As Object, e As EventArgs) Handles ChkVirtualKeyBoard.CheckStateChanged
        Save_User_Keyboard_Selection()
    End Sub
    ''' <summary>
    ''' Fills sdrSenderName, indexed by parameter code, with "group caption / label caption"
    ''' strings. The names reflect the captions at the moment of the call, so it has to be run again
    ''' if any caption changes. Codes not assigned here keep whatever value they already had.
    ''' </summary>
    Sub Init_txt_names_VKB()
        Dim i As Integer, Pos_Paranth As Integer
        Dim sECB As String = "", sECB1 As String = ""


        sdrSenderName(sdrSender.MinTimeOnScale) = GrScaleTiming.Text & " / " & LbLMinTimeOnScale.Text 'MinTimeOnScale
        sdrSenderName(sdrSender.MaxTimeOnScale) = GrScaleTiming.Text & " / " & LbLMaxTimeOnScale.Text 'MaxTimeOnScale
        sdrSenderName(sdrSender.SensorMaxTime) = GrScaleTiming.Text & " / " & LbLSensorMaxTime.Text 'SensorMaxTime
        sdrSenderName(sdrSender.SensorMinTime) = GrScaleTiming.Text & " / " & LbLSensorMinTime.Text 'SensorMinTime

        sdrSenderName(sdrSender.SensorTimeout) = GrScaleTiming.Text & " / " & LbLSensorTimeout.Text 'SensorTimeout
        sdrSenderName(sdrSender.ImpactTimeIn) = GrScaleTiming.Text & " / " & LbLIgnoreIN_time.Text 'ImpactTimeIn
        sdrSenderName(sdrSender.IgnoreOUT_time_ms) = GrScaleTiming.Text & " / " & LbLIgnoreOUT_time_ms.Text 'IgnoreOUT_time_ms
        sdrSenderName(sdrSender.Max_Gap_Time) = GrScaleTiming.Text & " / " & LbLMax_Gap_Time.Text '"Max Gap Time"

        sdrSenderName(sdrSender.VolumeItems) = GrLastSummaryLimits.Text & " / " & LbLVolumeItems.Text 'VolumeItems

        sdrSenderName(sdrSender.VolumeItems) = GrLastSummaryLimits.Text & " / " & LbLVolumeItems.Text 'VolumeItems

        sdrSenderName(sdrSender.MaxValidWgt) = GrWeight_Limits.Text & " / " & LbLMaxWeight.Text 'MaxValid
        sdrSenderName(sdrSender.MinValidWgt) = GrWeight_Limits.Text & " / " & LbLMinWeight.Text 'MinValid

        Pos_Paranth = sECB.IndexOf("(")
        If Pos_Paranth > 0 Then
            i = sECB.IndexOf(")")
            If i > 0 Then
                sECB1 = " " & sECB.Substring(Pos_Paranth, (i - Pos_Paranth) + 1)
                sECB = sECB.Substring(0, Pos_Paranth)
            End If
        End If

        ' Strips the literal "( ms)" from the outputs group caption, and "(ms)" is then appended
        ' to each full name instead. For example, a caption "A( ms)" with group "B" and label "C"
        ' gives "A / B / C(ms)".
        sECB = GrOutputsTiming.Text.Replace("( ms)", "")

        ' The out-of-range delay and duration names take the Output 3 group caption, while the
        ' in-range pair below takes Output 2.
        sdrSenderName(sdrSender.DelayOutOfRange) = sECB & " / " & GrOutput3Timing.Text & " / " & LbLDelayOutOfRange.Text & "(ms)"
        sdrSenderName(sdrSender.DurationOutOfRange) = sECB & " / " & GrOutput3Timing.Text & " / " & LbLDurationOutOfRange.Text & "(ms)"

        sdrSenderName(sdrSender.DurationInRange) = sECB & " / " & GrOutput2Timing.Text & " / " & LbLDurationInRange.Text & "(ms)"
        sdrSenderName(sdrSender.DelayInRange) = sECB & " / " & GrOutput2Timing.Text & " / " & LbLDelayInRange.Text & "(ms)"


        sdrSenderName(sdrSender.MinTBS) = GrLargeBoxes.Text & " / " & LbLMinTBS.Text 'MinTBS
        sdrSenderName(sdrSender.TBS) = GrLargeBoxes.Text & " / " & LbLTBS.Text 'TBS
        sdrSenderName(sdrSender.Extra_Time) = GrLargeBoxes.Text & " / " & LbLExtra_Time.Text 'Extra Time 

        sdrSenderName(sdrSender.Filter1) = GrFiltering.Text & " / " & LbLFilter1.Text 'Filter1
        sdrSenderName(sdrSender.Filter2) = GrFiltering.Text & " / " & LbLFilter2.Text 'Filter2
        sdrSenderName(sdrSender.Decimator) = GrFiltering.Text & " / " & LbLDecimator.Text 'Decimator  

        sdrSenderName(sdrSender.ZeroMax) = GrAutoZero.Text & " / " & LbLZeroMax.Text 'ZeroMax
        sdrSenderName(sdrSender.ZeroMin) = GrAutoZero.Text & " / " & LbLZeroMin.Text 'ZeroMin
        sdrSenderName(sdrSender.AutoZero_TimeLimit) = GrAutoZero.Text & " / " & LbLAutoTare_TimeLimit.Text 'AutoZero_TimeLimit

        sdrSenderName(sdrSender.RS485address) = GrCommunication.Text & " / " & LbLRS485_address.Text
        sdrSenderName(sdrSender.StaticWeightCalib) = GrCorrectionFactor.Text & " / " & LbLStaticWeightCalib.Text

        sdrSenderName(sdrSender.LogFileName) = "Log Fle Name:" 'LogFileName
    End Sub

    ''' <summary>
    ''' Opens the virtual keyboard for a text value, and does nothing at all when the keyboard
    ''' option is unchecked. The box's current text is copied into gsDigText before the keyboard is
    ''' shown.
    ''' </summary>
    Sub Click_Text_Box_String(ByVal Sender As Object, ByVal fraConteiner As System.Windows.Forms.Control)
        If ChkVirtualKeyBoard.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            Exit Sub
        End If
        gsDigText = Sender.Text
        If IsNumeric2(gsDigText) Then
            Virt_keyBoard_Numeric = True
        Else
            Virt_keyBoard_Numeric = False
        End If
        ' This overrides the IsNumeric2 result, so the keyboard always opens in non-numeric mode
        ' here, even for text that looks like a number.
        Virt_keyBoard_Numeric = False

        Show_VirtualKeyBoard(Sender, fraConteiner, Master_M_Form)
        ' These settings are applied after Show_VirtualKeyBoard: a fixed title, key 14 enabled,
        ' and the caret placed at iPointer with nothing selected.
        With frmKeyBoard
            .LbLValueName.Text = "Log File Name"
            .cmdNumber(14).Enabled = True
            .txtDigNumber.SelectionStart = .iPointer
            .txtDigNumber.SelectionLength = 0
        End With
    End Sub
    ''' <summary>
    ''' The General tab first calls DoClickStop4GeneralTab and only then refreshes the keyboard
    ''' window.
    ''' </summary>
    Private Sub TabGeneral_Click(sender As Object, e As EventArgs) Handles TabGeneral.Click
        DoClickStop4GeneralTab()
        frmKeyBoard_HideShow()
    End Sub

    ''' <summary>
    ''' Acts only when the keyboard is flagged as open and the option is checked. Hiding and then
    ''' showing the form brings it back in front of the control just clicked, and resetting
    ''' WindowState restores it if it was minimised.
    ''' </summary>
    Private Sub frmKeyBoard_HideShow()
        If Flag_VirtualKeyBoard_is_Open Then
            If ChkVirtualKeyBoard.CheckState = System.Windows.Forms.CheckState.Checked Then
                frmKeyBoard.Hide()
                frmKeyBoard.Show()
                frmKeyBoard.WindowState = FormWindowState.Normal
            End If
        End If
    End Sub

    Private Sub TabOperatorParamrters_Click(sender As Object, e As EventArgs) Handles TabOperatorParamrters.Click
        frmKeyBoard_HideShow()
    End Sub


    Private Sub TabOperate_Click(sender As Object, e As EventArgs) Handles TabOperate.Click
        frmKeyBoard_HideShow()
        ' On the Operate tab, the start button is also disabled via TabOperate_btnStart_Disabled
        ' after the keyboard refresh.
        TabOperate_btnStart_Disabled()
    End Sub


    Private Sub TabCalibration_Click(sender As Object, e As EventArgs) Handles TabCalibration.Click
        frmKeyBoard_HideShow()
    End Sub

    ''' <summary>
    ''' Both polarity radio buttons pass themselves to Select_SensorPolarity, which decides from the
    ''' sender which polarity was chosen.
    ''' </summary>
    Private Sub RBNormalyOpen_Click(sender As Object, e As EventArgs) Handles RBNormalyOpen.Click
        Select_SensorPolarity(sender)
    End Sub

    Private Sub TxtSensorPolarityIndex_TextChanged(sender As Object, e As EventArgs) Handles TxtSensorPolarityIndex.TextChanged
        ' Passes the box with the minimum, the maximum and the target variable to Txt_box_Changed,
        ' which handles the new text against those limits.
        Txt_box_Changed(sender, iSensorPolarityIndex_min, iSensorPolarityIndex_max, iSensorPolarityIndex)
    End Sub

    'TxtSensorPolarityIndex  
    Public Sub SetBackColorForSensorPolarity_Index()
        ' Keeps both radio buttons in step with the index box: they go LightGray when the box is
        ' LightGray, and otherwise take the polarity group box's own back colour.
        If TxtSensorPolarityIndex.BackColor.Equals(Color.LightGray) Then
            RBNormalyOpen.BackColor = Color.LightGray
            RBNormalyClose.BackColor = Color.LightGray
        Else
            RBNormalyOpen.BackColor = GrSensorPolarity.BackColor
            RBNormalyClose.BackColor = GrSensorPolarity.BackColor
        End If
    End Sub
    Private Sub RBNormalyClose_Click(sender As Object, e As EventArgs) Handles RBNormalyClose.Click
        Select_SensorPolarity(sender)
    End Sub

    ''' <summary>
    ''' Switches the parameter group boxes and two labels. In Windows Forms, a disabled group box
    ''' also disables every control inside it.
    ''' </summary>
    Sub Set__GR__Enabled(ByVal FT As Boolean)
        GrFiltering.Enabled = FT
        GrAutoZero.Enabled = FT
        GrCommunication.Enabled = FT
        GrCorrectionFactor.Enabled = FT
        GrNewCorrectionFactor.Enabled = FT
        LbLAdvanced.Enabled = FT
        LbLAverJacobAver.Enabled = FT
        GrSensorPolarity.Enabled = FT

    End Sub
    ''' <summary>
    ''' Writes Savetime.txt in the current directory, one line per step holding the step index and
    ''' the difference from the previous timestamp multiplied by 0.001. Steps 1 to 10 each compare
    ''' with the step before, starting from entry 0.
    ''' </summary>
    Sub Save_time()
        Dim fid2 As Integer, i As Integer
        Dim sPar As String
        fid2 = FreeFile()
        FileOpen(fid2, "Savetime.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default)
        For i = 1 To 10
            PrintLine(fid2, i, (iTime_SavetoBoard(i) - iTime_SavetoBoard(i - 1)) * 0.001)
        Next i
        ' Copying entry 3 into slot 30 makes step 31 measure from timestamp 3. For example,
        ' iTime_SavetoBoard(3)=5000 and iTime_SavetoBoard(31)=7500 give the line "31 2.5". The
        ' array must hold indexes up to 38.
        iTime_SavetoBoard(30) = iTime_SavetoBoard(3)
        For i = 31 To 38
            PrintLine(fid2, i, (iTime_SavetoBoard(i) - iTime_SavetoBoard(i - 1)) * 0.001)
        Next i
        FileClose(fid2)
    End Sub

    Private Sub GrActiveSP_Click(sender As System.Object, e As System.EventArgs)
        frmKeyBoard_HideShow()
    End Sub


    ''' <summary>
    ''' Clicking these General-tab group boxes does the same as clicking the tab itself: it first
    ''' calls DoClickStop4GeneralTab, then refreshes the keyboard window.
    ''' </summary>
    Private Sub GrAutoZero_Click(sender As System.Object, e As System.EventArgs) Handles GrAutoZero.Click
        DoClickStop4GeneralTab()
        frmKeyBoard_HideShow()
    End Sub


    Private Sub GrFiltering_Click(sender As System.Object, e As System.EventArgs) Handles GrFiltering.Click
        DoClickStop4GeneralTab()
        frmKeyBoard_HideShow()
    End Sub


    Private Sub GrCommunication_Click(sender As System.Object, e As System.EventArgs) Handles GrCommunication.Click
        DoClickStop4GeneralTab()
        frmKeyBoard_HideShow()
    End Sub


    Private Sub GrCurrentSetpoint_Click(sender As System.Object, e As System.EventArgs)
        frmKeyBoard_HideShow()
    End Sub


    ''' <summary>
    ''' Clicks on the operate displays and labels only bring an open virtual keyboard back to the
    ''' front.
    ''' </summary>
    Private Sub GrCurWeight_Click(sender As Object, e As EventArgs) Handles GrCurWeight.Click
        frmKeyBoard_HideShow()
    End Sub


    Private Sub GrLogFileName_Click(sender As Object, e As EventArgs) Handles GrLogFileName.Click
        frmKeyBoard_HideShow()

    End Sub


    Private Sub GrLogToFile_Click(sender As System.Object, e As System.EventArgs)
        frmKeyBoard_HideShow()
    End Sub


    Private Sub GrResultWeight_Click(sender As Object, e As EventArgs) Handles GrResultWeight.Click
        frmKeyBoard_HideShow()
    End Sub


    Private Sub DLED_CurWgt_Click(sender As Object, e As EventArgs) Handles DLED_CurWgt.Click
        frmKeyBoard_HideShow()
    End Sub


    Private Sub DLEDResultWeight_Click(sender As Object, e As EventArgs) Handles DLEDResultWeight.Click
        frmKeyBoard_HideShow()
    End Sub


    Private Sub DLED_CurSetpoint_Click(sender As System.Object, e As System.EventArgs)
        frmKeyBoard_HideShow()
    End Sub


    Private Sub LbLUnit_Click(sender As Object, e As EventArgs) Handles LbLUnit.Click
        frmKeyBoard_HideShow()
    End Sub


    Private Sub LbLTotalCapLT_o_Click(sender As Object, e As EventArgs) Handles LbLTotalCapLT_o.Click
        frmKeyBoard_HideShow()
    End Sub


    Private Sub LbLItemsTotalT_o_Click(sender As Object, e As EventArgs) Handles LbLItemsTotalT_o.Click
        frmKeyBoard_HideShow()
    End Sub


    Private Sub LbLItemsFailT_o_Click(sender As System.Object, e As System.EventArgs)
        frmKeyBoard_HideShow()
    End Sub


    Private Sub LbLFailCapLT_o_Click(sender As System.Object, e As System.EventArgs)
        frmKeyBoard_HideShow()
    End Sub

    Private Sub TxtSensorEndDelay_TextChanged(sender As Object, e As EventArgs) Handles TxtSensorEndDelay.TextChanged
        ' Same range handling as the polarity index box, using the sensor end delay limits and
        ' target value.
        Txt_box_Changed(sender, fSensorEndDelay_min, fSensorEndDelay_Max, fSensorEndDelay)
    End Sub
End Class
