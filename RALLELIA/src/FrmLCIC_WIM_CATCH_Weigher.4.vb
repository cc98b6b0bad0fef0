' Handles the RS-485 side of a weigher settings form: it reads and saves the board's RS-485
' address parameter, scans the bus for responding addresses, builds a context menu from the found
' addresses and switches the active board from that menu. All traffic goes through the shared
' m_CommPort, with a fixed sleep between each write and the read that follows, while
' Application.DoEvents keeps the form responsive. AddressScan fills the address selection form,
' and CreateItemsForConMenu turns its checked entries into MenuItem64 slots.
' SelectRS485address_Click switches the address and then calls Read_Param_from_Board to reload the
' parameter groups. iFirstRS485Address and iPrev_RS485Address hold the active and previous
' address, and both index MenuItem64 as address minus one.
Imports System.Threading

Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Set to True by SaveNew_RS_485_address when the address text box no longer matches the stored
    ''' address after a save. Nothing shown here clears it.
    ''' </summary>
    Dim Flag_Board_must_to_do_Reset As Boolean

    ''' <summary>
    ''' Controls walked by Restore_Forecolor_4_textbox and Do_Txt_Enable_coll. The For Each loops
    ''' cast every element to Control, so each item must be one.
    ''' </summary>
    Private Coll As Collection
    ''' <summary>
    ''' Font given back to the three check boxes named in Restore_Forecolor_4_textbox. Every other
    ''' control in Coll gets a new Arial 8 font instead.
    ''' </summary>
    Private Font_ChkmodeStartsByReSet As System.Drawing.Font


    '-------------------------------------

    Const cA_RS485_address As Integer = 301

    ''' <summary>
    ''' Command string handed to the save helper. It carries the same number as cA_RS485_address
    ''' with a W in front and a carriage return at the end.
    ''' </summary>
    Const cW_RS485_address As String = "W301" & vbCr

    ''' <summary>
    ''' Board-side RS-485 address. It is filled through Read_LCIC_WIM_TXTBOX and compared with the
    ''' text box text after a save.
    ''' </summary>
    Dim i_RS485_address As Integer
    ''' <summary>
    ''' While False, Do_Setpoint_toolTip returns False at once.
    ''' </summary>
    Private Setpoint_toolTip_Flag As Boolean
    ''' <summary>
    ''' Bit field decoded by Read_Param40. Only its two lowest bits are looked at.
    ''' </summary>
    Private i_WIM_PARAM40_D As Integer

    ''' <summary>
    ''' When btnSuspendResume shows this text, address menu clicks are ignored.
    ''' </summary>
    Const csResume As String = "Resume"

    Friend WithEvents lblErrMessage As System.Windows.Forms.Label
    Friend WithEvents ContextMenuSelectAddress As System.Windows.Forms.ContextMenu
    Friend WithEvents LBLWork As System.Windows.Forms.Label
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnSuspendResume As System.Windows.Forms.Button
    Friend WithEvents ChkmodeStartsByReSet As System.Windows.Forms.CheckBox
    Friend WithEvents ChkGetResultsimmediately As System.Windows.Forms.CheckBox
    Friend WithEvents ChkRejecting As System.Windows.Forms.CheckBox



    ''' <summary>
    ''' Compares the saved output string with the current one character by character, over four
    ''' positions. It returns early when the two are equal. Cur__Output_Status_String must hold at
    ''' least four characters, or Substring throws.
    ''' </summary>
    Private Sub Show_Outputs_Status()
        Prev_Output_Status_String = Me.Get_ImsSwitch_Status

        If Cur__Output_Status_String = Prev_Output_Status_String Then
            Exit Sub
        End If
        ' An empty previous string becomes four characters here, so that Substring(i - 1, 1) stays
        ' in range for all four positions.
        If Prev_Output_Status_String = "" Then Prev_Output_Status_String = "2222"
        Dim ch As Char

        For i As Integer = 1 To 4
            ch = CType(Cur__Output_Status_String.Substring(i - 1, 1), Char)
            If Prev_Output_Status_String.Substring(i - 1, 1) <> ch Then
                ' Channel numbers run in reverse of the string position. For i = 1 the channel is
                ' 5 - 1 = 4, and for i = 4 it is 1.
                Dim iChNum As Integer = 5 - i

                Dim OrCol As Color = Color.Red
                Dim NwCol As Color = Color.Green
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the query, waits 10 ms and then reads. When the read count is positive, it returns
    ''' the first four characters of the input buffer.
    ''' </summary>
    Private Function Read_I_O_Status(ByVal I_O As String) As String

        Dim i As Integer = 0
        Try

            GlobalConsts.m_CommPort.WriteCOM(I_O)

            Thread.Sleep(10)
            i = GlobalConsts.m_CommPort.ReadCOM(6)

            Dim Results As String
            If i > 0 Then
                Results = GlobalConsts.m_CommPort.InputStreamString
                ' If fewer than four characters are buffered, Substring throws and the Catch
                ' returns "".
                Results = Results.Substring(0, 4)
                Return Results
            Else

            End If


        Catch ex As Exception
            ' A communication failure is passed to CommunicationTest before the empty result is
            ' returned.
            CommunicationTest(ex)

            Return ""
        End Try
        ' Reached when the read count is zero. In VB, comparing Nothing with "" using = gives
        ' True, so a caller doing that cannot tell this case from an exception.
        Return Nothing
    End Function

    Private Function Get_ImsSwitch_Status() As String
        Dim ch As Integer
        Dim Results As String = ""

    End Function

    ''' <summary>
    ''' Does nothing while the form is hidden. Otherwise it resets every control in Coll to black
    ''' text and its standard font. Each control has its own Try, so a failure on one still lets the
    ''' rest be restored.
    ''' </summary>
    Private Sub Restore_Forecolor_4_textbox()
        If Not Me.Visible Then Exit Sub
        ErrorHiControl = LBLWork
        ErrorLoControl = LBLWork
        For Each txtchk_box As System.Windows.Forms.Control In Coll
            Try
                txtchk_box.ForeColor = System.Drawing.Color.Black
                If txtchk_box.Name = "ChkmodeStartsByReSet" Or _
                    txtchk_box.Name = "ChkGetResultsimmediately" Or _
                     txtchk_box.Name = "ChkRejecting" Then
                    txtchk_box.Font = Font_ChkmodeStartsByReSet
                Else
                    txtchk_box.Font = New System.Drawing.Font("Arial", 8, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Byte.MinValue)
                End If
                ' DoEvents on each control lets the form repaint while the loop runs.
                System.Windows.Forms.Application.DoEvents()

            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Enables or disables every control in Coll together, but only while the form is visible. An
    ''' exception on one control is written to the error log as sModule, then the method name, then
    ''' the message, and the loop goes on.
    ''' </summary>
    Private Sub Do_Txt_Enable_coll(ByVal FT As Boolean)
        Dim sMessage As String = "Do_Txt_Enable_coll"
        Dim sError As String = ""
        If Not Me.Visible Then Exit Sub

        Dim Parent_Text As String
        Dim Sender_Text As String
        ErrorHiControl = LBLWork
        ErrorLoControl = LBLWork

        For Each txtchk_box As System.Windows.Forms.Control In Coll
            Try
                txtchk_box.Enabled = FT

                Parent_Text = lblErrMessage.Text
                Sender_Text = txtchk_box.Text

                System.Windows.Forms.Application.DoEvents()
            Catch ex As Exception
                sError = ex.Message
                Add_to_ErrorLogFileName(sModule & " " & sMessage & " " & sError)

            End Try
        Next

    End Sub
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' Loads the board's RS-485 address parameter into txtRS485address and i_RS485_address, using
    ''' cA_RS485_address as the parameter key.
    ''' </summary>
    Private Sub Read_RS_485_address()

        Read_LCIC_WIM_TXTBOX(cA_RS485_address, txtRS485address, i_RS485_address, "0", "0")
    End Sub
    ''' <summary>
    ''' Saves the text box value to the board with the W command through the shared save helper,
    ''' which also receives the progress bar.
    ''' </summary>
    Private Sub SaveNew_RS_485_address()
        ' RS-485 Address
        If_i32Param_is_New_Then_Save_to_Board(txtRS485address, _
                                    i_RS485_address, _
                                    cW_RS485_address, _
                                    ProgressBar1)

        ' This check runs after the save call. For example, with text "7" and i_RS485_address
        ' still 5, the flag is set, marking that the board needs a reset.
        If txtRS485address.Text <> i_RS485_address.ToString() Then Flag_Board_must_to_do_Reset = True
        Exit Sub

    End Sub

    Private Sub txtRS485address_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRS485address.TextChanged
        ' Validates the typed value against the i_RS485_address_Min and i_RS485_address_Max limits
        ' through the shared Txt_box_Changed helper.
        Txt_box_Changed(sender, i_RS485_address_Min, i_RS485_address_Max, i_RS485_address)
    End Sub

    ''' <summary>
    ''' Returns True at once for ports whose short name does not start with "SCI". sShortPortName
    ''' must be at least three characters long, or Substring throws.
    ''' </summary>
    Private Function Activate485_adress() As Boolean
        sShortPortName = sShortPortName
        Dim iRetriesNum As Integer = 0
        If sShortPortName.Substring(0, 3) = "SCI" Then

            Do
                ' Sends ":999" followed by a carriage return on each pass, then waits 10 ms before
                ' reading.
                m_CommPort.WriteCOM(":" & "999" & vbCr)
                Thread.Sleep(10)
                System.Windows.Forms.Application.DoEvents()
                iRetriesNum = iRetriesNum + 1
                Dim i As Integer
                Dim sError As String
                Try
                    i = m_CommPort.ReadCOM(220)
                    sError = m_CommPort.InputStreamString()
                    ' IndexOf must be greater than 0, so "-mode" found at the very first character
                    ' does not count as a match.
                    If sError.IndexOf("-mode") > 0 Then

                        Activate485_adress = True

                        Exit Function
                    End If
                Catch EX As Exception
                    ' Any read or parse exception is treated as success.
                    Return True
                End Try
                ' A reply counts as OK only when "OK" is found at index 1 or later. A failed pass
                ' raises iRetriesNum twice, once here and once at the top of the loop, so the
                ' counter goes 2, 4, 6 and the third failed pass returns False.
                If sError.IndexOf("OK") < 1 Then
                    iRetriesNum = iRetriesNum + 1
                    If iRetriesNum >= 5 Then
                        Return False
                    End If
                Else
                    Exit Do
                End If

            Loop

            Return True
        Else
            Return True

        End If
    End Function

    ''' <summary>
    ''' Returns False when Setpoint_toolTip_Flag is clear or when sValue fails IsNumeric2. Otherwise
    ''' it returns True.
    ''' </summary>
    Private Function Do_Setpoint_toolTip() As Boolean
        If Not Me.Setpoint_toolTip_Flag Then
            Return False
        End If
        Dim sValue As String

        Dim procent As Single

        Dim iStartCursorPos As Integer
        If Not IsNumeric2(sValue) Then
            Return False
        End If

        Return True
    End Function

    Private Function Do_1_Setpoint_toolTip(ByVal txtProcent As TextBox, ByVal txtSP_text As Single) As Boolean

    End Function

    ''' <summary>
    ''' Shows a control in red on yellow, with a tooltip, when DefaultParamFlag is set. Otherwise it
    ''' restores the label's text color and the form's background and clears the tooltip.
    ''' </summary>
    Private Sub Do_BackColor_ToolTip(ByRef txtchk_box As System.Windows.Forms.Control)
        If Me.DefaultParamFlag Then

            txtchk_box.ForeColor = System.Drawing.Color.Red
            txtchk_box.BackColor = System.Drawing.Color.Yellow
            toolTip1.SetToolTip(txtchk_box, "Value changed to default as it was illegal")
        Else

            txtchk_box.ForeColor = LBLWork.ForeColor
            txtchk_box.BackColor = Me.BackColor
            toolTip1.SetToolTip(txtchk_box, "")
        End If
        ' The flag is cleared on every call, so a default-value marking applies only to the
        ' control passed in this call.
        Me.DefaultParamFlag = False
    End Sub


    ''' <summary>
    ''' Set to True each time ActivateNewAddress2 or AddressScan closes and reopens the port.
    ''' </summary>
    Dim A2D_WGT_Flag As Boolean


#Region " 202 Functions "
    ''' <summary>
    ''' Clears all six mode fields, then sets exactly one Card/PC pair to 1 from the low two bits. A
    ''' value of 3 or 7 selects the input1-start/input2-end pair, 1 selects the input1 on/off pair,
    ''' and 0 or 2 fall to the PC-only pair.
    ''' </summary>
    Private Sub Read_Param40()

        iStartByInp1on_EndByInp2onCard = 0
        iStartByInp1on_EndByInp2on_PC = 0

        iStartEnd_by_Input1_on_off_Card = 0
        iStartEnd_by_Input1_on_off_PC = 0

        iStart_by_PC_only_Card = 0
        iStart_by_PC_only_PC = 0

        ' Both bits are tested before bit 0 alone. A value of 3 also has bit 0 set, so reversing
        ' the order would send it to the wrong branch.
        If (Me.i_WIM_PARAM40_D And &H3) = 3 Then
            iStartByInp1on_EndByInp2onCard = 1
            iStartByInp1on_EndByInp2on_PC = 1

        ElseIf (Me.i_WIM_PARAM40_D And &H1) = 1 Then   '1=input1 its start+stop, 0= only start

            iStartEnd_by_Input1_on_off_Card = 1
            iStartEnd_by_Input1_on_off_PC = 1

        Else

            iStart_by_PC_only_Card = 1
            iStart_by_PC_only_PC = 1
        End If
    End Sub
    ''' <summary>
    ''' Builds the parameter value from the check boxes. Only bit 2 (value 4) is set here, when
    ''' ChkGetResultsimmediately is fully checked. An indeterminate state counts as unchecked.
    ''' </summary>
    Private Function Get_Param40() As Integer

        Dim iRet As Integer = 0

        If (Me.ChkGetResultsimmediately.CheckState = System.Windows.Forms.CheckState.Checked) Then
            iRet = iRet + 4
        End If


        Return iRet
    End Function
