' The program-wide module that the catch-weigher forms share.
Public Module GlobalConsts

    Public Master_M_Form As FrmELRELIO_WIM_CATCH_WEIGHER
    Public Frm_ErrorDescription As FrmErrorDescription
    Public Flag_Frm_ErrorDescription_OPEN As Boolean
    Public frmKeyBoard As frmKeyBoardC
    Public m_CommPort As New COMport_DirectUSB

    ''' <summary>
    ''' CurDir() is read once, when the module is first used, so this is the working directory at
    ''' that moment and later changes of directory do not move it.
    ''' </summary>
    Public Appldir As String = CurDir()
    Public sApplicationName As String = "ELRELIO-WIM-CATCH-WEIGHER"
    Public LcicHaed As String = "¦"
    Public Const sAreUsureUwant2ExitFromLCW As String = "Are you sure you want to exit?"
    ''' <summary>
    ''' Line feed comes before carriage return here, the reverse order of vbCrLf.
    ''' </summary>
    Public Const LF_CR As String = vbLf & vbCr
    ''' <summary>
    ''' Stays a bare file name, so it resolves against the current directory, until
    ''' Create_ErrorLogFileName joins it to Appldir.
    ''' </summary>
    Public sErrorLogFileName As String = "ErrorsLog.txt"
    Public sCurrentStopMessage As String = ""
    Public DecSym As String = "."
    Public sUnit_Text As String = ""
    Public sMax_Auto_Zero_limit As String = ""
    Public sActual_result_weight As String = ""
    Public ContinueMode As Boolean
    Public Is_GeneralMode_Flag As Boolean
    Public bo_Analog_Output_Frm_is_Open As Boolean
    Public ErrorHiControl As Control
    Public ErrorLoControl As Control

    ' Port and RS485 bus state.
    Public Driver_TYPE As String
    Public MasterForm_Flag As Boolean
    Public Caption_defined_Flag As Boolean
    Public Last_LCIC_Port As Integer
    Public iBaudRateCur As Integer = 115200
    Public New_Baudrate_Index As Integer
    ''' <summary>
    ''' Eight rates, fastest first, indexed 0 to 7. Do_New_Baudrate walks down this list one step
    ''' per call, starting from the position of iBaudRateCur.
    ''' </summary>
    Public New_Baudrate_Value() As Integer = {115200, 57600, 38400, 28800, 19200, 14400, 9600, 4800}
    Public sShortPortName As String = ""
    Public iFirstRS485Address As Integer = 999
    Public sFirstRS485Address As String = "0"
    Public iPrev_RS485Address As Integer
    Public CurrRS485Address As Integer
    Public giMaximalAddress As Integer = 64
    Public TotalAddressNumber As Integer
    Public iEnd1_or_Ignore0 As Integer = 1
    Public SerialPortAddr0_FLag As Boolean
    Public New_address_Flag As Boolean
    Public AddressChanged_Flag As Boolean
    Public Flag_UserStoppedAddressScanning As Boolean
    Public ColChecked_And_Detected As Color = Color.LightGreen
    Public ColChecked_And_Not_Detected As Color = Color.Salmon
    Public ColUnchecked As Color = SystemColors.Control

    ' Resolution steps in the board's index order: 1, 2, 5 of each decade from 0.0001 to 50000.
    ' Index 27 ("Counts") lies above LastResolutionIndex.
    Public Const LastResolutionIndex As Integer = 26
    ''' <summary>
    ''' Holds indexes 0 to LastResolutionIndex, which is 27 strings. Init_Resolution fills them.
    ''' </summary>
    Public ResolutionCalib(LastResolutionIndex) As String

    ' Virtual keyboard.
    Public Enum sdrSender
        StaticWeightCalib
        VolumeItems
        ZeroMin
        ZeroMax
        AutoZero_TimeLimit
        MULTI_RAZFactor
        RS485address
        Filter1
        Filter2
        Decimator
        CorrectionFactor
        MinTimeOnScale
        MaxTimeOnScale
        NoiseCycle
        SensorTimeout
        SensorMinTime
        SensorMaxTime
        MinValidWgt
        MaxValidWgt
        DelayOutOfRange
        DelayInRange
        DurationInRange
        DurationOutOfRange
        ImpactTimeIn
        ImpactTimeOut
        IgnoreOUT_time_ms
        Max_Gap_Time
        MinTBS
        TBS
        Extra_Time
        BufferSize
        SensorSensitivity
        GraphNoiseSize
        MEST
        LogFileName
    End Enum
    Public gsdrSender As sdrSender
    ''' <summary>
    ''' LogFileName is the last member of sdrSender, with value 34 (35 members counted from 0).
    ''' Bounding the array by it gives one name slot for each sender, indexed by the enum value.
    ''' </summary>
    Public sdrSenderName(sdrSender.LogFileName) As String
    Public gsDigText As String = ""
    Public Virt_keyBoard_Numeric As Boolean
    Public StartSP_BackColor As Color
    Public ColorTxtAct4VirtKeyBoard As Color = Color.Yellow
    Public gsFile_Name_from_VKB As String = ""
    Public gLbLValueName_Text As String = ""
    Public fSenderStart As Single
    Public sSenderStart As String
    Public gVKB_User_clicked_Enter As Boolean
    Public Flag_VirtualKeyBoard_is_Open As Boolean
    Public Flag_User_not_wonts2saveLogFile As Boolean
    Public gPC_has_real_Keyboard As Boolean = True

    Public Const SM_CXSCREEN As Integer = 0
    Public Const SM_CYSCREEN As Integer = 1
    Public Const SM_CYCAPTION As Integer = 4
    Public Const SM_CXFULLSCREEN As Integer = 16
    Public Const SM_CYFULLSCREEN As Integer = 17
    Public fSM_CXFULLSCREEN, fSM_CYFULLSCREEN, fSM_CYCAPTION As Single

    ''' <summary>
    ''' Acts as the module's shared constructor. It runs once, after the field initialisers, so
    ''' ResolutionCalib is filled before any caller reads it.
    ''' </summary>
    Sub New()
        Init_Resolution()
    End Sub

    Public Sub Init_Resolution()
        For i As Integer = 0 To LastResolutionIndex
            ' The pattern 1, 2, 5 comes from i Mod 3, and the power of ten from i \ 3 - 4. For i =
            ' 4 that gives 2 × 10^-3 = "0.002"; for i = 26 it gives 5 × 10^4 = "50000". "0.####"
            ' drops trailing zeros, and the invariant culture fixes "." as the separator.
            ResolutionCalib(i) = (CInt(Choose(i Mod 3 + 1, 1, 2, 5)) * 10.0 ^ (i \ 3 - 4)).ToString("0.####", Globalization.CultureInfo.InvariantCulture)
        Next
    End Sub

    Public Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function

    Public Sub Delay(ByVal ms As Integer)
        Threading.Thread.Sleep(ms)
    End Sub

    Public Sub DoEventsAndDelay(ByVal ms As Integer)
        ' Pumps the message loop every millisecond until ms have passed, so the UI stays live
        ' during the wait. The loop makes at least one pass even when ms is 0 or negative.
        Dim t As Integer = Environment.TickCount
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        Loop While Environment.TickCount - t < ms
    End Sub

    ' Numeric in the invariant culture that the board and the callers' conversions use.
    Public Function IsNumeric2(ByVal s As String) As Boolean
        Dim f As Double
        If s Is Nothing Then Return False
        ' A Nothing or empty string gives False. Trim lets surrounding spaces pass.
        ' NumberStyles.Float accepts a sign, "." and an exponent but no thousands separator, so
        ' "1.5e3" is True and "1,5" is False.
        Return Double.TryParse(s.Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, f)
    End Function

    ' Screen sizes as the user32 call gives them: whole screen, caption height, and the client area of a maximised window.
    Public Function GetSystemMetrics(ByVal nIndex As Integer) As Integer
        ' Only the five SM_ constants above are mapped. Any other index returns 0.
        Select Case nIndex
            Case SM_CXSCREEN : Return Screen.PrimaryScreen.Bounds.Width
            Case SM_CYSCREEN : Return Screen.PrimaryScreen.Bounds.Height
            Case SM_CYCAPTION : Return SystemInformation.CaptionHeight
            Case SM_CXFULLSCREEN : Return Screen.PrimaryScreen.WorkingArea.Width
            Case SM_CYFULLSCREEN : Return Screen.PrimaryScreen.WorkingArea.Height - SystemInformation.CaptionHeight
        End Select
        Return 0
    End Function

    ' Like the kernel32 call: copies the folder and a Chr(0) into lpBuffer when it fits in nSize characters; returns the length written, or the size needed.
    Public Function GetWindowsDirectory(ByRef lpBuffer As String, ByVal nSize As Integer) As Integer
        Dim s As String = Environment.GetFolderPath(Environment.SpecialFolder.Windows)
        ' When lpBuffer is Nothing or shorter than nSize allows, only the needed size is returned
        ' and lpBuffer is left unchanged. For a 10-character folder the needed size is 11.
        If s.Length + 1 > nSize OrElse lpBuffer Is Nothing OrElse lpBuffer.Length < s.Length + 1 Then Return s.Length + 1
        ' The folder and Chr(0) overwrite the start of lpBuffer, and the rest of the old text is
        ' kept, so the length stays the same. A 260-character buffer stays 260 characters long,
        ' and the call returns 10.
        lpBuffer = s & Chr(0) & lpBuffer.Substring(s.Length + 1)
        Return s.Length
    End Function

    ' Leaves the task bar as the window system shows it, for bHide True or False.
    Public Sub TaskBarHideShow(ByVal bHide As Boolean)
    End Sub

    Public Sub Create_ErrorLogFileName()
        ' Must run before other logging. Until then Add_to_ErrorLogFileName writes to the relative
        ' name in the current directory.
        sErrorLogFileName = Appldir & "\ErrorsLog.txt"
        Add_to_ErrorLogFileName(sApplicationName & " started")
    End Sub

    Public Sub Add_to_ErrorLogFileName(ByVal s As String)
        Try
            ' Any write failure is swallowed, so logging never raises. The "/" in the pattern is
            ' replaced by the current culture's date separator.
            IO.File.AppendAllText(sErrorLogFileName, Now.ToString("dd/MM/yyyy HH:mm:ss ") & s & vbCrLf)
        Catch
        End Try
    End Sub

    ' Day, month abbreviation and year, then hour, minute and second, e.g. "5_Mar_2024_14_07_09".
    Public Function GetAutoDateTimeName(ByVal TodayDate As Date) As String
        ' The "_" at index 0 lets TodayDate.Month (1 to 12) index the array directly. Day and year
        ' are not padded; hour, minute and second are padded to two digits.
        Dim arrMonth() As String = {"_", "Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"}
        Return TodayDate.Day & "_" & arrMonth(TodayDate.Month) & "_" & TodayDate.Year & "_" & Format(TodayDate.Hour, "00") & "_" & Format(TodayDate.Minute, "00") & "_" & Format(TodayDate.Second, "00")
    End Function

    Public Function gWarningBeforeExit(ByVal frm As Form, ByVal s As String) As Boolean
        ' s is joined straight onto the fixed question, so it needs its own leading space or line
        ' break. Button2 makes No the default, so pressing Enter does not exit.
        Dim r As DialogResult = MessageBox.Show(sAreUsureUwant2ExitFromLCW & s, "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
        ' Repaints the form once the dialog has closed over it.
        frm.Refresh()
        Return r = DialogResult.Yes
    End Function

    Public Sub Do_End_Application(Optional ByVal bLog As Boolean = False)
        If bLog Then Add_to_ErrorLogFileName("End Application")
        ' A failure to close the port is ignored, so End is always reached. End stops the process
        ' at once, and nothing after this call runs.
        Try
            m_CommPort.Close()
        Catch
        End Try
        End
    End Sub

    ' Enables or disables a flat button with the same colours as the Save button.
    Public Sub Do_mm_button_Enabled(ByVal btn As NineRays.Win.Widgets.MultimediaButton, ByVal FT As Boolean)
        btn.Enabled = FT
        ' Enabled gets black text on LightSteelBlue. Disabled gets LightGray text on White.
        If FT Then
            btn.ForeColor = Color.Black : btn.FaceColor = Color.LightSteelBlue
        Else
            btn.ForeColor = Color.LightGray : btn.FaceColor = Color.White
        End If
    End Sub

    ' Steps to the next slower rate of New_Baudrate_Value for a serial (SCI) port; False after the last one or on another port.
    Public Function Do_New_Baudrate(ByVal port As Integer) As Boolean
        ' Works only when sShortPortName contains "SCI port COM" followed by the port number; for
        ' port 3 that is "SCI port COM3". For any other port it returns False without changing the
        ' rate.
        If sShortPortName.IndexOf("SCI port COM" & port) < 0 Then Return False
        ' IndexOf gives -1 for a rate not in the table, which makes the next index 0 (115200).
        ' From 19200 at index 4 the next is index 5, 14400.
        New_Baudrate_Index = Array.IndexOf(New_Baudrate_Value, iBaudRateCur) + 1
        ' Passing 4800, the last entry at index 7, shows the message and resets New_Baudrate_Index
        ' to 0. iBaudRateCur is left at 4800.
        If New_Baudrate_Index > 7 Then
            MessageBox.Show("Board does not respond." & vbLf & vbCr & " Try to reset the board, or" & vbLf & vbCr _
                & " disconnect the board from PC's serial port and connect it to the PC's USB port.", "Communication problem", MessageBoxButtons.OK, MessageBoxIcon.Information)
            New_Baudrate_Index = 0
            Return False
        End If
        iBaudRateCur = New_Baudrate_Value(New_Baudrate_Index)
        zast.ProgressBar1.Visible = True
        ' Advances zast's ProgressBar1 by 10 only while the result stays below Maximum. With
        ' Maximum 100, Value 85 becomes 95, but Value 90 stays at 90.
        If zast.ProgressBar1.Value + 10 < zast.ProgressBar1.Maximum Then zast.ProgressBar1.Value += 10
        Return True
    End Function

End Module
