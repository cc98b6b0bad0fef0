' Loads a raw sample file, lets the user try two cascaded moving-average filters with a decimator
' on it, and hands the results to an external graph viewer. Read_Raw_Data_from_File parses
' Last_Raw_Data.txt into header lines, a sample block and trailer lines. It stores each sample
' once in fBefore_1_Filters_Data and three times in fBefore_3_Filters_Data, runs a fixed 256/80/20
' filter pass, scans the filtered data with Get_all_Axles_times for intervals above a threshold
' and writes the outcome to AxlesTimes.txt. Init_Filters_Data must run before the per-sample
' Do_FilterS calls, because it seeds the circular buffers and running sums they share. The three
' text boxes feed both the checks in Txt_box_Changed and the filter sizes, and
' Do_Valid_Filter2_and_Decimeter turns the shortest interval into an effective time that enables
' or disables Show. Reading starts from a timer tick after Load, and Activated_form_Flag stays
' False until that first read ends, so text-box checks stay silent meanwhile.
Option Explicit On 
Imports System.Threading

Public Class FrmFind_Best_Filters

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region "================   D E C L A R A T I O N  ================================= "
    ''' <summary>
    ''' Appended to the "continue anyway" line of No_object_detected.
    ''' </summary>
    Private without_time_stamp As String = "(without time stamp)."

    ''' <summary>
    ''' Numeric value of the Resolution_factor header line, or 0 when that value is missing.
    ''' Show_msgBox_with_High_Threshold raises fTimeThreshold_min to twice this value whenever the
    ''' minimum does not exceed it.
    ''' </summary>
    Friend Resolution_From_Raw_data As Single

    Private Const csFilters_Text_Click As String = " Click here for help."
    Private Const csAxlesTimes_txt As String = "AxlesTimes.txt"
    ''' <summary>
    ''' Prefix for every error-log entry from the reading code. Each call site appends its own
    ''' number in parentheses, so the log shows which check failed.
    ''' </summary>
    Private Const csSub As String = "FBF Sub: Read_Raw_Data_from_File() Else "
    Friend Flag_Show_Simulator_data As Boolean = False

    ''' <summary>
    ''' Milliseconds per raw sample: the trailer's total time divided by the sample count. It stays
    ''' 0 when that time is missing, and iMinTimeOnScale_ms is then never updated.
    ''' </summary>
    Private fRaw_Sampling_Rate As Single = 0.0
    ''' <summary>
    ''' Shortest rise-to-fall interval found by Get_all_Axles_times, in milliseconds.
    ''' Do_Valid_Filter2_and_Decimeter only evaluates the filters while this is above 0.
    ''' </summary>
    Private iMinTimeOnScale_ms As Integer = 0
    ''' <summary>
    ''' Extra backward shift subtracted from each fall position in Get_all_Axles_times. It keeps its
    ''' default of 0, since no code in this class assigns it.
    ''' </summary>
    Private iCorrectionTime80_20 As Integer

    Private toolTip1 As ToolTip
    Private Const csModuleFile As String = "FBF Sub: "

    Private mfMaxZero As Single = 2.0F
    ''' <summary>
    ''' Window length passed to Get_all_Axles_times, which sums iAverTimeSize + 1 samples per
    ''' window, so 111 gives windows of 112 samples.
    ''' </summary>
    Private iAverTimeSize As Integer = 111
    Private Const csTip_chkDo_FullFileCheched As String = "'Show' will give more accurate graph " & _
    "(works slower, but better for zooming)"
    Private Const csTip_chkDo_FullFileUncheched As String = "'Show' will give the graph faster " & _
    "(the graph will be less accurate, not perfect for zooming)"
    ''' <summary>
    ''' Initial tooltip of ChkDoFullFile. ChkDoFullFile_CheckedChanged later switches the tooltip
    ''' between the two constants above.
    ''' </summary>
    Private tip_chkDo_FullFile As String = csTip_chkDo_FullFileUncheched

    Private Const ciMethod_Simple As Integer = 0
    Private Const ciMethod_MiniMax As Integer = 1
    Private Const ciMethod_AllData As Integer = 2
    Private iFlag_Method As Integer = ciMethod_MiniMax
    Private TimerFlash_counter As Integer
    Private iWindowCounter As Integer = 0

    Private Const cFlag_Small_Decimator As Boolean = False

    ''' <summary>
    ''' The trailing space in this name is what separates the viewer's path from the "$file"
    ''' argument that the Shell calls append.
    ''' </summary>
    Private Const csHistoryGraphEXE As String = "\Hisgraph.exe "
    Private HistoryGraphEXE_path As String
    ''' <summary>
    ''' When True, Run_HisoryGraph opens PreviewFileName or AllDataFileName, depending on
    ''' ChkDoFullFile; when False it opens LastSavedFile.
    ''' </summary>
    Private ShowGraphImmediately_Flag As Boolean
    Private HistoryGraphEXE_path_file As String
    Private AllDataFileName As String

    Private LastSavedFile As String
    Private PreviewFileName As String

    Private NewResolution_Index As Integer
    Private sNumberOfReadings As String
    ''' <summary>
    ''' Sample count taken from the trailer's "Samples:" line; it defaults to 200 when that text is
    ''' not numeric.
    ''' </summary>
    Private iNumberOfReadings As Integer
    ''' <summary>
    ''' False until the first read started by Init_Form returns. While it is False, Txt_box_Changed
    ''' returns False without checking anything, so the text-box writes made during that read
    ''' trigger no checks and no messages.
    ''' </summary>
    Private Activated_form_Flag As Boolean = False

    Public Const cAttention As String = "Attention!!!"
    Public Const csNotNumber As String = "Not Number"
    Public Const csInvalidData As String = "Invalid Data"
    Public Const csSpecify_Filters As String = "Specify Filters and Decimator then click 'Show' to get filtered graph"

    '==  TimeStamp Parameters  
    Private iFilter1_old As Integer
    ''' <summary>
    ''' Starting values of the three boxes; Txt_box_Changed greys a box whose current value differs
    ''' from its starting value.
    ''' </summary>
    Private iFilter2_old As Integer
    Private iDecimator_old As Integer
    ''' <summary>
    ''' Outcome of the last text-box check; it is False after an out-of-range or non-numeric entry.
    ''' </summary>
    Private Flag_valid_Data2 As Boolean = False

    Private Const csAfter_Filters_File As String = "After_Filters_File.txt"

    ''' <summary>
    ''' One entry per raw sample. The declared bound of 5000 gives 5001 elements, and
    ''' Read_Raw_Data_from_File grows the array with ReDim Preserve as samples arrive.
    ''' </summary>
    Private Const ciSize_Before_1_Filters_Data As Integer = 5000
    Private iSize_Before_1_Filters_Data As Integer = ciSize_Before_1_Filters_Data
    Private fBefore_1_Filters_Data(ciSize_Before_1_Filters_Data) As Single

    ''' <summary>
    ''' Each raw sample is stored three times in a row, so sample n occupies indexes 3n, 3n + 1 and
    ''' 3n + 2, and iMmax is the last filled index.
    ''' </summary>
    Private Const ciSize_Before_3_Filters_Data As Integer = 15000
    Private iSize_Before_3_Filters_Data As Integer = ciSize_Before_3_Filters_Data
    Private fBefore_3_Filters_Data(ciSize_Before_3_Filters_Data) As Single


    Private Const cMinPoints As Integer = 4000

    ''' <summary>
    ''' Filtered values and their index table, scanned by Get_all_Axles_times, Get_Left_Index and
    ''' Get_Right_Index. iBase_Filters_Data_Size bounds those scans, and Get_all_Axles_times reads
    ''' the index table at that very position as its starting shortest duration.
    ''' </summary>
    Private iBase_Filters_Data_Size As Integer = cMinPoints
    Private fBase_Filters_Data(cMinPoints) As Single
    Private iBase_Filters_index(cMinPoints) As Integer
    ''' <summary>
    ''' Peak, average and peak position of the filtered data, read after Do_F1_256__f2_80__D_20. The
    ''' peak-above-three-averages test and the default threshold of half the average are built from
    ''' them.
    ''' </summary>
    Private gfP_Max_wgt As Single
    Private gfP_Aver_wgt As Single
    Private giP_Max_Index As Integer
    ''' <summary>
    ''' When this equals ciFlagContCounterLim, the crossing scan runs even if the peak is not above
    ''' three times the average.
    ''' </summary>
    Private iFlagContCounter As Integer = 0
    Private Const ciFlagContCounterLim As Integer = 333

    ''' <summary>
    ''' iCmax is the last header index, iMmax the last index in fBefore_3_Filters_Data, iMMMmax the
    ''' raw sample count and iEmax the last trailer index. Read_Raw_Data_from_File sets all four,
    ''' and Save_Data_to_file_Before_Filters uses them as loop bounds.
    ''' </summary>
    Friend iCmax As Integer
    Friend iMmax As Integer
    Friend iMMMmax As Integer
    Friend iEmax As Integer
    ''' <summary>
    ''' Number format derived from Resolution_factor and used when sample values are written back to
    ''' a file.
    ''' </summary>
    Friend sWeight_Format As String
    Friend sUnit_from_graph As String = ""


    ''' <summary>
    ''' Both limits are inclusive in Are_Filters_Values_Valid and in the text-box checks. The sample
    ''' buffers are declared with bound filter_size_Max, so they have 257 slots and any size up to
    ''' 256 fits.
    ''' </summary>
    Private Const filter_size_Max As Integer = 256
    Private Const decimation_size_Max As Integer = 1000

    '/* Filter params */
    Private adc_filtered1 As Single = 0.0
    Private adc_sample_sum1 As Single = 0.0
    Private samples1(filter_size_Max) As Single
    Private index1 As Integer = 0

    ''' <summary>
    ''' Filter 2 keeps the same kind of state, but it is fed with filter 1's output only once every
    ''' decimation_size samples.
    ''' </summary>
    Private adc_filtered2 As Single = 0.0
    Private adc_sample_sum2 As Single = 0.0
    Private samples2(filter_size_Max) As Single
    Private index2 As Integer = 0

    ''' <summary>
    ''' Decimator counts the samples since filter 2 last ran. Init_Filters_Data replaces the sizes
    ''' with the values in the text boxes.
    ''' </summary>
    Private Decimator As Integer = 0
    Private decimation_size As Integer = 1
    Private filter1_size As Integer = &H80
    Private filter2_size As Integer = &H80

    ''' <summary>
    ''' GetTickCount gives milliseconds since system start as a signed 32-bit value, which turns
    ''' negative after wrapping; callers therefore take Math.Abs of the remainder.
    ''' </summary>
    Public Declare Function GetTickCount Lib "KERNEL32" () As Integer
    Public Declare Function Sleep Lib "KERNEL32" () As Integer

