' Partial form class holding the weighing window's shared state: mode and error flags, numeric
' limits, fixed-size arrays for setpoints, outputs, inputs and ports, and the designer-declared
' controls. Field initializers run when an instance is created, after the base form constructor
' and before InitializeComponent builds the controls. The WithEvents control fields link controls
' to any handlers declared with Handles clauses in other parts of the class. Dispose releases the
' designer's components container before handing off to the base form.
Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form
    Dim Flag_Open_Graph_Raw As Boolean = False
    Dim iRetry_status As Integer = -10

    Dim sLastFocusControlName2 As String = ""

    Dim Flag_SaveConfigFile_LWM As Boolean = False
    Friend Flag_TimeThreshold_Too_Large As Boolean = False
    Dim sModule As String = "A2d_Weight"
    Dim Flag_CTRL_H As Boolean = False
    Dim Flag_CTRL_X As Boolean = False
    Dim Flag_do_A2D_WGT_without_Board As Boolean = False
    Dim Flag_CTRL_F As Boolean = False
    Dim Flag_CTRL_W As Boolean = False
    ''' <summary>
    ''' The Stop button tooltip text starts out as the fast-mode constant.
    ''' </summary>
    Dim sTip_btnStop As String = csTip_btnStop_Fast_Mode
    Dim Flag_Process_was_Aborted As Boolean = False
    Dim Flag_Click_OK_to_save_Board_parameters As Boolean = False
    Dim Flag_Save_FAST_Mode_Array As Boolean = False
    Dim Flag_Err_txtDelayAfterLine As Boolean = False
    Dim Flag_Err_txtBlockSize As Boolean = False
    Dim Flag_Err_txtTimeThreshold As Boolean = False
    Friend Flag_CorrectTimeThreshold As Boolean = False
    Dim Flag_SaveFBF_paramToBoard As Boolean = False
    Dim Flag_To_Abort_read_Array As Boolean = False
    Dim ProgressBar_max As System.Int32 = 0
    ''' <summary>
    ''' VB arrays are declared by upper bound, so (5000) gives 5001 bytes indexed 0 to 5000.
    ''' </summary>
    Dim bReadAfterSave_Flag(5000) As Byte
    Dim fDelayAfterLine As Single = 0
    Dim fDelayAfterLine_min As Single = 0
    Dim fDelayAfterLine_max As Single = 2000
    Dim fBlockSize As Single = 0
    Dim fBlockSize_min As Single = cMinEffectiveRate
    Dim fBlockSize_max As Single = 9999
    Friend fTimeThreshold_min As Single = 0
    Dim fTimeThreshold_max As Single = 9999
    Dim Flag_Retry_Enabled As Boolean = False
    Public Flag_Retry_Clicked As Boolean = False

    Dim sGraph_top As String = "300;0;17500"
    Dim iMax_Index As Integer = 0
    Dim BlockSize_SIM As Integer = 0
    Dim i_RS485_address_Min As Integer = 0
    Dim i_RS485_address_Max As Integer = 64
    Dim Flag_Version_APPL As Boolean = False
    ''' <summary>
    ''' Has 101 slots, but iVersion_APPL_size is kept separately and starts at 8.
    ''' </summary>
    Dim iVersion_APPL(100) As Integer
    Dim iVersion_APPL_size As Integer = 8
    Dim Flag_Only_For_Garlevik_Use As Boolean = False
    Dim Flag_Apllication_Send_to_board_Hello As Boolean = False
    Dim iFlag_Apll_Sends2Board_HelloStart As Integer = 0
    Dim Flag_Show_again_Temperature_msg As Boolean = True
    Dim Flag_Show_again_Weight_msg As Boolean = True
    Dim Flag_First_Load_DataLoggerParam As Boolean = False
    ''' <summary>
    ''' Chr(176) is the degree sign in the Windows-1252 code page, so this yields the Celsius unit
    ''' label.
    ''' </summary>
    Dim C_unit As String = Chr(176) + "C"
    Dim Total_History_Start As System.Int64 = 0
    Dim Total_History_Time_ms As System.Int64 = 0
    Dim sLastSampleValue As String = ""
    Dim iAntiSpikeIndex As Integer = 0
    Dim Flag_Correct_TemperaratureFactor As Boolean = False
    Dim FlagDataLoggerParameters_Closing As Boolean = False
    ''' <summary>
    ''' Like the R and W string arrays below, has slots 0 to 4, so the three arrays line up by
    ''' index.
    ''' </summary>
    Dim iCalib_SerialNumber(4) As System.Int64
    Dim iCalib_SerialNumberR(4) As String
    Dim iCalib_SerialNumberW(4) As String
    ''' <summary>
    ''' Starts at the opposite extreme from Min_A2D. Any reading above -99999999 then raises the
    ''' maximum on its first comparison, and any reading below 99999999 lowers the minimum.
    ''' </summary>
    Public Max_A2D As Long = -99999999
    Public Min_A2D As Long = 99999999
    Dim iScreen_Shot_Size As Integer = cFastModeBlockSize
    Dim i_MaxActivateAutoMode_A_O As Integer = 1
    Dim i_MinActivateAutoMode_A_O As Integer = 0
    Dim iProgressBAR_Save_Delay As Integer = cSR_Prm20_50

    Public Save_all_parameters_Flag As Boolean = False
    Public Save_all_parameters_Flag2 As Boolean = False
    Dim cDefaultValueBackColor As System.Drawing.Color = System.Drawing.Color.YellowGreen

    ''' <summary>
    ''' Bound 4 gives five setpoint slots. The flag array here and the value array on the next line
    ''' are indexed together.
    ''' </summary>
    Dim Flag_SP(4) As Boolean
    Dim fSP_Value(4) As Single

    Dim sA2DFile As String = "ErrorsFile.txt"
    Dim iA2DFile As Integer = 1
    Dim Ziro_Flag As Boolean = False
    Dim Ziro_Success_Flag As Boolean = False
    Dim CalibZiro_Flag As Boolean = False
    Dim New_Ziro_Flag As Boolean = False
    Dim MenuItem64(64) As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Captured once, when the form instance is created. Ticks count 100-nanosecond units.
    ''' </summary>
    Dim dtlStartTime As Long = DTStartTime.Ticks
    Dim CurrRS485Address As Integer = 1
    Dim RS485address_Flag As Boolean = False

    Dim iMaxEffectiveRate As Integer = cMaxEffectiveRate
    Dim iMinEffectiveRate As Integer = cMinEffectiveRate
    Dim fUSB_or_SCI_port_Factor2 As Single = 1
    Dim boolCbxEffectiveRateFocus As Boolean = False
    Dim Save2BoardEffectleRate_Flag As Boolean = False

    Dim s_AN_XXX(20) As String
    Dim s_Eff_R_XXX(20) As String
    Dim sMaxEffectiveRate As String = cs_SR17500
    Dim sMaxAverNumber As String = cs_AN17500

    Dim Perhaps_card_was_reset As String = "Perhaps card was reset"
    Dim iMinAutoStop As Integer = 1
    Dim iMaxAutoStop As Integer = 10

    Dim youngest_index_spk As Integer = 0
    Dim oldest_index_spk As Integer = 1

    ''' <summary>
    ''' Has four slots (0 to 3). The youngest and oldest indexes above start at 0 and 1.
    ''' </summary>
    Dim samples_spk(3) As Single

    Dim cFilter_buffer_size_spk_1 As Integer = 2
    Dim DeltaSpike As Single = 0.1
    Dim SpikeCounter As Integer = 0
    Dim StartSpikeSum As Single = 0

    Dim Board_isBuzy_by_another_Application As Boolean = False
    Dim bCommunicationWithTheBoardIs_suspended As Boolean = False
    Dim Port_Stop_Flag2 As Boolean = False
    Dim iStop_Port_Flag As Integer = 0

    Dim iErrMessageStackSize As Integer = 0
    Dim TimeoutCounter As Integer = 0


    ''' <summary>
    ''' These per-output arrays all use bound 4, so one index 0 to 4 addresses the same output in
    ''' each of them.
    ''' </summary>
    Dim Setpoint_is_defined_Flag(4) As Boolean
    Dim OutputMode(4) As Byte
    Dim OutputLeft(4) As Integer
    Dim OutputTop(4) As Integer
    Dim OutputRight(4) As Integer
    Dim OutputBottom(4) As Integer

    Dim PC_Parameters_txt As String = "PC-Parameters.txt"

    Dim ProgressBar_0_flag As Boolean = False
    Dim Inp_BackColor_On As Color = Color.Red
    Dim Inp_ForeColor_On As Color = Color.Yellow
    Dim Inp_BackColor_Off As Color = Color.Brown
    Dim Inp_ForeColor_Off As Color = Color.Violet
    ''' <summary>
    ''' The input labels and the indicator lights on the next line have matching bounds, so one
    ''' index addresses a label and its light.
    ''' </summary>
    Dim LBL_In_Arr(4) As Label
    Dim Light_In_Arr(4) As NineRays.Win.Widgets.Light
    Dim SentStringOut(4) As String
    Dim Output_button_Clicked_Flag(4) As Integer

    Dim Max_voltage As Single = 2.5

    Dim Flag_Start_Msg As Boolean = False
    Dim End_Reading_Flag As Boolean = False
    Dim Activated_form_Flag As Boolean = False

    Public m_IsLCICFound As Boolean = False
    Public m_LCICPort As Integer = 0


    Dim cMaxNumberOfPorts As Integer = 255
    Public RealMaxNumberOfPorts As Integer = 255
    ''' <summary>
    ''' Bound 255 gives indexes 0 to 255, so any port number up to cMaxNumberOfPorts can be used
    ''' directly as an index.
    ''' </summary>
    Public Serial_Number(255) As String
    Public PortType As String = "COM"
    Public CommunicationStatus As Boolean = False


    Dim Start_Flag As Boolean = False
    Dim Flag_Start_Button As Boolean = False
    Dim Flag_Start_By_IN_Thresh As Boolean = False
    Dim Stop_Flag As Boolean = False

    Dim StartSave2FileInGroup_Flag As Boolean = False
    Dim Inputs_Caption_in_File As String = ""
    Dim New_Inputs_Caption_in_File As String = ""
    ''' <summary>
    ''' Created together with the form instance, separately from the designer's components
    ''' container.
    ''' </summary>
    Dim toolTip1 As New ToolTip()
    Dim StartSave2File_Flag As Boolean = False
    Dim PortNumber As String = " COM13"
    Dim cStopDateANDtime As String = "Stop date & time: "
    Dim iMax As Integer = cFastModeBlockSize
    ''' <summary>
    ''' rd holds 2001 entries and iRd holds 4001, indexed from 0.
    ''' </summary>
    Dim rd(2000) As String
    Dim iRd(4000) As String
    ''' <summary>
    ''' Records the moment the form instance was created. Field initializers run before the
    ''' constructor body.
    ''' </summary>
    Dim StartDateTime As Date = Now
    Dim iStatus_Threshold As Integer = ciStatus_Before_IN_Threshold
    Dim iFlag_Show_Details4Garlevik As Integer = 0
    Dim ic As Integer = 0
    Dim x As Integer = 2

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' MyBase.New must run first. The field initializers run after it, and only then does
    ''' InitializeComponent create and assign the controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Managed components are released only when disposing is True. The finalizer path skips them,
    ''' and the base form is disposed in both cases.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a control to one of them in
    ''' InitializeComponent attaches the handlers whose Handles clauses name that field.
    ''' </summary>
    Public WithEvents fraParameters As System.Windows.Forms.GroupBox
    Public WithEvents cmbFilterLevel As System.Windows.Forms.ComboBox
    Public WithEvents txtMinPoints2 As System.Windows.Forms.TextBox
    Public WithEvents txtProcentOfMaxWeight As System.Windows.Forms.TextBox
    Public WithEvents LbLMinWgtOut As System.Windows.Forms.Label
    Public WithEvents lblMinPoints As System.Windows.Forms.Label
    Public WithEvents lblProcentofMaxWeight As System.Windows.Forms.Label
    Public WithEvents LblMinWeight As System.Windows.Forms.Label
    Public WithEvents lblUnitNameWGT As System.Windows.Forms.Label
    Public WithEvents GrCurrentReading As System.Windows.Forms.GroupBox
    Public WithEvents LbLWeight2 As System.Windows.Forms.Label
    Public WithEvents LbLUnitIn As System.Windows.Forms.Label
    Public WithEvents LbLUnitOut As System.Windows.Forms.Label
    Public WithEvents LbLCounterD As System.Windows.Forms.Label
    Public WithEvents LBLCurA2D As System.Windows.Forms.Label
    Public WithEvents LbLShortPortName As System.Windows.Forms.Label
    Public WithEvents LbLSecUnit As System.Windows.Forms.Label
    Public WithEvents txtAutoStopTime As System.Windows.Forms.TextBox
    Public WithEvents LbLStopTime As System.Windows.Forms.Label
    Public WithEvents LbLUnitSpeed As System.Windows.Forms.Label

#End Region
End Class
