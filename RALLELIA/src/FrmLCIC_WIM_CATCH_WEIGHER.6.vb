' Supporting routines for the catch-weigher form: tooltip setup, blinking status labels, a board
' version check, saving the correction factor, stopping statistics, choosing a save file and
' placing an on-screen keyboard. The routines share form-level state rather than passing values.
' Timer_counter and Timer_Loop_counter drive the label animation. gsdrSender, gsDigText and
' Virt_keyBoard_Numeric are set in Click_Text_Box before Show_VirtualKeyBoard reads them. LastPath
' and AutoFileName carry the chosen file out of SelectFileNameForSave. Each correction-factor save
' ends by calling Do_Stop_Statistics and reopening the comm port, and several routines block the
' caller with modal dialogs or a DoEvents loop.
Option Strict Off
Option Explicit On 
Imports CommPort
Imports LibSDMan
Imports NineRays.Win.Widgets
Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets fixed hover texts, plus one text built from the current multi-RAZ factor, so the
    ''' factor's tooltip reflects the text box at the moment this runs; call it again after that box
    ''' changes to refresh it.
    ''' </summary>
    Private Sub Init_ToolTips()
        Dim sMultiRazFactor As String
        Dim fmultiRaziactor_ratio, fmultiRaziactor_multiply As Single
        Dim bFLoop As Boolean = False

        Me.ToolTip1.SetToolTip(Me.RBNormalyOpen, csNormallyOpen)
        Me.ToolTip1.SetToolTip(Me.RBNormalyClose, csNormallyClose)
        Me.ToolTip1.SetToolTip(Me.txtMaxTimeOnScale, "Max. expected ‘box on scale’ MEANINGFUL time (see documentation)")
        Me.ToolTip1.SetToolTip(Me.txtMinTimeOnScale, "Min. expected ‘box on scale’ MEANINGFUL time (see documentation)")
        Me.ToolTip1.SetToolTip(Me.txtSensorMaxTime, "Max. expected ‘box on sensor’ time.")
        Me.ToolTip1.SetToolTip(Me.txtSensorMinTime, "Min. expected ‘box on sensor’ time.")
        Me.ToolTip1.SetToolTip(Me.txtSensorTimeout, "Issue an error if an (IN or OUT) sensor is covered during a longer time.")
        Me.ToolTip1.SetToolTip(Me.txtIgnoreIN_time, "Ignore time for the CURRENT package after it leaves the IN-sensor")
        Me.ToolTip1.SetToolTip(Me.txtIgnoreOUT_time_ms, "Ignore time for the NEXT package after the CURRENT package leaves the OUT-sensor")
        Me.ToolTip1.SetToolTip(Me.txtVolumeItems, "Number of boxes in the Last History frame.")
        Me.ToolTip1.SetToolTip(Me.txtMaxWeight, "Maximum valid weight limit.")
        Me.ToolTip1.SetToolTip(Me.txtMinWeight, "Minimum valid weight limit.")
        Me.ToolTip1.SetToolTip(Me.txtMinTBS, "Time Between Sensors Indicating a TOO Large Package")
        Me.ToolTip1.SetToolTip(Me.txtTBS, "Time Between Sensors Indicating a Large Package")
        Me.ToolTip1.SetToolTip(Me.txtExtra_Time, "Extra Length for a Large Package")
        Me.ToolTip1.SetToolTip(Me.LbLOn_scale_Time, "Relevant Time on Scale.")
        Me.ToolTip1.SetToolTip(Me.GrOn_scale_Time, "Relevant Time on Scale.")
        Me.ToolTip1.SetToolTip(Me.txtCorrectionFactor, "‘Static Weight’ / ‘Dynamic Weight'")
        Me.ToolTip1.SetToolTip(Me.txtZeroMax, "The maximum weight where the 'Auto Zero' operation is enabled")
        Me.ToolTip1.SetToolTip(Me.txtZeroMin, "The minimum weight where the 'Auto Zero' operation is enabled")
        Me.ToolTip1.SetToolTip(Me.txtAutoZero_TimeLimit, "The time interval after which the 'Auto Zero' operation will be applied (if the weight was within limits)")

        ' CSng raises an exception if the text box does not hold a number, so the factor field
        ' must be filled before tooltips are built.
        fmultiRaziactor_ratio = CSng(Me.txtMULTI_RAZFactor.Text)
        fmultiRaziactor_multiply = fmultiRaziactor_ratio * gfCurResolution
        sMultiRazFactor = "By how many resolutions (at most) the weight will become closer to zero each time (0 = unlimited)"
        ' Worked case: ratio 3 and gfCurResolution 0.5 give 1.5; with one resolution decimal,
        ' VB6_f_Format yields "     1.5" (padded to 8), so the tip reads "(currently by 3x0.5 =
        ' 1.5 kg)" with the unit label's text.
        If fmultiRaziactor_ratio <> 0 Then
            sMultiRazFactor = sMultiRazFactor + vbLf + vbCr _
                            + "(currently by " + CStr(fmultiRaziactor_ratio) + "x" + CStr(gfCurResolution) _
                              + " = " + VB6_f_Format(fmultiRaziactor_multiply, 8, CInt(Me.giResolutionDecSize)) + " " _
                              + Me.LbLUnit.Text + ")"
        Else
            sMultiRazFactor = sMultiRazFactor + vbLf + vbCr + "(currently unlimited)  "
        End If
        Me.ToolTip1.SetToolTip(Me.txtMULTI_RAZFactor, sMultiRazFactor)

        Me.ToolTip1.SetToolTip(Me.LbLErrorCode, "Click to display Error Info")
        Me.ToolTip1.SetToolTip(Me.LbLInput2, "IN-sensor")
        Me.ToolTip1.SetToolTip(Me.LbLInput4, "OUT-sensor")
        Me.ToolTip1.SetToolTip(Me.LbLOutput2, "N/A")
        Me.ToolTip1.SetToolTip(Me.LbLOutput3, "N/A")

        Me.ToolTip1.SetToolTip(Me.txtNoiseCycle, "Cycle time of a cyclical mechanical and/or electrical noise")
        Me.ToolTip1.SetToolTip(Me.txtMax_Gap_Time, "Maximal time of a gap in a box")
        Me.ToolTip1.SetToolTip(Me.txtFilter1, "See 'LCIC-WIM.pdf' para. 3.3.2.4")
        Me.ToolTip1.SetToolTip(Me.txtFilter2, "See 'LCIC-WIM.pdf' para. 3.3.2.4")
        Me.ToolTip1.SetToolTip(Me.txtDecimator, "See 'LCIC-WIM.pdf' para. 3.3.2.4")
        Me.ToolTip1.SetToolTip(Me.txtRS485address, "Specify 0 when not using RS485 or 1-64 for an RS485 address")

        Me.ToolTip1.SetToolTip(Me.ChkVirtualKeyBoard, "Check to change parameters by VELLENO built-in virtual keyboard instead of a physical keyboard")
        Me.ToolTip1.SetToolTip(Me.ChkGetResultsimmediately, "Check if a PC (or another remote computer) is continuously connected and listening to the board")
    End Sub
    '************************************************************************************************************
    Public Sub Show_Info_Message(ByVal LbLInfo As System.Windows.Forms.Label)
        ' Meant to be called on each timer tick: on a counter that is a multiple of 8 the label
        ' shifts right 1 pixel and turns red; on a multiple of 4 that is not a multiple of 8 it
        ' shifts back left and turns green. Example: ticks 8, 12, 16 give right, left, right, so
        ' the label jitters without drifting.
        If (LbLInfo.Visible) Then
            If (Timer_counter Mod 8 = 0) Then
                LbLInfo.Left = LbLInfo.Left + 1
                LbLInfo.ForeColor = System.Drawing.Color.Red
            Else
                If (Timer_counter Mod 4 = 0) Then
                    LbLInfo.Left = LbLInfo.Left - 1
                    LbLInfo.ForeColor = System.Drawing.Color.Green
                End If
            End If
        End If
    End Sub
    '************************************************************************************************************
    Public Sub Show_Last_Loop__Info_Message(ByVal LbLInfo As System.Windows.Forms.Label)
        If (LbLInfo.Visible) Then

            ' Unlike Show_Info_Message, this jumps between two stored absolute positions, so
            ' skipped or repeated ticks cannot make the label creep across the form.
            If (Timer_Loop_counter Mod 8 = 0) Then
                LbLInfo.Left = LbLInfo_Left_R
                LbLInfo.ForeColor = System.Drawing.Color.Red
            Else
                If (Timer_Loop_counter Mod 4 = 0) Then
                    LbLInfo.Left = LbLInfo_Left_L
                    LbLInfo.ForeColor = System.Drawing.Color.Green
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' Accepts the board silently when the version text contains "CAW-mode", contains
    ''' "LCIC-WIM/V4." without any "-mode", or contains neither "-mode" nor "LCIC-WIM/V". Otherwise,
    ''' when "LCIC-WIM/V" is present, it shows a warning and ends the application. A text with some
    ''' other "-mode" but no "LCIC-WIM/V" also returns without a warning.
    ''' </summary>
    Public Sub Valid_Version_Test(ByVal sValid_Version As String)
        Dim iLoc, i As Integer
        Dim sLookVer As String
        Dim sValid_Version_end As String

        sLookVer = "CAW-mode"
        iLoc = sValid_Version.IndexOf(sLookVer)
        sValid_Version_end = sValid_Version
        If (iLoc >= 0) Then
            ' Keeps the text up to and including the marker, for use in the rejection message.
            sValid_Version_end = sValid_Version.Substring(0, iLoc + sLookVer.Length())
        Else
            sLookVer = "-mode"
            iLoc = sValid_Version.IndexOf(sLookVer)
            If (iLoc >= 0) Then
                sValid_Version_end = sValid_Version.Substring(0, iLoc + sLookVer.Length())
            Else
                iLoc = sValid_Version.IndexOf("LCIC-WIM/V4.")
                If (iLoc >= 0) Then
                    Exit Sub
                End If
            End If

            ' Reached only when "-mode" was found or no "LCIC-WIM/V4." appeared; whether the board
            ' is rejected now depends only on this marker.
            iLoc = sValid_Version.IndexOf("LCIC-WIM/V")
            If (iLoc >= 0) Then
                ' Scans from index N_Flag_N_W for a NUL character and cuts the displayed version
                ' there. The scan stops past index 20 or at the string end, and keeps the earlier
                ' text if no NUL is found.
                i = N_Flag_N_W
                Do
                    If (i >= sValid_Version.Length) Then
                        Exit Do
                    End If
                    Dim c As String = sValid_Version.Substring(i, 1)
                    If (Asc(c) = 0) Then
                        sValid_Version_end = sValid_Version.Substring(0, i)
                        Exit Do
                    End If
                    i = i + 1
                Loop While (i <= 20)
            Else
                Exit Sub
            End If

            MessageBox.Show("This application supports only the CatchWeigher version." + vbLf + vbCr + "However, the board detected is " + sValid_Version_end + " and is not supported by this application." + vbLf + vbCr + "This application will terminate." + vbLf + vbCr, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Do_End_Application()

        End If
    End Sub
    Public Sub OpenStatisticsFile()
    End Sub
    ''' <summary>
    ''' Writes the correction factor to the board, then re-reads it so the text box,
    ''' fCorrectionFactor and fBoardCorrFactor reflect the value read back. The save button is
    ''' disabled afterwards until something re-enables it.
    ''' </summary>
    Public Sub SaveCorrectionFactorToboard()
        Me.lblErrMessage.Text = "Now Correction Factor is being saved to board."
        Me.btnOKCorrectionFactor.BackColor = System.Drawing.Color.Green
        LbLCorrectionFactorCalib.BackColor = System.Drawing.Color.Green
        If_fParam_is_New_Then_Save_to_Board(Me.txtCorrectionFactor, fCorrectionFactor, cWCorrectionFactor, Me.ProgressBar1)
        ' Reading back after the write makes fBoardCorrFactor come from what was read, not from
        ' the typed text.
        Read_LCIC_WIM_TXTBOX(cACorrectionFactor, Me.txtCorrectionFactor, fCorrectionFactor, cDCorrectionFactor, "0.0000")
        fBoardCorrFactor = fCorrectionFactor
        Delay(ciDecimatorMax)
        Me.btnOKCorrectionFactor.BackColor = System.Drawing.SystemColors.Control
        LbLCorrectionFactorCalib.BackColor = System.Drawing.SystemColors.Control
        Me.btnOKCorrectionFactor.Enabled = False
        Me.lblErrMessage.Text = "Correction Factor has been already saved to board."
        ' Refresh paints the message at once, because the following delay keeps the form from
        ' repainting normally.
        Me.lblErrMessage.Refresh()
        Delay(ciDecimatorMax)
        ' Stopping statistics here resets counters and buttons. If the statistics counter label is
        ' not "0", it can prompt again about saving the correction factor.
        Do_Stop_Statistics()
        m_CommPort.Close()
        ' Reopens the same port at the current baud rate with 8 data bits, no parity and one stop
        ' bit, giving the link a fresh start after the save.
        m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
        Me.lblErrMessage.Text = ""
    End Sub
    ''' <summary>
    ''' Returns the form to its idle, statistics-stopped state. If statistics had started operation
    ''' and the operate button still shows the stop text, operation is stopped too. This routine
    ''' only sets FLAG_Save2Board_New_Corr_Factor when the user agrees; the actual save is done
    ''' elsewhere by code that reads that flag.
    ''' </summary>
    Public Sub Do_Stop_Statistics()
        Dim sqResult As DialogResult

        iCounterStatmath = 0
        iCounterStatmath2 = 0

        iCurrApplStatus = ciApplStatusAdvanced_Stop
        RunStatistics_Test2_Flag = False : RunStatistics_Test_Flag = False

        Me.btnStartStatistics.Enabled = True ' Now can start counting again   ' changed order
        ' Derived from the start button's state, so the line above must come first.
        Me.btnStopStatistics.Enabled = Not Me.btnStartStatistics.Enabled

        Me.lblErrMessage.Text = ""
        Me.btnStartOperate.Enabled = True
        Me.LbLDynamicWeight.Text = "Not ready"
        ' An empty history marks the total summary for clearing on a later pass.
        If (Me.LstbxHistory.Items.Count = 0) Then
            ClearTotalSummery_Flag = True
        End If

        If (bStartOperate_Was_True And (Me.btnStartOperate.Text = csStopOperate)) Then
            StopOperate()
            bStartOperate_Was_True = False
        End If

        Me.btnStartStatistics.Visible = True
        Me.btnStopStatistics.Visible = False
        Me.txtStaticWeightCalib.Enabled = True

        ' Trim lets a padded "0" still count as no samples, so no question is asked when nothing
        ' was counted.
        If (Me.LbLCounterStatistiics.Text.Trim <> "0") Then
            sqResult = MessageBox.Show("Do you want to save into board the New Correction Factor?", "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, CType(ciFilter_Max, MessageBoxDefaultButton))
            If (sqResult = System.Windows.Forms.DialogResult.Yes) Then
                FLAG_Save2Board_New_Corr_Factor = True
            Else
                ' Do nothing !!
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns True only for Yes; closing the box any other way counts as No.
    ''' </summary>
    Private Function Are_you_want_to_Preceed_LogFile() As Boolean
        Dim sqResult As DialogResult
        Dim sClear As String

        sClear = "Please note:" + vbLf + vbCr
        sClear = sClear + "The logging procedure first clears the Last History." + vbLf + vbCr
        sClear = sClear + "Are you sure you want the logging?" + vbLf + vbCr
        sClear = sClear + vbLf + vbCr
        sqResult = MessageBox.Show(sClear, "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, CType(ciFilter_Max, MessageBoxDefaultButton))
        If (sqResult = System.Windows.Forms.DialogResult.Yes) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The caller's text is appended right after "clear ", so it should name the thing being
    ''' cleared.
    ''' </summary>
    Private Function Are_you_sure_ToClear(ByVal sClearString As String) As Boolean
        Dim sqResult As DialogResult

        sqResult = MessageBox.Show("Are you sure you want to clear " + sClearString, "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, CType(ciFilter_Max, MessageBoxDefaultButton))
        If (sqResult = System.Windows.Forms.DialogResult.Yes) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Right-aligns an integer in a field of spaces; example: 42 with size 5 gives "   42". Values
    ''' as long as or longer than the size, counting a minus sign, come back unchanged and are never
    ''' cut.
    ''' </summary>
    Public Function VB6iFormat(ByVal iValue As Integer, ByVal iFormatSize As Integer) As String
        Dim iL As Integer
        Dim sRes As String

        iL = iValue.ToString.Length
        If (iL >= iFormatSize) Then
            Return iValue.ToString
        End If
        Try
            Dim sspaces As New String(" "c, iFormatSize - iL)
            sRes = sspaces + iValue.ToString
            Return sRes
        Catch ex As Exception
            Add_to_ErrorLogFileName(" Sub: VB6iFormat() ex=" + ex.Message)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Rounds to iDecimalSize places, then left-pads with spaces to iTotalSize. Example: 3.14159
    ''' with size 8 and 2 decimals gives "3.14", padded to "    3.14". A decimal size of 0 or less
    ''' rounds to a whole number, and the decimal separator follows the current culture.
    ''' </summary>
    Public Function VB6_f_Format(ByVal fValue As Single, ByVal iTotalSize As Integer, ByVal iDecimalSize As Integer) As String
        Dim sRes As String

        Dim sFormat As String
        If (iDecimalSize > 0) Then
            sFormat = "0." + New String("0"c, iDecimalSize)
        Else
            sFormat = "0"
        End If
        sRes = fValue.ToString(sFormat)
        Dim iL As Integer
        iL = sRes.Length
        If (iL >= iTotalSize) Then
            Return sRes
        End If
        Dim sspaces As String
        sspaces = New String(" "c, iTotalSize - iL)
        sRes = sspaces + sRes
        Return sRes
    End Function
    Public Sub Do_Visible_CSP_RW_Toal_Fail_Log(ByVal FT As Boolean)
        ' CSP - Correction Signal Processor
        Dim FT_Mod As Boolean

        ' The result-weight group follows the flag on every tab, while the mode group and the two
        ' total labels stay hidden on the Advanced tab even when the flag is True.
        Me.GrResultWeight.Visible = FT
        If (Me.SelectedTab_Text = cTabNameAdvanced) Then
            FT_Mod = False
        Else
            FT_Mod = FT
        End If
        Me.GrMode.Visible = FT_Mod
        Me.LbLTotalCapLT_o.Visible = FT_Mod
        Me.LbLItemsTotalT_o.Visible = FT_Mod

    End Sub

    Private Sub txtLogFileName_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtLogFileName.TextChanged

    End Sub


    ''' <summary>
    ''' Busy-waits for Delay_ms milliseconds while keeping the UI responsive through DoEvents. Every
    ''' ciApplStatusGeneral milliseconds the error label nudges 2 pixels, alternating left then
    ''' right, so it wobbles in place. Setting Flag_Stop_Delay_with_flash ends the wait early. The
    ''' flag is cleared here so the next call runs in full, and on exit the label is always emptied
    ''' and hidden.
    ''' </summary>
    Public Sub Delay_with_Flash(ByVal Delay_ms As Integer)

        Dim Count2 As Integer = 0
        Dim startTime As Int32 = GetTickCount
        Dim startFlashTime As Int32 = GetTickCount
        Do
            If (Flag_Stop_Delay_with_flash) Then
                Flag_Stop_Delay_with_flash = False
                Exit Do
            End If
            If ((GetTickCount - startTime) > Delay_ms) Then
                Exit Do
            End If
            ' The first nudge has Count2 = 1 and moves left; the second moves back right, so an
            ' even number of nudges leaves the label where it started.
            If ((GetTickCount - startFlashTime) > ciApplStatusGeneral) Then
                Count2 = Count2 + 1

                If (Count2 Mod 2 = 0) Then
                    lblErrMessage.Left = lblErrMessage.Left + 2
                Else
                    lblErrMessage.Left = lblErrMessage.Left - 2
                End If
                startFlashTime = GetTickCount
            End If

            System.Windows.Forms.Application.DoEvents()
        Loop

        Me.lblErrMessage.Text = ""
        Me.lblErrMessage.Visible = False

    End Sub
    '*************************************************************************************************
    Friend Function SelectFileNameForSave(ByVal sPrefix As String, ByVal sTitle As String, Optional ByVal DefaultFileName As String = "RRR.txt") As Boolean
        ' Shows a save dialog and, on OK, splits the chosen path into LastPath (folder with
        ' trailing backslash) and AutoFileName. The default name is sPrefix plus a stamp from
        ' LogStop_DateTime, or DefaultFileName when the caller gives one other than "RRR.txt". A
        ' name typed on the virtual keyboard overrides both. On Cancel the earlier name is
        ' restored, along with the earlier path with commas removed, and False is returned.
        Dim openFileDialog1 As New System.Windows.Forms.SaveFileDialog
        Dim iOutOverWritePrompt As Boolean
        Dim iNameLen As Integer
        Dim sOld_AutoFileName As String
        Dim sOldLastPath As String
        Dim localDir As String = System.IO.Directory.GetCurrentDirectory()

        LastPath = localDir + cELRELIO_Readings
        sOldLastPath = LastPath
        sOld_AutoFileName = AutoFileName

        Init_Directory(sPrefix, openFileDialog1)
        AutoFileName = "LcicData_25Cct2005_222324"

        If (DefaultFileName = "RRR.txt") Then
            AutoFileName = sPrefix + GetAutoDateTimeName(LogStop_DateTime)
        Else
            '  when getting special String from a PC or PLC
            AutoFileName = DefaultFileName
        End If
        If (gsFile_Name_from_VKB <> "") Then
            AutoFileName = gsFile_Name_from_VKB
        End If

        iNameLen = AutoFileName.Length
        With openFileDialog1
            .FileName = AutoFileName
            .Title = sTitle
        End With

        iOutOverWritePrompt = openFileDialog1.OverwritePrompt
        ' The dialog's own overwrite prompt is turned off because the loop below checks for an
        ' existing file itself. That check runs after ".txt" may have been appended, a path the
        ' dialog never saw.
        openFileDialog1.OverwritePrompt = False
        Dim iExtLoc As Integer
        Dim isanswer As MsgBoxResult
        Dim iLast As Integer
        Do
            If (openFileDialog1.ShowDialog() <> DialogResult.OK) Then
                LastPath = sOldLastPath.Replace(",", "")
                AutoFileName = sOld_AutoFileName
                Return False
            End If

            LastPath = openFileDialog1.FileName
            iExtLoc = LastPath.LastIndexOf(".")
            ' Adds ".txt" only when no dot follows the last backslash. Example: "C:\LOG.d\run1"
            ' has its dot at 5 and its backslash at 8, so it becomes "C:\LOG.d\run1.txt".
            If (iExtLoc <= LastPath.LastIndexOf("\")) Then
                LastPath = LastPath + ".txt"
            End If

            If (Not File.Exists(LastPath)) Then
                Exit Do
            End If

            isanswer = MsgBox(LastPath + " already exists." + vbCr + _
                           vbCr + _
                            "Do you want replace it?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton2, openFileDialog1.Title)
            If (isanswer = MsgBoxResult.Yes) Then
                Exit Do
            End If
            ' Declining replacement reopens the dialog, starting from the full path including any
            ' appended extension.
            openFileDialog1.FileName = LastPath
        Loop
        ' Example: "C:\LOG\Log1.txt" splits into LastPath "C:\LOG\" and AutoFileName "Log1.txt".
        iLast = LastPath.LastIndexOf("\")
        Try
            AutoFileName = LastPath.Substring(iLast + 1)
            LastPath = LastPath.Substring(0, iLast + 1)
        Catch ex As Exception
            Me.Text = "Error in SelectFileName"
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' The dialog is taken as Object and set up through late binding, which Option Strict Off
    ''' allows. FilterIndex is one-based, so 1 preselects the "Log*.txt" filter. RestoreDirectory
    ''' puts the process's current directory back after the dialog closes, which keeps
    ''' GetCurrentDirectory in SelectFileNameForSave stable between calls.
    ''' </summary>
    Public Sub Init_Directory(ByVal sPrefix As String, ByVal openFileDialog1 As Object)
        Dim icount As Integer = 2

        sLOG_Dir = Appldir + "\LOG"
        openFileDialog1.InitialDirectory = sLOG_Dir
        icount = 1

        openFileDialog1.RestoreDirectory = True
        openFileDialog1.Filter = _
            "Log ChW files (Log*.txt)|Log*.txt|txt files (*.txt)|*.txt|All files (*.*)|*.*"
        openFileDialog1.FilterIndex = icount

    End Sub
    ''' <summary>
    ''' Creates the LOG folder under Appldir when it is absent, so later logs written there find
    ''' their folder.
    ''' </summary>
    Private Sub Do_DATA_Folders()
        sLOG_Dir = Appldir + "\LOG"

        If Not Directory.Exists(sLOG_Dir) Then
            Directory.CreateDirectory(sLOG_Dir)
        End If

    End Sub
    '************************************************************************************************************
    Public Sub Init_data_For_VirtKeyBoard()
        ' Caches the full-screen client size and the caption height in form-level fields that
        ' Show_VirtualKeyBoard uses for its default placement, so this must run before any
        ' keyboard is shown. Without a physical keyboard the virtual keyboard option is forced on;
        ' otherwise the user's saved choice is loaded.
        Dim res As Long
        Dim res_Height As Long

        res = GetSystemMetrics(SM_CXSCREEN) ' Is 1280 in this case
        res_Height = GetSystemMetrics(SM_CYSCREEN) ' is 1024 in this case
        fSM_CXFULLSCREEN = GetSystemMetrics(SM_CXFULLSCREEN)
        fSM_CYFULLSCREEN = GetSystemMetrics(SM_CYFULLSCREEN)

        fSM_CYCAPTION = GetSystemMetrics(SM_CYCAPTION)
        If gPC_has_real_Keyboard Then
            Load_User_Keyboard_Selection()
        Else
            Me.ChkVirtualKeyBoard.CheckState = System.Windows.Forms.CheckState.Checked
        End If
        Init_txt_names_VKB()
    End Sub
    Public Sub Show_VirtualKeyBoard(ByVal TxtBox As System.Windows.Forms.TextBox, ByVal fraConteiner As System.Windows.Forms.Control _
                                    , ByVal frm As Form)
        ' Each call creates a new keyboard form. Its position depends on which field gsdrSender
        ' names: listed fields get fixed spots or a corner of this form. Any other field puts the
        ' keyboard beside the field's frame, on whichever side has more screen width, centred
        ' vertically.
        frmKeyBoard = New frmKeyBoardC()
        frmKeyBoard.Show()
        frmKeyBoard.BringToFront()

        ' fK is 1, so the scaled values below equal the raw metrics and control sizes.
        Dim fK As Single = 1
        Dim fScreen_Width As Single
        Dim fScreen_Width_in_Resolution As Single
        Dim fScreen_Height_in_Resolution As Single
        Dim fsm_cycaption_in_Resolution As Single
        Dim fLeft, fTop, fHeght, fwidth, fFrameWidth, fFrameLeft, fFrameTop, fFrameHeight As Single
        Dim fKbLeft, fLeftSpace, fRightSpace, fKbTop As Single

        Do_cmd_Change_Enabled(False)

        fScreen_Height_in_Resolution = fSM_CYFULLSCREEN * fK
        fScreen_Width_in_Resolution = fSM_CXFULLSCREEN * fK
        fsm_cycaption_in_Resolution = fSM_CYCAPTION * fK

        fFrameTop = fraConteiner.Top * fK
        fFrameLeft = fraConteiner.Left * fK
        fFrameWidth = fraConteiner.Width * fK
        fFrameHeight = fraConteiner.Height * fK

        fTop = frm.Top
        fLeft = frm.Left
        fwidth = frm.Width
        fHeght = frm.Height
        frmKeyBoard.txtDigNumber.Text = gsDigText
        TxtBox.BackColor = ColorTxtAct4VirtKeyBoard
        TxtBox.BackColor = System.Drawing.Color.Yellow
        ' A numeric value gets the shorter 266-pixel keyboard; text values keep the full height
        ' and use a Tahoma 10 font for the entry box.
        If (Virt_keyBoard_Numeric = True) Then
            frmKeyBoard.Height = 266
        Else
            frmKeyBoard.txtDigNumber.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        End If
        frmKeyBoard.LbLValueName.Visible = True

        Select Case gsdrSender
            Case sdrSender.RS485address, sdrSender.Filter1, sdrSender.Filter2, sdrSender.Decimator, sdrSender.StaticWeightCalib
                frmKeyBoard.Top = Me.Height - frmKeyBoard.Height
                frmKeyBoard.Left = Me.Width - frmKeyBoard.Width

            Case sdrSender.TBS, sdrSender.Extra_Time, sdrSender.BufferSize, sdrSender.ZeroMin, sdrSender.ZeroMax, sdrSender.AutoZero_TimeLimit, sdrSender.MinTBS, sdrSender.GraphNoiseSize, sdrSender.SensorSensitivity
                frmKeyBoard.Top = 30
                frmKeyBoard.Left = 20
            Case sdrSender.VolumeItems, sdrSender.CorrectionFactor, sdrSender.MaxTimeOnScale, sdrSender.MinTimeOnScale, sdrSender.SensorMaxTime, sdrSender.SensorMinTime, sdrSender.SensorTimeout, sdrSender.MaxValidWgt, sdrSender.MinValidWgt, sdrSender.ImpactTimeIn, sdrSender.ImpactTimeOut, sdrSender.MEST
                frmKeyBoard.Top = 160
                frmKeyBoard.Left = 420

            Case sdrSender.DelayInRange, sdrSender.DelayOutOfRange, sdrSender.DurationInRange, sdrSender.DurationOutOfRange
                frmKeyBoard.Top = 160
                frmKeyBoard.Left = 0
            Case sdrSender.LogFileName
                frmKeyBoard.Top = Me.Top + Me.Height - frmKeyBoard.Height
                frmKeyBoard.Left = Me.Left + Me.Width - frmKeyBoard.Width

            Case Else
                ' Example: form left 0, frame left 100 and width 400 on a 1280-wide screen give
                ' 100 pixels free on the left and 780 on the right, so the keyboard goes at x =
                ' 500. A 1000-high screen with a 266-high keyboard puts its top at 367.
                fKbLeft = fFrameLeft + fLeft
                fLeftSpace = fKbLeft
                fRightSpace = fScreen_Width_in_Resolution - fKbLeft - fFrameWidth
                If (fLeftSpace > fRightSpace) Then
                    fKbLeft = fLeftSpace - frmKeyBoard.Width
                Else
                    fKbLeft = fLeftSpace + fFrameWidth
                End If

                If (Virt_keyBoard_Numeric = True) Then
                    frmKeyBoard.Height = 266
                End If

                fKbTop = 0.5 * (fScreen_Height_in_Resolution - frmKeyBoard.Height)
                frmKeyBoard.Top = CInt(fKbTop)
                frmKeyBoard.Left = CInt(fKbLeft)

        End Select
        frmKeyBoard.Show()
        frmKeyBoard.Visible = False
        frmKeyBoard.Visible = True

    End Sub
    ''' <summary>
    ''' Entry point when a parameter box is clicked, and it does nothing while the virtual keyboard
    ''' option is unchecked. It records the box's text, keeps the box in txtError and saves its
    ''' original back colour in StartSP_BackColor, since Show_VirtualKeyBoard repaints the box
    ''' yellow. Whether the text is numeric picks the keyboard layout, and gsdrSender must already
    ''' name the field, because placement and the caption label depend on it.
    ''' </summary>
    Public Sub Click_Text_Box(ByVal Sender As Object, ByVal fraConteiner As System.Windows.Forms.Control)
        Dim i As Integer

        If (Me.ChkVirtualKeyBoard.CheckState = System.Windows.Forms.CheckState.Unchecked) Then
            Exit Sub
        End If
        gsDigText = CStr(Sender.Text)
        txtError = Sender

        If (IsNumeric2(gsDigText) = True) Then
            Virt_keyBoard_Numeric = True
        Else
            Virt_keyBoard_Numeric = False
        End If
        StartSP_BackColor = Sender.BackColor

        Show_VirtualKeyBoard(Sender, fraConteiner, Master_M_Form)
        ' A field with no registered name is captioned with its container's text instead.
        If (sdrSenderName(gsdrSender) = "") Then
            frmKeyBoard.LbLValueName.Text = fraConteiner.Text
        Else
            frmKeyBoard.LbLValueName.Text = sdrSenderName(gsdrSender)
        End If
        ' If this position is past the text's length, the caret lands at the end of the text.
        frmKeyBoard.txtDigNumber.SelectionStart = ciDecimatorMax
    End Sub
End Class
