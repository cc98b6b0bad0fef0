' Holds the state of a Windows Forms window for a weighing device. The designer region supplies
' the constructor, Dispose and the WithEvents references to the group boxes, labels, check boxes
' and text boxes for the current weight, communication, port, auto-zero and filtering panels. Most
' remaining fields come in Min/Max pairs that bound numeric parameters. The rest are flags,
' counters, running sums, averages, status strings, colors and fixed message texts. All of them
' are class-level, so every method of the class sees the same values for the life of the form
' instance.
Option Strict Off
Option Explicit On
Imports System.Threading
Imports System.IO
Imports NineRays.Win.Widgets
Imports System.Threading.Timer
Imports System.text
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Drawing.Bitmap
Imports System.Drawing.Graphics
Imports System.Drawing.Pen
Imports SDMan
Imports System.Security.Cryptography
Imports System.Convert


Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Runs the base Form constructor first and then builds the designer controls. The WithEvents
    ''' control fields stay Nothing until InitializeComponent has run.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component container is released only on an explicit Dispose, when disposing is True.
        ' During finalization, other managed objects must not be touched, so only the base call
        ' runs.
        If disposing Then
            ' components stays Nothing when no non-visual component was ever added to it, so it is
            ' checked before use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Called whether disposing is True or False, so the Form always frees its own window
        ' handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.Container

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause receive these controls' events. Assigning a
    ''' different control to a field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents GrCurWeight As System.Windows.Forms.GroupBox
    Friend WithEvents LbLUnit As System.Windows.Forms.Label
    Friend WithEvents LbLStabilityComments As System.Windows.Forms.Label
    Friend WithEvents LbLStability As System.Windows.Forms.Label
    Friend WithEvents LbLWeight As System.Windows.Forms.Label
    Friend WithEvents GrCommunication As System.Windows.Forms.GroupBox
    Friend WithEvents ChkWithPC As System.Windows.Forms.CheckBox
    Friend WithEvents txtRS485address As System.Windows.Forms.TextBox
    Friend WithEvents GrPortName As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Public, unlike its Friend neighbours, so code in other assemblies that holds the form can
    ''' reach this label.
    ''' </summary>
    Public WithEvents LbLShortPortName As System.Windows.Forms.Label
    Friend WithEvents GrAutoZero As System.Windows.Forms.GroupBox
    Friend WithEvents chkAutoZeroAct As System.Windows.Forms.CheckBox
    Friend WithEvents txtAutoZero_TimeLimit As System.Windows.Forms.TextBox
    Friend WithEvents txtZeroMax As System.Windows.Forms.TextBox
    Friend WithEvents txtZeroMin As System.Windows.Forms.TextBox
    Friend WithEvents LbLUnit_AutoTare_TimeLimit As System.Windows.Forms.Label
    Friend WithEvents LbLUnit_TareMin As System.Windows.Forms.Label
    Friend WithEvents LbLUnit_TareMax As System.Windows.Forms.Label
    Friend WithEvents LbLZeroMax As System.Windows.Forms.Label
    Friend WithEvents LbLAutoTare_TimeLimit As System.Windows.Forms.Label
    Friend WithEvents LbLZeroMin As System.Windows.Forms.Label
    Friend WithEvents GrFiltering As System.Windows.Forms.GroupBox
    Friend WithEvents txtFilter1 As System.Windows.Forms.TextBox
    Friend WithEvents txtFilter2 As System.Windows.Forms.TextBox
    Friend WithEvents LbLDecimator As System.Windows.Forms.Label
#End Region

    '**********************************************
    Dim iSelected_index As Integer = 0
    Dim Flag_Logg_User_Action As Boolean = False
    Dim Flag_Logg_Serial_number As Boolean = False
    Dim Flag_Logg_Simulation_Result As Boolean = False
    Dim Logg_Clear_Start_Time As Integer = 0
    Dim sLoggCur_Timing_Err As String = " FIMA"
    Dim sLoggCur_Err As String = " FIMAERR"
    ''' <summary>
    ''' Chr(10) + Chr(13) splits the message into three lines. The text is fixed when the form
    ''' instance is created.
    ''' </summary>
    Dim cMsgLogFileCantBeSaved_ItIsUsedByOtherAppl As String = "Data can't be saved to log file " + Chr(10) + Chr(13) + _
              "because it is being used by another application." + Chr(10) + Chr(13) + _
              "  Please, close the application using the log file and try to save again."
    Dim cMsgGraphFileCantBeSaved_ItIsUsedByOtherAppl As String = "Data can't be saved to graph file " + Chr(10) + Chr(13) + _
                   "because it is being used by another application." + Chr(10) + Chr(13) + _
                   "  Please, close the application using the graph file and try to save again."
    ''' <summary>
    ''' SystemColors.Info follows the Windows theme's tooltip background rather than a fixed RGB
    ''' value.
    ''' </summary>
    Dim BackColor4Rejects As System.Drawing.Color = SystemColors.Info
    Dim iLastTimingIndex As Integer = 0
    Dim sModule As String = "FrmLCIC_WIM_CATCH_WEIGHER"
