' Holds the declarations shared by the other partial pieces of a weighing form: control
' references, board command strings, default values, sampling-rate tables and the working fields
' that the form's methods read and write. There are no methods here. Board registers follow one
' pattern: a string of "R" or "W", a register number and a carriage return, usually with a cD_
' default string beside them. Input checking is spread over pairs of fields, one Invalid flag and
' one ErrMsg string per input. A #Const applies only inside the file that declares it, so every
' other file that tests this symbol needs its own matching #Const.
#Const Flag_LCIC_WIM_IO_8_3300 = True 'Defined in A2d....BAS

Imports System
Imports Microsoft.Win32 'Should be define if ShowDebugResistance_Flag = True
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports MELRINIA.Error_Handling2

Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' As a Const, this value cannot change at run time, so any If that tests it always takes the
    ''' same branch until the value is edited and the code rebuilt.
    ''' </summary>
    Friend Const Flag_Win10_AfterUpdating As Boolean = True

    ''' <summary>
    ''' WithEvents lets methods in any part of this class handle these controls' events through
    ''' Handles clauses, and it rewires those handlers whenever one of these fields is reassigned.
    ''' </summary>
    Friend WithEvents MenuDoGraphFile As System.Windows.Forms.MenuItem
    Friend WithEvents CbxEffectiveRate As System.Windows.Forms.ComboBox
    Friend WithEvents CMenuSetMaxValue As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuReject As System.Windows.Forms.MenuItem
    Friend WithEvents CMenuSave2Board As System.Windows.Forms.MenuItem
    Friend WithEvents CMnuSave2BrdEffectRate As System.Windows.Forms.ContextMenu
    Friend WithEvents btnSuspendResume As System.Windows.Forms.Button
    Friend WithEvents GrPortName As System.Windows.Forms.GroupBox
    Friend WithEvents LBLWork As System.Windows.Forms.Label
    Friend WithEvents LblWelcome As System.Windows.Forms.Label
    ''' <summary>
    ''' WithEvents on the port object means its events reach Handles clauses in this class only
    ''' while this field references the instance that raises them.
    ''' </summary>
    Friend WithEvents m_CommPort As COMport_DirectUSB
    ''' <summary>
    ''' Two progress bars of different types have names that differ only by an underscore, so check
    ''' which one is meant before editing code that updates progress.
    ''' </summary>
    Friend WithEvents ProgressBar_0 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar0 As NineRays.Win.Widgets.ProgressBar
    Friend WithEvents LbLDecimator As System.Windows.Forms.Label
    Friend WithEvents LbLDecimatorD As System.Windows.Forms.Label
    Friend WithEvents LbLFilter2D As System.Windows.Forms.Label
    Friend WithEvents LbLFilter1D As System.Windows.Forms.Label
    Friend WithEvents ChkFilter2 As System.Windows.Forms.CheckBox
    Friend WithEvents LbLFilter2 As System.Windows.Forms.Label
    Friend WithEvents LbLFilter1 As System.Windows.Forms.Label
    Friend WithEvents Gr_Filters As System.Windows.Forms.GroupBox
    Friend WithEvents MenuExit As System.Windows.Forms.MenuItem
    Friend WithEvents DLED_A2D As NineRays.Win.Widgets.DigitalLED
    Friend WithEvents LbLWeight As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler may touch controls
    ''' directly, but long work inside the handler freezes the form.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Cbx_Unit As System.Windows.Forms.ComboBox
    Friend WithEvents DLED_Weight As NineRays.Win.Widgets.DigitalLED
    Friend WithEvents btnStart As NineRays.Win.Widgets.MultimediaButton
    Friend WithEvents btnStop As NineRays.Win.Widgets.MultimediaButton
#Region "Declaretions"
    '------------------------------------------

    Dim LastFocusTextBox As TextBox
    ''' <summary>
    ''' A class-level Dim is Private, so these fields are reachable only from this class's partial
    ''' files, while the Friend and Public members are visible to the rest of the assembly.
    ''' </summary>
    Dim firstString_AfterFilters As String

    Dim sEndTime_AfterFilters As String
    Dim ResFac_AfterFilters As String
    Dim Unit_AfterFilters As String
    Dim MainHistoryGraphFile As String
    ''' <summary>
    ''' A Date field starts at Date.MinValue until code assigns it, so readers cannot tell an unset
    ''' start date from a real one without a separate check.
    ''' </summary>
    Public L_StartDate As Date
#End Region

    Private Const csTip_btnStop_Fast_Mode As String = "Click to stop Fast Mode immediately"
    Private Const csTip_btnStop_Abort As String = "Click to abort."
    Private Const csMsg_Process_was_aborted As String = "Process was aborted by user."
    Private giCard_Timer_value_ms As Integer

    Dim ShowDebugResistance_Flag As Boolean

    Private m_strMinWgtIN As String
    Private m_strMinWgtOUT As String
    Private Data1_are_changed_Flag As Boolean
    Private SaveToBoardCounter As Integer
#Region " Declaretions"

#Region " DELAY_AFTER_LINE_919"

    ''' <summary>
    ''' The integer and the "W" string carry the same register number, so a change to one must be
    ''' matched in the other. Unlike most cD_ defaults in this class, this default already ends in
    ''' vbCr.
    ''' </summary>
    Private Const cA_DelayAfterLine As Integer = 919
    Private Const cW_DelayAfterLine As String = "W919" & vbCr
    Private Const cD_DelayAfterLine As String = "0" & vbCr
