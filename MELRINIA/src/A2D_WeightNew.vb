' Handles RS485 address discovery and switching for the form, plus writing parameters to the board
' over the shared serial link m_CommPort. AddressScan reopens the port at the current baud rate
' and alternates two probe commands while animating the address check boxes. It then reads the
' reply and branches on its content: it returns the response, a direct-connection marker, a
' user-stop marker or an empty string, and may change iBaudRateCur along the way.
' Set_Board_Addresses turns a "*n" list into detected check boxes. SelectRS485address_Click
' switches the active address, checks the board's mode and reloads its parameters. The MenuItem64
' array is indexed by address minus one, and its only disabled, checked item marks the active
' address.
Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports System.Math
Imports System.Threading.Thread

Imports System.Windows
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Milliseconds End_Application waits after closing the port and before writing its log line.
    ''' </summary>
    Private Const cSR_Prm20_100 As Integer = 100


#Region " Select_LCIC_Address_n_IF "

    ''' <summary>
    ''' Ignored while the suspend button shows the resume caption. The new address is the text after
    ''' "RS485-&gt;" in the clicked caption: for "RS485-&gt;12", IndexOf gives 0 and Substring(7)
    ''' gives "12".
    ''' </summary>
    Private Sub SelectRS485address_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMenuItem1.Click
        Dim tempiRS485Address As Integer
        Dim str1 As String = sender.text
        Dim tempsRS485Address As String = sender.text
        If btnSuspendResume.Text = csResume Then
            'Do Nothing
        Else
            Try
                ' Re-enables the current address's item and unchecks it by tying Checked to the
                ' inverse of Enabled, so that menu item reads as selectable while the switch is
                ' attempted.
                MenuItem64(iPrev_RS485Address - 1).Enabled = True
                MenuItem64(iPrev_RS485Address - 1).Checked = Not MenuItem64(iPrev_RS485Address - 1).Enabled
                tempiRS485Address = str1.IndexOf("RS485->")
                'choose new address
                If tempiRS485Address >= 0 Then
                    tempsRS485Address = str1.Substring(tempiRS485Address + 7)
                    ' Option Strict Off converts the string implicitly. A non-numeric suffix
                    ' throws here and ends in the Catch, which calls Do__S_t_o_p.
                    tempiRS485Address = tempsRS485Address
                    ' A negative result means the new address did not answer. The previous
                    ' address's item is returned to disabled and checked, so the menu shows the
                    ' old address as active again.
                    If ActivateNewAddress_New(tempiRS485Address) < 0 Then
                        sFirstRS485Address = tempsRS485Address
                        MessageBox.Show("No response from address " + sFirstRS485Address + Chr(10) + Chr(13) + "Please select another address.", "Attention!!!", MessageBoxButtons.OK)
                        MenuItem64(iPrev_RS485Address - 1).Enabled = False
                        MenuItem64(iPrev_RS485Address - 1).Checked = Not MenuItem64(iPrev_RS485Address - 1).Enabled
                        Exit Sub
                    End If

                    ' The flag is held at 0 only while the mode probe runs and is set back to 1
                    ' right after it.
                    iEnd1_or_Ignore0 = 0
                    Dim Dummy1 As Integer = Is_theBoard_in_Gen_Mode()
                    iEnd1_or_Ignore0 = 1
                    ' Is_theBoard_in_Gen_Mode gives 0 when Test_1st_Char returns 0, when the reply
                    ' starts with "V" without "LCIC-WIM", or after an exception. In each of these
                    ' cases the menu is restored and the previous address is reactivated.
                    If Dummy1 = 0 Then
                        sFirstRS485Address = tempsRS485Address
                        MenuItem64(iPrev_RS485Address - 1).Enabled = False
                        MenuItem64(iPrev_RS485Address - 1).Checked = Not MenuItem64(iPrev_RS485Address - 1).Enabled
                        ActivateNewAddress_New(iPrev_RS485Address)
                        Exit Sub
                    End If

                    New_address_Flag = True

                    'Remember iFirstRS485Address before Change
                    'Disable and Enable Context menu Item
                    iFirstRS485Address = tempiRS485Address
                    ' Swaps menu states: the old address becomes selectable and the new one
                    ' disabled and checked. iPrev_RS485Address is updated so the next click can
                    ' undo this one.
                    MenuItem64(iPrev_RS485Address - 1).Enabled = True
                    MenuItem64(iPrev_RS485Address - 1).Checked = Not MenuItem64(iPrev_RS485Address - 1).Enabled
                    MenuItem64(iFirstRS485Address - 1).Enabled = False
                    MenuItem64(iFirstRS485Address - 1).Checked = Not MenuItem64(iFirstRS485Address - 1).Enabled
                    iPrev_RS485Address = iFirstRS485Address
                    DisableContextMenu(False)
                    ' Keeps the progress bar pinned to the bottom edge of the reading group box.
                    ProgressBar_0.Top = GrCurrentReading.Height - ProgressBar_0.Height
                    ProgressBar_0.Visible = True

                    'Read Filters parameters
                    Read_Filters_Parameters()
                    'Read A2D parameters
                    Read_Calib_Parameters_Monitor()

                    ProgressBar_0.Visible = True
                    ProgressBar_0.Value = ProgressBar_0.Maximum

                    Update_RS485Address(iFirstRS485Address)
                    DisableContextMenu(True)
                    ProgressBar_0.Visible = False
                Else
                    ' A caption without "RS485->" is treated as an error and stops.
                    Do__S_t_o_p()
                End If
            Catch ex As Exception
                Do__S_t_o_p()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' The outer loop (L0) is one connection attempt with a freshly opened port. The inner loop is
    ''' one probe and read. Possible returns are "UserStoppedAddScan", "RS232adr0", a reply
    ''' containing "*", the current response when manual selection is chosen, or "" when retries and
    ''' baud changes run out. NewAddress is not read.
    ''' </summary>
    Friend Function AddressScan(ByVal NewAddress As Integer) As String
        Dim ctr As Integer = 0

        Dim [iN] As Integer
        ' With giMaximalAddress at 64, the check-box animation alone takes about 64 × 40 = 2560 ms
        ' per probe.
        [iN] = 40 'time in ms between 2 Addresses
        Dim iFN, iFN1, min1dif As Integer
        iFN = 0
        min1dif = 65 * [iN] 'minimum of 1dif
        iFN1 = 0
        Dim Address1 As Integer = 0
        Dim FlagAddSc As Boolean
        Dim ua As Integer 'number of bytes in Stream
        Dim RepeatCounR As Integer
        ' FE is declared before L0, so GoTo L0 keeps its count. Two failures restart the attempt;
        ' the third resets it to 0 and moves on to the baud-rate logic.
        Dim FE As Integer = 0