#Region " Menu Items "
    ''' <summary>
    ''' A VB array bound is the upper index, so this holds 65 MenuItem slots, 0 through 64. All are
    ''' Nothing until assigned.
    ''' </summary>
    Dim MenuItem64(64) As MenuItem
    Dim iStart_Pause_time As Integer = 0
    Dim ManualZeroToolTipInStatic As String = "Manual Zero is available also by turning Input #1 ON for 2 seconds."
    Dim ManualZeroToolTipInStaticLbL As String = "Available also by turning Input #1 ON for 2 seconds."
    Dim sToolTipForStaticMode As String = "Turn Input #3 off in order to switch to Dynamic mode."
    Dim sToolTipForDynamicMode As String = "Turn Input #3 on in order to switch to Static mode."

    Dim sCard_VersionfromMode As String = ""

    Dim iCard_VersionfromMode As Integer = 0

    ''' <summary>
    ''' Bounds for the card version number kept in iCard_VersionfromMode. They follow the same
    ''' Min/Max naming as the other limit pairs.
    ''' </summary>
    Dim iCard_VersionfromModeMin As Integer = 4275
    Dim iCard_VersionfromModeMax As Integer = 4299

    Dim Flag_Manual_zero As Boolean = False
    Dim LbLInfo_Left_L As Integer = 10
    ''' <summary>
    ''' Field initializers run right after MyBase.New and before InitializeComponent. This value is
    ''' therefore taken from N_Flag_N_W before any control exists.
    ''' </summary>
    Dim LbLInfo_Left_R As Integer = N_Flag_N_W
    Dim iMode_flag As Boolean = False
    Dim iStartError As Integer = 0

    Dim Stop_Operate_Log_File_Time As Integer = 0
    Dim fTotalWgt_result As Single = 0.0
    Dim SaveCorrectionFactorToboard_Flag As Boolean = False
    ''' <summary>
    ''' Holds 5001 bytes, indexes 0 to 5000, all zero at start.
    ''' </summary>
    Dim bReadAfterSave_Flag(5000) As Byte
    ''' <summary>
    ''' Starts at whatever ci_MaxItemsLastGraph holds when the form is constructed. Later changes to
    ''' that value do not flow back here.
    ''' </summary>
    Dim iProgressBAR_Save_Delay As Integer = ci_MaxItemsLastGraph
    ''' <summary>
    ''' Holds 121 Integer slots, indexes 0 to 120.
    ''' </summary>
    Dim iTime_SavetoBoard(120) As Integer


    Dim iSensorPolarityIndex_min As Integer = 0
    Dim iSensorPolarityIndex_max As Integer = 1


    Dim m_LCICPort As Byte = 0


    ''' <summary>
    ''' Single keeps about seven significant digits, so 0.00001 is stored as a close binary
    ''' approximation rather than exactly.
    ''' </summary>
    Dim fStableDeltaWeightMin As Single = 0.00001
    Dim fStableDeltaWeightMax As Single = 100000


    ''' <summary>
    ''' The lower auto-zero time bound is taken from fZERO when the instance is created.
    ''' </summary>
    Dim f_AutoZero_TimeLimit_Min As Single = fZERO
    Dim f_Autozero_TimeLimit_Max As Single = 10000.0
    ''' <summary>
    ''' Public, so other code can read or set it. Its default of 100000 lies inside the 1.0 to
    ''' 150000.0 range set by the next two fields.
    ''' </summary>
    Public fMaximumLoad As Single = 100000
    Dim fMaximumLoad_Max As Single = 150000.0
    Dim fMaximumLoad_min As Single = 1.0

    ''' <summary>
    ''' Each bound here is one above the matching sensor minimum time bound: 2 against 1, and 499999
    ''' against 499998. So the largest allowed minimum stays below the largest allowed maximum.
    ''' </summary>
    Dim iSensorMaxTime_Max As Integer = 499999
    Dim iSensorMaxTime_min As Integer = 2

    Dim iIntegration_Max As Integer = 100000
    Dim iIntegration_min As Integer = 1

    Dim iSensorMinTime_Max As Integer = 499998
    Dim iSensorMinTime_min As Integer = 1

    Dim fMinTimeOnScale_Max As Single = 4000
    Dim fMinTimeOnScale_min As Single = 1.0

    Dim fMaxTimeOnScale_Max As Single = 500000
    ''' <summary>
    ''' A zero lower bound admits 0 as a valid maximum time on scale.
    ''' </summary>
    Dim fMaxTimeOnScale_min As Single = 0.0

    Dim fNoiseCycle_Max As Single = 15000
    Dim fNoiseCycle_min As Single = 0.0

    Dim fMaxWeight_Max As Single = 100000
    Dim fMaxWeight_min As Single = 0.0

    Dim fSensorTimeout_Max As Single = 500000.0
    Dim fSensorTimeout_min As Single = 1.0

    ''' <summary>
    ''' Limits the correction factor to 0.11 through 100. Zero and negative factors fall outside the
    ''' range.
    ''' </summary>
    Dim fCorrectionFactor_Max As Single = 100
    Dim fCorrectionFactor_min As Single = 0.11

    Dim fBufferSize_Max As Single = 20.0
    Dim fBufferSize_min As Single = 1.0

    ''' <summary>
    ''' The working value is an Integer copied from iLimitStaticWeightTime, while its bounds are
    ''' Singles of 1000 to 5000. Comparisons between them widen the Integer to Single.
    ''' </summary>
    Dim iGraphNoiseSize As Integer = iLimitStaticWeightTime
    Dim fGraphNoiseSize_Max As Single = 5000
    Dim fGraphNoiseSize_min As Single = 1000.0

    ''' <summary>
    ''' Copied from ciDecimatorMax at construction. Like the graph noise size, its Integer value is
    ''' compared against Single bounds.
    ''' </summary>
    Dim iZeroUponSensorIN As Integer = ciDecimatorMax
    Dim fZeroUponSensorIN_Max As Single = 1000
    Dim fZeroUponSensorIN_min As Single = 0.0

    Dim fVolumeItems_Max As Single = 19
    Dim fVolumeItems_min As Single = 1.0

    Dim fSensorEndDelay_Max As Single = 65000
    Dim fSensorEndDelay_min As Single = 50.0

    ''' <summary>
    ''' An Integer range of 0 to 1 gives an on/off setting stored as a number.
    ''' </summary>
    Dim iShow_Reliability_Estimate_Max As Integer = 1
    Dim iShow_Reliability_Estimate_Min As Integer = 0
 
    Dim iShow_ReJecting As Integer = 1

    Dim fImpact_In_Max As Single = 100000.0
    Dim fImpact_In_min As Single = 0.0

    Dim fINITbaseREADINGsize_Max As Single = 100.0
    Dim fINITbaseREADINGsize_min As Single = 2.0

    Dim fMAXoutOfRangeReadings_Max As Single = 100.0
    Dim fMAXoutOfRangeReadings_min As Single = 2.0

    ''' <summary>
    ''' Declared Integer despite the f prefix, so only whole numbers from 0 to 100 fit these bounds.
    ''' </summary>
    Dim fMULTI_RAZFactor_Max As Integer = 100
    Dim fMULTI_RAZFactor_min As Integer = 0

    Dim fExtra_Time_Max As Single = 40.0
    Dim fExtra_Time_min As Single = 0.0

    Dim fTBS_Max As Single = 10000.0
    Dim fTBS_min As Single = 0.0

    Dim fMinTBS_Max As Single = 10000
    Dim fMinTBS_min As Single = 0.0

    Dim fIgnoreOUT_time_ms_Max As Single = 1000.0
    Dim fIgnoreOUT_time_ms_min As Single = 0.0

    Dim fMax_Gap_Time_Max As Single = 5000.0
    Dim fMax_Gap_Time_min As Single = 0.0

    Dim fMinWeight_Max As Single = 100000
    Dim fMinWeight_min As Single = 0.0

    Dim fDelayInRange_Max As Single = 60000
    Dim fDelayInRange_min As Single = 0.0

    Dim fDurationInRange_Max As Single = 60000
    Dim fDurationInRange_min As Single = 0.0

    Dim fDelayOutOfRange_Max As Single = 60000
    Dim fDelayOutOfRange_min As Single = 0.0

    Dim fDurationOutOfRange_Max As Single = 60000
    Dim fDurationOutOfRange_min As Single = 0.0


    ''' <summary>
    ''' Yellow marks the manual zero control as active. The system Control color restores the normal
    ''' look.
    ''' </summary>
    Dim ManualZerobackColorON As System.Drawing.Color = System.Drawing.Color.Yellow
    Dim ManualZerobackColorOFF As System.Drawing.Color = System.Drawing.SystemColors.Control

    Dim ic As Int64 = 0
    ''' <summary>
    ''' ic is Int64 and holds values past the Integer range.
    ''' </summary>
    Dim ispMaxSplitSize As Integer = 7
    ''' <summary>
    ''' Holds 5001 Single weights, indexes 0 to 5000, all zero at start.
    ''' </summary>
    Dim fArrWgt(5000) As Single
    '---------------------------------------------------------------------------------------------
    Dim sToolTipIgnoreIn_ms As String = ""
    ''' <summary>
    ''' These tooltip texts start empty and show nothing until text is assigned.
    ''' </summary>
    Dim sToolTipIgnoreIn_PRC As String = ""
    Dim sToolTipIgnoreOUT_ms As String = ""
    Dim sToolTipIgnoreOUT_PRC As String = ""
    '-----------------------------------------------------------------
    Dim giBox1_SensorOUT_OnR_Index As Integer = 0
    Dim giBox1_SensorOUT_OnL_Index As Integer = 0

    Dim giBox1_ExtraEndPlus_Index As Integer = 0
    Dim giBox1_ExtraEndMinus_Index As Integer = 0

    '-------------------------------------------------------
    Dim iLoop_L_SuccessCounter As Integer = 0
    ''' <summary>
    ''' Current, previous and result weights start at zero, as do the set point index and error
    ''' code.
    ''' </summary>
    Dim fWgt_result As Single = 0
    Dim fWgt_current As Single = 0
    Dim fWgt_prev As Single = 0
    Dim fWgt_New_SetPoint As Single = 0
    Dim iWgt_SetPoint_Index As Integer = 0
    Dim iOuputResult As Integer = 0
    Dim iErr_Code As Integer = 0

    Dim iFailCounter As Integer = 0
    Dim fFailFalue As Single = 0


#End Region

#Region " Form members "

    ''' <summary>
    ''' A bare file name is resolved against the process's current directory when opened with a
    ''' relative path.
    ''' </summary>
    Dim Library_File_name As String = "Library_File_name.Lbr"
    Dim Flag_Do_UnDo As Boolean = False
    Dim Flag_Stop_Delay_with_flash As Boolean = False

    ''' <summary>
    ''' Int16 holds values from -32768 to 32767.
    ''' </summary>
    Dim Flag_Zero_Noise2 As Int16 = 0

    Dim f_Threshold_Min As Single = 0
    Dim f_Threshold_Max As Single = 50000
    Dim f_ScaleWidth_Min As Single = 0.01
    Dim f_ScaleWidth_Max As Single = 1000

    Dim i_Wim_Timeout_Min As Integer = 0
    Dim i_Wim_Timeout_Max As Integer = 1000000
    ''' <summary>
    ''' The coefficient range is 1.1 to 2.0, so it always scales a value up.
    ''' </summary>
    Dim f_WIM_KOEF_Min As Single = 1.1
    Dim f_WIM_KOEF_Max As Single = 2.0
    Dim i_SpeedFilter_Min As Integer = 10
    Dim i_SpeedFilter_Max As Integer = 700
    Dim i_ZeroFilter_Min As Integer = 10
    Dim i_ZeroFilter_Max As Integer = 1500
    Dim f_MaxSpeed_Min As Single = 10
    Dim f_MaxSpeed_Max As Single = 50
    ''' <summary>
    ''' The upper auto-zero time bound is copied from ciDecimatorMax at construction.
    ''' </summary>
    Dim i_AutoZero_TimeLimit_Min As Integer = 1
    Dim i_Autozero_TimeLimit_Max As Integer = ciDecimatorMax
    ''' <summary>
    ''' The auto-zero lower limit may range from -1000 to 0 and the upper limit from 0 to 1000. A
    ''' pair such as -5 and 5 fits, and the lower limit can never exceed the upper.
    ''' </summary>
    Dim f_AutoZeroMin_Min As Single = -1000
    Dim f_AutoZeroMin_Max As Single = 0
    Dim f_AutoZeroMax_Min As Single = 0
    Dim f_AutoZeroMax_Max As Single = 1000

    Dim f_CowThreshold_In_Min As Single = 0.0
    Dim f_CowThreshold_In_Max As Single = 2000.0

    Dim f_CowThreshold_Out_Min As Single = 0.0
    Dim f_CowThreshold_Out_Max As Single = 2000.0

    ''' <summary>
    ''' The sampling rate has a minimum of 2.0, so a zero or single-sample rate is outside the
    ''' range.
    ''' </summary>
    Dim f_CowSamplingRate_Min As Single = 2.0
    Dim f_CowSamplingRate_Max As Single = 5000.0

    ''' <summary>
    ''' A 0-to-1 range used as an on/off setting.
    ''' </summary>
    Dim f_CowModeStartsByReset_Min As Single = 0.0
    Dim f_CowModeStartsByReset_Max As Single = 1.0

    ''' <summary>
    ''' The current and previous strings start with different texts. Any equality test between them
    ''' fails until one is assigned from the other.
    ''' </summary>
    Dim Cur__Output_Status_String As String = "3333"
    Dim Prev_Output_Status_String As String = "4444"

    Dim Cur__Input_Status_String As String = "3333"
    Dim Prev_Input_Status_String As String = "4444"

    ''' <summary>
    ''' Separate counters for high, normal and low weight outcomes, all starting at zero.
    ''' </summary>
    Dim Wgt_is_Hi_counter As Integer = 0
    Dim Wgt_is_Normal_counter As Integer = 0
    Dim Wgt_is_Lower_counter As Integer = 0

    ''' <summary>
    ''' YellowGreen is kept as the background color for default values.
    ''' </summary>
    Dim cDefaultValueBackColor As System.Drawing.Color = System.Drawing.Color.YellowGreen

    Dim G_Flag As Boolean = False
    Dim P_Flag2 As Byte = 0
    Dim Flag_Last_Box_File_Does_Not_exist As Boolean = False

    Dim N_Flag As Int16 = 0


    Dim Board_isBuzy_by_another_Application As Boolean = False
    Dim sOld_Value_flag As Boolean = False
    Dim DefaultParamFlag As Boolean = False

    ''' <summary>
    ''' Created with the parameterless constructor, so these tooltips are not registered with the
    ''' components container released in Dispose.
    ''' </summary>
    Dim toolTip1 As New System.Windows.Forms.ToolTip()
    Dim toolTip_Big As New System.Windows.Forms.ToolTip()

    '---------------------------------------------
    Dim FLAG_Save2Board_New_Corr_Factor As Boolean = False

    Dim f_StaticWeightCalib As Single = 0.0
    Dim f_StaticWeightCalib_Min As Single = 0.0
    Dim f_StaticWeightCalib_Max As Single = 0.0

    Dim Flag_ClickStopStatistic As Boolean = False

    '-----------------------------------------------
    Dim Save_all_parameters_Flag As Boolean = False
    Dim Save_all_parameters_Flag2 As Boolean = False

    ''' <summary>
    ''' Four unit choices, 0 through 3. iIgnoreINOUT_Unit starts at the lowest.
    ''' </summary>
    Dim iIgnoreINOUT_Unit_min As Integer = 0
    Dim iIgnoreINOUT_Unit_max As Integer = 3
    Dim iIgnoreINOUT_Unit As Integer = 0

