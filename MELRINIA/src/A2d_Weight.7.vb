' Handles a weighing form's file work, serial-port start-up and config persistence. Captured
' readings in rd are written to DATA\FileName.tmp under a header, and the record count is then
' patched into the header in place. The scale settings live in the PC_Parameters_txt file, which
' is read back as label/value pairs ending in "IMS". Lost-focus handlers validate the edited boxes
' and rewrite that file, and any read or write that fails for another reason falls back to
' SaveConfigDefault. The shared fields, such as the thresholds, A2D_WGT_Flag2, m_CommPort and
' LastFocusTextBox, link the form's handlers.
#Region "Imports statements"
Imports System.IO.Ports
Imports System.IO

Imports System.ComponentModel
#End Region

Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

#Region "Variables Declarations"


#End Region

#Region "Controls"
#End Region


#Region "A2D_WGT code"

#Region "Save configuration file"
    ''' <summary>
    ''' Writes the header and every rd chunk to the temp file, then reopens it in binary mode to
    ''' write the reading count into the blank space left on the "NumberOfreadings," header line.
    ''' The count cannot be known until all chunks have been scanned.
    ''' </summary>
    Private Sub SaveToFileOriginal(ByVal sCard_Timer_value_ms As String)
        Dim i_Filehanle, Index As Integer
        Dim tmpLenght As Long
        Dim sTmpStr1 As String
        Dim sUnit As String
        Try
            cFileName_tmpPath = Directory.GetCurrentDirectory() & "\DATA\"
            cFileName_tmp = cFileName_tmpPath & "FileName.tmp"
            If Not Directory.Exists(cFileName_tmpPath) Then Directory.CreateDirectory(cFileName_tmpPath)
            ' FreeFile picks an unused file number, and the same number is reused later for the
            ' binary reopen once the text-mode handle has been closed.
            i_Filehanle = FreeFile()
            FileOpen(i_Filehanle, cFileName_tmp, OpenMode.Output)
            PrintLine(i_Filehanle, csStart_Date_Time & Get_Date_Time_string(StartDateTime))
            PrintLine(i_Filehanle, csEnd_Date_Time & Get_Date_Time_string(EndDateTime))
            PrintLine(i_Filehanle, "Resolution_factor: " & Resolution_Factor)
            PrintLine(i_Filehanle, "Unit: " & Me.lblUnitNameWGT.Text)
            PrintLine(i_Filehanle, "Continuation_ms: " & Continuation_ms & " / " & sCard_Timer_value_ms)
            PrintLine(i_Filehanle, "m_strMinWgtIN:, " & Me.txtMinWgtIN.Text)
            PrintLine(i_Filehanle, "m_strMinWgtOUT:, " & Me.txtMinWgtOUT.Text)

            sGraph_top = Me.Height & ";" & "0;17500"
            PrintLine(i_Filehanle, "Reserve:, " & sGraph_top)
            PrintLine(i_Filehanle, "User's Notes: " & Me.txtUsersNote.Text)
            PrintLine(i_Filehanle, "Filter1:, " & Me.LbLFilter1D.Text)
            If Me.ChkFilter2.Checked Then
                PrintLine(i_Filehanle, "Decimator:, " & LbLDecimatorD.Text)
                PrintLine(i_Filehanle, "Filter2:, " & LbLFilter2D.Text)
            Else
                PrintLine(i_Filehanle, "Decimator:, N/A ")
                PrintLine(i_Filehanle, "Filter2:,  N/A ")
            End If
            ' The trailing spaces are a placeholder, and the binary pass below overwrites them
            ' with the count, so the line must keep enough spaces for its digits.
            PrintLine(i_Filehanle, "NumberOfreadings,             ")
            PrintLine(i_Filehanle, "==============")

            ProgressBar0.Visible = True
            ProgressBar0.Maximum = LastIndex
            ProgressBar0.Text = "Data are saving to file"

            ' Each chunk goes out with Print, which adds no line break, so the line breaks come
            ' from the data itself. The readings are counted as carriage returns in the chunk and
            ' added to NumberOf_Wgt. DoEvents keeps the progress bar painting during long saves.
            For Index = 0 To LastIndex
                NumberOf_Wgt = NumberOf_Wgt + GetNumberOfstrings(rd(Index), vbCr)
                Print(i_Filehanle, rd(Index))
                ProgressBar0.Value = Index
                Application.DoEvents()
            Next
            ProgressBar0.Visible = False
            PrintLine(i_Filehanle, "Total: ", NumberOf_Wgt)
            FileClose(i_Filehanle)
            If NumberOf_Wgt = 0 Then
            End If

            'The string 'sNumberOIReadings' is the padding-to-the-right EMPTY string
            Dim sNumberOIReadings As String = New String(" "c, cSR_Prm20_100)

            ' In binary mode FileGet reads as many characters as the string already holds,
            ' starting at byte 256, so the label has to fall inside that window to be found.
            FileOpen(i_Filehanle, cFileName_tmp, OpenMode.Binary)
            FileGet(i_Filehanle, sNumberOIReadings, 256, False)

            'tmpLenght is the the index within file where the file will be read from. 
            tmpLenght = sNumberOIReadings.IndexOf("NumberOfreadings, ") + 18 + 256
            ' When IndexOf returns -1, the position is 273, which fails this test, so the file is
            ' left unpatched rather than written at a wrong offset.
            If tmpLenght >= 18 + 256 Then FilePut(i_Filehanle, NumberOf_Wgt.ToString, tmpLenght, False)
            FileClose(i_Filehanle)

        Catch ex As Exception
            Add_to_ErrorLogFileName(sModule & "Sub  SaveToFileOriginal()   ex =" & ex.Message)
        End Try
    End Sub
#End Region

#Region "A2D_WGT_with_Options"
    ''' <summary>
    ''' Reopens the serial port at the current baud rate with 8 data bits, no parity and 1 stop bit.
    ''' It resets the error counter, logs the start and hides the status widgets, then enables
    ''' TimerMainLoop, whose ticks drive acquisition, so this method returns straight away.
    ''' </summary>
    Private Sub do_A2D_WGT_with_Options()
        Dim sMeth As String = "do_A2D_WGT_with_Options() "
        Try
            Timer1.Enabled = True
            ' The port is closed first so that Open starts from a known state even if an earlier
            ' session left it open.
            m_CommPort.Close()
            A2D_WGT_Flag2 = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, iPortBufferSize)

            Dim sAllData1 As String
            Dim TMP_iTMP_COMP_Timer_val_SUM As Long = 0

            Dim iDvalue As Integer
            Dim iDelay As Integer = 1  'second
            sAllData1 = ""
            Try


                iDvalue = 0
                iError_counter = 0

                Print_Log_A2D_Wgt("Start Application: ")
                Print_SerNumber_to_ErrorLogFile("Board Ser. Number:  " & Me.LbLSerialNumberD.Text)
                LbLStability.Visible = False
                Me.LbLSerialNumberD.Visible = False
                Me.GrLoopTime.Visible = False

                iFlag_Show_Details4Garlevik = 0

                ' The Stop button is disabled while capture starts.
                Do_Enabled_BTN(btnStop, False)
                If True Then
                    Me.TimerMainLoop.Enabled = True
                Else
                    Do While A2D_WGT_Flag2
                        Do_A2D_mainLoop()
                        Application.DoEvents()
                    Loop
                    m_CommPort.Close()
                End If

            Catch ex As Exception
                x = 3
                Add_to_ErrorLogFileName(sModule & "Sub  do_A2D_WGT_with_Options()   ex(2) =" & ex.Message)
            End Try

        Catch ex As Exception
            x = 4
            Print_Log_A2D_Wgt("After Loop2 ex.msg = " & ex.Message)
            CommunicationTest(7, ex)
            Add_to_ErrorLogFileName(sModule & "Sub  do_A2D_WGT_with_Options()   ex(3) =" & ex.Message)
        End Try
    End Sub
