' Handles the auto-stop time entry and detects and probes the LCIC board. GetUSB_Serial_Numbers
' fills Serial_Number through COMport_DirectUSB, and Is_LCIC_Port reads it as Serial_Number(port -
' 1) when the port type is not "COM", so enumeration has to run first for those ports.
' Is_LCIC_Port opens the port, sets up RS-485 addressing where needed, sends "V" and parses the
' reply into sCard_version, fCard_version and iCard_version_EX. It also records m_LCICPort, which
' SendHighSpeedCommand later reopens. GetLCIC_Driver_Type and Is_LCIC_Port both edit the form
' caption, and the second one looks for the "(detected:" text that the first one adds.
Imports SDMan
Imports System
Imports System.Runtime.InteropServices
Imports System.IO
Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Validates the auto-stop time against the inclusive range iMinAutoStop..iMaxAutoStop. Callers
    ''' read the result from txt_AutoStop_Invalid_flag and txt_AutoStop_ErrMsg.
    ''' </summary>
    Private Sub txtAutoStopTime__TextChanged(ByVal sender As Object)
        Dim Recieved As Integer
        ' Edits made before the form is activated are ignored, so the flag and message keep their
        ' earlier values.
        If Not Activated_form_Flag Then Exit Sub

        Try
            ' The text is converted only when Not_number_test returns True; any other result marks
            ' the entry invalid without converting it.
            If Not_number_test(sender) Then
                Recieved = CInt(sender.text)
                ' Both limits are accepted. With limits 5 and 100, the values 5 and 100 pass,
                ' while 4 and 101 turn the box yellow.
                If Recieved < iMinAutoStop Or Recieved > iMaxAutoStop Then
                    sender.BackColor = Color.Yellow
                    txtAutoStopTime.Focus()
                    LBLErrorMessage.Text = "Invalid Data: number out of range [" & iMinAutoStop & " - " & iMaxAutoStop & "]"
                    txt_AutoStop_Invalid_flag = True
                Else
                    txt_AutoStop_Invalid_flag = False
                    LBLErrorMessage.Text = ""
                End If
            Else
                LBLErrorMessage.Text = "Invalid Data"
                txt_AutoStop_Invalid_flag = True
            End If
            txt_AutoStop_ErrMsg = lbLErrorMessage.Text
            ' The validity flag decides whether the other text boxes are blocked. The retry
            ' buttons follow the same flag, but only while iRetry_status is positive.
            Blok_AllTxtBoxes(sender, txt_AutoStop_Invalid_flag)
            If iRetry_status > 0 Then
                Do_button_Enabled(btnRetry, Not txt_AutoStop_Invalid_flag)
                Do_button_Enabled(btnRetryUsersNotes, Not txt_AutoStop_Invalid_flag)
            End If
        Catch ex As Exception
            ' Reached when CInt fails, for example on a value too large for Integer. The entry is
            ' treated as invalid, and the retry buttons are left unchanged.
            txt_AutoStop_Invalid_flag = True
            LBLErrorMessage.Text = "Invalid Data"
            txt_AutoStop_ErrMsg = lbLErrorMessage.Text
            Blok_AllTxtBoxes(sender, txt_AutoStop_Invalid_flag)
        End Try
    End Sub
    ''' <summary>
    ''' Passes only the sender on, so the validation can be called without event arguments.
    ''' </summary>
    Private Sub txtAutoStopTime_TextChanged( _
       ByVal sender As Object, ByVal e As System.EventArgs) _
       Handles txtAutoStopTime.TextChanged
        txtAutoStopTime__TextChanged(sender)
    End Sub
    ''' <summary>
    ''' Stores the serial number of each device, by zero-based index, into Serial_Number. Port
    ''' number 1 in Is_LCIC_Port therefore maps to device 0.
    ''' </summary>
    Private Sub GetUSB_Serial_Numbers()
        Dim Flags As Integer
        Dim ID As Integer
        Dim Type As Integer
        Dim LocID As Integer
        Dim FtHandle As Integer
        Dim SerialNumber As String
        Dim Description As String
        Dim lngStatus As Integer
        Dim I As Integer

        ' Makes both strings 256 characters long before FT_GetDeviceInfoDetail fills them.
        For I = 1 To 256
            SerialNumber = SerialNumber & "_"
        Next
        Description = SerialNumber
        'Get the number of LCIC devices
        lngStatus = COMport_DirectUSB.FT_CreateDeviceInfoList(NumDevs)
        ' NumDevs comes from FT_CreateDeviceInfoList. When it is zero the loop does not run and
        ' Serial_Number is left as it was.
        For I = 0 To NumDevs - 1
            lngStatus = COMport_DirectUSB.FT_GetDeviceInfoDetail(I, Flags, Type, LocID, ID, SerialNumber, Description, FtHandle)
            Serial_Number(I) = SerialNumber

        Next I

    End Sub
    ''' <summary>
    ''' Returns "COM" when FTSER2K.SYS exists under the Windows System32\Drivers folder, and "NONE"
    ''' otherwise. In the "COM" case it also appends the detection note to the caption.
    ''' </summary>
    Private Function GetLCIC_Driver_Type() As String
        Dim sTmp As String
        Dim sLCIC_Driver_Type As String
        Dim iStrLen As Integer
        Dim I As Integer
        Try

            ' Builds a 255-character buffer, and its length tells GetWindowsDirectory how much
            ' room it has.
            For I = 1 To 255
                sTmp = sTmp + "0"
            Next
            iStrLen = sTmp.Length
            GetWindowsDirectory(sTmp, iStrLen)

            ' Cuts the path at the first null character. If none is found, Substring throws, and
            ' the catch path returns without a type being set.
            I = sTmp.IndexOf(Chr(0))
            sTmp = sTmp.Substring(0, I)
            I = sTmp.Length

            Dim VCP As String
            Dim Real_Driver As String

            Real_Driver = sTmp + "\System32\Drivers\FTSER2K.SYS"
            VCP = sTmp + "\System32\Drivers\FTD2XX.SYS"

            If System.IO.File.Exists(Real_Driver) Then
                Detected_Driver = " (detected: VCP (Virtual COM Port) Driver)"
                Me.Text = Me.Text & Detected_Driver
                sLCIC_Driver_Type = "COM"

            Else
                sLCIC_Driver_Type = "NONE"
            End If

        Catch ex As Exception
            sCurrentStopMessage = "Stop 1"
            MessageBox.Show(sCurrentStopMessage, "Critical error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GoTo AAA2

        End Try

AAA2:
        Return sLCIC_Driver_Type
    End Function
    ''' <summary>
    ''' Returns True once the port answers "V" with a version string it can parse. Control moves
    ''' between labels: 9999 reopens the port, 99999 clears the buffer and redoes addressing, and
    ''' AAA resends "V".
    ''' </summary>
    Public Function Is_LCIC_Port(ByVal port As Integer) As Boolean
        Dim Reply As DialogResult
        Dim ReadStatus As Integer
        Dim iIndicatorPosition As Short
        Dim Title As String
        Dim iTimeOutCounter, iPort_OpenCounter As Integer
        Dim iNewRS485Address As Integer
        Dim Empty_ResponseCounter As Integer
        iTimeOutCounter = 0
        iPort_OpenCounter = 0
        Empty_ResponseCounter = 0
        Dim iDataLength As Short, iFoundCharPosition As Integer
        Dim sStringAfter As String
        Dim ReturnValue As Integer
        Dim sIndicator As String
        Dim sString As String