#End Region

#Region " Constants "

    '-----------------------------------------------------
    Dim fBoardCorrFactor As Single = 1.0
    ''' <summary>
    ''' Both arrays hold six entries, indexes 0 to 5.
    ''' </summary>
    Dim iStDevCounter(5) As Integer
    Dim fCurStDev(5) As Single
    '================================================================================================

    Dim fMaxAvCalvatix As Single = 0.0
    Dim fAverTalvotor As Single = 0.0
    Dim fMinAv As Single = 0.0
    Dim fMaxKalman As Single = 0.0
    Dim fAverKalman As Single = 0.0

    Dim fMaxAvCalvatixAver As Single = 0.0
    Dim fAverTalvotorAver As Single = 0.0
    Dim fMinAvAver As Single = 0.0
    Dim fMaxKalmanAver As Single = 0.0
    Dim fAverKalmanAver As Single = 0.0

    Dim fMaxAvCalvatixSum2 As Single = 0.0
    Dim fAverTalvotorSum2 As Single = 0.0
    Dim fMinAvSum2 As Single = 0.0
    Dim fMaxKalmanSum2 As Single = 0.0
    Dim fAverKalmanSum2 As Single = 0.0

    ''' <summary>
    ''' sTab holds a single tab character, the separator used for tab-delimited text.
    ''' </summary>
    Dim sTab As String = vbTab
    Dim X_TabOperate As Integer = 0
    Dim Y_TabOperate As Integer = 0

    Dim XShowDetails_TabOperate As Integer = 0
    Dim YShowDetails_TabOperate As Integer = 0
    '-------------------------------------------------------------------------------
    Dim ClearTotalSummery_Flag As Boolean = False
    '-----------------------------------------------------
    Dim LevelBarColors(3) As System.Drawing.Color


    ''' <summary>
    ''' Starts at zero. LevelBarColors has four slots, 0 to 3, each Color.Empty until assigned.
    ''' </summary>
    Dim NumberOfLevelBars As Integer = 0
    Dim ErrorClear_Flag As Boolean = False
    Dim iSP_Changed_StartTime As Integer = 0

#End Region

#Region " Variables : Outputs Status Colors "
    Dim OutputColorON As System.Drawing.Color = System.Drawing.Color.Red
    Dim OutputColorOFF As System.Drawing.Color = System.Drawing.Color.Gray

#End Region

#Region " Variables : Inputs Status Colors "
    Dim InputColorON As System.Drawing.Color = System.Drawing.Color.Red
    Dim InputColorOFF As System.Drawing.Color = System.Drawing.Color.Gray

#End Region

#Region " LbLGeneralInfo variables, Activtd form "

    ''' <summary>
    ''' LbLGeneralInfo_Text ends with "first select the ", so appending one of these two endings
    ''' completes the sentence. For example, adding the first gives "...first select the 'Operate'
    ''' tab and click 'Stop'."
    ''' </summary>
    Dim LbLGeneralInfo_Text_EndOperate As String = "'Operate' tab and click 'Stop'."
    Dim LbLGeneralInfo_Text_EndAdvanced As String = "'Addvanced' tab and click 'Stop Statistics'."
    Dim LbLGeneralInfo_Text As String = "Please note:" + Chr(10) + Chr(13) + _
                                        "Currently the parameters are 'view only'." + Chr(10) + Chr(13) + _
                                        "In order to change any parameter, " + Chr(10) + Chr(13) + _
                                        "first select the "

    ''' <summary>
    ''' Counters for weight results, all starting at zero.
    ''' </summary>
    Dim iWgt_result_PrevCounter As Integer = 0

    Dim iWgt_result_counter As Integer = 0
    Dim iStartWgt_result_counter As Integer = 0

    Dim miOuputResult As Integer = 0

    ''' <summary>
    ''' The previous output and input strings share one start text, and the two input-2 strings
    ''' share another. So a comparison between each pair matches until one changes.
    ''' </summary>
    Dim sOutputsPrev As String = "2345"
    Dim sInputsPrev As String = "2345"
    Dim sInput2Prev As String = "5"    'Active Low - reverse to others
    Dim sInput2Curr As String = "5"
    ''' <summary>
    ''' Starts False, so the form begins outside static mode.
    ''' </summary>
    Dim Flag_Static_Mode As Boolean = False

    Dim fResultWeight As Single = 0.0

    ''' <summary>
    ''' Sums and counters for pass, fail, under and total results, starting at zero.
    ''' </summary>
    Dim fSumPassT As Single = 0.0
    Dim iCounterPassT2 As Integer = 0

    Dim fSumFailT As Single = 0.0

    Dim fSumUnderT As Single = 0.0
    Dim iCounterUnderT As Integer = 0

    Dim fSumTotalT As Single = 0.0
    Dim iCounterTotalT As Integer = 0

    Dim fSumPassLast As Single = 0.0
    Dim iCounterPassLast As Integer = 0

    Dim fSumFailLast As Single = 0.0
    Dim iCounterFailLast As Integer = 0

    Dim fSumOverLast As Single = 0.0
    Dim iCounterOverLast As Integer = 0
    Dim fSumUnderLast As Single = 0.0
    Dim iCounterUnderLast As Integer = 0

    ''' <summary>
    ''' A Single divided by a zero Integer count gives NaN or infinity in VB, not an exception.
    ''' These averages start at zero.
    ''' </summary>
    Dim fAverageTotalLast As Single = 0.0
    Dim fSumTotalLast As Single = 0.0
    Dim iCounterTotalLast As Integer = 0

    Dim fAveragePassLast As Single = 0.0
    Dim fAverageFailLast As Single = 0.0
    Dim fAverageUnderLast As Single = 0.0
    Dim fAverageOverLast As Single = 0.0

#End Region

#Region " Variables : Smothing  "

    ''' <summary>
    ''' The current and previous weights used for smoothing start equal at zero.
    ''' </summary>
    Dim gfWgt_current As Single = 0.0
    Dim gfWgt_prev As Single = 0.0