#End Region

#Region "Load Configuration file"

    ''' <summary>
    ''' Clears the error label, sets the tooltip timings from shared constants and attaches the help
    ''' texts. One retry text is shared by both retry buttons.
    ''' </summary>
    Private Sub Init_ToolTip()
        Me.LbLErrorMessage.Text = ""
        toolTip1.AutoPopDelay = ciReadAfterSave_Max '5000
        toolTip1.InitialDelay = cSR_Prm20_100
        toolTip1.ReshowDelay = cSR_Prm20_50
        toolTip1.ShowAlways = True
        toolTip1.SetToolTip(txtMinWgtIN, "Specify the minimum weight value indicating that an object is on scale")
        toolTip1.SetToolTip(txtMinWgtOUT, "Specify the minimum weight value indicating that an object is STILL on scale")

        toolTip1.SetToolTip(btnStart, "Click to start Fast Mode")
        toolTip1.SetToolTip(btnStop, sTip_btnStop)
        Dim sTmp As String = "Retry reading data from the board"
        toolTip1.SetToolTip(btnRetry, sTmp)
        toolTip1.SetToolTip(btnRetryUsersNotes, sTmp)
        toolTip1.SetToolTip(btnOKSave2Board, "Save into the board the parameter(s)")
        toolTip1.SetToolTip(txtTimeThreshold, "Specify weight level that clearly indicates that an object starts passing on the scale")
        toolTip1.SetToolTip(txtAutoStopTime, "Specify time for auto capturing termination (in case 'Stop' is not clicked)")
    End Sub