9999:
        m_LCICPort = port
        ' Every reopen through 9999 resets this counter, so each open allows a fresh set of five
        ' timeout retries.
        iTimeOutCounter = 0
        Try
            m_CommPort.Close()

            If m_CommPort.sPortType = "COM" Then

                m_CommPort.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, iPortBufferSize)
                Add_to_LogFile("1 port " & port & " is opened.")
            Else

                m_CommPort.SerialNumber = Serial_Number(port - 1)
                m_CommPort.Open(port, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, iPortBufferSize)
                Add_to_LogFile("2 port " & port & " is opened.")

            End If


99999:
            Try

                m_CommPort.ClearInputBuffer()
                ' USB ports whose name lacks "USB2SCI" skip RS-485 addressing and use address 0.
                ' USB2SCI ports run the address scan, but only if the address-selection form does
                ' not exist yet.
                If ((sShortPortName.IndexOf("USB") >= 0)) Then
                    If sShortPortName.IndexOf("USB2SCI") < 0 Then
                        iFirstRS485Address = 0
                        Add_to_LogFile("Is_LCIC_Port_USB case")
                        GoTo AAA
                    Else


                        If F_SEL_RS485Address Is Nothing Then
                            ReturnValue = F_SEL_PRT.Scan_RS_485_Address()
                        End If
                        Add_to_LogFile("Is_LCIC_Port_RS485")
                    End If
                Else
                    Add_to_LogFile("2Is_LCIC_Port_RS485")
                    ' On a serial port with SerialPortAddr0_FLag set, address 0 skips activation
                    ' and goes straight to the version query.
                    If SerialPortAddr0_FLag = True Then
                        If iFirstRS485Address = 0 Then
                            GoTo AAA
                        End If
                    End If

                End If
                iNewRS485Address = ActivateNewAddress_New(iFirstRS485Address)

                ' Sets the splash progress bar to 4% of its maximum here, and to 6% after the
                ' delay. With a maximum of 100, that gives 4 and then 6.
                zast.ProgressBar1.Value = CInt(0.04 * zast.ProgressBar1.Maximum)
                ' The wait grows with the address and applies only to addresses above
                ' i_RS485_address_Min, up to and including i_RS485_address_Max.
                If (iFirstRS485Address > i_RS485_address_Min And iFirstRS485Address <= i_RS485_address_Max) Then
                    Delay(XXX * iFirstRS485Address)
                    Delay(200)
                End If
                zast.ProgressBar1.Value = CInt(0.06 * zast.ProgressBar1.Maximum)
                ' A negative result means activation failed. Empty_ResponseCounter is never reset
                ' inside this call, so the fifth failure shows the message, opens the
                ' address-selection form and returns False.
                If iNewRS485Address < 0 Then
                    Empty_ResponseCounter = Empty_ResponseCounter + 1
                    If Empty_ResponseCounter > 4 Then
                        sFirstRS485Address = CStr(iFirstRS485Address)
                        MessageBox.Show("No response from address " & sFirstRS485Address & vbLf & vbCr & "Please select another address.", "Attention!!!", MessageBoxButtons.OK)
                        F_SEL_RS485Address.Visible = True
                        iPrev_RS485Address = iPrev_RS485Address
                        Is_LCIC_Port = False
                        Exit Function
                    Else
                        GoTo 99999
                    End If
                End If
                CurrRS485Address = iFirstRS485Address
                Update_RS485Address(iFirstRS485Address)

                If F_SEL_RS485Address Is Nothing Then
                Else
                    F_SEL_RS485Address.Hide()
                End If
                Dim iV_Command_Count As Integer
                iV_Command_Count = 0