#End Region


#Region " GENERAL MENU "


    ''' <summary>
    ''' Switches the bus to NewAddress by sending ":" and then the address plus CR, waiting 500 ms
    ''' for the reply. Replies containing "^", "!" or "A" followed by the address decide the
    ''' outcome. When the reply is unclear, Command_n_ returning 0 is taken as success. Address 0
    ''' returns True without any traffic.
    ''' </summary>
    Public Function ActivateNewAddress2(ByVal NewAddress As Integer) As Boolean

        Dim iRestartCom As Integer = 0
        Dim iRetriesNum As Integer

        Dim Got_A485_Flag As Boolean = False
        ' The default result is False. Exit While at the end of the "^" branch leaves the loop
        ' with True already set, and that value is returned.
        ActivateNewAddress2 = False

        If NewAddress = 0 Then
            Return True
        End If

        iRetriesNum = 0
        While True

            GlobalConsts.m_CommPort.WriteCOM(":")
            Thread.Sleep(10)
            GlobalConsts.m_CommPort.WriteCOM(NewAddress & vbCr)
            Thread.Sleep(500)

            System.Windows.Forms.Application.DoEvents()
            iRestartCom = iRestartCom + 1

            Try
                Dim iLen As Integer
                iLen = m_CommPort.ReadCOM(220)


                Dim sInputStreamString As String = m_CommPort.InputStreamString

                ' "^address" plus "!address" or "Aaddress" is an immediate success. "^address"
                ' alone is retried before Command_n_ is asked.
                If sInputStreamString.IndexOf("^" & CStr(NewAddress)) >= 0 Then
                    Got_A485_Flag = True
                    If sInputStreamString.IndexOf("!" & CStr(NewAddress)) >= 0 Then


                        Return True
                    Else
                        If sInputStreamString.IndexOf("A" & CStr(NewAddress)) >= 0 Then


                            Return True
                        Else
                            iRetriesNum = iRetriesNum + 1
                            ' The counter starts at 0 and keeps going while it is 5 or less, so
                            ' six unclear replies are sent before Command_n_ decides.
                            If iRetriesNum <= 5 Then Continue While

                            If Command_n_(NewAddress) = 0 Then
                                ActivateNewAddress2 = True
                                Exit While
                            Else
                                ActivateNewAddress2 = False
                                Exit Function
                            End If
                        End If
                    End If
                Else
                    If sInputStreamString.IndexOf("!" & CStr(NewAddress)) >= 0 Then
                        ' Without "^", a "!address" reply is trusted only on the first attempt. On
                        ' later attempts Command_n_ decides.
                        If iRetriesNum = 0 Then
                            Return True
                        End If
                        If Command_n_(NewAddress) = 0 Then
                            ActivateNewAddress2 = True
                        Else
                            ActivateNewAddress2 = False
                        End If
                        Exit Function
                    End If
                    If sInputStreamString.IndexOf("A" & CStr(NewAddress)) >= 0 Then

                        If Command_n_(NewAddress) = 0 Then
                            ActivateNewAddress2 = True
                        Else
                            ActivateNewAddress2 = False
                        End If


                        Exit Function
                    Else
                        iRetriesNum = iRetriesNum + 1
                        If iRetriesNum <= 5 Then
                            Continue While
                        End If

                        If Command_n_(NewAddress) = 0 Then
                            ActivateNewAddress2 = True
                        Else
                            ActivateNewAddress2 = False
                        End If

                        Exit Function
                    End If
                End If
            Catch ex As Exception
                ' On any exception the port is reopened at the current baud rate, with 8 data
                ' bits, no parity and 1 stop bit.
                m_CommPort.Close()
                A2D_WGT_Flag = True
                m_CommPort.Open(Me.m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
                ' iRestartCom grows by one on every pass and again on every exception. If every
                ' pass throws, the counter reads 2, 4 and then 6, so the third exception returns
                ' False.
                iRestartCom = iRestartCom + 1
                If iRestartCom < 5 Then Continue While

                iRestartCom = 0
                Return False
            End Try

        End While


    End Function
    ''' <summary>
    ''' Returns 0 only after the board answers "n" with exactly "#&lt;address&gt;" and CR more than
    ''' three times in a row, so four matching replies are needed. For address 12 the expected reply
    ''' is "#12" plus CR, 4 characters long. A longer reply returns 2, a different one returns 1,
    ''' and an exception returns 3. An empty read returns 1, the same value as a different reply.
    ''' </summary>
    Function Command_n_(ByVal Rs485adr As Integer) As Integer
        Dim Answer_str As String
        Dim iAnswerLen As Integer
        Dim iCorrAnswers As Integer
        Dim sCommand As String
        sCommand = "#" & CStr(Rs485adr) & vbCr
        iAnswerLen = sCommand.Length
        iCorrAnswers = 0
        Try
            While True

                ' Each query is a bare "n" with no carriage return, followed by a 700 ms delay.
                ' Four correct replies therefore take at least 4 × 700 = 2800 ms.
                m_CommPort.WriteCOM("n")
                GlobalConsts.Delay(700)
                Dim iStreamLen As Integer
                iStreamLen = m_CommPort.Read(229)
                If iStreamLen > iAnswerLen Then
                    Return 2
                End If
                If iStreamLen > 0 Then
                    Answer_str = m_CommPort.InputStreamString

                    ' Only the first iStreamLen characters of the input buffer are compared with
                    ' the expected reply.
                    Answer_str = Answer_str.Substring(0, iStreamLen)

                    If Answer_str = sCommand Then

                        iCorrAnswers = iCorrAnswers + 1
                        If iCorrAnswers > 3 Then
                            Return 0
                        Else
                            Continue While
                        End If
                    Else
                        Return 1
                    End If

                Else
                    Return 1
                End If
            End While

        Catch ex As Exception
            Return 3
        End Try
    End Function

    ''' <summary>
    ''' Repeatedly reopens the port and broadcasts a query, then gathers replies until one of these
    ''' happens: a "*" marks a finished address listing, an address-0 reply is seen, the user stops,
    ''' or the baud rate search gives up. It returns the collected stream, "RS232adr0",
    ''' "UserStoppedAddScan" or "".
    ''' </summary>
    Friend Function AddressScan(ByVal NewAddress As Integer) As String
        Dim iErrorLine As Integer = 0
        Dim i As Integer

        Dim iWaitBetweenAddresses As Integer = 40
        Dim iBusyAdr As Integer = 0
        Dim iTotalWaitTime As Integer
        Dim iWaitCount As Integer
        Dim Got_Resonse As Boolean

        iTotalWaitTime = 65 * iWaitBetweenAddresses

        iWaitCount = 0
        Dim icurTime As Integer
        Dim iTime As Integer
        Dim iTmp1 As Integer
        Dim i485 As Integer
        Dim BadLoop As Integer = 0


' GoTo NextTime restarts the whole round: port reopen, query and animation. iBusyAdr and BadLoop
' are declared above the label, so they keep their values across restarts.
NextTime:
        While True

            Got_Resonse = False
            iWaitCount = 0
            m_CommPort.Close()

            iTmp1 = 0
            A2D_WGT_Flag = True
            TotalAddressNumber = 0
            F_SEL_RS485Address.LbLMsg.Text = "Please, Wait..."

            m_CommPort.Open(Me.m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            iErrorLine = 1

            Dim sInputStreamString As String
            Dim sTotalStream As String = ""

            icurTime = GlobalConsts.GetTickCount()
            ' A run of colons is sent first, then "999" plus CR as the query, with a 10 ms delay
            ' between the two writes.
            m_CommPort.WriteCOM(":::::::::::::::::::")
            GlobalConsts.Delay(10)
            m_CommPort.WriteCOM("999" & vbCr)


            iErrorLine = 3
            Dim icountOK As Integer = 0

            Dim ibyte As Integer
            Dim iTotByte As Integer

            While True
                ' Checked on every pass. The flag is cleared before returning, so the next scan
                ' starts clean.
                If Flag_UserStoppedAddressScanning Then
                    Flag_UserStoppedAddressScanning = False
                    Return "UserStoppedAddScan"
                End If


                ' A disabled Stop button on the selection form ends the scan, switches to manual
                ' selection and returns whatever has been collected so far.
                If F_SEL_RS485Address.btnStop.Enabled = False Then
                    Do_Manual_Address_Selection()
                    Return sTotalStream

                End If

                ' Flashes each address box that is not already marked as detected: it paints the
                ' unchecked color, refreshes, then sets the not-detected color. Each box takes 40
                ' ms, so 32 addresses take 1280 ms, and the loop never goes past giMaximalAddress
                ' or 64.
                For iTmp1 = 1 To 64
                    If Not F_SEL_RS485Address.chkAddressList(iTmp1).BackColor.Equals(ColChecked_And_Detected) Then
                        F_SEL_RS485Address.chkAddressList(iTmp1).BackColor = ColUnchecked
                        F_SEL_RS485Address.chkAddressList(iTmp1).Refresh()

                        F_SEL_RS485Address.chkAddressList(iTmp1).BackColor = ColChecked_And_Not_Detected

                    End If

                    GlobalConsts.Delay(iWaitBetweenAddresses)
                    System.Windows.Forms.Application.DoEvents()

                    If iTmp1 >= GlobalConsts.giMaximalAddress Then
                        Exit For
                    End If
                Next
                Try

                    GlobalConsts.Delay(500)
                    iErrorLine = 4
                    iTotByte = m_CommPort.ReadCOM(500)
                    iErrorLine = 5
                    sInputStreamString = m_CommPort.InputStreamString
                    iErrorLine = 6
                    ' If fewer than iTotByte characters are buffered, this throws with iErrorLine
                    ' = 6, which skips the quick-retry path kept for read errors.
                    sInputStreamString = sInputStreamString.Substring(0, iTotByte)
                    iErrorLine = 7
                    If sInputStreamString.IndexOf("Catch-mode") >= 0 Then
                        Got_Resonse = True
                        Dim iExitflag As Integer
                        ' A result of 1 means the board left Catch-mode and answers at address 0.
                        ' Any other result calls DoStop, and the reply is still appended below.
                        iExitflag = Exit_From_XXX_mode(sInputStreamString, "Catch-mode")
                        If iExitflag = 1 Then
                            SerialPortAddr0_FLag = True
                            Return "RS232adr0"
                        Else
                            DoStop()
                        End If

                    Else

                        ' Any of these three markers means a board at address 0. Auto baud rate is
                        ' turned on if it was off.
                        If sInputStreamString.IndexOf("00 OK") >= 0 Or sInputStreamString.IndexOf("FALSE") >= 0 Or sInputStreamString.IndexOf("RS485") >= 0 Then
                            Got_Resonse = True
                            SerialPortAddr0_FLag = True
                            iFirstRS485Address = 0
                            If F_SEL_PRT.Flag_Baudrate_Auto = 0 Then

                                F_SEL_PRT.Flag_Baudrate_Auto = 1
                            End If
                            Return "RS232adr0"
                        End If

                    End If
                    sTotalStream = sTotalStream & sInputStreamString
                    If sTotalStream <> "" Then
                        ' A "*" in the stream so far marks a complete answer. The stream is handed
                        ' to AddressesScanning, and the port is saved as the last used one.
                        If sTotalStream.IndexOf("*") >= 0 Then
                            Got_Resonse = True

                            Call F_SEL_RS485Address.AddressesScanning(sTotalStream)

                            F_SEL_PRT.Save_LastPort_Config(m_LCICPort)

                            Return sTotalStream
                        End If

                        ' When bytes arrived but no "*" yet, the inner loop runs again, with
                        ' another animation and read but no new query.
                        If iTotByte > 0 Then Continue While
                        iBusyAdr = iBusyAdr + 1
                        ' iBusyAdr reaches 1 and 2 with a restart each time. On the third silent
                        ' round it resets to 0, and Do_NewAtt decides whether to try another baud
                        ' rate.
                        If iBusyAdr <= 2 Then GoTo NextTime

                        iBusyAdr = 0
                        If Do_NewAtt(Got_Resonse) Then GoTo NextTime
                        Return ""
                    Else
                        iBusyAdr = iBusyAdr + 1
                        If iBusyAdr <= 2 Then GoTo NextTime
                        iBusyAdr = 0

                        If Do_NewAtt(Got_Resonse) Then GoTo NextTime

                        Return ""
                    End If
                Catch ex As Exception

                    ' An exception during ReadCOM (iErrorLine 4) gets two quick retries inside the
                    ' round. icountOK is re-set to 0 at the start of each round.
                    If iErrorLine = 4 Then
                        icountOK = icountOK + 1
                        If icountOK < 3 Then
                            Application.DoEvents()
                            Continue While
                        End If

                    End If

                    iBusyAdr = iBusyAdr + 1

                    If iBusyAdr <= 2 Then
                        GoTo NextTime
                    End If
                    iBusyAdr = 0
                    If Not Got_Resonse Then

                        ' If no reply has been seen yet at 19200 baud or below, the rate jumps to
                        ' 115200 and the user is asked to reset the board before the scan
                        ' restarts.
                        If iBaudRateCur <= 19200 Then

                            iBaudRateCur = 115200

                            Dim sMessage As String
                            sMessage = "The application can't communicate with the board." & Chr(10) & Chr(13)
                            sMessage = sMessage & "Probably board's baud rate is more than 19200," & Chr(10) & Chr(13)
                            sMessage = sMessage & "                  or the port # is incorrect." & Chr(10) & Chr(13)
                            sMessage = sMessage & "    Please reset the board." & Chr(10) & Chr(13)
                            sMessage = sMessage & "Board's actual baud rate will be displayed on " & Chr(10) & Chr(13)
                            sMessage = sMessage & "the LED display (Sb xxxxx). Then click 'OK'. " & Chr(10) & Chr(13)
                            sMessage = sMessage & "In case the port # is incorrect, click 'Stop' and redefine the port #."


                            MessageBox.Show(sMessage, "Attention!!!", MessageBoxButtons.OK)
                            F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & iBaudRateCur
                            iBusyAdr = 0

                            GoTo NextTime

                        Else

                            ' At higher rates Do_New_Baudrate picks another rate. Reaching 9600 or
                            ' below ends the scan with "".
                            If Do_New_Baudrate(m_LCICPort) Then
                                If GlobalConsts.iBaudRateCur <= 9600 Then

                                    Return ""
                                Else

                                    F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & GlobalConsts.iBaudRateCur


                                    F_SEL_RS485Address.Do_BackColorAddress(ColUnchecked)

                                    GoTo NextTime
                                End If
                            Else

                                Return ""

                            End If
                        End If
                    Else

                        Return ""

                    End If


                End Try

            End While
        End While

    End Function

    Public Sub Do_Manual_Address_Selection()

        F_SEL_RS485Address.Show_Address_List(True)

    End Sub
    ''' <summary>
    ''' Returns True only when no response has been seen and Do_New_Baudrate gives a rate above
    ''' 9600. In that case it updates the baud label and clears the address colors so that the
    ''' caller restarts the scan. Any earlier response makes it return False without touching the
    ''' rate.
    ''' </summary>
    Function Do_NewAtt(ByVal Good_baudrate2 As Boolean) As Boolean
        If Not (Good_baudrate2) Then
            If GlobalConsts.Do_New_Baudrate(m_LCICPort) Then
                If GlobalConsts.iBaudRateCur <= 9600 Then

                    Return False
                Else

                    F_SEL_RS485Address.LbLPCBaudrate.Text = "PC Baudrate = " & GlobalConsts.iBaudRateCur

                    F_SEL_RS485Address.Do_BackColorAddress(ColUnchecked)


                    Return True
                End If
            Else

                Return False
            End If
        Else
            Return False

        End If
    End Function

    ''' <summary>
    ''' Creates one menu item for each checked entry among the 64 list entries. Entry index 4
    ''' becomes "RS485-&gt;5" in slot MenuItem64(4), and the items are added in ascending order. The
    ''' item for iFirstRS485Address is disabled and shown checked so it cannot be picked again.
    ''' </summary>
    Public Sub CreateItemsForConMenu()

        Dim i As Integer
        Dim sChkBox As Windows.Forms.CheckState
        Dim iNewMenu_Index As Integer = 0
        Dim iAddr0_Index As Integer = -1
        iFirstRS485Address = iFirstRS485Address

        ' Set first so that iPrev_RS485Address still holds the active address when that address is
        ' not among the checked entries.
        iPrev_RS485Address = iFirstRS485Address

        For i = 0 To 63

            sChkBox = F_SEL_RS485Address.ChkLstbxRS485Address.GetItemCheckState(i)

            If sChkBox = System.Windows.Forms.CheckState.Checked Then

                Me.MenuItem64(i) = New System.Windows.Forms.MenuItem
                Me.ContextMenuSelectAddress.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem64(i)})
                Me.MenuItem64(i).Index = iNewMenu_Index
                iNewMenu_Index = iNewMenu_Index + 1

                Me.MenuItem64(i).Text = "RS485->" & i + 1
                If (i + 1) = iFirstRS485Address Then
                    iAddr0_Index = i
                End If

                AddHandler Me.MenuItem64(i).Click, AddressOf Me.SelectRS485address_Click


            End If


        Next

        If iAddr0_Index >= 0 And iAddr0_Index <= 63 Then
            MenuItem64(iAddr0_Index).Enabled = False
            ' Checked always mirrors the disabled state: the active address is the one item shown
            ' with a check mark.
            MenuItem64(iAddr0_Index).Checked = Not MenuItem64(iAddr0_Index).Enabled
            iPrev_RS485Address = iAddr0_Index + 1
        End If

    End Sub
    ''' <summary>
    ''' Switches the board to the address in the clicked item's text. On failure the previous
    ''' address is kept, and afterwards the parameters are reloaded for the new address. sender.text
    ''' is late-bound, so the sender must expose a Text property.
    ''' </summary>
    Private Sub SelectRS485address_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMenuItem1.Click

        Dim iLoc As Integer
        Dim sMenu_text As String = sender.text
        Dim sRS485_addr As String = sender.text
        If btnSuspendResume.Text = csResume Then Exit Sub
        Try


            ' Needs iPrev_RS485Address in the range 1 to 64 with its slot created. Otherwise this
            ' throws and the Catch calls DoStop.
            MenuItem64(iPrev_RS485Address - 1).Enabled = True
            MenuItem64(iPrev_RS485Address - 1).Checked = Not MenuItem64(iPrev_RS485Address - 1).Enabled
            iLoc = sMenu_text.IndexOf("RS485->")
            If iLoc >= 0 Then
                ' 7 is the length of "RS485->". For "RS485->12" the marker is at index 0, so "12"
                ' is taken.
                sRS485_addr = sMenu_text.Substring(iLoc + 7)
                iLoc = CInt(sRS485_addr)
                ' A negative result means the address did not answer. The previous item is
                ' disabled and checked again, and the active address is left unchanged.
                If ActivateNewAddress_New(iLoc) < 0 Then

                    sFirstRS485Address = sRS485_addr
                    MessageBox.Show("No response from address " & sFirstRS485Address & vbLf & vbCr _
                                   & "Please select another address.", "Attention!!!", MessageBoxButtons.OK)

                    MenuItem64(iPrev_RS485Address - 1).Enabled = False
                    MenuItem64(iPrev_RS485Address - 1).Checked = Not MenuItem64(iPrev_RS485Address - 1).Enabled
                    Exit Sub
                End If
                ' iEnd1_or_Ignore0 is set to 0 only around this check and set back to 1
                ' afterwards.
                GlobalConsts.iEnd1_or_Ignore0 = 0
                Dim iTempRet As Integer = Is_theBoard_in_Gen_Mode()
                GlobalConsts.iEnd1_or_Ignore0 = 1
                If iTempRet = 0 Then
                    sFirstRS485Address = sRS485_addr


                    MenuItem64(iPrev_RS485Address - 1).Enabled = False
                    MenuItem64(iPrev_RS485Address - 1).Checked = Not MenuItem64(iPrev_RS485Address - 1).Enabled
                    ' The board does not pass the mode check, so the bus is switched back to the
                    ' previous address.
                    Me.ActivateNewAddress_New(iPrev_RS485Address)
                    Exit Sub
                End If

                New_address_Flag = True
                iFirstRS485Address = iLoc
                MenuItem64(iPrev_RS485Address - 1).Enabled = True
                MenuItem64(iPrev_RS485Address - 1).Checked = Not MenuItem64(iPrev_RS485Address - 1).Enabled

                MenuItem64(iFirstRS485Address - 1).Enabled = False
                MenuItem64(iFirstRS485Address - 1).Checked = Not MenuItem64(iFirstRS485Address - 1).Enabled

                iPrev_RS485Address = iFirstRS485Address
                ' AddressChanged_Flag stays True while the parameters are read back and is cleared
                ' after the label update.
                AddressChanged_Flag = True

                ' The menu is locked during the parameter read and unlocked afterwards.
                DisableContextMenu(False)
                Me.ProgressBar1.Visible = True
                ' The Single result is converted to an Integer. With a Maximum of 100 the bar
                ' shows 20.
                Me.ProgressBar1.Value = 0.2 * Me.ProgressBar1.Maximum


                Read_Param_from_Board()

                Me.ProgressBar1.Value = 0.8 * Me.ProgressBar1.Maximum

                Me.Update_RS485Address(iFirstRS485Address)


                Me.ProgressBar1.Value = Me.ProgressBar1.Maximum

                AddressChanged_Flag = False


                Me.ProgressBar1.Value = Me.ProgressBar1.Maximum
                DisableContextMenu(True)
                Me.ProgressBar1.Visible = False

            Else
                ' Item text without "RS485->" stops operation, just as an exception does.
                DoStop()

            End If
        Catch ex As Exception
            DoStop()

        End Try
    End Sub

    ''' <summary>
    ''' Sets the Enabled state of all created address items. Ports whose name contains "USB" are
    ''' skipped unless the name also contains "USB2SCI", and address 0 is skipped too.
    ''' </summary>
    Private Sub DisableContextMenu(ByVal FT As Boolean)

        If (GlobalConsts.sShortPortName.IndexOf("USB") >= 0) Then
            If (GlobalConsts.sShortPortName.IndexOf("USB2SCI") < 0) Then
                Exit Sub
            End If
        End If

        If iFirstRS485Address = 0 Then Exit Sub
        Dim i As Integer = 0

        For i = 0 To 63


            If Me.MenuItem64(i) IsNot Nothing Then Me.MenuItem64(i).Enabled = FT

        Next
        ' Runs after the loop, so the active address stays unselectable even when FT is True. For
        ' address 3 this is slot 2.
        MenuItem64(iFirstRS485Address - 1).Enabled = False

    End Sub

    Private Sub Update_RS485Address(ByVal iRS485Address As Integer)
        Me.GrCurWeight.Text = "Current Reading (RS485 address = " & CStr(iRS485Address) & ")"

    End Sub

    ''' <summary>
    ''' Reads the address, common, filter and auto-zero parameter groups in that order, advancing
    ''' the progress bar from 20% to 100% and then hiding it. The error label is cleared before
    ''' Validation_Test_Before_save2board runs.
    ''' </summary>
    Private Sub Read_Param_from_Board()

        ErrorHiControl = LBLWork
        ErrorLoControl = LBLWork

        Me.ProgressBar1.Visible = True
        Me.ProgressBar1.Value = 0.2 * Me.ProgressBar1.Maximum
        Read_RS_485_address()
        Me.ProgressBar1.Value = 0.3 * Me.ProgressBar1.Maximum
        Read_Common_Parameters()

        Me.ProgressBar1.Value = 0.4 * Me.ProgressBar1.Maximum
        Read_Filters_Parameters()

        Me.ProgressBar1.Value = 0.5 * Me.ProgressBar1.Maximum
        Read_Auto_Zero_Parameters()

        Me.ProgressBar1.Value = 0.6 * Me.ProgressBar1.Maximum

        Me.ProgressBar1.Value = 0.7 * Me.ProgressBar1.Maximum
        ' When zast exists, its own progress bar is shown at 95% and held for 200 ms.
        If zast IsNot Nothing Then
            zast.ProgressBar1.Visible = True
            zast.ProgressBar1.Value = 0.95 * zast.ProgressBar1.Maximum
            Delay(200)
        End If
        Me.ProgressBar1.Value = 0.8 * Me.ProgressBar1.Maximum
        Delay(200)
        Me.ProgressBar1.Value = Me.ProgressBar1.Maximum
        Me.ProgressBar1.Visible = False

        lblErrMessage.Text = ""

        If Validation_Test_Before_save2board() Then

        End If

    End Sub

#End Region ' GENERAL MENU


End Class