#End Region

#Region " =============  R A W   D A T A    F R O M     F I L E  ===================================== "
    ''' <summary>
    ''' Parses Last_Raw_Data.txt in two passes: a read of the file's tail for the sample count, then
    ''' a line-by-line Start, Mid, End state machine. It then runs the fixed filter pass and the
    ''' crossing scan, writes AxlesTimes.txt and starts the viewer. The outer While runs once,
    ''' except that a Catch for a file held by another application restarts it from the top.
    ''' </summary>
    Public Sub Read_Raw_Data_from_File()
        Dim sFileBinBuff As String
        Dim iP, iP_Max, flag_axles_Max, iBaseCounter1 As Integer

        Dim E_File_Counter As Integer
        Dim part1, part2, part3, part4 As Integer
        Dim fP_Max As Single

        Dim iBaseCounter3 As Integer

        Dim sReadFirstFile, sReadLine, sAfterColonel As String
        Dim x_mid_Half_int, iTimeIntervals As Single
        Dim sTimeStamp As String
        Dim progB As Integer = 0
        sReadLine = "Start"
        iP_Max = 0
        fP_Max = 0

        Dim sFile As String
        Dim fData_B4_f As Single
        Dim sStr As String
        iBaseCounter1 = 0
        flag_axles_Max = 0
        sFileBinBuff = "0"

        ' After an earlier read, iMMMmax still holds that read's sample count, so the single-copy
        ' array is sized for it before this read starts.
        If iMMMmax > 0 Then
            ReDim Preserve fBefore_1_Filters_Data(iMMMmax)
        End If
        While (True)
            LbLErrorMessage.Text = ""
            E_File_Counter = FreeFile()
            Try
                If System.IO.File.Exists("Last_Raw_Data.txt") Then

                    LbLErrorMessage.Text = "Wait please..."
                    ' A 100-character buffer makes FileGet read exactly the last 100 bytes of the
                    ' file, where the "Samples:" and "Time, ms :," trailer labels are expected.
                    Dim sBufftest As String = New String(" "c, 100)
                    Dim C As Integer = 0
                    C = FreeFile()
                    Try
                        Delay(2)
                        FileOpen(C, "Last_Raw_Data.txt", OpenMode.Binary)
                    Catch ex As Exception
                        ' When the binary open fails, a message box appears and execution still
                        ' goes on to FileLen and FileGet.
                        MessageBox.Show("Flag_Debug", "Flag_Debug", MessageBoxButtons.OK)
                    End Try

                    part4 = CInt(FileLen("Last_Raw_Data.txt"))
                    ' FileGet positions are 1-based, so length - 100 + 1 is the first of the last
                    ' 100 bytes.
                    FileGet(C, sBufftest, part4 - sBufftest.Length + 1)

                    ProgressBar1.Maximum = 100
                    ProgressBar1.Value = 1
                    ProgressBar1.Minimum = 0
                    ProgressBar1.Visible = True
                    ' The text between the two labels sets the progress bar maximum and the size
                    ' of the single-copy array. Failures here are only logged; the line-by-line
                    ' pass still runs and grows the arrays as needed.
                    part1 = sBufftest.IndexOf("Samples: ")
                    If part1 > 0 Then
                        part2 = sBufftest.IndexOf("Time, ms :,")
                        If part2 > 0 Then
                            sStr = sBufftest.Substring(part1 + 9, part2 - part1 - 9)
                            If GlobalConsts.IsNumeric2(sStr) Then
                                iP = CInt(sStr)
                                ProgressBar1.Maximum = iP
                                If iP > 0 Then
                                    ReDim Preserve fBefore_1_Filters_Data(iP)
                                End If
                            Else
                                GlobalConsts.Add_to_ErrorLogFileName(csSub & "(1)")
                            End If
                        Else
                            GlobalConsts.Add_to_ErrorLogFileName(csSub & "(2)")
                        End If
                    Else
                        GlobalConsts.Add_to_ErrorLogFileName(csSub & "(3)")
                    End If
                    FileClose(C)
                    '---------

                    iP = fBefore_3_Filters_Data.Length
                    ' The tripled array is compared with iMmax from any earlier read, and a
                    ' smaller array is only logged.
                    If iP <= iMmax Then
                        GlobalConsts.Add_to_ErrorLogFileName(csSub & "(7)")
                    End If
                    ' Second open, this time in text mode. part1 to part4 are reused as counters:
                    ' part1 counts header lines, part2 is the next tripled index, part3 the next
                    ' trailer slot and part4 the next sample number.
                    FileOpen(E_File_Counter, "Last_Raw_Data.txt", OpenMode.Input)
                    part1 = 0
                    part2 = 0
                    part3 = 0
                    part4 = 0
                    btnRead.BackColor = Color.Red
                    While (True)
                        sFile = LineInput(E_File_Counter)
                        ' EOF is tested after LineInput, so the file's last line is never handled
                        ' by the Select. It is written to End_File_Data(part3) after the loop,
                        ' which is why iEmax is set to part3 here.
                        If EOF(E_File_Counter) Then
                            iEmax = part3
                            Exit While
                        End If
                        ' Start collects header lines into Caption_File_Data until the -999999
                        ' marker. Mid collects "index value" sample lines until "-1, -1". End
                        ' collects trailer lines into GlobalConsts.End_File_Data.
                        Select Case sReadLine  'this is a steps approach
                            Case "Start"
                                ' At most twelve header lines (indexes 0 to 11) may precede the
                                ' marker. A thirteenth line read in Start state, even the marker
                                ' itself, counts as a bad file.
                                If (part1 > 11) Then
                                    FileClose(E_File_Counter)
                                    Bad_Raw_data_MsgBox()
                                End If
                                If sFile.IndexOf("-999999  0  0  0  0   10000000") >= 0 Then 'it is reading first start line here
                                    sReadLine = "Mid"
                                    ' iCmax is the last header index, so
                                    ' Save_Data_to_file_Before_Filters writes Caption_File_Data(0)
                                    ' through Caption_File_Data(iCmax).
                                    iCmax = part1 - 1
                                    ProgressBar1.Maximum = 100
                                    ProgressBar1.Value = 10
                                Else
                                    Caption_File_Data(part1) = sFile

                                    If sFile.IndexOf("Filter1:,") >= 0 Then
                                        ' Only the exact line "Filter1:, 2" is accepted. Any other
                                        ' Filter1 value, or different spacing, rejects the file
                                        ' and ends the application.
                                        If sFile <> "Filter1:, 2" Then
                                            sStr = ""
                                            sStr = "The ELRELIO-WIM-FILTERS-SIMULATOR program supports" & vbNewLine
                                            sStr &= "only data files produced by itself." & vbNewLine
                                            sStr &= "The current data file was produced somewhere else," & vbNewLine
                                            sStr &= "probably by the ELRELIO-WIM-MONITOR." & vbNewLine
                                            sStr &= "Click OK to terminate program." & vbNewLine

                                            MessageBox.Show(sStr, "IMPROPER DATA FILE",
                                            MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            Do_End_Application(True)
                                        End If
                                    End If

                                    ' Turns the resolution into a number format. Values above 1
                                    ' give "0" (whole numbers). From above 0 up to 1, every digit 1-9
                                    ' becomes "0": "0.01" gives "0.00" (two decimals) and "1"
                                    ' gives "0". Zero or negative values are only logged.
                                    If sFile.IndexOf("Resolution_factor:") >= 0 Then
                                        ' Get_fValue_After_Colonel returns "" for a non-numeric
                                        ' value, which leads to the (6) log entry; Val("") then
                                        ' leaves Resolution_From_Raw_data at 0.
                                        sWeight_Format = Get_fValue_After_Colonel(sFile)
                                        Resolution_From_Raw_data = Val(sWeight_Format)
                                        If sWeight_Format <> "" Then
                                            If IsNumeric(sWeight_Format) Then
                                                If CSng(sWeight_Format) > 1 Then
                                                    sWeight_Format = "0"
                                                Else
                                                    If CSng(sWeight_Format) > 0 Then
                                                        sWeight_Format = System.Text.RegularExpressions.Regex.Replace(sWeight_Format, "[1-9]", "0")
                                                    Else
                                                        GlobalConsts.Add_to_ErrorLogFileName(csSub & "(4)")
                                                    End If
                                                End If
                                            Else
                                                GlobalConsts.Add_to_ErrorLogFileName(csSub & "(5)")
                                            End If
                                        Else
                                            GlobalConsts.Add_to_ErrorLogFileName(csSub & "(6)")
                                        End If
                                    Else
                                        If sFile.IndexOf("Unit:") >= 0 Then
                                            ' Unit text, shown in the high-threshold message and
                                            ' on FrmReduceThreshold.
                                            sUnit_from_graph = Get_sValue_After_Colonel(sFile)
                                        End If
                                    End If
                                    part1 += 1
                                End If

                            Case "Mid"
                                ' On the end marker, iMmax becomes the last tripled index and
                                ' iMMMmax the sample count. With 2519 samples, part2 is 7557, so
                                ' iMmax is 7556.
                                If sFile.IndexOf("-1, -1") >= 0 Then ' it is reading second start line here
                                    sReadLine = "End"
                                    iMmax = part2 - 1
                                    iMMMmax = part4
                                    If iMMMmax = 0 Then
                                        FileClose(E_File_Counter)
                                        Bad_Raw_data_MsgBox()
                                    End If
                                    iP = fBefore_3_Filters_Data.Length
                                    If iP <= iMmax Then
                                        GlobalConsts.Add_to_ErrorLogFileName(csSub & "(7)")
                                    End If
                                Else
                                    ' For "17 0.1234", part1 is 2 and "17" must match part4. The
                                    ' Substring keeps a leading space, " 0.1234", which IsNumeric
                                    ' and CSng both accept.
                                    sFile = sFile.Trim 'working_string = "1 0.1234"
                                    part1 = sFile.IndexOf(" ")
                                    If part1 > 0 Then
                                        sStr = sFile.Substring(0, part1)
                                        If IsNumeric(sStr) Then
                                            ' Sample lines must be numbered 0, 1, 2 and so on
                                            ' without gaps. A mismatch stops in the debugger and
                                            ' is logged, but the value is still stored at part4,
                                            ' not at the number given in the line.
                                            If part4 <> CInt(sStr) Then
                                                Debugger.Break()
                                                GlobalConsts.Add_to_ErrorLogFileName(csSub & "(7.1)")
                                            End If
                                            sFile = sFile.Substring(part1)
                                            '  "0.1234"
                                            If IsNumeric(sFile) Then

                                                ' The single-copy array grows once the next index
                                                ' reaches its last slot. With 5001 elements and
                                                ' part4 = 5000, it is redimensioned to bound 10000.
                                                If part4 >= iSize_Before_1_Filters_Data - 1 Then
                                                    ReDim Preserve fBefore_1_Filters_Data(ciSize_Before_1_Filters_Data + part4)
                                                    iSize_Before_1_Filters_Data = fBefore_1_Filters_Data.Length
                                                    progB = ProgressBar1.Value
                                                End If
                                                ' The tripled array grows while at least four slots
                                                ' remain, because this sample writes part2, part2 +
                                                ' 1 and part2 + 2. With 15001 elements and part2 =
                                                ' 14997, the new bound is 29997.
                                                If part2 >= iSize_Before_3_Filters_Data - 4 Then
                                                    ReDim Preserve fBefore_3_Filters_Data(ciSize_Before_3_Filters_Data + part2)
                                                    iSize_Before_3_Filters_Data = fBefore_3_Filters_Data.Length

                                                    progB = ProgressBar1.Value
                                                    ' The progress bar shows part2 while that is below
                                                    ' the maximum and drops to 0 otherwise; it only
                                                    ' moves when the array grows.
                                                    progB = part2

                                                    If progB < ProgressBar1.Maximum Then
                                                        ProgressBar1.Value = progB
                                                    Else
                                                        ProgressBar1.Value = 0
                                                    End If
                                                End If

                                                fData_B4_f = CSng(sFile)
                                                fBefore_1_Filters_Data(part4) = fData_B4_f
                                                fBefore_3_Filters_Data(part2) = fData_B4_f
                                                part2 += 1
                                                part4 += 1
                                                ' then repeat line:
                                                If fP_Max < fData_B4_f Then
                                                    fP_Max = fData_B4_f
                                                    iP_Max = part4
                                                End If
                                                fBefore_3_Filters_Data(part2) = fData_B4_f
                                                part2 += 1
                                                fBefore_3_Filters_Data(part2) = fData_B4_f
                                                part2 += 1
                                            Else
                                                GlobalConsts.Add_to_ErrorLogFileName(csSub & "(8)")
                                            End If  'IsNumeric(sFile)
                                        End If
                                    End If
                                End If

                            Case "End"
                                ' End_File_Data is shared and keeps lines from earlier reads. An
                                ' empty slot takes the new line and a differing slot is
                                ' overwritten, except slot 2, where a difference in the first 10
                                ' characters is only logged and the old line is kept. Substring(0,
                                ' 10) needs both lines to be at least 10 characters long; a
                                ' shorter line throws into the outer Catch.
                                If GlobalConsts.End_File_Data(part3) = Nothing Then
                                    GlobalConsts.End_File_Data(part3) = sFile
                                    part3 += 1
                                Else
                                    If GlobalConsts.End_File_Data(part3) <> sFile Then
                                        If part3 = 2 Then
                                            If GlobalConsts.End_File_Data(part3).Substring(0, 10) <> sFile.Substring(0, 10) Then
                                                GlobalConsts.Add_to_ErrorLogFileName(csSub & "(9)")
                                            End If
                                        Else
                                            GlobalConsts.End_File_Data(part3) = sFile
                                        End If
                                    End If
                                    part3 += 1
                                End If
                        End Select
                    End While

                    ' Fewer than four trailer lines marks the file as bad.
                    If GlobalConsts.End_File_Data(3) = Nothing Then
                        FileClose(E_File_Counter)
                        Bad_Raw_data_MsgBox()
                    End If

                    iTimeIntervals = 3
                    x_mid_Half_int = 0.018867924528301886792452830188679
                    ' Slot 2 holds "label: value (ms)". The value after the colon, with " (ms)"
                    ' removed, replaces the default interval of 3 when it is numeric.
                    sReadFirstFile = GlobalConsts.End_File_Data(2)
                    sAfterColonel = ""
                    part1 = sReadFirstFile.IndexOf(":")
                    If part1 >= 0 Then
                        sAfterColonel = sReadFirstFile.Substring(part1 + 1).Trim
                    End If
                    sReadFirstFile = sAfterColonel.Replace(" (ms)", "")
                    If IsNumeric(sReadFirstFile) Then
                        iTimeIntervals = Convert.ToSingle(sReadFirstFile)
                    End If

                    ' Substring(9) drops the nine characters of "Samples: ". The slot is then
                    ' rewritten with the count actually read, so files written later report that
                    ' count.
                    sNumberOfReadings = GlobalConsts.End_File_Data(9).Substring(9) '"Samples: 2519"
                    iNumberOfReadings = 200
                    If IsNumeric(sNumberOfReadings) Then
                        iNumberOfReadings = CInt(sNumberOfReadings)
                    End If
                    GlobalConsts.End_File_Data(9) = "Samples: " & iMMMmax.ToString

                    ' Substring(11) skips the eleven characters of "Time, ms :," when that label
                    ' starts the line; the rest is the total time. For example, 5038 ms over 2519
                    ' samples gives 2 ms per sample.
                    part1 = GlobalConsts.End_File_Data(10).IndexOf("Time, ms :,")
                    If part1 >= 0 Then
                        sReadFirstFile = GlobalConsts.End_File_Data(10).Substring(11)
                        If GlobalConsts.IsNumeric2(sReadFirstFile) Then
                            If CSng(sReadFirstFile) > 0 Then
                                Master_M_Form.gfContinuation_ms2 = CSng(sReadFirstFile)
                                fRaw_Sampling_Rate = Master_M_Form.gfContinuation_ms2 / iMMMmax
                            Else
                                GlobalConsts.Add_to_ErrorLogFileName(csSub & "(9.1)")
                            End If
                        Else
                            GlobalConsts.Add_to_ErrorLogFileName(csSub & "(9.1)")
                        End If
                    Else
                        GlobalConsts.Add_to_ErrorLogFileName(csSub & "(10)")
                    End If
                    ProgressBar1.Value = ProgressBar1.Maximum
                    btnRead.BackColor = SystemColors.Control

                    ' Blocks the UI thread for about 1.1 s, keeping the full progress bar on
                    ' screen.
                    Delay(1111)
                    ProgressBar1.Visible = False
                    LbLErrorMessage.Text = ""
                    ' Stores the final line that the EOF test kept out of the Select.
                    GlobalConsts.End_File_Data(part3) = sFile
                    FileClose(E_File_Counter)

                    ' Runs the fixed 256/80/20 pass; its results are then read from gfP_Max_wgt
                    ' and giP_Max_Index, replacing the maxima found while reading.
                    Do_F1_256__f2_80__D_20()

                    fP_Max = gfP_Max_wgt
                    iP_Max = giP_Max_Index

                    iBaseCounter1 = 0
                    iBaseCounter3 = 0
                    Dim iFlag_Repeat_Execution As Boolean = False
                    ' A peak below the user's threshold triggers a question, and "No" leaves
                    ' without the crossing scan or the viewer. iFlag_Repeat_Execution stops the
                    ' same question from being asked a second time below.
                    If gfP_Max_wgt < Master_M_Form.fTimeThreshold Then

                        Master_M_Form.fTimeThreshold_too_large = CSng(Master_M_Form.txtTimeThreshold.Text)

                        If Show_msgBox_with_High_Threshold() = DialogResult.No Then
                            Exit While
                        End If
                        iFlag_Repeat_Execution = True
                    End If
                    ' The scan runs only when the peak exceeds three times the average (with an
                    ' average of 10, the peak must be above 30) or the counter is at its limit.
                    ' Otherwise AxlesTimes.txt gets "Indexes Error" through Do_Axles_Times_file(0,
                    ' 0), which shows no dialog.
                    If gfP_Max_wgt > 3 * gfP_Aver_wgt Or iFlagContCounter = ciFlagContCounterLim Then
                        sTimeStamp = ""
                        sTimeStamp = Get_all_Axles_times(iAverTimeSize)

                        ' Get_all_Axles_times always returns text ending in ">>>[n]", so the
                        ' string is never empty; ">>>[0]" means no interval was completed.
                        If sTimeStamp <> "" Then
                            If sTimeStamp = ">>>[0]" Then
                                If Not iFlag_Repeat_Execution Then
                                    If Show_msgBox_with_High_Threshold() = DialogResult.No Then
                                        Exit While
                                    End If
                                End If
                            End If
                            Do_Min_Axles_Times_file(sTimeStamp)
                        End If
                    Else
                        Do_Axles_Times_file(0, 0)
                    End If

                    ' CurDir is the process's current directory, which need not be the
                    ' executable's folder.
                    HistoryGraphEXE_path = CurDir() & csHistoryGraphEXE
                    If System.IO.File.Exists(HistoryGraphEXE_path) Then
                        If LastSavedFile = "" Then
                            LastSavedFile = "*.*"
                        End If
                        ' This call opens Last_Raw_Data.txt itself, whatever LastSavedFile holds.
                        Shell(HistoryGraphEXE_path & "$Last_Raw_Data.txt", AppWinStyle.NormalFocus)
                        LbLErrorMessage.Text = csSpecify_Filters
                    Else
                        MessageBox.Show("File: " & HistoryGraphEXE_path & " not found", cAttention)
                    End If
                Else
                    LbLErrorMessage.Text = "File Last_Raw_Data.txt is not found"
                End If
                Me.Top = 0
            Catch ex As Exception
                GlobalConsts.Add_to_ErrorLogFileName(csSub & "(11.1)")
                ' When the helper reports the file as held by another application, the whole read
                ' starts again from the top.
                If GlobalConsts.Is_file_busy_By_other_Appl(ex, E_File_Counter, "Last_Raw_Data.txt") Then
                    Continue While
                End If
                GlobalConsts.Add_to_ErrorLogFileName(csSub & "(12)")
            End Try
            ' Ends the outer loop after one pass unless the Catch above continued it.
            Exit While
        End While
    End Sub

#End Region

#Region "-------FIND FILTER BEST---------"

#Region "-------READ CH1 AND DO FILTERING----------"

    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click
        Read_Raw_data()
    End Sub

    ''' <summary>
    ''' Writes a copy of the loaded data in the same three-part layout, to a file named from the
    ''' boxes, such as "File_Before_Filters_F1=4 F2=8 D=10.txt". Do_FilterS runs for every entry,
    ''' but the value written is the raw tripled entry, not the filter output. Afterwards
    ''' Run_HisoryGraph runs with ShowGraphImmediately_Flag True, so it opens PreviewFileName or
    ''' AllDataFileName rather than this file.
    ''' </summary>
    Public Sub Save_Data_to_file_Before_Filters()
        Dim iBaseCounter3, iBaseCounter4, iBaseCounter5 As Integer
        Dim data_string_to_add_to_file As String
        Dim sReadLine As String = "Start"
        Dim DATA_OF_FILE, iBeforeDecimation As Integer

        Dim Started_Index As Integer
        iBaseCounter5 = FreeFile()
        Started_Index = 200
        iBeforeDecimation = 0

        If IsNumeric(sNumberOfReadings) Then
            iNumberOfReadings = Convert.ToInt32(sNumberOfReadings)
            If iNumberOfReadings > 4000 Then   'cMinPoints
                Started_Index = iNumberOfReadings \ decimation_size_Max
            End If
        Else
            Started_Index = 200
        End If
        ' Checks the fields from the last Init_Filters_Data call, since Init_Filters_Data only
        ' runs further down.
        If Not Are_Filters_Values_Valid() Then
            MessageBox.Show("Filters_Values_Valid is not Valid", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            data_string_to_add_to_file = "File_Before_Filters_F1=" & txtFilter1.Text & _
            " F2=" & txtFilter2.Text & _
            " D=" & txtDecimator.Text & _
            ".txt"

            Try
                btnShow.BackColor = Color.Red

                FileOpen(iBaseCounter5, data_string_to_add_to_file, OpenMode.Output)

                LbLErrorMessage.Text = "Wait please..."
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = 100
                ProgressBar1.Value = 1
                ProgressBar1.Visible = True

                Caption_File_Data(4) = Caption_File_Data(4).Replace("300;", "0;")

                For iBaseCounter3 = 0 To iCmax
                    PrintLine(iBaseCounter5, Caption_File_Data(iBaseCounter3))
                    Application.DoEvents()
                Next

                ' The same marker the reader looks for, so the written file can be parsed again by
                ' Read_Raw_Data_from_File.
                PrintLine(iBaseCounter5, "-999999  0  0  0  0   10000000")
                Dim adc_filtered1_last, adc_filtered1 As Single
                Dim lCounter As Integer

                adc_filtered1_last = 0
                adc_filtered1 = 0
                lCounter = 0
                Init_Filters_Data()
                ' Walks tripled indexes 0 to iMmax, so each raw sample appears three times, under
                ' consecutive numbers.
                For iBaseCounter4 = 0 To iMmax

                    Do_FilterS(fBefore_3_Filters_Data(iBaseCounter4))

                    lCounter += 1
                    adc_filtered1_last = fBefore_3_Filters_Data(iBaseCounter4)
                    iBeforeDecimation += 1
                    PrintLine(iBaseCounter5, iBaseCounter4.ToString & " " & adc_filtered1_last.ToString(sWeight_Format))

                    lCounter = 0
                    ' Title and progress are updated at indexes 0, 10000, 20000 and so on, adding
                    ' 10 each time and dropping back to 0 at the maximum.
                    If (iBaseCounter4 Mod 10000) = 0 Then
                        Text = ("S " & iBaseCounter4.ToString)

                        DATA_OF_FILE = ProgressBar1.Value
                        DATA_OF_FILE += 10
                        If DATA_OF_FILE < ProgressBar1.Maximum Then
                            ProgressBar1.Value = DATA_OF_FILE
                        Else
                            ProgressBar1.Value = 0
                        End If
                        Application.DoEvents()
                    End If
                Next
                PrintLine(iBaseCounter5, "-1, -1")
                ' Trailer slots 0 to iEmax, including the final line stored after the read loop.
                For iBaseCounter3 = 0 To iEmax
                    PrintLine(iBaseCounter5, GlobalConsts.End_File_Data(iBaseCounter3))
                    Application.DoEvents()
                Next

                ProgressBar1.Value = ProgressBar1.Maximum
                btnRead.BackColor = SystemColors.Control
                Delay(1111)
                ProgressBar1.Visible = False
                LbLErrorMessage.Text = ""

                btnShow.BackColor = SystemColors.Control
                FileClose(iBaseCounter5)
                LastSavedFile = data_string_to_add_to_file

                ' Makes Run_HisoryGraph choose the preview or full-data file rather than
                ' LastSavedFile.
                ShowGraphImmediately_Flag = True
                Run_HisoryGraph()
            Catch ex As Exception
                Debugger.Break()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Seeds both filters as if they had already seen filter_size copies of the first tripled
    ''' sample, so outputs start at that level instead of climbing from zero. With a first sample of
    ''' 12.5 and filter1_size 4, samples1(0) to samples1(3) become 12.5, the sum becomes 50 and the
    ''' output is 12.5. CInt throws on non-numeric box text, and a size above 256 runs past the
    ''' 257-slot buffers.
    ''' </summary>
    Public Sub Init_Filters_Data()

        Dim Start_value As Single
        '// set up filters 

        adc_sample_sum1 = 0
        adc_sample_sum2 = 0

        Start_value = fBefore_3_Filters_Data(0)


        filter1_size = CInt(txtFilter1.Text)
        filter2_size = CInt(txtFilter2.Text)
        Dim i As Integer
        For i = 0 To filter1_size - 1
            samples1(i) = Start_value
            adc_sample_sum1 = adc_sample_sum1 + Start_value
        Next i
        For i = 0 To filter2_size - 1
            samples2(i) = Start_value
            adc_sample_sum2 = adc_sample_sum2 + Start_value
        Next i
        Decimator = 0
        decimation_size = CInt(txtDecimator.Text)
        ' Values below 6 become 2: "5" gives 2 and "6" stays 6, so the allowed box values 2 to 5
        ' all behave as 2.
        If decimation_size < 6 Then
            decimation_size = 2
        End If

        index1 = 0
        index2 = 0

        adc_filtered1 = Start_value
        adc_filtered2 = Start_value

    End Sub

    ''' <summary>
    ''' Variant that zeroes the whole of both buffers and leaves the write positions and outputs
    ''' unchanged. With zero seeds, the averages climb from 0 over the first filter_size samples.
    ''' </summary>
    Public Sub Init_Filters_Data_old()

        For i As Integer = 0 To filter_size_Max - 1
            samples1(i) = 0
            samples2(i) = 0
        Next i

        Decimator = 0
        adc_sample_sum1 = 0
        adc_sample_sum2 = 0

        filter1_size = CInt(txtFilter1.Text)
        filter2_size = CInt(txtFilter2.Text)

        decimation_size = CInt(txtDecimator.Text)
        If decimation_size < 6 Then
            decimation_size = 2
        End If
    End Sub
    ''' <summary>
    ''' A moving average costing one addition and one subtraction per sample: the newest input is
    ''' added and the input written filter1_size calls ago is subtracted. With four buffered 10s
    ''' (sum 40) and an input of 14, the sum becomes 44 and the output 11; 14 then overwrites the
    ''' oldest slot and the index wraps at filter1_size. Every decimation_size-th call feeds filter
    ''' 1's current output into filter 2 the same way. Init_Filters_Data must have run first.
    ''' </summary>
    Public Sub Do_FilterS(ByVal adc_signed_data As Single) ' executes for every sample
        Try
            '    /* Apply filter 1 */
            adc_sample_sum1 = (adc_sample_sum1 + adc_signed_data - samples1(index1))
            adc_filtered1 = adc_sample_sum1 / filter1_size

            samples1(index1) = adc_signed_data
            index1 += 1 : If index1 >= filter1_size Then index1 = 0

            Decimator += 1
            If Decimator >= decimation_size Then
                adc_sample_sum2 = (adc_sample_sum2 + adc_filtered1 - samples2(index2))
                adc_filtered2 = adc_sample_sum2 / filter2_size

                samples2(index2) = adc_filtered1
                index2 += 1 : If index2 >= filter2_size Then index2 = 0
                Decimator = 0

            End If

        Catch ex As Exception
            Debugger.Break()
        End Try
    End Sub

    ''' <summary>
    ''' Ranges are inclusive: filter 1 from 2 to 256, filter 2 from 1 to 256, decimation from 1 to
    ''' 1000. Any field out of range makes the result False.
    ''' </summary>
    Public Function Are_Filters_Values_Valid() As Boolean
        Dim FT As Boolean = True
        If filter1_size < 2 Or filter1_size > filter_size_Max Then
            FT = False
        End If
        If filter2_size < 1 Or filter2_size > filter_size_Max Then
            FT = False
        End If

        If decimation_size < 1 Or decimation_size > decimation_size_Max Then
            FT = False
        End If
        Return FT
    End Function

#End Region

    ''' <summary>
    ''' toolTip1 must exist before Load_Last_Filters_Settongs sets tooltips, so Init_Tooltip1 runs
    ''' first. Enabling TimerStart defers the file read until after Load has returned.
    ''' </summary>
    Public Sub FrmFind_Best_Filters____Load()
        btnRead.Enabled = False
        Do_button_Enabled(btnShow, False)

        Init_Tooltip1()
        Load_Last_Filters_Settongs()
        TimerStart.Enabled = True
        Flag_Show_Simulator_data = False
    End Sub
  
    Private Sub FrmFind_Best_Filters_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FrmFind_Best_Filters____Load()
    End Sub

#Region "====================   F I L T E R    T H R E S H O L D S   =========================================== "
    ''' <summary>
    ''' All three boxes go back to "2" and are recorded as the old values. The resulting TextChanged
    ''' events run no checks while Activated_form_Flag is still False.
    ''' </summary>
    Public Sub Load_Last_Filters_Settongs()
        Dim key_sValue As String

        key_sValue = "2"
        txtFilter1.Text = key_sValue
        iFilter1_old = CInt(key_sValue)

        toolTip1.SetToolTip(txtFilter1, "Old Value = " & key_sValue)
        key_sValue = "2"
        txtFilter2.Text = key_sValue
        iFilter2_old = CInt(key_sValue)

        toolTip1.SetToolTip(txtFilter2, "Old Value = " & key_sValue)
        key_sValue = "2"
        txtDecimator.Text = key_sValue
        iDecimator_old = CInt(key_sValue)
        toolTip1.SetToolTip(txtDecimator, "Old Value = " & key_sValue)
    End Sub
    ''' <summary>
    ''' Returns the trimmed text after the first colon, but only when it is numeric:
    ''' "Resolution_factor: 0.01" gives "0.01" and "Unit: kg" gives "".
    ''' </summary>
    Public Function Get_fValue_After_Colonel(ByVal textStr As String) As String
        Dim iBeforeColonel As Integer
        Dim sValue As String = ""
        iBeforeColonel = textStr.IndexOf(":")
        If iBeforeColonel >= 0 Then
            sValue = textStr.Substring(iBeforeColonel + 1).Trim
            If Not IsNumeric(sValue) Then sValue = ""
        End If
        Return sValue
    End Function
    ''' <summary>
    ''' Same as Get_fValue_After_Colonel without the numeric test, so "Unit: kg" gives "kg"; a line
    ''' without a colon gives "".
    ''' </summary>
    Public Function Get_sValue_After_Colonel(ByVal textStr As String) As String
        Dim iBeforeColonel As Integer
        Dim sValue As String = ""
        iBeforeColonel = textStr.IndexOf(":")
        If iBeforeColonel >= 0 Then
            sValue = textStr.Substring(iBeforeColonel + 1).Trim
        End If
        Return sValue
    End Function
    Private Sub Control_Key_I(ByVal e As KeyEventArgs)
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.I
                    btnSaveToBoard.Visible = Not btnSaveToBoard.Visible

                Case Keys.R
                    Read_Raw_data()

                Case Keys.W
                    Show_Master_M_Form()

                Case Keys.T

                    If Frm_ReduceThreshold IsNot Nothing Then
                        Frm_ReduceThreshold.Show()
                    End If

            End Select

        End If

    End Sub
    Private Sub FrmFind_Best_Filters_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles MyBase.KeyDown
        Control_Key_I(e)
    End Sub
#End Region

    ''' <summary>
    ''' Activated_form_Flag is set only after Read_Raw_data returns, which keeps the text writes
    ''' made during the first read from being checked.
    ''' </summary>
    Public Sub Init_Form()
        Text = "ELRELIO-WIM-FILTERS-SIMULATOR - Step 2"
        LbLErrorMessage.Text = ""

        ProgressBar1.Visible = False
        Read_Raw_data()
        Activated_form_Flag = True
    End Sub
    ''' <summary>
    ''' Show stays disabled after the read; only Txt_box_Changed or Do_Valid_Filter2_and_Decimeter
    ''' enable it later.
    ''' </summary>
    Public Sub Read_Raw_data()
        Do_button_Enabled(btnShow, False)
        btnRead.Enabled = False
        btnSaveToBoard.Enabled = False
        Read_Raw_Data_from_File()
        btnRead.Enabled = True
        btnSaveToBoard.Enabled = True
    End Sub
    Private Sub TimerStart_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerStart.Tick
        ' Disables the timer first, so Init_Form runs only once.
        TimerStart.Enabled = False
        Init_Form()
    End Sub

#Region " =======   D E L A Y   ========================================================================== "

    ''' <summary>
    ''' Thread.Sleep blocks the calling thread, here the UI thread, so the form neither repaints nor
    ''' takes input during the delay.
    ''' </summary>
    Public Sub Delay(ByVal iDelay As Integer)
        Thread.Sleep(iDelay)
    End Sub

#End Region


#Region "---- START HISTORRYGRAPH EXE to create GRAPH ---------------------"

    ''' <summary>
    ''' The command is the viewer path, "$" and a file name; which file is chosen depends on
    ''' ShowGraphImmediately_Flag and ChkDoFullFile.
    ''' </summary>
    Public Sub Run_HisoryGraph()
        HistoryGraphEXE_path = CurDir() & csHistoryGraphEXE
        If System.IO.File.Exists(HistoryGraphEXE_path) Then

            If ShowGraphImmediately_Flag = True Then

                If ChkDoFullFile.Checked = False Then
                    HistoryGraphEXE_path_file = HistoryGraphEXE_path & "$" & PreviewFileName
                Else
                    HistoryGraphEXE_path_file = HistoryGraphEXE_path & "$" & AllDataFileName
                End If
            Else
                HistoryGraphEXE_path_file = HistoryGraphEXE_path & "$" & LastSavedFile
            End If
            Shell(HistoryGraphEXE_path_file, AppWinStyle.NormalFocus)
            LbLErrorMessage.Visible = True
        Else
            MessageBox.Show("File: " & HistoryGraphEXE_path & " not found", cAttention)
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Accepts only plain integers: any "." or "," is rejected before IsNumeric, so "12.0" or
    ''' "1,000" is invalid. The range is inclusive, so "300" in Filter1 gives "Value out of range
    ''' [2, 256 ]". A value that differs from OldValue turns the box grey. The function returns True
    ''' only for an in-range number, and sender is used late-bound.
    ''' </summary>
    Public Function Txt_box_Changed(ByVal sender As Object, ByVal Min As Single, ByVal Max As Single, ByVal OldValue As Single) As Boolean
        Dim Return_Boolean As Boolean = False
        If Activated_form_Flag = False Then
            Return False
        End If

        LbLErrorMessage.Text = ""
        Flag_valid_Data2 = True
        Try
            Dim NewValue As Double
            Dim sData As String
            sData = CStr(sender.text)
            sData = sData.Trim
            If sData.IndexOf(".") >= 0 Then
                LbLErrorMessage.Text = csInvalidData
            Else
                If sData.IndexOf(",") >= 0 Then '!!!
                    LbLErrorMessage.Text = csInvalidData
                Else
                    If IsNumeric(sData) Then
                        NewValue = CDbl(sData)
                        Flag_valid_Data2 = True

                        If NewValue <> OldValue Then
                            sender.BackColor = Color.LightGray
                        Else
                            sender.BackColor = Color.White
                        End If
                        If Min <= NewValue And NewValue <= Max Then
                            Flag_valid_Data2 = True
                            Return_Boolean = True
                        Else
                            LbLErrorMessage.Text = "Value out of range [" & Min & ", " & Max & " ]"
                            Flag_valid_Data2 = False
                        End If
                    Else
                        Flag_valid_Data2 = False
                        LbLErrorMessage.Text = csInvalidData
                    End If
                End If
            End If
            ' Locks or unlocks the three boxes and Show together. The sender is then re-enabled
            ' and focused, so the user can correct it.
            Show_Form_when_Invalid_data(sender, Return_Boolean)
            sender.Enabled = True
            sender.Focus()

            If Return_Boolean = True Then
                ' 2/2/2 counts as the unfiltered default: Show goes off and the full-file box is
                ' unchecked. If another box holds invalid text, CInt throws and the Catch marks
                ' the entry invalid.
                If CInt(txtFilter1.Text) = 2 And _
                CInt(txtFilter2.Text) = 2 And _
                CInt(txtDecimator.Text) = 2 Then
                    Do_button_Enabled(btnShow, False)
                    ChkDoFullFile.Checked = False
                Else
                    Do_button_Enabled(btnShow, True)
                    ChkDoFullFile.Enabled = True
                End If
            End If
            Return (Return_Boolean)
        Catch ex As Exception
            Flag_valid_Data2 = False
            LbLErrorMessage.Text = "Invalid Data!!!"
            Show_Form_when_Invalid_data(sender, Return_Boolean)
            Return (Return_Boolean)
        End Try
    End Function
    Private Sub txtFilter1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter1.TextChanged
        ' Filter1 accepts 2 to 256.
        If (Txt_box_Changed(sender, 2, filter_size_Max, iFilter1_old)) Then
            Do_Valid_Filter2_and_Decimeter()
        End If
    End Sub

    Public Sub Show_Form_when_Invalid_data(ByVal sender As Object, ByVal FT As Boolean)
        LbLErrorMessage.ForeColor = Color.Red
        txtFilter1.Enabled = FT
        txtFilter2.Enabled = FT

        txtDecimator.Enabled = FT
        Do_button_Enabled(btnShow, FT)

        If FT = True Then
            sender.ForeColor = Color.Black
        Else
            sender.ForeColor = Color.Red
        End If
    End Sub
    Private Sub txtFilter2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter2.TextChanged
        ' Filter2 also needs at least 2 here, although Are_Filters_Values_Valid accepts 1.
        If (Txt_box_Changed(sender, 2, filter_size_Max, iFilter2_old)) Then
            Do_Valid_Filter2_and_Decimeter()
        End If
    End Sub
    Private Sub txtDecimator_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDecimator.TextChanged
        ' Decimator accepts 2 to 1000.
        If (Txt_box_Changed(sender, 2, decimation_size_Max, iDecimator_old)) Then
            Do_Valid_Filter2_and_Decimeter()
        End If
    End Sub
    Public Sub Init_Tooltip1()
        toolTip1 = New ToolTip
        ' The 5000 reused from the array constant means tooltips stay up for 5000 ms.
        toolTip1.AutoPopDelay = ciSize_Before_1_Filters_Data
        toolTip1.InitialDelay = 100
        toolTip1.ReshowDelay = 50

        Dim tip_msg As String = "Show filtered graph using the 3 filtering " &
        "values that you specified on the left."
        toolTip1.SetToolTip(btnShow, tip_msg)
        toolTip1.SetToolTip(ChkDoFullFile, tip_chkDo_FullFile)
    End Sub
    Private Sub BtnSwitch_Window_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSwitch_Window.Click
        Show_Master_M_Form()
    End Sub
    Private Sub btnShow_SIM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Flag_Show_Simulator_data = True
    End Sub

    Private Sub btnSaveToBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveToBoard.Click
        SaveFiltersToBoard()
    End Sub
#Region "------- EXIT  GRACEFULLY --------------------"
    Private Sub FrmFind_Best_Filters_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
            Handles MyBase.Closing
        ' Closing goes ahead only after a "Yes"; anything else cancels it.
        If WarningBeforeExit_FBF() = False Then
            e.Cancel = True
            Exit Sub
        End If
        Do_End_Application(True)
    End Sub

    Private Function WarningBeforeExit_FBF() As Boolean
        Dim result As DialogResult
        Try
            Dim sStr As String
            sStr = sAreUsureUwant2ExitFromLCW

            result = MessageBox.Show(sStr, cAttention,
            MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
            Refresh()
            If result = DialogResult.Yes Then
                CreateCloseGraph()
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' DialogResult starts as None, so an exception before the answer returns False and the
            ' close is cancelled.
            Return result = DialogResult.Yes
        End Try
    End Function
#End Region

    Public Sub SaveFiltersToBoard()
        ' Only raises the shared flag and updates the UI; this class neither reads the flag nor
        ' resets the button.
        Flag_Filters_to_Board = True
        btnSaveToBoard.Enabled = False
        LbLErrorMessage.Text = "Saving..."
    End Sub


    ''' <summary>
    ''' With Min_nod 4, a counter that is a multiple of 8 sets black and font style 1, and any other
    ''' multiple of 4 (4, 12, 20 and so on) sets red and style 3, so the label alternates every 4
    ''' ticks. When Condition is False the control is left as it is, keeping its last colour.
    ''' </summary>
    Private Sub Do_Flash_Text_FBF(ByVal Condition As Boolean,
    ByVal Counter_ As Integer,
    ByVal Control_Err As Control,
    ByVal ErrText As String,
    ByVal Min_nod As Integer)

        If Condition Then

            If ErrText <> "" Then
                LbLErrorMessage.Text = ErrText
            End If

            If (Counter_ Mod (2 * Min_nod)) = 0 Then
                Control_Err.ForeColor = Color.Black
                Control_Err.Font = Get__Font(Control_Err, 1)
            Else
                If (Counter_ Mod Min_nod) = 0 Then
                    Control_Err.ForeColor = Color.Red
                    Control_Err.Font = Get__Font(Control_Err, 3)
                End If
            End If
        Else
            ErrText = ""
        End If
    End Sub
    Private Sub TimerFlash_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerFlash.Tick
        TimerFlash_counter += 1
        ' The counter restarts after passing 10000; 10000 and 0 are both multiples of 8, so the
        ' black phase simply repeats.
        If TimerFlash_counter > 10000 Then
            TimerFlash_counter = 0
        End If

        Do_Flash_Text_FBF(LbLErrorMessage.Text <> "",
        TimerFlash_counter, LbLErrorMessage, LbLErrorMessage.Text, 4)

    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        ' All inputs are disabled for the duration of the pass, so it cannot be started again
        ' while running.
        Do_FBF_Form_ENABLED(False)
        Save_Data_to_file_After_Filters(True)
        Do_FBF_Form_ENABLED(True)
    End Sub
    Public Sub Do_FBF_Form_ENABLED(ByVal FT As Boolean)
        Do_button_Enabled(btnShow, FT)
        ChkDoFullFile.Enabled = FT
        btnRead.Enabled = FT
        btnSaveToBoard.Enabled = FT
        txtFilter1.Enabled = FT
        txtFilter2.Enabled = FT
        Me.txtDecimator.Enabled = FT
    End Sub

    Private Sub ChkDoFullFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkDoFullFile.CheckedChanged
        If ChkDoFullFile.Checked = True Then
            toolTip1.SetToolTip(ChkDoFullFile, csTip_chkDo_FullFileCheched)
        Else
            toolTip1.SetToolTip(ChkDoFullFile, csTip_chkDo_FullFileUncheched)
        End If
    End Sub
    Public Sub Show_Master_M_Form()
        Try
            Master_M_Form.Visible = True
            WindowState = FormWindowState.Minimized
            Master_M_Form.WindowState = FormWindowState.Normal
        Catch ex As Exception
            Debugger.Break()
        End Try
    End Sub


#Region "--------------------------------------------------------"
    ''' <summary>
    ''' Sums a window of Time_Interval + 1 values ending at iStart_Index, then slides it left one
    ''' step at a time, adding the new left value and dropping the old right one. It stops at the
    ''' first window whose sum falls below gfP_Aver_wgt × (Time_Interval + 1) and returns that
    ''' window's right end. With Time_Interval 2 and a start of 10, the windows cover 8 to 10, then
    ''' 7 to 9, and so on; a hit at 7 to 9 returns 9. The result is 0 when nothing is found before
    ''' the index reaches 0, and a start below Time_Interval breaks into the debugger.
    ''' </summary>
    Public Function Get_Left_Index(ByVal iStart_Index As Integer, ByVal Time_Interval As Integer) As Integer
        Dim t1, t2, iP, L_index_Found As Integer
        Dim iSum, iAver, fAver As Single
        Dim Threshold As Single
        Dim iL As Integer = iStart_Index - Time_Interval
        If iL < 0 Then
            Debugger.Break()

        End If

        iAver = gfP_Aver_wgt
        Threshold = 0.5!
        iSum = 0
        fAver = 0
        iP = 11111111
        L_index_Found = 0
        For t1 = iL To iL + Time_Interval
            iSum += fBase_Filters_Data(t1)
        Next
        fAver = iSum / (Time_Interval + 1)
        Threshold = iAver * (Time_Interval + 1)
        t2 = 0
        While iP > 0
            t2 += 1
            iP = iL - t2
            iSum += fBase_Filters_Data(iP) - fBase_Filters_Data(iP + Time_Interval + 1)
            If iSum < Threshold Then
                L_index_Found = (iP + Time_Interval)
                Exit While
            End If
        End While
        Return L_index_Found
    End Function

    ''' <summary>
    ''' Starts with the sum of Time_Interval + 1 values from iStart_Index. Each step adds
    ''' fBase_Filters_Data(iP + Time_Interval + 1) and subtracts fBase_Filters_Data(iP), returning
    ''' iP at the first step whose sum is positive and below gfP_Aver_wgt × (Time_Interval + 1). It
    ''' returns 0 when the added index would reach iBase_Filters_Data_Size first; exceptions are
    ''' logged and also give 0.
    ''' </summary>
    Public Function Get_Right_Index(ByVal iStart_Index As Integer, ByVal Time_Interval As Integer) As Integer
        Dim t1, t2, iP, iR, R_index_Found As Integer
        Dim iSum, iAver, fAver As Single
        Dim Threshold As Single
        Dim iL As Integer = iStart_Index
        iAver = gfP_Aver_wgt
        Threshold = 0.5!
        iSum = 0
        fAver = 0
        iP = 11111111
        R_index_Found = 0
        iR = 0
        t2 = 0

        Try
            iR = iBase_Filters_Data_Size
            For t1 = iL To iL + Time_Interval
                iSum += fBase_Filters_Data(t1)
            Next
            fAver = iSum / (Time_Interval + 1)
            Threshold = iAver * (Time_Interval + 1)
            iP = 1
            While iP > 0
                t2 += 1
                iP = iL + t2
                If iP + Time_Interval + 1 < iR Then
                    iSum += fBase_Filters_Data(iP + Time_Interval + 1) - fBase_Filters_Data(iP)
                    If iSum > 0 Then
                        If iSum < Threshold Then
                            R_index_Found = iP
                            Exit While
                        End If
                    End If
                Else
                    Exit While
                End If
            End While

        Catch ex As Exception
            GlobalConsts.Add_to_ErrorLogFileName(csModuleFile & " Get_Right_Index  (1)")
        End Try
        Return R_index_Found
    End Function
#End Region

    ''' <summary>
    ''' Setting the boxes fires their TextChanged handlers; after the first read those run the
    ''' checks, and restoring 2/2/2 then disables Show again.
    ''' </summary>
    Public Sub Do_F1_256__f2_80__D_20()
        txtFilter1.Text = CStr(filter_size_Max)
        txtFilter2.Text = CStr(80)
        txtDecimator.Text = CStr(20)
        Save_Data_to_file_After_Filters(False)

        txtFilter1.Text = CStr(2)
        txtFilter2.Text = CStr(2)
        txtDecimator.Text = CStr(2)
    End Sub

#Region "---------------------------------------"

    ''' <summary>
    ''' Waits until GetTickCount mod 1000 is below 450, then rewrites AxlesTimes.txt. (120, 480)
    ''' gives "Indexes:&gt;&gt;120 480&gt;&gt;&gt;". (0, 0) writes "Indexes Error " silently, while
    ''' (0, 5) or (300, 200) writes it and asks No_object_detected, whose Cancel ends the
    ''' application. The waiting loop calls no DoEvents, so the UI can stall for up to about 550 ms.
    ''' </summary>
    Public Sub Do_Axles_Times_file(ByVal iL As Integer, ByVal iR As Integer)
        Dim iFlag_Busy As Integer = 0
        Dim a As Integer
        Dim iBaseCounter3 As Integer
        Try
            iBaseCounter3 = FreeFile()
            While (True)
                ' VB's Mod keeps the sign of the dividend, and the tick count is negative after
                ' wrapping, hence Math.Abs.
                a = Math.Abs(GetTickCount() Mod decimation_size_Max)

                If a < 450 Then
                    FileOpen(iBaseCounter3, csAxlesTimes_txt, OpenMode.Output)
                    PrintLine(iBaseCounter3, "Last_Raw_Data.txt")

                    If iL = 0 And iR = 0 Then
                        PrintLine(iBaseCounter3, "Indexes Error ")
                        iFlag_Busy = -1
                    Else
                        If (iL > 0) And (iR > iL) Then
                            PrintLine(iBaseCounter3, "Indexes:>>" & iL & " " & iR & ">>>")
                        Else
                            PrintLine(iBaseCounter3, "Indexes Error ")
                            iFlag_Busy = -2
                        End If
                    End If
                    FileClose(iBaseCounter3)

                    If iFlag_Busy < 0 Then
                        If iFlag_Busy <> -1 Then
                            Dim result As DialogResult = No_object_detected()
                            If result = DialogResult.Cancel Then '
                                Do_End_Application(True)
                            End If
                        End If
                        Exit While
                    End If
                    Application.DoEvents()
                    Exit While
                End If

            End While

        Catch ex As Exception
            Debugger.Break()
        End Try

    End Sub
    ''' <summary>
    ''' Writes Min_Axles_Times as it is, for example "Indexes:&gt;&gt;900 1100&gt;&gt;&gt;[2]",
    ''' while "" or "&gt;&gt;&gt;[0]" becomes "Indexes Error ". The outer loop calls DoEvents while
    ''' waiting for the tick window. The inner loop retries the open while the helper reports the
    ''' file as busy, and any other failure is logged and abandoned.
    ''' </summary>
    Public Sub Do_Min_Axles_Times_file(ByVal Min_Axles_Times As String)
        Dim iBaseCounter3 As Integer
        Dim a As Integer
        iBaseCounter3 = FreeFile()


        While (True)
            a = Math.Abs(GetTickCount() Mod decimation_size_Max)

            If a < 450 Then
                While (True)
                    Try
                        '@When the file is used by another program
                        FileOpen(iBaseCounter3, csAxlesTimes_txt, OpenMode.Output)
                        PrintLine(iBaseCounter3, "Last_Raw_Data.txt")
                        If Min_Axles_Times = "" Or Min_Axles_Times = ">>>[0]" Then
                            PrintLine(iBaseCounter3, "Indexes Error ")
                        Else
                            PrintLine(iBaseCounter3, "Indexes:>>" & Min_Axles_Times)
                        End If
                        FileClose(iBaseCounter3)
                    Catch ex As Exception
                        If GlobalConsts.Is_file_busy_By_other_Appl(ex, iBaseCounter3, csAxlesTimes_txt) = True Then
                            Continue While
                        Else
                            GlobalConsts.Add_to_ErrorLogFileName(csSub & "(12)")
                        End If
                    End Try
                    Exit While
                End While
                Exit While
            End If
            Application.DoEvents()
        End While

    End Sub
#End Region

#Region "------ M A I N    M i N    q ----------"

    ''' <summary>
    ''' Slides a sum of Time_Interval + 1 values over fBase_Filters_Data and compares it with
    ''' threshold × (Time_Interval + 1), which amounts to comparing the window mean with the
    ''' threshold. It alternates between seeking a rise (two windows in a row above) and a fall (two
    ''' in a row at or below), and returns the shortest rise/fall pair as "L R&gt;&gt;&gt;[n]",
    ''' where n counts completed pairs. Pairs (100, 400) and (900, 1100) give "900
    ''' 1100&gt;&gt;&gt;[2]", and at 2 ms per sample iMinTimeOnScale_ms becomes 400.
    ''' </summary>
    Public Function Get_all_Axles_times(ByVal Time_Interval As Integer) As String
        Dim data_string_to_add_to_file As String = "Get_all_Axles_times(.)"
        Dim t1, iP, k, zz, dd, L_index_min, R_index_min, R_index_Found As Integer
        Dim iBaseCounter3, iAxlesCounter, last_Right_TimeStamp, t2_TimeStamp_OLD As Integer
        Dim iSum, iAver, fThreshold As Single
        Dim t3_t, TimeStampList As String

        iBaseCounter3 = iCorrectionTime80_20
        t1 = 0
        iAxlesCounter = 0
        last_Right_TimeStamp = 0
        Dim iTf3 As Integer = 2
        zz = 0
        dd = 0
        iP = 0
        L_index_min = 0
        R_index_min = 0

        TimeStampList = ""
        t3_t = ""

        ' k starts at the index-table value at position iBase_Filters_Data_Size, so any first
        ' interval shorter than that replaces it.
        k = iBase_Filters_index(iBase_Filters_Data_Size) ' IMPORTANT for len of coming scale

        iSum = 0
        iAver = 0
        iMinTimeOnScale_ms = 0

        ' With an average of 40 the default threshold is 20; a positive fTimeThreshold on
        ' Master_M_Form overrides it.
        fThreshold = gfP_Aver_wgt / 2

        If Master_M_Form.fTimeThreshold > 0 Then
            fThreshold = Master_M_Form.fTimeThreshold
        End If

        iAver = fThreshold * (Time_Interval + 1)
        Try
            zz = 0
            dd = 0

            ' Half a window, used to shift crossings back: 111 gives CInt(55.5) = 56, since CInt
            ' rounds halves to even.
            t2_TimeStamp_OLD = CInt(0.5 * Time_Interval)
            For t1 = 0 To iBase_Filters_Data_Size - Time_Interval
                'For each time_interval the 1st time this IF is true
                If t1 <= Time_Interval Then
                    iSum += fBase_Filters_Data(t1)
                Else
                    ' if the wave is crossing the threshold
                    iP = t1 - Time_Interval - 1
                    iSum += fBase_Filters_Data(t1) - fBase_Filters_Data(iP)

                    ' Equal counters mean every rise so far has its fall, so a new rise is sought.
                    If last_Right_TimeStamp = iAxlesCounter Then
                        'This IF executes before each left crossing
                        If iSum > iAver Then ' bigger (not smaller) than threshold
                            zz += 1
                            If zz >= iTf3 Then
                                ' The position is backed off by iTf3 plus half a window, so t1 =
                                ' 500 reads entry 442. The stored index is divided by 3 with CInt
                                ' rounding, the same factor by which fBefore_3_Filters_Data
                                ' repeats each sample.
                                L_index_min = CInt(iBase_Filters_index(t1 - iTf3 - t2_TimeStamp_OLD) / 3)

                                TimeStampList &= " " & L_index_min

                                iAxlesCounter += 1 ' at left crossing have incremented axles counter 
                                zz = 0
                            End If
                        Else
                            zz = 0
                        End If

                    Else
                        ' Find times that are crossing the threshold
                        If last_Right_TimeStamp = iAxlesCounter - 1 Then
                            If iSum <= iAver Then

                                dd += 1
                                If dd >= iTf3 Then
                                    ' The same back-off as for rises, plus iCorrectionTime80_20. A
                                    ' result of 0 or less is logged and the fall is not recorded.
                                    R_index_Found = t1 - iTf3 - iBaseCounter3 - t2_TimeStamp_OLD
                                    If R_index_Found > 0 Then
                                        R_index_min = CInt(iBase_Filters_index(R_index_Found) / 3)

                                        ' A fall at or before its rise drops that rise, since
                                        ' iAxlesCounter goes back to last_Right_TimeStamp and the
                                        ' scan seeks a new rise; dd is not reset on that path.
                                        If R_index_min > L_index_min Then
                                            ' keep the shortest duration found so far
                                            If k > R_index_min - L_index_min Then
                                                k = R_index_min - L_index_min
                                                If fRaw_Sampling_Rate > 0 Then

                                                    iMinTimeOnScale_ms = CInt(k * fRaw_Sampling_Rate)
                                                End If

                                                t3_t = L_index_min & " " & R_index_min
                                            End If

                                            TimeStampList &= " " & R_index_min
                                            last_Right_TimeStamp += 1
                                            dd = 0
                                        Else
                                            iAxlesCounter = last_Right_TimeStamp
                                        End If
                                    Else
                                        GlobalConsts.Add_to_ErrorLogFileName(data_string_to_add_to_file & "if-E:(2)")
                                    End If
                                End If
                            Else
                                dd = 0
                            End If
                        Else
                            GlobalConsts.Add_to_ErrorLogFileName(data_string_to_add_to_file & "if-E:(1)")
                        End If

                    End If
                End If
                ' Runs once per sample, so the form stays responsive during long scans, and other
                ' events can run in the middle of the scan.
                Application.DoEvents()
            Next

        Catch ex As Exception
            GlobalConsts.Add_to_ErrorLogFileName(data_string_to_add_to_file & " ex(1):" & ex.Message)
        End Try

        Return (t3_t & ">>>[" & last_Right_TimeStamp & "]")

    End Function
#End Region

#Region "------- NO OBJECT DETECTED ------"
    ''' <summary>
    ''' First raises fTimeThreshold_min to twice the resolution when the minimum does not exceed it:
    ''' resolution 0.5 and minimum 0.3 give 1.0. A threshold within 0.001 of the minimum, or below
    ''' it, gets the short OK/Cancel box; otherwise three choices are offered, with No as the
    ''' default. No opens FrmReduceThreshold, Cancel ends the application, and the reading code
    ''' treats No as a reason to stop.
    ''' </summary>
    Public Function Show_msgBox_with_High_Threshold() As DialogResult

        Master_M_Form.fTimeThreshold_too_large = CSng(Master_M_Form.txtTimeThreshold.Text)

        If Master_M_Form.fTimeThreshold_min <= Resolution_From_Raw_data Then
            Master_M_Form.fTimeThreshold_min = 2 * Resolution_From_Raw_data

        End If

        Dim result As DialogResult
        If Math.Abs(CSng(Master_M_Form.txtTimeThreshold.Text) - Master_M_Form.fTimeThreshold_min) < 0.001 Then
            result = No_object_detected()
        Else
            If CSng(Master_M_Form.txtTimeThreshold.Text) < Master_M_Form.fTimeThreshold_min Then
                result = No_object_detected()
            Else
                Dim sStr As String
                ' sStr starts as Nothing; &= treats it as empty text.
                sStr &= vbNewLine & "No object detected!"
                sStr &= vbNewLine & ""
                sStr &= vbNewLine & "Case 1:"
                sStr &= vbNewLine & "Indeed, no object passed on the scale."
                sStr &= vbNewLine & "Click 'Yes' to continue."
                sStr &= vbNewLine & "Obviously, no time stamp will be shown in the graph of the raw data."
                sStr &= vbNewLine & " "

                sStr &= vbNewLine & "Case 2:"
                sStr &= vbNewLine & "An object did pass on the scale, but the Threshold parameter (" & Master_M_Form.txtTimeThreshold.Text & " " & sUnit_from_graph & ") is too high."
                sStr &= vbNewLine & "Click 'No' to redefine Threshold."
                sStr &= vbNewLine & ""
                sStr &= vbNewLine & " "
                sStr &= vbNewLine & "Click ‘Cancel’ to terminate application"

                result = MessageBox.Show(sStr, cAttention,
                MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information,
                MessageBoxDefaultButton.Button2)
            End If
        End If
        Select Case result
            Case DialogResult.OK, DialogResult.Yes 'Do not wait... continue
            Case DialogResult.No 'Show Open and then exit
                ' The form is created once and reused. Its maximum is the current threshold, and
                ' Go starts disabled.
                If Frm_ReduceThreshold Is Nothing Then Frm_ReduceThreshold = New FrmReduceThreshold
                Frm_ReduceThreshold.txtTimeThreshold.Text = Master_M_Form.txtTimeThreshold.Text
                Frm_ReduceThreshold.fTimeThreshold_Max = CSng(Master_M_Form.txtTimeThreshold.Text)
                Frm_ReduceThreshold.LbLUnit_TimeThreshold.Text = Master_M_Form.LbLUnit_TimeThreshold.Text
                ' Overrides the previous line, so the unit label ends up showing the unit from the
                ' file.
                Frm_ReduceThreshold.LbLUnit_TimeThreshold.Text = sUnit_from_graph
                Frm_ReduceThreshold.btnGo.Enabled = False
                Frm_ReduceThreshold.Show()
            Case DialogResult.Cancel
                Do_End_Application(True)
        End Select
        Return result
    End Function

