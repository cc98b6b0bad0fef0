' Declares the controls and the form-wide state of a Windows Forms form that edits, tracks and
' logs the settings and results of a weighing board. The file holds only declarations, so there is
' no call order to keep here. It also holds the state that every method of the form shares. Most
' board settings are described by a group of constants: an Integer address, a text made of "W" (or
' "R") plus the same number and a carriage return, and a default held as text. Each such group
' sits next to a field for the current value. Parallel "UnRe" copies, logging arrays, statistics
' sums and counters, and mode and status codes make up the rest.
Option Explicit On

Imports NineRays.Win.Widgets

Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each control field is Friend WithEvents. Code elsewhere in the same assembly can reach it.
    ''' Assigning a different control to the field moves any Handles-clause handlers from the old
    ''' instance to the new one, so a replaced control keeps its event wiring.
    ''' </summary>
    Friend WithEvents LbLIntegration As System.Windows.Forms.Label
    Friend WithEvents LbLUnderCounter As System.Windows.Forms.Label
    Friend WithEvents LbLAverJacobAver As System.Windows.Forms.Label
    Friend WithEvents LbLMaxAvYefimAver As System.Windows.Forms.Label
    Friend WithEvents LbLNameStatAver As System.Windows.Forms.Label
    Friend WithEvents LbLNameStatStdDev As System.Windows.Forms.Label
    Friend WithEvents GrLogging As System.Windows.Forms.GroupBox
    Friend WithEvents LbLNameStatSuccess As System.Windows.Forms.Label
    Friend WithEvents LbLDynamicWeight As System.Windows.Forms.Label
    Friend WithEvents btnLoggingSave As System.Windows.Forms.Button
    Friend WithEvents LbLCorrectionFactorCalib As System.Windows.Forms.Label
    Friend WithEvents GrAveraging As System.Windows.Forms.GroupBox
    Friend WithEvents txtBufferSize As System.Windows.Forms.TextBox
    Friend WithEvents btnClearStatistics As System.Windows.Forms.Button
    Friend WithEvents LbLAverKalmanAver As System.Windows.Forms.Label
    Friend WithEvents btnLoggingStart As System.Windows.Forms.Button
    Friend WithEvents btnLoggingClear As System.Windows.Forms.Button
    Friend WithEvents btnUseCurrentWeight As System.Windows.Forms.Button
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick through the message loop on the UI thread. A Tick
    ''' handler can therefore touch these controls directly, but a slow handler freezes the form
    ''' while it runs.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnStopStatistics As System.Windows.Forms.Button
    Friend WithEvents txtStaticWeightCalib As System.Windows.Forms.TextBox
    Friend WithEvents LbLMaxAvYefimCounter As System.Windows.Forms.Label
    Friend WithEvents ChkZeroUponSensorIN As System.Windows.Forms.CheckBox
    Friend WithEvents GrLogFileName As System.Windows.Forms.GroupBox
    Friend WithEvents LbLNewCorrectionFactorCap As System.Windows.Forms.Label
    Friend WithEvents txtLogFileName As System.Windows.Forms.TextBox
    Friend WithEvents GrLogCounters As System.Windows.Forms.GroupBox
    Friend WithEvents LbLTotalCapLT_o As System.Windows.Forms.Label
    Friend WithEvents LbLAverJacobCounter As System.Windows.Forms.Label
    Friend WithEvents GrStaticWeight As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnLoggingPauseCont As System.Windows.Forms.Button
    Friend WithEvents LbLMaxKalmanCounter As System.Windows.Forms.Label
    Friend WithEvents LblLoggingUnsavedCounter As System.Windows.Forms.Label
    Friend WithEvents btnOkStaticWeight As System.Windows.Forms.Button
    Friend WithEvents LblLoggingSavedCounter As System.Windows.Forms.Label
    Friend WithEvents btnOKCorrectionFactor As System.Windows.Forms.Button
    Friend WithEvents txtNoiseCycle As System.Windows.Forms.TextBox
    Friend WithEvents LbLNoiseCycle As System.Windows.Forms.Label
    Friend WithEvents LbLTotalWeight As System.Windows.Forms.Label
    Friend WithEvents LbLAverKalmanCounter As System.Windows.Forms.Label
    Friend WithEvents GrShowDetails As System.Windows.Forms.GroupBox
    Friend WithEvents LbLMaxAvYefimCap As System.Windows.Forms.Label
    ''' <summary>
    ''' MultimediaButton, and the DigitalLED fields further down, come from the imported
    ''' NineRays.Win.Widgets namespace rather than from System.Windows.Forms. They are still
    ''' declared WithEvents like the other controls.
    ''' </summary>
    Friend WithEvents btnShowDetails As NineRays.Win.Widgets.MultimediaButton
    Friend WithEvents LbLAverJacobCap As System.Windows.Forms.Label
    Friend WithEvents txtGraphNoiseSize As System.Windows.Forms.TextBox
    Friend WithEvents LbLMaxKalmanCap As System.Windows.Forms.Label
    Friend WithEvents GrZeroUponSensorIn As System.Windows.Forms.GroupBox
    Friend WithEvents LbLAverKalmanCap As System.Windows.Forms.Label
    Friend WithEvents LbLMEST As System.Windows.Forms.Label
    Friend WithEvents LbLMaxAvYefimSD As System.Windows.Forms.Label
    Friend WithEvents txtZeroUponSensorIN As System.Windows.Forms.TextBox
    Friend WithEvents LbLAverJacobSD As System.Windows.Forms.Label
    Friend WithEvents txtMax_Gap_Time As System.Windows.Forms.TextBox
    Friend WithEvents btnTare As System.Windows.Forms.Button
    Friend WithEvents LbLMax_Gap_Time As System.Windows.Forms.Label
    Friend WithEvents LbLMaxKalmanSD As System.Windows.Forms.Label
    Friend WithEvents ChkIgnoreIN_Unit As System.Windows.Forms.CheckBox
    Friend WithEvents txtStaticWeight As System.Windows.Forms.TextBox
    Friend WithEvents ChkIgnoreOUT_Unit As System.Windows.Forms.CheckBox
    Friend WithEvents LbLAverKalmanSD As System.Windows.Forms.Label
    Friend WithEvents txtIgnoreINOUTUnit As System.Windows.Forms.TextBox
    Friend WithEvents LbLMaxKalman As System.Windows.Forms.Label
    Friend WithEvents LbLIgnoreIN_time As System.Windows.Forms.Label
    Friend WithEvents LbLAverKalman As System.Windows.Forms.Label
    Friend WithEvents LbLItemsTotalT_o As System.Windows.Forms.Label
    Friend WithEvents txtIgnoreIN_time As System.Windows.Forms.TextBox
    Friend WithEvents LbLAverJacob As System.Windows.Forms.Label
    Friend WithEvents LbLIgnoreInOutPanel As System.Windows.Forms.Label
    Friend WithEvents LbLMaxAvYefim As System.Windows.Forms.Label
    Friend WithEvents ChkVirtualKeyBoard As System.Windows.Forms.CheckBox
    Friend WithEvents LbLUnderCounterName As System.Windows.Forms.Label
    Friend WithEvents LbLCounterStatistiics As System.Windows.Forms.Label
    Friend WithEvents rbUnder_Over As System.Windows.Forms.RadioButton
    Friend WithEvents btnManualStaticWeight As System.Windows.Forms.Button
    Friend WithEvents rbInside_Under As System.Windows.Forms.RadioButton
    Friend WithEvents rbInside_Over As System.Windows.Forms.RadioButton
    Friend WithEvents rbInside_Outside As System.Windows.Forms.RadioButton
    Friend WithEvents GrCorrectionFactor As System.Windows.Forms.GroupBox
    Friend WithEvents GrOutput2Timing As System.Windows.Forms.GroupBox
    Friend WithEvents GrScaleTiming As System.Windows.Forms.GroupBox
    Friend WithEvents GrOutput3Timing As System.Windows.Forms.GroupBox
    Friend WithEvents GrNewCorrectionFactor As System.Windows.Forms.GroupBox
    Friend WithEvents GrRejectTypes As System.Windows.Forms.GroupBox
    Friend WithEvents txtWgt_is_Normal As System.Windows.Forms.TextBox
    Friend WithEvents txtINITbaseREADINGsize As System.Windows.Forms.TextBox
    Friend WithEvents GrScaleTimingLastSumLimits As System.Windows.Forms.GroupBox
    Friend WithEvents txtMAXoutOfRangeReadings As System.Windows.Forms.TextBox
    Friend WithEvents GrLastSummaryLimits As System.Windows.Forms.GroupBox
    Friend WithEvents LbLDelayInRange As System.Windows.Forms.Label
    Friend WithEvents LbLSensorTimeout As System.Windows.Forms.Label
    Friend WithEvents LbLDurationOutOfRange As System.Windows.Forms.Label
    Friend WithEvents LbLVolumeItems As System.Windows.Forms.Label
    Friend WithEvents LbLInput1 As System.Windows.Forms.Label
    Friend WithEvents LbLFilter1 As System.Windows.Forms.Label
    Friend WithEvents LbLDurationInRange As System.Windows.Forms.Label
    Friend WithEvents txtDelayInRange As System.Windows.Forms.TextBox
    Friend WithEvents LbLFilter2 As System.Windows.Forms.Label
    Friend WithEvents txtDurationInRange As System.Windows.Forms.TextBox
    Friend WithEvents LbLStaticWeightCalib As System.Windows.Forms.Label
    Friend WithEvents LbLInput2 As System.Windows.Forms.Label
    Friend WithEvents RBNormalyOpen As System.Windows.Forms.RadioButton
    Friend WithEvents LbLDelayOutOfRange As System.Windows.Forms.Label
    Friend WithEvents LbLInput3 As System.Windows.Forms.Label
    Friend WithEvents LbLInput4 As System.Windows.Forms.Label
    Friend WithEvents GrBaudrate As System.Windows.Forms.GroupBox
    Friend WithEvents txtDelayOutOfRange As System.Windows.Forms.TextBox
    Friend WithEvents txtDurationOutOfRange As System.Windows.Forms.TextBox
    Friend WithEvents GrOutputsTiming As System.Windows.Forms.GroupBox
    Friend WithEvents RBNormalyClose As System.Windows.Forms.RadioButton
    Friend WithEvents GrRejecting As System.Windows.Forms.GroupBox
    Friend WithEvents txtCorrectionFactor As System.Windows.Forms.TextBox
    Friend WithEvents txtMULTI_RAZFactor As System.Windows.Forms.TextBox
    Friend WithEvents txtCorrectionFactor3 As System.Windows.Forms.TextBox
    Friend WithEvents LbLMultiResAZfactor As System.Windows.Forms.Label
    Friend WithEvents GrSensorPolarity As System.Windows.Forms.GroupBox
    Friend WithEvents LbLErrorCode As System.Windows.Forms.Label
    Friend WithEvents LbLMark2 As System.Windows.Forms.Label
    Friend WithEvents LbLMark1 As System.Windows.Forms.Label
    Friend WithEvents LstbxHistoryWgt As System.Windows.Forms.ListBox
    Friend WithEvents TxtSensorPolarityIndex As System.Windows.Forms.TextBox
    Friend WithEvents LbLFail_Value As System.Windows.Forms.Label
    Friend WithEvents GrMark1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtSensorEndDelay As System.Windows.Forms.TextBox
    Friend WithEvents LbLFailCounter As System.Windows.Forms.Label
    Friend WithEvents LbLOperator_parameters_Info As System.Windows.Forms.Label
    Friend WithEvents LbLOverCounter As System.Windows.Forms.Label
    Friend WithEvents GrMark2 As System.Windows.Forms.GroupBox
    Friend WithEvents LbLGeneralInfo As System.Windows.Forms.Label
    Friend WithEvents GrTotalWeight As System.Windows.Forms.GroupBox
    Friend WithEvents LbLRS485_address As System.Windows.Forms.Label
    Friend WithEvents LbLOverCounterName As System.Windows.Forms.Label
    Friend WithEvents GrErrors As System.Windows.Forms.GroupBox
    Friend WithEvents btnErrorClear As NineRays.Win.Widgets.MultimediaButton
    Friend WithEvents GrInputs As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' This timer is the same type as Timer1. Both tick on the one UI thread, so their handlers and
    ''' button clicks run one after another, never in parallel.
    ''' </summary>
    Friend WithEvents TimerMainLoop As System.Windows.Forms.Timer
    Friend WithEvents LstbxHistory As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BtnClearTotalWeight As System.Windows.Forms.Button
    Friend WithEvents LbLOutput4 As System.Windows.Forms.Label
    Friend WithEvents btnUnDoAllChanges As NineRays.Win.Widgets.MultimediaButton
    Friend WithEvents LbLOutput3 As System.Windows.Forms.Label
    Friend WithEvents btnSaveToBoard As NineRays.Win.Widgets.MultimediaButton
    Friend WithEvents LbLOutput2 As System.Windows.Forms.Label
    Friend WithEvents LbLOutput1 As System.Windows.Forms.Label
    Friend WithEvents LbLStartOperate As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents txtShow_Reliability_Estimate As System.Windows.Forms.TextBox
    Friend WithEvents GrOutputs As System.Windows.Forms.GroupBox
    Friend WithEvents DLEDResultWeight As NineRays.Win.Widgets.DigitalLED
    Friend WithEvents btnStartOperate As NineRays.Win.Widgets.MultimediaButton
    Friend WithEvents TabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMaxTimeOnScale As System.Windows.Forms.TextBox
    Friend WithEvents GrHistory As System.Windows.Forms.GroupBox
    Friend WithEvents GrResultWeight As System.Windows.Forms.GroupBox
    Friend WithEvents txtSensorMaxTime As System.Windows.Forms.TextBox
    Friend WithEvents GrEstimates As System.Windows.Forms.GroupBox
    Friend WithEvents LbLSensorMaxTime As System.Windows.Forms.Label
    Friend WithEvents TabOperate As System.Windows.Forms.TabPage
    Friend WithEvents txtMinTimeOnScale As System.Windows.Forms.TextBox
    Friend WithEvents LbLFreeSensor As System.Windows.Forms.Label
    Friend WithEvents LbLCorrectionFactor As System.Windows.Forms.Label
    Friend WithEvents btnStartStatistics As System.Windows.Forms.Button
    Friend WithEvents btnSaveToBoardCorrFactor As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GrWeight_Limits As System.Windows.Forms.GroupBox
    Friend WithEvents GrCorrectionFactor2 As System.Windows.Forms.GroupBox
    Friend WithEvents LbLDynWgtAfterCorrection As System.Windows.Forms.Label
    Friend WithEvents LbLCorrectionCounter As System.Windows.Forms.Label
    Friend WithEvents btnRunCalibProcess As System.Windows.Forms.Button
    Friend WithEvents LED_CW_Wgt As NineRays.Win.Widgets.DigitalLED
    Friend WithEvents txtMaxWeight As System.Windows.Forms.TextBox
    Friend WithEvents DLED_CurWgt As NineRays.Win.Widgets.DigitalLED
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtIntegration As System.Windows.Forms.TextBox
    Friend WithEvents LbLAdvanced As System.Windows.Forms.Label
    Friend WithEvents TabCalibration As System.Windows.Forms.TabPage
    Friend WithEvents LbLMaxWeight As System.Windows.Forms.Label
    Friend WithEvents TabOperatorParamrters As System.Windows.Forms.TabPage
    Friend WithEvents LbLIgnoreOUT_time_ms As System.Windows.Forms.Label
    Friend WithEvents txtSensorTimeout As System.Windows.Forms.TextBox
    Friend WithEvents txtVolumeItems As System.Windows.Forms.TextBox
    Friend WithEvents txtIgnoreOUT_time_ms As System.Windows.Forms.TextBox
    Friend WithEvents txtMinTBS As System.Windows.Forms.TextBox
    Friend WithEvents LbLMinTBS As System.Windows.Forms.Label
    Friend WithEvents txtWork As System.Windows.Forms.TextBox
    Friend WithEvents LBLWork2 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TbC_CHW_Parameters As System.Windows.Forms.TabControl
    Friend WithEvents txtTBS As System.Windows.Forms.TextBox
    Friend WithEvents LbLTBS As System.Windows.Forms.Label
    Friend WithEvents txtMinWeight As System.Windows.Forms.TextBox
    Friend WithEvents txtExtra_Time As System.Windows.Forms.TextBox
    Friend WithEvents LbLExtra_Time As System.Windows.Forms.Label
    Friend WithEvents GrLargeBoxes As System.Windows.Forms.GroupBox
    Friend WithEvents GrBetween_Sensors As System.Windows.Forms.GroupBox
    Friend WithEvents LbLMaxKalmanAver As System.Windows.Forms.Label
    Friend WithEvents LbLOn_scale_Time As System.Windows.Forms.Label
    Friend WithEvents CMenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents GrOn_scale_Time As System.Windows.Forms.GroupBox
    Friend WithEvents btnManualZero As NineRays.Win.Widgets.MultimediaButton
    Friend WithEvents LbLLastcounter As System.Windows.Forms.Label
    Friend WithEvents GrTimingLastcounter As System.Windows.Forms.GroupBox
    Friend WithEvents LbLWgt_is_Normal As System.Windows.Forms.Label
    Friend WithEvents LbLWgt_is_Lower As System.Windows.Forms.Label
    Friend WithEvents LbLWgt_is_Upper As System.Windows.Forms.Label
    Friend WithEvents txtWgt_is_Upper As System.Windows.Forms.TextBox
    Friend WithEvents LbLIN_SensorTime As System.Windows.Forms.Label
    Friend WithEvents LbLBetweenSensorsTime As System.Windows.Forms.Label
    Friend WithEvents LbLMinWeight As System.Windows.Forms.Label
    Friend WithEvents LbLOUT_SensorTime As System.Windows.Forms.Label
    Friend WithEvents LbLMaxTimeOnScale As System.Windows.Forms.Label
    Friend WithEvents txtWgt_is_Lower As System.Windows.Forms.TextBox
    Friend WithEvents LbLMinTimeOnScale As System.Windows.Forms.Label
    Friend WithEvents GrStatistics As System.Windows.Forms.GroupBox
    Friend WithEvents GrOUT_SensorTime As System.Windows.Forms.GroupBox
    Friend WithEvents Cbx_Unit As System.Windows.Forms.ComboBox
    Friend WithEvents GrTiming As System.Windows.Forms.GroupBox
    Friend WithEvents GrIN_SensorTime As System.Windows.Forms.GroupBox
    Friend WithEvents LbLManualZero As System.Windows.Forms.Label
    Friend WithEvents clstPorts As System.Windows.Forms.CheckedListBox
    Friend WithEvents GrMode As System.Windows.Forms.GroupBox
    Friend WithEvents LbLHeard As System.Windows.Forms.Label
    Friend WithEvents txtDecimator As System.Windows.Forms.TextBox
    Friend WithEvents LbLSensorMinTime As System.Windows.Forms.Label
    Friend WithEvents txtSensorMinTime As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Dim at class level is Private. Every field declared this way is visible only inside this
    ''' form class.
    ''' </summary>
    ' Logging
    Dim Flag_Logg_Select_File As Boolean
    ''' <summary>
    ''' The text "True" is what CStr(True) and Boolean.ToString return. A Boolean converted to text
    ''' therefore compares equal to this constant.
    ''' </summary>
    Const cLogg_User_Action_Text As String = "True"

    Const csLoggStart As String = "Start"
    Const csLoggClear As String = "Clear"


    Dim Logg_Simulation_Counter As Integer
    Dim Flag_Logg_StartTrue_StopFalse2 As Boolean
    Dim Flag_Logging_Stop As Boolean
    Dim Flag_Logging_Save_and_Stop As Boolean
    Dim Flag_Logg_Clear As Boolean
    Dim iLoggCounter As Integer
    Dim iLoggFileNum As Integer
    Dim iSavedButtonLoggingCounter As Integer
    Dim iSavedLoggingCounter As Integer
    Dim iUnSavedLoggingCounter As Integer
    Dim iStartLoggingIndex As Integer
    ''' <summary>
    ''' The logging arrays are declared without bounds, so each is Nothing until a ReDim gives it a
    ''' size. Reading or writing an element before that raises NullReferenceException.
    ''' </summary>
    Dim LoggArr_Wgt() As Single
    Dim LoggArr_Timing_Err() As String
    ''' <summary>
    ''' A Char array holds one character per element. An element that was never set holds Chr(0),
    ''' not a space.
    ''' </summary>
    Dim LoggRejectPreffix() As Char


    ''' <summary>
    ''' These two fields are not WithEvents, so no Handles clause can bind to them. They only keep a
    ''' reference to a TextBox and a RadioButton, and they stay Nothing until assigned.
    ''' </summary>
    Dim StartErrTextBox As TextBox
    Dim rbBoardReject As RadioButton

    ''' <summary>
    ''' These are bare file names with no folder. Opened as they are, they resolve against the
    ''' process's current directory, which can differ from the program's own folder.
    ''' </summary>
    Const csGraph_Last_box_file_name As String = "CAW_Weight_Array_Last_BOX.txt"
    Const csGraph_Coming_data_file_name As String = "CAW_Weight_Array_Coming_DATA.txt"
    Dim sSensorEventsString As String
    Dim iLast_P_result2 As Integer
    Const ciLast_P_res_NO_DATA As Integer = 0
    Const ciLast_P_res_BOX_170 As Integer = 170
    Dim sGraphNoise As String

    Const csAppl_is_STARTED As String = "Application is STARTED (ready to get results, unable to change parameters)"
    Const csAppl_is_STOPPED As String = "Application is STOPPED (able to change parameters, not ready to get results)"
    ''' <summary>
    ''' This array of STRU_Timing elements is declared without bounds. It is Nothing until ReDim
    ''' sizes it.
    ''' </summary>
    Dim Timing() As STRU_Timing
    Dim SplittedT() As String
    Dim iActivateNewAddress As Integer
    Dim iStartError_time As Integer
    Dim ManualZeroMsgbox As String

    Dim Flag_pause As Boolean





    Dim Timer_Loop_counter As Integer
    Dim Start_Timer_Loop_counter As Integer

    ''' <summary>
    ''' -900 is exactly representable as a Single. An equality test against this constant therefore
    ''' holds for a Single that was assigned from it.
    ''' </summary>
    Const cfErrWeight As Single = -900
    Const csManualZeroEnabled As String = "Manual zero is enabled by Input1 on for 2 secods"
    Const csManualZeroDisabled As String = "Manual zero is disabled"
    Const csStaticMode As String = "Static mode"
    Const csDynamicMode As String = "Dynamic mode"


    Dim sCommand_n_Result As String
    Dim iCommand_n_Result As Integer
    Dim Cmd_n_FName As String
    Dim Flag_Stop_Operate_Log_File As Boolean

    ''' <summary>
    ''' A Date field is a value type. Until assigned it holds the type's minimum value, not Nothing,
    ''' so an unset time still compares and formats like an ordinary date.
    ''' </summary>
    Dim LastWgtDateTime As Date
    Dim MainHistoryGraphFile As String
    Const csStopOperateTooltip As String = "'Stop' is not enabled while logging." & Chr(10) & Chr(13) & _
    "Click 'Stop Log' in order to re-enable the 'Stop' button."

    ''' <summary>
    ''' The two layouts share a bottom edge. 166 + 170 and 88 + 248 both give 336, so switching
    ''' between the Check pair and the Catch pair moves only the top and keeps the bottom at 336.
    ''' </summary>
    Const GrGraph_Top_Check As Integer = 166
    Const GrGraph_Height_Check As Integer = 170
    Const GrGraph_Top_Catch As Integer = 88
    Const GrGraph_Height_Catch As Integer = 248


    Const csCXX_WeigherModeStartsAutomatically As String = _
    "Weigher-mode starts automatically upon card reset"
    Dim Prev_tab_index As Integer
    ''' <summary>
    ''' 0.0001 has no exact binary form. As a Single it is stored as the nearest representable
    ''' value, slightly off from one ten-thousandth.
    ''' </summary>
    Const fZERO As Single = 0.0001

    Const csNormallyOpen As String = "Change from Low to High"
    Const csNormallyClose As String = "Change from High to Low"

    Const cASensorPolarityIndex As Integer = 828
    Const cWSensorPolarityIndex As String = "W828" & Chr(13)
    Const cDSensorPolarityIndex As String = "1"

    Dim iSensorPolarityIndex As Integer

    '*************************************************************************
    Public m_ELRELIOPort As Integer
    Public iTotalNumber_of_RS485_Adresses As Integer
    ''' <summary>
    ''' Public fields like this can be read and set directly by any other class that holds the form.
    ''' The Dim fields around them stay private to the form.
    ''' </summary>
    Public gsCurResolutionFormat As String
    ''' <summary>
    ''' Despite its prefix, this field is typed String. It holds text, not a number.
    ''' </summary>
    Dim giResolutionDecSize As String
    Dim gfCurResolution As Single
    Dim giResolIndex As Integer
    Dim fStableDeltaWeight As Single

    Dim Flag_LstbxHistory_KeyDown As Boolean
    ''' <summary>
    ''' A KeyEventArgs kept in a field stays readable after its event has returned, because it is an
    ''' ordinary object reference.
    ''' </summary>
    Dim eKeyLstHist As System.Windows.Forms.KeyEventArgs

    '****************************************************
    Friend AutoFileName As String
    '****************************************************
    Public Const cELRELIO_Readings As String = "\ELRELIO_Readings"
    Dim LastPath As String

    Dim sLOG_Dir As String
    Dim DT_TrainEnd As Date
    Const csStartLog As String = "Start Log"
    Const csStopLog As String = "Save Log"
    ''' <summary>
    ''' Color is a structure. Until assigned, this field holds Color.Empty: all channels are zero
    ''' and IsEmpty is True.
    ''' </summary>
    Dim btnStartLog_StopFaceColor As Color

    ''' <summary>
    ''' Whole numbers stored as Single are exact only up to 16,777,216 (2^24). Above that,
    ''' neighbouring integers round to the same value; for example, 16,777,217 is stored as
    ''' 16,777,216.
    ''' </summary>
    Dim LogArr_SerialNumber() As Single
    Dim LogArr_Wgt() As Single
    Dim LogArr_Timing_Err() As String
    Dim LogRejectPreffix() As Char
    Dim LogArrIndex As Integer
    Dim LogArrFirstIndex As Integer
    Dim LogStart_DateTime As Date
    Dim LogStop_DateTime As Date
    Dim LogTotal_counter As Integer
    Dim Log_Pass_counter As Integer
    Dim LogUnder_counter As Integer
    Dim Log_Over_counter As Integer
    Dim Flag_Show_details_when_StartOp As Boolean
    Const csClickStopOperate As String = "First you should click 'Stop' in Operate Tab"
    Const csClickStartOperate As String = "First you should click 'Start' in Operate Tab"
    Dim iFL_St As Integer
    Dim fStdDevResult As Single
    Dim fAverageResult As Single
    Dim OKCorrectionFactor_Flag2 As Boolean

    Dim fMaxAvYefim As Single
    Dim fAverJacob As Single

    Dim fMaxAvYefimAver As Single
    Dim fAverJacobAver As Single

    ''' <summary>
    ''' A Single keeps about seven significant digits. Once a running sum grows large, adding small
    ''' values to it drops their low-order digits.
    ''' </summary>
    Dim fMaxAvYefimSum2 As Single
    Dim fAverJacobSum2 As Single

    ''' <summary>
    ''' Three counter sets use the suffixes none, 2 and F. The same suffix scheme repeats on
    ''' iOverCounter and iUnderCounter below, and each counter starts at 0.
    ''' </summary>
    Dim iCounterStatmath As Integer
    Dim iCounterStatmath2 As Integer
    Dim iCounterStatmathF As Integer
    ''' <summary>
    ''' None of these statistics arrays has bounds. Each is Nothing until ReDim sizes it.
    ''' </summary>
    Dim fMaxAvYefimArr() As Single
    Dim fAverJacobArr() As Single
    Dim fAverJacobArr2() As Single
    Dim fMinAvArr() As Single
    Dim fMaxKalmanArr() As Single
    Dim fAverKalmanArr() As Single

    Dim iOverCounter As Integer
    Dim iUnderCounter As Integer

    Dim iOverCounter2 As Integer
    Dim iUnderCounter2 As Integer

    Dim iOverCounterF As Integer
    Dim iUnderCounterF As Integer

    Dim SelectedTab_Text As String
    Dim iCurrApplStatus As Integer
    ''' <summary>
    ''' The status codes are grouped by hundreds: 100 to 103, then 200, then 300, then 400 to 402.
    ''' Integer division by 100 gives the group; for example, 102 \ 100 = 1 and 401 \ 100 = 4.
    ''' </summary>
    Const ciApplStatusOperate As Integer = 100
    Const ciApplStatusOperateStart As Integer = 101
    Const ciApplStatusOperateStop As Integer = 102
    Const ciApplStatusOperateError As Integer = 103
    Const ciApplStatusOperateParam As Integer = 200
    Const ciApplStatusGeneral As Integer = 300
    Const ciApplStatusAdvanced As Integer = 400
    Const ciApplStatusAdvanced_Start As Integer = 401
    Const ciApplStatusAdvanced_Stop As Integer = 402

    Const csErrMessageClickAdvanced_Stop As String = "First click 'Stop Statistics' in Tab Advanced"

    ''' <summary>
    ''' Both filter fields are typed Single despite the i prefix. They can hold fractional values.
    ''' </summary>
    Dim iMaxDeltaWeightFilter As Single
    Dim iZeroWeightFilter As Single
    Dim iCHW_ErrorCode As Integer
    Dim fHistoryWeight() As Single
    Dim iYoungest_index As Integer
    Dim iOldest_index As Integer
    Dim sCurrentTabName As String
    Const ciSP_Not_Changed As Integer = 0
    Const ciSPBackColor_Changed As Integer = 2

    Const csCurrentSetpoint As String = "Setpoint [SP"

    Const csStartOperate As String = "Start"
    Const csStopOperate As String = "Stop"
    Dim iMaxItemsLast As Integer
    Dim iMinItemsLast As Integer
    Dim iMaxItemsLastGraph As Integer
    ''' <summary>
    ''' The graph item limit is fixed at 50. iMaxItemsLastGraph, declared just above, is a separate
    ''' Integer that starts at 0.
    ''' </summary>
    Const ci_MaxItemsLastGraph As Integer = 50
    Dim DLED_CurWgt_StartTime As Integer

    '*****************************************************************




    Dim fGraph_DeltaH As Single
    Dim fGraph_MinWgt As Single
    Dim fGraph_MinMax As Single
    Dim fGraph_Height As Single
    Dim iTop As Integer
    Dim iHeight As Integer

    Dim fDH As Single
    Dim fHImax As Single
    Dim fLOmin As Single
    Dim fWgt_int As Single
    Dim fWgt_Frac As Single

    ''' <summary>
    ''' The size constant is 200. An array declared with this as its upper bound would hold 201
    ''' elements, because VB array bounds include both 0 and the upper bound.
    ''' </summary>
    Const ciExternFilterWgtSize As Integer = 200
    Dim iExtFTR_WGT_yungest_index As Integer
    Dim iExtFTR_WGT_oldest_index As Integer
    Dim fExtFTR_WGT_SUM As Single
    Dim fExtFTR_WGT_PrevSUM As Single
    Dim iG As Integer

    Dim Glob_sR4Graph() As String
    Dim Glob_sR4GraphWgtEvents() As Single

    Dim Last_SummeryCounter As Integer
    Const iLimitStaticWeightTime As Integer = 2000
    Dim iCounterSumStaticWeight As Integer
    Dim RunStatistics_Test_Flag As Boolean
    Dim RunOperate_Flag As Boolean
    Dim RunStatistics_Test2_Flag As Boolean

    Dim SaveToBoardCorrectionFactor_flag As Boolean
    Dim ManualStaticWeight_flag As Boolean

    Dim ChW_sismaStartTime As Integer
    Const ciChW_sismaLimitTime As Integer = 10000
    Dim ChW_sismatext As String
    Const cAChW_Sisma As Integer = 555
    Const cWChW_Sisma As String = "W555" & Chr(13)
    Const cDChW_Sisma As String = "0"
    Const csChW_Sisma As String = "130658"
    Dim ChW_Sisma As Integer

    ''' <summary>
    ''' UnRe fields keep copies of settings grouped by setting name: text settings as String,
    ''' option-style settings as Boolean. Each String starts as Nothing and each Boolean as False
    ''' until assigned.
    ''' </summary>
    Dim UnReFilter1 As String
    Dim UnReFilter2 As String
    Dim UnReDecimator As String
    Dim UnReAutoZeroMax As String
    Dim UnReAutoZeroMin As String
    Dim UnReRS485address As String
    Dim UnReAutoZero_TimeLimit As String
    Dim UnReGetResultsimmediately As Boolean
    Dim UnReModeStartsByReset As Boolean
    Dim UnReChkRS485address As Boolean

    Dim UnReSetpoint1 As String
    Dim UnReSetpoint2 As String
    Dim UnReSetpoint3 As String
    Dim UnReSlowSpeedAmount As String
    Dim UnReDeltaTime_ms As String
    Dim UnReHiLimit As String
    Dim UnReLoLimit As String

    Dim UnReStartFromNumber As String
    Dim UnReTareHiLimit As String
    Dim UnReTareLoLimit As String
    Dim UnReBufferSize As String
    Dim UnReStabilizationTimeout As String
    Dim UnReFill_Timeout As String
    Dim UnReWeightInterval As String
    Dim UnReWim_Timeout As String
    Dim UnReWithPC As String
    Dim UnReAutoZeroAct As String
    Dim UnRe_OptFillingBy_1 As Boolean
    Dim UnRe_OptFillingBy_2 As Boolean
    Dim UnRe_Option1_1 As Boolean
    Dim UnRe_Option1_2 As Boolean
    Dim UnReSetPointIndex As String
    Dim UnReAutoCorrection As Boolean
    Dim UnReAutoTare As Boolean
    Dim UnReLazyFillingActive As Boolean

    ''' <summary>
    ''' Microsoft.VisualBasic.Collection indexes from 1, not 0. The field stays Nothing until a new
    ''' Collection is created with New.
    ''' </summary>
    Dim RejectColl As Collection
    Dim SaveToBoardCounter As Integer
    Dim LbLFilter1_Text As String
    Dim LbLFilter2_Text As String
    Dim lblDecimator_Text As String
    Dim LbLFilter2D_Text As String
    Dim lblDecimatorD_Text As String
    Dim MouseDown_True__Up_False_Flag As Boolean
    Dim Control_B As Boolean

    Const Show_frequency As Integer = 5
    Dim fCard_version As Single
    ''' <summary>
    ''' This Control reference is shared by every method of the form. A value left here by one
    ''' method is still present when the next one reads it.
    ''' </summary>
    Dim contr As System.Windows.Forms.Control
    Dim fResponse As Single
    Dim Cursor_X As Integer
    Dim Cursor_Y As Integer
    Dim Cursor_Xb As Integer
    Dim Cursor_Yb As Integer

    Dim User_Clicked_on_Form_Flag As Boolean
    Dim Save_Board_Flag As Boolean
    Dim Data1_are_changed_Flag As Boolean
    Dim Data2_are_changed_Flag As Boolean
    Dim DataD_are_changed_Flag As Boolean
    Dim Data_are_changed_Flag As Boolean
    Dim Stability_Flag As Boolean
    Dim iFilter1 As Integer
    Dim iFilter2 As Integer
    Dim iDecimator As Integer

    ''' <summary>
    ''' Valid decimator values run from 1 to 1000 inclusive, and the default of 100 lies inside that
    ''' range.
    ''' </summary>
    Const ciDecimatorMin As Integer = 1
    Const ciDecimatorMax As Integer = 1000
    Const ciDecimator_default As Integer = 100

    ''' <summary>
    ''' Valid filter values run from 2 to 256 inclusive, and the default of 100 lies inside that
    ''' range.
    ''' </summary>
    Const ciFilter_Min As Integer = 2
    Const ciFilter_Max As Integer = 256
    Const ciFilter_default As Integer = 100

    ''' <summary>
    ''' The start and result mode values are 0, 1, 3 and 4. No constant in this group is given the
    ''' value 2.
    ''' </summary>
    Const Start_by_PC_only As Integer = 0

    Const StartEnd_by_Input1_on_off As Integer = 1
    Const Start_by_Input1_on__End_By_input2_on As Integer = 3

    Const SendResultImmediatelly As Integer = 4







    '*****************************************************************

    Dim PrevRadioButtonIndex As Byte
    ''' <summary>
    ''' A Byte holds 0 to 255. Under VB's default overflow checking, putting a value outside that
    ''' range into it, such as 255 + 1, throws OverflowException.
    ''' </summary>
    Dim CurrRadioButtonIndex As Byte

    ''' <summary>
    ''' A Long is a 64-bit signed integer. It can hold counts that overflow an Integer's
    ''' 2,147,483,647 limit.
    ''' </summary>
    Dim Cur_A2D As Long
    '--------------------------------

    Dim sCard_version As String
    Dim Detected_Driver As String

    Dim m_IsELRELIOFound As Boolean
    Dim NumDevs As Integer


    ''' <summary>
    ''' The right-hand part begins with a carriage return. When it is appended after other text, its
    ''' bracketed question starts on a new line.
    ''' </summary>
    Const cNewBaudRate_WarningLeft As String = "Are you sure you want to change the Baud Rate to"
    Const cNewBaudRate_WarningRight As String = _
    Chr(13) & "(this will cause a card reset)?"
    Dim iNewBaudRate As Integer


    Const cD_RS485_address As String = "0"


    ''' <summary>
    ''' Neither named value is 0. A Filling_By that was never assigned keeps the Integer default of
    ''' 0 and matches neither constant.
    ''' </summary>
    Dim Filling_By As Integer
    Const Filling_By_Weight As Integer = 1
    Const Filling_By_Time As Integer = 2


    Public f_BufferSize As Single
    Public f_Setpoint1 As Single
    Public f_Setpoint2 As Single
    Public f_Setpoint3 As Single
    ''' <summary>
    ''' This public field is typed Single despite the i prefix. Code that uses it as an index
    ''' converts it, and fractional values would be rounded.
    ''' </summary>
    Public i_Setpoint_Index As Single
    Public f_SlowSpeedAmount As Single
    Public f_StartFromNumber As Single
    Public f_TareHiLimit As Single
    Public f_TareLoLimit As Single
    Public f_DeltaTime As Single
    Public f_StabilizationTimeout As Single
    Public f_Limit_in_procent As Single
    Public f_WeightInterval As Single
    Public f_Fill_Timeout As Single
    Dim f_Fill_Timeout_sec As Single

    Public i_AutoTareAct_Fill As Integer
    Dim txt_AutoTareAct_Fill As Integer
    Public i_LazyAct_Fill As Integer
    Dim txt_LazyTareAct_Fill As Integer
    Public i_AutoCorrection As Integer
    Dim txt_AutoCorrection As Integer


    ''' <summary>
    ''' Zero-noise states use 0, 10 and 11. The two array states sit next to each other, apart from
    ''' the "no array" value 0.
    ''' </summary>
    Const ci_Zero_Noise_No_Array As Integer = 0
    Const ci_Zero_Noise_Start_Array As Integer = 10
    Const ci_Zero_Noise_Yes_Array As Integer = 11

    Const csLast_BOX As String = "Last Box"

    Dim f_Threshold As Single
    Dim f_ScaleWidth As Single

    Dim i_Wim_Timeout As Integer
    Dim f_WIM_KOEF As Single
    Dim i_SpeedFilter As Integer
    Dim i_ZeroFilter As Integer
    Dim f_MaxSpeed As Single
    Dim i_WIM_WITH_PC_D As Integer
    Dim i_AutoTareAct As Integer
    Dim txt_AutoTareAct As Integer
    ''' <summary>
    ''' Public Const members are implicitly Shared. Other code reads them through the class name,
    ''' without needing a form instance.
    ''' </summary>
    Public Const cR_WIM_AUTOZERO_WGT_ACT_N As String = "R1047" & Chr(13)
    Public Const cD_WIM_AUTOZERO_WGT_ACT_N As String = "1"
    Public Const cA_WIM_AUTOZERO_WGT_LO_N As Integer = 1048
    ''' <summary>
    ''' The default window runs from -10 to 15. It spans 25 units and includes zero.
    ''' </summary>
    Public Const cD_WIM_AUTOZERO_WGT_LO_N As String = "-10"
    Public Const cA_WIM_AUTOZERO_WGT_UP_N As Integer = 1049
    Public Const cD_WIM_AUTOZERO_WGT_UP_N As String = "15"
    Public Const cA_WIM_AUTOZERO_TIME_SEC_N As Integer = 1050
    Public Const cD_WIM_AUTOZERO_TIME_N As String = "4"
    Public Const cW_WIM_AUTOZERO_WGT_ACT_N As String = "W1047" & Chr(13)
    Public Const cW_WIM_AUTOZERO_WGT_LO_N As String = "W1048" & Chr(13)
    Public Const cW_WIM_AUTOZERO_WGT_UP_N As String = "W1049" & Chr(13)
    Public Const cW_WIM_AUTOZERO_TIME_SEC_N As String = "W1050" & Chr(13)
    Dim i_AutoZero_TimeLimit As Integer
    Dim i_AutoZeroAct As Integer
    Dim txt_AutoZeroAct As Integer
    Dim f_AutoZeroMin As Single
    Dim f_AutoZeroMax As Single


    ''' <summary>
    ''' This setting is given as R and W texts with no separate Integer address constant. Its
    ''' number, 1071, appears only inside the strings.
    ''' </summary>
    Const cR_CowThreshold_In As String = "R1071" & Chr(13)
    Const cW_CowThreshold_In As String = "W1071" & Chr(13)
    Const cD_CowThreshold_In As String = "350"

    Const cR_CowThreshold_Out As String = "R1072" & Chr(13)
    Const cW_CowThreshold_Out As String = "W1072" & Chr(13)
    ''' <summary>
    ''' The default "out" threshold (250) is 100 below the default "in" threshold (350).
    ''' </summary>
    Const cD_CowThreshold_Out As String = "250"

    Const cR_CowSamplingRate As String = "R1073" & Chr(13)
    Const cW_CowSamplingRate As String = "W1073" & Chr(13)
    Const cD_CowSamplingRate As String = "50"

    Dim f_CowThreshold_In As Single
    Dim f_CowThreshold_Out As Single
    Dim f_CowSamplingRate As Single

    Dim f_CowModeStartsByReset As Single

    Dim txt_With_PC As Integer
    Dim i_With_PC As Integer
    Dim txt_Acttivate_Auto_Tare As Integer
    Dim i_Acttivate_Auto_Tare As Integer

    Dim txt_CowStartByReSet As Integer
    Dim i_CowStartByReSet As Integer
    Dim txt_RS485_address As Integer
    Dim i_RS485_address1 As Integer
    Dim txt_RS485_address1 As Integer
    Dim Frequency_Start As Integer
    Public Frequency_A_O_ms As Integer
    Dim NewResolution_Index As Integer


    Const cR_With_Optic_Sensor As String = "R1111" & Chr(13)

    Dim Wgt_Lo_Limit As Single
    Dim Wgt_Hi_Limit As Single
    Const cStart_CW As String = "Start CW"
    Const cEnd_CW As String = "End CW"
    ''' <summary>
    ''' P flags use 0 to 2 and N flags use 10 to 12. The two ranges never overlap, so one Integer
    ''' can hold a value from either set without ambiguity.
    ''' </summary>
    Const P_Flag_No As Integer = 0
    Const P_Flag_P_Key As Integer = 1
    Const P_Flag_P_W As Integer = 2
    Const N_Flag_No As Integer = 10
    Const N_Flag_N_Key As Integer = 11
    Const N_Flag_N_W As Integer = 12
    Dim PrevLbLNext_Text As String
    Const csSuspend As String = "Suspend"
    Const csBoard_isBuzy_by_another_Application As String = _
        "Probably the board is busy by another application."
    Const csClick_Stop_to_run_other_appl As String = _
       "Click 'Suspend' to run another application using the ELRELIO-WIM board."
    Const csClick_Cont_to_reconnect_this_appl As String = _
    "Click 'Resume' to reconnect this application to the board." & _
    Chr(13) & "Be sure that the board is not busy by another application!"


    Dim Port_Stop_Flag As Boolean
    Dim Port_Cont_Flag As Boolean
    Dim LbLWork2_is_Visible_Start_time As Integer
    Dim LbLWork2_is_Visible_Start_time1 As Integer
    Dim LbLWork2_is_Visible_Start_time2 As Integer
    ''' <summary>
    ''' Typed Object, this field accepts any value, whether a control, a string or Nothing. Code
    ''' must check the runtime type before using members specific to one type.
    ''' </summary>
    Public txtError As Object

    ''' <summary>
    ''' Two comparison choices: 0 for strictly less, 1 for less or equal.
    ''' </summary>
    Const cLess As Integer = 0
    Const cLess_and_EQ As Integer = 1
    Dim GrWim_Parameters_Flag As Boolean

    Dim oldtxtWeigh As String


    Dim WGT_Flag As Boolean
    Dim Activated_form_End_Flag As Boolean
    Dim Overflow_Flag As Boolean
    Dim Overflow_Zero_Flag As Boolean
    Dim Overflow_Sample_Weight_Flag As Boolean
    Const csOverflow As String = "Overflow"
    Const csUnderflow As String = "Underflow"


    Dim dPBval As Single

    Const cA_GetResultsImmediatelly_N As Integer = 801
    Const cW_GetResultsImmediatelly_N As String = "W801" & Chr(13)
    Const cD_GetResultsImmediatelly_N As String = "1"
    ''' <summary>
    ''' The _BRD and _PC fields keep two Integer copies of one setting side by side. Both start at 0
    ''' until assigned.
    ''' </summary>
    Dim iGetResultsImmediatelly_BRD As Integer
    Dim iGetResultsImmediatelly_PC As Integer
    Dim iGetResultsImmediatelly As Integer

    Const cA_Rejecting_N As Integer = 843
    Const cW_Rejecting_N As String = "W843" & Chr(13)
    Const cD_Rejecting_N As String = "1"
    Dim iRejecting_BRD As Integer
    Dim iRejecting_PC As Integer
    ''' <summary>
    ''' Reject codes are 0 plus four values that all end in 3 (13, 23, 43 and 53). Only the tens
    ''' digit tells them apart.
    ''' </summary>
    Const RJT_NOTHING As Integer = 0
    Const RJT_IN_OUT As Integer = 23
    Const RJT_UNDER_OVER As Integer = 13
    Const RJT_IN_UNDER As Integer = 43
    Const RJT_IN_OVER As Integer = 53

    Const cA_ZeroUponSensorIN_N As Integer = 844
    Const cW_ZeroUponSensorIN_N As String = "W844" & Chr(13)
    Const cD_ZeroUponSensorIN_N As String = "170"
    Dim iZeroUponSensorIN_BRD As Integer
    Dim iZeroUponSensorIN_PC As Integer

    Const cA_IgnoreINOUT_Unit_N As Integer = 850
    Const cW_IgnoreINOUT_Unit_N As String = "W850" & Chr(13)
    Const cD_IgnoreINOUT_Unit_N As String = "0"
    ''' <summary>
    ''' The combined IN/OUT field sits beside separate IN and OUT fields below. All of them are
    ''' Integers that start at 0.
    ''' </summary>
    Dim iIgnoreINOUT_Unit_BRD As Integer

    Dim iIgnoreINOUT_Unit_PC As Integer

    Dim iIgnoreIN_Unit_BRD As Integer
    Dim iIgnoreIN_Unit_PC As Integer
    Dim iIgnoreOUT_Unit_BRD As Integer
    Dim iIgnoreOUT_Unit_PC As Integer

    Const cA_modeStartsByReSet As Integer = 1074
    Const cW_modeStartsByReSet As String = "W1074" & Chr(13)
    Const cD_modeStartsByReSet As String = "0"
    Dim iModeStartsByReSet_BRD As Integer
    Dim iModeStartsByReSet_PC As Integer

    '4 = MaximumLoad
    '----------------
    Const cA4_MaximumLoad As Integer = 4
    Const cW4_MaximumLoad As String = "W4" & Chr(13)
    Const cD4_MaximumLoad As String = "150000" & Chr(13)


    '822 = sensor max time
    '----------------
    Const cASensorMaxTime As Integer = 822
    Const cWSensorMaxTime As String = "W822" & Chr(13)
    ''' <summary>
    ''' The default maximum of 40000 is far above the default minimum of 10 set at address 821.
    ''' </summary>
    Const cDSensorMaxTime As String = "40000"
    Dim iSensorMaxTime As Integer

    '1210 = Integration
    '---------------------
    Const cAIntegration As Integer = 1210
    Const cWIntegration As String = "W1210" & Chr(13)
    Const cDIntegration As String = "1"
    Dim iIntegration As Integer


    ' 821;
    '-----
    Const cASensorMinTime As Integer = 821
    Const cWSensorMinTime As String = "W821" & Chr(13)
    Const cDSensorMinTime As String = "10"
    Dim iSensorMinTime As Integer
    '806;
    '----
    Const cAMinTimeOnScale As Integer = 806
    Const cWMinTimeOnScale As String = "W806" & Chr(13)
    ''' <summary>
    ''' The default minimum time on scale (100) is half the default maximum (200) at address 807.
    ''' </summary>
    Const cDMinTimeOnScale As String = "100"
    Dim fMinTimeOnScale As Single

    '807;
    '------------
    Const cAMaxTimeOnScale As Integer = 807
    Const cWMaxTimeOnScale As String = "W807" & Chr(13)
    Const cDMaxTimeOnScale As String = "200"
    Dim fMaxTimeOnScale As Single
    '809;
    '------------
    Const cANoiseCycle As Integer = 809
    Const cWNoiseCycle As String = "W809" & Chr(13)
    Const cDNoiseCycle As String = "0"
    Dim fNoiseCycle As Single

    '812;
    '----
    Const cAMaxWeight As Integer = 812
    Const cWMaxWeight As String = "W812" & Chr(13)
    Const cDMaxWeight As String = "1000"
    Dim fMaxWeight As Single

    '824;
    '----
    Const cASensorTimeout As Integer = 824
    Const cWSensorTimeout As String = "W824" & Chr(13)
    Const cDSensorTimeout As String = "80000"
    Dim fSensorTimeout As Single

    '808;
    '----
    Const cACorrectionFactor As Integer = 808
    Const cWCorrectionFactor As String = "W808" & Chr(13)
    ''' <summary>
    ''' "1.000" is a factor of one, which leaves unchanged any value it multiplies.
    ''' </summary>
    Const cDCorrectionFactor As String = "1.000"
    Dim fCorrectionFactor As Single

    '823;
    '------------
    Const cABufferSize As Integer = 823
    Const cWBufferSize As String = "W823" & Chr(13)
    Const cDBufferSize As String = "10"
    Dim fBufferSize As Single

    '845;
    '------------
    Const cAGraphNoiseSize As Integer = 845
    Const cWGraphNoiseSize As String = "W845" & Chr(13)
    Const cDGraphNoiseSize As String = "2000"
    Dim fGraphNoiseSize As Single

    '846;
    '------------
    Const cAZeroUponSensorIN As Integer = 846
    Const cWZeroUponSensorIN As String = "W846" & Chr(13)
    ''' <summary>
    ''' This setting is separate from cA_ZeroUponSensorIN_N, which uses address 844 with a default
    ''' of "170". This one uses address 846 with a default of "1000".
    ''' </summary>
    Const cDZeroUponSensorIN As String = "1000"
    Dim fZeroUponSensorIN As Single
    '825;
    '----
    Const cAVolumeItems As Integer = 825
    Const cWVolumeItems As String = "W825" & Chr(13)
    Const cDVolumeItems As String = "10"
    Dim fVolumeItems As Single

    '829;
    '-------
    Const cASensorEndDelay As Integer = 829
    Const cWSensorEndDelay As String = "W829" & Chr(13)
    Const cDSensorEndDelay As String = "200"
    Dim fSensorEndDelay As Single

    '831;
    '--------
    Const cAShow_Reliability_Estimate As Integer = 831
    Const cWShow_Reliability_Estimate As String = "W831" & Chr(13)
    Const cDShow_Reliability_Estimate As String = "0"
    Dim iShow_Reliability_Estimate As Integer


    '802;
    '----
    Const cAImpact_In As Integer = 802
    Const cWImpact_In As String = "W802" & Chr(13)
    Const cDImpact_In As String = "80"
    Dim fImpact_In As Single
    '803;
    '-----
    Const cAINITbaseREADINGsize As Integer = 803
    Const cWINITbaseREADINGsize As String = "W803" & Chr(13)
    Const cDINITbaseREADINGsize As String = "3"
    Dim fINITbaseREADINGsize As Single

    '804;
    '-------
    Const cAMAXoutOfRangeReadings As Integer = 804
    Const cWMAXoutOfRangeReadings As String = "W804" & Chr(13)
    Const cDMAXoutOfRangeReadings As String = "3"
    Dim fMAXoutOfRangeReadings As Single

    '314;
    '----
    Const cAMULTI_RAZFactor As Integer = 314
    Const cWMULTI_RAZFactor As String = "W314" & Chr(13)
    Const cDMULTI_RAZFactor As String = "1"
    ''' <summary>
    ''' Declared Integer, unlike the Single fields around it, so only whole numbers fit. Assigning
    ''' 1.5 would round it to 2, since VB rounds half to even on conversion.
    ''' </summary>
    Dim fMULTI_RAZFactor As Integer
    Const csMulti_RAZF_txt2 As String = "Multi_RAZF.txt"
    '832;
    '-----
    Const cAExtra_Time As Integer = 832
    Const cWExtra_Time As String = "W832" & Chr(13)
    Const cDExtra_Time As String = "25"
    Dim fExtra_Time As Single

    '833;
    '----
    Const cATBS As Integer = 833
    Const cWTBS As String = "W833" & Chr(13)
    Const cDTBS As String = "300"
    Dim fTBS As Single
    '834;
    '-----
    Const cAMinTBS As Integer = 834
    Const cWMinTBS As String = "W834" & Chr(13)
    ''' <summary>
    ''' The default minimum of 80 is below the default of 300 at address 833.
    ''' </summary>
    Const cDMinTBS As String = "80"
    Dim fMinTBS As Single

    ' 835;
    '------------
    Const cAIgnoreOUT_time_ms As Integer = 835
    Const cWIgnoreOUT_time_ms As String = "W835" & Chr(13)
    Const cDIgnoreOUT_time_ms As String = "80"
    Dim fIgnoreOUT_time_ms As Single

    '847;
    '-----
    Const cAMax_Gap_Time As Integer = 847
    Const cWMax_Gap_Time As String = "W847" & Chr(13)
    ''' <summary>
    ''' The default here is "0", unlike the neighbouring timing defaults, which are non-zero.
    ''' </summary>
    Const cDMax_Gap_Time As String = "0"
    Dim fMax_Gap_Time As Single

    '811;
    '-----
    Const cAMinWeight As Integer = 811
    Const cWMinWeight As String = "W811" & Chr(13)
    ''' <summary>
    ''' The default minimum weight of 100 is below the default maximum weight of 1000 at address
    ''' 812.
    ''' </summary>
    Const cDMinWeight As String = "100"
    Dim fMinWeight As Single

    '839 ; 
    '-----------
    Const cADelayInRange As Integer = 839
    Const cWDelayInRange As String = "W839" & Chr(13)
    Const cDDelayInRange As String = "1000"
    ''' <summary>
    ''' The four in-range and out-of-range delay and duration settings, at addresses 839 to 842, all
    ''' default to "1000".
    ''' </summary>
    Dim fDelayInRange As Single

    '840;
    '-----
    Const cADurationInRange As Integer = 840
    Const cWDurationInRange As String = "W840" & Chr(13)
    Const cDDurationInRange As String = "1000"
    Dim fDurationInRange As Single


    '841;
    '--------------
    Const cADelayOutOfRange As Integer = 841
    Const cWDelayOutOfRange As String = "W841" & Chr(13)
    Const cDDelayOutOfRange As String = "1000"
    Dim fDelayOutOfRange As Single

    '842;
    '-----------
    Const cADurationOutOfRange As Integer = 842
    Const cWDurationOutOfRange As String = "W842" & Chr(13)
    Const cDDurationOutOfRange As String = "1000"
    Dim fDurationOutOfRange As Single


    Dim L_Len47 As Integer
    Dim L_Len62 As Integer



    Dim iDynCounter As Integer
    Dim fStaticWgt As Single
    Dim fDynWgt As Single
    Dim fSumDynWgt As Single

    Const cspOutputStatus As Integer = 5

    Dim iOperateCounter As Integer
    ''' <summary>
    ''' A class-level loop variable keeps its value between calls. It is shared by every method of
    ''' the form that uses it, so nested uses of i inside one call see each other's changes.
    ''' </summary>
    Dim i As Integer

End Class