#End Region

#Region " Variables : Weight Addvanced Filter  "
    ''' <summary>
    ''' Holds 201 weights, indexes 0 to 200. The flag beside it starts False, marking the buffer as
    ''' not yet full.
    ''' </summary>
    Dim fExtFTR_WGT(200) As Single
    Dim bExtFTR_WGT_BufferFULL_Flag As Boolean = False

#End Region

#Region " Variables : General printing priority "
    ''' <summary>
    ''' Holds 201 strings, all Nothing until assigned.
    ''' </summary>
    Dim Glob_sR(200) As String
    Dim iStartStaticWeightTime As Integer = 0
    ''' <summary>
    ''' The static weight sum and current value start at zero.
    ''' </summary>
    Dim fSumStaticWeight As Single = 0.0
    Dim fCurStaticWeight As Single = 0.0
    '-------------------------------------------------------------------------------------------


#End Region

#Region " Variables : Sisma  "

    ''' <summary>
    ''' 999999999 fits within Integer, whose maximum is 2147483647.
    ''' </summary>
    Dim ChW_sisma_Exist_Flag As Boolean = False   'sis_min
    Dim ChW_sisma_Flag As Boolean = False
    Dim ChW_Sisma_min As Integer = 0
    Dim ChW_Sisma_max As Integer = 999999999   ' WhW_Sisma_max

#End Region

#Region " Variables : Board timeout "
    ''' <summary>
    ''' The timeout counter starts at zero and the default-value flag starts False.
    ''' </summary>
    Dim TimeoutCounter As Integer = 0
    Dim Is_Default_Value As Boolean = False