#End Region
    ''' <summary>
    ''' Effective time is iMinTimeOnScale_ms − 0.02 × Filter2 × Decimator, rounded by CInt; Filter1
    ''' plays no part. 500 ms with 80 and 20 gives 500 − 32 = 468. A positive result enables Show,
    ''' one below iMin_TS adds a warning, and 0 or less disables Show. While iMinTimeOnScale_ms is 0
    ''' nothing is shown and the case is only logged.
    ''' </summary>
    Public Sub Do_Valid_Filter2_and_Decimeter()
        Dim f1, d As Integer
        Dim csSub As String = "Do_Valid_Filter2_and_Decimeter"
        f1 = CInt(txtFilter2.Text)
        d = CInt(txtDecimator.Text)

        If iMinTimeOnScale_ms > 0 Then

            If CInt(txtFilter1.Text) = 2 And
               f1 = 2 And
               d = 2 Then
                LbLErrorMessage.Text = csSpecify_Filters
            Else
                ' This literal text is always replaced by one of the branches below.
                LbLErrorMessage.Text = "csSpecify_Filters"
                Dim iTCTime As Integer = CInt(iMinTimeOnScale_ms - 0.02 * f1 * d)
                Dim Left_text As String = ""
                Left_text = "Effective Time on Scale: ~ " & iTCTime & " ms."
                If iTCTime > 0 Then
                    Do_button_Enabled(btnShow, True)
                    If iTCTime >= iMin_TS Then
                        LbLErrorMessage.Text = Left_text

                    Else
                        LbLErrorMessage.Text = Left_text & vbNewLine &
                        " Less than " & iMin_TS & " ms! Click here for help."
                        Beep(555, 55)
                    End If
                Else
                    LbLErrorMessage.Text = "No Effective Time on Scale! Click here for help."
                    Do_button_Enabled(btnShow, False)
                    Dim baba As Integer
                    ' The first Beep argument steps down through 5000, 2500, 1667, 1250 and 1000.
                    For baba = 1 To 5
                        Beep(CInt(5000 / baba), 50)
                    Next
                End If
            End If
        Else
            GlobalConsts.Add_to_ErrorLogFileName(csSub & "if-E:(1)")

        End If
    End Sub

