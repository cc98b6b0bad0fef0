' Talks to a measuring board over a serial or direct-USB port held in m_CommPort and turns its
' replies into values on this form. Get_Response_From_LCIC reopens the port, writes a command and
' retries the read. Read_LCIC_WIM and Read_LCIC_WIM3 check that a reply echoes the command number,
' cut out the value and adapt its decimal point. When replies keep arriving in some other form,
' Exit_From_XXX_mode (reached directly or through Test_1st_Char) asks the user whether to stop the
' board's running mode by sending "t" and then "x". A small spike filter must be primed by
' InitStartSpikeFilter before Get_Value_after_SpikeFilter accepts values, and they share
' samples_spk, its indices and LastValue.
Option Strict Off
Option Explicit On
Imports Microsoft.win32
Imports Microsoft.VisualBasic.ControlChars
Imports System.Threading
Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reply text that Read_LCIC_WIM3 looks for: finding it marks the control yellow and ends the
    ''' read.
    ''' </summary>
    Private Const csBoardDefaultValue As String = "-1.797693e+308"

    'variables for Spike filter

    Private Function Exit_From_XXX_mode(ByVal Card_Response As String, ByVal XXX_mode As String) As Integer
        'Return 0 - The program must be terminated
        'Return 1 - User want to exit from board
        'Return 3 - Did not exit from board
        Dim sTotalTime As Integer = 800 'ms
        ' Polling budget in ms. Each "x" adds sTotalTime (800) to sSleepingTime, and 3 is returned
        ' once the sum exceeds this budget. The default 1500 allows two sends (800, 1600),
        ' Cow-mode's 2300 allows three, and 6000 allows eight (6400 > 6000).
        Dim sMessageTime As Integer = 1500 'ms
        Dim sSleepTime As Integer = 200
        Dim sSleepingTime As Integer
        Dim Com_nr, i As Integer
        Dim sResponse As String
        Dim StopMessage As String = "--->   PLEASE MAKE SURE THAT INPUT #1 IS OFF!!!   <---"
        Dim cTime_to_Wait_Message As Integer = 150 'ms
        Dim sStartCommand As String
        Dim sQuestion1, sQuestion2, sQuestion2_No1, sQuestion2_No2 As String

        ' Only the first seven characters of the mode name are searched for in Card_Response, e.g.
        ' "Fill-mode" gives "Fill-mo" and "CW-mode" is used whole. If they are absent, 3 is
        ' returned at once without any dialog.
        sStartCommand = XXX_mode.Substring(0, 7)
        sQuestion2_No1 = "If you click 'No' this application will terminate."
        sQuestion2_No2 = "If you click 'No' last action will be ignored."
        ' This only changes the wording of the dialog, since answering No always saves the port
        ' configuration and returns 0.
        If iEnd1_or_Ignore0 = 1 Then sQuestion2 = sQuestion2_No1 Else sQuestion2 = sQuestion2_No2
        Select Case XXX_mode
            Case "Cow-mode"
                sMessageTime = 2300
                StopMessage = ""
            Case "Wim-mode"
                sMessageTime = 6000
            Case "CW-mode"
                sMessageTime = 6000
            Case "CHW-mode"
                StopMessage = ""
                sMessageTime = 6000
            Case "CAW-mode"
                StopMessage = ""
                sMessageTime = 6000
            Case "Fill-mode"
                ' Fill-mode and Liw-mode take their budget from ciReadAfterSave_Max instead of a
                ' fixed number.
                sMessageTime = ciReadAfterSave_Max
            Case "Liw-mode"
                sMessageTime = ciReadAfterSave_Max
            Case "Catch-mode", "Sort-mode"
                StopMessage = ""
                sMessageTime = 6000
            Case "FLW-mode"
                StopMessage = ""
                sMessageTime = 6000
        End Select

        cTime_to_Wait_Message = CInt(0.1 * sMessageTime)
        If Card_Response.IndexOf(sStartCommand) > -1 Then
            ' After this line the input warning remains only for Wim-mode and Liw-mode, even
            ' though the Select left it in place for CW-mode and Fill-mode too.
            If Not (XXX_mode = "Wim-mode") And Not (XXX_mode = "Liw-mode") Then StopMessage = ""
            ' Button2 (No) is the default, so pressing Enter takes the path that returns 0.
            Dim Result As DialogResult = MessageBox.Show("Board is busy in " & XXX_mode & "." & vbLf & vbCr & "Do you want to exit from " & XXX_mode & "?" & vbCr & vbLf & StopMessage & vbCr & vbLf & sQuestion2, "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
            Refresh()
            If Result = DialogResult.Yes Then
                Try
                    Me.Refresh()
                    F_SEL_PRT.Refresh()
                    ' "t" is sent once. "x" is then repeated until a reply contains "Exit from" or
                    ' "ms=", an exception, or 800 ms waits per "x" passing the mode's sMessageTime,
                    ' which returns 3.
                    m_CommPort.WriteCOM("t")
                    Thread.Sleep(200)
                    While True
                        m_CommPort.WriteCOM("x")
                        ' A2D_WGT_Flag2 is set True by every Get_Response_From_LCIC call, so the
                        ' wait label and bar appear whenever the board has been read before. The
                        ' bar starts at 80 of 100.
                        If A2D_WGT_Flag2 Then
                            LbLErrorMessage.Text = "Wait please..."
                            LbLErrorMessage.Visible = True
                            ProgressBar0.Value = 80
                            ProgressBar0.Maximum = 100
                            ProgressBar0.Visible = True
                            Me.Refresh()
                        End If
                        Thread.Sleep(sTotalTime)
                        Com_nr = m_CommPort.ReadCOM(50)
                        Thread.Sleep(150)
                        If Com_nr > 0 Then
                            sResponse = m_CommPort.InputStreamString
                            ' A reply counts as confirmation if it contains "Exit from" or "ms=".
                            ' The 1200 ms pause comes before Exit Try, which leads to the
                            ' F_SEL_PRT refresh and a return of 1.
                            If sResponse.IndexOf("Exit from") >= 0 Or sResponse.IndexOf("ms=") >= 0 Then
                                Thread.Sleep(1200)
                                LbLErrorMessage.Text = ""
                                LbLErrorMessage.Visible = False
                                ProgressBar0.Visible = False
                            Else
                                Thread.Sleep(sSleepTime)
                                ' Jumping to Loop_1 skips Exit Try, so a reply that does not match
                                ' still uses up one slice of the budget.
                                GoTo Loop_1 'this code goes back to While command
                            End If
                            Exit Try
                        Else
                            Thread.Sleep(sSleepTime)
                        End If
Loop_1:
                        sSleepingTime += sTotalTime
                        If sSleepingTime > sMessageTime Then Return 3
                    End While
                Catch ex As Exception
                    ' After an exception the port is reopened and polling continues in the time
                    ' left. The bar moves in steps of 10 but never reaches its Maximum.
                    m_CommPort.Close()
                    ' Reopened with the same port, baud rate and framing that
                    ' Get_Response_From_LCIC uses.
                    m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, iPortBufferSize)
                    While True
                        m_CommPort.WriteCOM("x")
                        Thread.Sleep(sTotalTime)
                        ' When a read fails, the error is logged and Com_nr keeps its earlier
                        ' count, so InputStreamString can be read again for this pass.
                        Try
                            Com_nr = m_CommPort.ReadCOM(50)
                        Catch ex1 As Exception
                            Add_to_ErrorLogFileName(sModule & "Sub  txtEffectiveRate_TextChanged()   ex(1) =" & ex.Message)
                        End Try
                        If Com_nr > 0 Then
                            sResponse = m_CommPort.InputStreamString
                            If sResponse.IndexOf("Exit from") >= 0 Or sResponse.IndexOf("ms=") >= 0 Then
                                LbLErrorMessage.Text = ""
                                LbLErrorMessage.Visible = False
                                ProgressBar0.Visible = False
                                ' A confirmation here returns 1 at once, without the 1200 ms pause
                                ' or the F_SEL_PRT refresh.
                                Return 1
                            Else
                                If ProgressBar0.Value + 10 < ProgressBar0.Maximum Then ProgressBar0.Value = ProgressBar0.Value + 10
                                Thread.Sleep(sSleepTime)
                            End If
                        Else
                            If ProgressBar0.Value + 10 < ProgressBar0.Maximum Then ProgressBar0.Value = ProgressBar0.Value + 10
                            Thread.Sleep(sSleepTime)
                        End If
                        sSleepingTime += sTotalTime
                        If sSleepingTime > sMessageTime Then Return 3
                    End While
                End Try
                F_SEL_PRT.Refresh()
                Return 1
            Else
                ' On No the current port is saved and 0 tells the caller to end the program.
                F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
                Return 0
            End If
        Else
            Return 3
        End If

    End Function


    ''' <summary>
    ''' Sends R_command and writes the parsed number into txtControl. The command number is the text
    ''' between the first character and the first Cr. The reply must start with that number and have
    ''' its last Cr after it. For example, reply "12=3.5"+Cr gives mm 2 and a last Cr at 6, so
    ''' Substring(3, 3) = "3.5". The single character after the number is dropped whatever it is.
    ''' </summary>
    Private Sub Read_LCIC_WIM(ByVal R_command As String, ByRef txtControl As Control, ByVal sResponseFormat As String, ByRef sResponse As String, ByVal defaultValue As String)
        Dim Com_nr As Integer
        ' Step for each successful read is one seventh of F_SEL_PRT's bar Maximum, e.g. 100 gives
        ' CInt(14.29) = 14.
        Dim cReadFromLCIC_WIM As Single = F_SEL_PRT.ProgressBar1.Maximum / 7
        Dim start_prm_index, end_prm_index, start_prm, mm, i As Integer
        Dim sCommandNumber As String
        i = R_command.IndexOf(Cr)
        ' With no Cr, or a Cr in first place, the sub returns and leaves txtControl and sResponse
        ' unchanged.
        If i >= 1 Then
            sCommandNumber = R_command.Substring(1, i - 1)
        Else
            Exit Sub
        End If

        ' mm is the length of the command number: 1 below 10, otherwise its digit count. CInt
        ' throws if the text is not numeric.
        If CInt(sCommandNumber) >= 10 Then
            mm = 2
            mm = sCommandNumber.Length
        Else
            mm = 1
        End If
        While True
            sResponse = ""
            ' When Get_Response_From_LCIC fails after its own retries, the loop ends and
            ' txtControl is left unchanged, so a caller can preload a default.
            If Get_Response_From_LCIC(R_command, 25 + mm, sResponse) Then
                start_prm_index = sResponse.Length
                If sResponse.Substring(0, mm) = sCommandNumber AndAlso sResponse.LastIndexOf(Cr) > mm Then
                    end_prm_index = sResponse.LastIndexOf(Cr)
                    sResponse = sResponse.Substring(mm + 1, end_prm_index - 1 - mm)
                    If sResponse.IndexOf(".") > 0 Then
                        ' Convert.ToSingle follows the current culture, so a "." from the board is
                        ' swapped for DecSym when they differ, e.g. "3.5" becomes "3,5" if DecSym
                        ' is ",".
                        If DecSym <> "." Then
                            sResponse = sResponse.Replace(".", DecSym)
                        End If
                    End If

                    Add_Step_Show_ProgrBar(CInt(cReadFromLCIC_WIM))
                    Try
                        txtControl.Text = Convert.ToSingle(sResponse).ToString(sResponseFormat)
                        txtControl.ForeColor = Color.Black
                        txtControl.BackColor = Color.White
                    Catch ex As Exception
                        txtControl.Text = defaultValue
                        txtControl.ForeColor = Color.Red
                        txtControl.BackColor = Color.Yellow
                        Add_to_ErrorLogFileName(sModule & "Sub  Read_LCIC_WIM()   ex(1) =" & ex.Message)
                    End Try
                    Exit While
                Else
                    ' A reply that does not echo the number is followed by a wait, UI message
                    ' pumping and a resend. start_prm counts these replies.
                    System.Threading.Thread.Sleep(cSR_Prm20_100)
                    Application.DoEvents()
                    Dim iExit As Integer
                    start_prm = start_prm + 1
                    ' From the tenth such reply onward, the last reply is offered to
                    ' Exit_From_XXX_mode, first for Wim-mode and then for Cow-mode. A result of 1
                    ' resends the command, but start_prm is not reset, so the next bad reply tries
                    ' the exit again straight away.
                    If start_prm >= 10 Then
                        iExit = Exit_From_XXX_mode(sResponse, "Wim-mode")
                        If iExit = 1 Then
                            '-->restart after exit from Wim-mode
                            Continue While
                        ElseIf iExit = 0 Then
                            End_Application()
                        Else
                            iExit = Exit_From_XXX_mode(sResponse, "Cow-mode")
                            If iExit = 1 Then
                                '-->restart after exit from Cow-mode
                                Continue While
                            ElseIf iExit = 0 Then
                                End_Application()
                            Else
                                '-->Not able to exit , message and exit 
                            End If
                        End If
                        ' Reached when both exit attempts return 3, or if End_Application returns.
                        MessageBox.Show("Error reading", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit While
                    End If
                End If
            Else
                Exit While
            End If
        End While
    End Sub

    ''' <summary>
    ''' Same request and echo check as Read_LCIC_WIM, but the cut-out value is passed back only
    ''' through sResponse, and txtControl only has its background set. R_command_number is compared
    ''' with 10 by implicit conversion under Option Strict Off.
    ''' </summary>
    Private Sub Read_LCIC_WIM3(ByVal R_command As String, ByVal R_command_number As String, ByRef txtControl As Control, ByVal sResponseFormat As String, ByRef sResponse As String)
        Dim Com_nr As Integer
        Dim start_prm_index, end_prm_index, end_e_index, start_prm, mm, i As Integer
        Dim aResponse(15) As String
        If R_command_number >= 10 Then
            mm = R_command_number.Length
        Else
            mm = 1
        End If
        Dim y As Integer = 0
        While True
            sResponse = ""
            If Get_Response_From_LCIC(R_command, 25, sResponse) Then
                start_prm_index = sResponse.Length
                If sResponse.Substring(0, mm) = R_command_number Then
                    end_prm_index = sResponse.LastIndexOf(Cr)
                    end_e_index = sResponse.LastIndexOf("e")
                    ' The reply must end in exponent form with a sign and two digits, e.g.
                    ' "1.5e+02"+Cr with "e" four places before the Cr. csBoardDefaultValue has a
                    ' three-digit exponent, so it fails this test and is caught by the next check.
                    If end_e_index = end_prm_index - 4 Then
                    Else
                        ' If the default text is found, the background turns yellow and the loop
                        ' ends with sResponse still holding the whole reply.
                        If sResponse.IndexOf(csBoardDefaultValue) > 0 Then
                            txtControl.BackColor = Color.Yellow
                            Exit While
                        Else
                            Do__S_t_o_p()
                        End If
                    End If

                    ' A reply whose last Cr is not past the number is stored in aResponse and the
                    ' command is resent. The 11th such reply (y > 10) calls Do__S_t_o_p.
                    If end_prm_index > mm Then
                    Else
                        aResponse(y) = sResponse
                        y = y + 1
                        If y > 10 Then Do__S_t_o_p() Else Continue While
                    End If

                    ' Once any short reply has been stored, Do__S_t_o_p is called even when a
                    ' later reply is well formed.
                    If y > 0 Then
                        Do__S_t_o_p()
                    End If
                    sResponse = sResponse.Substring(mm + 1, end_prm_index - 1 - mm)
                    If sResponse.IndexOf(".") > 0 Then
                        If DecSym <> "." Then
                            sResponse = sResponse.Replace(".", DecSym)
                        End If
                    End If
                    txtControl.BackColor = Color.White
                    Exit While
                Else
                    System.Threading.Thread.Sleep(cSR_Prm20_100)
                    Application.DoEvents()
                    start_prm = start_prm + 1
                    ' A third reply that does not echo the number ends the loop without touching
                    ' txtControl.
                    If start_prm > 2 Then
                        Exit While
                    Else
                        Continue While
                    End If
                End If
            Else
                Exit While
            End If
        End While
    End Sub

    Public Function Get_Response_From_LCIC(ByVal CommandString As String, ByVal ResponseLength As Integer, ByRef ResponseString As String) As Boolean
        'Access LCIC for data after the command-text has been transmitted
        'Return:
        '   TRUE  - Successfully received data from LCIC
        '   FALSE - Not successfull
        Dim Success As Boolean
        Dim I, J As Integer
        Dim K As Long
        Dim BytesRecivedFromLCIC As Integer
        Dim RecivedData() As Byte

        ' The port is closed and reopened on every call with m_LCICPort and iBaudRateCur. Open
        ' sits outside the Try, so an error there reaches the caller.
        m_CommPort.Close()
        ' This flag makes Exit_From_XXX_mode show its wait label and bar.
        A2D_WGT_Flag2 = True
        m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, iPortBufferSize)

        K = 0
        Dim iTry_3 As Integer = 0
        Try
            ' Each pass rewrites the command. An empty reply or a read timeout leads to another
            ' pass, up to five in all, and the first non-empty reply returns True.
            While True
                iTry_3 = iTry_3 + 1
                Write_R_W(CommandString)
                Try
                    Read_Data_from_Board(ResponseLength, ResponseString)
                    If ResponseString = "" Then
                        If iTry_3 >= 5 Then
                            Return False
                        End If
                    Else
                        Return True
                    End If
                Catch ex As Exception
                    ' The fifth timeout, or any other read error at once, is logged and leaves the
                    ' loop with False.
                    If ex.Message = "Read Error: Timeout error" Then
                        If iTry_3 >= 5 Then
                        Else
                            Continue While
                        End If
                    Else
                    End If
                    Add_to_ErrorLogFileName(sModule & "Sub  Get_Response_From_LCIC ()   ex(1) =" & ex.Message)
                    Exit While
                End Try
            End While
        Catch ex As Exception
            ' Errors raised outside the read, such as from Write_R_W, clear the reply and leave
            ' the port closed.
            ResponseString = ""
            m_CommPort.Close()
            Add_to_ErrorLogFileName(sModule & "Sub  Get_Response_From_LCIC ()   ex(2) =" & ex.Message)
            Exit Try
        End Try
        Return False
    End Function

    Public Function Listen_Comm_Port(ByVal port As Int32, ByRef FirstLCIC_WIM_response As String) As Boolean
        'Return:
        '   true  - The selected port is open (respond successfully before)
        '   false - The selected port is closed
        Dim start_prm_index, end_prm_index, end_e_index, start_prm, mm, i, com_nr As Int32
        Dim aReceivedString(15) As String
        Try
            ' Port and a fixed 115200 baud are stored in the shared fields that
            ' Get_Response_From_LCIC and Exit_From_XXX_mode reopen with.
            m_LCICPort = port
            iBaudRateCur = 115200
            iBaudRateCurPC = iBaudRateCur
            ' If OpenPort fails, the function ends without a Return and gives False. A non-timeout
            ' error is logged and also gives False.
            If OpenPort(port, iBaudRateCur) Then
                m_CommPort.Port = port
                ' Nothing is sent first, so True means the board sent text unprompted during this
                ' read and the 30 ms that follow.
                m_CommPort.ReadCOM(cSR_Prm20_50)
                Thread.Sleep(30)
                FirstLCIC_WIM_response = m_CommPort.InputStreamString
                If FirstLCIC_WIM_response <> "" Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            If ex.Message = "Read Error: Timeout error" Then
                Return False
            Else
                Add_to_ErrorLogFileName(sModule & "Sub  Listen_Comm_Port ()   ex(1) =" & ex.Message)
            End If
        End Try
    End Function

    Public Function OpenPort(ByVal port As Int32, ByVal iBaudRate As Integer) As Boolean
        'Open/Close serial port for communication with LCIC
        'Arguments:
        '   port  - [IN]  Number of port to be opened or closed
        'Return:
        '   True  - The port is open/close
        '   False - Open/Close error
        If Virtual_LCIC_Flag = False Then
            Try
                ' Closing first lets the same m_CommPort object be reopened on another port or at
                ' another rate.
                m_CommPort.Close()
                m_CommPort.Port = port
                If m_CommPort.sPortType = "COM" Then
                    m_CommPort.Open(port, iBaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, iPortBufferSize)
                Else
                    ' Devices that are not "COM" are chosen by serial number, and the 1-based port
                    ' indexes Serial_Number, so port 1 uses Serial_Number(0).
                    m_CommPort.SerialNumber = Serial_Number(port - 1)
                    m_CommPort.Open(port, iBaudRate, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, iPortBufferSize)
                End If
                Return True
            Catch ex As Exception
                Add_to_ErrorLogFileName(sModule & "Sub  OpenPort ()   ex(1) =" & ex.Message)
                Return False
            End Try
        Else
        End If
    End Function

    Public Function ClosePort(ByVal port As Int32) As Boolean
        'Open/Close serial port for communication with LCIC
        'Arguments:
        '   port  - [IN]  Number of port to be opened or closed
        'Return:
        '   True  - The port is open/close
        '   False - Open/Close error
        If Virtual_LCIC_Flag = False Then
            Try
                m_CommPort.Close()
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else
        End If
    End Function
    ''' <summary>
    ''' Advances three progress bars by add_x and clamps each at its Maximum. ProgressBar_0 and
    ''' zast's bar are hidden once a step would pass Maximum, but F_SEL_PRT's bar stays visible.
    ''' E.g. Value 90, Maximum 100 and step 14 give 100 and a hidden bar.
    ''' </summary>
    Private Sub Add_Step_Show_ProgrBar(ByVal add_x As Int32)
        If ProgressBar_0.Value + add_x > ProgressBar_0.Maximum Then
            ProgressBar_0.Value = ProgressBar_0.Maximum
            ProgressBar_0.Visible = False
        Else
            ProgressBar_0.Value = ProgressBar_0.Value + add_x
            ProgressBar_0.Refresh()
        End If
        If F_SEL_PRT.ProgressBar1.Value + add_x > F_SEL_PRT.ProgressBar1.Maximum Then
            F_SEL_PRT.ProgressBar1.Value = F_SEL_PRT.ProgressBar1.Maximum
        Else
            F_SEL_PRT.ProgressBar1.Value = F_SEL_PRT.ProgressBar1.Value + add_x
        End If
        If zast.ProgressBar1.Value + add_x > zast.ProgressBar1.Maximum Then
            zast.ProgressBar1.Value = zast.ProgressBar1.Maximum
            zast.ProgressBar1.Visible = False
        Else
            zast.ProgressBar1.Value = zast.ProgressBar1.Value + add_x
        End If
    End Sub

#Region " Comountication events "

    ''' <summary>
    ''' These handlers are empty, so replies are taken only by the polling ReadCOM and
    ''' InputStreamString calls in this class.
    ''' </summary>
    Private Sub m_CommPort_DataReceived(ByVal Source As COMport_DirectUSB, ByVal DataBuffer() As Byte) Handles m_CommPort.DataReceived
    End Sub

    Private Sub m_CommPort_TxCompleted(ByVal Source As COMport_DirectUSB) Handles m_CommPort.TxCompleted
    End Sub

    Private Sub m_CommPort_CommEvent(ByVal Source As COMport_DirectUSB, ByVal Mask As COMport_DirectUSB.EventMasks) Handles m_CommPort.CommEvent
    End Sub

#End Region

    ''' <summary>
    ''' Formats 2.5 under the current culture and returns the character between the digits, e.g.
    ''' "2,5" gives ",".
    ''' </summary>
    Private Function Get_DecSymbol() As String
        Dim x As Single = 2.5
        Dim sDec_symbol As String
        sDec_symbol = x.ToString
        If sDec_symbol = "2.5" Then Return "." Else Return sDec_symbol.Substring(1, 1)
    End Function

    ''' <summary>
    ''' Returns -10 for a leading line feed or an unknown reply, -1 if the first character cannot be
    ''' read, 9 for "LCIC-WIM", -9 for other "L" text, and otherwise the result of
    ''' Exit_From_XXX_mode. Only the first character of Card_Response is read. The text that is
    ''' checked comes from sCard_version cut to the length of each mode name.
    ''' </summary>
    Private Function Test_1st_Char(ByVal Card_Response As String) As Integer
        Dim s1_char As String
        Dim iExit As Integer
        If Card_Response.Length >= 1 Then
            Try
                s1_char = Card_Response.Substring(0, 1)
                If Asc(s1_char) = 10 Then
                    Return -10
                End If
            Catch ex As Exception
                Return -1
            End Try
        End If

        ' An empty Card_Response leaves s1_char Nothing, which VB compares as an empty string, so
        ' it falls to Case Else.
        Select Case s1_char
            Case "S"
                iExit = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Sort-mode")
            Case "W"
                iExit = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Wim-mode")
            ' Each "C" mode is tried in turn only while the previous one returned 3, so the first
            ' mode that matches sCard_version decides the result.
            Case "C"
                iExit = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Cow-mode")
                If iExit = 3 Then
                    iExit = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CW-mode")
                    If iExit = 3 Then
                        iExit = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "Catch-mode")
                        If iExit = 3 Then
                            iExit = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CHW-mode")
                            If iExit = 3 Then
                                iExit = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CAW-mode")
                            End If
                        End If
                    End If
                End If
            Case "F"
                If sCard_version.IndexOf("FLW-mode") >= 0 Then
                    iExit = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "FLW-mode")
                Else
                    iExit = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Fill-mode")
                End If
            Case "L"
                ' "LCIC-WIM" returns 9 without any dialog.
                If sCard_version.Substring(0, 8) = "LCIC-WIM" Then
                    iExit = 9
                    Return iExit
                End If
                If sCard_version.Substring(0, 3) = "Liw" Then
                    iExit = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Liw-mode")
                Else
                    iExit = -9
                End If
            Case Else
                ' "Wim-mode" starting at index 2 shows a message and ends the program. Other text
                ' returns -10.
                If sCard_version.Substring(2, 8) = "Wim-mode" Then
                    MessageBox.Show("Board is busy in Wim-mode." & vbLf & vbCr & "The program will terminate.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    Return -10
                End If
                End_Application()
        End Select
        Return iExit
    End Function

    ''' <summary>
    ''' Gives the same codes as Test_1st_Char over fewer modes. "S" has no case, "C" stops after
    ''' Catch-mode, "F" always means Fill-mode, and "L" only tells "LCIC-WIM" (9) from anything else
    ''' (-9).
    ''' </summary>
    Private Function Test_1st_Char_old(ByVal Card_Response As String) As Integer
        Dim s1_char As String
        Dim iExit As Integer
        If Card_Response.Length >= 1 Then
            Try
                s1_char = Card_Response.Substring(0, 1)
                If Asc(s1_char) = 10 Then
                    Return -10
                End If
            Catch ex As Exception
                Return -1
            End Try
        End If

        Select Case s1_char
            Case "W"
                iExit = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Wim-mode")
            Case "C"
                iExit = Exit_From_XXX_mode(sCard_version.Substring(0, 8), "Cow-mode")
                If iExit = 3 Then
                    iExit = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "CW-mode")
                    If iExit = 3 Then
                        iExit = Exit_From_XXX_mode(sCard_version.Substring(0, 7), "Catch-mode")
                    End If
                End If
            Case "F"
                iExit = Exit_From_XXX_mode(sCard_version.Substring(0, 9), "Fill-mode")
            Case "L"
                If sCard_version.Substring(0, 8) = "LCIC-WIM" Then
                    iExit = 9
                Else
                    iExit = -9
                End If
            Case Else
                If sCard_version.Substring(2, 8) = "Wim-mode" Then
                    MessageBox.Show("Board is busy in Wim-mode." & vbLf & vbCr & "The program will terminate.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    Return -10
                End If
                End_Application()
        End Select
        Return iExit
    End Function
    ''' <summary>
    ''' Clears slots 0 to 3 of samples_spk but leaves StartSpikeFilter_Flag, SpikeCounter and the
    ''' sums as they were.
    ''' </summary>
    Private Function Init_SpikeFilter()
        Dim i As Byte
        For i = 0 To 3
            samples_spk(i) = Nothing
        Next
    End Function
    ''' <summary>
    ''' Called once per sample until StartSpikeFilter_Flag is set. Samples are kept only while the
    ''' spread between the largest and smallest stays under DeltaSpike. Because of the ElseIf, a
    ''' value is compared with the minimum only when it is not a new maximum.
    ''' </summary>
    Private Sub InitStartSpikeFilter(ByVal NewValue As Single)
        If NewValue > MaxStartSpike Then
            MaxStartSpike = NewValue
        ElseIf NewValue < MinStartSpike Then
            MinStartSpike = NewValue
        End If
        ' With a DeltaSpike of 5, samples 10 and 12 (spread 2) are both stored. A following 20
        ' (spread 10) restarts collection with min and max at 20 and a sum of 0, and the 20 itself
        ' is not stored.
        If Math.Abs(MaxStartSpike - MinStartSpike) < DeltaSpike Then
            samples_spk(SpikeCounter) = NewValue
            StartSpikeSum = StartSpikeSum + NewValue
            SpikeCounter = SpikeCounter + 1
            ' Once SpikeCounter passes cFilter_buffer_size_spk_1, the filter starts with LastValue
            ' = sum / 3, a running sum without slot 0, and indices 0 and 1.
            If SpikeCounter > cFilter_buffer_size_spk_1 Then
                StartSpikeFilter_Flag = True
                LastValue = StartSpikeSum / 3
                adc_filtered_previous_spk = StartSpikeSum - samples_spk(0)
                youngest_index_spk = 0
                oldest_index_spk = 1
            Else
                'continue for startu (the start spike
            End If
        Else
            SpikeCounter = 0
            MaxStartSpike = NewValue
            MinStartSpike = NewValue
            StartSpikeSum = 0
        End If
    End Sub
    ''' <summary>
    ''' Returns False until the start phase is done, because Exit Function gives the default. A
    ''' value further than DeltaSpike from LastValue also returns False and leaves the state
    ''' unchanged.
    ''' </summary>
    Private Function Get_Value_after_SpikeFilter(ByVal New_Value As Single) As Boolean
        'Return:
        '   True  - The New_Vaue pass throw filtering
        '   False - The [New_Vaue]  did not pass throw filtering
        If StartSpikeFilter_Flag = False Then Exit Function
        If Math.Abs(LastValue - New_Value) > DeltaSpike Then Return False
        samples_spk(youngest_index_spk) = New_Value
        ' Running sum: the new value enters the youngest slot and the oldest slot is subtracted.
        ' With slots 10, 11, 12 and a previous sum of 23, New_Value 13 goes to slot 0, the sum
        ' becomes 23 + 13 − 11 = 25 and the indices move to 1 and 2.
        adc_filtered_spk = adc_filtered_previous_spk + samples_spk(youngest_index_spk) - samples_spk(oldest_index_spk)
        youngest_index_spk = youngest_index_spk + 1
        oldest_index_spk = oldest_index_spk + 1
        ' Indices wrap at 3, so only slots 0 to 2 take part.
        If (youngest_index_spk >= 3) Then youngest_index_spk = 0
        If (oldest_index_spk >= 3) Then oldest_index_spk = 0
        adc_filtered_previous_spk = adc_filtered_spk
        ' LastValue is the base for the next DeltaSpike check.
        LastValue = adc_filtered_spk / cFilter_buffer_size_spk_1
        Return True
    End Function


    ''' <summary>
    ''' On ports whose short name starts with "SCI", sends ":999"+Cr until the reply holds "-mode"
    ''' or "OK". Every other port returns True without sending anything.
    ''' </summary>
    Private Function Activate485_adress() As Boolean
        'Reswt RS423/485 device addres MNU option
        Dim sPortWithouShift As String
        sPortWithouShift = sShortPortName
        Dim Com_nr, i_try As Integer
        Dim sResponse As String
        '*****************************************************************
        ' Activate line device in LCIC with automatic address recognition
        '*****************************************************************
        If sShortPortName.Substring(0, 3) = "SCI" Then
            While True
                m_CommPort.WriteCOM(":999" & vbCr)
                Thread.Sleep(10)
                Application.DoEvents()
                i_try = i_try + 1
                Try
                    Com_nr = m_CommPort.ReadCOM(220)
                    sResponse = m_CommPort.InputStreamString
                    ' "-mode" anywhere after the first character means True. A read error is
                    ' logged and also gives True.
                    If sResponse.IndexOf("-mode") > 0 Then Return True
                Catch ex As Exception
                    Add_to_ErrorLogFileName(sModule & "Sub  Activate485_adress()   ex(1) =" & ex.Message)
                    Return True
                End Try
                ' "OK" at index 0 is not counted. i_try grows twice on each failed pass, so the
                ' third send that fails returns False (1→2, 3→4, 5→6).
                If sResponse.IndexOf("OK") < 1 Then
                    i_try = i_try + 1
                    If i_try >= 5 Then
                        Return False
                    Else
                        Continue While
                    End If
                Else
                    Exit While
                End If
            End While
            Return True
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Reads the output mode of outputs 1 to 4 through Read_LCIC_WIM into LBLWork, then sends "x"
    ''' with Do_High_Speed_LCIC_WIM_Command.
    ''' </summary>
    Sub Read_Setpoint_parameters()
        Init_Setpoints()
        ProgressBar_0.Visible = True
        ProgressBar_0.Maximum = 100
        ProgressBar_0.Value = 0
        Dim i As Byte
        Dim sOutputMode, sHighSpeedStringResponse As String
        For i = 1 To 4
            ' LBLWork is preloaded with the default, so a failed read keeps it, and a parse
            ' failure writes the same default.
            LBLWork.Text = D_OutputMode(i)
            Read_LCIC_WIM(R_OutputMode(i), LBLWork, "0", sOutputMode, D_OutputMode(i))
            ' Option Strict Off makes this a numeric comparison, so any non-zero value sets the
            ' output mode to 1.
            If LBLWork.Text = 0 Then
                OutputMode(i) = 0
            Else
                OutputMode(i) = 1
            End If
            ' ProgressBar_0 also moves inside each Read_LCIC_WIM call through
            ' Add_Step_Show_ProgrBar.
            ProgressBar_0.Value = ProgressBar_0.Value + 1
        Next
        ProgressBar_0.Value = ProgressBar_0.Value + 10
        ' The bar is set to full and shown for 300 ms before it is hidden.
        ProgressBar_0.Value = ProgressBar_0.Maximum
        Thread.Sleep(300)
        ProgressBar_0.Visible = False
        Do_High_Speed_LCIC_WIM_Command("x", sHighSpeedStringResponse)
    End Sub

End Class