#End Region

#Region " Variables : Status "
    ''' <summary>
    ''' Starts at 100 rather than zero.
    ''' </summary>
    Dim Timer_counter As Integer = 100

#End Region

#Region " Variables : Min / Max A2D  :: RED A2D + GREEN A2D "
    ''' <summary>
    ''' The maximum starts very low and the minimum very high. In a running max/min comparison, a
    ''' first reading such as 1200 replaces both, because it is above -99999999 and below 99999999.
    ''' </summary>
    Dim Max_A2D As Int64 = -99999999
    Dim Min_A2D As Int64 = 99999999
    ''' <summary>
    ''' Filter and decimator settings have a lower bound of 2. Their upper bounds come from
    ''' ciFilter_Max and ciDecimatorMax.
    ''' </summary>
    Dim iFilter1Min As Integer = 2
    Dim iFilter2Min As Integer = 2
    Dim iDecimatorMin As Integer = 2

    Dim iFilter1Max As Integer = ciFilter_Max
    Dim iFilter2Max As Integer = ciFilter_Max
    Dim iDecimatorMax As Integer = ciDecimatorMax

#End Region

#Region " Variables : Min / Max T "

    Dim ProgressBar_max As Integer = 0

#End Region

#Region " Variables : Start By options / End by options "

    ''' <summary>
    ''' The start/end option codes are 0, 1, 3 and 4, with no 2. The card set and the PC set use the
    ''' same numbers, so mapping one set to the other leaves each code unchanged.
    ''' </summary>
    Dim iStart_by_PC_only_Card As Integer = 0
    Dim iStartEnd_by_Input1_on_off_Card As Integer = 1
    Dim iStartByInp1on_EndByInp2onCard As Integer = 3
    Dim iSendResultImmediatelly_Card As Integer = 4

    Dim iStart_by_PC_only_PC As Integer = 0
    Dim iStartEnd_by_Input1_on_off_PC As Integer = 1
    Dim iStartByInp1on_EndByInp2on_PC As Integer = 3
    Dim iSendResultImmediatelly_PC As Integer = 4

#End Region

#Region " Variables : Serial Number - Communication "
    Dim Activated_form_Flag As Boolean = False

    Public m_IsLCICFound As Boolean = False  'IsFound


    ''' <summary>
    ''' Both port limits start at 255.
    ''' </summary>
    Public cMaxNumberOfPorts As Integer = 255
    Public RealMaxNumberOfPorts As Integer = 255

    ''' <summary>
    ''' An upper index of ciFilter_Max - 1 gives exactly ciFilter_Max strings, indexes 0 to
    ''' ciFilter_Max - 1.
    ''' </summary>
    Public Serial_Number(ciFilter_Max - 1) As String
    ''' <summary>
    ''' PortType starts as "COM".
    ''' </summary>
    Dim PortType As String = "COM"
    Dim CommunicationStatus As Boolean = False
    Dim NotNumberCounter As Integer = 0
    Dim New_baudRate_Flag As Boolean = False

    ''' <summary>
    ''' RS485 addresses are bounded from 0 to 64.
    ''' </summary>
    Dim i_RS485_address_Min As Integer = 0
    Dim i_RS485_address_Max As Integer = 64

