Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart3()
        '
        'LbLOutput2
        '
        Me.LbLOutput2.Location = New System.Drawing.Point(109, 15)
        Me.LbLOutput2.Name = "LbLOutput2" 
        Me.LbLOutput2.Size = New System.Drawing.Size(19, 22)
        Me.LbLOutput2.TabIndex = RJT_UNDER_OVER
        Me.LbLOutput2.Text = "2"
        Me.LbLOutput2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter 
        '
        'LbLOutput1
        '
        Me.LbLOutput1.BackColor = System.Drawing.Color.Red
        Me.LbLOutput1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D 
        Me.LbLOutput1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLOutput1.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LbLOutput1.Location = New System.Drawing.Point(74, 15)
        Me.LbLOutput1.Name = "LbLOutput1" 
        Me.LbLOutput1.Size = New System.Drawing.Size(18, 22)
        Me.LbLOutput1.TabIndex = N_Flag_N_W
        Me.LbLOutput1.Text = "1"
        Me.LbLOutput1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter 
        '
        'GrHistory
        '
        Me.GrHistory.BackColor = System.Drawing.SystemColors.ControlDark
        Me.GrHistory.Controls.Add(Me.LstbxHistory)
        Me.GrHistory.Location = New System.Drawing.Point(6, 14)
        Me.GrHistory.Name = "GrHistory" 
        Me.GrHistory.Size = New System.Drawing.Size(227, 399)
        Me.GrHistory.TabIndex = 142
        Me.GrHistory.TabStop = False
        Me.GrHistory.Text = "Last History"
        '
        'LstbxHistory
        '
        Me.LstbxHistory.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LstbxHistory.ItemHeight = 18
        Me.LstbxHistory.Location = New System.Drawing.Point(11, 16)
        Me.LstbxHistory.Name = "LstbxHistory" 
        Me.LstbxHistory.Size = New System.Drawing.Size(203, 346)
        Me.LstbxHistory.TabIndex = 0
        '
        'btnStartOperate
        '
        Me.btnStartOperate.Bevel.Style = NineRays.Win.Widgets.BevelStyle.None 
        Me.btnStartOperate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStartOperate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnStartOperate.HighlightColor = System.Drawing.Color.LightSteelBlue
        Me.btnStartOperate.Location = New System.Drawing.Point(cAINITbaseREADINGsize, ciApplStatusOperateStop)
        Me.btnStartOperate.Name = "btnStartOperate" 
        Me.btnStartOperate.Size = New System.Drawing.Size(86, 73)
        Me.btnStartOperate.TabIndex = 161
        Me.btnStartOperate.Text = "Start"
        '
        'LstbxHistoryWgt
        '
        Me.LstbxHistoryWgt.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LstbxHistoryWgt.ItemHeight = RJT_IN_OUT
        Me.LstbxHistoryWgt.Location = New System.Drawing.Point(830, 21)
        Me.LstbxHistoryWgt.Name = "LstbxHistoryWgt" 
        Me.LstbxHistoryWgt.Size = New System.Drawing.Size(86, 257)
        Me.LstbxHistoryWgt.TabIndex = 169
        Me.LstbxHistoryWgt.Visible = False
        '
        'LbLStartOperate
        '
        Me.LbLStartOperate.Location = New System.Drawing.Point(685, ciApplStatusOperateStop)
        Me.LbLStartOperate.Name = "LbLStartOperate" 
        Me.LbLStartOperate.Size = New System.Drawing.Size(207, 73)
        Me.LbLStartOperate.TabIndex = 172
        Me.LbLStartOperate.Text = "LbLStartOperate"
        Me.LbLStartOperate.Visible = False
        '
        'TabOperatorParamrters
        '
        Me.TabOperatorParamrters.Controls.Add(Me.GrZeroUponSensorIn)
        Me.TabOperatorParamrters.Controls.Add(Me.GrRejecting)
        Me.TabOperatorParamrters.Controls.Add(Me.GrLogFileName)
        Me.TabOperatorParamrters.Controls.Add(Me.GrCorrectionFactor)
        Me.TabOperatorParamrters.Controls.Add(Me.GrScaleTimingLastSumLimits)
        Me.TabOperatorParamrters.Controls.Add(Me.GrAveraging)
        Me.TabOperatorParamrters.Controls.Add(Me.ChkRejecting)
        Me.TabOperatorParamrters.Controls.Add(Me.LbLOperator_parameters_Info)
        Me.TabOperatorParamrters.Location = New System.Drawing.Point(4, 22)
        Me.TabOperatorParamrters.Name = "TabOperatorParamrters" 
        Me.TabOperatorParamrters.Size = New System.Drawing.Size(925, 428)
        Me.TabOperatorParamrters.TabIndex = 0
        Me.TabOperatorParamrters.Text = cTabNameOperatorParameters
        '
        'GrZeroUponSensorIn
        '
        Me.GrZeroUponSensorIn.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GrZeroUponSensorIn.Controls.Add(Me.LbLMEST)
        Me.GrZeroUponSensorIn.Controls.Add(Me.txtZeroUponSensorIN)
        Me.GrZeroUponSensorIn.Controls.Add(Me.ChkZeroUponSensorIN)
        Me.GrZeroUponSensorIn.Location = New System.Drawing.Point(150, 365)
        Me.GrZeroUponSensorIn.Name = "GrZeroUponSensorIn" 
        Me.GrZeroUponSensorIn.Size = New System.Drawing.Size(259, RJT_IN_OVER)
        Me.GrZeroUponSensorIn.TabIndex = 175
        Me.GrZeroUponSensorIn.TabStop = False
        Me.GrZeroUponSensorIn.Text = "Zero upon Sensor IN"
        '
        'LbLMEST
        '
        Me.LbLMEST.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.LbLMEST.Location = New System.Drawing.Point(117, 25)
        Me.LbLMEST.Name = "LbLMEST" 
        Me.LbLMEST.Size = New System.Drawing.Size(91, 19)
        Me.LbLMEST.TabIndex = 176
        Me.LbLMEST.Text = "MEST (ms) :"
        Me.LbLMEST.TextAlign = System.Drawing.ContentAlignment.MiddleRight 
        '
        'txtZeroUponSensorIN
        '
        Me.txtZeroUponSensorIN.Location = New System.Drawing.Point(213, 21)
        Me.txtZeroUponSensorIN.Name = "txtZeroUponSensorIN" 
        Me.txtZeroUponSensorIN.Size = New System.Drawing.Size(37, 22)
        Me.txtZeroUponSensorIN.TabIndex = 175
        Me.txtZeroUponSensorIN.Text = "500"
        '
        'ChkZeroUponSensorIN
        '
        Me.ChkZeroUponSensorIN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkZeroUponSensorIN.Location = New System.Drawing.Point(N_Flag_N_W, 21)
        Me.ChkZeroUponSensorIN.Name = "ChkZeroUponSensorIN" 
        Me.ChkZeroUponSensorIN.Size = New System.Drawing.Size(GrGraph_Top_Catch, RJT_IN_OUT)
        Me.ChkZeroUponSensorIN.TabIndex = 173
        Me.ChkZeroUponSensorIN.Text = "Activate"
        '
        'GrRejecting
        '
        Me.GrRejecting.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GrRejecting.Controls.Add(Me.GrRejectTypes)
        Me.GrRejecting.Controls.Add(Me.GrOutputsTiming)
        Me.GrRejecting.Location = New System.Drawing.Point(503, 20)
        Me.GrRejecting.Name = "GrRejecting" 
        Me.GrRejecting.Size = New System.Drawing.Size(415, 251)
        Me.GrRejecting.TabIndex = 171
        Me.GrRejecting.TabStop = False
        Me.GrRejecting.Text = "Range Rejecting Options"
        '
        'GrRejectTypes
        '
        Me.GrRejectTypes.BackColor = System.Drawing.SystemColors.Control
        Me.GrRejectTypes.Controls.Add(Me.rbUnder_Over)
        Me.GrRejectTypes.Controls.Add(Me.rbInside_Under)
        Me.GrRejectTypes.Controls.Add(Me.rbInside_Over)
        Me.GrRejectTypes.Controls.Add(Me.rbInside_Outside)
        Me.GrRejectTypes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrRejectTypes.Location = New System.Drawing.Point(8, 26)
        Me.GrRejectTypes.Name = "GrRejectTypes" 
        Me.GrRejectTypes.Size = New System.Drawing.Size(398, GrGraph_Top_Catch)
        Me.GrRejectTypes.TabIndex = 173
        Me.GrRejectTypes.TabStop = False
        Me.GrRejectTypes.Text = "Rejection Types (Cases leading to Output2 / Output3)"
        '
        'rbUnder_Over
        '
        Me.rbUnder_Over.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.rbUnder_Over.Location = New System.Drawing.Point(222, 22)
        Me.rbUnder_Over.Name = "rbUnder_Over" 
        Me.rbUnder_Over.Size = New System.Drawing.Size(134, 24)
        Me.rbUnder_Over.TabIndex = 3
        Me.rbUnder_Over.Text = "Under / Over"
        '
        'rbInside_Under
        '
        Me.rbInside_Under.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.rbInside_Under.Location = New System.Drawing.Point(18, 56)
        Me.rbInside_Under.Name = "rbInside_Under" 
        Me.rbInside_Under.Size = New System.Drawing.Size(142, 24)
        Me.rbInside_Under.TabIndex = 2
        Me.rbInside_Under.Text = "Inside / Under"
        '
        'rbInside_Over
        '
        Me.rbInside_Over.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.rbInside_Over.Location = New System.Drawing.Point(222, 56)
        Me.rbInside_Over.Name = "rbInside_Over" 
        Me.rbInside_Over.Size = New System.Drawing.Size(134, 24)
        Me.rbInside_Over.TabIndex = 1
        Me.rbInside_Over.Text = "Inside / Over"
        '
        'rbInside_Outside
        '
        Me.rbInside_Outside.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.rbInside_Outside.Location = New System.Drawing.Point(18, 22)
        Me.rbInside_Outside.Name = "rbInside_Outside" 
        Me.rbInside_Outside.Size = New System.Drawing.Size(152, 24)
        Me.rbInside_Outside.TabIndex = 0
        Me.rbInside_Outside.Text = "Inside / Outside"
        '
        'GrOutputsTiming
        '
        Me.GrOutputsTiming.BackColor = System.Drawing.SystemColors.Control
        Me.GrOutputsTiming.Controls.Add(Me.GrOutput2Timing)
        Me.GrOutputsTiming.Controls.Add(Me.GrOutput3Timing)
        Me.GrOutputsTiming.Location = New System.Drawing.Point(8, 120)
        Me.GrOutputsTiming.Name = "GrOutputsTiming" 
        Me.GrOutputsTiming.Size = New System.Drawing.Size(398, 118)
        Me.GrOutputsTiming.TabIndex = 171
        Me.GrOutputsTiming.TabStop = False
        Me.GrOutputsTiming.Text = "Outputs Timing (ms)"
        '
        'GrOutput2Timing
        '
        Me.GrOutput2Timing.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GrOutput2Timing.Controls.Add(Me.txtDurationInRange)
        Me.GrOutput2Timing.Controls.Add(Me.txtDelayInRange)
        Me.GrOutput2Timing.Controls.Add(Me.LbLDurationInRange)
        Me.GrOutput2Timing.Controls.Add(Me.LbLDelayInRange)
        Me.GrOutput2Timing.Location = New System.Drawing.Point(10, RJT_IN_OUT)
        Me.GrOutput2Timing.Name = "GrOutput2Timing" 
        Me.GrOutput2Timing.Size = New System.Drawing.Size(175, 83)
        Me.GrOutput2Timing.TabIndex = RJT_UNDER_OVER
        Me.GrOutput2Timing.TabStop = False
        Me.GrOutput2Timing.Text = "In Range  (Output2)"
        '
        'txtDurationInRange
        '
        Me.txtDurationInRange.Location = New System.Drawing.Point(94, 51)
        Me.txtDurationInRange.Name = "txtDurationInRange" 
        Me.txtDurationInRange.Size = New System.Drawing.Size(67, 22)
        Me.txtDurationInRange.TabIndex = 4
        Me.txtDurationInRange.Text = cD_CowThreshold_Out
        '
        'txtDelayInRange
        '
        Me.txtDelayInRange.Location = New System.Drawing.Point(94, 18)
        Me.txtDelayInRange.Name = "txtDelayInRange" 
        Me.txtDelayInRange.Size = New System.Drawing.Size(69, 22)
        Me.txtDelayInRange.TabIndex = 0
        Me.txtDelayInRange.Text = cD_CowThreshold_Out
        '
        'LbLDurationInRange
        '
        Me.LbLDurationInRange.Location = New System.Drawing.Point(N_Flag_N_W, RJT_IN_OVER)
        Me.LbLDurationInRange.Name = "LbLDurationInRange" 
        Me.LbLDurationInRange.Size = New System.Drawing.Size(72, 21)
        Me.LbLDurationInRange.TabIndex = 5
        Me.LbLDurationInRange.Text = "Duration:"
        Me.LbLDurationInRange.TextAlign = System.Drawing.ContentAlignment.TopRight 
        '
        'LbLDelayInRange
        '
        Me.LbLDelayInRange.Location = New System.Drawing.Point(N_Flag_N_W, RJT_IN_OUT)
        Me.LbLDelayInRange.Name = "LbLDelayInRange" 
        Me.LbLDelayInRange.Size = New System.Drawing.Size(72, 21)
        Me.LbLDelayInRange.TabIndex = 3
        Me.LbLDelayInRange.Text = "Delay:"
        Me.LbLDelayInRange.TextAlign = System.Drawing.ContentAlignment.TopRight 
        '
        'GrOutput3Timing
        '
        Me.GrOutput3Timing.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GrOutput3Timing.Controls.Add(Me.txtDurationOutOfRange)
        Me.GrOutput3Timing.Controls.Add(Me.txtDelayOutOfRange)
        Me.GrOutput3Timing.Controls.Add(Me.LbLDurationOutOfRange)
        Me.GrOutput3Timing.Controls.Add(Me.LbLDelayOutOfRange)
        Me.GrOutput3Timing.Location = New System.Drawing.Point(190, RJT_IN_OUT)
        Me.GrOutput3Timing.Name = "GrOutput3Timing" 
        Me.GrOutput3Timing.Size = New System.Drawing.Size(175, 83)
        Me.GrOutput3Timing.TabIndex = 1
        Me.GrOutput3Timing.TabStop = False
        Me.GrOutput3Timing.Text = "Out of Range (Output3)"
        '
        'txtDurationOutOfRange
        '
        Me.txtDurationOutOfRange.Location = New System.Drawing.Point(ciApplStatusOperateStop, 51)
        Me.txtDurationOutOfRange.Name = "txtDurationOutOfRange" 
        Me.txtDurationOutOfRange.Size = New System.Drawing.Size(61, 22)
        Me.txtDurationOutOfRange.TabIndex = 4
        Me.txtDurationOutOfRange.Text = cD_CowThreshold_Out
        '
        'txtDelayOutOfRange
        '
        Me.txtDelayOutOfRange.Location = New System.Drawing.Point(ciApplStatusOperateStop, 18)
        Me.txtDelayOutOfRange.Name = "txtDelayOutOfRange" 
        Me.txtDelayOutOfRange.Size = New System.Drawing.Size(61, 22)
        Me.txtDelayOutOfRange.TabIndex = 0
        Me.txtDelayOutOfRange.Text = cD_CowThreshold_Out
        '
        'LbLDurationOutOfRange
        '
        Me.LbLDurationOutOfRange.Location = New System.Drawing.Point(22, 55)
        Me.LbLDurationOutOfRange.Name = "LbLDurationOutOfRange" 
        Me.LbLDurationOutOfRange.Size = New System.Drawing.Size(76, 21)
        Me.LbLDurationOutOfRange.TabIndex = 5
        Me.LbLDurationOutOfRange.Text = "Duration:"
        Me.LbLDurationOutOfRange.TextAlign = System.Drawing.ContentAlignment.TopRight 
        '
        'LbLDelayOutOfRange
        '
        Me.LbLDelayOutOfRange.Location = New System.Drawing.Point(22, RJT_IN_OUT)
        Me.LbLDelayOutOfRange.Name = "LbLDelayOutOfRange" 
        Me.LbLDelayOutOfRange.Size = New System.Drawing.Size(76, 21)
        Me.LbLDelayOutOfRange.TabIndex = 3
        Me.LbLDelayOutOfRange.Text = "Delay:"
        Me.LbLDelayOutOfRange.TextAlign = System.Drawing.ContentAlignment.TopRight 
        '
        'GrLogFileName
        '
        Me.GrLogFileName.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GrLogFileName.Controls.Add(Me.txtLogFileName)
        Me.GrLogFileName.Location = New System.Drawing.Point(533, 365)
        Me.GrLogFileName.Name = "GrLogFileName" 
        Me.GrLogFileName.Size = New System.Drawing.Size(164, RJT_IN_OVER)
        Me.GrLogFileName.TabIndex = 169
        Me.GrLogFileName.TabStop = False
        Me.GrLogFileName.Text = "Log File Name"
        Me.GrLogFileName.Visible = False
        '
        'txtLogFileName
        '
        Me.txtLogFileName.Location = New System.Drawing.Point(14, 21)
        Me.txtLogFileName.Name = "txtLogFileName" 
        Me.txtLogFileName.Size = New System.Drawing.Size(134, 22)
        Me.txtLogFileName.TabIndex = 15
        Me.txtLogFileName.Text = "ChW_Log_File_Name"
        '
        'GrCorrectionFactor
        '
        Me.GrCorrectionFactor.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GrCorrectionFactor.Controls.Add(Me.txtCorrectionFactor)
        Me.GrCorrectionFactor.Location = New System.Drawing.Point(14, 365)
        Me.GrCorrectionFactor.Name = "GrCorrectionFactor" 
        Me.GrCorrectionFactor.Size = New System.Drawing.Size(134, RJT_IN_OVER)
        Me.GrCorrectionFactor.TabIndex = 168
        Me.GrCorrectionFactor.TabStop = False
        Me.GrCorrectionFactor.Text = "Correction Factor"
        '
        'txtCorrectionFactor
        '
        Me.txtCorrectionFactor.Location = New System.Drawing.Point(31, 21)
        Me.txtCorrectionFactor.Name = "txtCorrectionFactor" 
        Me.txtCorrectionFactor.Size = New System.Drawing.Size(65, 22)
        Me.txtCorrectionFactor.TabIndex = 9
        Me.txtCorrectionFactor.Text = cDCorrectionFactor
        '
        'GrScaleTimingLastSumLimits
        '
        Me.GrScaleTimingLastSumLimits.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GrScaleTimingLastSumLimits.Controls.Add(Me.GrLargeBoxes)
        Me.GrScaleTimingLastSumLimits.Controls.Add(Me.GrWeight_Limits)
        Me.GrScaleTimingLastSumLimits.Controls.Add(Me.GrLastSummaryLimits)
        Me.GrScaleTimingLastSumLimits.Controls.Add(Me.GrScaleTiming)
        Me.GrScaleTimingLastSumLimits.Location = New System.Drawing.Point(N_Flag_N_W, 20)
        Me.GrScaleTimingLastSumLimits.Name = "GrScaleTimingLastSumLimits" 
        Me.GrScaleTimingLastSumLimits.Size = New System.Drawing.Size(485, 331)
        Me.GrScaleTimingLastSumLimits.TabIndex = 6
        Me.GrScaleTimingLastSumLimits.TabStop = False
        '
        'GrLargeBoxes
        '
        Me.GrLargeBoxes.BackColor = System.Drawing.SystemColors.Control
        Me.GrLargeBoxes.Controls.Add(Me.LbLMinTBS)
        Me.GrLargeBoxes.Controls.Add(Me.txtMinTBS)
        Me.GrLargeBoxes.Controls.Add(Me.LbLExtra_Time)
        Me.GrLargeBoxes.Controls.Add(Me.txtExtra_Time)
        Me.GrLargeBoxes.Controls.Add(Me.LbLTBS)
        Me.GrLargeBoxes.Controls.Add(Me.txtTBS)
        Me.GrLargeBoxes.Location = New System.Drawing.Point(286, 198)
        Me.GrLargeBoxes.Name = "GrLargeBoxes" 
        Me.GrLargeBoxes.Size = New System.Drawing.Size(186, 123)
        Me.GrLargeBoxes.TabIndex = 21
        Me.GrLargeBoxes.TabStop = False
        Me.GrLargeBoxes.Text = "Large Boxes"
        '
        'LbLMinTBS
        '
        Me.LbLMinTBS.BackColor = System.Drawing.SystemColors.Control
        Me.LbLMinTBS.Location = New System.Drawing.Point(14, 65)
        Me.LbLMinTBS.Name = "LbLMinTBS" 
        Me.LbLMinTBS.Size = New System.Drawing.Size(113, 18)
        Me.LbLMinTBS.TabIndex = 25
        Me.LbLMinTBS.Text = "TBS Alert (ms) :"
        Me.LbLMinTBS.TextAlign = System.Drawing.ContentAlignment.MiddleRight 
        '
        'txtMinTBS
        '
        Me.txtMinTBS.Location = New System.Drawing.Point(132, 62)
        Me.txtMinTBS.Name = "txtMinTBS" 
        Me.txtMinTBS.Size = New System.Drawing.Size(RJT_IN_UNDER, 22)
        Me.txtMinTBS.TabIndex = 24
        Me.txtMinTBS.Text = "80"
        '
        'LbLExtra_Time
        '
        Me.LbLExtra_Time.BackColor = System.Drawing.SystemColors.Control
        Me.LbLExtra_Time.Location = New System.Drawing.Point(N_Flag_N_W, 95)
        Me.LbLExtra_Time.Name = "LbLExtra_Time" 
        Me.LbLExtra_Time.Size = New System.Drawing.Size(115, 18)
        Me.LbLExtra_Time.TabIndex = RJT_IN_OUT
        Me.LbLExtra_Time.Text = "Extra Length (%) :"
        Me.LbLExtra_Time.TextAlign = System.Drawing.ContentAlignment.MiddleRight 
        '
        'txtExtra_Time
        '
        Me.txtExtra_Time.Location = New System.Drawing.Point(132, 92)
        Me.txtExtra_Time.Name = "txtExtra_Time" 
        Me.txtExtra_Time.Size = New System.Drawing.Size(RJT_IN_UNDER, 22)
        Me.txtExtra_Time.TabIndex = 22
        Me.txtExtra_Time.Text = "20"
        '
        'LbLTBS
        '
        Me.LbLTBS.BackColor = System.Drawing.SystemColors.Control
        Me.LbLTBS.Location = New System.Drawing.Point(14, 32)
        Me.LbLTBS.Name = "LbLTBS" 
        Me.LbLTBS.Size = New System.Drawing.Size(113, 19)
        Me.LbLTBS.TabIndex = 21
        Me.LbLTBS.Text = "TBS Large (ms) :"
        Me.LbLTBS.TextAlign = System.Drawing.ContentAlignment.MiddleRight 
        '
        'txtTBS
        '
        Me.txtTBS.Location = New System.Drawing.Point(132, 30)
        Me.txtTBS.Name = "txtTBS" 
        Me.txtTBS.Size = New System.Drawing.Size(RJT_IN_UNDER, 22)
        Me.txtTBS.TabIndex = 20
        Me.txtTBS.Text = cDTBS
        '
        'GrWeight_Limits
        '
        Me.GrWeight_Limits.BackColor = System.Drawing.SystemColors.Control
        Me.GrWeight_Limits.Controls.Add(Me.txtMinWeight)
        Me.GrWeight_Limits.Controls.Add(Me.LbLMinWeight)
        Me.GrWeight_Limits.Controls.Add(Me.txtMaxWeight)
        Me.GrWeight_Limits.Controls.Add(Me.LbLMaxWeight)
        Me.GrWeight_Limits.Location = New System.Drawing.Point(286, 99)
        Me.GrWeight_Limits.Name = "GrWeight_Limits" 
        Me.GrWeight_Limits.Size = New System.Drawing.Size(186, 76)
        Me.GrWeight_Limits.TabIndex = 3
        Me.GrWeight_Limits.TabStop = False
        Me.GrWeight_Limits.Text = "Valid Weight Limits (ton)"
        '
        'txtMinWeight
        '
        Me.txtMinWeight.Location = New System.Drawing.Point(98, 44)
        Me.txtMinWeight.Name = "txtMinWeight" 
        Me.txtMinWeight.Size = New System.Drawing.Size(65, 22)
        Me.txtMinWeight.TabIndex = 8
        Me.txtMinWeight.Text = cDExtra_Time
        '
        'LbLMinWeight
        '
        Me.LbLMinWeight.Location = New System.Drawing.Point(46, 48)
        Me.LbLMinWeight.Name = "LbLMinWeight" 
        Me.LbLMinWeight.Size = New System.Drawing.Size(RJT_IN_UNDER, 17)
        Me.LbLMinWeight.TabIndex = 9
        Me.LbLMinWeight.Text = "Min.:"
        '
        'txtMaxWeight
        '
        Me.txtMaxWeight.Location = New System.Drawing.Point(98, 16)
        Me.txtMaxWeight.Name = "txtMaxWeight" 
        Me.txtMaxWeight.Size = New System.Drawing.Size(65, 22)
        Me.txtMaxWeight.TabIndex = 6
        Me.txtMaxWeight.Text = cD_CowThreshold_Out
        '
        'LbLMaxWeight
        '
        Me.LbLMaxWeight.Location = New System.Drawing.Point(46, 21)
        Me.LbLMaxWeight.Name = "LbLMaxWeight" 
        Me.LbLMaxWeight.Size = New System.Drawing.Size(42, 16)
        Me.LbLMaxWeight.TabIndex = 7
        Me.LbLMaxWeight.Text = "Max.:"
        '
        'GrLastSummaryLimits
        '
        Me.GrLastSummaryLimits.BackColor = System.Drawing.SystemColors.Control
        Me.GrLastSummaryLimits.Controls.Add(Me.LbLVolumeItems)
        Me.GrLastSummaryLimits.Controls.Add(Me.Label13)
        Me.GrLastSummaryLimits.Controls.Add(Me.txtVolumeItems)
        Me.GrLastSummaryLimits.Location = New System.Drawing.Point(286, 25)
        Me.GrLastSummaryLimits.Name = "GrLastSummaryLimits" 
        Me.GrLastSummaryLimits.Size = New System.Drawing.Size(186, 48)
        Me.GrLastSummaryLimits.TabIndex = 2
        Me.GrLastSummaryLimits.TabStop = False
        Me.GrLastSummaryLimits.Text = " Last History Size"
        '
        'LbLVolumeItems
        '
        Me.LbLVolumeItems.Location = New System.Drawing.Point(RJT_UNDER_OVER, 21)
        Me.LbLVolumeItems.Name = "LbLVolumeItems" 
        Me.LbLVolumeItems.Size = New System.Drawing.Size(66, 21)
        Me.LbLVolumeItems.TabIndex = 3
        Me.LbLVolumeItems.Text = "Volume:"
        Me.LbLVolumeItems.TextAlign = System.Drawing.ContentAlignment.MiddleLeft 
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(134, 21)
        Me.Label13.Name = "Label13" 
        Me.Label13.Size = New System.Drawing.Size(40, 21)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "Items"
        '
        'txtVolumeItems
        '
        Me.txtVolumeItems.Location = New System.Drawing.Point(86, 18)
        Me.txtVolumeItems.Name = "txtVolumeItems" 
        Me.txtVolumeItems.Size = New System.Drawing.Size(38, 22)
        Me.txtVolumeItems.TabIndex = 0
        Me.txtVolumeItems.Text = "100"
        '
        'GrScaleTiming
        '
        Me.GrScaleTiming.BackColor = System.Drawing.SystemColors.Control
        Me.GrScaleTiming.Controls.Add(Me.txtIntegration)
        Me.GrScaleTiming.Controls.Add(Me.LbLIntegration)
        Me.GrScaleTiming.Controls.Add(Me.txtIgnoreINOUTUnit)
        Me.GrScaleTiming.Controls.Add(Me.ChkIgnoreOUT_Unit)
        Me.GrScaleTiming.Controls.Add(Me.ChkIgnoreIN_Unit)
        Me.GrScaleTiming.Controls.Add(Me.txtMax_Gap_Time)
        Me.GrScaleTiming.Controls.Add(Me.LbLMax_Gap_Time)
        Me.GrScaleTiming.Controls.Add(Me.txtNoiseCycle)
        Me.GrScaleTiming.Controls.Add(Me.LbLNoiseCycle)
        Me.GrScaleTiming.Controls.Add(Me.LbLMaxTimeOnScale)
        Me.GrScaleTiming.Controls.Add(Me.txtSensorMinTime)
        Me.GrScaleTiming.Controls.Add(Me.LbLSensorMinTime)
        Me.GrScaleTiming.Controls.Add(Me.txtIgnoreOUT_time_ms)
        Me.GrScaleTiming.Controls.Add(Me.LbLIgnoreOUT_time_ms)
        Me.GrScaleTiming.Controls.Add(Me.txtSensorMaxTime)
        Me.GrScaleTiming.Controls.Add(Me.LbLSensorMaxTime)
        Me.GrScaleTiming.Controls.Add(Me.txtMaxTimeOnScale)
        Me.GrScaleTiming.Controls.Add(Me.txtSensorTimeout)
        Me.GrScaleTiming.Controls.Add(Me.LbLSensorTimeout)
        Me.GrScaleTiming.Controls.Add(Me.txtMinTimeOnScale)
        Me.GrScaleTiming.Controls.Add(Me.txtIgnoreIN_time)
        Me.GrScaleTiming.Controls.Add(Me.LbLMinTimeOnScale)
        Me.GrScaleTiming.Controls.Add(Me.LbLIgnoreIN_time)
        Me.GrScaleTiming.Controls.Add(Me.LbLIgnoreInOutPanel)
        Me.GrScaleTiming.Location = New System.Drawing.Point(N_Flag_N_W, 27)
        Me.GrScaleTiming.Name = "GrScaleTiming" 
        Me.GrScaleTiming.Size = New System.Drawing.Size(264, 294)
        Me.GrScaleTiming.TabIndex = 1
        Me.GrScaleTiming.TabStop = False
        Me.GrScaleTiming.Text = "Timing (ms)"
        '
        'txtIntegration
        '
        Me.txtIntegration.Location = New System.Drawing.Point(202, 268)
        Me.txtIntegration.Name = "txtIntegration" 
        Me.txtIntegration.Size = New System.Drawing.Size(ci_MaxItemsLastGraph, 22)
        Me.txtIntegration.TabIndex = 177
        Me.txtIntegration.Text = "1"
        '
        'LbLIntegration
        '
        Me.LbLIntegration.Location = New System.Drawing.Point(76, 274)
        Me.LbLIntegration.Name = "LbLIntegration" 
        Me.LbLIntegration.Size = New System.Drawing.Size(121, 15)
        Me.LbLIntegration.TabIndex = 178
        Me.LbLIntegration.Text = "Integration:"
        Me.LbLIntegration.TextAlign = System.Drawing.ContentAlignment.MiddleRight 
        '
        'txtIgnoreINOUTUnit
        '
        Me.txtIgnoreINOUTUnit.Location = New System.Drawing.Point(17, 201)
        Me.txtIgnoreINOUTUnit.Name = "txtIgnoreINOUTUnit" 
        Me.txtIgnoreINOUTUnit.Size = New System.Drawing.Size(32, 22)
        Me.txtIgnoreINOUTUnit.TabIndex = 176
        Me.txtIgnoreINOUTUnit.Text = "20"
        Me.txtIgnoreINOUTUnit.Visible = False
        '
        'ChkIgnoreOUT_Unit
        '
        Me.ChkIgnoreOUT_Unit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkIgnoreOUT_Unit.Location = New System.Drawing.Point(197, 216)
        Me.ChkIgnoreOUT_Unit.Name = "ChkIgnoreOUT_Unit" 
        Me.ChkIgnoreOUT_Unit.RightToLeft = System.Windows.Forms.RightToLeft.Yes 
        Me.ChkIgnoreOUT_Unit.Size = New System.Drawing.Size(48, 17)
        Me.ChkIgnoreOUT_Unit.TabIndex = 175
        Me.ChkIgnoreOUT_Unit.Text = "%"
        '
        'ChkIgnoreIN_Unit
        '
        Me.ChkIgnoreIN_Unit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkIgnoreIN_Unit.Location = New System.Drawing.Point(197, 188)
        Me.ChkIgnoreIN_Unit.Name = "ChkIgnoreIN_Unit" 
        Me.ChkIgnoreIN_Unit.RightToLeft = System.Windows.Forms.RightToLeft.Yes 
        Me.ChkIgnoreIN_Unit.Size = New System.Drawing.Size(48, 17)
        Me.ChkIgnoreIN_Unit.TabIndex = 174
        Me.ChkIgnoreIN_Unit.Text = "%"
        '
        'txtMax_Gap_Time
        '
        Me.txtMax_Gap_Time.Location = New System.Drawing.Point(202, 240)
        Me.txtMax_Gap_Time.Name = "txtMax_Gap_Time" 
        Me.txtMax_Gap_Time.Size = New System.Drawing.Size(ci_MaxItemsLastGraph, 22)
        Me.txtMax_Gap_Time.TabIndex = 20
        Me.txtMax_Gap_Time.Text = "0"
        '
        'LbLMax_Gap_Time
        '
        Me.LbLMax_Gap_Time.Location = New System.Drawing.Point(76, 246)
        Me.LbLMax_Gap_Time.Name = "LbLMax_Gap_Time" 
        Me.LbLMax_Gap_Time.Size = New System.Drawing.Size(121, 15)
        Me.LbLMax_Gap_Time.TabIndex = 21
        Me.LbLMax_Gap_Time.Text = "Max Gap Time:"
        Me.LbLMax_Gap_Time.TextAlign = System.Drawing.ContentAlignment.MiddleRight 
        '
        'txtNoiseCycle
        '
        Me.txtNoiseCycle.Location = New System.Drawing.Point(202, 68)
        Me.txtNoiseCycle.Name = "txtNoiseCycle" 
        Me.txtNoiseCycle.Size = New System.Drawing.Size(ci_MaxItemsLastGraph, 22)
        Me.txtNoiseCycle.TabIndex = 18
        Me.txtNoiseCycle.Text = "0"
        '
        'LbLNoiseCycle
        '
        Me.LbLNoiseCycle.Location = New System.Drawing.Point(113, 72)
        Me.LbLNoiseCycle.Name = "LbLNoiseCycle" 
        Me.LbLNoiseCycle.Size = New System.Drawing.Size(83, 17)
        Me.LbLNoiseCycle.TabIndex = 19
        Me.LbLNoiseCycle.Text = "Noise Cycle:"
        Me.LbLNoiseCycle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter 
        '
        'LbLMaxTimeOnScale
        '
        Me.LbLMaxTimeOnScale.Location = New System.Drawing.Point(N_Flag_N_W, 20)
        Me.LbLMaxTimeOnScale.Name = "LbLMaxTimeOnScale" 
        Me.LbLMaxTimeOnScale.Size = New System.Drawing.Size(187, 17)
        Me.LbLMaxTimeOnScale.TabIndex = 9
        Me.LbLMaxTimeOnScale.Text = "Max. Relevant Time on Scale:"
        Me.LbLMaxTimeOnScale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft 
        '
        'txtSensorMinTime
        '
        Me.txtSensorMinTime.Location = New System.Drawing.Point(202, 124)
        Me.txtSensorMinTime.Name = "txtSensorMinTime" 
        Me.txtSensorMinTime.Size = New System.Drawing.Size(ci_MaxItemsLastGraph, 22)
        Me.txtSensorMinTime.TabIndex = 16
        Me.txtSensorMinTime.Text = "10"
        '
        'LbLSensorMinTime
        '
        Me.LbLSensorMinTime.Location = New System.Drawing.Point(62, 128)
        Me.LbLSensorMinTime.Name = "LbLSensorMinTime" 
        Me.LbLSensorMinTime.Size = New System.Drawing.Size(135, 17)
        Me.LbLSensorMinTime.TabIndex = 17
        Me.LbLSensorMinTime.Text = "Min. Time on Sensor:"
        Me.LbLSensorMinTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight 
        '
        'txtIgnoreOUT_time_ms
        '
        Me.txtIgnoreOUT_time_ms.Location = New System.Drawing.Point(139, 212)
        Me.txtIgnoreOUT_time_ms.Name = "txtIgnoreOUT_time_ms" 
        Me.txtIgnoreOUT_time_ms.Size = New System.Drawing.Size(51, 22)
        Me.txtIgnoreOUT_time_ms.TabIndex = 14
        Me.txtIgnoreOUT_time_ms.Text = "81"
        '
        'LbLIgnoreOUT_time_ms
        '
        Me.LbLIgnoreOUT_time_ms.Location = New System.Drawing.Point(ci_MaxItemsLastGraph, 216)
        Me.LbLIgnoreOUT_time_ms.Name = "LbLIgnoreOUT_time_ms" 
        Me.LbLIgnoreOUT_time_ms.Size = New System.Drawing.Size(84, 15)
        Me.LbLIgnoreOUT_time_ms.TabIndex = 15
        Me.LbLIgnoreOUT_time_ms.Text = "Ignore OUT:"
        Me.LbLIgnoreOUT_time_ms.TextAlign = System.Drawing.ContentAlignment.MiddleRight 
        '
        'txtSensorMaxTime
        '
        Me.txtSensorMaxTime.Location = New System.Drawing.Point(202, 98)
        Me.txtSensorMaxTime.Name = "txtSensorMaxTime" 
        Me.txtSensorMaxTime.Size = New System.Drawing.Size(ci_MaxItemsLastGraph, 22)
        Me.txtSensorMaxTime.TabIndex = N_Flag_N_W
        Me.txtSensorMaxTime.Text = "500"
        '
        'LbLSensorMaxTime
        '
        Me.LbLSensorMaxTime.Location = New System.Drawing.Point(55, ciApplStatusOperateStop)
        Me.LbLSensorMaxTime.Name = "LbLSensorMaxTime" 
        Me.LbLSensorMaxTime.Size = New System.Drawing.Size(142, 17)
        Me.LbLSensorMaxTime.TabIndex = RJT_UNDER_OVER
        Me.LbLSensorMaxTime.Text = "Max. Time on Sensor:"
        Me.LbLSensorMaxTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight 
        '
        'txtMaxTimeOnScale
        '
        Me.txtMaxTimeOnScale.Location = New System.Drawing.Point(202, 14)
        Me.txtMaxTimeOnScale.Name = "txtMaxTimeOnScale" 
        Me.txtMaxTimeOnScale.Size = New System.Drawing.Size(ci_MaxItemsLastGraph, 22)
        Me.txtMaxTimeOnScale.TabIndex = 8
        Me.txtMaxTimeOnScale.Text = "1000"
        '
        'txtSensorTimeout
        '
        Me.txtSensorTimeout.Location = New System.Drawing.Point(202, 150)
        Me.txtSensorTimeout.Name = "txtSensorTimeout" 
        Me.txtSensorTimeout.Size = New System.Drawing.Size(ci_MaxItemsLastGraph, 22)
        Me.txtSensorTimeout.TabIndex = 6
        Me.txtSensorTimeout.Text = "1000"
        '
        'LbLSensorTimeout
        '
        Me.LbLSensorTimeout.Location = New System.Drawing.Point(77, 156)
        Me.LbLSensorTimeout.Name = "LbLSensorTimeout" 
        Me.LbLSensorTimeout.Size = New System.Drawing.Size(120, 17)
        Me.LbLSensorTimeout.TabIndex = 7
        Me.LbLSensorTimeout.Text = "Sensor Timeout:"
        Me.LbLSensorTimeout.TextAlign = System.Drawing.ContentAlignment.MiddleRight 
        '
        'txtMinTimeOnScale
        '
        Me.txtMinTimeOnScale.Location = New System.Drawing.Point(202, 42)
        Me.txtMinTimeOnScale.Name = "txtMinTimeOnScale" 
        Me.txtMinTimeOnScale.Size = New System.Drawing.Size(ci_MaxItemsLastGraph, 22)
        Me.txtMinTimeOnScale.TabIndex = 4
        Me.txtMinTimeOnScale.Text = cD_CowThreshold_Out
        '
        'txtIgnoreIN_time
        '
        Me.txtIgnoreIN_time.Location = New System.Drawing.Point(139, 184)
        Me.txtIgnoreIN_time.Name = "txtIgnoreIN_time" 
        Me.txtIgnoreIN_time.Size = New System.Drawing.Size(51, 22)
        Me.txtIgnoreIN_time.TabIndex = 0
        Me.txtIgnoreIN_time.Text = "20"
        '
        'LbLMinTimeOnScale
        '
        Me.LbLMinTimeOnScale.Location = New System.Drawing.Point(N_Flag_N_W, 46)
        Me.LbLMinTimeOnScale.Name = "LbLMinTimeOnScale" 
        Me.LbLMinTimeOnScale.Size = New System.Drawing.Size(182, 17)
        Me.LbLMinTimeOnScale.TabIndex = 5
        Me.LbLMinTimeOnScale.Text = "Min. Relevant Time on Scale:"
        Me.LbLMinTimeOnScale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft 
        '
        'LbLIgnoreIN_time
        '
        Me.LbLIgnoreIN_time.Location = New System.Drawing.Point(67, 190)
        Me.LbLIgnoreIN_time.Name = "LbLIgnoreIN_time" 
        Me.LbLIgnoreIN_time.Size = New System.Drawing.Size(66, 15)
        Me.LbLIgnoreIN_time.TabIndex = 3
        Me.LbLIgnoreIN_time.Text = "Ignore IN:"
        Me.LbLIgnoreIN_time.TextAlign = System.Drawing.ContentAlignment.MiddleRight 
        '
        'LbLIgnoreInOutPanel
        '
        Me.LbLIgnoreInOutPanel.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.LbLIgnoreInOutPanel.Location = New System.Drawing.Point(N_Flag_N_W, 178)
        Me.LbLIgnoreInOutPanel.Name = "LbLIgnoreInOutPanel" 
        Me.LbLIgnoreInOutPanel.Size = New System.Drawing.Size(246, 59)
        Me.LbLIgnoreInOutPanel.TabIndex = 22
        Me.LbLIgnoreInOutPanel.TextAlign = System.Drawing.ContentAlignment.MiddleRight 
        '
        'GrAveraging
        '
        Me.GrAveraging.Controls.Add(Me.txtGraphNoiseSize)
        Me.GrAveraging.Controls.Add(Me.txtShow_Reliability_Estimate)
        Me.GrAveraging.Controls.Add(Me.TxtSensorEndDelay)
        Me.GrAveraging.Controls.Add(Me.txtBufferSize)
        Me.GrAveraging.Location = New System.Drawing.Point(cANoiseCycle, 295)
        Me.GrAveraging.Name = "GrAveraging" 
        Me.GrAveraging.Size = New System.Drawing.Size(113, 120)
        Me.GrAveraging.TabIndex = 16
        Me.GrAveraging.TabStop = False
        Me.GrAveraging.Text = "Averaging"
    End Sub

#End Region

End Class
