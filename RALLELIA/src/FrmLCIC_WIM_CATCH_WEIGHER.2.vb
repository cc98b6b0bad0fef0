' Runs the form's one-time startup: it checks the decimal symbol, picks serial or USB-device
' communication from a driver file and a marker file, finds a port where the board answers a "V"
' command, then reads the board's parameters, prepares the controls and starts the main timer
' loop. Activated_form_Flag limits the startup to one run, and Caption_defined_Flag limits the
' caption to one build. The shared m_CommPort is closed and reopened by several of the methods,
' and each of them closes it before opening. Is_LCIC_Port is the probe used by both the startup
' loop and Init_Ports, and it leaves the board's reply in sCard_version, which the startup then
' parses to choose the parameter group. The remaining routines deal with lost communication by
' asking the user and reopening the port, and switch the weight display between the numeric
' display and an overflow or underflow label.
Option Strict Off
Option Explicit On
Imports System.io 
Imports System.Math

Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Activated is raised every time the form gains focus, so the body only does work until
	''' Activated_form_Flag is set near its end; an exit before that point lets the whole startup
	''' run again on the next activation.
	''' </summary>
	Private Sub FrmRALLELIA_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
		
		Dim h_pos_x As Integer
        Dim s, spom As String
        Dim sSelFileName As String
        Dim SelFileHand As Integer
		
        If Activated_form_Flag Then
            Exit Sub
        End If

        Me.Text = sApplicationName
        Create_ErrorLogFileName()
        ' The relative path points to the parent of the current working directory. This marker
        ' file records an earlier choice to use the serial port only, so the missing-driver
        ' question is not asked again.
        sSelFileName = ".." & "\" & "UseSerialPortOnly.txt"

        ContinueMode = True

        ' The form stays hidden while the zast splash form shows the startup progress; it is made
        ' visible only after all board data has been read.
        Me.Visible = False

        zast.Show()
        zast.Refresh()

        DecSym = Get_DecSymbol()

        ' StrComp returns 0 only for an exact match. Any other decimal symbol stops the
        ' application, because culture-sensitive conversions such as CSng on board replies and
        ' text boxes are used later.
        If StrComp(DecSym, ".") <> 0 Then
            System.Windows.Forms.MessageBox.Show("The decimal symbol in your System (Regional and Language Options/Customize) is not '.'" & LF_CR & "This version supports only '.' decimal symbol." & LF_CR & "You may change the 'Decimal symbol' to '.' and the 'Digit grouping symbol' to ',' " & LF_CR & "and then try to run this utility again." & LF_CR & "(If there is no '.' or ',' in the pop-up list, type it using your keyboard.)" & LF_CR & "Please make sure that this change won't harm any of your other applications.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Call Do_End_Application()
        End If


        toolTip1 = New ToolTip()

        toolTip1.AutoPopDelay = ciChW_sismaLimitTime
        toolTip1.InitialDelay = 100
        toolTip1.ReshowDelay = ci_MaxItemsLastGraph

        Timer_counter = 100

        Me.Visible = False

        LbLHeard.Text = LcicHaed
        Driver_TYPE = GetLCIC_Driver_Type()

        ' "USB" collects the serial numbers of the connected devices; "COM" goes straight to port
        ' setup. Any other value, including "NONE" and the Nothing returned after an exception in
        ' GetLCIC_Driver_Type, falls through to the marker-file check.
        Select Case Driver_TYPE
            Case "USB"
                GetUSB_Serial_Numbers()
            Case "COM"
                GoTo NewPath
            Case Else
                ' With no marker file, the user chooses: No ends the application, and Yes switches
                ' to serial mode and writes the marker file so the question is skipped on later
                ' runs.
                If File.Exists(sSelFileName) = False Then
                    Dim pressedButton As DialogResult = MessageBox.Show("LCIC driver is not installed." & vbCrLf & "In this case you can't use a USB port to communicate LCIC-WIM with PC." & vbCrLf & "Options:" & vbCrLf & _
                        "        Visit our site: http://www.vendor.example to read manual how to install LCIC driver." & vbCrLf & _
                        "        Click 'Yes' if you want to use Serial Communicatons Port only." & vbCrLf & _
                        "        Click 'No' to terminate the application.", _
                    "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

                    If pressedButton = DialogResult.No Then
                        m_CommPort.Close()
                        Call Do_End_Application()
                    Else
                        Driver_TYPE = "COM"
                        SelFileHand = FreeFile()
                        FileOpen(SelFileHand, sSelFileName, OpenMode.Output)

                        PrintLine(SelFileHand, "UseSerialPortOnly")
                        FileClose(SelFileHand)
                    End If

                Else
                    Driver_TYPE = "COM"
                End If
        End Select
NewPath:
        ' The port type stored on m_CommPort chooses the open path in IsPortAvailable and
        ' Is_LCIC_Port: a plain port number for "COM", or a serial number from Serial_Number for
        ' any other type.
        m_CommPort.sPortType = Driver_TYPE

        ' 999 acts as a sentinel for "no RS-485 address chosen". While it holds, the port read
        ' from the file is accepted and saved without being probed.
        iFirstRS485Address = 999

        Dim iTryPort As Integer = 11

        ' Each pass reads a port number from the port selection form. A number from 1 to 255 is
        ' either accepted or probed; a failed probe marks that port as not being the board and
        ' shows the port list again before the next pass. A number outside 1 to 255 ends the loop
        ' with no new port.
        Do
            iTryPort = F_SEL_PRT.Get_Port_NumberFromFile()

            If iTryPort >= 1 And iTryPort <= 255 Then
                iFirstRS485Address = iFirstRS485Address
                If iFirstRS485Address = 999 Then
                    m_LCICPort = iTryPort

                    F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                Else
                    If F_SEL_RS485Address Is Nothing Then

                    Else
                        F_SEL_RS485Address.Hide()
                    End If

                    zast.ProgressBar1.Value = 10
                    If Is_LCIC_Port(iTryPort) Then
                        MasterForm_Flag = True
                        m_LCICPort = iTryPort

                        F_SEL_PRT.Save_LastPort_Config(m_LCICPort)

                        zast.ProgressBar1.Value = 20
                        Exit Do
                    Else

                        MessageBox.Show("This port is not connected to LCIC-WIM." & vbCr & "Select, please, another port ", "Error", MessageBoxButtons.OK)
                        F_SEL_PRT.COMM_PortsNotLCIC_WIM(iTryPort) = 1
                        F_SEL_PRT.ShowPorts(0)
                        F_SEL_PRT.btnUserAction.Text = "Click when disconnected"
                        F_SEL_PRT.btnStart.Enabled = False
                        F_SEL_PRT.ManualSelectedPort_flag = False
                    End If
                End If

            Else
                Exit Do
            End If
        Loop

        GrRejectTypes.BackColor = BackColor4Rejects
        GrOutputsTiming.BackColor = BackColor4Rejects

        ' A mode string containing "V4." replaces the "CAW-mode" placeholder in the title and
        ' yields a numeric version, for example "V4.12" gives Substring(1) = "4.12", and 1000 ×
        ' 4.12 gives 4120.
        s = Me.Text
        If StrComp(sCard_VersionfromMode, "") <> 0 Then
            If sCard_VersionfromMode.IndexOf("V4.") >= 0 Then
                If s.IndexOf("CAW-mode") >= 0 Then

                    s = s.Replace("CAW-mode", sCard_VersionfromMode)
                    spom = sCard_VersionfromMode.Substring(1)
                    If IsNumeric2(spom) Then
                        iCard_VersionfromMode = CInt(1000 * CSng(spom))
                    End If
                    Me.Text = s

                End If
            End If
        End If

        With F_SEL_PRT
            .Top = 0
            .Left = 480
        End With

        LbLBaudRate.Text = iBaudRateCur
        LbLShortPortName.Text = sShortPortName


        ' A carriage return after the first character means the version reply is more than one
        ' line, and the board is rejected. End stops the process at once, without running the
        ' form's closing events.
        h_pos_x = sCard_version.IndexOf(ControlChars.Cr)
        If h_pos_x > 0 Then
            System.Windows.Forms.MessageBox.Show("This application does not support this board." & vbCrLf & "The application will terminate.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End
        End If

        ' When the marker sits at index 4 or later, the four characters from index 10 are read as
        ' the version. For a reply whose version digits start at index 10, such as "3.05", the
        ' result is 3.05.
        h_pos_x = sCard_version.IndexOf("-WIM/V")
        If h_pos_x >= 4 Then

            spom = sCard_version.Substring(10, 4)

            fCard_version = Convert.ToSingle(spom)

        Else
            If sCard_version.IndexOf("CAW-mode") < 0 Then
                System.Windows.Forms.MessageBox.Show("This application does not support this board." & vbCrLf & "The application will terminate.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End
            End If
        End If

        zast.ProgressBar1.Value = 20

        Init_ReadAfterSave_Flag(1)


        ' The first 11 characters end with the major version digit and choose which parameter
        ' group is set up. Version 1 needs nothing, and version 4 also stores the version × 1000,
        ' so "4.20" from index 10 gives 4200.
        spom = sCard_version.Substring(0, 11)

        Select Case spom
            Case "LCIC-WIM/V1"

            Case "LCIC-WIM/V2"
                Call Set_Gr_CowParam()
            Case "LCIC-WIM/V3"
                Call Set_Gr_WimParam()
            Case "LCIC-WIM/V4"
                Call Set_Gr_CW_Param()
                spom = sCard_version.Substring(10)
                If IsNumeric2(spom) Then
                    iCard_VersionfromMode = CInt(1000 * CSng(spom))
                End If


            Case "LCIC-WIM/V5"
                Call Set_Gr_CW_WAM_Param()

        End Select

        zast.ProgressBar1.Value = 30

        ' Both error-display targets point at the working label before the board reads start, so
        ' messages from those reads appear there.
        ErrorHiControl = LBLWork
        ErrorLoControl = LBLWork
        Call Read_CHW_MaxLoad()
        Call Read_Param_from_Board()

        Call Read_ChW_sisma()
        ' The static calibration range runs from the maximum load read from the board down to the
        ' zero-max text box value. CSng throws if that text box is not numeric.
        f_StaticWeightCalib_Max = fMaximumLoad
        f_StaticWeightCalib_Min = CSng(txtZeroMax.Text)

        Call Read_CAW_Parameters()

        Flag_Board_must_to_do_Reset = False
        Call Init_CAW_Interface()

        Call Do_Log_User_Actions()

        Activated_form_Flag = True
        lblErrMessage.Text = ""
        SaveToBoardCounter = 0
        ' The overflow label is placed exactly over the digital weight display, so Overflow_test
        ' can swap their visibility without moving anything on screen.
        LbLWeight.Left = DLED_CurWgt.Left
        LbLWeight.Width = DLED_CurWgt.Width
        Call Create_Coll()
        Call Create_RejectColl()

        Call Are_data_Invalid()
        Call ChkAutoCorrection__Click()

        Me.Top = 0
        Me.Left = 0


        Me.Visible = True

        zast.Hide()
        F_SEL_PRT.Close()
        Me.Focus()
        A2D_WGT_Flag = True

        Activated_form_End_Flag = True


        txtWgt_is_Upper.Text = 0
        txtWgt_is_Normal.Text = 0
        txtWgt_is_Lower.Text = 0
        Init_data_For_VirtKeyBoard()
        Call Do_btnSaveToBord_Enabled2(False)
        GrTiming.Text = "Times of Last Box (ms)"
        toolTip1.SetToolTip(Me.btnSuspendResume, csClick_Stop_to_run_other_appl)

        spom = "MEST = Minimum Empty Scale Time (before 'Zero upon Sensor IN')"
        toolTip1.SetToolTip(Me.txtZeroUponSensorIN, spom)
        toolTip1.SetToolTip(Me.LbLMEST, spom)

        btnLoggingSave.Enabled = False
        btnLoggingStart.Enabled = True
        btnLoggingClear.Enabled = False
        btnLoggingPauseCont.Enabled = False
        btnShowDetails.Text = csLast_BOX
       
        If Validation_Test_Before_save2board() = False Then
        End If

        ' StartErrTextBox holds a control that failed validation. Operation is toggled and focus
        ' moves to that control. Setting its text to "??" and back raises TextChanged twice, so
        ' its handlers run again with the original value.
        If Not IsNothing(StartErrTextBox) Then
            Call Start_Stop_Operate()
            Call GetTabIndex(StartErrTextBox)

            Dim ss As String = StartErrTextBox.Text
            StartErrTextBox.Text = "??"
            StartErrTextBox.Text = ss
        End If
        ' This must come last, because it reopens the port on m_LCICPort and enables the main
        ' timer that polls the board.
        Call do_A2D_WGT()

    End Sub

    ''' <summary>
    ''' ciFilter_Max underscores form the initial serial-number and description buffers passed to
    ''' FT_GetDeviceInfoDetail. FT_CreateDeviceInfoList sets NumDevs, and Serial_Number is filled
    ''' from index 0, so port number p later uses Serial_Number(p - 1).
    ''' </summary>
    Private Sub GetUSB_Serial_Numbers()
        Dim i As Integer
        Dim ft As Integer
        Dim iFlags, iType, iID, iLocId, iHandle As Integer
        Dim s0, spom As String

        For i = 1 To ciFilter_Max
            spom = spom & "_"
        Next i

        s0 = spom

        ft = COMport_DirectUSB.FT_CreateDeviceInfoList(NumDevs)
        For i = 0 To NumDevs - 1
            ft = COMport_DirectUSB.FT_GetDeviceInfoDetail(i, iFlags, iType, iID, iLocId, spom, s0, iHandle)
            Serial_Number(i) = spom
        Next i


    End Sub


	''' <summary>
	''' Returns "COM" when the first driver file exists under the Windows drivers folder, and "NONE"
	''' when it does not. If an exception occurs, it shows "Stop 1" and returns Nothing.
	''' </summary>
	Private Function GetLCIC_Driver_Type() As String
		Const csDRIVER_FOLDER_NAME As String = "\System32\Drivers\"
		Dim p_WorkingDir_Name As String
		Dim iDirBufSize As Integer = 255
		Dim t_POS_X As Integer
		Dim slldrive_Driver_File As String
		Dim sVirtCom_Driver_File As String

		Try

			For t_POS_X = 1 To 255 ' Init Empty variable "p_Working_Dir_Name" buffer for GlobalConsts.GetWindowsDirectory function
				p_WorkingDir_Name = p_WorkingDir_Name & Chr(0)
			Next 

            ' GetWindowsDirectory writes a NUL-terminated path into the 255-character buffer.
            ' Cutting the string at the first Chr(0) leaves only the path.
            GlobalConsts.GetWindowsDirectory(p_WorkingDir_Name, iDirBufSize)

            t_POS_X = p_WorkingDir_Name.IndexOf(Chr(0))

			p_WorkingDir_Name = p_WorkingDir_Name.Substring(0, t_POS_X)

			t_POS_X = p_WorkingDir_Name.Length

			slldrive_Driver_File = p_WorkingDir_Name & csDRIVER_FOLDER_NAME & "FTSER2K.SYS"

			sVirtCom_Driver_File = p_WorkingDir_Name & csDRIVER_FOLDER_NAME & "FTD2XX.SYS"


            If File.Exists(slldrive_Driver_File) = True Then
                Detected_Driver = " (detected: VCP (Virtual COM Port) Driver)"
                Me.Text = Me.Text & Detected_Driver

                GetLCIC_Driver_Type = "COM"
            Else
                GetLCIC_Driver_Type = "NONE"
            End If

		Catch exp As Exception
            sCurrentStopMessage = "Stop 1"

            System.Windows.Forms.MessageBox.Show(sCurrentStopMessage, "Critical error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try

    End Function
	
	''' <summary>
	''' With a remembered port, only that port is probed, and success sets m_IsLCICFound and
	''' m_LCICPort. Otherwise the port list is filled by CheckForPorts. In every other case the
	''' function returns False, its default value.
	''' </summary>
	Private Function Init_Ports() As Boolean

        If Last_LCIC_Port > 0 Then
            RealMaxNumberOfPorts = Last_LCIC_Port
            If Is_LCIC_Port(RealMaxNumberOfPorts) Then
                m_IsLCICFound = True
                m_LCICPort = RealMaxNumberOfPorts
                Init_Ports = True
            Else
            End If


        Else
            CheckForPorts()

        End If

    End Function

    ''' <summary>
    ''' The list items are numbered from 1 ("COM1", "USB1", …) but checked by the 0-based index x -
    ''' 1. RealMaxNumberOfPorts ends as the highest port number that opened. DoEvents keeps the form
    ''' responsive while the items are added.
    ''' </summary>
    Private Sub CheckForPorts()
        Dim x As Integer
        Dim MaxNumberOfPorts As Integer

        If StrComp(m_CommPort.sPortType, "COM") = 0 Then
            MaxNumberOfPorts = cMaxNumberOfPorts

            PortType = "COM"
        Else
            MaxNumberOfPorts = NumDevs
            PortType = "USB"
        End If

        For x = 1 To MaxNumberOfPorts
            Call clstPorts.Items.Add(PortType & x, False) 'Fill the available Comm Ports
            Application.DoEvents()
        Next

        For x = 1 To MaxNumberOfPorts
            If IsPortAvailable(x) Then
                Call clstPorts.SetItemChecked(x - 1, True) 'Enable port that is available
                RealMaxNumberOfPorts = x
            Else
                Call clstPorts.SetItemChecked(x - 1, False) 'Disable port that is not available
            End If
        Next

    End Sub

    ''' <summary>
    ''' A port counts as available when it opens and closes without an exception; any exception
    ''' counts as unavailable.
    ''' </summary>
    Private Function IsPortAvailable(ByVal ComPort As Integer) As Boolean
        
        Try
            If StrComp(m_CommPort.sPortType, "COM") = 0 Then
                m_CommPort.Open(ComPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Else
                m_CommPort.SerialNumber = Serial_Number(ComPort - 1)
                m_CommPort.Open(ComPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            End If

            m_CommPort.Close()
            Return True  'Port is available

        Catch ex As Exception
            Return False  'Port is not available
        End Try

    End Function

    ''' <summary>
    ''' Sends "V" and reads the reply into sCard_version. A reply whose first character is not "V"
    ''' is judged by Test_1st_Char: -10 or 1 resends, then tries a new baud rate and restarts; 0
    ''' ends the process; 9 accepts the reply; any other result returns False. Communication errors
    ''' go to the inner catch, and failure to open goes to the outer catch.
    ''' </summary>
    Public Function Is_LCIC_Port(ByVal port As Integer) As Boolean
        ' Declared above the restart label, so the address retry count carries over when the probe
        ' restarts with a new baud rate within one call.
        Dim iActivateNewAddress_RepeatCounter As Integer
ReStart_CountOfPorts:

        m_LCICPort = port

        Dim e As Integer
        Dim str_delta, x As Short
        Dim spom, s_Device_Title As String
        Dim pressedButton As DialogResult

        TimeoutCounter = 0
        Try
            m_CommPort.Close()
            If StrComp(m_CommPort.sPortType, "COM") = 0 Then
                m_CommPort.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Else
                m_CommPort.SerialNumber = Serial_Number(port - 1)
                m_CommPort.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            End If

WriteCommand:
            Try
                Do
                    m_CommPort.ClearInputBuffer()

                    ' A "USB" port name without "USB2SCI" uses address 0 directly and skips RS-485
                    ' activation. "USB2SCI" with no address form first scans for RS-485 addresses.
                    ' On a serial port, SerialPortAddr0_FLag also selects address 0.
                    If sShortPortName.IndexOf("USB") >= 0 Then
                        If sShortPortName.IndexOf("USB2SCI") < 0 Then 'Use USB virtual COM port
                            iFirstRS485Address = 0
                            GoTo RS485Address0
                        ElseIf F_SEL_RS485Address Is Nothing Then
                            Dim rr As Integer
                            rr = F_SEL_PRT.Scan_RS_485_Address()
                        End If

                    ElseIf SerialPortAddr0_FLag Then
                        GoTo RS485Address0
                    End If

Again_RS_485_Test:
                    ' A result of 0 or more means the address answered. A negative result is
                    ' retried after a delay of cAChW_Sisma, so the fourth consecutive failure
                    ' (counter 4 > 3) gives up, shows the address form and returns False.
                    iActivateNewAddress = ActivateNewAddress_New(iFirstRS485Address)


                    If iActivateNewAddress >= 0 Then
                        GoTo TestAndGood_address


                    Else

                        iActivateNewAddress_RepeatCounter += 1
                        If iActivateNewAddress_RepeatCounter > 3 Then
                            sFirstRS485Address = iFirstRS485Address
                            MessageBox.Show("No response from address " & sFirstRS485Address & vbLf & vbCr & _
                            "Please select another address.", "Attention!!!", MessageBoxButtons.OK)
                            F_SEL_RS485Address.Visible = True
                            iPrev_RS485Address = iPrev_RS485Address
                            Is_LCIC_Port = False
                            Exit Function
                        End If

                        DoEventsAndDelay(cAChW_Sisma)
                        GoTo Again_RS_485_Test
                    End If


TestAndGood_address:
                    CurrRS485Address = iFirstRS485Address


                    Update_RS485Address(iFirstRS485Address)
                    If F_SEL_RS485Address Is Nothing Then

                    Else
                        F_SEL_RS485Address.Hide()
                    End If

RS485Address0:

                    m_CommPort.WriteCOM("V")

                    System.Threading.Thread.Sleep(100)
                    Application.DoEvents()
                    ' TimeoutCounter counts the "V" commands since the last restart. In the -10 or
                    ' 1 case the retry continues while the counter is below 5, so the fifth
                    ' unanswered command changes the baud rate. The timeout catch allows fewer
                    ' sends, retrying only while the counter is below 3.
                    TimeoutCounter += 1


                    e = m_CommPort.ReadCOM(20)


                    sCard_version = m_CommPort.InputStreamString
                    str_delta = 9
                    ' An empty reply makes Substring throw. That exception matches none of the
                    ' messages tested in the catch, so the port is closed and False is returned.
                    spom = sCard_version.Substring(0, 1)
                    If StrComp(spom, "V") = 0 Then

                    Else

                        Select Case Test_1st_Char(spom)

                            Case -10, 1
                                If TimeoutCounter < 5 Then
                                    GoTo WriteCommand
                                End If
                                m_CommPort.Close()

                                If Do_New_Baudrate(port) Then
                                    GoTo ReStart_CountOfPorts
                                End If

                            Case 0
                                End

                            Case 9
                                str_delta = 9

                            Case Else
                                m_CommPort.Close()
                                Is_LCIC_Port = False

                                Exit Function
                        End Select
                    End If
                    Exit Do
                Loop

                ' The caption is built once. A "(detected: …)" suffix found after position 0 is
                ' moved to the end, so "App (detected: X)" becomes "App " plus the version text,
                ' the reply and " (detected: X)". When IndexOf returns -1, the text is simply
                ' appended.
                If Not Caption_defined_Flag Then
                    spom = Me.Text
                    x = spom.IndexOf("(detected:")

                    If spom.Length > x Then
                        If x > 0 Then
                            s_Device_Title = " " & spom.Substring(x)
                            Me.Text = spom.Substring(0, x) & "V2.02, Card-Version " & sCard_version

                        Else
                            Me.Text = spom & " V2.02, Card-Version " & sCard_version

                        End If
                    Else
                        Me.Text = spom & " V2.02, Card-Version " & sCard_version
                    End If
                    Me.Text = Me.Text & s_Device_Title
                    Caption_defined_Flag = True

                End If
                ' The four characters after index str_delta are the version. For "3.05", CInt
                ' rounds to 3, which differs from 4, so Valid_Version_Test runs; values from 3.5
                ' up to 4.5 round to 4 and skip it.
                If IsNumeric2(sCard_version.Substring(str_delta + 1, 4)) Then
                    fCard_version = CSng(sCard_version.Substring(str_delta + 1, 4))
                    If CInt(fCard_version) <> 4 Then
                        Valid_Version_Test(sCard_version)
                    End If
                Else
                End If

                m_CommPort.ClearInputBuffer()
                Is_LCIC_Port = True
                Exit Function
            Catch exp As Exception
                ' The error is chosen by its message text. A timeout resends while the counter is
                ' below 3, then tries a new baud rate, then gives up. ReadFile and write errors
                ' try a new baud rate. Any case that does not restart ends by closing the port and
                ' returning False.
                If StrComp(exp.Message, "Read Error: Timeout error") = 0 Then

                    If TimeoutCounter < 3 Then
                        GoTo WriteCommand

                    ElseIf Do_New_Baudrate(port) Then
                        GoTo ReStart_CountOfPorts
                    Else
                        MsgBox("Could not open " & port & " port. Try to reset the board.", , Me.Text)
                        Is_LCIC_Port = False
                        Exit Function
                    End If

                ElseIf StrComp(exp.Message, "Read Error: ReadFile error 0") = 0 Then

                    If Do_New_Baudrate(port) Then
                        GoTo ReStart_CountOfPorts
                    End If
                End If

                If exp.Message.IndexOf("Write Error - Bytes Written ") >= 0 Then

                    If Do_New_Baudrate(port) Then
                        GoTo ReStart_CountOfPorts
                    End If
                End If

                m_CommPort.Close()
                Is_LCIC_Port = False
                Exit Function
            End Try
        Catch ex As Exception
            ' This runs when opening the port fails. The port is unchecked in the list only if the
            ' list holds that many items. Without RS-485 addressing, the user may retry (returns
            ' False) or end the process.
            If clstPorts.Items.Count > port - 1 Then
                clstPorts.SetItemChecked(port - 1, False)
            End If
            If RS485address_Flag Then
                MsgBox("Could not open " & port & " port with address " & CurrRS485Address.ToString(), , Me.Text)
            Else
                pressedButton = MessageBox.Show("Could not open " & port & " port." & vbLf & vbCr & "Possible problem: the board is in use by another application." & vbLf & vbCr & "Click 'Yes' to retry or 'No' to teminate program.", "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                If pressedButton = DialogResult.No Then
                    End
                End If
            End If
            Is_LCIC_Port = False
        End Try

    End Function

    ''' <summary>
    ''' Reopens the board port and initialises the weight reading before the first pass of the main
    ''' loop. Exceptions outside the inner pass leave i_Retval set and the timer possibly disabled.
    ''' </summary>
    Private Sub do_A2D_WGT()
        Dim i_Retval As Integer

        Try
            m_CommPort.Close()

            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)

            Init_ExtFTR_WGT()

            ' If the first pass of the loop fails, the error is logged and the timer still starts the
            ' loop, whose passes handle port errors themselves.
            Try
                Try

                    Call Do_mainLoop_Start()
                    Call Do_Big_V()

                Catch exp As Exception
                    Add_to_ErrorLogFileName(sModule & " do_A2D_WGT: " & exp.Message)
                End Try

                TimerMainLoop.Enabled = True

            Catch exp As Exception
                i_Retval = 3

            End Try
        Catch exp As Exception
            i_Retval = 4
        End Try
    End Sub

    ''' <summary>
    ''' A write-count error means the card is absent, and the process ends; any other error tries to
    ''' reactivate the RS-485 address.
    ''' </summary>
    Private Sub CommunicationTest(ByVal exp As Exception)
        Dim x As Integer
        Dim spom As String

        spom = exp.Message

        x = spom.IndexOf("Write Error - Bytes Written ")

        If x >= 0 Then
            System.Windows.Forms.MessageBox.Show("Card not connected", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End
        Else
            If Activate485_adress() Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' Yes ends the application; No reopens the same port with the current baud rate so polling can
    ''' continue.
    ''' </summary>
    Private Sub CommunicationTest2(ByVal s As String)
        Dim pressedButton As DialogResult = _
           System.Windows.Forms.MessageBox.Show("Card not connected. Do you wish terminate application? " & s, "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

        If pressedButton = DialogResult.Yes Then
            Call Do_End_Application()
        Else
            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
        End If
    End Sub

    ''' <summary>
    ''' The buttons are reversed compared with CommunicationTest2: Yes terminates and No retries.
    ''' The retry waits 20 × 200 ms, about 4 seconds, with DoEvents so the form stays responsive,
    ''' and then reopens the port.
    ''' </summary>
    Private Sub USBCommunicationTest(ByVal s As String)

        m_CommPort.Close()

        Dim pressedButton As DialogResult = _
           System.Windows.Forms.MessageBox.Show("No response from card. Check connection and: Click 'No' to retry or 'Yes' to terminate application" & s, "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

        Me.Refresh()
        If pressedButton = DialogResult.Yes Then
            Call Do_End_Application()
        Else
            For x As Integer = 1 To 20
                Delay(200)
                Application.DoEvents()
            Next
            m_CommPort.Close()

            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
        End If
    End Sub


    ''' <summary>
    ''' The converter reading is compared with ±8388408: for example, 8388500 shows the overflow
    ''' text and hides the digital display, while 1000 clears the label and shows the display.
    ''' Overflow_Flag keeps the result for other code.
    ''' </summary>
    Private Sub Overflow_test(ByVal a2d As Integer)

        Overflow_Flag = True
        If a2d >= 8388408 Then
            LbLWeight.Text = csOverflow
        ElseIf a2d <= -8388408 Then
            LbLWeight.Text = csUnderflow
        Else
            LbLWeight.Text = ""
            Overflow_Flag = False
        End If


        If Overflow_Flag Then
        Else
        End If

        LbLWeight.Visible = Overflow_Flag
        DLED_CurWgt.Visible = Not LbLWeight.Visible

        If bo_Analog_Output_Frm_is_Open Then
        End If

    End Sub
    ''' <summary>
    ''' True hides the overflow label and shows the digital display; False shows the label with
    ''' whatever text it last held.
    ''' </summary>
    Private Sub Do_Overflow_disable(ByVal FT As Boolean)

        Overflow_Flag = Not FT

        LbLWeight.Visible = Overflow_Flag
        DLED_CurWgt.Visible = Not LbLWeight.Visible

    End Sub

End Class