L0:
        Do
            FlagAddSc = False 'when Busy or No response
            iFN = 0

            m_CommPort.Close()

            Address1 = 0
            A2D_WGT_Flag2 = True
            TotalAddressNumber = 0
            F_SEL_RS485Address.LbLMsg.Text = "Please wait..."
            Dim N As Integer
            Dim iRes As Integer
            Dim sTotalResp As String
            Dim str1 As String
            F_SEL_RS485Address.LbLMsg.Text += vbCrLf + "Or click '" + F_SEL_RS485Address.btnStop.Text + "' to change Port and/or Baud Rate manually."

            ' Opens the port at 8 data bits, no parity and one stop bit.
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, iPortBufferSize)

            ctr = 1
            N = 1

            Do
                sTotalResp = ""

                iFN1 = GetTickCount()

                ' N starts at 1, so the first probe is ":999"+CR. Both a "?100" reply and a
                ' timeout raise N, so the next probe uses the other form.
                If N Mod 2 = 0 Then
                    m_CommPort.WriteCOM_New("::")
                Else
                    m_CommPort.WriteCOM(":999" & vbCr)
                End If

                ' ctr records the last step reached. The Catch uses the value 4 to tell that
                ' ReadCOM itself failed.
                ctr = 3
                RepeatCounR = 0
