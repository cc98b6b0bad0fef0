Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
        Me.GrAveraging.Visible = False
        Me.txtGraphNoiseSize.Location = New System.Drawing.Point(58, 83)
        Me.txtGraphNoiseSize.Name = "txtGraphNoiseSize"
        Me.txtGraphNoiseSize.Size = New System.Drawing.Size(38, 22)
        Me.txtGraphNoiseSize.TabIndex = 19
        Me.txtGraphNoiseSize.Text = cDGraphNoiseSize
        Me.txtGraphNoiseSize.Visible = False
        Me.txtShow_Reliability_Estimate.Location = New System.Drawing.Point(19, 83)
        Me.txtShow_Reliability_Estimate.Name = "txtShow_Reliability_Estimate"
        Me.txtShow_Reliability_Estimate.Size = New System.Drawing.Size(27, 22)
        Me.txtShow_Reliability_Estimate.TabIndex = 18
        Me.txtShow_Reliability_Estimate.Text = "0"
        Me.TxtSensorEndDelay.Location = New System.Drawing.Point(26, 51)
        Me.TxtSensorEndDelay.Name = "TxtSensorEndDelay"
        Me.TxtSensorEndDelay.Size = New System.Drawing.Size(39, 22)
        Me.TxtSensorEndDelay.TabIndex = 17
        Me.TxtSensorEndDelay.Text = "100"
        Me.TxtSensorEndDelay.Visible = False
        Me.txtBufferSize.Location = New System.Drawing.Point(25, 21)
        Me.txtBufferSize.Name = "txtBufferSize"
        Me.txtBufferSize.Size = New System.Drawing.Size(39, 22)
        Me.txtBufferSize.TabIndex = 16
        Me.txtBufferSize.Text = "1000"
        Me.txtBufferSize.Visible = False
        Me.ChkRejecting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkRejecting.Location = New System.Drawing.Point(416, 380)
        Me.ChkRejecting.Name = "ChkRejecting"
        Me.ChkRejecting.Size = New System.Drawing.Size(ciApplStatusOperateStart, 28)
        Me.ChkRejecting.TabIndex = 172
        Me.ChkRejecting.Text = "Rejecting"
        Me.LbLOperator_parameters_Info.BackColor = System.Drawing.SystemColors.Info
        Me.LbLOperator_parameters_Info.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLOperator_parameters_Info.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLOperator_parameters_Info.Location = New System.Drawing.Point(523, 304)
        Me.LbLOperator_parameters_Info.Name = "LbLOperator_parameters_Info"
        Me.LbLOperator_parameters_Info.Size = New System.Drawing.Size(395, 108)
        Me.LbLOperator_parameters_Info.TabIndex = 167
        Me.LbLOperator_parameters_Info.Text = "Operator_parameters_Info"
        Me.LbLOperator_parameters_Info.Visible = False
        Me.TabGeneral.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabGeneral.Controls.Add(Me.txtMAXoutOfRangeReadings)
        Me.TabGeneral.Controls.Add(Me.txtINITbaseREADINGsize)
        Me.TabGeneral.Controls.Add(Me.ChkGetResultsimmediately)
        Me.TabGeneral.Controls.Add(Me.GrSensorPolarity)
        Me.TabGeneral.Controls.Add(Me.ChkmodeStartsByReSet)
        Me.TabGeneral.Controls.Add(Me.LbLGeneralInfo)
        Me.TabGeneral.Controls.Add(Me.btnSuspendResume)
        Me.TabGeneral.Controls.Add(Me.LED_CW_Wgt)
        Me.TabGeneral.Controls.Add(Me.GrFiltering)
        Me.TabGeneral.Controls.Add(Me.GrAutoZero)
        Me.TabGeneral.Controls.Add(Me.GrCommunication)
        Me.TabGeneral.Controls.Add(Me.txtWork)
        Me.TabGeneral.Controls.Add(Me.LBLWork2)
        Me.TabGeneral.Controls.Add(Me.Cbx_Unit)
        Me.TabGeneral.Controls.Add(Me.clstPorts)
        Me.TabGeneral.Controls.Add(Me.LBLWork)
        Me.TabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.Size = New System.Drawing.Size(925, 428)
        Me.TabGeneral.TabIndex = 3
        Me.TabGeneral.Text = cTabNameGeneral
        Me.txtMAXoutOfRangeReadings.Enabled = False
        Me.txtMAXoutOfRangeReadings.Location = New System.Drawing.Point(550, 162)
        Me.txtMAXoutOfRangeReadings.Name = "txtMAXoutOfRangeReadings"
        Me.txtMAXoutOfRangeReadings.Size = New System.Drawing.Size(34, 22)
        Me.txtMAXoutOfRangeReadings.TabIndex = 172
        Me.txtMAXoutOfRangeReadings.Text = "3"
        Me.txtMAXoutOfRangeReadings.Visible = False
        Me.txtINITbaseREADINGsize.Enabled = False
        Me.txtINITbaseREADINGsize.Location = New System.Drawing.Point(496, 162)
        Me.txtINITbaseREADINGsize.Name = "txtINITbaseREADINGsize"
        Me.txtINITbaseREADINGsize.Size = New System.Drawing.Size(46, 22)
        Me.txtINITbaseREADINGsize.TabIndex = 171
        Me.txtINITbaseREADINGsize.Text = cDExtra_Time
        Me.txtINITbaseREADINGsize.Visible = False
        Me.ChkGetResultsimmediately.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkGetResultsimmediately.ForeColor = System.Drawing.Color.Black
        Me.ChkGetResultsimmediately.Location = New System.Drawing.Point(16, cAMULTI_RAZFactor)
        Me.ChkGetResultsimmediately.Name = "ChkGetResultsimmediately"
        Me.ChkGetResultsimmediately.Size = New System.Drawing.Size(225, 28)
        Me.ChkGetResultsimmediately.TabIndex = 170
        Me.ChkGetResultsimmediately.Text = "Get  results immediately"
        Me.GrSensorPolarity.Controls.Add(Me.GroupBox2)
        Me.GrSensorPolarity.Controls.Add(Me.TxtSensorPolarityIndex)
        Me.GrSensorPolarity.Controls.Add(Me.RBNormalyClose)
        Me.GrSensorPolarity.Controls.Add(Me.RBNormalyOpen)
        Me.GrSensorPolarity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.GrSensorPolarity.Location = New System.Drawing.Point(14, 180)
        Me.GrSensorPolarity.Name = "GrSensorPolarity"
        Me.GrSensorPolarity.Size = New System.Drawing.Size(252, 84)
        Me.GrSensorPolarity.TabIndex = 169
        Me.GrSensorPolarity.TabStop = False
        Me.GrSensorPolarity.Text = "Sensor Polarity"
        Me.GroupBox2.Controls.Add(Me.LbLFreeSensor)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(158, 14)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(77, 63)
        Me.GroupBox2.TabIndex = GrGraph_Top_Check
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Free Sensor"
        Me.LbLFreeSensor.BackColor = System.Drawing.Color.Red
        Me.LbLFreeSensor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLFreeSensor.Location = New System.Drawing.Point(28, 35)
        Me.LbLFreeSensor.Name = "LbLFreeSensor"
        Me.LbLFreeSensor.Size = New System.Drawing.Size(28, 20)
        Me.LbLFreeSensor.TabIndex = 0
        Me.LbLFreeSensor.Text = "Off"
        Me.LbLFreeSensor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.TxtSensorPolarityIndex.BackColor = System.Drawing.SystemColors.Info
        Me.TxtSensorPolarityIndex.Location = New System.Drawing.Point(139, 48)
        Me.TxtSensorPolarityIndex.Name = "TxtSensorPolarityIndex"
        Me.TxtSensorPolarityIndex.Size = New System.Drawing.Size(29, RJT_IN_OUT)
        Me.TxtSensorPolarityIndex.TabIndex = 165
        Me.TxtSensorPolarityIndex.Text = "0"
        Me.TxtSensorPolarityIndex.Visible = False
        Me.RBNormalyClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.RBNormalyClose.Location = New System.Drawing.Point(14, 52)
        Me.RBNormalyClose.Name = "RBNormalyClose"
        Me.RBNormalyClose.Size = New System.Drawing.Size(140, RJT_IN_OUT)
        Me.RBNormalyClose.TabIndex = 2
        Me.RBNormalyClose.Tag = "0"
        Me.RBNormalyClose.Text = "Normally Close"
        Me.RBNormalyOpen.Checked = True
        Me.RBNormalyOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.RBNormalyOpen.Location = New System.Drawing.Point(14, RJT_IN_OUT)
        Me.RBNormalyOpen.Name = "RBNormalyOpen"
        Me.RBNormalyOpen.Size = New System.Drawing.Size(138, RJT_IN_OUT)
        Me.RBNormalyOpen.TabIndex = 1
        Me.RBNormalyOpen.TabStop = True
        Me.RBNormalyOpen.Tag = "1"
        Me.RBNormalyOpen.Text = "Normally Open"
        Me.ChkmodeStartsByReSet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkmodeStartsByReSet.ForeColor = System.Drawing.Color.Black
        Me.ChkmodeStartsByReSet.Location = New System.Drawing.Point(14, 345)
        Me.ChkmodeStartsByReSet.Name = "ChkmodeStartsByReSet"
        Me.ChkmodeStartsByReSet.Size = New System.Drawing.Size(468, 28)
        Me.ChkmodeStartsByReSet.TabIndex = 167
        Me.ChkmodeStartsByReSet.Text = "CatchWeigher-mode starts automatically upon card reset"
        Me.LbLGeneralInfo.BackColor = System.Drawing.SystemColors.Info
        Me.LbLGeneralInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLGeneralInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLGeneralInfo.Location = New System.Drawing.Point(487, 14)
        Me.LbLGeneralInfo.Name = "LbLGeneralInfo"
        Me.LbLGeneralInfo.Size = New System.Drawing.Size(298, 131)
        Me.LbLGeneralInfo.TabIndex = GrGraph_Top_Check
        Me.LbLGeneralInfo.Text = "GeneralInfo"
        Me.LbLGeneralInfo.Visible = False
        Me.btnSuspendResume.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnSuspendResume.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnSuspendResume.Location = New System.Drawing.Point(494, 330)
        Me.btnSuspendResume.Name = "btnSuspendResume"
        Me.btnSuspendResume.Size = New System.Drawing.Size(72, 29)
        Me.btnSuspendResume.TabIndex = 165
        Me.btnSuspendResume.Text = csSuspend
        Me.btnSuspendResume.Visible = False
        Me.txtWork.Location = New System.Drawing.Point(492, 249)
        Me.txtWork.Name = "txtWork"
        Me.txtWork.Size = New System.Drawing.Size(24, 22)
        Me.txtWork.TabIndex = 164
        Me.txtWork.Text = "0"
        Me.txtWork.Visible = False
        Me.LBLWork2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LBLWork2.ForeColor = System.Drawing.Color.Red
        Me.LBLWork2.Location = New System.Drawing.Point(22, 380)
        Me.LBLWork2.Name = "LBLWork2"
        Me.LBLWork2.Size = New System.Drawing.Size(60, 26)
        Me.LBLWork2.TabIndex = 162
        Me.LBLWork2.Text = "Work2"
        Me.LBLWork2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LBLWork2.Visible = False
        Me.LBLWork.Location = New System.Drawing.Point(672, 338)
        Me.LBLWork.Name = "LBLWork"
        Me.LBLWork.Size = New System.Drawing.Size(40, 26)
        Me.LBLWork.TabIndex = 161
        Me.LBLWork.Text = "Work"
        Me.LBLWork.Visible = False
        Me.TabCalibration.BackColor = System.Drawing.SystemColors.Control
        Me.TabCalibration.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabCalibration.Controls.Add(Me.btnStopStatistics)
        Me.TabCalibration.Controls.Add(Me.LbLUnderCounterName)
        Me.TabCalibration.Controls.Add(Me.LbLUnderCounter)
        Me.TabCalibration.Controls.Add(Me.LbLOverCounterName)
        Me.TabCalibration.Controls.Add(Me.LbLOverCounter)
        Me.TabCalibration.Controls.Add(Me.LbLAdvanced)
        Me.TabCalibration.Controls.Add(Me.GrNewCorrectionFactor)
        Me.TabCalibration.Controls.Add(Me.btnClearStatistics)
        Me.TabCalibration.Controls.Add(Me.LbLDynamicWeight)
        Me.TabCalibration.Controls.Add(Me.LbLNameStatSuccess)
        Me.TabCalibration.Controls.Add(Me.LbLNameStatStdDev)
        Me.TabCalibration.Controls.Add(Me.LbLNameStatAver)
        Me.TabCalibration.Controls.Add(Me.LbLAverKalmanAver)
        Me.TabCalibration.Controls.Add(Me.LbLMaxKalmanAver)
        Me.TabCalibration.Controls.Add(Me.LbLAverJacobAver)
        Me.TabCalibration.Controls.Add(Me.LbLMaxAvYefimAver)
        Me.TabCalibration.Controls.Add(Me.LbLAverKalmanCounter)
        Me.TabCalibration.Controls.Add(Me.LbLMaxKalmanCounter)
        Me.TabCalibration.Controls.Add(Me.LbLAverJacobCounter)
        Me.TabCalibration.Controls.Add(Me.LbLMaxAvYefimCounter)
        Me.TabCalibration.Controls.Add(Me.LbLAverKalmanCap)
        Me.TabCalibration.Controls.Add(Me.LbLMaxKalmanCap)
        Me.TabCalibration.Controls.Add(Me.LbLAverJacobCap)
        Me.TabCalibration.Controls.Add(Me.LbLMaxAvYefimCap)
        Me.TabCalibration.Controls.Add(Me.LbLAverKalmanSD)
        Me.TabCalibration.Controls.Add(Me.LbLMaxKalmanSD)
        Me.TabCalibration.Controls.Add(Me.LbLAverJacobSD)
        Me.TabCalibration.Controls.Add(Me.LbLMaxAvYefimSD)
        Me.TabCalibration.Controls.Add(Me.LbLAverKalman)
        Me.TabCalibration.Controls.Add(Me.LbLMaxKalman)
        Me.TabCalibration.Controls.Add(Me.LbLAverJacob)
        Me.TabCalibration.Controls.Add(Me.LbLMaxAvYefim)
        Me.TabCalibration.Controls.Add(Me.LbLCounterStatistiics)
        Me.TabCalibration.Controls.Add(Me.btnStartStatistics)
        Me.TabCalibration.Controls.Add(Me.GroupBox1)
        Me.TabCalibration.Controls.Add(Me.GrStaticWeight)
        Me.TabCalibration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.TabCalibration.ForeColor = System.Drawing.Color.Black
        Me.TabCalibration.Location = New System.Drawing.Point(4, 22)
        Me.TabCalibration.Name = "TabCalibration"
        Me.TabCalibration.Size = New System.Drawing.Size(925, 428)
        Me.TabCalibration.TabIndex = 1
        Me.TabCalibration.Text = cTabNameAdvanced
        Me.btnStopStatistics.BackColor = System.Drawing.Color.Red
        Me.btnStopStatistics.Enabled = False
        Me.btnStopStatistics.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnStopStatistics.Location = New System.Drawing.Point(653, 16)
        Me.btnStopStatistics.Name = "btnStopStatistics"
        Me.btnStopStatistics.Size = New System.Drawing.Size(245, 51)
        Me.btnStopStatistics.TabIndex = 21
        Me.btnStopStatistics.Text = "Stop Statistics"
        Me.LbLUnderCounterName.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LbLUnderCounterName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLUnderCounterName.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnderCounterName.Location = New System.Drawing.Point(14, 228)
        Me.LbLUnderCounterName.Name = "LbLUnderCounterName"
        Me.LbLUnderCounterName.Size = New System.Drawing.Size(135, 24)
        Me.LbLUnderCounterName.TabIndex = 174
        Me.LbLUnderCounterName.Text = "Under Counter"
        Me.LbLUnderCounterName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLUnderCounterName.UseMnemonic = False
        Me.LbLUnderCounter.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLUnderCounter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLUnderCounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnderCounter.ForeColor = System.Drawing.Color.Red
        Me.LbLUnderCounter.Location = New System.Drawing.Point(162, 228)
        Me.LbLUnderCounter.Name = "LbLUnderCounter"
        Me.LbLUnderCounter.Size = New System.Drawing.Size(84, 24)
        Me.LbLUnderCounter.TabIndex = 173
        Me.LbLUnderCounter.Text = "0"
        Me.LbLUnderCounter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLUnderCounter.UseMnemonic = False
        Me.LbLOverCounterName.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LbLOverCounterName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLOverCounterName.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLOverCounterName.Location = New System.Drawing.Point(14, 197)
        Me.LbLOverCounterName.Name = "LbLOverCounterName"
        Me.LbLOverCounterName.Size = New System.Drawing.Size(128, RJT_IN_OUT)
        Me.LbLOverCounterName.TabIndex = 172
        Me.LbLOverCounterName.Text = "Over Counter"
        Me.LbLOverCounterName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLOverCounterName.UseMnemonic = False
        Me.LbLOverCounter.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLOverCounter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLOverCounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLOverCounter.ForeColor = System.Drawing.Color.Red
        Me.LbLOverCounter.Location = New System.Drawing.Point(162, 197)
        Me.LbLOverCounter.Name = "LbLOverCounter"
        Me.LbLOverCounter.Size = New System.Drawing.Size(84, RJT_IN_OUT)
        Me.LbLOverCounter.TabIndex = 171
        Me.LbLOverCounter.Text = "0"
        Me.LbLOverCounter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLOverCounter.UseMnemonic = False
        Me.LbLAdvanced.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLAdvanced.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAdvanced.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAdvanced.Location = New System.Drawing.Point(605, RJT_IN_OUT)
        Me.LbLAdvanced.Name = "LbLAdvanced"
        Me.LbLAdvanced.Size = New System.Drawing.Size(225, 194)
        Me.LbLAdvanced.TabIndex = 170
        Me.LbLAdvanced.Text = "IMS advanced"
        Me.LbLAdvanced.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLAdvanced.Visible = False
        Me.GrNewCorrectionFactor.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.GrNewCorrectionFactor.Controls.Add(Me.btnUseCurrentWeight)
        Me.GrNewCorrectionFactor.Controls.Add(Me.btnOKCorrectionFactor)
        Me.GrNewCorrectionFactor.Controls.Add(Me.LbLCorrectionFactorCalib)
        Me.GrNewCorrectionFactor.Controls.Add(Me.LbLNewCorrectionFactorCap)
        Me.GrNewCorrectionFactor.Controls.Add(Me.LbLStaticWeightCalib)
        Me.GrNewCorrectionFactor.Controls.Add(Me.txtStaticWeightCalib)
        Me.GrNewCorrectionFactor.Location = New System.Drawing.Point(cA_RS485_address, 74)
        Me.GrNewCorrectionFactor.Name = "GrNewCorrectionFactor"
        Me.GrNewCorrectionFactor.Size = New System.Drawing.Size(282, 180)
        Me.GrNewCorrectionFactor.TabIndex = 169
        Me.GrNewCorrectionFactor.TabStop = False
        Me.GrNewCorrectionFactor.Text = "Correction Factor"
        Me.btnUseCurrentWeight.Enabled = False
        Me.btnUseCurrentWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnUseCurrentWeight.Location = New System.Drawing.Point(36, 58)
        Me.btnUseCurrentWeight.Name = "btnUseCurrentWeight"
        Me.btnUseCurrentWeight.Size = New System.Drawing.Size(206, 32)
        Me.btnUseCurrentWeight.TabIndex = RJT_IN_OUT
        Me.btnUseCurrentWeight.Text = " Use Current Weight"
        Me.btnOKCorrectionFactor.Enabled = False
        Me.btnOKCorrectionFactor.Location = New System.Drawing.Point(156, GrGraph_Top_Catch)
        Me.btnOKCorrectionFactor.Name = "btnOKCorrectionFactor"
        Me.btnOKCorrectionFactor.Size = New System.Drawing.Size(58, 39)
        Me.btnOKCorrectionFactor.TabIndex = 22
        Me.btnOKCorrectionFactor.Text = "Ok"
        Me.LbLCorrectionFactorCalib.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LbLCorrectionFactorCalib.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLCorrectionFactorCalib.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLCorrectionFactorCalib.Location = New System.Drawing.Point(156, 136)
        Me.LbLCorrectionFactorCalib.Name = "LbLCorrectionFactorCalib"
        Me.LbLCorrectionFactorCalib.Size = New System.Drawing.Size(ciLast_P_res_Coming_data_85, RJT_IN_OUT)
        Me.LbLCorrectionFactorCalib.TabIndex = N_Flag_N_W
        Me.LbLCorrectionFactorCalib.Text = "1"
        Me.LbLCorrectionFactorCalib.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLNewCorrectionFactorCap.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LbLNewCorrectionFactorCap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLNewCorrectionFactorCap.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLNewCorrectionFactorCap.Location = New System.Drawing.Point(31, 92)
        Me.LbLNewCorrectionFactorCap.Name = "LbLNewCorrectionFactorCap"
        Me.LbLNewCorrectionFactorCap.Size = New System.Drawing.Size(111, 68)
        Me.LbLNewCorrectionFactorCap.TabIndex = 11
        Me.LbLNewCorrectionFactorCap.Text = "New Correction Factor"
        Me.LbLNewCorrectionFactorCap.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLStaticWeightCalib.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LbLStaticWeightCalib.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLStaticWeightCalib.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLStaticWeightCalib.Location = New System.Drawing.Point(36, 30)
        Me.LbLStaticWeightCalib.Name = "LbLStaticWeightCalib"
        Me.LbLStaticWeightCalib.Size = New System.Drawing.Size(109, RJT_IN_OUT)
        Me.LbLStaticWeightCalib.TabIndex = 10
        Me.LbLStaticWeightCalib.Text = "Static Weight:"
        Me.LbLStaticWeightCalib.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtStaticWeightCalib.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtStaticWeightCalib.Location = New System.Drawing.Point(152, 28)
        Me.txtStaticWeightCalib.Name = "txtStaticWeightCalib"
        Me.txtStaticWeightCalib.Size = New System.Drawing.Size(86, 26)
        Me.txtStaticWeightCalib.TabIndex = 9
        Me.txtStaticWeightCalib.Text = "0"
        Me.btnClearStatistics.Enabled = False
        Me.btnClearStatistics.Location = New System.Drawing.Point(826, 65)
        Me.btnClearStatistics.Name = "btnClearStatistics"
        Me.btnClearStatistics.Size = New System.Drawing.Size(ciLast_P_res_Coming_data_85, 39)
        Me.btnClearStatistics.TabIndex = 30
        Me.btnClearStatistics.Text = "Clear Statistics"
        Me.LbLDynamicWeight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLDynamicWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLDynamicWeight.Location = New System.Drawing.Point(60, 20)
        Me.LbLDynamicWeight.Name = "LbLDynamicWeight"
        Me.LbLDynamicWeight.Size = New System.Drawing.Size(187, 30)
        Me.LbLDynamicWeight.TabIndex = 29
        Me.LbLDynamicWeight.Text = "Not Ready"
        Me.LbLDynamicWeight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLNameStatSuccess.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LbLNameStatSuccess.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLNameStatSuccess.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLNameStatSuccess.Location = New System.Drawing.Point(14, 284)
        Me.LbLNameStatSuccess.Name = "LbLNameStatSuccess"
        Me.LbLNameStatSuccess.Size = New System.Drawing.Size(87, RJT_IN_OUT)
        Me.LbLNameStatSuccess.TabIndex = 28
        Me.LbLNameStatSuccess.Text = "Success"
        Me.LbLNameStatSuccess.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLNameStatSuccess.UseMnemonic = False
        Me.LbLNameStatSuccess.Visible = False
        Me.LbLNameStatStdDev.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LbLNameStatStdDev.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLNameStatStdDev.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLNameStatStdDev.Location = New System.Drawing.Point(14, GrGraph_Top_Check)
        Me.LbLNameStatStdDev.Name = "LbLNameStatStdDev"
        Me.LbLNameStatStdDev.Size = New System.Drawing.Size(ciApplStatusOperateStart, RJT_IN_OUT)
        Me.LbLNameStatStdDev.TabIndex = 27
        Me.LbLNameStatStdDev.Text = "Std.Dev."
        Me.LbLNameStatStdDev.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLNameStatAver.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LbLNameStatAver.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLNameStatAver.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLNameStatAver.Location = New System.Drawing.Point(14, 134)
        Me.LbLNameStatAver.Name = "LbLNameStatAver"
        Me.LbLNameStatAver.Size = New System.Drawing.Size(104, 26)
        Me.LbLNameStatAver.TabIndex = 26
        Me.LbLNameStatAver.Text = "Average"
        Me.LbLNameStatAver.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLAverKalmanAver.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LbLAverKalmanAver.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAverKalmanAver.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAverKalmanAver.ForeColor = System.Drawing.Color.Red
        Me.LbLAverKalmanAver.Location = New System.Drawing.Point(499, 136)
        Me.LbLAverKalmanAver.Name = "LbLAverKalmanAver"
        Me.LbLAverKalmanAver.Size = New System.Drawing.Size(72, RJT_IN_OUT)
        Me.LbLAverKalmanAver.TabIndex = 25
        Me.LbLAverKalmanAver.Text = "0"
        Me.LbLAverKalmanAver.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLAverKalmanAver.Visible = False
        Me.LbLMaxKalmanAver.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLMaxKalmanAver.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLMaxKalmanAver.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLMaxKalmanAver.ForeColor = System.Drawing.Color.Red
        Me.LbLMaxKalmanAver.Location = New System.Drawing.Point(386, 136)
        Me.LbLMaxKalmanAver.Name = "LbLMaxKalmanAver"
        Me.LbLMaxKalmanAver.Size = New System.Drawing.Size(72, RJT_IN_OUT)
        Me.LbLMaxKalmanAver.TabIndex = 24
        Me.LbLMaxKalmanAver.Text = "0"
        Me.LbLMaxKalmanAver.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLMaxKalmanAver.Visible = False
        Me.LbLAverJacobAver.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLAverJacobAver.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAverJacobAver.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAverJacobAver.ForeColor = System.Drawing.Color.Red
        Me.LbLAverJacobAver.Location = New System.Drawing.Point(162, 136)
        Me.LbLAverJacobAver.Name = "LbLAverJacobAver"
        Me.LbLAverJacobAver.Size = New System.Drawing.Size(84, RJT_IN_OUT)
        Me.LbLAverJacobAver.TabIndex = RJT_IN_OUT
        Me.LbLAverJacobAver.Text = "0"
        Me.LbLAverJacobAver.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLMaxAvYefimAver.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLMaxAvYefimAver.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLMaxAvYefimAver.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLMaxAvYefimAver.ForeColor = System.Drawing.Color.Red
        Me.LbLMaxAvYefimAver.Location = New System.Drawing.Point(278, 136)
        Me.LbLMaxAvYefimAver.Name = "LbLMaxAvYefimAver"
        Me.LbLMaxAvYefimAver.Size = New System.Drawing.Size(72, RJT_IN_OUT)
        Me.LbLMaxAvYefimAver.TabIndex = 22
        Me.LbLMaxAvYefimAver.Text = "0"
        Me.LbLMaxAvYefimAver.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLMaxAvYefimAver.Visible = False
        Me.LbLAverKalmanCounter.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LbLAverKalmanCounter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAverKalmanCounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAverKalmanCounter.ForeColor = System.Drawing.Color.Red
        Me.LbLAverKalmanCounter.Location = New System.Drawing.Point(499, 194)
        Me.LbLAverKalmanCounter.Name = "LbLAverKalmanCounter"
        Me.LbLAverKalmanCounter.Size = New System.Drawing.Size(72, RJT_IN_OUT)
        Me.LbLAverKalmanCounter.TabIndex = 20
        Me.LbLAverKalmanCounter.Text = "0"
        Me.LbLAverKalmanCounter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLAverKalmanCounter.Visible = False
        Me.LbLMaxKalmanCounter.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLMaxKalmanCounter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLMaxKalmanCounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLMaxKalmanCounter.ForeColor = System.Drawing.Color.Red
        Me.LbLMaxKalmanCounter.Location = New System.Drawing.Point(386, 194)
        Me.LbLMaxKalmanCounter.Name = "LbLMaxKalmanCounter"
        Me.LbLMaxKalmanCounter.Size = New System.Drawing.Size(72, RJT_IN_OUT)
        Me.LbLMaxKalmanCounter.TabIndex = 19
        Me.LbLMaxKalmanCounter.Text = "0"
        Me.LbLMaxKalmanCounter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLMaxKalmanCounter.Visible = False
        Me.LbLAverJacobCounter.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLAverJacobCounter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAverJacobCounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAverJacobCounter.ForeColor = System.Drawing.Color.Red
        Me.LbLAverJacobCounter.Location = New System.Drawing.Point(157, 284)
        Me.LbLAverJacobCounter.Name = "LbLAverJacobCounter"
        Me.LbLAverJacobCounter.Size = New System.Drawing.Size(72, RJT_IN_OUT)
        Me.LbLAverJacobCounter.TabIndex = 18
        Me.LbLAverJacobCounter.Text = "0"
        Me.LbLAverJacobCounter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLAverJacobCounter.UseMnemonic = False
        Me.LbLAverJacobCounter.Visible = False
        Me.LbLMaxAvYefimCounter.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLMaxAvYefimCounter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLMaxAvYefimCounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLMaxAvYefimCounter.ForeColor = System.Drawing.Color.Red
        Me.LbLMaxAvYefimCounter.Location = New System.Drawing.Point(278, 194)
        Me.LbLMaxAvYefimCounter.Name = "LbLMaxAvYefimCounter"
        Me.LbLMaxAvYefimCounter.Size = New System.Drawing.Size(72, RJT_IN_OUT)
        Me.LbLMaxAvYefimCounter.TabIndex = 17
        Me.LbLMaxAvYefimCounter.Text = "0"
        Me.LbLMaxAvYefimCounter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLMaxAvYefimCounter.UseMnemonic = False
        Me.LbLMaxAvYefimCounter.Visible = False
        Me.LbLAverKalmanCap.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LbLAverKalmanCap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAverKalmanCap.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAverKalmanCap.ForeColor = System.Drawing.Color.Red
        Me.LbLAverKalmanCap.Location = New System.Drawing.Point(499, 72)
        Me.LbLAverKalmanCap.Name = "LbLAverKalmanCap"
        Me.LbLAverKalmanCap.Size = New System.Drawing.Size(72, RJT_IN_OUT)
        Me.LbLAverKalmanCap.TabIndex = 16
        Me.LbLAverKalmanCap.Text = "Aver K"
        Me.LbLAverKalmanCap.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLAverKalmanCap.Visible = False
        Me.LbLMaxKalmanCap.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLMaxKalmanCap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLMaxKalmanCap.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLMaxKalmanCap.ForeColor = System.Drawing.Color.Red
        Me.LbLMaxKalmanCap.Location = New System.Drawing.Point(386, 72)
        Me.LbLMaxKalmanCap.Name = "LbLMaxKalmanCap"
        Me.LbLMaxKalmanCap.Size = New System.Drawing.Size(72, RJT_IN_OUT)
        Me.LbLMaxKalmanCap.TabIndex = 15
        Me.LbLMaxKalmanCap.Text = "Max K"
        Me.LbLMaxKalmanCap.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLMaxKalmanCap.Visible = False
        Me.LbLAverJacobCap.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLAverJacobCap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAverJacobCap.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAverJacobCap.ForeColor = System.Drawing.Color.Red
        Me.LbLAverJacobCap.Location = New System.Drawing.Point(128, 72)
        Me.LbLAverJacobCap.Name = "LbLAverJacobCap"
        Me.LbLAverJacobCap.Size = New System.Drawing.Size(125, RJT_IN_OUT)
        Me.LbLAverJacobCap.TabIndex = 14
        Me.LbLAverJacobCap.Text = "Aver(MxMn)"
        Me.LbLAverJacobCap.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLMaxAvYefimCap.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbLMaxAvYefimCap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLMaxAvYefimCap.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLMaxAvYefimCap.ForeColor = System.Drawing.Color.Red
        Me.LbLMaxAvYefimCap.Location = New System.Drawing.Point(266, 72)
        Me.LbLMaxAvYefimCap.Name = "LbLMaxAvYefimCap"
        Me.LbLMaxAvYefimCap.Size = New System.Drawing.Size(95, RJT_IN_OUT)
        Me.LbLMaxAvYefimCap.TabIndex = RJT_UNDER_OVER
        Me.LbLMaxAvYefimCap.Text = "MaxAver"
        Me.LbLMaxAvYefimCap.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLMaxAvYefimCap.Visible = False
        Me.LbLAverKalmanSD.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LbLAverKalmanSD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAverKalmanSD.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAverKalmanSD.ForeColor = System.Drawing.Color.Red
        Me.LbLAverKalmanSD.Location = New System.Drawing.Point(499, 164)
        Me.LbLAverKalmanSD.Name = "LbLAverKalmanSD"
    End Sub
End Class
