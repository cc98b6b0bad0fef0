' The program-wide module that the MELRINIA forms share.
Public Module GlobalConsts
    Public Declare Function GetTickCount Lib "KERNEL32" () As Integer
    Public Declare Function BringWindowToTop Lib "user32" (ByVal hWnd As Integer) As Integer
    Public Declare Function GetWindowsDirectory Lib "KERNEL32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    Public Master_M_Form As A2d_Weight
    Public Frm_ReduceThreshold As FrmReduceThreshold
    ' The port forms' default instances, the ones their unqualified names reach.
    Public ReadOnly Property F_SEL_PRT As F_SEL_PRT
        Get
            Return My.Forms.F_SEL_PRT
        End Get
    End Property
    Public ReadOnly Property F_SEL_RS485Address As F_SEL_RS485Address
        Get
            Return My.Forms.F_SEL_RS485Address
        End Get
    End Property

    ''' <summary>
    ''' Captured once when the module first loads, so later changes of the current folder do not
    ''' move it; the relative names LastPort.txt and the log files still resolve against whatever
    ''' folder is current when they are used.
    ''' </summary>
    Public Appldir As String = CurDir()
    Public Const sAreUsureUwant2ExitFromLCW As String = "Are you sure you want to exit?"
    Public Const csSend_Filters_To_Board As String = "Send_Filters_To_Board.txt"
    Public Const csCloseGraph As String = "CloseGraph.txt"

    Public sFileNameLog As String = "LogFile.txt"
    Public Const sErrorLogFileName As String = "ErrorsLog.txt"
    Public iFnumLog As Integer
    Public sCurrentStopMessage As String = ""

    Public ContinueMode As Boolean
    Public Driver_TYPE As String
    Public MasterForm_Flag2 As Boolean
    Public Virtual_LCIC_Flag As Boolean
    Public Caption_defined_Flag As Boolean
    Public Flag_Filters_to_Board As Boolean
    Public Flag_Ivalid_Try_to_Close_FBF_Form As Boolean
    Public iMin_TS As Integer = 20

    ''' <summary>
    ''' Get_Port_NumberFromFile starts from this value when LastPort.txt gives no baud rate, then
    ''' replaces it with the combo box choice, which falls back to 115200 when the value is not
    ''' listed.
    ''' </summary>
    Public iBaudRateCur As Integer = 115200
    Public iBaudRateCurPC As Integer = 115200
    Public iBaudRateCurBrd As Integer = 115200
    Public iPortBufferSize As Integer = 4096
    Public New_Baudrate_Index As Integer
    Public New_Baudrate_Value() As Integer = {115200, 57600, 38400, 28800, 19200, 14400, 9600, 4800}
    Public sShortPortName As String = ""

    ''' <summary>
    ''' Stays 999 until Get_Port_NumberFromFile sets it; that method turns anything outside 0..64
    ''' into 0, and 0 means a board on a direct line.
    ''' </summary>
    Public iFirstRS485Address As Integer = 999
    Public sFirstRS485Address As String = "0"
    Public iPrev_RS485Address As Integer
    Public iDefault_Active_Address As Integer = 1
    Public giMaximalAddress As Integer = 64
    Public TotalAddressNumber As Integer
    Public TotalAddressNumberMax As Integer = 64
    Public iEnd1_or_Ignore0 As Integer = 1
    Public SerialPortAddr0_FLag As Boolean
    Public New_address_Flag As Boolean
    Public Flag_UserStoppedAddressScanning As Boolean
    ''' <summary>
    ''' F_SEL_RS485Address starts every address box as ColUnchecked and turns a box
    ''' ColChecked_And_Detected when the bus scan reply names it.
    ''' </summary>
    Public ColChecked_And_Detected As Color = Color.LightGreen
    Public ColChecked_And_Not_Detected As Color = Color.Salmon
    Public ColUnchecked As Color = SystemColors.Control

    ''' <summary>
    ''' Write_After_Filters_File prints slots 0..iCmax as the header; for End_File_Data it prints
    ''' its own rate line at slot 2 and its sample count at slot 9.
    ''' </summary>
    Public Caption_File_Data(20) As String
    Public End_File_Data(20) As String
    Public ResolutionCalib() As String
    Public LastResolutionIndex As Integer
    Public cFileName_tmpPath As String
    Public cFileName_tmp As String

    ' The resolution steps in the order of the board's index (register 5).
    Public Sub Init_Resolution()
        ResolutionCalib = New String() {"0.0001", "0.0002", "0.0005", "0.001", "0.002", "0.005", "0.01", "0.02", "0.05",
                                        "0.1", "0.2", "0.5", "1", "2", "5", "10", "20", "50"}
        ' The table has 18 steps, so the highest index is 17.
        LastResolutionIndex = ResolutionCalib.Length - 1
    End Sub

    Public Sub Delay(ByVal ms As Integer)
        Dim t As Integer = Environment.TickCount
        ' DoEvents lets other events run during the wait, so a handler may run inside a caller's
        ' delay, and Sleep(1) keeps the loop from spinning.
        Do While Environment.TickCount - t < ms
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        Loop
    End Sub

    ' Numeric in the invariant culture that Convert.ToSingle and CInt use here; a trailing CR is allowed.
    Public Function IsNumeric2(ByVal s As String) As Boolean
        Dim f As Double
        If s Is Nothing Then Return False
        ' Trim removes a trailing CR and spaces. Float allows a sign, a decimal point and an
        ' exponent but no thousands separator, so "12.5" & vbCr gives True and "1,000" gives
        ' False.
        Return Double.TryParse(s.Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, f)
    End Function

    Public Sub Add_to_ErrorLogFileName(ByVal s As String)
        Append_Line(sErrorLogFileName, s)
    End Sub

    Public Sub Add_to_LogFile(ByVal s As String)
        Append_Line(sFileNameLog, s)
    End Sub

    Private Sub Append_Line(ByVal sFile As String, ByVal s As String)
        Try
            ' Without a culture argument, "/" in the format becomes the current culture's date
            ' separator. A write that fails is dropped, so logging never throws to the caller.
            IO.File.AppendAllText(sFile, Now.ToString("dd/MM/yyyy HH:mm:ss ") & s & vbCrLf)
        Catch
        End Try
    End Sub

    Public Function Is_file_busy_By_other_Appl(ByVal ex As Exception, ByVal iFnum As Integer, ByVal sFile As String) As Boolean
        ' Only an IOException other than FileNotFoundException, such as a sharing violation,
        ' counts as busy; the handle is then closed and 100 ms pass so the caller can retry.
        If Not TypeOf ex Is IO.IOException OrElse TypeOf ex Is IO.FileNotFoundException Then Return False
        Try
            FileClose(iFnum)
        Catch
        End Try
        Delay(100)
        Return True
    End Function

    Public Sub Do_End_Application(ByVal bLog As Boolean)
        If bLog Then Add_to_ErrorLogFileName("End Application")
        ' End stops the program at once, so the port is closed before it.
        If Master_M_Form IsNot Nothing AndAlso Master_M_Form.m_CommPort IsNot Nothing Then Master_M_Form.m_CommPort.Close()
        End
    End Sub

    Public Function GetOSVersion() As String
        ' Version 5 covers 5.0, 5.1 and 5.2, and all three are reported as "WinXP".
        If Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version.Major = 5 Then Return "WinXP"
        Return Environment.OSVersion.VersionString
    End Function

    Public Function Set_Font_For_Label(ByVal L As Label) As Boolean
        Try
            ' The Font constructor throws when the family has no bold style, and that case returns
            ' False.
            L.Font = New Font(L.Font.FontFamily, L.Font.Size, FontStyle.Bold)
            Return True
        Catch
            Return False
        End Try
    End Function

    ' 1 = normal, 3 = bold and underlined.
    Public Function Get__Font(ByVal c As Control, ByVal iStyle As Integer) As Font
        ' Any style other than 3 gives a regular font.
        If iStyle = 3 Then Return New Font(c.Font, FontStyle.Bold Or FontStyle.Underline)
        Return New Font(c.Font, FontStyle.Regular)
    End Function

    Public Sub Do_button_Enabled(ByVal b As Control, ByVal bOn As Boolean)
        b.Enabled = bOn
        If bOn Then
            b.BackColor = SystemColors.Control
        Else
            b.BackColor = Color.Gainsboro
        End If
    End Sub

    Public Sub Do_Enabled_BTN(ByVal b As NineRays.Win.Widgets.MultimediaButton, ByVal bOn As Boolean)
        b.Enabled = bOn
    End Sub

    Public Sub Beep(ByVal iFreq As Integer, ByVal iDuration_ms As Integer)
        Console.Beep()
    End Sub

    Public Function Get_Date_Time_string(ByVal d As DateTime) As String
        ' InvariantCulture keeps "/" and ":" literal, unlike the log stamp in Append_Line.
        Return d.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

    ' The marker file that tells the graph viewer to close.
    Public Sub CreateCloseGraph()
        ' Any existing marker file is overwritten, and DeleteCloseGraph removes the same path.
        IO.File.WriteAllText(Appldir & "\" & csCloseGraph, "Close")
    End Sub

    Public Sub DeleteCloseGraph()
        If IO.File.Exists(Appldir & "\" & csCloseGraph) Then IO.File.Delete(Appldir & "\" & csCloseGraph)
    End Sub
End Module