#End Region

#Region " Variables : FiLL_INPUTS_GROUP "
    Dim i_FiLL_by As Integer = 0
    Public i_FiLL_by_Start As Integer = 0

    Dim i_Option1 As Integer = 0
    Dim i_Option1_Start As Integer = 0

    ''' <summary>
    ''' Same 1.0 to 20.0 range as fBufferSize_min and fBufferSize_Max.
    ''' </summary>
    Dim f_BufferSize_Min As Single = 1.0
    Dim f_BufferSize_Max As Single = 20.0

    ''' <summary>
    ''' All three setpoints share a range from fZERO to 150000.0.
    ''' </summary>
    Dim f_Setpoint1_Min As Single = fZERO
    Dim f_Setpoint1_Max As Single = 150000.0

    Dim f_Setpoint2_Min As Single = fZERO
    Dim f_Setpoint2_Max As Single = 150000.0

    Dim f_Setpoint3_Min As Single = fZERO
    Dim f_Setpoint3_Max As Single = 150000.0

    ''' <summary>
    ''' The setpoint index bounds are Singles of 1 to 3, matching three setpoints.
    ''' </summary>
    Dim i_Setpoint_Index_Min As Single = 1.0
    Dim i_Setpoint_Index_Max As Single = 3.0

    Dim f_SlowSpeedAmount_Min As Single = 0.0
    Dim f_SlowSpeedAmount_Max As Single = 100.0

    Dim f_StartFromNumber_Min As Single = 1.0
    Dim f_StartFromNumber_Max As Single = 16000.0

    ''' <summary>
    ''' Both tare limits accept negative values down to -50000, so a tare below zero is within
    ''' range.
    ''' </summary>
    Dim f_TareHiLimit_Min As Single = -50000.0
    Dim f_TareHiLimit_Max As Single = 150000.0

    Dim f_TareLoLimit_Min As Single = -50000.0
    Dim f_TareLoLimit_Max As Single = 150000.0

    Dim f_TareTime_Min As Single = 1.0
    Dim f_TareTime_Max As Single = 100000.0

    ''' <summary>
    ''' The tare timeout minimum of 2 is one above the tare time minimum of 1.
    ''' </summary>
    Dim f_TareTimeout_Min As Single = 2.0
    Dim f_TareTimeout_Max As Single = 100000.0

    Dim f_Limit_in_procent_Min As Single = 0.0
    Dim f_Limit_in_procent_Max As Single = 100000.0

    Dim f_WeightInterval_Min As Single = 0.0
    Dim f_WeightInterval_Max As Single = 99.0

    ''' <summary>
    ''' The fill timeout is bounded from 1 to 10000000.
    ''' </summary>
    Dim f_Fill_Timeout_Min As Single = 1
    Dim f_Fill_Timeout_Max As Single = 10000000

#End Region

    Dim RS485address_Flag As Boolean = False

    ''' <summary>
    ''' Public, so code holding the form can read or set whether the user stopped operation.
    ''' </summary>
    Public Flag_User_clicked_Stop_Operate As Boolean = False

