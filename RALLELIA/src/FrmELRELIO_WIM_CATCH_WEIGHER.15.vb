' Handles the operate-tab side of a catch-weigher form. It talks to the weighing card over
' m_CommPort with short commands ("~~~", "G", "P", "N"), shows and logs timing lines, detects a
' pause, and fetches history buffers into a graph file for the Hisgraph viewer. Shared form fields
' carry state between calls: Get_Card_VersionfromMode sets fCard_version, which decides how many
' fields Do_Timing expects, and Is_HisGraph_Installed stores MainHistoryGraphFile for
' ShowLastHistGraph. A details request runs through flags: Show_Details_Click sets P_Flag2 and
' resets iG, Do_P_Flag sends "P" and reads the buffers, and a reader such as Do_Buffers_Array_old
' fills Glob_sR4Graph and calls SaveArrayToFile2, which writes, archives and may open the graph.
' Start-error codes from LbLErrorCode become coloured parameter boxes, and history-list clicks
' show the timing of the chosen result.
#Region "Imports"

Imports System.IO
Imports System.IO.Ports
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32
Imports NineRays.WinForms

#End Region ' =======================

Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the card's latest timing line and checks that it belongs to the current weighing
    ''' result before showing it. While logging is active it also stores a fixed-width record in
    ''' LogArr_Timing_Err at LogArrIndex. The number of fields expected depends on fCard_version, so
    ''' Get_Card_VersionfromMode must have set that value first. fMark1 and fMark2 are only passed
    ''' on to Show_Timing and Show_TimingPrev.
    ''' </summary>
    Public Sub Do_Timing(ByVal fMark1 As Single, ByVal fMark2 As Single)
        Dim fMax_controlled_reference As Single
        Dim fMax_controlled_reject As Single
        Dim fMin_controlled_reference As Single
        Dim fMin_controlled_reject As Single
        Dim iTime As Integer
        Dim iCount1, iCount2, iCount0, iFields_No, iFields_No_Min As Integer
        Dim iCount As Integer
        Dim Flag_Show As Boolean = False
        Dim iTiming_result_index As Integer
        Dim sT2 As String
        Dim sT3 As String
        Dim sT4 As String
        Dim sT5 As String

        iTiming_result_index = 0
        iFields_No_Min = 4 ' = "T\t" + Time_in_ms + ...
        ' The version is scaled by 100 and rounded before the comparison, so 4.02 compares as 402.
        ' At or above ciApplStatusAdvanced_Stop a valid line has five tab-separated fields; below
        ' it, four.
        If CInt(100.0F * fCard_version) < ciApplStatusAdvanced_Stop Then
            iCount1 = 28
            iCount2 = 28
            iFields_No_Min = 4 ' = "T\t" + Time_in_ms + ...
        Else
            iCount1 = 35
            iCount2 = 35
            iFields_No_Min = 5 ' = "T\t" + Time_in_ms + ...
        End If

        iCount0 = LstbxHistory.Items.Count
        If iCount0 > 1 Then
        End If
        iCount = 0
        ' iCount2 counts malformed reads and iCount counts reads with a zero time. Both survive
        ' the jumps back to Get_Timing, so each retry budget covers every pass of one call.
        iCount2 = 0
Get_Timing:
        'T	12	2	732
        sT2 = Get_Last_TimingString("T")
        ' Spaces are removed after trimming so that only tabs separate fields. A split whose field
        ' count differs from the expected one is re-read after 10 ms. After three such reads the
        ' code falls through to the logging step with whatever was last split.
        sT3 = sT2.Trim
        sT4 = sT3.Replace(" ", "")
        SplittedT = sT4.Split(CChar(sTab))
        If SplittedT.Length <> iFields_No_Min Then
            iCount2 += 1
            If iCount2 < 3 Then
                Delay(10)
                GoTo Get_Timing
            Else
                GoTo Get_Timing_End
            End If
        End If
        ' A line of a card before 4.02 has no time on scale; it is shown and kept as 0.
        If iFields_No_Min = 4 Then SplittedT = (sT4 & sTab & "0").Split(CChar(sTab))
        ' Field 0 is the result index. A line whose index equals iWgt_result_counter is the
        ' current result, and one exactly one ahead means the card has already moved on.
        If IsNumeric2(SplittedT(0)) Then
            iTiming_result_index = CInt(SplittedT(0))
            If iWgt_result_counter = iTiming_result_index Then
                If IsNumeric2(SplittedT(1)) Then
                    If IsNumeric2(SplittedT(2)) Then
                        iTime = CInt(SplittedT(2))
                        ' A zero or negative time is re-read after 10, 20, 30 and 40 ms. On the
                        ' fifth such read the code goes on with the time it has.
                        If iTime > 0 Then
                        Else
                            iCount += 1
                            If iCount >= 5 Then
                            Else
                                Delay(iCount * 10)
                                GoTo Get_Timing
                            End If
                        End If
                        ' Add date after time
                        If IsNumeric2(SplittedT(3)) Then
                            ' Show_Timing is reached only when fields 3 and 4 are numeric and
                            ' there are exactly five fields. After the padding above, this also
                            ' holds for four-field cards whose field 3 is numeric.
                            If SplittedT.Length = 5 Then
                                If IsNumeric2(SplittedT(4)) Then
                                    Show_Timing(fMark1, fMark2)
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' When the card is one result ahead, the current line is shown first. Then the
                ' line fetched with "t" is split the same way, padded for older cards and shown by
                ' Show_TimingPrev. Any other index mismatch shows nothing.
                If iWgt_result_counter + 1 = iTiming_result_index Then
                    Show_Timing(fMark1, fMark2)
                    sT2 = Get_Last_TimingString("t")
                    sT3 = sT2.Trim
                    sT4 = sT3.Replace(" ", "")
                    SplittedT = sT4.Split(CChar(sTab))
                    If iFields_No_Min = 4 Then SplittedT = (sT4 & sTab & "0").Split(CChar(sTab))
                    Show_TimingPrev(fMark1, fMark2)
                Else
                End If
            End If
        End If

        '==========================================================
Get_Timing_End:
        ' The record is built only while the logging button shows csLoggPause and enough fields
        ' were split. It takes fields 1 to 3, field 4 only for five-field cards, and finally the
        ' error code from LbLErrorCode, each passed through VB6iFormat with width 8.
        If btnLoggingPauseCont.Text = csLoggPause AndAlso SplittedT.Length >= iFields_No_Min Then
            sLogCur_Err = LbLErrorCode.Text
            sLogCur_Timing_Err = ""
            sLogCur_Timing_Err += VB6iFormat(CInt(SplittedT(1)), 8)
            sLogCur_Timing_Err += VB6iFormat(CInt(SplittedT(2)), 8)
            sLogCur_Timing_Err += VB6iFormat(CInt(SplittedT(3)), 8)
            If iFields_No_Min = 5 Then
                sLogCur_Timing_Err += VB6iFormat(CInt(SplittedT(4)), 8)
            End If

            '==========================================================
            sLogCur_Timing_Err += VB6iFormat(CInt(sLogCur_Err), 8)

            ' ReDim Preserve resizes LogArr_Timing_Err to end at LogArrIndex, keeping existing
            ' entries. This method never changes LogArrIndex, so two calls with the same index
            ' write the same slot.
            ReDim Preserve LogArr_Timing_Err(LogArrIndex)
            LogArr_Timing_Err(LogArrIndex) = sLogCur_Timing_Err
            sLogCur_Timing_Err = ""
        End If

    End Sub

    Private Sub btnManualZero_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnManualZero.Click
        ' Outside static mode no manual zero is requested. Inside it, only Flag_Manual_zero is
        ' set, and the wait message stays until some other code changes lblErrMessage.
        If Flag_Static_Mode = True Then
            Flag_Manual_zero = True
            lblErrMessage.Text = "Wait, please..."
            lblErrMessage.Visible = True
        Else
            MessageBox.Show(ManualZeroMsgbox, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Asks the card for its version and returns it as "V" plus the version text, also storing the
    ''' numeric value in fCard_version for Do_Timing.
    ''' </summary>
    Public Function Get_Card_VersionfromMode() As String
        '' Usage: Get card version Before Start Operation

        Dim ik As Integer
        Dim sEr, sP As String
        Dim sPr As String = "S: Get_Card_VersionfromMode: "
        sP = "P: "
        sEr = "E: "
        Get_Card_VersionfromMode = ""

        Try
            ' A reply of one character or none counts as no answer, and the function returns an
            ' empty string.
            m_CommPort.WriteCOM("~~~")
            Delay(30)
            ik = m_CommPort.ReadCOM(N_Flag_N_W)
            If ik > 1 Then
                Get_Card_VersionfromMode = m_CommPort.InputStreamString
                ' The reply up to the first carriage return is kept without its first character.
                ' For a reply "x4.02" plus CR, ik is 5, the result is "V4.02" and fCard_version
                ' becomes 4.02. With no CR beyond index 2, the raw reply is returned and
                ' fCard_version is left unchanged.
                ik = Get_Card_VersionfromMode.IndexOf(vbCr)
                If ik > 2 Then
                    Get_Card_VersionfromMode = "V" & Get_Card_VersionfromMode.Substring(1, ik - 1)
                    If IsNumeric2(Get_Card_VersionfromMode.Substring(1, ik - 1)) Then
                        fCard_version = CSng(Get_Card_VersionfromMode.Substring(1, ik - 1))
                    End If
                End If
            End If
        Catch ex As Exception
            ' Exceptions are logged and swallowed, so the caller receives whatever value was
            ' assigned before the failure.
            Add_to_ErrorLogFileName("S: " & sPr & " P: Catch E: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sets Flag_pause once a weight above f_AutoZeroMax has stayed on the scale for longer than
    ''' iLimitStaticWeightTime ms. During that time there must be no new result and both LbLInput3
    ''' and LbLOutput1 must be off.
    ''' </summary>
    Public Sub Do_Pause(ByVal fWgt___current As Single)
        Dim ia_stat As Integer
        If LbLInput3.BackColor.Equals(OutputColorOFF) = True Then
            If iWgt_result_PrevCounter = iWgt_result_counter Then
                If LbLOutput1.BackColor.Equals(OutputColorOFF) = True Then 'LbLOutput1 may be ON due to last_fGrossWgt
                    If fWgt___current > f_AutoZeroMax Then
                        ' iStart_Pause_time is both a tick stamp and a reason code. 0, 1, 2 and 3
                        ' mark which condition failed, and any magnitude above 10 is taken as a
                        ' real start time. The first qualifying call therefore only stamps the
                        ' clock, and later calls measure from that stamp.
                        If Math.Abs(iStart_Pause_time) > 10 Then
                            If GetTickCount() - iStart_Pause_time > iLimitStaticWeightTime Then
                                ' Prevent pause before Counter
                                Flag_pause = True
                                ' Flag_pause is set whatever the status. The PAUSE label appears
                                ' only when Get_CAW_Status returns 18.
                                ia_stat = Get_CAW_Status()
                                If ia_stat = 18 Then
                                    GrMode.Text = "PAUSE"
                                    GrMode.BackColor = Color.LightBlue
                                End If
                            End If
                        Else
                            iStart_Pause_time = GetTickCount()
                        End If
                    Else
                        iStart_Pause_time = 0
                    End If
                Else
                    iStart_Pause_time = 1
                End If
            Else
                iStart_Pause_time = 2
            End If
        Else
            iStart_Pause_time = 3
        End If
        ' Codes 0, 1 and 2 restore the dynamic-mode label. Code 3 (LbLInput3 on) and a running
        ' stamp leave the label as it is.
        If Math.Abs(iStart_Pause_time) < 3 Then
            GrMode.Text = csDynamicMode
            GrMode.BackColor = System.Drawing.SystemColors.ControlDark
        End If

    End Sub

    ''' <summary>
    ''' Reads the default value of the Hisgraph.exe entry under App Paths in HKEY_LOCAL_MACHINE and
    ''' strips its quotes. It returns True only when that file exists, storing the path in
    ''' MainHistoryGraphFile for ShowLastHistGraph. A missing key makes OpenSubKey return Nothing,
    ''' the next call throws, and the catch returns False.
    ''' </summary>
    Public Function Is_HisGraph_Installed() As Boolean
        Dim sKey As String
        Dim key As Microsoft.Win32.RegistryKey = Nothing

        Is_HisGraph_Installed = False
        Dim sModule As String
        sKey = ""
        Try
            sKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\Hisgraph.exe"

            key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(sKey)
            sKey = key.GetValue("").ToString 'It is a value and not a key - "Path" !

            sKey = sKey.Replace("""", "")
            If sKey <> "" Then
                If File.Exists(sKey) Then
                    MainHistoryGraphFile = sKey
                    Is_HisGraph_Installed = True
                Else
                    Is_HisGraph_Installed = False
                End If
            Else
                ' You have no value "path" under the Key
                Is_HisGraph_Installed = False
            End If
            key.Close()
            If Is_HisGraph_Installed Then
                Is_HisGraph_Installed = True
            End If
        Catch ex As Exception
            Is_HisGraph_Installed = False
        Finally
            If key IsNot Nothing Then key.Close()
        End Try
    End Function

    ''' <summary>
    ''' While operating, it opens the graph only when the last history line is selected. An existing
    ''' last-box file is opened at once; otherwise P_Flag2 is set so that Do_P_Flag asks the card
    ''' for its buffers. When not operating, it sets Flag_Zero_Noise2 to 10 and colours the button
    ''' yellow.
    ''' </summary>
    Private Sub Show_Details_Click()
        Dim Flag_tmp As Boolean = False
        Dim ik As Integer
        Dim iIndex As Integer = -1
        Dim iCurIndex As Integer
        Dim iCount As Integer = 0
        Dim sT As String = ""

        sT += vbLf & vbCr & "Your request for a 'Show Details' cannot be implemented,"
        sT += vbLf & vbCr & "because the ELRELIO-WIM-Monitor is not installed."
        sT += vbLf & vbCr & "Please install the ELRELIO-WIM-Monitor"
        sT += vbLf & vbCr & "and click 'Show Details' again."

        If True Then
            If btnStartOperate.Text = csStopOperate Then
                ' If First_ClickResume(0) returns True, nothing else is done.
                If First_ClickResume(0) = True Then GoTo Show_Details_end
                ik = LstbxHistory.Items.Count
                If ik > 0 Then
                    iIndex = LstbxHistory.SelectedIndex
                    Flag_tmp = (iIndex = (ik - 1))
                    If Flag_tmp Then
                        lblErrMessage.Text = ""
                        lblErrMessage.Visible = False
                        If File.Exists(csGraph_Last_box_file_name) = True Then
                            ShowLastHistGraph(csGraph_Last_box_file_name)
                            Flag_Last_Box_File_Does_Not_exist = False
                        Else
                            ' iG = 0 : guess that P flag is active
                            P_Flag2 = 1
                            ' This flag makes SaveArrayToFile2 open the graph as soon as the
                            ' fetched data is written. iG is reset to 0, the index that
                            ' Do_Buffers_Array_old advances before storing each chunk.
                            Flag_Last_Box_File_Does_Not_exist = True
                            iG = 0
                        End If
                    Else
                        lblErrMessage.Text = "Graph is available only for last result"
                        lblErrMessage.Visible = True
                        Timer_counter = 40
                    End If
                Else
                    lblErrMessage.Text = "Graph is available only for last result"
                    lblErrMessage.Visible = True
                    Timer_counter = 40
                End If
            Else
                Flag_Zero_Noise2 = 10
                btnShowDetails.ForeColor = Color.Yellow
            End If
Show_Details_end:
        Else
            MessageBox.Show(sT, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Question)
        End If
    End Sub

    ''' <summary>
    ''' Acts once per request. When P_Flag2 is 1 it sends "P", waits 100 ms, runs Do_Buffers_Array
    ''' and clears the flag, so later polls do nothing until the flag is set again.
    ''' </summary>
    Public Sub Do_P_Flag()
        If P_Flag2 = 1 Then
            m_CommPort.WriteCOM("P")
            Delay(100)
            Do_Buffers_Array()
            P_Flag2 = 0
        End If
    End Sub

    ''' <summary>
    ''' Handles an "N" request marked by N_Flag = 11. If Flag_Zero_Noise2 is 0 and the history list
    ''' is empty, it shows "No data", sets N_Flag to 10 and sends nothing. Otherwise it sends "N",
    ''' waits 100 ms and sets N_Flag to N_Flag_N_W, the same value Get_Card_VersionfromMode passes
    ''' to ReadCOM.
    ''' </summary>
    Public Sub Do_N_Flag()
        If N_Flag = 11 Then
            If Flag_Zero_Noise2 = 0 Then
                If LstbxHistory.Items.Count <= 0 Then
                    lblErrMessage.Text = "No data"
                    lblErrMessage.Visible = True
                    lblErrMessage.Refresh()
                    Timer_counter = 40
                    Delay(111)
                    N_Flag = 10
                    Exit Sub
                End If
            End If
            m_CommPort.WriteCOM("N")
            Delay(100)
            N_Flag = N_Flag_N_W
        End If
    End Sub

    ''' <summary>
    ''' Reads the card's reply in chunks into Glob_sR and treats a read timeout as the end of the
    ''' transfer. It then joins the chunks, splits them into lines in Glob_sR4Graph and hands the
    ''' line count to SaveArrayToFile2. Progress appears as "&gt;" appended to lblErrMessage at most
    ''' every 500 ms, and DoEvents keeps the form responsive meanwhile.
    ''' </summary>
    Public Sub Do_Buffers_Array_old()

        Dim ik, idd, icc, iEnd, iUsart_Counter As Integer
        Dim ss2, s1, sr, sErrMsg, Module_Name As String
        Dim Glob_sR4GraphSize As Integer
        Dim Flag_error As Boolean
        Dim ppCaption As String

        ppCaption = "Do_Buffers_Array"
        sErrMsg = ""
        Flag_error = False
        lblErrMessage.Text = "Wait please to get details."
        lblErrMessage.Visible = True
        Dim lTime As Integer = GetTickCount()
Read_buffer_Array:

        iUsart_Counter = 0
Call_Read_LP_Array:
        Try
            While True
                ' Each non-empty read is stored at the next iG, continuing from whatever iG holds.
                ' It also sets iUsart_Counter to 1, so the timeout budget restarts whenever data
                ' arrives.
                ik = m_CommPort.ReadCOM(15500)
                iUsart_Counter = 1
                If ik > 0 Then
                    iG += 1

                    sR = m_CommPort.InputStreamString
                    Glob_sR(iG) = sR.Substring(0, ik)
                    If GetTickCount() - lTime > 500 Then
                        lblErrMessage.Text &= ">"
                        lTime = GetTickCount()
                    End If
                Else
                    Exit While
                End If
                System.Windows.Forms.Application.DoEvents()
            End While
        Catch ex As Exception
            s1 = ex.Message
            ' A timeout is how reading ends. After data (counter 1), one timeout retries after 200
            ' ms and a second ends the read. With no data yet in this pass, waits of 100 and 200
            ' ms come first and the third timeout ends it. Any other exception is logged and the
            ' data is dropped.
            If s1.IndexOf("Read Error: Timeout error") >= 0 Then
                iUsart_Counter += 1
                If iUsart_Counter < 3 Then
                    Delay(100 * iUsart_Counter)
                    GoTo Call_Read_LP_Array
                Else
                    ss2 = ""
                    For idd = 1 To iG
                        ss2 += Glob_sR(idd)
                    Next
                    ' Only spaces are trimmed here. Carriage returns left inside lines are removed
                    ' by the per-line Trim below.
                    ss2 = ss2.Trim(" "c)

                    Glob_sR4Graph = Nothing
                    Glob_sR4Graph = ss2.Split(CChar(vbLf))
                    ' Element 0 and the last element of the split are skipped. For example, "h" LF
                    ' "A" LF "B" LF splits into four parts, giving iEnd = 2 and lines A and B. At
                    ' most ciReadAfterSave_Max lines are kept.
                    iEnd = Glob_sR4Graph.Length - 2
                    If iEnd > (ciReadAfterSave_Max) Then
                        sErrMsg = " Glob_sR4GraphSize > " & ciReadAfterSave_Max
                        Add_to_ErrorLogFileName(sModule & " " & ppCaption & " " & sErrMsg)
                        iEnd = ciReadAfterSave_Max
                    End If
                    For idd = 1 To iEnd
                        If Glob_sR4Graph(idd) <> "" Then
                            Glob_sR4Graph(idd) = Glob_sR4Graph(idd).Trim
                        Else
                            sErrMsg = "Else Glob_sR4Graph(i) <> """
                            Add_to_ErrorLogFileName(sModule & " " & ppCaption & " " & sErrMsg)
                        End If
                    Next

                    If iEnd > 0 Then
                        SaveArrayToFile2(iEnd)
                    Else
                        lblErrMessage.Text = "No data."
                        lblErrMessage.Visible = True
                        Timer_counter = 30
                    End If
                    Exit Sub
                End If
            Else
                Add_to_ErrorLogFileName(sModule & " " & ppCaption & " " & s1)
                Exit Sub
            End If
        End Try
        ' A read that returns zero bytes lands here. A new pass then starts with the retry counter
        ' reset.
        System.Windows.Forms.Application.DoEvents()
        GoTo Read_buffer_Array

    End Sub

    ''' <summary>
    ''' Writes Glob_sR4Graph(1..iEnd) to the graph file as a caption, the valid samples and a
    ''' footer, then adds parameters and the last result. It copies the file into HISTORY under a
    ''' time-stamped name and may open it in the viewer. While operating it writes the last-box
    ''' file; otherwise it writes the coming-data file.
    ''' </summary>
    Public Sub SaveArrayToFile2(ByVal iEnd As Integer)
        Dim ik, iFile_number As Integer
        Dim tmp As Date
        Dim ipr As Integer = 0
        Dim file_name As String
        Dim Unit_name As String
        Dim sDate_and_time_now_NAME As String

        file_name = csGraph_Last_box_file_name
        If btnStartOperate.Text = csStopOperate Then
            file_name = csGraph_Last_box_file_name
        Else
            file_name = csGraph_Coming_data_file_name
        End If
        Unit_name = Cbx_Unit.Text

        Try
            iFile_number = FreeFile()
            FileOpen(iFile_number, file_name, OpenMode.Output)

            Do_Sensors_Events_Value(iEnd)
            PrintCaption_4_Graph_file(iFile_number, "firstString", "ss2", LbLResolution.Text, Unit_name)

            Dim ipr0 As Integer = -1
            Dim sGraphItem As String
            Dim sGraphItem0 As String = ""
            Dim sGraphItem1 As String = ""
            For ik = 1 To iEnd

                sGraphItem = Glob_sR4Graph(ik)
                If sGraphItem = Nothing Then Exit For

                ' A sample is written only when a space follows its first character and both the
                ' text before that space and the trimmed rest are numeric. So "120 3456" is kept,
                ' while "120 x" and lines with no space are dropped. A Nothing entry ends the loop
                ' early.
                ipr0 = sGraphItem.IndexOf(" ")
                If ipr0 > 0 Then
                    sGraphItem0 = sGraphItem.Substring(0, ipr0)
                    sGraphItem1 = sGraphItem.Substring(ipr0).Trim
                    If IsNumeric2(sGraphItem0) And IsNumeric2(sGraphItem1) Then
                        PrintLine(iFile_number, sGraphItem)
                    Else
                        ' bad sample
                    End If
                Else
                End If

            Next

            ' After a full loop ik is iEnd + 1, so the footer receives iEnd - 1; for example, iEnd
            ' = 100 gives 99. After an early exit at index k it receives k - 2. This counts lines
            ' read, not samples written.
            ipr0 = ik - 2
            PrintFoot_4_Graph_file(iFile_number, ipr0)
            FileClose(iFile_number)

            ' The file is closed before its name goes to SaveToFile_Parameters and
            ' SaveToFile_Last_result, and the finished file is then copied to HISTORY.
            SaveToFile_Parameters(file_name)
            SaveToFile_Last_result(file_name)

            tmp = Now
            sDate_and_time_now_NAME = "HG_" & GetAutoDateTimeName(tmp) & ".txt"
            COPY_Show_details_File(file_name, sDate_and_time_now_NAME)

            ' The viewer opens when Show_Details_Click found no last-box file, or when not
            ' operating. In the second case Flag_Zero_Noise2 goes back to 0, the value Do_N_Flag
            ' tests.
            If Flag_Last_Box_File_Does_Not_exist Then  ' File does not exist
                ShowLastHistGraph(file_name)
            Else
                If btnStartOperate.Text = "Start" Then
                    ShowLastHistGraph(file_name)
                    Flag_Zero_Noise2 = 0
                End If
            End If
            lblErrMessage.Text = ""


        Catch ex As Exception
            Do_Msg_When_Graph_File_is_busy(ex, iFile_number, "AppendLoggingFile()")
        End Try
    End Sub

    ''' <summary>
    ''' Launches Hisgraph.exe from the current directory, passing "$" followed by the full path of
    ''' the given file. If the program is missing there, it copies MainHistoryGraphFile in and
    ''' checks again; if neither exists, it shows a message.
    ''' </summary>
    Private Sub ShowLastHistGraph(ByVal LastSavedFile_Short As String)
        Dim ik_old As Integer
        Dim sEr As String
        Dim ppCaption As String = "ShowLastHistGraph"
        sEr = ""

        Dim NewFileName As String
        Dim ikk As String = CStr(1)
        ik_old = 0
        Try
            ' The trailing space separates the program path from the argument when both are joined
            ' for Shell.
            NewFileName = CurDir() & "\Hisgraph.exe "
            Dim CommandParameter As String = "$" & CurDir() & "\" & LastSavedFile_Short
            While True
                If File.Exists(NewFileName) Then
                    Shell(NewFileName & CommandParameter, AppWinStyle.NormalFocus)
                Else
                    If File.Exists(MainHistoryGraphFile) Then
                        File.Copy(MainHistoryGraphFile, NewFileName, True)
                        ' Each copy raises ik_old. After the third copy the loop exits without
                        ' launching.
                        ik_old += 1
                        If ik_old <= 2 Then
                            Continue While
                        End If
                    Else
                        MessageBox.Show("File: " & MainHistoryGraphFile & " not found", "Attention!!!")
                    End If
                End If
                Exit While
            End While
        Catch ex As Exception
            sEr = ex.Message
            Add_to_ErrorLogFileName(sModule & " " & ppCaption & " " & sEr)
        End Try
    End Sub

    Public Sub Do_Start_Error()
        StopOperate()                   ' Must stop operate to correct error
        TbC_CHW_Parameters.SelectedIndex = 1
        Tab_General_Click()
        Show_ErrorList()
    End Sub

    ''' <summary>
    ''' Colours the parameter boxes named by the error code in LbLErrorCode, which must parse as an
    ''' integer. Zero and odd codes change nothing.
    ''' </summary>
    Public Sub Show_Start_Error_parameters()
        Dim iErr As Integer = CInt(LbLErrorCode.Text)

        If iErr = 0 Then
            GoTo Show_Start_Error_end
        End If
        If iErr Mod 2 = 0 Then
            ' iStartError_time drives a cycle. A call finding 0 stamps the clock without painting,
            ' and later calls paint black until ciDecimatorMax ms pass. The first call past that
            ' point paints red and clears the stamp, so the red stays until the second following
            ' call paints black again.
            If iStartError_time > 0 Then
                If GetTickCount() - iStartError_time > ciDecimatorMax Then
                    iStartError_time = 0
                    Show_Start_Error128(iErr, Color.Red)
                Else
                    Show_Start_Error128(iErr, Color.Black)
                End If
            Else
                iStartError_time = GetTickCount()
            End If
        End If
Show_Start_Error_end:
    End Sub

    ''' <summary>
    ''' Colours the text boxes of each parameter group whose bit is set in iError. Bits 2 to 128 are
    ''' tested and all other bits are ignored. For iError = 6, bits 2 and 4 colour the time-on-scale
    ''' boxes and both weight boxes. txtMaxWeight belongs to bits 4 and 8, so either bit colours it.
    ''' </summary>
    Public Sub Show_Start_Error128(ByVal iError As Integer, ByVal cColor As System.Drawing.Color)
        If (iError And 2) = 2 Then
            txtMaxTimeOnScale.ForeColor = cColor
            txtMinTimeOnScale.ForeColor = cColor
        End If
        If (iError And 4) = 4 Then
            txtMaxWeight.ForeColor = cColor
            txtMinWeight.ForeColor = cColor
        End If
        If (iError And 8) = 8 Then
            txtMaxWeight.ForeColor = cColor
        End If
        If (iError And 16) = 16 Then
            txtSensorMaxTime.ForeColor = cColor
            txtSensorTimeout.ForeColor = cColor
        End If
        If (iError And 32) = 32 Then
            txtSensorMaxTime.ForeColor = cColor
            txtSensorMinTime.ForeColor = cColor
        End If
        If (iError And 64) = 64 Then
            txtZeroMax.ForeColor = cColor
            txtMinWeight.ForeColor = cColor
        End If
        If (iError And 128) = 128 Then
            txtTBS.ForeColor = cColor
            txtMinTBS.ForeColor = cColor
        End If
    End Sub

    Public Sub Test_Start_Error128()
    End Sub

    ''' <summary>
    ''' Copies a file into HISTORY under Appldir, creating the folder if needed and overwriting a
    ''' file of the same name. Errors are logged rather than raised, so SaveArrayToFile2 goes on
    ''' even if the copy fails.
    ''' </summary>
    Public Sub COPY_Show_details_File(ByVal sSourceFile As String, ByVal sCopyFile As String)
        Dim sHistory_folder, ppCaption As String

        ppCaption = "COPY_Show_details_File"
        sHistory_folder = Appldir & "\HISTORY"
        Try

            If Not Directory.Exists(sHistory_folder) Then Directory.CreateDirectory(sHistory_folder)
            File.Copy(sSourceFile, sHistory_folder & "\" & sCopyFile, True)

        Catch ex As Exception
            Dim sEr As String = ""

            sEr = ex.Message
            Add_to_ErrorLogFileName(sModule & " " & ppCaption & " " & sEr)
        End Try
    End Sub

    ''' <summary>
    ''' Requests the current result with "G" and returns the reply text before the first carriage
    ''' return, trimmed. No reply, a reply starting with or lacking a carriage return, or an
    ''' exception all log and return an empty string.
    ''' </summary>
    Function Get_Actual_weight_result() As String
        Dim ik, icr As Integer
        Dim sP, sR, sRes1 As String
        Dim ppCaption As String = "Get_Actual_weight_result"
        sP = ""
        sRes1 = ""
        ' Clearing the input buffer first means the read sees only the answer to this request.
        m_CommPort.ClearInputBuffer()

        WriteCOM_RS485("G")
        sR = ""
        Delay(30)

        ik = 0
        Try
            ik = m_CommPort.ReadCOM(15)
            If ik > 0 Then
                sR = m_CommPort.InputStreamString
                icr = sR.IndexOf(vbCr)
                If icr > 0 Then
                    sRes1 = sR.Substring(0, icr)
                Else
                    sP = "Else: ikCr1 > 0"
                    Add_to_ErrorLogFileName(sModule & " " & ppCaption & " " & sP)
                End If
            Else
                sP = "Else: ik > 0"
                Add_to_ErrorLogFileName(sModule & " " & ppCaption & " " & sP)
            End If
        Catch ex As Exception
            sP = ex.Message
            Add_to_ErrorLogFileName(sModule & " " & ppCaption & " " & sP)
        End Try
        Return sRes1.Trim
    End Function

    ''' <summary>
    ''' Each click handler sets gsdrSender to its parameter, so gsdrSender names that field when
    ''' Click_Text_Box runs.
    ''' </summary>
    Private Sub txtExtra_Time_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txtExtra_Time.Click
        gsdrSender = sdrSender.Extra_Time
        Click_Text_Box(sender, GrTiming)
    End Sub

    Private Sub txtTBS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txtTBS.Click
        gsdrSender = sdrSender.TBS
        Click_Text_Box(sender, GrTiming)
    End Sub

    ''' <summary>
    ''' Each TextChanged handler passes Txt_box_Changed its box, that parameter's _min and _Max
    ''' values and its current value field.
    ''' </summary>
    Private Sub txtExtra_Time_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExtra_Time.TextChanged
        Txt_box_Changed(sender, fExtra_Time_min, fExtra_Time_Max, fExtra_Time)
    End Sub

    Private Sub txtTBS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTBS.TextChanged
        Txt_box_Changed(sender, fTBS_min, fTBS_Max, fTBS)
    End Sub

    Private Sub txtMinTBS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinTBS.TextChanged
        Txt_box_Changed(sender, fMinTBS_min, fMinTBS_Max, fMinTBS)
    End Sub

    Private Sub txtMinTBS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txtMinTBS.Click
        gsdrSender = sdrSender.MinTBS
        Click_Text_Box(sender, GrTiming)
    End Sub


    ' '' '' '' Small Functions

    Private Sub TabOperate_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabOperate.MouseMove
        ' The last mouse position over TabOperate is kept for TabOperate_btnStart_Disabled.
        X_TabOperate = e.X
        Y_TabOperate = e.Y
    End Sub

    ''' <summary>
    ''' Hit-tests the stored mouse position against btnStartOperate's bounds, counting only points
    ''' strictly inside, and acts only when the button is disabled. If the suspend button shows
    ''' csSuspend it sets Flag_User_clicked_Stop_Operate; otherwise it asks the user to click that
    ''' button first.
    ''' </summary>
    Public Sub TabOperate_btnStart_Disabled()
        If btnStartOperate.Top < Y_TabOperate And Y_TabOperate < (btnStartOperate.Top + btnStartOperate.Height) Then
            If btnStartOperate.Left < X_TabOperate And X_TabOperate < (btnStartOperate.Left + btnStartOperate.Width) Then
                If btnStartOperate.Enabled = False Then
                    If btnSuspendResume.Text = csSuspend Then
                        Flag_User_clicked_Stop_Operate = True
                    Else
                        lblErrMessage.Text = "First click '" & btnSuspendResume.Text & "'"
                        lblErrMessage.Visible = True
                        Timer_counter = 48
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles on the button text. "Start" starts operation unless btnSaveToBoard is enabled, in
    ''' which case a message about unsaved parameters appears instead. Any other text stops
    ''' operation.
    ''' </summary>
    Public Sub Start_Stop_Operate()

        If btnStartOperate.Text = "Start" Then

            toolTip1.SetToolTip(btnStartOperate, csAppl_is_STARTED)

            If btnSaveToBoard.Enabled Then
                Show_MsgBox_Param_wereNotSavedToBoard()
            Else
                StartOperate()
            End If
        Else
            StopOperate()
            toolTip1.SetToolTip(btnStartOperate, csAppl_is_STOPPED)
        End If
        Dim ipr As Integer

    End Sub

    Private Sub txtIgnoreOUT_time_ms_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txtIgnoreOUT_time_ms.Click
        gsdrSender = sdrSender.IgnoreOUT_time_ms
        Click_Text_Box(sender, GrLastSummaryLimits)
    End Sub


    ''' <summary>
    ''' An empty list does nothing. Otherwise it records the selected index in iSelected_index and
    ''' enables Show Details only for the last line, matching the rule in Show_Details_Click. It
    ''' then maps the selection through Get_Current_index_NEW and shows that timing, logging a
    ''' negative mapped index with its value.
    ''' </summary>
    Private Sub LstbxHistory_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LstbxHistory.Click
        Dim ipr As Integer
        Dim ppCaption As String = "M: CAW, Sub: LstbxHistory_Click  "

        ipr = 0
        ipr = LstbxHistory.Items.Count

        If ipr <= 0 Then GoTo LstbxHistory_Click_end
        Dim Flag_IndexLast As Boolean = False
        Dim iIndexSelected As Integer
        iIndexSelected = LstbxHistory.SelectedIndex
        iSelected_index = iIndexSelected
        Dim sST As String
        sST = LstbxHistory.GetItemText(LstbxHistory.SelectedIndex)

        ' With no selection SelectedIndex is -1, so Flag_IndexLast is False for a non-empty list.
        Flag_IndexLast = (iIndexSelected = ipr - 1)
        Do_ShowDetails_Enabled(Flag_IndexLast)

        Dim iVolumeItemsPerBox As Integer
        iVolumeItemsPerBox = CInt(txtVolumeItems.Text)
        Dim iCurrentIndex As Integer
        iCurrentIndex = Get_Current_index_NEW(iIndexSelected)
        If iCurrentIndex >= 0 Then
            Show_Current_Timing(iCurrentIndex)
        Else
            ppCaption &= "If: index3 < 0 = " & iCurrentIndex
            Add_to_ErrorLogFileName(ppCaption)
        End If
        Do_GraphNoise_tooltip()
LstbxHistory_Click_end:
    End Sub

End Class