#End Region

#End Region
    ''' <summary>
    ''' When WarningBeforeExit returns False, the close is cancelled and focus goes back to the box
    ''' last recorded in LastFocusTextBox, if it is still enabled. Otherwise, A2D_WGT_Flag2 is
    ''' cleared before the application is ended.
    ''' </summary>
    Private Sub A2d_Weight_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If WarningBeforeExit() = False Then
            If Not LastFocusTextBox Is Nothing Then
                If LastFocusTextBox.Enabled Then
                    LastFocusTextBox.Focus()
                End If
            End If
            e.Cancel = True
        Else
            A2D_WGT_Flag2 = False
            End_Application()
        End If
    End Sub

#Region "Load Configuration file"
    ''' <summary>
    ''' Counts the places where str occurs in src, with the search starting at index 1, so a match
    ''' at index 0 is never counted. Because each search resumes one character after the last hit,
    ''' overlapping matches count too. For example, "a\rb\r" gives 2 and "\rab" gives 0. Empty input
    ''' returns 0, and so does an exception, after it is logged.
    ''' </summary>
    Private Function GetNumberOfstrings(ByVal src As String, ByVal str As String) As Integer
        Try
            Dim startIdx As Integer = 0
            Dim hitIdx As Integer
            Dim srcLen As Integer
            Dim strLen As Integer
            Dim cnt As Integer = 0
            If src = vbNullString Then Return 0
            srcLen = src.Length
            strLen = str.Length
            If srcLen = 0 Then Return 0
            If strLen = 0 Then Return 0
            startIdx = 1
            hitIdx = 0
            Do While (hitIdx >= 0)
                hitIdx = src.IndexOf(str, startIdx)
                If (hitIdx = -1) Then Exit Do
                cnt += 1
                startIdx = hitIdx + 1
            Loop

            Return cnt
        Catch ex As Exception
            Add_to_ErrorLogFileName(sModule & "Sub  GetNumberOfstrings()   ex(1) =" & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reads the parameters file in the layout written by SaveConfigDefault and SaveConfigFile_LWM,
    ''' then fills the boxes and unit labels. The loop repeats the read after the file has been
    ''' regenerated or while another program holds it.
    ''' </summary>
    Private Sub LoadConfigFile_LWM()
        Dim lRowNum, FileLength, ReadFileLength As Long
        Dim iFileNum1 As Integer
        Dim sPath1, sDirectory, sDirectory2, sAllFile As String
        Dim item As String
        Dim tmp_file_NO_D1 As String
        Dim sKey2, resp1 As String

        While True
            Try
                If File.Exists(PC_Parameters_txt) Then
                    iFileNum1 = FreeFile()
                    FileOpen(iFileNum1, PC_Parameters_txt, OpenMode.Input)
                    ' The first line holds the file's own path and is skipped.
                    item = LineInput(iFileNum1)
                    sDirectory = Directory.GetCurrentDirectory()
                    If File.Exists(sDirectory) Then
                    End If
                    ' Input splits on commas, so each line yields a label, read into
                    ' tmp_file_NO_D1 and discarded, followed by its value. The fifth Input reads
                    ' the closing "IMS" line.
                    Input(iFileNum1, tmp_file_NO_D1)
                    Input(iFileNum1, iMin_TS)
                    Input(iFileNum1, tmp_file_NO_D1)
                    Input(iFileNum1, fAuto_Stop_After)
                    Input(iFileNum1, tmp_file_NO_D1)
                    Input(iFileNum1, sUnit)
                    Input(iFileNum1, tmp_file_NO_D1)
                    Input(iFileNum1, fTimeThreshold)
                    Input(iFileNum1, tmp_file_NO_D1)
                    FileClose(iFileNum1)

                    ' A missing or misplaced "IMS" marker means the layout does not match.
                    ' Defaults are then written and the file is read again.
                    If "IMS" <> tmp_file_NO_D1 Then
                        SaveConfigDefault()
                        Continue While
                    End If

                    ' The min-weight boxes take the thresholds already in memory; only the
                    ' auto-stop time, the time threshold, the unit and iMin_TS come from the file.
                    txtMinWgtIN.Text = fIN_Threshold
                    txtMinWgtOUT.Text = fOUT_Threshold2
                    txtAutoStopTime.Text = fAuto_Stop_After
                    txtTimeThreshold.Text = fTimeThreshold

                    LbLUnitIn.Text = sUnit
                    LbLUnitOut.Text = sUnit
                    lblUnitNameWGT.Text = sUnit
                    LbLUnit_TimeThreshold.Text = sUnit


                Else
                    FileClose(iFileNum1)
                    SaveConfigDefault()
                    ' The read is retried only if writing the defaults actually created the file;
                    ' otherwise the loop ends with the boxes unchanged.
                    If File.Exists(PC_Parameters_txt) Then Continue While
                End If
            Catch ex As Exception
                ' A file held by another program causes a retry. Any other error writes the
                ' defaults and ends without reloading them.
                If Is_file_busy_By_other_Appl(ex, iFileNum1, PC_Parameters_txt) Then
                    Continue While
                End If

                FileClose(iFileNum1)
                SaveConfigDefault()
            End Try
            Exit While
        End While

    End Sub


    ''' <summary>
    ''' Rewrites the parameters file with fixed defaults (20 ms, 5 s, the unit currently in
    ''' Cbx_Unit, and fTimeThreshold_min as the threshold), in the layout LoadConfigFile_LWM
    ''' expects. A busy file is retried, and any other error is logged and abandoned.
    ''' </summary>
    Private Sub SaveConfigDefault()
        If Me.Activated_form_Flag = False Then

        End If
        Dim iFileNum1 As Integer
        While True
            Try
                iFileNum1 = FreeFile()
                FileOpen(iFileNum1, PC_Parameters_txt, OpenMode.Output)
                PrintLine(iFileNum1, PC_Parameters_txt)
                PrintLine(iFileNum1, "Minimum Effective Time on Scale (ms), 20")
                PrintLine(iFileNum1, "Auto Stop After (sec), 5 ")
                PrintLine(iFileNum1, "Unit, " & Cbx_Unit.Text)
                PrintLine(iFileNum1, "Threshold, " & fTimeThreshold_min)
                PrintLine(iFileNum1, "IMS")
                FileClose(iFileNum1)
            Catch ex As Exception
                If Is_file_busy_By_other_Appl(ex, iFileNum1, PC_Parameters_txt) Then
                    Continue While
                End If
                Add_to_ErrorLogFileName("Sub SaveConfigDefault(1)")
            End Try
            Exit While
        End While
    End Sub

    Private Sub btnZero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Click__Zero()
    End Sub

    ''' <summary>
    ''' Saves the settings only when the form is active, the auto-stop time is numeric and within
    ''' iMinAutoStop..iMaxAutoStop, the threshold is numeric and within
    ''' fTimeThreshold_min..fTimeThreshold_max, and one of those two differs from its stored field.
    ''' The s2 argument is not read.
    ''' </summary>
    Public Sub SaveConfigFile_LWM(ByVal s2 As String)
        Static b As Integer
        Dim bCont As Boolean
        Dim tmpvalue As Single = 0
        If LbLErrorMessage.Text.Trim <> "" Then

        End If
        Dim iFileNum1 As Integer
        Dim tmpfAuto_Stop_After As Single
        If Me.Activated_form_Flag = False Then
            Exit Sub
        End If
        If IsNumeric2(txtAutoStopTime.Text) = False Then
            Exit Sub
        End If
        tmpfAuto_Stop_After = txtAutoStopTime.Text
        If tmpfAuto_Stop_After < iMinAutoStop Or tmpfAuto_Stop_After > iMaxAutoStop Then
            Exit Sub
        End If

        If IsNumeric2(txtTimeThreshold.Text) = False Then
            Exit Sub
        End If

        tmpvalue = txtTimeThreshold.Text
        If tmpvalue < fTimeThreshold_min Or tmpvalue > fTimeThreshold_max Then
            Exit Sub
        End If

        bCont = False
        ' Changes under 0.00001 count as equal. For example, stored values of 2.5 and 5 with boxes
        ' showing "2.5" and "5" end the sub without writing, and so does an edit that touches only
        ' a min-weight box.
        If Math.Abs(fTimeThreshold - CSng(txtTimeThreshold.Text)) > 0.00001 Then
            bCont = True
        Else
            If Math.Abs(fAuto_Stop_After - CSng(txtAutoStopTime.Text)) > 0.00001 Then
                bCont = True
            Else
                If bCont = False Then Exit Sub
            End If
        End If

        While True
            Try
                ' The Static counter b keeps its value across calls and counts every attempt,
                ' retries included.
                b += 1
                ' The min-weight boxes are not validated above. A non-numeric entry is skipped
                ' here and the previous value is kept.
                If IsNumeric2(txtMinWgtIN.Text) Then fIN_Threshold = txtMinWgtIN.Text
                If IsNumeric2(txtMinWgtOUT.Text) Then fOUT_Threshold2 = txtMinWgtOUT.Text
                fTimeThreshold = txtTimeThreshold.Text
                fAuto_Stop_After = txtAutoStopTime.Text

                iFileNum1 = FreeFile()
                FileOpen(iFileNum1, PC_Parameters_txt, OpenMode.Output)
                PrintLine(iFileNum1, PC_Parameters_txt)
                ' iMin_TS is written back unchanged, since no box on this form edits it.
                PrintLine(iFileNum1, "Minimum Effective Time on Scale (ms), " & iMin_TS)
                PrintLine(iFileNum1, "Auto Stop After (sec), " & txtAutoStopTime.Text)
                PrintLine(iFileNum1, "Unit, " & Cbx_Unit.Text)
                PrintLine(iFileNum1, "Threshold, " & txtTimeThreshold.Text)
                PrintLine(iFileNum1, "IMS")
                FileClose(iFileNum1)

                fTimeThreshold = txtTimeThreshold.Text
                txtTimeThreshold.BackColor = System.Drawing.Color.White

            Catch ex As Exception

                ' A busy file is retried. Any other write error replaces the file with defaults,
                ' discarding the values just entered.
                If Is_file_busy_By_other_Appl(ex, iFileNum1, PC_Parameters_txt) Then
                    Continue While
                End If
                SaveConfigDefault()
                Exit While
            End Try
            Exit While
        End While
    End Sub

    Private Sub txtDifferLimit_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        SaveConfigFile_LWM(sender.Name)
    End Sub
    Private Sub txtMinWgtOUT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinWgtOUT.LostFocus
        SaveConfigFile_LWM(sender.Name)
    End Sub

#End Region

    ''' <summary>
    ''' Records this box so that a cancelled close can return focus to it.
    ''' </summary>
    Private Sub txtAutoStopTime_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAutoStopTime.LostFocus
        LastFocusTextBox = sender
        SaveConfigFile_LWM(sender.Name)
    End Sub

    ''' <summary>
    ''' Reopens the port, sends CommandString, waits 1250 ms and then reads up to ResponseLength
    ''' bytes from the port's input buffer. If the write or read fails, it still returns True with
    ''' an empty response; only a failure to reopen the port returns False.
    ''' </summary>
    Private Function Get_Response_From_LCIC_old(ByVal CommandString As String, ByVal ResponseLength As Integer, ByRef ResponseString As String) As Boolean
        Try
            m_CommPort.Close()
            A2D_WGT_Flag2 = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, iPortBufferSize)

            Dim TMP_iTMP_COMP_Timer_val_SUM As Long = 0
            Try

                Dim ibSave As Integer

                m_CommPort.WriteCOM(CommandString)

                System.Threading.Thread.Sleep(1250)
                ibSave = m_CommPort.ReadCOM(ResponseLength)
                ResponseString = m_CommPort.InputStreamString
                Return True


            Catch ex As Exception
                ResponseString = ""
                Return True
            End Try

        Catch ex As Exception
            ResponseString = ""
            Return False
        End Try


    End Function


End Class
