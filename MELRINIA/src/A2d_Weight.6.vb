' Turns a raw scan left in DATA\FileName.tmp into two text files: a full data file that lists each
' kept reading with its index, and a preview that keeps only the lowest and highest value of each
' block of readings. Do_Graph_File reads four header lines, skips setup and timing lines until the
' first number, then reads the rest of the file once, dropping readings by digit-count jumps,
' marked values and the IN threshold while writing both outputs. Both files end with a "-1, -1"
' line and a similar trailer of date, note, rate, version and port lines. File names, flags and
' resolution settings are members of the partial form class, and the progress bar is updated on
' the UI thread through Application.DoEvents.
Option Strict On
Imports System.IO
Imports System.Math
Imports System.Threading.Thread

Imports SDMan
Imports System.Drawing.Printing

Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

#Region " Data file processing  "
    '--------------------------
#End Region

#Region " saved original data form file "

#End Region

    ''' <summary>
    ''' Copied into iStatus_Threshold at the start of each conversion that goes past the
    ''' name-selection branch.
    ''' </summary>
    Private Const ciStatus_Before_IN_Threshold As Integer = 111

#Region " Do_Graph_File "

    ''' <summary>
    ''' Converts DATA\FileName.tmp into a full data file and a min/max preview file. Returns False
    ''' when the scan file is missing, when it only copies the last results under a chosen name, or
    ''' when the scan holds no readings. Any exception closes the files, is logged, and it still
    ''' returns True.
    ''' </summary>
    Private Function Do_Graph_File() As Boolean
        'show graph for selected file
        Dim fContinuation_ms As Single
        Dim eof_File_Offset As Long
        ' Resets the spike range and indexes held by the form, so every conversion starts from an
        ' empty spike range.
        MaxStartSpike = -1.0E+10F
        MinStartSpike = 1.0E+11F
        youngest_index_spk = 0
        oldest_index_spk = 1
        Dim Readings3 As Integer
        Readings3 = 0
        Dim fil As Integer
        Dim fil_out As Integer
        Dim fil_out2 As Integer
        Dim iFirstReading As Integer = 0

        ' Counts preview blocks written; each block adds two lines, so the preview holds 2 *
        ' iWgt_Out_Counter + 1 points with the closing line.
        Dim iWgt_Out_Counter As Integer
        Dim StartReadingNumberFromFile As String
        Dim iStartReadingNumberFromFile As Integer
        Dim iScannedSamples As Long
        Dim ifLen As Long
        ' Number of kept readings per preview block; 200 unless the header gives more than 4000
        ' readings.
        Dim iScan_factor As Integer
        Dim cUserNote As String

        Dim cValue As String
        Dim iPortConfig As Short
        Dim sMarkAutoDelta As String
        Dim sMarkAutoDelta2 As String
        Dim iMarkAutoDelta As Integer
        Dim iDeltaOffset As Integer
        Dim iSyncro_char As Integer
        Dim cNote As String
        Dim Average_out As Single
        Dim cValueLeft As String
        Dim cContinuation_ms As String

        Dim fValue As Single
        Dim fDelta As Single
        Dim fDelta3 As Single
        Dim fDeltaPlot As Single
        Dim fRatio As Single
        Dim fValueTmp_1 As Single
        Dim fMaxValue As Single
        Dim fMinValue As Single
        ' Running highest and lowest value of the current preview block, with iMaxPosition and
        ' iMin_Position as the reading indexes where they occurred.
        Dim fUpScaled As Single
        Dim fDownScaled As Single
        Dim iMaxPosition As Integer
        Dim iMin_Position As Integer

        Dim Counter_tmp As Integer
        Dim Flag_Set_FAST_Mode_Array As Boolean

        ' Digit counts of the last three numeric lines, used to drop a line whose length jumps by
        ' two or more digits from the line before.
        Dim iLenOld As Integer
        Dim iLenBefore_2 As Integer
        Dim iLenBefore_3 As Integer
        Dim Readings1 As Integer
        Dim iStatus As Integer
        Dim iStatus_Last As Integer
        Dim iStatusOld As Integer
        Dim decrease_same_readings_1 As Integer
        Dim cIoffset As String
        Dim i_tmp As Integer
        Dim ilast As Integer

        '----------
        Dim Factor As Single

        Dim fPlotedValue As Single
        Dim fABS_Delta As Single
        Dim add_unit As String
        '----------
        Dim cTmp As String
        Dim cTmp2 As String
        Dim cTmp3 As String
        Dim cPlotedUnit As String
        Dim cPlotedUnit_2 As String
        Dim cPlotedUnit2 As String
        ' Multiplier applied to every raw reading; it comes from the third header line or falls
        ' back to Resolution_Factor.
        Dim fPlotedFactor As Single
        Dim cFirstValue As String

        Try

            cFileName_tmpPath = Directory.GetCurrentDirectory & "\DATA\"
            cFileName_tmp = cFileName_tmpPath & "FileName.tmp"

            LastPath = cFileName_tmpPath
            ' Without the scan file there is nothing to convert, and no output file is created.
            If Not File.Exists(cFileName_tmp) Then
                MessageBox.Show("File: " & cFileName_tmp & " not found ", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            ifLen = FileLen(cFileName_tmp)
            eof_File_Offset = 0
            ' Outside group saving the method only stores the last results under a user-chosen
            ' name and never parses the scan.
            If (False = StartSave2FileInGroup_Flag) Then
                If SelectFileName() = False Then
                    Return False
                End If

                AutoFileName = AutoFileName
                LastPath = LastPath
                Dim DeestName As String
                Dim SourceName As String
                '-------------------------

                DeestName = LastPath & AutoFileName
                SourceName = LastPath & "P_" & AutoFileName  ' the preview file
                ' The copies go to LastPath & AutoFileName and its "P_" twin; File.Copy throws if
                ' the target already exists, which lands in the outer Catch and makes the method
                ' return True.
                If File.Exists(LastSavedFile) Then
                    File.Copy(LastSavedFile, DeestName) ' to save the scanned file to the AutoFileName
                    LastSavedFile_2 = DeestName
                End If
                If File.Exists(PreviewFileName) = True Then File.Copy(PreviewFileName, SourceName) ' save the preview file
                Show_progress_bar()
                Return False
            End If
            '-----------------------------------------------------------------------
            Dim cDT As Date = Date.Now
            ' The name carries the current date and time, so each conversion writes new files
            ' unless ShowGraphImmediately_Flag redirects them to the fixed LastGraph names.
            AutoFileName = "ELRELIO-WIM_data_" & GetAutoDateTimeName(cDT) & ".txt"
            fil = FreeFile()
            If AutoFileName = "" Then AutoFileName = "ELRELIO_WIM_data.txt"
            If LastPath = "" Then LastPath = Directory.GetCurrentDirectory() & "\"
            If False = StartSave2FileInGroup_Flag Then
                FileName = LastPath & AutoFileName
            Else
                FileName = LastPath & AutoFileName
            End If
            PreviewFileName = LastPath & "P_" & AutoFileName
            If ShowGraphImmediately_Flag Then
                PreviewFileName = LastPath & "P_LastGraph.txt"
                LastSavedFile = LastPath & "LastGraph.txt"
                LastSavedFile_2 = LastSavedFile
                FileName = LastSavedFile
            End If
            ' Only a first guess for the bar maximum, taken from the file size in bytes; it is
            ' replaced by the reading count from the header once that is parsed.
            If NumberOf_Wgt = 0 Then
                NumberOf_Wgt = CInt(ifLen)
            End If
            '----------------------------
            iStatus_Threshold = ciStatus_Before_IN_Threshold
            ProgressBar0.Visible = True
            ProgressBar0.Maximum = NumberOf_Wgt
            '-----------------------------
            FileClose(CInt(fil))
            ' Each FreeFile call comes after the previous file is opened, so the three handle
            ' numbers differ; the FileClose before each FileOpen acts on a number that is free at
            ' that moment.
            FileOpen(fil, cFileName_tmp, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            fil_out = FreeFile()
            FileClose(CInt(fil_out))
            FileOpen(fil_out, FileName, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            '-----------------------------
            fil_out2 = FreeFile()
            FileClose(CInt(fil_out2))
            FileOpen(fil_out2, PreviewFileName, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            Focus()
            iScan_factor = 200

            ' Header order is fixed: user note, end time, factor line, unit line; the factor and
            ' unit are taken from the text after the first colon.
            cValue = LineInput(fil)
            Dim sEndTime As String
            Dim sStartTime As String
            sStartTime = Get_Date_Time_string(StartDateTime)

            sEndTime = LineInput(fil)

            cPlotedUnit = LineInput(fil)
            cPlotedUnit_2 = LineInput(fil)
            Dim us2 As String
            Dim iPos2 As Integer
            ' IndexOf gives -1 when there is no colon, so iPos2 is 0 and the fallback runs; for a
            ' line "X:0.5" the factor becomes 0.5.
            iPos2 = cPlotedUnit.IndexOf(":") + 1
            If iPos2 > 0 Then
                us2 = cPlotedUnit.Substring(iPos2)
                If IsNumeric2(us2) Then
                    fPlotedFactor = Convert.ToSingle(us2)
                Else
                    fPlotedFactor = Resolution_Factor
                End If
            Else
                fPlotedFactor = Resolution_Factor
            End If

            iPos2 = cPlotedUnit_2.IndexOf(":") + 1
            If iPos2 > 0 Then
                cPlotedUnit2 = cPlotedUnit_2.Substring(iPos2)
            Else
                cPlotedUnit2 = LbLUnitIn.Text
            End If
            '-----------------------------------------------------------------------

            eof_File_Offset = eof_File_Offset + (sEndTime.Length + 1)
            cUserNote = cValue

            'skip lines until a numerical reading is found
            Do
                cValue = LineInput(fil)
                ' Exact text match, spaces included, for a scan that recorded no readings; all
                ' three files are closed before leaving.
                If cValue = "Total:         0 " Then

                    FileClose(CInt(fil))
                    FileClose(CInt(fil_out))
                    FileClose(CInt(fil_out2))
                    ProgressBar0.Visible = False
                    Return False
                End If
                Try
                    If cValue.Length > 15 Then
                        cValueLeft = cValue.Substring(0, 15)
                        ' A line such as "Continuation_ms/2000.5" gives a scan duration of 2000.5
                        ' ms, later used for the effective rate and readings per second.
                        If "Continuation_ms" = cValueLeft Then

                            'Continuation_ms/Actual_Low_Mode_Rate
                            Dim iIndex As Integer
                            iIndex = cValue.IndexOf("/") + 1
                            cValueLeft = cValue.Substring(iIndex)
                            If IsNumeric2(cValueLeft) Then
                                fContinuation_ms = CSng(cValueLeft)
                                gfContinuation_ms2 = fContinuation_ms
                                cContinuation_ms = fContinuation_ms.ToString("0.000")
                            End If

                            Continue Do
                        End If
                    End If
                Catch ex As Exception
                    Add_to_ErrorLogFileName(sModule & "Do_Graph_File  ex(1) =" & ex.Message)
                End Try

                eof_File_Offset = eof_File_Offset + (cValue.Length + 1)
                ' The first numeric line ends the header scan; it becomes reading 1 and seeds both
                ' the previous value and the first preview block.
                If IsNumeric(cValue) Then
                    fDelta = fPlotedFactor * Convert.ToSingle(cValue)
                    fUpScaled = fDelta
                    fDownScaled = fDelta

                    iWgt_Out_Counter = 0
                    iMin_Position = 0
                    iMaxPosition = 0

                    Readings3 = Readings3 + 1
                    iFirstReading = Readings3
                    Exit Do
                End If
                cValue = cValue
                ' The line after "m_strMinWgtIN" and the next seven lines are read in fixed order
                ' as the saved settings; the last one holds the reading count after a comma.
                If cValue.Substring(0, 13) = "m_strMinWgtIN" Then
                    s_orgWgtIN = cValue
                    s_orgWgtOUT = LineInput(fil)
                    s_orgDiffer = LineInput(fil)
                    s_orgUsersNote = LineInput(fil)
                    s_orgFilter1 = LineInput(fil)
                    s_orgDecimator = LineInput(fil)
                    s_orgFilter2 = LineInput(fil)
                    s_orgNumberOfReadings = LineInput(fil)
                    Dim iPos As Integer
                    iPos = s_orgNumberOfReadings.IndexOf(",") + 1
                    If iPos > 0 Then
                        StartReadingNumberFromFile = Trim(s_orgNumberOfReadings.Substring(iPos))
                    End If
                    If IsNumeric2(StartReadingNumberFromFile) Then
                        iStartReadingNumberFromFile = Convert.ToInt32(StartReadingNumberFromFile)
                        ' Large scans get bigger preview blocks: 12000 readings give 12000 / 1000
                        ' = 12, and 4500 give CInt(4.5) = 4 because CInt rounds halves to even.
                        If iStartReadingNumberFromFile > 4000 Then
                            iScan_factor = CInt(iStartReadingNumberFromFile / 1000)
                        End If
                    Else
                        iScan_factor = 200
                    End If
                End If
            Loop

            ' Header values are stored on the form before the captions are written to both
            ' outputs.
            firstString_AfterFilters = cUserNote
            sEndTime_AfterFilters = sEndTime
            ResFac_AfterFilters = cPlotedUnit
            Unit_AfterFilters = cPlotedUnit_2
            PrintCaption_4_Graph_file(fil_out, cUserNote, sEndTime, cPlotedUnit, cPlotedUnit_2)
            PrintCaption_4_Graph_file(fil_out2, cUserNote, sEndTime, cPlotedUnit, cPlotedUnit_2)
            '-----------------------------
            cFirstValue = Get_WeightInReosolutionFormat(fDelta, CByte(NewResolution_Index))
            PrintLine(CInt(fil_out), CStr(Readings3) & " " & cFirstValue)
            Average_out = CSng(cValue)
            fMaxValue = CSng(cValue)
            fMinValue = CSng(cValue)

            ' The values just read from the first reading are discarded; the range is tracked from
            ' these sentinels over the readings that follow.
            fMaxValue = -999999
            fMinValue = 999999
            Dim index As Integer
            ' "NumberOfreadings," is 17 characters, so the count starts right after the comma; if
            ' no settings block was read, the count stays 0 and the bar never advances.
            index = s_orgNumberOfReadings.IndexOf("NumberOfreadings,")
            If index >= 0 Then
                iScannedSamples = CLng(s_orgNumberOfReadings.Substring(index + 17))
            End If
            NumberOf_Wgt = CInt(iScannedSamples)

            Dim iStep As Integer
            ' The bar moves in about 50 steps. For example, 10000 samples give a step of 200 kept
            ' readings; fewer than 25 samples, or none given, step by 1.
            iStep = Max(1, CInt(NumberOf_Wgt / 50))
            ProgressBar0.Value = 0
            ProgressBar0.Maximum = NumberOf_Wgt

            iLenBefore_3 = 0
            Readings1 = 0
            iLenBefore_2 = 0
            iLenOld = 0
            iStatus = 0
            iStatus_Last = 0
            iStatusOld = 0

            Do While Not EOF(fil)
                cValue = LineInput(fil)
' Jump target for a marked value that passed the checks below; cValue then holds the text without
' its marker, so it takes the numeric branch as an ordinary reading.
Line_114:
                If cValue = "23" Then
                Else
                End If
                If IsNumeric(cValue) Then
                    If cValue.IndexOf(".") >= 0 Then Stop
                    iLenOld = iLenBefore_2
                    iLenBefore_2 = iLenBefore_3
                    Readings1 = iLenBefore_3
                    iLenBefore_3 = cValue.Length
                    iStatusOld = iStatus_Last
                    iStatus_Last = iStatus
                    iStatus = CInt(cValue)
                    ' From the third reading on, a line whose digit count differs from the
                    ' previous line by two or more is dropped and the length history is put back;
                    ' a move from 4 to 5 digits is kept, 4 to 6 is not.
                    If (Readings3 > 2) Then
                        decrease_same_readings_1 = Abs(iLenBefore_2 - iLenBefore_3)
                        If decrease_same_readings_1 >= 1 Then
                            If decrease_same_readings_1 = 1 Then
                            Else
                                iLenBefore_2 = iLenOld
                                iLenBefore_3 = Readings1
                                GoTo Line_238
                            End If
                        End If
                    End If
                    cIoffset = cValue
                    eof_File_Offset = eof_File_Offset + (iLenBefore_3 + 1)

                    ' The index is counted before the threshold check, so readings below the
                    ' threshold leave gaps in the indexes of the full file.
                    Readings3 = Readings3 + 1

                    fValueTmp_1 = Convert.ToSingle(cValue)

                    ' fDelta3 keeps the size of the previous step and fDelta becomes the previous
                    ' value, so the marked-value checks can compare a new step with the last one.
                    If Readings3 > 2 Then
                        fDelta3 = Abs(fDelta - fValue)
                        fDelta = fValue
                    End If

                    fValue = fPlotedFactor * Convert.ToSingle(cValue)
                    '----
                    fDeltaPlot = fPlotedValue
                    fPlotedValue = fValue - fDelta

                    fABS_Delta = Abs(fValue - fDelta)

                    fValueTmp_1 = fValue
                    ' Average_out only holds the latest value that passed the length check, and
                    ' the preview closes with it.
                    Average_out = fValueTmp_1
                    If fMaxValue < fValueTmp_1 Then
                        fMaxValue = fValueTmp_1
                    Else
                        If fMinValue > fValueTmp_1 Then
                            fMinValue = fValueTmp_1
                        End If
                    End If

                    ' A threshold of zero or below turns this filter off; readings under a
                    ' positive threshold are not written to the full file and are not counted in
                    ' the preview block or the progress bar.
                    If fIN_Threshold > 0 Then
                        If fValue < fIN_Threshold Then
                            GoTo Line_238
                        End If
                    End If
                    ' The first reading was written above as index 1; this one is reading N.
                    cValue = Get_WeightInReosolutionFormat(fValue, CByte(NewResolution_Index))
                    PrintLine(CInt(fil_out), CStr(Readings3) & " " & cValue)
                    Counter_tmp = Counter_tmp + 1
                    Flag_Set_FAST_Mode_Array = True
                Else
                    cValue = cValue
                    sMarkAutoDelta = "@"
                    sMarkAutoDelta2 = "#"
                    iMarkAutoDelta = -1
                    iDeltaOffset = 0
                    iSyncro_char = 0
                    cNote = cValue
                    ' Only lines carrying "@" or "#" can still become readings; "@" is looked for
                    ' first, and any other non-numeric line is dropped.
                    iMarkAutoDelta = cValue.IndexOf("@")
                    If iMarkAutoDelta >= 0 Then
                        cValue = cValue.Replace("@", "")
                    Else
                        iMarkAutoDelta = cValue.IndexOf("#")
                        If iMarkAutoDelta >= 0 Then
                            cValue = cValue.Replace("#", "")
                        End If
                    End If
                    If iMarkAutoDelta >= 0 Then
                        If IsNumeric2(cValue) Then
                            fDelta = fValue
                            ' The marked value is scaled as an absolute value and becomes a
                            ' reading only when its step from the previous value is below
                            ' f10CurResolution, is within fDeltaFactorResolution of the previous
                            ' step, or when the previous value exceeds fCurResolution and the two
                            ' values differ by less than 20 %.
                            fValue = fPlotedFactor * Abs(CSng(cValue))
                            fABS_Delta = Abs(fValue - fDelta)

                            If fABS_Delta < f10CurResolution Then
                                GoTo Line_114
                            End If
                            If Abs(fDelta3 - fABS_Delta) < fDeltaFactorResolution Then
                                GoTo Line_114
                            End If
                            If fDelta > fCurResolution Then
                                fRatio = Abs(fValue / fDelta)
                                If Abs(fRatio - 1.0) < 0.2 Then
                                    GoTo Line_114
                                End If
                                ' A rejected marked value leaves the previous value in place
                                ' before the line is skipped.
                                fValue = fDelta
                            Else
                                fValue = fDelta
                            End If
                            GoTo Line_238
                        Else
                            GoTo Line_238
                        End If
                    Else
                        GoTo Line_238
                    End If


                End If
                ' At each multiple of iScan_factor the finished block is written as two points,
                ' earlier position first, so the preview keeps time order; with a factor of 200,
                ' 10000 readings give about 50 blocks and 100 lines.
                If Readings3 Mod iScan_factor = 0 Then

                    If iMin_Position < iMaxPosition Then

                        PrintLine(CInt(fil_out2), CStr(iMin_Position) & " " & Get_WeightInReosolutionFormat(fDownScaled, CByte(NewResolution_Index)))
                        PrintLine(CInt(fil_out2), CStr(iMaxPosition) & "  " & Get_WeightInReosolutionFormat(fUpScaled, CByte(NewResolution_Index)))
                    Else
                        PrintLine(CInt(fil_out2), CStr(iMaxPosition) & "  " & Get_WeightInReosolutionFormat(fUpScaled, CByte(NewResolution_Index)))
                        PrintLine(CInt(fil_out2), CStr(iMin_Position) & " " & Get_WeightInReosolutionFormat(fDownScaled, CByte(NewResolution_Index)))
                    End If

                    iWgt_Out_Counter = iWgt_Out_Counter + 1

                    ' The reading that closes a block opens the next one as both its highest and
                    ' lowest value.
                    fUpScaled = fValue
                    fDownScaled = fValue

                    iMin_Position = Readings3
                    iMaxPosition = Readings3
                Else
                    If (fValue > fUpScaled) Then
                        fUpScaled = fValue
                        iMaxPosition = Readings3
                    Else
                        If (fValue < fDownScaled) Then
                            fDownScaled = fValue
                            iMin_Position = Readings3
                        End If
                    End If
                End If

                ' iStep is at least 1 here, so the Stop branch is not reached; the bar is capped
                ' so it never goes past its maximum.
                If iStep > 0 Then
                    If Readings3 Mod iStep = 0 Then
                        Application.DoEvents()
                        If ProgressBar0.Value + iStep > ProgressBar0.Maximum Then
                        Else
                            ProgressBar0.Value += iStep
                        End If
                    End If
                Else
                    Stop
                End If

' Every dropped line jumps here, so it changes neither the preview block nor the progress bar.
Line_238:
            Loop

            '-----------------------------

            ProgressBar0.Value = ProgressBar0.Maximum
            ProgressBar0.Refresh()
            ' Blocks the UI thread so the full bar stays visible for half a second before it is
            ' hidden.
            Sleep(500) ' Wait 1/2 second
            '-----------------------------

            FileClose(CInt(fil))

            Flag_Set_FAST_Mode_Array = True
            If False = Flag_Set_FAST_Mode_Array Then

                ProgressBar0.Visible = False
                StartSpikeFilter_Flag = False
                Dim sMessage As String
                sMessage = "No graph to show, as all data is in the range [" & CStr(fMinValue) & ", " & CStr(fMaxValue) & "]," & ControlChars.Lf & ControlChars.Cr
                sMessage = sMessage & "which is below your Threshold parameter." & ControlChars.Lf & ControlChars.Cr
                sMessage = sMessage & "Maybe you should specify a smaller Threshold parameter."
                MessageBox.Show(sMessage, "Attention!!!", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
                FileClose(CInt(fil_out))
                FileClose(CInt(fil_out2))
                Return False
            End If

            '-------------------
            ilast = -1
            ' The trailer is built in End_File_Data from index 0 because ilast is -1, and iEmax
            ' records its last index, 12.
            End_File_Data(ilast + 1) = "StartDateTime:" & Get_Date_Time_string(StartDateTime)

            End_File_Data(ilast + 2) = "ELRELIO-WIM  " & txtUsersNote.Text

            If Readings3 > 0 Then
                If fContinuation_ms > 0 Then
                    ' Effective rate is milliseconds per kept reading: 2000 ms over 10000 readings
                    ' gives "0.200".
                    Factor = fContinuation_ms / Readings3
                    cTmp = Factor.ToString("0.000")
                    gfContinuation_ms2 = fContinuation_ms
                Else
                    Add_to_ErrorLogFileName("Do_Graph_File(2.0)")
                End If
            End If

            End_File_Data(ilast + 3) = "Effective Rate: " & cTmp & " (ms)"
            If Readings3 > 0 Then
                Factor = fContinuation_ms / Readings3
                cTmp = Factor.ToString("0.000")
            End If

            cTmp2 = CStr(iCard_version_EX)
            ' Only the first 15 characters of sCard_version reach the version line.
            cTmp2 = Strings.Left(sCard_version, 15)

            ' The unit is padded with 7 minus the length of Cbx_Unit.Text spaces so the following
            ' columns line up.
            add_unit = cPlotedUnit2 & New String(" "c, 7 - Cbx_Unit.Text.Length)
            End_File_Data(ilast + 4) = "Scanned: "
            End_File_Data(ilast + 5) = "Versions: ELRELIO-WIM-FILTERS-SIMULATOR-V1.02/Card: " & cTmp2
            End_File_Data(ilast + 6) = "Port: " & LbLShortPortName.Text
            ' This line and the next two are fixed text written the same way into both files.
            End_File_Data(ilast + 7) = "  36   49 0.0002 " & add_unit & "0.234   4.321"
            End_File_Data(ilast + 8) = "Average Minimum Maximum Delta1 Delta2 Cnt1 Cnt2"
            End_File_Data(ilast + 9) = " 1107  801  1398 -306  291  1  1"
            End_File_Data(ilast + 10) = "Samples: " & CStr(Readings3)
            End_File_Data(ilast + 11) = "Time, ms :, " & fContinuation_ms.ToString("0.000")

            iPortConfig = 2
            End_File_Data(ilast + 12) = "Reading1_ms2:," & iPortConfig
            End_File_Data(ilast + 13) = "IMS"


            iEmax = ilast + 13


            ' "-1, -1" separates the readings from the trailer in both output files.
            PrintLine(CInt(fil_out), "-1, -1")
            For i_tmp = 0 To iEmax

                PrintLine(CInt(fil_out), End_File_Data(i_tmp))


            Next

            FileClose(CInt(fil_out))
            '************************
            PrintLine(CInt(fil_out2), CStr(Readings3) & "  " & Average_out.ToString("0.000"))

            PrintLine(CInt(fil_out2), "-1, -1")
            PrintLine(CInt(fil_out2), "StartDateTime:" & Get_Date_Time_string(StartDateTime))

            PrintLine(CInt(fil_out2), "ELRELIO-WIM  " & txtUsersNote.Text)

            ' The preview rate divides the scan time by the number of preview points, not by the
            ' number of kept readings.
            If (2 * iWgt_Out_Counter + 1) > 0 Then
                Factor = fContinuation_ms / (2 * iWgt_Out_Counter + 1)
                cTmp = Factor.ToString("0.000")
            End If

            PrintLine(CInt(fil_out2), "Effective Rate: " & cTmp & " (ms)")
            PrintLine(CInt(fil_out2), "Scanned: ")

            End_File_Data(ilast + 5) = "Versions: ELRELIO-WIM-FILTERS-SIMULATOR-V1.02/Card: " & cTmp2
            cTmp3 = "Versions: ELRELIO-WIM-FILTERS-SIMULATOR-V1.02/Card: " & cTmp2
            PrintLine(CInt(fil_out2), cTmp3)

            PrintLine(CInt(fil_out2), "Port: " & LbLShortPortName.Text)
            PrintLine(CInt(fil_out2), "  36   49 0.0002 " & add_unit & "0.234   4.321")
            PrintLine(CInt(fil_out2), "Average Minimum Maximum Delta1 Delta2 Cnt1 Cnt2")
            PrintLine(CInt(fil_out2), " 1107  801  1398 -306  291  1  1")

            PrintLine(CInt(fil_out2), "Samples: " & CStr(2 * iWgt_Out_Counter + 1))


            PrintLine(CInt(fil_out2), "Time, ms :, " & fContinuation_ms.ToString("0.000"))

            PrintLine(CInt(fil_out2), "Reading1_ms2:," & iPortConfig)
            PrintLine(CInt(fil_out2), "IMS")

            FileClose(CInt(fil_out2))
            If fContinuation_ms > 0 Then
                ' Readings per second counts intervals: 10001 readings over 2000 ms give 1000 *
                ' 10000 / 2000 = 5000.
                Actual_High_Mode_Rate_Readings_per_sec = CInt(1000 * ((Readings3 - 1) / fContinuation_ms))
                toolTip1.SetToolTip(CbxEffectiveRate, "Last Actual Effective Rate:  ~ " & Actual_High_Mode_Rate_Readings_per_sec & " reading / sec.")
            Else
                Add_to_ErrorLogFileName(sModule & "  Sub Do_Graph_file()  fContinuation_ms <= 0 " & fContinuation_ms)
            End If
            ProgressBar0.Value = ProgressBar0.Maximum
            ' Scans of at most 4000 readings, or with no count in the header, get the full data
            ' file as their preview, replacing the min/max file just written.
            If iStartReadingNumberFromFile <= 4000 Then
                If File.Exists(PreviewFileName) = True Then File.Delete(PreviewFileName)
                File.Copy(FileName, PreviewFileName)
            End If

            If LastSavedFile <> "" Then
                If File.Exists(LastSavedFile) Then
                    ' Set only when the last saved file is really on disk; otherwise the missing
                    ' name is logged.
                    Flag_Save_FAST_Mode_Array = True
                Else
                    Add_to_ErrorLogFileName(sModule & "  Sub Do_Graph_File File " & LastSavedFile & "does not exist")

                End If
            End If
            ProgressBar0.Visible = False

            StartSpikeFilter_Flag = False

        Catch ex As Exception
            Dim i2 As Integer
            i2 = iFirstReading
            ' All three handles are closed on any error, whether or not they were opened, and the
            ' method still returns True after logging.
            FileClose(fil, fil_out, fil_out2)
            Add_to_ErrorLogFileName(sModule & "Sub  Do_Graph_File()   ex(2) =" & ex.Message)
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Has no statements, so it returns False, the default value of a Boolean function.
    ''' </summary>
    Private Function Do_Graph_File_END() As Boolean
    End Function

#End Region


End Class