#Region "  Variables : Criterias variables  "

    Dim Flag_CreateLogFile_Name As Boolean = False

    ''' <summary>
    ''' These three flags are Public so other code can read or set them.
    ''' </summary>
    Public Flag_UserClosesApplication As Boolean = False
    Public Flag_UserClosesApplLogUnsaved As Boolean = False
    Public Flag_CreateLogFile As Boolean = False

    ''' <summary>
    ''' sPL_MN holds one space rather than an empty string.
    ''' </summary>
    Dim sPL_MN As String = " "

    ''' <summary>
    ''' Green is the start face color for the log button.
    ''' </summary>
    Dim btnStartLog_StartFaceColor As System.Drawing.Color = System.Drawing.Color.Green
#End Region

    '===================================================================

    '-------------------------------------------------------------------------------------------
    Dim SaveToLog_Flag2 As Boolean = False
    '-------------------------------------------------------------------------------------------

    Dim sLogCur_Timing_Err As String = " FIMA"
    ''' <summary>
    ''' Holds the same texts as sLoggCur_Timing_Err and sLoggCur_Err, each with a leading space.
    ''' </summary>
    Dim sLogCur_Err As String = " FIMAERR"

    '************************************

    Dim LogCaW_File_Name As String = "CaW_Log_File_Name.txt"
    ''' <summary>
    ''' The log file name and both of its automatic-name fields start with the same text.
    ''' </summary>
    Dim LogCaW_Auto_Name As String = "CaW_Log_File_Name.txt"
    Dim LogCaW_Auto_Name_Message As String = "CaW_Log_File_Name.txt"


    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Dim bStartOperate_Was_True As Boolean = False

End Class