' L2 is re-entered for read retries. It repeats the stop checks, animation and read without
' sending the probe again.
L2:
                If Flag_UserStoppedAddressScanning Then
                    Flag_UserStoppedAddressScanning = False
                    Return "UserStoppedAddScan"
                End If

                ' A disabled Stop button is taken as the user switching to manual selection, and
                ' the scan hands over to the address list.
                If Not F_SEL_RS485Address.btnStop.Enabled Then
                    Do_Manual_Address_Selection()
                    Return sTotalResp
                End If
                Address1 = 1
                Do
                    If Flag_UserStoppedAddressScanning Then
                        'After stop program will continue
                        Exit Do
                    End If
                    ' Boxes already marked detected keep their colour. The others are flashed
                    ' unchecked and then marked not detected, with a Refresh between so each step
                    ' is drawn.
                    If F_SEL_RS485Address.chkAddressList(Address1).BackColor.Equals(ColChecked_And_Detected) Then
                        'already detected
                    Else
                        F_SEL_RS485Address.chkAddressList(Address1).BackColor = ColUnchecked
                        F_SEL_RS485Address.chkAddressList(Address1).Refresh()
                        F_SEL_RS485Address.chkAddressList(Address1).BackColor = ColChecked_And_Not_Detected
                    End If
                    ' Delay plus DoEvents keeps the form responsive and lets a Stop click set
                    ' Flag_UserStoppedAddressScanning during the sweep.
                    Delay([iN])
                    Application.DoEvents()
                    ' The sweep ends at giMaximalAddress or 64, whichever comes first.
                    If Address1 >= giMaximalAddress Then
                        Exit Do
                    End If

                    Address1 += 1

                Loop While Address1 <= 64
                If Flag_UserStoppedAddressScanning Then
                    'After stop program will continue
                    Flag_UserStoppedAddressScanning = False
                    Return "UserStoppedAddScan"
                End If

                Try
                    ' Waits 500 ms after the sweep so replies can arrive before reading up to 500
                    ' bytes.
                    Delay(500)

                    ctr = 4
                    ua = m_CommPort.ReadCOM(500)
                    ctr = 5
                    str1 = m_CommPort.InputStreamString
                    ctr = 6
                    ' InputStreamString can hold more than this read delivered, so only the first
                    ' ua characters are kept.
                    str1 = str1.Substring(0, ua)

                    ctr = 7
                    If str1.IndexOf("Catch-mode") >= 0 Then
                        FlagAddSc = True
                        iRes = Exit_From_XXX_mode(str1, "Catch-mode")
                        If iRes = 1 Then
                            'Do not close Serial Port. Go to program.
                            SerialPortAddr0_FLag = True
                            Return "RS232adr0"
                        Else
                            Do__S_t_o_p()
                        End If
                    ElseIf str1.IndexOf("00 OK") >= 0 Or str1.IndexOf("FALSE") >= 0 Or str1.IndexOf("RS485") >= 0 Then
                        'over RS485 still active connection because
                        'previous program was closed incorrectly
                        FlagAddSc = True
                        ' Any of these replies means the board is answering directly. The scan
                        ' reports address 0 and sets the auto-baud flag if it was off.
                        SerialPortAddr0_FLag = True
                        iFirstRS485Address = 0
                        If F_SEL_PRT.Flag_Baudrate_Auto = 0 Then
                            F_SEL_PRT.Flag_Baudrate_Auto = 1
                        End If
                        Return "RS232adr0"
                    ElseIf str1.IndexOf("?100") >= 0 Then
                        ' "?100" sends control back to the top of the inner loop with the other
                        ' probe form, without counting a failure.
                        N += 1
                        Continue Do
                    End If
                    sTotalResp &= str1

                    ' A "*" in the reply marks a list of answering addresses. The list goes to the
                    ' address form and the port is saved as the last used one. Any other text
                    ' counts as a failure.
                    If sTotalResp <> "" Then
                        If sTotalResp.IndexOf("*") >= 0 Then
                            FlagAddSc = True
                            F_SEL_RS485Address.AddressesScanning(sTotalResp)
                            F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                            Return sTotalResp
                        Else
                            ' Example: failures take FE to 1 and then 2, each restarting at L0. On
                            ' the third, FE goes to 3, is reset to 0, and Do_NewAtt decides
                            ' between retrying at a new baud rate and giving up.
                            FE += 1
                            If FE <= 2 Then GoTo L0
                            FE = 0
                            If Do_NewAtt(FlagAddSc) Then
                                GoTo L0
                            Else
                                Return ""
                            End If
                        End If
                    Else
                        FE += 1
                        If FE <= 2 Then GoTo L0
                        FE = 0
                        If Do_NewAtt(FlagAddSc) Then
                            GoTo L0
                        Else
                            Return ""
                        End If
                    End If

                Catch ex As Exception
                    ' Each timeout raises N, and while N ≤ 8 the probe is resent in the other
                    ' form. Starting from N = 1, that allows seven timeout retries before the
                    ' counters below take over.
                    If ex.Message.IndexOf("Read Error: Timeout error") >= 0 Then
                        N += 1
                        If N <= 8 Then
                            Continue Do
                        End If
                    End If

                    ' If ctr is still 4, the exception came from ReadCOM. RepeatCounR allows two
                    ' more reads through L2 before counting a failure.
                    If ctr = 4 Then
                        RepeatCounR += 1
                        If RepeatCounR < 3 Then
                            Application.DoEvents()
                            GoTo L2
                        End If
                    End If
                    FE += 1
                    If FE <= 2 Then GoTo L0
                    FE = 0
                    ' No recognised reply has been seen. At 19200 baud or below, the scan jumps to
                    ' 115200 and asks the user to reset the board. Otherwise Do_New_Baudrate picks
                    ' another rate, and a result of 9600 or below ends the scan.
                    If Not FlagAddSc Then 'when Busy or No response
                        If iBaudRateCur <= 19200 Then
                            iBaudRateCur = 115200
                            Dim smsg As String = "The application can't communicate with the board." & vbLf & vbCr
                            smsg += "Probably board's baud rate is more than 19200," & vbLf & vbCr
                            smsg += "                  or the port # is incorrect." & vbLf & vbCr
                            smsg += "    Please reset the board." & vbLf & vbCr
                            smsg += "Board's actual baud rate will be displayed on " & vbLf & vbCr
                            smsg += "the LED display (Sb xxxxx). Then click 'OK'. " & vbLf & vbCr
                            smsg += "In case the port # is incorrect, click 'Stop' and redefine the port #."
                            MessageBox.Show(smsg, "Attention!!!", MessageBoxButtons.OK)
                            F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & iBaudRateCur
                            FE = 0
                            GoTo L0
                        ElseIf Do_New_Baudrate(m_LCICPort) Then
                            If iBaudRateCur <= 9600 Then
                                Return ""
                            Else
                                F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & iBaudRateCur
                                F_SEL_RS485Address.Do_BackColorAddress(ColUnchecked)
                                GoTo L0
                            End If
                        Else
                            Return ""
                        End If
                    Else
                        Return ""
                    End If
                End Try
            Loop
        Loop
    End Function
    ''' <summary>
    ''' Marks every box from sti to endi inclusive as not detected, except boxes already detected.
    ''' The caller then recolours endi itself.
    ''' </summary>
    Private Sub FixUnExistAddressess(ByVal sti As Integer, ByVal endi As Integer)
        For vi As Integer = sti To endi
            If F_SEL_RS485Address.chkAddressList(vi).BackColor.Equals(ColChecked_And_Detected) Then
                'skip
            Else
                F_SEL_RS485Address.chkAddressList(vi).BackColor = ColChecked_And_Not_Detected
                F_SEL_RS485Address.chkAddressList(vi).Refresh()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Parses a response made of "*&lt;number&gt;" + CR entries in rising order, counting and
    ''' marking each address found. Example: with ci2 = 1 and "*3\r*7\r", boxes 1–2 become not
    ''' detected and 3 detected; then 4–6 not detected and 7 detected. TotalAddressNumber becomes 2
    ''' and iDefault_Active_Address becomes 7. A number below the previous one ends parsing
    ''' silently. Remaining text with no "*" calls Do__S_t_o_p, and so does a non-numeric entry,
    ''' through the Catch.
    ''' </summary>
    Private Sub Set_Board_Addresses(ByVal ci2 As Integer, ByVal SResp As String)

        Dim i1, i2 As Integer
        Dim ci As Integer

        Do
            Try
                i1 = SResp.IndexOf("*")
                If i1 >= 0 Then
                    i2 = SResp.IndexOf(vbCr, i1)
                    If i2 > 1 Then
                        ci = CType(SResp.Substring(i1 + 1, i2 - i1 - 1), Integer)
                        If ci >= ci2 Then
                            FixUnExistAddressess(ci2, ci)
                            F_SEL_RS485Address.chkAddressList(ci).BackColor = ColChecked_And_Detected
                            F_SEL_RS485Address.chkAddressList(ci).Checked = True
                            F_SEL_RS485Address.chkAddressList(ci).Enabled = False
                            TotalAddressNumber = TotalAddressNumber + 1
                            If TotalAddressNumberMax < TotalAddressNumber Then
                                TotalAddressNumberMax = TotalAddressNumber
                            End If
                            F_SEL_RS485Address.LbLTotalAddressNumber.Text = TotalAddressNumberMax
                            F_SEL_RS485Address.LbLTotalAddressNumber.Visible = True
                            F_SEL_RS485Address.LbLTotalAddress.Visible = True
                            ' iDefault_Active_Address only grows, so it ends at the highest
                            ' address listed.
                            If iDefault_Active_Address < ci Then iDefault_Active_Address = ci
                            ci2 = ci
                            SResp = SResp.Substring(i2 + 1)
                            If SResp <> "" Then
                                Continue Do
                            End If
                        Else

                        End If
                    Else
                    End If
                Else
                    Do__S_t_o_p()
                End If
            Catch ex As Exception
                Do__S_t_o_p()
            End Try
            ' Reached whenever Continue Do was not taken, so the loop runs again only for further
            ' entries.
            Exit Do
        Loop
    End Sub
    Public Sub Do_Manual_Address_Selection()
        F_SEL_RS485Address.Show_Address_List(True)
    End Sub

    ''' <summary>
    ''' USB ports other than USB2SCI are left alone, and so is address 0. Otherwise every existing
    ''' item of the 64-entry menu gets Enabled = FT, and the active address's item is forced back to
    ''' disabled.
    ''' </summary>
    Private Sub DisableContextMenu(ByVal FT As Boolean)
        Dim ti As Integer
        If sShortPortName.IndexOf("USB") >= 0 AndAlso sShortPortName.IndexOf("USB2SCI") < 0 Then
            'Do Nothing
        Else
            If iFirstRS485Address = 0 Then
                Exit Sub
            End If

            ti = 0
            Do

                If MenuItem64(ti) Is Nothing Then

                Else

                    MenuItem64(ti).Enabled = FT

                End If
                ti += 1
            Loop While ti <= 63
            MenuItem64(iFirstRS485Address - 1).Enabled = False
        End If
    End Sub

#End Region 'Address_Selection

    Private Sub Update_RS485Address(ByVal iRS485Address As Integer)
        GrCurrentReading.Text = "Current Reading (RS485 address = " & iRS485Address & ")"
    End Sub
    Private Sub Update_RS485Address_old()
        GrCurrentReading.Text = "Current Reading (RS485 address = " & iFirstRS485Address & ")"
    End Sub

    ''' <summary>
    ''' Sends "n", waits 700 ms and reads. Returns 2 if more bytes arrive than the length of
    ''' "#&lt;adr&gt;"+CR, 1 for a different reply and 3 on exception. An exact echo is retried
    ''' three times, and 0 comes on the fourth match. Example: address 12 gives "#12"+CR, 4
    ''' characters. A zero-byte read reaches the end and returns the default 0.
    ''' </summary>
    Public Function Command_n_OLD(ByVal Rs485adr As Integer) As Integer
        Dim str1 As String = "#" & Rs485adr & Chr(13)
        Dim ua As Integer = str1.Length
        Dim ctr As Integer = 0
        Try
RB125:
            m_CommPort.WriteCOM("n")
            Delay(700)
            Dim iBytes As Integer = m_CommPort.Read(229)
            If iBytes > ua Then
                Return 2
            ElseIf iBytes > 0 Then
                Dim sResp As String = m_CommPort.InputStreamString
                sResp = sResp.Substring(0, iBytes)
                If sResp = str1 Then
                    ctr = ctr + 1
                    If ctr <= 3 Then
                        GoTo RB125
                    Else
                        Return 0
                    End If
                Else
                    Return 1
                End If
            End If
        Catch ex As Exception
            Return 3
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when Good_baudrate is False, Do_New_Baudrate succeeds and the new rate is
    ''' above 9600. The address colours are reset on that path; every other path returns the default
    ''' False.
    ''' </summary>
    Public Function Do_NewAtt(ByVal Good_baudrate As Boolean) As Boolean

        If Not Good_baudrate Then

            If Do_New_Baudrate(m_LCICPort) Then
                If iBaudRateCur <= 9600 Then
                    Return False
                Else
                    F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & iBaudRateCur
                    F_SEL_RS485Address.Do_BackColorAddress(ColUnchecked)
                    Return True
                End If
            End If
        End If
    End Function


    ''' <summary>
    ''' Sends "V" and reads the version reply into sCard_version. A reply containing "LCIC-WIM"
    ''' gives 5. A first character other than "V" gives Test_1st_Char's code, and the port is closed
    ''' for codes other than 1, -10 and 0. A reply starting with "V" without "LCIC-WIM" falls to the
    ''' end and returns 0. An empty reply makes Substring throw, so Do__S_t_o_p runs and 0 is
    ''' returned.
    ''' </summary>
    Private Function Is_theBoard_in_Gen_Mode() As Integer
        Dim test1 As Integer
        Try
            m_CommPort.WriteCOM("V")
            Sleep(10)
            Application.DoEvents()
            TimeoutCounter += 1
            Dim pr1 As Integer = m_CommPort.ReadCOM(XXX)
            sCard_version = m_CommPort.InputStreamString

            If sCard_version.IndexOf("LCIC-WIM") >= 0 Then
                Kill_End_Zero_in_String()
                Return 5
            End If

            Dim N1 As String = sCard_version.Substring(0, 1)

            If N1 <> "V" Then
                test1 = Test_1st_Char(N1)
                Select Case test1
                    Case 1
                        Return test1
                    Case -10 'func timeOut
                        Return test1
                    Case 0
                        Return test1
                    Case Else
                        m_CommPort.Close()
                        Return test1
                End Select
            End If
            If sCard_version.IndexOf("LCIC-WIM") >= 0 Then
                test1 = 5
            End If

        Catch ex As Exception
            Do__S_t_o_p()
        End Try

    End Function

    ''' <summary>
    ''' Start is ignored while the form is suspended with Resume showing.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStart.Click
        If Is_Suspend_visible_and_Resume() Then
            'Do Nothing
        Else
            btnStart__Click()
        End If
    End Sub

    Private Sub DoAdd()
    End Sub

    ''' <summary>
    ''' The zero is accepted only if the displayed weight lies within fAutoZeroMin..fAutoZeroMax
    ''' inclusive. Non-numeric display text throws from CType, since there is no Try here.
    ''' </summary>
    Public Sub Click__Zero()
        'Check Limits
        Dim SngValue As Single = CType(DLED_Weight.Text, Single)
        If fAutoZeroMin <= SngValue And SngValue <= fAutoZeroMax Then
            Ziro_Flag = True
        Else
            MessageBox.Show("Cannot do Zero because the current weight is out of Manual Zero Limits." & Chr(10) & Chr(13) & "Note: Manual Zero Limits = 5 *(Auto Zero Limits)", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Stores the value in both the "before" field and the current field, so the two start out
    ''' equal after a read.
    ''' </summary>
    Public Sub Read_Internal_parameters()
        Dim sResponse As String
        Read_LCIC_WIM(cR_304_BoardResetByInp4_N, LBLWork, "0.0", sResponse, "5")
        If IsNumeric2(LBLWork.Text) Then
            fBoardResetByInp4_Before = CType(LBLWork.Text, Single)
            fBoardResetByInp4 = CType(LBLWork.Text, Single)
        Else
            MessageBox.Show("Reading Error in Read_Internal_parameters:", "COMM. Error")
            Add_to_LogFile("Sub: Read_Internal_parameters ")
        End If
    End Sub
    ''' <summary>
    ''' Closes the port if it exists, waits, logs, and End then terminates the process, so nothing
    ''' after a call to this runs.
    ''' </summary>
    Public Sub End_Application()
        If Not m_CommPort Is Nothing Then m_CommPort.Close()
        Delay(cSR_Prm20_100)
        Print_Log_A2D_Wgt("End_Application:   ")
        End

    End Sub

    ''' <summary>
    ''' Writes the text-box value only when it differs from fOld_param. A default-coloured box or
    ''' Save_all_parameters_Flag sets fOld to fParam − 1 to force the write, and
    ''' Save_all_parameters_Flag2 also forces it. The value is sent with four decimals, so 12.5
    ''' becomes "12.5000" followed by CR, and the box turns green.
    ''' </summary>
    Public Sub If_fParam_is_New_Then_Save_to_Board(ByVal txtBox As TextBox, ByVal fOld_param As Single, _
                                                    ByVal W_Command As String, ByVal pbProgressBAR As ProgressBar)
        Dim fParam, fOld As Single
        Dim sTemp As String
        If IsNumeric2(txtBox.Text) Then
            fParam = Convert.ToSingle(txtBox.Text)
            fOld = fOld_param
            If txtBox.BackColor.Equals(cDefaultValueBackColor) Then
                fOld = fParam - 1
            End If

            If Save_all_parameters_Flag Then
                fOld = fParam - 1
            End If

            If fParam <> fOld Or Save_all_parameters_Flag2 Then
                txtBox.BackColor = Color.Green
                Write_LCIC_WIM4(W_Command + fParam.ToString("0.0000") + Chr(13), LBLWork, "0", sTemp)

                Dim N As Integer
                Dim iCommandNumber As Integer
                N = W_Command.IndexOf(vbCr)
                If N > 1 Then
                    iCommandNumber = Convert.ToInt32(W_Command.Substring(1, N))
                End If
                ' The bar grows only while the step fits. With Maximum 100 and dPBval 10, Value 85
                ' becomes 95 (90 > 85), but at 95 it stays put (90 > 95 is false).
                If pbProgressBAR.Maximum - dPBval > pbProgressBAR.Value Then
                    pbProgressBAR.Value += dPBval
                End If
                Sleep(iProgressBAR_Save_Delay)
            End If
        Else
            Do__S_t_o_p()
        End If
    End Sub

    ''' <summary>
    ''' Splits the command at its first CR and sends it in two parts: first the header, whose echoed
    ''' ID is checked, then the value. Example: "W7\r1.0000\r" gives sW_ID "7", sW_Data "W7\r" and
    ''' str1 "1.0000\r".
    ''' </summary>
    Public Sub Write_LCIC_WIM4(ByVal W_command As String, ByVal txtControl As Control, _
              ByVal sResponseFormat As String, Optional ByRef sResponse As String = "")
        Dim N, N1 As Integer
        Dim sW_ID As String
        Dim str1, str2 As String
        Dim ctr2 As Integer = 0
        Dim sW_Data As String
        Dim i9 As Integer = 0

        Try
            N = W_command.IndexOf(vbCr)
            If N >= 1 Then
                sW_ID = W_command.Substring(1, N - 1)
                sW_Data = W_command.Substring(0, N + 1)
                str1 = W_command.Substring(N + 1)
            End If
            N1 = W_command.Length + 1

