' Reads the weigher board's settings over the serial port and copies them into the form's controls
' and shared fields. Most values go through Read_LCIC_WIM_TXTBOX or Read_LCIC_WIM_CHK, which query
' an address only while its bReadAfterSave_Flag entry is 1 and then clear it, so
' Init_ReadAfterSave_Flag(1) must run before a full re-read. Read_Common_Parameters sets the
' resolution format string gsCurResolutionFormat, which later weight reads use to format numbers.
' Read_CHW_MaxLoad sets fMaximumLoad, which Read_CAW_Parameters uses to bound and default the
' weight limits. Is_theBoard_in_Gen_Mode sends "V" and turns the reply into a mode code.
Option Strict Off
Option Explicit On 
Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
	Inherits System.Windows.Forms.Form
	Private Sub Read_Common_Parameters()
        Dim sThisDate As String
		
		'This procedure displays the Weight units, Max Capacity, Resolution.
		
		Is_Default_Value = False
		Dim iMaxSetting As Short = 10
        Dim iUnit_Index As Single = 1
        Dim iResol_Index As Integer
		Dim sResolution As String
		Dim sResolution_FULL_format As String
        Dim iResolution_value As Single
		
		System.Threading.Thread.Sleep(100)
        LBLWork.BackColor = System.Drawing.Color.White
		
        ' Address 2 holds the unit index, with "1" passed as its default; iUnit_Index is a Single,
        ' and Option Strict Off lets it be used as the combo box index below.
        Call Read_LCIC_WIM_TXTBOX(2, txtWork, iUnit_Index, "1", "0")
        
		' An index outside the combo box's items falls back to item 0, so Items.Item below cannot
		' go out of range.
		If iUnit_Index >= 0 And iUnit_Index < Cbx_Unit.Items.Count Then
		Else
			iUnit_Index = 0
		End If
		
		Cbx_Unit.Text = Cbx_Unit.Items.Item(iUnit_Index)
		
		sUnit_Text = Cbx_Unit.Text
        LbLUnit_TareMax.Text = Cbx_Unit.Text

        LbLUnit_TareMin.Text = Cbx_Unit.Text
		
        LbLUnit.Text = Cbx_Unit.Text
		
		GrWeight_Limits.Text = "Valid Weight Limits (" & sUnit_Text & ")"
		
		Init_Resolution()
		' Address 5 holds an index into the ResolutionCalib table; only 0 to 17 are used, and any
		' other index gives "0.01".
		Call Read_LCIC_WIM_TXTBOX(5, txtWork, iResol_Index, "11", "00")
		giResolIndex = iResol_Index
		
		sResolution = CStr(0)
		
		If iResol_Index >= 0 And iResol_Index <= 17 Then
            sResolution = ResolutionCalib(iResol_Index)
        Else
			sResolution = "0.01"
		End If
		
        LbLResolution.Text = sResolution
        LbLResolutionCap.Text = "Resolution = " & sResolution
		
		' The format string replaces the last digit of the resolution with 0, so "0.05" gives
		' "0.00" and 2 decimals (length 4 minus 2), and "0.1" gives "0.0" and 1 decimal. A
		' resolution of 1 or more, such as "2", gives format "0" and 0 decimals.
		If IsNumeric2(sResolution) Then
			gfCurResolution = System.Convert.ToSingle(sResolution)
			iResolution_value = gfCurResolution
			' The smallest weight change counted as unstable is one resolution step.
			fStableDeltaWeightMin = gfCurResolution
			If iResolution_value < 1 Then
				sResolution_FULL_format = sResolution.Substring(0, sResolution.Length - 1) & "0"
				giResolutionDecSize = CStr(Len(sResolution_FULL_format) - 2)
			Else
				sResolution_FULL_format = "0"
				giResolutionDecSize = CStr(0)
			End If
			gsCurResolutionFormat = sResolution_FULL_format
			' fMaximumLoad here is whatever value it held before this call; Read_CHW_MaxLoad sets
			' the same tooltip again after it reads the capacity.
			toolTip1.SetToolTip(DLED_CurWgt, "Weight Resolution = " & sResolution & Chr(10) & Chr(13) & "Max. Applied Capacity = " & fMaximumLoad.ToString(gsCurResolutionFormat))
			
		End If
		
	End Sub
	Private Sub Read_Filters_Parameters()
		'  This procedure Display Filters Parameters.
		
		Is_Default_Value = False
		
		Dim iMaxSetting As Short = 10 'this sets the max. length for number values.

        ' All three filter values use cD_CowSamplingRate as their default and are read with an
        ' integer format.
        Call Read_LCIC_WIM_TXTBOX(RJT_IN_OUT, txtFilter1, iFilter1, cD_CowSamplingRate, "0")
        Call Read_LCIC_WIM_TXTBOX(24, txtFilter2, iFilter2, cD_CowSamplingRate, "0")
        Call Read_LCIC_WIM_TXTBOX(25, txtDecimator, iDecimator, cD_CowSamplingRate, "0")
       

        ' The decimator label texts go into string fields, not straight into controls.
        lblDecimator_Text = "Decimator:"
        lblDecimatorD_Text = CStr(iDecimator)
        txtDecimator.Text = CStr(iDecimator)
	End Sub
    Private Sub Read_Auto_Zero_Parameters()

        LBLWork.BackColor = Me.BackColor
        Const iMaxSetting As Short = 10 'this sets the max. length for number values.
        Dim s_Action As String = cR_WIM_AUTOZERO_WGT_ACT_N
        Dim sReadValue As String
        Dim sWriteReply As String
        ' The auto-zero enable flag is read into LBLWork with default "1"; a reply that is not
        ' numeric is treated as enabled.
        Call Read_LCIC_WIM(s_Action, LBLWork, "0", sReadValue, "1")
        If IsNumeric2(LBLWork.Text) Then
            i_AutoZeroAct = CInt(LBLWork.Text)
        Else
            i_AutoZeroAct = 1
        End If
        txt_AutoZeroAct = i_AutoZeroAct
        If i_AutoZeroAct = 1 Then
            chkAutoZeroAct.CheckState = CheckState.Checked
            chkAutoZeroAct.ForeColor = LBLWork.ForeColor
        Else
            chkAutoZeroAct.CheckState = CheckState.Unchecked
            chkAutoZeroAct.ForeColor = LBLWork.ForeColor
            'Zero out the U47 value.
            If LBLWork.Text <> "0" Then
                Write_LCIC_WIM("W1047" & Chr(13) & "0" & Chr(13), LBLWork, "0", sWriteReply) 'this sets the value of U47 to zero.
                System.Threading.Thread.Sleep(iProgressBAR_Save_Delay)
            End If
        End If
        ' A yellow LBLWork after the read is passed on to the check box; otherwise the box takes
        ' the form's colours.
        If LBLWork.BackColor.Equals(Color.Yellow) Then
            chkAutoZeroAct.BackColor = LBLWork.BackColor
            chkAutoZeroAct.ForeColor = LBLWork.ForeColor
        Else
            chkAutoZeroAct.BackColor = Me.BackColor

            chkAutoZeroAct.ForeColor = Me.ForeColor
        End If

        ' The zero limits are formatted with gsCurResolutionFormat, so Read_Common_Parameters must
        ' have run first for them to show the right number of decimals.
        Call Read_LCIC_WIM_TXTBOX(cA_WIM_AUTOZERO_WGT_UP_N, txtZeroMax, f_AutoZeroMax, cD_WIM_AUTOZERO_WGT_UP_N, gsCurResolutionFormat)
        sMax_Auto_Zero_limit = f_AutoZeroMax.ToString(gsCurResolutionFormat)

        Call Read_LCIC_WIM_TXTBOX(cA_WIM_AUTOZERO_WGT_LO_N, txtZeroMin, f_AutoZeroMin, cD_WIM_AUTOZERO_WGT_LO_N, gsCurResolutionFormat)


        Call Read_LCIC_WIM_TXTBOX(cA_WIM_AUTOZERO_TIME_SEC_N, txtAutoZero_TimeLimit, i_AutoZero_TimeLimit, "4", "0")
    End Sub
	
	Private Function Is_theBoard_in_Gen_Mode() As Integer
		
		Dim iCard_Result As Integer
        Dim iCounterReadChars As Integer

        ' A reply that contains "LCIC-WIM" anywhere means general mode and returns 5 at once.
        Try
            m_CommPort.WriteCOM("V")
            System.Threading.Thread.Sleep(10)
            System.Windows.Forms.Application.DoEvents()
            TimeoutCounter = TimeoutCounter + 1
            iCounterReadChars = m_CommPort.ReadCOM(20)
            sCard_version = m_CommPort.InputStreamString

            If sCard_version.IndexOf("LCIC-WIM") >= 0 Then
                Is_GeneralMode_Flag = True
                iCard_Result = 5
                Return iCard_Result
            End If
            Is_GeneralMode_Flag = False
            ' An empty reply makes Substring throw, which lands in the Catch and calls DoStop; the
            ' function then returns its default of 0.
            Dim s_1st_Char As String = sCard_version.Substring(0, 1)


            If s_1st_Char <> "V" Then
                iCard_Result = Test_1st_Char(s_1st_Char)
                ' Codes 1, 9, -10 and 0 are returned as they are; any other code from
                ' Test_1st_Char closes the port before it is returned.
                Select Case iCard_Result
                    Case 1 ' Clear Buffer personality Mode. 
                        Return iCard_Result
                    Case 9 'Dynamic Checkweigher Mode:
                        Return iCard_Result
                    Case -10 'Initial Brd. Connection.
                        Return iCard_Result
                    Case 0 'any personality mode. Common mode
                        Return iCard_Result
                    Case Else
                        m_CommPort.Close()
                        Return iCard_Result
                End Select
            Else
                If sCard_version.IndexOf("LCIC-WIM") >= 0 Then
                    iCard_Result = 5
                End If
            End If
        Catch ex As Exception
            DoStop()
        End Try

    End Function
	
	
    Private Sub Read_LCIC_WIM_TXTBOX(ByVal iAddress As Integer, ByRef Txt_Box As System.Windows.Forms.TextBox, ByRef fTxtValue As Single, _
    ByVal sDefaultValue As String, ByVal sReadFormat As String)

        Dim sReadValue As String
        ' The read builds "R" plus the address plus a carriage return, for example "R5" and CR for
        ' address 5. When the flag is 0, the text box and fTxtValue are left as they were.
        If bReadAfterSave_Flag(iAddress) = 1 Then
            Dim s_Action As String = "R" & iAddress.ToString() & Chr(13)
            ' The box turns yellow before the read; Read_LCIC_WIM receives the box and may change
            ' it.
            Txt_Box.BackColor = Color.Yellow
            Call Read_LCIC_WIM(s_Action, Txt_Box, sReadFormat, sReadValue, sDefaultValue)
            ' Convert.ToSingle throws if the box text is not a number. Callers often pass Integer
            ' fields, which Option Strict Off converts back when the call returns.
            fTxtValue = System.Convert.ToSingle(Txt_Box.Text)
            ' Clearing the flag means later calls for this address do nothing until the flags are
            ' set again; the Tag keeps the address with the control.
            bReadAfterSave_Flag(iAddress) = 0
            Txt_Box.Tag = iAddress
        End If
    End Sub
	
	Private Sub Init_ReadAfterSave_Flag(ByVal RW As Byte)
		
		Dim k As Integer
		
		' The loop includes ciReadAfterSave_Max, so the array must have that many entries plus
		' one. Passing 1 forces every address to be read again, and 0 turns off reading.
		For k = 0 To ciReadAfterSave_Max Step 1
            bReadAfterSave_Flag(k) = RW
		Next k
	End Sub
	
    Private Sub Read_LCIC_WIM_CHK(ByVal iAddress As Integer, ByRef Check_Box As System.Windows.Forms.CheckBox, ByRef iChkValueBRD As Integer, ByRef iChkValuePC As Integer, ByVal sDefaultValue As String, ByVal Container As Object)

        Dim iResult As Integer
        Dim s_Action As String = "R" & iAddress.ToString() & Chr(13)
        Dim sReadValue As String
        If bReadAfterSave_Flag(iAddress) = 1 Then ' this is a new whole read attempt.
            Check_Box.BackColor = Color.Yellow
            ' The value is read into LBLWork rather than into the check box; any nonzero value
            ' ticks the box.
            Call Read_LCIC_WIM(s_Action, LBLWork, "0", sReadValue, sDefaultValue)
            iResult = System.Convert.ToInt32(LBLWork.Text)
            If iResult = 0 Then
                Check_Box.Checked = False
            Else
                Check_Box.Checked = True
            End If
            iChkValueBRD = iResult
            bReadAfterSave_Flag(iAddress) = 0
            Check_Box.Tag = iAddress

            ' Container is late-bound (Object), so reading its BackColor depends on Option Strict
            ' Off.
            Check_Box.BackColor = Container.BackColor
            ' A raw reply equal to this text marks a default value and is shown in
            ' cDefaultValueBackColor.
            If sReadValue = "-1.797693e+308" Then
                Check_Box.BackColor = cDefaultValueBackColor
            End If
            iChkValuePC = iChkValueBRD
        End If
    End Sub
	
    Private Sub Init_CAW_Interface()
        ' Both filters are ten resolution steps, so a resolution of 0.05 gives 0.5.
        iMaxDeltaWeightFilter = 10 * gfCurResolution
        iZeroWeightFilter = 10 * gfCurResolution
        GrResultWeight.Text = "Result Weight (" & LbLUnit.Text & ")"
        ' CInt throws if txtVolumeItems is empty or not numeric. The number of items on the graph
        ' is the smaller of this value and ci_MaxItemsLastGraph.
        iMaxItemsLast = CInt(txtVolumeItems.Text)
        If iMaxItemsLast < ci_MaxItemsLastGraph Then
            iMaxItemsLastGraph = iMaxItemsLast
        Else
            iMaxItemsLastGraph = ci_MaxItemsLastGraph
        End If
        LevelBarColors(1) = Color.Blue
        LevelBarColors(2) = Color.Green
        LevelBarColors(3) = Color.Red

        ' StartOperate runs before Init_Tab_Operate and Init_ToolTips.
        StartOperate()
        Init_Tab_Operate()

        Init_ToolTips()

        Flag_Stop_Delay_with_flash = False
    End Sub
	Private Sub Read_CHW_MaxLoad()
		
		' Address 4 holds the maximum capacity; for example, 30 gives weight and auto-zero limits
		' from -30 to 30.
		Call Read_LCIC_WIM_TXTBOX(4, txtWork, fMaximumLoad, cD4_MaximumLoad, gsCurResolutionFormat)
		
		fMaxWeight_Max = fMaximumLoad
		fMinWeight_Max = fMaximumLoad
		f_AutoZeroMax_Max = fMaximumLoad
		
		f_AutoZeroMin_Min = -fMaximumLoad
		
        toolTip1.SetToolTip(DLED_CurWgt, "Weight Resolution = " & LbLResolution.Text & Chr(10) & Chr(13) & "Max. Applied Capacity = " & fMaximumLoad.ToString(gsCurResolutionFormat))
    End Sub
    Private Sub Read_CAW_Parameters()
        ' The progress bar on zast is reset and shown for this long sequence of reads.
        zast.ProgressBar1.Value = 0
        zast.ProgressBar1.Visible = True
        Call Read_LCIC_WIM_TXTBOX(cAIntegration, txtIntegration, iIntegration, "1", "0")
        iMaxItemsLast = iIntegration
        Call Read_LCIC_WIM_TXTBOX(cASensorMaxTime, txtSensorMaxTime, iSensorMaxTime, cDSensorMaxTime, "0")
        iMaxItemsLast = iSensorMaxTime
        Call Read_LCIC_WIM_TXTBOX(cASensorMinTime, txtSensorMinTime, iSensorMinTime, "10", "0")
        iMinItemsLast = iSensorMinTime

        Call Read_LCIC_WIM_TXTBOX(cASensorPolarityIndex, TxtSensorPolarityIndex, iSensorPolarityIndex, "1", "0")

        Dim sTest As String = TxtSensorPolarityIndex.Text
        ' "0" selects normally closed and "1" normally open; any other text leaves both radio
        ' buttons as they were.
        Select Case sTest
            Case "0"
                RBNormalyClose.Checked = True
                Select_SensorPolarity(RBNormalyClose)
            Case "1"
                RBNormalyOpen.Checked = True
                Select_SensorPolarity(RBNormalyOpen)
        End Select
        Call Read_LCIC_WIM_CHK(cA_GetResultsImmediatelly_N, ChkGetResultsimmediately, iGetResultsImmediatelly_BRD, iGetResultsImmediatelly_PC, "1", Me)

        Call Read_LCIC_WIM_TXTBOX(cA_Rejecting_N, txtWork, iRejecting_BRD, "1", "0")
        ChkRejecting.Tag = txtWork.Tag
        'we need to tell what reject did we get if any.
        If iRejecting_BRD > 0 Then
            Select Case iRejecting_BRD:
                Case RJT_IN_OUT:
                    rbInside_Outside.Checked = True
                    rbBoardReject = rbInside_Outside
                Case RJT_UNDER_OVER:
                    rbUnder_Over.Checked = True
                    rbBoardReject = rbUnder_Over
                Case RJT_IN_OVER:
                    rbInside_Over.Checked = True
                    rbBoardReject = rbInside_Over
                Case RJT_IN_UNDER
                    rbInside_Under.Checked = True
                    rbBoardReject = rbInside_Under
            End Select
        Else
            iRejecting_BRD = 0
        End If
        ' The reject group is shown only for firmware 4300 or later, and only when the board has
        ' rejecting on.
        If iCard_VersionfromMode >= 4300 Then
            Dim Test_Rejecting As Boolean = iRejecting_BRD > 0
            Me.ChkRejecting.Checked = Test_Rejecting
            Me.GrRejecting.Visible = Test_Rejecting
            ChkRejecting.BackColor = Me.BackColor
            iRejecting_PC = iRejecting_BRD
        Else
            GrRejecting.Visible = False
        End If
        Call Read_LCIC_WIM_CHK(cA_ZeroUponSensorIN_N, ChkZeroUponSensorIN, iZeroUponSensorIN_BRD, iZeroUponSensorIN_PC, cD_ZeroUponSensorIN_N, Me)

        ' The board stores this setting as ciLast_P_res_Coming_data_85 (checked) or 170
        ' (unchecked). Any other value only breaks into an attached debugger and keeps the state
        ' that Read_LCIC_WIM_CHK set.
        If iZeroUponSensorIN_BRD = ciLast_P_res_Coming_data_85 Or iZeroUponSensorIN_BRD = 170 Then
            If iZeroUponSensorIN_BRD = ciLast_P_res_Coming_data_85 Then
                Me.ChkZeroUponSensorIN.Checked = True
            Else
                Me.ChkZeroUponSensorIN.Checked = False
            End If
        Else
            If System.Diagnostics.Debugger.IsAttached Then
                System.Diagnostics.Debugger.Break()
            End If
        End If
        Call Read_LCIC_WIM_TXTBOX(Me.cASensorMinTime, txtSensorMinTime, iSensorMinTime, "10", "0")
        Call Read_LCIC_WIM_CHK(cA_modeStartsByReSet, ChkmodeStartsByReSet, iModeStartsByReSet_BRD, iModeStartsByReSet_PC, "0", Me)
        ' Every value other than 1 is set to 0, so the board copy is always 0 or 1.
        If iModeStartsByReSet_BRD = 1 Then
            ChkmodeStartsByReSet.CheckState = CheckState.Checked
        Else
            iModeStartsByReSet_BRD = 0
            ChkmodeStartsByReSet.CheckState = CheckState.Unchecked
        End If

        ChkZeroUponSensorIN.BackColor = GrZeroUponSensorIn.BackColor
        Call Read_LCIC_WIM_TXTBOX(cAImpact_In, txtIgnoreIN_time, fImpact_In, "80", "0")

        Call Read_LCIC_WIM_TXTBOX(cAINITbaseREADINGsize, txtINITbaseREADINGsize, fINITbaseREADINGsize, "3", "0")

        Call Read_LCIC_WIM_TXTBOX(cAMAXoutOfRangeReadings, txtMAXoutOfRangeReadings, fMAXoutOfRangeReadings, "3", "0")

        Call Do_Multi_RAZF()

        Call Read_LCIC_WIM_TXTBOX(cATBS, txtTBS, fTBS, cDTBS, "0")

        Call Read_LCIC_WIM_TXTBOX(cAMinTBS, txtMinTBS, fMinTBS, "80", "0")

        Call Read_LCIC_WIM_TXTBOX(cAExtra_Time, txtExtra_Time, fExtra_Time, cDExtra_Time, "0")

        Call Read_LCIC_WIM_TXTBOX(cAMinTimeOnScale, txtMinTimeOnScale, fMinTimeOnScale, "100", "0")


        Call Read_LCIC_WIM_TXTBOX(cAMaxTimeOnScale, txtMaxTimeOnScale, fMaxTimeOnScale, "200", "0")

        Call Read_LCIC_WIM_TXTBOX(cANoiseCycle, txtNoiseCycle, fNoiseCycle, "0", "0")

        Call Read_LCIC_WIM_TXTBOX(cAIgnoreOUT_time_ms, txtIgnoreOUT_time_ms, fIgnoreOUT_time_ms, "80", "0")

        Call Read_LCIC_WIM_TXTBOX(cAMax_Gap_Time, txtMax_Gap_Time, fMax_Gap_Time, "0", "0")

        Call Read_LCIC_WIM_TXTBOX(cASensorTimeout, txtSensorTimeout, fSensorTimeout, cDSensorTimeout, "0")
        'Max and min weights
       
        Dim Test_weight As Single = CSng(0.7 * fMaximumLoad)
        '1 )Find the fMaxWeight.
        Call Read_LCIC_WIM_TXTBOX(cAMaxWeight, txtMaxWeight, fMaxWeight, Test_weight, gsCurResolutionFormat)
        If fMaxWeight < 0 Or fMaxWeight > fMaximumLoad Then
            fMaxWeight = CSng(0.7 * fMaximumLoad)
            txtMaxWeight.Text = fMaxWeight.ToString(gsCurResolutionFormat)
            txtMaxWeight.BackColor = Color.Yellow
        End If
        ' The default minimum weight is 20% of the maximum weight, so 21 gives 4.2. The minimum is
        ' checked only against 0 and capacity.
        Test_weight = CSng(0.2 * fMaxWeight)

        '2 )Find the fMinWeight.
        Call Read_LCIC_WIM_TXTBOX(cAMinWeight, txtMinWeight, fMinWeight, Test_weight, gsCurResolutionFormat)
        If fMinWeight < 0 Or fMinWeight > fMaximumLoad Then
            fMinWeight = CSng(0.2 * fMaxWeight)
            txtMinWeight.Text = fMinWeight.ToString(gsCurResolutionFormat)
            txtMinWeight.BackColor = Color.Yellow
        End If

        Call Read_LCIC_WIM_TXTBOX(cADelayInRange, txtDelayInRange, fDelayInRange, "1000", "0")

        Call Read_LCIC_WIM_TXTBOX(cADurationInRange, txtDurationInRange, fDurationInRange, "1000", "0")

        Call Read_LCIC_WIM_TXTBOX(cADelayOutOfRange, txtDelayOutOfRange, fDelayOutOfRange, "1000", "0")

        Call Read_LCIC_WIM_TXTBOX(cADurationOutOfRange, txtDurationOutOfRange, fDurationOutOfRange, "1000", "0")

        Call Read_LCIC_WIM_TXTBOX(cACorrectionFactor, txtCorrectionFactor, fCorrectionFactor, cDCorrectionFactor, "0.0000")

        ' fBoardCorrFactor keeps the factor as read from the board, separate from
        ' fCorrectionFactor.
        fBoardCorrFactor = fCorrectionFactor

        Call Read_LCIC_WIM_TXTBOX(cABufferSize, txtBufferSize, fBufferSize, "10", "0")

        Call Read_LCIC_WIM_TXTBOX(cAGraphNoiseSize, txtGraphNoiseSize, fGraphNoiseSize, cDGraphNoiseSize, "0")
        ' Both the graph noise size and the zero-on-sensor value get an offset of 100, so 50 gives
        ' 150.
        iGraphNoiseSize = fGraphNoiseSize + 100

        Call Read_LCIC_WIM_TXTBOX(cAZeroUponSensorIN, txtZeroUponSensorIN, fZeroUponSensorIN, "1000", "0")
        iZeroUponSensorIN = fZeroUponSensorIN + 100
        ' The zero-on-sensor time can be edited only while its check box is ticked.
        Me.txtZeroUponSensorIN.Enabled = Me.ChkZeroUponSensorIN.Checked
        Call Read_LCIC_WIM_TXTBOX(cAVolumeItems, txtVolumeItems, fVolumeItems, "10", "0")
        ' A volume outside fVolumeItems_min to fVolumeItems_Max is reset to 10 in both the field
        ' and the box.
        If fVolumeItems < fVolumeItems_min Or fVolumeItems > fVolumeItems_Max Then
            fVolumeItems = CSng("10")
            txtVolumeItems.Text = "10"
        End If
        Call Read_LCIC_WIM_TXTBOX(cASensorEndDelay, TxtSensorEndDelay, fSensorEndDelay, "200", "0")
        Call Read_LCIC_WIM_TXTBOX(cAShow_Reliability_Estimate, txtShow_Reliability_Estimate, iShow_Reliability_Estimate, "0", "0")
        Call Read_IgnoreINOUT_Unit()
    End Sub
	
End Class