#Region "------- RAW DATA FILE BAD --------"
    ''' <summary>
    ''' "/" and ":" are replaced because Windows file names cannot contain them. Copying with
    ''' overwrite and then deleting acts as a rename that still works when a file of the new name
    ''' already exists.
    ''' </summary>
    Public Sub Bad_Raw_data_MsgBox()
        Dim sNewRawFile, sStr As String

        sNewRawFile = Get_Date_Time_string(Now)

        sNewRawFile = sNewRawFile.Replace("/", "_")
        sNewRawFile = sNewRawFile.Replace(":", "_")
        sNewRawFile = "Bad_Raw_Data_" & sNewRawFile & ".txt"
        sStr = "File ‘Last_Raw_Data.txt’ is corrupt."
        sStr = sStr & vbNewLine & "The corrupt file is being renamed to " & sNewRawFile
        sStr = sStr & vbNewLine & "Repeat sampling in order to inspect the results."

        System.IO.File.Copy("Last_Raw_Data.txt", sNewRawFile, True)
        System.IO.File.Delete("Last_Raw_Data.txt")
        MessageBox.Show(sStr, cAttention, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Do_End_Application(True)
    End Sub
#End Region

    Private Sub LbLErrorMessage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LbLErrorMessage.Click
        ' Help appears only when the text contains " Click here for help." after its first
        ' character. The message shown depends on whether "No Effective Time" is present.
        If LbLErrorMessage.Text.IndexOf(csFilters_Text_Click) > 0 Then

            Dim sStr As String
            sStr = "Please note:"
            sStr &= vbNewLine

            If LbLErrorMessage.Text.IndexOf("No Effective Time") < 0 Then
                sStr &= vbNewLine & "With current Filter2 & Decimator, the Effective Time is rather short."
                sStr &= vbNewLine & "You may continue with those values, but pay attention that"
                sStr &= vbNewLine & "result’s quality depends on your system’s performance."
                sStr &= vbNewLine & "In order to increase the Effective Time, please reduce Filter2 and/or Decimator."
            Else
                sStr &= vbNewLine & "With current Filter2 & Decimator, nothing was left for the Effective Time."
                sStr &= vbNewLine & "Please reduce Filter2 and/or Decimator."
                sStr &= vbNewLine
            End If
            MessageBox.Show(sStr, cAttention,
            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub


    ''' <summary>
    ''' Offers OK and Cancel with OK as the default; callers end the application on Cancel.
    ''' </summary>
    Public Function No_object_detected() As DialogResult
        Dim sStr As String = ""
        sStr = "No object detected" & _
        ", so, the program cannot show time stamp in the " &
        "graph of the raw data."
        sStr &= vbNewLine & "Possibly no object passed on the scale."
        sStr &= vbNewLine & ""
        sStr &= vbNewLine & ""
        sStr &= vbNewLine & "Click 'OK' to continue anyway " & without_time_stamp
        sStr &= vbNewLine & ""
        sStr &= vbNewLine & "Click 'Cancel' to terminate program."
        Return MessageBox.Show(sStr, cAttention,
        MessageBoxButtons.OKCancel, MessageBoxIcon.Information,
        MessageBoxDefaultButton.Button1)

    End Function


#End Region

End Class