Rbk0:

            ' A header reply without CR is sent again, up to five tries in all, and is then used
            ' as it stands.
            If Get_Response_From_LCIC(sW_Data, N1, sResponse) Then

                N = sResponse.IndexOf(vbCr)
                If N >= 1 Then
                    sResponse = sResponse.Substring(0, N)
                Else
                    ctr2 += 1
                    If ctr2 < 5 Then GoTo Rbk0
                End If

                ' A matching echo replaces sW_Data with the bare ID. The text extraction below
                ' assumes this, because it skips sW_ID.Length + 1 characters.
                If sResponse = sW_ID Then
                    'OK
                    sW_Data = sResponse
                Else
                End If

            End If

            ' Replaces the local decimal separator in the value text with a period before sending
            ' it.
            If DecSym <> "." Then
                If str1.IndexOf(DecSym) > 0 Then
                    str1 = str1.Replace(DecSym, ".")
                End If
            End If

            If Get_Response_From_LCIC(str1, N1, sResponse) Then
            End If
            sResponse = sW_Data + vbCr + sResponse

            str2 = sResponse
            N = sResponse.Length
            N1 = sW_ID.Length

            ' Takes the text between the ID line and "OK". Example: "7\r1.0000 OK" has "OK" at 9,
            ' so Substring(2, 6) gives "1.0000", which is formatted with sResponseFormat.
            N = str2.IndexOf("OK")
            If N > 2 Then
                str2 = str2.Substring(N1 + 1, N - N1 - 2)
                If IsNumeric2(str2) Then
                    txtControl.Text = Convert.ToSingle(str2).ToString(sResponseFormat)
                Else
                    txtControl.Text = str2
                End If
            End If

        Catch ex As Exception
            Do__S_t_o_p()
        End Try

    End Sub

    ''' <summary>
    ''' Maps a baud rate to an index, with higher rates getting lower indices: 115200 gives 0 and
    ''' 19200 gives 4. Any other rate calls Do__S_t_o_p and returns whatever New_Baudrate_Index
    ''' already held.
    ''' </summary>
    Private Function Get_Baudrate_Index(ByVal iBR_XXXXXX As Integer) As Integer
        Select Case iBR_XXXXXX
            Case 19200
                New_Baudrate_Index = 4
            Case 28800
                New_Baudrate_Index = 3
            Case 38400
                New_Baudrate_Index = 2
            Case 57600
                New_Baudrate_Index = 1
            Case 115200
                New_Baudrate_Index = 0
            Case Else
                Do__S_t_o_p()
        End Select

        Return New_Baudrate_Index
    End Function
    ''' <summary>
    ''' Appends a timestamped line to sA2DFile. iError_counter is shared with
    ''' Print_SerNumber_to_ErrorLogFile, and "No errors." is added only on the call that takes it to
    ''' exactly 2.
    ''' </summary>
    Public Sub Print_Log_A2D_Wgt(ByVal sA2D_Wgt As String)
        iA2DFile = FreeFile()
        FileOpen(iA2DFile, sA2DFile, OpenMode.Append, OpenAccess.Default, OpenShare.Default)
        iError_counter += 1
        PrintLine(iA2DFile, sA2D_Wgt + " Date: " + Now.ToShortDateString + "  " + "Time: " + Now.ToLongTimeString)
        If iError_counter = 2 Then
            PrintLine(iA2DFile, "No errors.")
        End If

        FileClose(iA2DFile)
    End Sub
    Public Sub Print_SerNumber_to_ErrorLogFile(ByVal sA2D_Wgt As String)
        iA2DFile = FreeFile()
        FileOpen(iA2DFile, sA2DFile, OpenMode.Append, OpenAccess.Default, OpenShare.Default)
        iError_counter += 1
        PrintLine(iA2DFile, sA2D_Wgt)
        FileClose(iA2DFile)
    End Sub

    ''' <summary>
    ''' Sends the first character alone, waits 13 ms, then sends the rest and waits again. An empty
    ''' CommandString throws at the first Substring.
    ''' </summary>
    Public Sub Write_R_W(ByVal CommandString As String)
        Dim S1, S2 As String
        S1 = CommandString.Substring(0, 1)
        m_CommPort.WriteCOM(S1)
        S2 = CommandString.Substring(1)
        Sleep(13)
        m_CommPort.WriteCOM(S2)
        Application.DoEvents()
        Sleep(XXX)  'time needed for the memory transfer
    End Sub
    ''' <summary>
    ''' Sends "x" and reads up to 25 bytes. A full 25-byte read is retried after 22 ms; the fifth
    ''' full read shows a message and ends the application. A shorter, non-empty read returns True.
    ''' Zero bytes or an exception (which is logged) return False.
    ''' </summary>
    Public Function Exit_from_Fast_mode() As Boolean
        Dim dummyS As String
        Dim Nbytes, ctr As Integer
        Exit_from_Fast_mode = False
        Nbytes = 0
        ctr = 0
        dummyS = ""
        Do
            m_CommPort.WriteCOM("x")
            Delay(11)
            Try
                Nbytes = m_CommPort.ReadCOM(25)
                If Nbytes > 0 Then
                    dummyS = m_CommPort.InputStreamString
                    If Nbytes = 25 Then
                        ctr += 1
                        If ctr < 5 Then
                            Delay(22)
                            Continue Do
                        Else
                            Dim smsg As String = ""
                            smsg += vbLf & vbCr & "Communication problem with the board."
                            smsg += vbLf & vbCr & "Please click 'OK' to terminate the application,"
                            smsg += vbLf & vbCr & "then reset the board and run the application again."
                            MessageBox.Show(smsg, "Attention!!!", MessageBoxButtons.OK)
                            End_Application()
                        End If
                    Else
                        Exit_from_Fast_mode = True
                    End If
                End If
            Catch ex As Exception
                Add_to_LogFile("Func: Exit_from_Fast_mode(); ex.msg: " + ex.Message)
            End Try
            Exit Do
        Loop

    End Function

End Class