AAA:

                Add_to_LogFile("Is_LCIC_Port USB_case:")

                m_CommPort.WriteCOM("V")
                Delay(10)

                ' Adds a wait that scales with the address, for example Delay(10) for address 5.
                If (iFirstRS485Address > i_RS485_address_Min And iFirstRS485Address <= i_RS485_address_Max) Then Delay(2 * iFirstRS485Address)


                Application.DoEvents()
                iTimeOutCounter = iTimeOutCounter + 1
                Add_to_LogFile("Is_LCIC_Port send V")
                ReadStatus = m_CommPort.ReadCOM(XXX)
                ' When ReadCOM returns XXX and Exit_from_Fast_mode reports True, "V" is sent
                ' again, up to three more times before parsing continues.
                If ReadStatus = XXX Then
                    'Exit_from_Fast_mode() Activates exit port from fast mode
                    If Exit_from_Fast_mode() Then
                        iV_Command_Count = iV_Command_Count + 1
                        If iV_Command_Count <= 3 Then
                            GoTo AAA
                        End If
                    End If
                End If
                Add_to_LogFile("Is_LCIC_Port ReadCoM ")
                sCard_version = m_CommPort.InputStreamString
                ' A reply containing "-mode" at index 3 or later is cut just after that word,
                ' since "-mode" is five characters long. Otherwise the text is trimmed to begin at
                ' gcCommon_Card_version, if that appears.
                iFoundCharPosition = sCard_version.IndexOf("-mode")
                If iFoundCharPosition >= 3 Then
                    sCard_version = sCard_version.Substring(0, iFoundCharPosition + 5)
                    Get_Version_from_mode()

                Else
                    iFoundCharPosition = sCard_version.IndexOf(gcCommon_Card_version)
                    If iFoundCharPosition >= 0 Then
                        sCard_version = sCard_version.Substring(iFoundCharPosition)
                        Kill_End_Zero_in_String()
                    End If
                End If
                Add_to_LogFile("Is_LCIC_Port sCard_version " & (sCard_version))

                iDataLength = 9

                ' An empty reply makes Substring throw, which sends control to the inner catch.
                sIndicator = sCard_version.Substring(0, 1)
                If sIndicator <> "V" Then
                    ' Results 1 and -10 retry the query up to five times, then try a new baud rate
                    ' and reopen the port. Result 0 ends the program at once with End, and any
                    ' unlisted result closes the port and returns False.
                    Select Case Test_1st_Char(sIndicator)
                        Case 1, -10
                            Add_to_LogFile("Select Case ReturnValue 1, -10")
                            If iTimeOutCounter < 5 Then
                                GoTo 99999
                            Else
                                m_CommPort.Close()
                                Add_to_LogFile("1 Do_New_Baudrate(port)")
                                If Do_New_Baudrate(port) Then
                                    GoTo 9999
                                End If
                            End If
                        Case 9
                            iDataLength = 9
                        Case 0 'User_pressed_Cancel
                            End
                        Case Else
                            m_CommPort.Close()
                            Is_LCIC_Port = False
                            Exit Function

                    End Select
                End If
                ' Updates the caption only once. If "(detected:" appears after position 0, the
                ' version goes before it and the detection note is re-appended. If IndexOf returns
                ' -1, the version is simply added to the end.
                If Caption_defined_Flag = False Then
                    Title = Me.Text
                    iIndicatorPosition = Title.IndexOf("(detected:")
                    If Title.Length > iIndicatorPosition Then
                        If iIndicatorPosition > 0 Then
                            sStringAfter = " " & Title.Substring(iIndicatorPosition)
                            Me.Text = Title.Substring(0, iIndicatorPosition) + (cAppVersion & sCard_version)

                        Else
                            Me.Text = Title & " " & cAppVersion & sCard_version
                        End If
                    Else
                        Me.Text = Title & " " & cAppVersion & sCard_version
                    End If
                    Me.Text = Me.Text & sStringAfter
                    Caption_defined_Flag = True
                End If
                ' The number is taken from index 10 onward. For a reply "ABCDEFGHIJ1.25", sString
                ' becomes "1.25", giving fCard_version 1.25 and iCard_version_EX 1250.
                sString = sCard_version.Substring(iDataLength + 1)
                If IsNumeric2(sString) Then
                    fCard_version = CSng(sString)
                    iCard_version_EX = CInt(1000 * CDbl(sString))
                Else
                    ' For a non-numeric tail, for example "1.2.3" if IsNumeric2 rejects it, the
                    ' dots are removed and at most four characters are kept, so "123" gives 123.
                    ' If that is still not numeric, the value becomes 190.
                    fCard_version = 0.19
                    sString = sString.Replace(".", "")
                    sString = sString.Substring(0, Math.Min(4, sString.Length))
                    If IsNumeric2(sString) Then
                        iCard_version_EX = CInt(sString)
                    Else
                        iCard_version_EX = 190
                    End If

                End If

                m_CommPort.ClearInputBuffer()

                Return True
            Catch ex As Exception

                ' A read timeout retries the query while fewer than five "V" commands have been
                ' sent. After that, a new baud rate is tried, and then the port is reopened. On
                ' the third failed open, the user is told and False is returned.
                If ex.Message = "Read Error: Timeout error" Then
                    If iTimeOutCounter < 5 Then ' timeout error
                        GoTo 99999
                    Else
                        If Do_New_Baudrate(port) Then
                            Add_to_LogFile("1 Do_New_Baudrate(port)")
                            GoTo 9999
                        End If
                        iPort_OpenCounter = iPort_OpenCounter + 1
                        If iPort_OpenCounter < 3 Then
                            Add_to_LogFile("OpenCounter = " & iPort_OpenCounter)
                            GoTo 9999
                        Else
                            MsgBox("Could not open " & port & " port. Try to reset the board.", , Me.Text)
                            Is_LCIC_Port = False
                            Exit Function
                        End If

                    End If
                End If


                If ex.Message = "Read Error: ReadFile error 0" Then
                    If Do_New_Baudrate(port) Then GoTo 9999
                End If


                ' Read and write errors that match these messages get one baud-rate change and a
                ' reopen. Any other error closes the port and returns False.
                If ex.Message.IndexOf("Write Error - Bytes Written ") >= 0 Then
                    If Do_New_Baudrate(port) Then GoTo 9999
                End If

                m_CommPort.Close()
                Return False
            End Try
        Catch ex As Exception
            If RS485address_Flag Then
                MsgBox("Could not open " & port & " port with address " & CurrRS485Address.ToString, , Me.Text)
            Else
                Reply = MessageBox.Show("Could not open " & port & " port." & vbLf & vbCr & _
                     "Possible problem: the board is in use by another application." & vbLf & vbCr & _
                      "Click 'Yes' to retry or 'No' to teminate program.", _
                      "Attention!!!", _
                      MessageBoxButtons.YesNo, _
                      MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                If (Reply = DialogResult.No) Then
                    Do_End_Application(True)
                End If
            End If
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reopens the probed port, m_LCICPort, at the current baud rate and resumes reading. It then
    ''' saves the timer value and starts file saving in group mode.
    ''' </summary>
    Private Sub SendHighSpeedCommand()

        Try
            m_CommPort.Close()

            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, iPortBufferSize)
            ContinueReading()
            SaveToFileOriginal(CStr(giCard_Timer_value_ms))
            ' The group flag is set only for the duration of the save-button handler call, so the
            ' handler can tell this call apart from a direct button click.
            StartSave2FileInGroup_Flag = True
            btnStartSave2file__Click()
            StartSave2FileInGroup_Flag = False
            High_Speed_Mode_Flag = False
        Catch ex As Exception
            MessageBox.Show("Unable to communicate with LCIC")
        Finally

        End Try
    End Sub

End Class