#End Region
#Region " BLOCK_SIZE_904"
    ''' <summary>
    ''' Same layout as the region above: the number in the integer and in the write string must stay
    ''' equal, and the default string already carries its own vbCr.
    ''' </summary>
    Private Const cA_BlockSize As Integer = 904
    Private Const cW_BlockSize As String = "W904" & vbCr
    Private Const cD_BlockSize As String = "0" & vbCr
#End Region
#End Region

    Private fMax_AutoZero2 As Single
    ''' <summary>
    ''' A VB Collection is Nothing until it is created with New, and it indexes from 1, not from 0.
    ''' </summary>
    Dim Coll As Collection

    ''' <summary>
    ''' This Friend field stays Nothing until code assigns a form to it, so callers elsewhere in the
    ''' assembly must check it before use.
    ''' </summary>
    Friend Frm_Find_Best_Filters As FrmFind_Best_Filters
    Friend gfContinuation_ms2 As Single
    Dim iCmax As Integer
    Dim iEmax As Integer
    Private Const csStartDateTime_txt As String = "StartDateTime.txt"

    '-- Error messages
    Private Const csClickStart_Before As String = "Click ‘Start’ before the object passes on the scale."
    Private Const csClickRetry As String = "Click ‘Reread’ to receive again board’s data."

    ''' <summary>
    ''' A prefix string ending in "/V" that sits beside the card version fields sCard_version,
    ''' fCard_version and iCard_version_EX.
    ''' </summary>
    Private Const gcCommon_Card_version As String = "LCIC-WIM/V"

    Private Const csSerial_Number_txt As String = "Serial_Number.txt" 'Created only if Flag_AutoCreate_Serial_Number_txt = True

    Private Flag_Allow_Find_Board_Using_AppL As Boolean

    Dim iCard_version_EX As Integer          'Card_version EX

    ''' <summary>
    ''' The leading backslash and trailing space allow a folder path with no trailing backslash to
    ''' be joined directly, with arguments appended after the space; a folder that already ends in a
    ''' backslash would yield a doubled separator.
    ''' </summary>
    Const csHistoryGraphEXE As String = "\Hisgraph.exe "
    Dim HistoryGraphEXE_path As String

    Dim HistoryGraphEXE_path_file As String
    '-----------------------
    Dim StartDataLoggerDateTime As DateTime
    Dim EndDataLoggerDateTime As DateTime
    ''' <summary>
    ''' Public within the assembly as a Const, so its three characters are compiled into every
    ''' caller, and changing it needs a rebuild of those callers.
    ''' </summary>
    Friend Const csStars As String = "<<<"

    Private Const csWeight_Out_of_GraphRange As String = "Current Weight out of Graph Range"
    Private Const csEnd_Date_Time As String = "End Date Time: "
    Private Const csStart_Date_Time As String = "Start Date Time: "

    Dim sCalibration_Name As String

    '------------------------------------------

    Public Const cSerialNumberPassWord As String = "YOUR_SERIAL_NUMBER_PASSWORD"
    ''' <summary>
    ''' The read and write commands share one register number and differ only in their first letter.
    ''' </summary>
    Public Const cR1065_SerialNumberPassWord As String = "R1065" & vbCr
    Public Const cW1065_SerialNumberPassWord As String = "W1065" & vbCr

    ''' <summary>
    ''' Five consecutive read registers from 1066 to 1070 all carry the same _SerialNumber1_3
    ''' suffix, so the number inside the string, not the name, tells them apart.
    ''' </summary>
    Public Const cR1066_SerialNumber1_3 As String = "R1066" & vbCr
    Public Const cR1067_SerialNumber1_3 As String = "R1067" & vbCr
    Public Const cR1068_SerialNumber1_3 As String = "R1068" & vbCr
    Public Const cR1069_SerialNumber1_3 As String = "R1069" & vbCr
    Public Const cR1070_SerialNumber1_3 As String = "R1070" & vbCr

    '-----------------------

    Dim LbLSerialNumberD_Text As String
    Dim txtSerialNumber_Text As String

    '-------------------
    Private Const Show_frequency As Integer = 10

    ''' <summary>
    ''' Long in VB.NET is 64-bit, wider than the Integer iA2D, so copying this value into iA2D can
    ''' overflow when it is above 2,147,483,647 or below its negative counterpart.
    ''' </summary>
    Private Cur_A2D As Long

    Private Stability_Flag As Boolean

    Private iError_counter As Integer
    Private sErrorString As String
    Private sCommand_n_Result As String
    Private iCommand_n_Result As Integer

    Dim StartDateTimeDataLogger As DateTime

    ''' <summary>
    ''' An array declared without bounds is Nothing until ReDim or an assignment gives it storage,
    ''' and indexing it before then throws.
    ''' </summary>
    Dim fScreen_Shot_Buffer() As Single

    Private iScreen_Shot_index As Integer
    Private iScreen_Shot_Counter As Integer

    ''' <summary>
    ''' At -99999, this value lies far below the analog-output default minimum of -1000, so it
    ''' cannot coincide with any weight inside that default span.
    ''' </summary>
    Const cfInitWgt_for_screenShot As Single = -99999

    Dim iGraphSelectedRange As Integer
    Dim fGraphLog_MaxWgt As Single
    Dim fGraphLog_MinWgt As Single


    Public i_ActivateAutoMode_A_O As Integer 'Same as iAutoMode_flag As Integer = 1

    '------------

    ' Modes Which Are Available for the Analog Output:Current,Voltage,ADA

    Public Const cR_A_O_MaxVoltageUser_N As String = "R1053" & vbCr
    Public Const cW_A_O_MaxVoltageUser_N As String = "W1053" & vbCr

    Public Const cD_A_O_MaxVoltageUser As String = "2.5" '

    Public Const cR_A_O_MaxVoltageAbs__N As String = "R1058" & vbCr
    Public Const cW_A_O_MaxVoltageAbs__N As String = "W1058" & vbCr
    Public Const cD_A_O_MaxVoltageAbs As String = "2.5" '

    ''' <summary>
    ''' With the defaults, the weight span runs from -1000 to 10000, which is 11000 units wide, and
    ''' the default user maximum voltage of 2.5 equals the default absolute maximum.
    ''' </summary>
    Public Const cR_A_O_MinWeight__N As String = "R1054" & vbCr
    Public Const cW_A_O_MinWeight__N As String = "W1054" & vbCr
    Public Const cD_A_O_MinWeight As String = "-1000" '


    Public Const cR_A_O_MaxWeight__N As String = "R1055" & vbCr
    Public Const cW_A_O_MaxWeight__N As String = "W1055" & vbCr
    Public Const cD_A_O_MaxWeight As String = "10000" '

    Public Const cR_A_O_Voltage_Limit_Type__N As String = "R1056" & vbCr
    Public Const cW_A_O_Voltage_Limit_Type__N As String = "W1056" & vbCr
    Public Const cD_A_O_Voltage_Limit_Type As String = "1" '

    Public Const cR_A_O_UpdateFreq__N As String = "R1057" & vbCr
    Public Const cW_A_O_UpdateFreq__N As String = "W1057" & vbCr
    Public Const cD_A_O_UpdateFreq As String = "1" '

    ''' <summary>
    ''' Both the activation default here and i_ActivateAutoMode_A_O use the value 1, as the field's
    ''' own comment says.
    ''' </summary>
    Public Const cR_A_O_ActivateAutoMode_N As String = "R1059" & vbCr
    Public Const cW_A_O_ActivateAutoMode_N As String = "W1059" & vbCr
    Public Const cD_A_O_ActivateAutoMode As String = "1" '

    Dim dPBval As Single

    Public Const cR_304_BoardResetByInp4_N As String = "R304" & vbCr
    Public Const cD_304_BoardResetByInp4_N As String = "5"
    Public Const cW_304_BoardResetByInp4_N As String = "W304" & vbCr

    '0 -Is not connected
    '1 - is connected to Graph LOG
    '2 - is connected to Graph LIN
    ' 3 - is not a graph
    Dim fBoardResetByInp4 As Single
    Dim fBoardResetByInp4_Before As Single
    Dim fBoardResetByInp4_Max As Single
    Dim fBoardResetByInp4_Min As Single

    ' SP1 by Input 1 '

    Private Const cR111_SP1 As String = "R111" & vbCr
    Private Const cD_111_SP1 As String = "0"

    Private Const cR112_SP2 As String = "R112" & vbCr
    Private Const cD_112_SP2 As String = "0"

    Private Const cR113_SP3 As String = "R113" & vbCr
    Private Const cD_113_SP3 As String = "0"

    Private Const cR114_SP4 As String = "R114" & vbCr
    Private Const cD_114_SP4 As String = "0"

    Private Const cR101_SP1_VAL As String = "R101" & vbCr
    Private Const cD_101_SP1_VAL As String = "0"

    Private Const cR102_SP2_VAL As String = "R102" & vbCr
    Private Const cD_102_SP2_VAL As String = "0"

    Private Const cR103_SP3_VAL As String = "R103" & vbCr
    Private Const cD_103_SP3_VAL As String = "0"

    Private Const cR104_SP4_VAL As String = "R104" & vbCr
    Private Const cD_104_SP4_VAL As String = "0"

    Dim fWgt_Before_zero As Single
    Dim fWgt_After_zero As Single

    ''' <summary>
    ''' The lower default of -10 and the upper default of 15 stored in registers 1048 and 1049 form
    ''' a band 25 units wide; the pair is read into fAutoZeroMin and fAutoZeroMax.
    ''' </summary>
    Public Const cR_WIM_AUTOZERO_WGT_LO_N As String = "R1048" & vbCr
    Public Const cD_WIM_AUTOZERO_WGT_LO_N As String = "-10"
    Dim fAutoZeroMax As Single
    Dim fAutoZeroMin As Single

    Public Const cR_WIM_AUTOZERO_WGT_UP_N As String = "R1049" & vbCr
    Public Const cD_WIM_AUTOZERO_WGT_UP_N As String = "15"

    Dim fZiro_TimeLimit As Single 'Sec

    Dim stctxtMinWgtIN_Text As Single

    Private DTStartTime As DateTime

    ''' <summary>
    ''' The default baud rate is held as a string, so it needs conversion before numeric use; the
    ''' same figure appears in the names of several sci rate tables.
    ''' </summary>
    Public Const cR115BaudRate As String = "R115" & vbCr
    Public Const cW115BaudRate As String = "W115" & vbCr
    Public Const cD115BaudRate As String = "115200"
    Const cSCI_SamplingRate_Mode As Integer = 1
    ''' <summary>
    ''' 52734 equals three times cMaxEffectiveRate, since 17578 × 3 = 52734, and 3 is also the value
    ''' of cMinTansmitImpuls.
    ''' </summary>
    Const cMaxTansmitImpuls2 As Single = 52734

    Const cMinTansmitImpuls As Single = 3 ' Wait 500 ms for answer
    ''' <summary>
    ''' The largest table, cs_SR17500, starts below this maximum; a few tables go below the minimum,
    ''' for example cs_SR100 ends at 50 and cs_SR_300sci_BR19200x ends at 60.
    ''' </summary>
    Const cMaxEffectiveRate As Single = 17578 'stays in very beginning
    Const cMinEffectiveRate As Single = 100 ' 0.56 sample per sec NOT real

    Dim New_Baudrate_counter As Integer
    Dim gCuREffectiveRate As Integer
    Dim ShowGraphImmediately_Flag As Boolean

    Dim MainLoop_time_ms As Integer
    Dim MainLoopStart_time_ms As Integer
    Dim MainLoopEnd_time_ms As Integer

    ''' <summary>
    ''' With these bounds, an auto-stop entry of 0 or 11 falls outside the allowed range, while 1
    ''' and 10 are both accepted.
    ''' </summary>
    Const cMinAutoStop As Integer = 1 'Control no less than given Min
    Const cMaxAutoStop As Integer = 10 ' Control no bigger than given Max

#Region "-----Effectleratearrays-----"
    ''' <summary>
    ''' Each SR string lists rates in falling order, and its AN partner lists one value for each
    ''' position. For example, in the 17500 pair the fifth entries are 3000 and 5 and the last are
    ''' 100 and 150. Because the lists are strings with uneven padding, numeric use must split on
    ''' commas and trim spaces.
    ''' </summary>
    Const cs_SR17500 As String = "17500, 8500, 5800, 4300, 3000, 2000, 1500, 1000, 800, 500, 300, 200, 100"
    Const cs_AN17500 As String = "1,        2,     3,   4,    5,    8,   11,   17,  21,  32,  55,  80, 150"
    Const cs_SR12500 As String = "12500, 6000, 4000, 3000, 2000, 1000,  800, 500, 400, 300, 200, 100"
    Const cs_AN12500 As String = "1,        2,    3,   4,    6,    12,   15,  25,  30,  40,  60, 120"
    Const cs_SR10000 As String = "10000, 5000, 3500, 2500, 2000, 1000,  800, 500, 400, 300, 200, 100"
    Const cs_AN10000 As String = "1,        2,    3,   4,    5,    10,   12,  20,  25,  30,  48, 90"
    Const cs_SR8500 As String = "8500, 4200, 2800, 2100, 1600, 1000,  800, 500, 400, 300, 200, 100"
    Const cs_AN8500 As String = "1,       2,    3,   4,    5,    8,   10,  17,  20,  25,  40, 80"
    Const cs_SR5000 As String = "5000, 2500, 1600, 1200, 1000, 800, 500, 400, 300, 200, 100"
    Const cs_AN5000 As String = "1,        2,    3,   4,    5,    8,  10,  15,  20,  25,  45"
    Const cs_SR4000 As String = "4000, 2000, 1300, 1000, 800, 500, 400, 300, 200, 100"
    Const cs_AN4000 As String = "1,   2,    3,   4,    5,   8,  10,  15,  20,  25"
    Const cs_SR3000 As String = "3000, 1500, 1000, 800, 500, 400, 300, 200, 100"
    Const cs_AN3000 As String = "1,   2,    3,   4,   6,   8,  10,  14,  23"
    Const cs_SR2000 As String = "2000, 1000, 600, 500, 400, 300, 200, 100"
    Const cs_AN2000 As String = "1,   2,    3,   4,  5,   6,  9,  17"
    Const cs_SR1500 As String = "1500, 700,  500,  350, 300, 100"
    Const cs_AN1500 As String = "1,   2,    3,   4,  5,   10"
    Const cs_SR1000 As String = "1000, 500, 300, 200, 100"
    ''' <summary>
    ''' The 1000, 800 and 500 AN strings end with a comma, so a plain split on commas returns one
    ''' more piece than there are rates.
    ''' </summary>
    Const cs_AN1000 As String = "1,   2,  3,   4,   5,"
    ''' <summary>
    ''' This pair has exactly the same contents as cs_SR1000 and cs_AN1000, so either name gives the
    ''' same table.
    ''' </summary>
    Const cs_SR1000a As String = "1000, 500, 300, 200, 100"
    Const cs_AN1000a As String = "1,   2,  3,   4,   5,"
    Const cs_SR800 As String = "800, 400, 250, 200, 100"
    Const cs_AN800 As String = "1,   2,  3,   4,   5,"
    Const cs_SR500 As String = "500, 250, 160, 125, 100"
    Const cs_AN500 As String = "1,   2,  3,   4,   5,"
    Const cs_SR400 As String = "400, 200, 130, 100"
    Const cs_AN400 As String = "1,   2,  3,   4"
    Const cs_SR300 As String = "300, 150,  100"
    Const cs_AN300 As String = "1,   2,  3"

    Const cs_SR200 As String = "200, 100"
    Const cs_AN200 As String = "1,   2"

    Const cs_SR100 As String = "100, 50"
    Const cs_AN100 As String = "1,   2"
#End Region
    ''' <summary>
    ''' The _p20_3 suffix on several table names below shares the number 3 with cSR_Prm20_3.
    ''' </summary>
    Const cSR_Prm20_3 As Integer = 3 'for USB for SCI for cs_SR1000
    Const cSR_Prm20_4 As Integer = 4 'for USB ONLY for cs_SR1000
    Const cSR_Prm20_5 As Integer = 5 'for USB for SCI for cs_SR800
    Const cSR_Prm20_6 As Integer = 6 '

    ''' <summary>
    ''' Tables whose names carry sci and a baud figure follow the same SR/AN pairing as above; for
    ''' example, the 4800 table pairs 960 with 5 and 100 with 45.
    ''' </summary>
    Const cs_SR_1900sci_BR115200x As String = "1900, 920, 600, 450, 360, 250, 100"
    Const cs_AN_1900sci_BR115200x As String = "1,      2,   3,   4,   5,  7,   16"

    Const cs_SR_4800sci_BR115200 As String = "4800, 2400, 1600, 1200, 960, 600, 500, 400, 300, 200, 100"
    Const cs_AN_4800sci_BR115200 As String = "1,      2,   3,   4,    5,     8,   9,   11,  15,  23,  45"

    Const cs_SR_2400sci_BR57600_p20_3 As String = "2400,  1200, 800, 600, 480, 300, 200, 100"
    Const cs_AN_2400sci_BR57600_p20_3 As String = "1,      2,   3,   4,   5,     8,  11, 21"

    Const cs_SR_1500sci_BR38400_p20_3 As String = "1500,  750, 500, 370, 300, 200, 100"
    Const cs_AN_1500sci_BR38400_p20_3 As String = "1,      2,   3,   4,   5,     7,  14"

    Const cs_SR_1200sci_BR28800_p20_3 As String = "1200,  570, 380, 280, 220, 100"
    Const cs_AN_1200sci_BR28800_p20_3 As String = "1,      2,    3,   4,    5,   11"

    Const cs_SR_750sci_BR19200_p20_3 As String = "750,  370, 250, 180, 100"
    Const cs_AN_750sci_BR19200_p20_3 As String = "1,      2,    3,   4,   7"

    Const cs_SR_1000sci_BR115200_p20_50 As String = "1000, 500, 330, 250,  200, 100"
    Const cs_AN_1000sci_BR115200_p20_50 As String = "1,      2,   3,   4,   5,    9"

    Const cs_SR_500sci_BR115200_p20_100 As String = "500, 250,  160, 110"
    Const cs_AN_500sci_BR115200_p20_100 As String = "1,      2,   3,   4"

    Const cs_SR_950sci_BR57600_p20_3x As String = "950,  450, 300, 230, 180, 100"
    Const cs_AN_950sci_BR57600_p20_3x As String = "1,      2,   3,   4,   5,  8"

    Const cs_SR_620sci_BR38400x As String = "620, 300, 200, 150, 100"
    Const cs_AN_620sci_BR38400x As String = "1,        2,   3,   4,   5"

    Const cs_SR_2800sci_BR115200brd_57600pc As String = "2800, 1400, 900, 700, 550, 400, 300, 200, 100"
    Const cs_AN_2800sci_BR115200brd_57600pc As String = "1,        2,   3,   4,   5,  7,   9,  13,  27"

    Const cs_SR_2200sci_BR115200brd_57600pc As String = "2200, 1100, 740,  550, 440, 320, 250, 100"
    Const cs_AN_2200sci_BR115200brd_57600pc As String = "1,        2,   3,   4,   5,  7,   9,  20"
    Const cs_SR_1100sci_BR57600brd_28800pc As String = "1100, 550, 350, 270, 210, 100"
    Const cs_AN_1100sci_BR57600brd_28800pc As String = "1,      2,   3,   4,   5,  10"
    Const cs_SR_750sci_BR38400brd_19600pc As String = "750, 360, 240, 170, 100"
    Const cs_AN_750sci_BR38400brd_19600pc As String = "1,        2,   3,   4,   7"
    Const cs_SR_550sci_BR38400brd_19600pc As String = "550,   270,  180, 130, 100"
    Const cs_AN_550sci_BR38400brd_19600pc As String = "1,        2,   3,   4,   5"
    Const cs_SR_550sci_BR28800brd_14400pc As String = "550,   270,  170, 125, 100"
    Const cs_AN_550sci_BR28800brd_14400pc As String = "1,     2,   3,   4,   5"

    Const cs_SR_360sci_BR19200brd_9200pc As String = "360,  170, 110"
    Const cs_AN_360sci_BR19200brd_9200pc As String = "1,     2,   3"
    Const cs_SR_470sci_BR28800 As String = "460, 220,  140, 100"
    Const cs_AN_470sci_BR28800 As String = "1,     2,   3,   4"
    Const cs_SR_300sci_BR19200x As String = "300, 140, 90,   60"
    Const cs_AN_300sci_BR19200x As String = "1,   2,  3,   4"

    '------for Spike filter-------
    Const cFilter_buffer_size_spk As Byte = 3 'Must b same as in FL_Minus
    Dim StartSpikeFilter_Flag As Boolean 'No spike at the beginning
    Dim adc_filtered_previous_spk As Single
    Dim adc_filtered_spk As Single
    Dim LastValue As Single
    Dim MaxStartSpike As Single
    Dim MinStartSpike As Single
    ''' <summary>
    ''' A Single constant kept beside the spike filter's previous, current and last values and its
    ''' start limits MaxStartSpike and MinStartSpike.
    ''' </summary>
    Const DeltaSpikeFactor As Single = 20

    Const csCommunicationWithTheBoardIs_suspended As String = "Communication with the board is suspended, click ‘Resume’ to operate it again."
    Dim PrevLbLNext_Text As String

    Dim cExErrorTimeOutCounter As Integer
    ''' <summary>
    ''' Uses straight apostrophes, while csCommunicationWithTheBoardIs_suspended above uses
    ''' typographic quotes around the same word, so text comparisons between them must allow for
    ''' both.
    ''' </summary>
    Const csClick_Stop_to_run_other_appl As String = "Click 'Resume' to run another application using the LCIC-WIM board."

    Dim Port_Cont_Flag2 As Boolean
    ''' <summary>
    ''' Four distinct codes, 0 to 3, for the port's stop sequence; code that compares against them
    ''' should use these names so the states stay consistent.
    ''' </summary>
    Const ciStop_Port_Open As Integer = 0
    Const ciStop_Port_Closing As Integer = 1
    Const ciStop_Port_Closed As Integer = 2
    Const ciStop_Port_Open_After_close As Integer = 3

    Dim sArrErrMessageStack() As String
    Dim DecSym As String

    Dim LastSavedFile As String
    Dim Last_RAW_File_data As String
    Dim LastSavedFile_2 As String
    Dim LastErrorMsg As String

    ''' <summary>
    ''' The current and old X and Y pairs keep one earlier position beside the current one, and the
    ''' Long counter allows counts beyond the Integer range.
    ''' </summary>
    Dim Outputcounter As Long
    Dim OutputX As Integer
    Dim OutputY As Integer
    Dim OutputXold As Integer
    Dim OutputYold As Integer

    'Original strings
    Dim s_orgWgtIN As String
    Dim s_orgWgtOUT As String
    Dim s_orgDiffer As String
    Dim s_orgUsersNote As String

    Dim s_orgFilter1 As String
    Dim s_orgDecimator As String
    Dim s_orgFilter2 As String
    Dim s_orgNumberOfReadings As String

    Dim fResponse As Double

    Dim fCard_version As Single
    ''' <summary>
    ''' The applied-load limit of 150000 stays below the full load-cell figure of 160000, which the
    ''' existing comment derives as 32000 × 5.
    ''' </summary>
    Const cMaxLoadApplied As Single = 150000 '150%
    Const cMaxFullLoadCell As Single = 160000 '32000*5
    Const MaxNumberOf_Outputs As Integer = 4
    Const MaxNumberOf_Inputs As Integer = 4
    Const ciDecimatorMin As Integer = 1
    ''' <summary>
    ''' Each caption spans two lines through vbCrLf, so a control showing it needs room for two text
    ''' rows.
    ''' </summary>
    Const cHide_I_O As String = "Hide" & vbCrLf & "I / O"
    Const cShow_I_O As String = "Show" & vbCrLf & "I / O"
    Const cAppVersion_M2 As String = "V1.02, Card-Version "
    Public Const cAppVersionOnly As String = "V1.02"
    ''' <summary>
    ''' Both version prefixes end in "Card-Version " with a trailing space, so a card version string
    ''' can be appended directly.
    ''' </summary>
    Public Const cAppVersion As String = "V1.02-Step 1, Card-Version "
    Dim Card_Not_Calibrated_flag As Boolean

    Dim Resolution_Factor As Single
    Dim Resolution_Format As String

    'For checking most sensitive decimal point  
    Dim iFilter1 As Integer
    Dim iFilter2 As Integer
    Dim iDecimator As Integer

    'For txtMinMaxWgtIN
    Private cbx_EffectiveRate_Invalid_flag2 As Boolean
    Dim txt_EffectiveRate_ErrMsg As String

    Dim txt_IN_Invalid_flag As Boolean
    Dim txt_IN_ErrMsg As String

    Dim txt_Out_Invalid_flag As Boolean
    Dim txt_Out_ErrMsg As String
    Dim txt_AutoStop_Invalid_flag As Boolean
    Dim txt_AutoStop_ErrMsg As String

    Dim txt_Diff_Invalid_flag As Boolean
    Dim txt_A_I_O_Out_Invalid_flag As Boolean

    Dim txt_Diff_ErrMsg As String
    Dim txt_A_I_O_Out_ErrMsg As String

    Dim Card_was_Reset_flag As Boolean

    Dim Card_was_Reset_Start As Integer
    Dim PrevErrorMessage As String

    Dim MaxLoadApplied_is_too_big_Flag As Boolean

    Dim High_Speed_Mode_Flag As Boolean

    Dim Actual_High_Mode_Rate_Readings_per_sec As Integer


    Dim SentString As String
    Dim A_O_Counter As Integer


    Dim OutputNumber As Integer

    ''' <summary>
    ''' Keeping both the previous and the current overflow flag lets a change between two updates be
    ''' found by comparing them.
    ''' </summary>
    Dim Prev_Overflow_Flag As Boolean
    Dim Overflow_Flag As Boolean
    Dim Overflow_Zero_Flag As Boolean 'and Overflow_Flag
    Dim Overflow_Effectle_Weight_Flag As Boolean

    ''' <summary>
    ''' These two words are the only overflow captions declared here, and text that shows or tests
    ''' them should use the constants rather than retyped literals.
    ''' </summary>
    Const csOverflow As String = "Overflow"
    Const csUnderflow As String = "Underflow"
    Dim Timer_counter As Integer
    Dim NewResolution_Index As Integer
    Dim fCurMaximumLoad As Single
    Dim fCurResolution As Single
    Dim f10CurResolution As Single
    Dim fDeltaFactorResolution As Single
    ''' <summary>
    ''' A factor of 10, declared beside fCurResolution, f10CurResolution and fDeltaFactorResolution.
    ''' </summary>
    Const cDeltaFactor As Single = 10
    Dim Continuation_ms As Integer

    Dim sCard_version As String

    Dim Detected_Driver As String


    '-----------------------------------

    '-----------------

    Dim NumDevs As Integer

    Dim LCIC_WIM_CurrentResponse As String

    Dim AutoStop_Time As Integer

    Dim LastPath As String
    Dim AutoFileName As String

    Dim LCICFile_is_Open As Boolean ' True when file is open
    Dim iFnum As Integer
    Dim FileName As String
    Dim PreviewFileName As String


    ''' <summary>
    ''' Public constants and fields in this group are reachable from outside the assembly, so
    ''' renaming them can break external callers.
    ''' </summary>
    Public Const csdataAreSaving As String = "Data now saved to the file"
    Public SS2Ffc As String

    ''' <summary>
    ''' Like csHistoryGraphEXE, this value begins with a backslash, so it is meant to follow a
    ''' folder path with no trailing separator.
    ''' </summary>
    Public Const cLCIC_Readings As String = "\LCIC_Readings"

    Public NewFileDefined As Boolean
    ''' <summary>
    ''' These arrays remain Nothing until they are given storage, and CurIndex, CurTotalIndex and
    ''' LastIndex are Long, so an index value must be within Integer range before it is used to
    ''' access an array.
    ''' </summary>
    Dim CurWeight() As Single

    Dim CurTang() As Single

    Dim ArrWGT_ForHistoryFile() As String


    Dim ArrTimeForHistoryFile() As String


    Dim CurIndex As Long


    Dim CurTotalIndex As Long

    Dim LastIndex As Long

    Dim EndDateTime As DateTime

    ''' <summary>
    ''' A fixed block of 2000, in the same form as cFastModeBlockSize and the 904 block-size
    ''' register default in the declarations above.
    ''' </summary>
    Const cFastModeBlockSize As Integer = 2000

    Dim A2D_WGT_Flag2 As Boolean

    Dim NumberOf_Wgt As Integer
    Dim fIN_Threshold As Single
    Dim fOUT_Threshold2 As Single
    Dim fAuto_Stop_After As Single
    Dim fDifferential_Limit As Single
    Dim sUnit As String
    Dim sTimeThreshold As String
    Friend fTimeThreshold As Single
    Friend fTimeThreshold_too_large As Single

    ''' <summary>
    ''' 333 and 444 are distinct status codes that only need to differ from each other and from any
    ''' other status value they are compared with.
    ''' </summary>
    Const ciStatus_Between_IN_AND_OUT_Threshold As Integer = 333
    Const ciStatus_After_OUT_Threshold As Integer = 444

#Region "Controls"

    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

#End Region
    ''' <summary>
    ''' Four display-detail codes run from 0 to 3; comparisons should use the constants so that
    ''' renumbering stays in one place.
    ''' </summary>
    Const ciShowDetails4Garlevik_NoDetails As Integer = 0 '
    Const ciShowDetails4Garlevik_Stability As Integer = 1 '
    Const ciShowDetails4Garlevik_SerialNumber As Integer = 2 '
    Const ciShowDetails4Garlevik_Loop As Integer = 3 '

    ''' <summary>
    ''' iA2D is an Integer while Cur_A2D is a Long and sA2D a String, so moving a reading between
    ''' them needs explicit conversion and range care.
    ''' </summary>
    Dim iA2D As Integer
    Dim sA2D As String
    Dim Stability As Double
    ''' <summary>
    ''' Millisecond times are kept as Integer, so a duration is taken as one stored time minus
    ''' another, for example iEnd_Wgt_time minus iStart_Wgt_time, and both must come from the same
    ''' clock.
    ''' </summary>
    Dim PrevTime_ms As Integer
    Dim CurTime_ms As Integer
    Dim iStart_Wgt_time As Integer
    Dim iEnd_Wgt_C_time As Integer
    Dim iEnd_Wgt_W_time As Integer
    Dim iEnd_Wgt_R_time As Integer
    Dim iEnd_Wgt_S_time As Integer
    Dim iEnd_Wgt_time As Integer

End Class 'A2d_Weight
