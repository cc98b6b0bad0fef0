Partial Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.GrCurWeight = New System.Windows.Forms.GroupBox
        Me.DLED_CurWgt = New NineRays.Win.Widgets.DigitalLED
        Me.LbLUnit = New System.Windows.Forms.Label
        Me.LbLStabilityComments = New System.Windows.Forms.Label
        Me.LbLStability = New System.Windows.Forms.Label
        Me.LbLWeight = New System.Windows.Forms.Label
        Me.GrCommunication = New System.Windows.Forms.GroupBox
        Me.LbLRS485_address = New System.Windows.Forms.Label
        Me.ChkWithPC = New System.Windows.Forms.CheckBox
        Me.txtRS485address = New System.Windows.Forms.TextBox
        Me.GrPortName = New System.Windows.Forms.GroupBox
        Me.LbLShortPortName = New System.Windows.Forms.Label
        Me.GrBaudrate = New System.Windows.Forms.GroupBox
        Me.LbLBaudRate = New System.Windows.Forms.Label
        Me.GrAutoZero = New System.Windows.Forms.GroupBox
        Me.txtMULTI_RAZFactor = New System.Windows.Forms.TextBox
        Me.LbLMultiResAZfactor = New System.Windows.Forms.Label
        Me.chkAutoZeroAct = New System.Windows.Forms.CheckBox
        Me.txtAutoZero_TimeLimit = New System.Windows.Forms.TextBox
        Me.txtZeroMax = New System.Windows.Forms.TextBox
        Me.txtZeroMin = New System.Windows.Forms.TextBox
        Me.LbLUnit_AutoTare_TimeLimit = New System.Windows.Forms.Label
        Me.LbLUnit_TareMin = New System.Windows.Forms.Label
        Me.LbLUnit_TareMax = New System.Windows.Forms.Label
        Me.LbLZeroMax = New System.Windows.Forms.Label
        Me.LbLAutoTare_TimeLimit = New System.Windows.Forms.Label
        Me.LbLZeroMin = New System.Windows.Forms.Label
        Me.btnSaveToBoard = New NineRays.Win.Widgets.MultimediaButton
        Me.GrFiltering = New System.Windows.Forms.GroupBox
        Me.LbLFilter1 = New System.Windows.Forms.Label
        Me.LbLFilter2 = New System.Windows.Forms.Label
        Me.txtFilter1 = New System.Windows.Forms.TextBox
        Me.txtFilter2 = New System.Windows.Forms.TextBox
        Me.LbLDecimator = New System.Windows.Forms.Label
        Me.txtDecimator = New System.Windows.Forms.TextBox
        Me.lblErrMessage = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.clstPorts = New System.Windows.Forms.CheckedListBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Cbx_Unit = New System.Windows.Forms.ComboBox
        Me.LED_CW_Wgt = New NineRays.Win.Widgets.DigitalLED
        Me.GrStatistics = New System.Windows.Forms.GroupBox
        Me.txtWgt_is_Lower = New System.Windows.Forms.TextBox
        Me.txtWgt_is_Upper = New System.Windows.Forms.TextBox
        Me.txtWgt_is_Normal = New System.Windows.Forms.TextBox
        Me.LbLWgt_is_Upper = New System.Windows.Forms.Label
        Me.LbLWgt_is_Lower = New System.Windows.Forms.Label
        Me.LbLWgt_is_Normal = New System.Windows.Forms.Label
        Me.ContextMenuSelectAddress = New System.Windows.Forms.ContextMenu
        Me.LbLResolutionCap = New System.Windows.Forms.Label
        Me.LbLResolution = New System.Windows.Forms.Label
        Me.TbC_CHW_Parameters = New System.Windows.Forms.TabControl
        Me.TabOperate = New System.Windows.Forms.TabPage
        Me.GrEstimates = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GrMark2 = New System.Windows.Forms.GroupBox
        Me.LbLMark2 = New System.Windows.Forms.Label
        Me.GrMark1 = New System.Windows.Forms.GroupBox
        Me.LbLMark1 = New System.Windows.Forms.Label
        Me.GrTotalWeight = New System.Windows.Forms.GroupBox
        Me.GrShowDetails = New System.Windows.Forms.GroupBox
        Me.btnShowDetails = New NineRays.Win.Widgets.MultimediaButton
        Me.GrTiming = New System.Windows.Forms.GroupBox
        Me.GrOn_scale_Time = New System.Windows.Forms.GroupBox
        Me.LbLOn_scale_Time = New System.Windows.Forms.Label
        Me.GrTimingLastcounter = New System.Windows.Forms.GroupBox
        Me.LbLLastcounter = New System.Windows.Forms.Label
        Me.GrOUT_SensorTime = New System.Windows.Forms.GroupBox
        Me.LbLOUT_SensorTime = New System.Windows.Forms.Label
        Me.GrBetween_Sensors = New System.Windows.Forms.GroupBox
        Me.LbLBetweenSensorsTime = New System.Windows.Forms.Label
        Me.GrIN_SensorTime = New System.Windows.Forms.GroupBox
        Me.LbLIN_SensorTime = New System.Windows.Forms.Label
        Me.BtnClearTotalWeight = New System.Windows.Forms.Button
        Me.LbLTotalCapLT_o = New System.Windows.Forms.Label
        Me.LbLItemsTotalT_o = New System.Windows.Forms.Label
        Me.LbLTotalWeight = New System.Windows.Forms.Label
        Me.GrInputs = New System.Windows.Forms.GroupBox
        Me.LbLInput4 = New System.Windows.Forms.Label
        Me.LbLInput3 = New System.Windows.Forms.Label
        Me.LbLInput2 = New System.Windows.Forms.Label
        Me.LbLInput1 = New System.Windows.Forms.Label
        Me.LbLFail_Value = New System.Windows.Forms.Label
        Me.LbLFailCounter = New System.Windows.Forms.Label
        Me.GrErrors = New System.Windows.Forms.GroupBox
        Me.LbLErrorCode = New System.Windows.Forms.Label
        Me.btnErrorClear = New NineRays.Win.Widgets.MultimediaButton
        Me.GrOutputs = New System.Windows.Forms.GroupBox
        Me.LbLOutput4 = New System.Windows.Forms.Label
        Me.LbLOutput3 = New System.Windows.Forms.Label
        Me.LbLOutput2 = New System.Windows.Forms.Label
        Me.LbLOutput1 = New System.Windows.Forms.Label
        Me.GrHistory = New System.Windows.Forms.GroupBox
        Me.LstbxHistory = New System.Windows.Forms.ListBox
        Me.btnStartOperate = New NineRays.Win.Widgets.MultimediaButton
        Me.LstbxHistoryWgt = New System.Windows.Forms.ListBox
        Me.LbLStartOperate = New System.Windows.Forms.Label
        Me.TabOperatorParamrters = New System.Windows.Forms.TabPage
        Me.GrZeroUponSensorIn = New System.Windows.Forms.GroupBox
        Me.LbLMEST = New System.Windows.Forms.Label
        Me.txtZeroUponSensorIN = New System.Windows.Forms.TextBox
        Me.ChkZeroUponSensorIN = New System.Windows.Forms.CheckBox
        Me.GrRejecting = New System.Windows.Forms.GroupBox
        Me.GrRejectTypes = New System.Windows.Forms.GroupBox
        Me.rbUnder_Over = New System.Windows.Forms.RadioButton
        Me.rbInside_Under = New System.Windows.Forms.RadioButton
        Me.rbInside_Over = New System.Windows.Forms.RadioButton
        Me.rbInside_Outside = New System.Windows.Forms.RadioButton
        Me.GrOutputsTiming = New System.Windows.Forms.GroupBox
        Me.GrOutput2Timing = New System.Windows.Forms.GroupBox
        Me.txtDurationInRange = New System.Windows.Forms.TextBox
        Me.txtDelayInRange = New System.Windows.Forms.TextBox
        Me.LbLDurationInRange = New System.Windows.Forms.Label
        Me.LbLDelayInRange = New System.Windows.Forms.Label
        Me.GrOutput3Timing = New System.Windows.Forms.GroupBox
        Me.txtDurationOutOfRange = New System.Windows.Forms.TextBox
        Me.txtDelayOutOfRange = New System.Windows.Forms.TextBox
        Me.LbLDurationOutOfRange = New System.Windows.Forms.Label
        Me.LbLDelayOutOfRange = New System.Windows.Forms.Label
        Me.GrLogFileName = New System.Windows.Forms.GroupBox
        Me.txtLogFileName = New System.Windows.Forms.TextBox
        Me.GrCorrectionFactor = New System.Windows.Forms.GroupBox
        Me.txtCorrectionFactor = New System.Windows.Forms.TextBox
        Me.GrScaleTimingLastSumLimits = New System.Windows.Forms.GroupBox
        Me.GrLargeBoxes = New System.Windows.Forms.GroupBox
        Me.LbLMinTBS = New System.Windows.Forms.Label
        Me.txtMinTBS = New System.Windows.Forms.TextBox
        Me.LbLExtra_Time = New System.Windows.Forms.Label
        Me.txtExtra_Time = New System.Windows.Forms.TextBox
        Me.LbLTBS = New System.Windows.Forms.Label
        Me.txtTBS = New System.Windows.Forms.TextBox
        Me.GrWeight_Limits = New System.Windows.Forms.GroupBox
        Me.txtMinWeight = New System.Windows.Forms.TextBox
        Me.LbLMinWeight = New System.Windows.Forms.Label
        Me.txtMaxWeight = New System.Windows.Forms.TextBox
        Me.LbLMaxWeight = New System.Windows.Forms.Label
        Me.GrLastSummaryLimits = New System.Windows.Forms.GroupBox
        Me.LbLVolumeItems = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtVolumeItems = New System.Windows.Forms.TextBox
        Me.GrScaleTiming = New System.Windows.Forms.GroupBox
        Me.txtIntegration = New System.Windows.Forms.TextBox
        Me.LbLIntegration = New System.Windows.Forms.Label
        Me.txtIgnoreINOUTUnit = New System.Windows.Forms.TextBox
        Me.ChkIgnoreOUT_Unit = New System.Windows.Forms.CheckBox
        Me.ChkIgnoreIN_Unit = New System.Windows.Forms.CheckBox
        Me.txtMax_Gap_Time = New System.Windows.Forms.TextBox
        Me.LbLMax_Gap_Time = New System.Windows.Forms.Label
        Me.txtNoiseCycle = New System.Windows.Forms.TextBox
        Me.LbLNoiseCycle = New System.Windows.Forms.Label
        Me.LbLMaxTimeOnScale = New System.Windows.Forms.Label
        Me.txtSensorMinTime = New System.Windows.Forms.TextBox
        Me.LbLSensorMinTime = New System.Windows.Forms.Label
        Me.txtIgnoreOUT_time_ms = New System.Windows.Forms.TextBox
        Me.LbLIgnoreOUT_time_ms = New System.Windows.Forms.Label
        Me.txtSensorMaxTime = New System.Windows.Forms.TextBox
        Me.LbLSensorMaxTime = New System.Windows.Forms.Label
        Me.txtMaxTimeOnScale = New System.Windows.Forms.TextBox
        Me.txtSensorTimeout = New System.Windows.Forms.TextBox
        Me.LbLSensorTimeout = New System.Windows.Forms.Label
        Me.txtMinTimeOnScale = New System.Windows.Forms.TextBox
        Me.txtIgnoreIN_time = New System.Windows.Forms.TextBox
        Me.LbLMinTimeOnScale = New System.Windows.Forms.Label
        Me.LbLIgnoreIN_time = New System.Windows.Forms.Label
        Me.LbLIgnoreInOutPanel = New System.Windows.Forms.Label
        Me.GrAveraging = New System.Windows.Forms.GroupBox
        Me.txtGraphNoiseSize = New System.Windows.Forms.TextBox
        Me.txtShow_Reliability_Estimate = New System.Windows.Forms.TextBox
        Me.TxtSensorEndDelay = New System.Windows.Forms.TextBox
        Me.txtBufferSize = New System.Windows.Forms.TextBox
        Me.ChkRejecting = New System.Windows.Forms.CheckBox
        Me.LbLOperator_parameters_Info = New System.Windows.Forms.Label
        Me.TabGeneral = New System.Windows.Forms.TabPage
        Me.txtMAXoutOfRangeReadings = New System.Windows.Forms.TextBox
        Me.txtINITbaseREADINGsize = New System.Windows.Forms.TextBox
        Me.ChkGetResultsimmediately = New System.Windows.Forms.CheckBox
        Me.GrSensorPolarity = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.LbLFreeSensor = New System.Windows.Forms.Label
        Me.TxtSensorPolarityIndex = New System.Windows.Forms.TextBox
        Me.RBNormalyClose = New System.Windows.Forms.RadioButton
        Me.RBNormalyOpen = New System.Windows.Forms.RadioButton
        Me.ChkmodeStartsByReSet = New System.Windows.Forms.CheckBox
        Me.LbLGeneralInfo = New System.Windows.Forms.Label
        Me.btnSuspendResume = New System.Windows.Forms.Button
        Me.txtWork = New System.Windows.Forms.TextBox
        Me.LBLWork2 = New System.Windows.Forms.Label
        Me.LBLWork = New System.Windows.Forms.Label
        Me.TabCalibration = New System.Windows.Forms.TabPage
        Me.btnStopStatistics = New System.Windows.Forms.Button
        Me.LbLUnderCounterName = New System.Windows.Forms.Label
        Me.LbLUnderCounter = New System.Windows.Forms.Label
        Me.LbLOverCounterName = New System.Windows.Forms.Label
        Me.LbLOverCounter = New System.Windows.Forms.Label
        Me.LbLAdvanced = New System.Windows.Forms.Label
        Me.GrNewCorrectionFactor = New System.Windows.Forms.GroupBox
        Me.btnUseCurrentWeight = New System.Windows.Forms.Button
        Me.btnOKCorrectionFactor = New System.Windows.Forms.Button
        Me.LbLCorrectionFactorCalib = New System.Windows.Forms.Label
        Me.LbLNewCorrectionFactorCap = New System.Windows.Forms.Label
        Me.LbLStaticWeightCalib = New System.Windows.Forms.Label
        Me.txtStaticWeightCalib = New System.Windows.Forms.TextBox
        Me.btnClearStatistics = New System.Windows.Forms.Button
        Me.LbLDynamicWeight = New System.Windows.Forms.Label
        Me.LbLNameStatSuccess = New System.Windows.Forms.Label
        Me.LbLNameStatStdDev = New System.Windows.Forms.Label
        Me.LbLNameStatAver = New System.Windows.Forms.Label
        Me.LbLAverKalmanAver = New System.Windows.Forms.Label
        Me.LbLMaxKalmanAver = New System.Windows.Forms.Label
        Me.LbLAverJacobAver = New System.Windows.Forms.Label
        Me.LbLMaxAvYefimAver = New System.Windows.Forms.Label
        Me.LbLAverKalmanCounter = New System.Windows.Forms.Label
        Me.LbLMaxKalmanCounter = New System.Windows.Forms.Label
        Me.LbLAverJacobCounter = New System.Windows.Forms.Label
        Me.LbLMaxAvYefimCounter = New System.Windows.Forms.Label
        Me.LbLAverKalmanCap = New System.Windows.Forms.Label
        Me.LbLMaxKalmanCap = New System.Windows.Forms.Label
        Me.LbLAverJacobCap = New System.Windows.Forms.Label
        Me.LbLMaxAvYefimCap = New System.Windows.Forms.Label
        Me.LbLAverKalmanSD = New System.Windows.Forms.Label
        Me.LbLMaxKalmanSD = New System.Windows.Forms.Label
        Me.LbLAverJacobSD = New System.Windows.Forms.Label
        Me.LbLMaxAvYefimSD = New System.Windows.Forms.Label
        Me.LbLAverKalman = New System.Windows.Forms.Label
        Me.LbLMaxKalman = New System.Windows.Forms.Label
        Me.LbLAverJacob = New System.Windows.Forms.Label
        Me.LbLMaxAvYefim = New System.Windows.Forms.Label
        Me.LbLCounterStatistiics = New System.Windows.Forms.Label
        Me.btnStartStatistics = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GrCorrectionFactor2 = New System.Windows.Forms.GroupBox
        Me.btnStop = New System.Windows.Forms.Button
        Me.txtCorrectionFactor3 = New System.Windows.Forms.TextBox
        Me.LbLCorrectionFactor = New System.Windows.Forms.Label
        Me.btnSaveToBoardCorrFactor = New System.Windows.Forms.Button
        Me.LbLDynWgtAfterCorrection = New System.Windows.Forms.Label
        Me.LbLCorrectionCounter = New System.Windows.Forms.Label
        Me.btnRunCalibProcess = New System.Windows.Forms.Button
        Me.GrStaticWeight = New System.Windows.Forms.GroupBox
        Me.btnManualStaticWeight = New System.Windows.Forms.Button
        Me.txtStaticWeight = New System.Windows.Forms.TextBox
        Me.btnTare = New System.Windows.Forms.Button
        Me.btnOkStaticWeight = New System.Windows.Forms.Button
        Me.GrResultWeight = New System.Windows.Forms.GroupBox
        Me.DLEDResultWeight = New NineRays.Win.Widgets.DigitalLED
        Me.btnUnDoAllChanges = New NineRays.Win.Widgets.MultimediaButton
        Me.LbLHeard = New System.Windows.Forms.Label
        Me.GrMode = New System.Windows.Forms.GroupBox
        Me.btnManualZero = New NineRays.Win.Widgets.MultimediaButton
        Me.LbLManualZero = New System.Windows.Forms.Label
        Me.GrLogging = New System.Windows.Forms.GroupBox
        Me.GrLogCounters = New System.Windows.Forms.GroupBox
        Me.LblLoggingUnsavedCounter = New System.Windows.Forms.Label
        Me.LblLoggingSavedCounter = New System.Windows.Forms.Label
        Me.btnLoggingClear = New System.Windows.Forms.Button
        Me.btnLoggingSave = New System.Windows.Forms.Button
        Me.btnLoggingPauseCont = New System.Windows.Forms.Button
        Me.btnLoggingStart = New System.Windows.Forms.Button
        Me.ChkVirtualKeyBoard = New System.Windows.Forms.CheckBox
        Me.TimerMainLoop = New System.Windows.Forms.Timer(Me.components)
        Me.GrCurWeight.SuspendLayout()
        Me.GrCommunication.SuspendLayout()
        Me.GrPortName.SuspendLayout()
        Me.GrBaudrate.SuspendLayout()
        Me.GrAutoZero.SuspendLayout()
        Me.GrFiltering.SuspendLayout()
        Me.GrStatistics.SuspendLayout()
        Me.TbC_CHW_Parameters.SuspendLayout()
        Me.TabOperate.SuspendLayout()
        Me.GrEstimates.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GrMark2.SuspendLayout()
        Me.GrMark1.SuspendLayout()
        Me.GrTotalWeight.SuspendLayout()
        Me.GrShowDetails.SuspendLayout()
        Me.GrTiming.SuspendLayout()
        Me.GrOn_scale_Time.SuspendLayout()
        Me.GrTimingLastcounter.SuspendLayout()
        Me.GrOUT_SensorTime.SuspendLayout()
        Me.GrBetween_Sensors.SuspendLayout()
        Me.GrIN_SensorTime.SuspendLayout()
        Me.GrInputs.SuspendLayout()
        Me.GrErrors.SuspendLayout()
        Me.GrOutputs.SuspendLayout()
        Me.GrHistory.SuspendLayout()
        Me.TabOperatorParamrters.SuspendLayout()
        Me.GrZeroUponSensorIn.SuspendLayout()
        Me.GrRejecting.SuspendLayout()
        Me.GrRejectTypes.SuspendLayout()
        Me.GrOutputsTiming.SuspendLayout()
        Me.GrOutput2Timing.SuspendLayout()
        Me.GrOutput3Timing.SuspendLayout()
        Me.GrLogFileName.SuspendLayout()
        Me.GrCorrectionFactor.SuspendLayout()
        Me.GrScaleTimingLastSumLimits.SuspendLayout()
        Me.GrLargeBoxes.SuspendLayout()
        Me.GrWeight_Limits.SuspendLayout()
        Me.GrLastSummaryLimits.SuspendLayout()
        Me.GrScaleTiming.SuspendLayout()
        Me.GrAveraging.SuspendLayout()
        Me.TabGeneral.SuspendLayout()
        Me.GrSensorPolarity.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabCalibration.SuspendLayout()
        Me.GrNewCorrectionFactor.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GrCorrectionFactor2.SuspendLayout()
        Me.GrStaticWeight.SuspendLayout()
        Me.GrResultWeight.SuspendLayout()
        Me.GrMode.SuspendLayout()
        Me.GrLogging.SuspendLayout()
        Me.GrLogCounters.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrCurWeight
        '
        Me.GrCurWeight.BackColor = System.Drawing.SystemColors.ControlDark
        Me.GrCurWeight.Controls.Add(Me.DLED_CurWgt)
        Me.GrCurWeight.Controls.Add(Me.LbLUnit)
        Me.GrCurWeight.Controls.Add(Me.LbLStabilityComments)
        Me.GrCurWeight.Controls.Add(Me.LbLStability)
        Me.GrCurWeight.Controls.Add(Me.LbLWeight)
        Me.GrCurWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrCurWeight.Location = New System.Drawing.Point(RJT_UNDER_OVER, 10)
        Me.GrCurWeight.Name = "GrCurWeight"
        Me.GrCurWeight.Size = New System.Drawing.Size(280, 124)
        Me.GrCurWeight.TabIndex = 140
        Me.GrCurWeight.TabStop = False
        Me.GrCurWeight.Text = "Weight on Scale"
        '
        'DLED_CurWgt
        '
        Me.DLED_CurWgt.BackColor = System.Drawing.Color.Black
        Me.DLED_CurWgt.Bevel.InnerBorder = True
        Me.DLED_CurWgt.Bevel.OutterBorder = True
        Me.DLED_CurWgt.Bevel.Style = CType(3, NineRays.Win.Widgets.BevelStyle)
        Me.DLED_CurWgt.Digits.ActiveColor = System.Drawing.Color.Red
        Me.DLED_CurWgt.Digits.AntiAlias = True
        Me.DLED_CurWgt.Digits.DigitHeight = 28
        Me.DLED_CurWgt.Digits.DigitSpace = 5
        Me.DLED_CurWgt.Digits.DigitWidth = 14
        Me.DLED_CurWgt.Digits.InactiveColor = System.Drawing.Color.Black
        Me.DLED_CurWgt.Digits.SegmentThickness = 4
        Me.DLED_CurWgt.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.DLED_CurWgt.ForeColor = System.Drawing.Color.Black
        Me.DLED_CurWgt.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.DLED_CurWgt.Location = New System.Drawing.Point(17, 55)
        Me.DLED_CurWgt.Name = "DLED_CurWgt"
        Me.DLED_CurWgt.Size = New System.Drawing.Size(182, 47)
        Me.DLED_CurWgt.TabIndex = 134
        Me.DLED_CurWgt.Text = "78995439"
        '
        'LbLUnit
        '
        Me.LbLUnit.BackColor = System.Drawing.Color.Black
        Me.LbLUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnit.ForeColor = System.Drawing.Color.Red
        Me.LbLUnit.Location = New System.Drawing.Point(200, 55)
        Me.LbLUnit.Name = "LbLUnit"
        Me.LbLUnit.Size = New System.Drawing.Size(66, 40)
        Me.LbLUnit.TabIndex = 138
        Me.LbLUnit.Text = "ton"
        Me.LbLUnit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLStabilityComments
        '
        Me.LbLStabilityComments.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLStabilityComments.Location = New System.Drawing.Point(137, GrGraph_Top_Catch)
        Me.LbLStabilityComments.Name = "LbLStabilityComments"
        Me.LbLStabilityComments.Size = New System.Drawing.Size(168, 20)
        Me.LbLStabilityComments.TabIndex = 137
        Me.LbLStabilityComments.Text = "(100% = Best Stability)"
        Me.LbLStabilityComments.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbLStabilityComments.Visible = False
        '
        'LbLStability
        '
        Me.LbLStability.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLStability.Location = New System.Drawing.Point(16, 87)
        Me.LbLStability.Name = "LbLStability"
        Me.LbLStability.Size = New System.Drawing.Size(106, 20)
        Me.LbLStability.TabIndex = 136
        Me.LbLStability.Text = "Stability 99 %"
        Me.LbLStability.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbLStability.Visible = False
        '
        'LbLWeight
        '
        Me.LbLWeight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLWeight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLWeight.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbLWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLWeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLWeight.Location = New System.Drawing.Point(19, 25)
        Me.LbLWeight.Name = "LbLWeight"
        Me.LbLWeight.Size = New System.Drawing.Size(180, 40)
        Me.LbLWeight.TabIndex = 135
        Me.LbLWeight.Text = "LbLWgt_PC"
        Me.LbLWeight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLWeight.Visible = False
        '
        'GrCommunication
        '
        Me.GrCommunication.Controls.Add(Me.LbLRS485_address)
        Me.GrCommunication.Controls.Add(Me.ChkWithPC)
        Me.GrCommunication.Controls.Add(Me.txtRS485address)
        Me.GrCommunication.Controls.Add(Me.GrPortName)
        Me.GrCommunication.Controls.Add(Me.GrBaudrate)
        Me.GrCommunication.Location = New System.Drawing.Point(14, 16)
        Me.GrCommunication.Name = "GrCommunication"
        Me.GrCommunication.Size = New System.Drawing.Size(252, 159)
        Me.GrCommunication.TabIndex = 141
        Me.GrCommunication.TabStop = False
        Me.GrCommunication.Text = "Communication"
        '
        'LbLRS485_address
        '
        Me.LbLRS485_address.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLRS485_address.Location = New System.Drawing.Point(28, 128)
        Me.LbLRS485_address.Name = "LbLRS485_address"
        Me.LbLRS485_address.Size = New System.Drawing.Size(148, 19)
        Me.LbLRS485_address.TabIndex = 165
        Me.LbLRS485_address.Text = "RS485 address:"
        Me.LbLRS485_address.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChkWithPC
        '
        Me.ChkWithPC.Checked = True
        Me.ChkWithPC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkWithPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ChkWithPC.Location = New System.Drawing.Point(19, 175)
        Me.ChkWithPC.Name = "ChkWithPC"
        Me.ChkWithPC.Size = New System.Drawing.Size(94, 19)
        Me.ChkWithPC.TabIndex = 130
        Me.ChkWithPC.Text = "With PC"
        Me.ChkWithPC.Visible = False
        '
        'txtRS485address
        '
        Me.txtRS485address.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtRS485address.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtRS485address.Location = New System.Drawing.Point(184, 122)
        Me.txtRS485address.Name = "txtRS485address"
        Me.txtRS485address.Size = New System.Drawing.Size(30, 26)
        Me.txtRS485address.TabIndex = 129
        Me.txtRS485address.Text = "12"
        '
        'GrPortName
        '
        Me.GrPortName.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GrPortName.Controls.Add(Me.LbLShortPortName)
        Me.GrPortName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrPortName.Location = New System.Drawing.Point(24, 16)
        Me.GrPortName.Name = "GrPortName"
        Me.GrPortName.Size = New System.Drawing.Size(197, 51)
        Me.GrPortName.TabIndex = 125
        Me.GrPortName.TabStop = False
        Me.GrPortName.Text = " Port "
        '
        'LbLShortPortName
        '
        Me.LbLShortPortName.BackColor = System.Drawing.SystemColors.Control
        Me.LbLShortPortName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLShortPortName.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLShortPortName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLShortPortName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLShortPortName.Location = New System.Drawing.Point(N_Flag_N_W, 20)
        Me.LbLShortPortName.Name = "LbLShortPortName"
        Me.LbLShortPortName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLShortPortName.Size = New System.Drawing.Size(170, RJT_IN_OUT)
        Me.LbLShortPortName.TabIndex = 99
        Me.LbLShortPortName.Text = "USB port COM254"
        Me.LbLShortPortName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GrBaudrate
        '
        Me.GrBaudrate.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GrBaudrate.Controls.Add(Me.LbLBaudRate)
        Me.GrBaudrate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrBaudrate.Location = New System.Drawing.Point(24, 72)
        Me.GrBaudrate.Name = "GrBaudrate"
        Me.GrBaudrate.Size = New System.Drawing.Size(197, RJT_IN_UNDER)
        Me.GrBaudrate.TabIndex = 126
        Me.GrBaudrate.TabStop = False
        Me.GrBaudrate.Text = "Baud Rate"
        '
        'LbLBaudRate
        '
        Me.LbLBaudRate.BackColor = System.Drawing.SystemColors.Control
        Me.LbLBaudRate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLBaudRate.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLBaudRate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLBaudRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLBaudRate.Location = New System.Drawing.Point(ciApplStatusOperateError, 15)
        Me.LbLBaudRate.Name = "LbLBaudRate"
        Me.LbLBaudRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLBaudRate.Size = New System.Drawing.Size(72, RJT_IN_OUT)
        Me.LbLBaudRate.TabIndex = 99
        Me.LbLBaudRate.Text = "115200"
        Me.LbLBaudRate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GrAutoZero
        '
        Me.GrAutoZero.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.GrAutoZero.Controls.Add(Me.txtMULTI_RAZFactor)
        Me.GrAutoZero.Controls.Add(Me.LbLMultiResAZfactor)
        Me.GrAutoZero.Controls.Add(Me.chkAutoZeroAct)
        Me.GrAutoZero.Controls.Add(Me.txtAutoZero_TimeLimit)
        Me.GrAutoZero.Controls.Add(Me.txtZeroMax)
        Me.GrAutoZero.Controls.Add(Me.txtZeroMin)
        Me.GrAutoZero.Controls.Add(Me.LbLUnit_AutoTare_TimeLimit)
        Me.GrAutoZero.Controls.Add(Me.LbLUnit_TareMin)
        Me.GrAutoZero.Controls.Add(Me.LbLUnit_TareMax)
        Me.GrAutoZero.Controls.Add(Me.LbLZeroMax)
        Me.GrAutoZero.Controls.Add(Me.LbLAutoTare_TimeLimit)
        Me.GrAutoZero.Controls.Add(Me.LbLZeroMin)
        Me.GrAutoZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrAutoZero.Location = New System.Drawing.Point(288, 159)
        Me.GrAutoZero.Name = "GrAutoZero"
        Me.GrAutoZero.Size = New System.Drawing.Size(184, 159)
        Me.GrAutoZero.TabIndex = 143
        Me.GrAutoZero.TabStop = False
        Me.GrAutoZero.Text = "Auto Zero"
        '
        'txtMULTI_RAZFactor
        '
        Me.txtMULTI_RAZFactor.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtMULTI_RAZFactor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtMULTI_RAZFactor.Location = New System.Drawing.Point(138, 126)
        Me.txtMULTI_RAZFactor.Name = "txtMULTI_RAZFactor"
        Me.txtMULTI_RAZFactor.Size = New System.Drawing.Size(31, RJT_IN_OUT)
        Me.txtMULTI_RAZFactor.TabIndex = 137
        Me.txtMULTI_RAZFactor.Text = "4"
        '
        'LbLMultiResAZfactor
        '
        Me.LbLMultiResAZfactor.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLMultiResAZfactor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLMultiResAZfactor.Location = New System.Drawing.Point(10, 129)
        Me.LbLMultiResAZfactor.Name = "LbLMultiResAZfactor"
        Me.LbLMultiResAZfactor.Size = New System.Drawing.Size(127, 19)
        Me.LbLMultiResAZfactor.TabIndex = 135
        Me.LbLMultiResAZfactor.Text = "A / Z  Effect Level:"
        Me.LbLMultiResAZfactor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkAutoZeroAct
        '
        Me.chkAutoZeroAct.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkAutoZeroAct.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkAutoZeroAct.ForeColor = System.Drawing.Color.Black
        Me.chkAutoZeroAct.Location = New System.Drawing.Point(10, RJT_IN_OUT)
        Me.chkAutoZeroAct.Name = "chkAutoZeroAct"
        Me.chkAutoZeroAct.Size = New System.Drawing.Size(90, 16)
        Me.chkAutoZeroAct.TabIndex = 134
        Me.chkAutoZeroAct.Text = "Activate"
        '
        'txtAutoZero_TimeLimit
        '
        Me.txtAutoZero_TimeLimit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtAutoZero_TimeLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtAutoZero_TimeLimit.Location = New System.Drawing.Point(GrGraph_Top_Catch, 96)
        Me.txtAutoZero_TimeLimit.Name = "txtAutoZero_TimeLimit"
        Me.txtAutoZero_TimeLimit.Size = New System.Drawing.Size(48, RJT_IN_OUT)
        Me.txtAutoZero_TimeLimit.TabIndex = 111
        Me.txtAutoZero_TimeLimit.Text = "4"
        '
        'txtZeroMax
        '
        Me.txtZeroMax.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtZeroMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtZeroMax.Location = New System.Drawing.Point(GrGraph_Top_Catch, 40)
        Me.txtZeroMax.Name = "txtZeroMax"
        Me.txtZeroMax.Size = New System.Drawing.Size(48, RJT_IN_OUT)
        Me.txtZeroMax.TabIndex = 110
        Me.txtZeroMax.Text = "12"
        '
        'txtZeroMin
        '
        Me.txtZeroMin.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtZeroMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtZeroMin.Location = New System.Drawing.Point(GrGraph_Top_Catch, 68)
        Me.txtZeroMin.Name = "txtZeroMin"
        Me.txtZeroMin.Size = New System.Drawing.Size(48, RJT_IN_OUT)
        Me.txtZeroMin.TabIndex = 109
        Me.txtZeroMin.Text = "-5"
        '
        'LbLUnit_AutoTare_TimeLimit
        '
        Me.LbLUnit_AutoTare_TimeLimit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLUnit_AutoTare_TimeLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnit_AutoTare_TimeLimit.Location = New System.Drawing.Point(142, 104)
        Me.LbLUnit_AutoTare_TimeLimit.Name = "LbLUnit_AutoTare_TimeLimit"
        Me.LbLUnit_AutoTare_TimeLimit.Size = New System.Drawing.Size(38, 16)
        Me.LbLUnit_AutoTare_TimeLimit.TabIndex = ciApplStatusOperateStop
        Me.LbLUnit_AutoTare_TimeLimit.Text = "sec."
        Me.LbLUnit_AutoTare_TimeLimit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLUnit_TareMin
        '
        Me.LbLUnit_TareMin.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLUnit_TareMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnit_TareMin.Location = New System.Drawing.Point(142, 72)
        Me.LbLUnit_TareMin.Name = "LbLUnit_TareMin"
        Me.LbLUnit_TareMin.Size = New System.Drawing.Size(36, 18)
        Me.LbLUnit_TareMin.TabIndex = ciApplStatusOperateStart
        Me.LbLUnit_TareMin.Text = "kg"
        Me.LbLUnit_TareMin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLUnit_TareMax
        '
        Me.LbLUnit_TareMax.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLUnit_TareMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnit_TareMax.Location = New System.Drawing.Point(142, 44)
        Me.LbLUnit_TareMax.Name = "LbLUnit_TareMax"
        Me.LbLUnit_TareMax.Size = New System.Drawing.Size(38, 18)
        Me.LbLUnit_TareMax.TabIndex = 100
        Me.LbLUnit_TareMax.Text = "kg"
        Me.LbLUnit_TareMax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLZeroMax
        '
        Me.LbLZeroMax.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLZeroMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLZeroMax.Location = New System.Drawing.Point(10, 48)
        Me.LbLZeroMax.Name = "LbLZeroMax"
        Me.LbLZeroMax.Size = New System.Drawing.Size(76, 14)
        Me.LbLZeroMax.TabIndex = 99
        Me.LbLZeroMax.Text = "Max Zero:"
        Me.LbLZeroMax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbLAutoTare_TimeLimit
        '
        Me.LbLAutoTare_TimeLimit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLAutoTare_TimeLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAutoTare_TimeLimit.Location = New System.Drawing.Point(10, 99)
        Me.LbLAutoTare_TimeLimit.Name = "LbLAutoTare_TimeLimit"
        Me.LbLAutoTare_TimeLimit.Size = New System.Drawing.Size(78, 19)
        Me.LbLAutoTare_TimeLimit.TabIndex = 98
        Me.LbLAutoTare_TimeLimit.Text = "Time Limit:"
        Me.LbLAutoTare_TimeLimit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLZeroMin
        '
        Me.LbLZeroMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLZeroMin.Location = New System.Drawing.Point(10, 74)
        Me.LbLZeroMin.Name = "LbLZeroMin"
        Me.LbLZeroMin.Size = New System.Drawing.Size(72, 14)
        Me.LbLZeroMin.TabIndex = 97
        Me.LbLZeroMin.Text = "Min Zero:"
        Me.LbLZeroMin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSaveToBoard
        '
        Me.btnSaveToBoard.Bevel.Style = NineRays.Win.Widgets.BevelStyle.None
        Me.btnSaveToBoard.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSaveToBoard.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnSaveToBoard.HighlightColor = System.Drawing.Color.LightSteelBlue
        Me.btnSaveToBoard.Location = New System.Drawing.Point(326, 14)
        Me.btnSaveToBoard.Name = "btnSaveToBoard"
        Me.btnSaveToBoard.Size = New System.Drawing.Size(137, 118)
        Me.btnSaveToBoard.TabIndex = 142
        Me.btnSaveToBoard.Text = "Save to             Board"
        '
        'GrFiltering
        '
        Me.GrFiltering.Controls.Add(Me.LbLFilter1)
        Me.GrFiltering.Controls.Add(Me.LbLFilter2)
        Me.GrFiltering.Controls.Add(Me.txtFilter1)
        Me.GrFiltering.Controls.Add(Me.txtFilter2)
        Me.GrFiltering.Controls.Add(Me.LbLDecimator)
        Me.GrFiltering.Controls.Add(Me.txtDecimator)
        Me.GrFiltering.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrFiltering.Location = New System.Drawing.Point(288, 14)
        Me.GrFiltering.Name = "GrFiltering"
        Me.GrFiltering.Size = New System.Drawing.Size(184, 131)
        Me.GrFiltering.TabIndex = 144
        Me.GrFiltering.TabStop = False
        Me.GrFiltering.Text = "Filtering"
        '
        'LbLFilter1
        '
        Me.LbLFilter1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLFilter1.Location = New System.Drawing.Point(10, 37)
        Me.LbLFilter1.Name = "LbLFilter1"
        Me.LbLFilter1.Size = New System.Drawing.Size(78, 14)
        Me.LbLFilter1.TabIndex = 109
        Me.LbLFilter1.Text = "Filter1:"
        Me.LbLFilter1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbLFilter2
        '
        Me.LbLFilter2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLFilter2.Location = New System.Drawing.Point(10, 69)
        Me.LbLFilter2.Name = "LbLFilter2"
        Me.LbLFilter2.Size = New System.Drawing.Size(78, 14)
        Me.LbLFilter2.TabIndex = 108
        Me.LbLFilter2.Text = "Filter2:"
        Me.LbLFilter2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFilter1
        '
        Me.txtFilter1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtFilter1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtFilter1.Location = New System.Drawing.Point(100, 29)
        Me.txtFilter1.Name = "txtFilter1"
        Me.txtFilter1.Size = New System.Drawing.Size(57, 26)
        Me.txtFilter1.TabIndex = 107
        Me.txtFilter1.Text = "2"
        '
        'txtFilter2
        '
        Me.txtFilter2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtFilter2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtFilter2.Location = New System.Drawing.Point(100, 61)
        Me.txtFilter2.Name = "txtFilter2"
        Me.txtFilter2.Size = New System.Drawing.Size(57, 26)
        Me.txtFilter2.TabIndex = 106
        Me.txtFilter2.Text = "2"
        '
        'LbLDecimator
        '
        Me.LbLDecimator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLDecimator.Location = New System.Drawing.Point(10, 97)
        Me.LbLDecimator.Name = "LbLDecimator"
        Me.LbLDecimator.Size = New System.Drawing.Size(78, 18)
        Me.LbLDecimator.TabIndex = ciApplStatusOperateStart
        Me.LbLDecimator.Text = "Decimator:"
        Me.LbLDecimator.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDecimator
        '
        Me.txtDecimator.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtDecimator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtDecimator.Location = New System.Drawing.Point(ciApplStatusOperateStart, 93)
        Me.txtDecimator.Name = "txtDecimator"
        Me.txtDecimator.Size = New System.Drawing.Size(56, 26)
        Me.txtDecimator.TabIndex = 100
        Me.txtDecimator.Text = "2"
        '
        'lblErrMessage
        '
        Me.lblErrMessage.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblErrMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblErrMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblErrMessage.Location = New System.Drawing.Point(6, 609)
        Me.lblErrMessage.Name = "lblErrMessage"
        Me.lblErrMessage.Size = New System.Drawing.Size(932, 22)
        Me.lblErrMessage.TabIndex = 147
        Me.lblErrMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblErrMessage.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ProgressBar1.Location = New System.Drawing.Point(52, 602)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(861, 16)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 146
        Me.ProgressBar1.Visible = False
        '
        'clstPorts
        '
        Me.clstPorts.AccessibleDescription = "Checked ListBox to display the 4 main COM ports."
        Me.clstPorts.AccessibleName = "ComPorts CheckedListBox"
        Me.clstPorts.Enabled = False
        Me.clstPorts.Location = New System.Drawing.Point(732, 279)
        Me.clstPorts.Name = "clstPorts"
        Me.clstPorts.Size = New System.Drawing.Size(GrGraph_Top_Catch, 38)
        Me.clstPorts.TabIndex = 148
        Me.clstPorts.TabStop = False
        Me.clstPorts.Visible = False
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub

End Class
