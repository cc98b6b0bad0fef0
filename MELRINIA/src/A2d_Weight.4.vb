' Starts the weighing form once, then handles fast mode, saving readings to a file and opening the
' external history-graph viewer. The Activated handler lays out a welcome screen, checks the
' decimal symbol and the viewer, loads settings, picks USB or COM, loops until a port is chosen,
' queries the board and reads its parameter groups, then restores the form and waits for valid
' text-box values before calling do_A2D_WGT_with_Options. Start_High_Speed_mode checks its inputs
' with Not_number_test before it sets Start_Flag, which btnStop_Click clears once the Invalidated
' event has set Stop_Flag.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Math

Imports System.IO
Imports System.IO.Ports


Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Order matters here: the configuration is loaded before Init_SF, the driver type is settled
    ''' before m_CommPort is created with that port type, and the port loop sets m_LCICPort before
    ''' any board query or parameter read.
    ''' </summary>
    Private Sub A2d_Weight_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' This Sub must be the Same as SingleWgtIN_Filter.A2d_Weight_Activated 

        Dim COM_Info As String
        Dim btRes As Microsoft.VisualBasic.MsgBoxResult
        Dim btRes1 As System.Windows.Forms.DialogResult
        Dim btRes2, btRes3 As System.Windows.Forms.DialogResult
        Dim I1 As Integer
        Dim mv As Single
        Dim s_mv As String
        Dim i_BusyCount_local As Integer


        Dim WgtUnits_OLD As String
        Dim bb As Boolean

        Dim s As String
        Dim ss As String
        Dim Rez As Boolean

        Dim lll As Integer
        Dim iRem As Integer
        Dim iQuot As Integer
        Dim ix As Integer
        Dim jz As Integer
        Dim iW_OLD As Integer
        Dim sOSVersion As String
        Dim s_PortAttached As String
        Dim Act_Frm_Height As Integer

        Dim iErr As Integer
        Dim HotBtnStop_Color As Color
        Const String_For_Driver_TYPE_for_XP As String = "WinXP"
        Dim ss_for_Driver_TYPE_for_XP As String
        Dim sDrvrType As String

        Dim sFilename As String
        Dim iExist As Boolean
        Const UseSerialPortOnly_flag_file As String = "..\UseSerialPortOnly.txt"
        Dim btRes4 As System.Windows.Forms.DialogResult
        Dim iFileNum As Integer
        Dim lReadTickCount As Integer
          
        ' Activated fires every time the form regains focus, including after each message box
        ' closes. bSetupStarted is set right away, so the setup below runs once and every later
        ' activation returns here. Activated_form_Flag is set further down, once the initial
        ' values are loaded, for the handlers that wait for it.
        Static bSetupStarted As Boolean
        If bSetupStarted Then Exit Sub  '  Is the second time. Ignore it!
        bSetupStarted = True


        Call Check_if_exists_Monitor()


        sFilename = UseSerialPortOnly_flag_file



        ' Puts the welcome label over the reading group, triples its left margin and keeps an
        ' equal margin on the right. For example, on a 600-wide form a left of 10 becomes 30,
        ' giving a width of 540.
        LblWelcome.Location = GrCurrentReading.Location
        LblWelcome.Left = 3.0 * LblWelcome.Left
        LblWelcome.Size = GrCurrentReading.Size
        LblWelcome.Width = Width - (2 * LblWelcome.Left)
        LblWelcome.Height = LblWelcome.Height - (2 * LblWelcome.Top)

        LblWelcome.Text = "LCIC-WIM-FILTERS-SIMULATOR-V1.02"

        Me.Text = "LCIC-WIM-FILTERS-SIMULATOR"

        If Not GlobalConsts.Set_Font_For_Label(LblWelcome) Then
            Call GlobalConsts.Add_to_ErrorLogFileName(sModule + " _Activated  if Set_font(LblWelcome)")
        End If

        LblWelcome.Text = "Welcome to" + vbCrLf + "LCIC-WIM-FILTERS-SIMULATOR-V1.02"
        LblWelcome.Visible = True

        Call Create_Coll()

        ' Places the progress bar just below the welcome label, with the same width and left edge,
        ' set a few lines down.
        ProgressBar_0.Top = LblWelcome.Height + LblWelcome.Top
        ProgressBar_0.Visible = True

        Act_Frm_Height = Height

        ' Shrinks the form to the reading group plus 4.2 bar heights. For example, a top of 20, a
        ' group height of 200 and a bar height of 20 give 20 + 200 + 84 = 304.
        Height = GrCurrentReading.Top + GrCurrentReading.Height + (4.2 * ProgressBar_0.Height) ' Is higher then progress bar,
        'because form contain others no-visible Labels.


        ProgressBar_0.Width = LblWelcome.Width
        ProgressBar_0.Left = LblWelcome.Left
        ProgressBar_0.Value = 0

        Call Init_ReadAfterSave_Flag(1)

        Top = 0
        Refresh()
        '----------------------------------------------------------------------------------------------------

        DecSym = Get_DecSymbol()

        ' Any symbol other than "." shows the warning and then ends the application.
        If DecSym <> "." Then
            System.Windows.Forms.MessageBox.Show("The decimal symbol in your System (Regional and Language Options/Customize) is not '.'" & vbLf & vbCr & "This version supports only '.' decimal symbol." & vbLf & vbCr & "You may change the 'Decimal symbol' to '.' and the 'Digit grouping symbol' to ',' " & vbLf & vbCr & "and then try to run this utility again." & vbLf & vbCr & "(If there is no '.' or ',' in the pop-up list, type it using your keyboard.)" & vbLf & vbCr & "Please make sure that this change won't harm any of your other applications.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Call GlobalConsts.Do_End_Application(True)
        End If
        ' The viewer path is the current directory followed by the viewer constant. A missing
        ' viewer only warns: Yes continues, No ends the application.
        HistoryGraphEXE_path = CurDir() & csHistoryGraphEXE
        If File.Exists(HistoryGraphEXE_path) = True Then
            ' Ok
        Else
            ss = ""
            ss = ss & vbLf & vbCr & "Please note:"
            ss = ss & vbLf & vbCr & "The 'History Graph' viewer file (HisGraph.exe) was not found."
            ss = ss & vbLf & vbCr & "You still may use Fast Mode and Data Logger, but you will not be able to produce graphs."
            ss = ss & vbLf & vbCr & "Do you want to proceed anyway?"

            btRes1 = System.Windows.Forms.MessageBox.Show(ss, "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            If btRes1 = vbYes Then
            Else
                Call GlobalConsts.Do_End_Application(True)
            End If
        End If

        Call Init_BoardParameters()

        Call Init_ToolTip()

        Call LoadConfigFile_LWM()


        GlobalConsts.ContinueMode = True

        Activated_form_Flag = True

        ' A result of -1 from Init_SF takes the no-board path: it runs do_A2D_WGT_without_Board
        ' and then asks the user to connect. OK continues with the rest of startup, Cancel ends
        ' the application.
        iErr = Init_SF()
        If iErr = -1 Then
            Flag_do_A2D_WGT_without_Board = False
            Call do_A2D_WGT_without_Board()
            Flag_Start_Msg = True

            btRes2 = System.Windows.Forms.MessageBox.Show("Make sure your board is connected to PC", "Attention!!!", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

            If btRes2 = vbCancel Then
                Call GlobalConsts.Do_End_Application(True)
            Else

            End If
        End If


        Gr_Filters.Top = fraParameters.Top

        If Not GlobalConsts.Set_Font_For_Label(LbLFilter1D) Then
            Call GlobalConsts.Add_to_ErrorLogFileName(sModule + " _Activated  if Set_font(LbLFilter1D)")
        End If
        If Not GlobalConsts.Set_Font_For_Label(LbLFilter2D) Then
        End If
        If Not GlobalConsts.Set_Font_For_Label(LbLDecimatorD) Then
        End If

        If Not GlobalConsts.Set_Font_For_Label(LbLUnitSpeed) Then
        End If


        '------------------------------------------------'V.103

        sOSVersion = GlobalConsts.GetOSVersion()

        ' Only when the OS string equals the XP constant is the driver type read through
        ' GetLCIC_Driver_Type; every other OS is forced to COM.
        If sOSVersion = String_For_Driver_TYPE_for_XP Then
            ' In this case we can use USB or COM.
            ' Here we read from Driver software installing File: UseSerialPortOnly.txt. "USB" or "COM"?


            GlobalConsts.Driver_TYPE = GetLCIC_Driver_Type()
        Else
            ' We can use Only COM
            GlobalConsts.Driver_TYPE = "COM"
        End If

        ss_for_Driver_TYPE_for_XP = GlobalConsts.Driver_TYPE


        ' "USB" reads the USB serial numbers and "COM" needs nothing more. Any other value checks
        ' the flag file one folder up. If the file exists, COM is used silently. If not, the user
        ' is asked: No ends the application, Yes writes the file, so later runs take the silent
        ' path.
        Select Case ss_for_Driver_TYPE_for_XP 'V1.04
            Case "USB"
                Call GetUSB_Serial_Numbers()
            Case "COM"
            Case Else
                If Not File.Exists(sFilename) Then
                    btRes3 = System.Windows.Forms.MessageBox.Show("LCIC driver is not installed." + vbCr + vbLf + "In this case you can't use a USB port to communicate LCIC-WIM with PC." + vbCr + vbLf + "Options:" + vbCr + vbLf + "        Visit our site: http://vendor.example to read manual how to install LCIC driver." + vbCr + vbLf + "        Click 'Yes' if you want to use Serial Communicatons Port only." + vbCr + vbLf + "        Click 'No' to terminate the application.", "Attention!!!", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
                    If btRes3 = vbNo Then

                        If Not m_CommPort Is Nothing Then m_CommPort.Close()
                        Call End_Application()

                    Else
                        'User Selected Yes.

                        GlobalConsts.Driver_TYPE = "COM" ' Use COM Ports. It is default.

                        iFileNum = FreeFile() ' Get unused file number.

                        ' Create file and write "UseSerialPortOnly" word
                        FileOpen(iFileNum, sFilename, OpenMode.Output) ' Create file.
                        PrintLine(iFileNum, "UseSerialPortOnly") ' Write string.
                        FileClose(iFileNum) ' Close file.

                    End If
                Else

                    GlobalConsts.Driver_TYPE = "COM" ' Use COM Ports. It is default.

                End If
        End Select

        '---------------------------------------------------------------------------------Version1.01
        m_CommPort = New COMport_DirectUSB
        m_CommPort.sPortType = GlobalConsts.Driver_TYPE
        '--------------------------------------------------------------------------------

        GlobalConsts.iFirstRS485Address = 999

        iErr = 11

        ' Get_Port_NumberFromFile supplies a port number, and anything outside 1 to 255 leaves the
        ' loop. While iFirstRS485Address holds 999, each valid number is stored in m_LCICPort,
        ' saved and the loop runs again. Otherwise the loop exits only when Is_LCIC_Port accepts
        ' the port.
        While True
            iErr = GlobalConsts.F_SEL_PRT.Get_Port_NumberFromFile()
            ProgressBar_0.Value = 0.02 * ProgressBar_0.Maximum
            If (iErr < 1) Or (iErr > 255) Then Exit While
            ProgressBar0.Value = 0.04 * ProgressBar0.Maximum
            ' Open chosen port, output either RS232 data or RS485 data  Version1.01
            If GlobalConsts.iFirstRS485Address = 999 Then
                m_LCICPort = iErr 'V1.04
                GlobalConsts.F_SEL_PRT.Save_LastPort_Config(m_LCICPort)
            Else
                If GlobalConsts.F_SEL_RS485Address Is Nothing Then
                Else
                    GlobalConsts.F_SEL_RS485Address.Hide()
                End If
                If Not Is_LCIC_Port(iErr) Then
                    System.Windows.Forms.MessageBox.Show("This port is not connected to LCIC-WIM." & vbCr & "Select, please, another port ", "Error", MessageBoxButtons.OK)
                    ' Marks the rejected port and refreshes the selection form. Clearing
                    ' ManualSelectedPort_flag and disabling Start makes the user choose again
                    ' before the next pass.
                    GlobalConsts.F_SEL_PRT.COMM_PortsNotLCIC_WIM(iErr) = 1
                    GlobalConsts.F_SEL_PRT.ShowPorts(0)
                    GlobalConsts.F_SEL_PRT.btnUserAction.Text = "Click when disconnected"
                    GlobalConsts.F_SEL_PRT.btnStart.Enabled = False
                    GlobalConsts.F_SEL_PRT.ManualSelectedPort_flag = False
                Else
                    GlobalConsts.MasterForm_Flag2 = True
                    m_LCICPort = iErr 'V1.04
                    GlobalConsts.F_SEL_PRT.Save_LastPort_Config(m_LCICPort)

                    Do_Support_Test()
                    Exit While
                End If
            End If
        End While

        Me.BringToFront()

        GlobalConsts.F_SEL_PRT.WindowState = FormWindowState.Minimized

        GlobalConsts.iBaudRateCur = GlobalConsts.iBaudRateCur

        LbLShortPortName.Text = GlobalConsts.sShortPortName
        ' The tooltip on the short port name shows the current baud rate.
        Call toolTip1.SetToolTip(LbLShortPortName, "BaudRate = " & GlobalConsts.iBaudRateCur)


        ' Message "You Board is in the Setting mode" is expected. Find it on ProcessCmd(string s)
        Rez = Get_Response_From_LCIC("R3" & vbCr, 25, s)
        ' A reply starting with "3" loses its first two characters, so "3 Setting" becomes
        ' "Setting". When no response arrives, the application ends.
        If Rez = True Then 'V.1.01
            iErr = s.Length
            If "3" = s.Substring(0, 1) Then
                s = s.Substring(2)
            Else
            End If
        Else
            Call End_Application()
        End If

        ' Output mode recreates the log file, dropping earlier content, and writes the file's own
        ' name as its first line.
        iFileNum = FreeFile() ' Get unused file number.

        ' Create file and write title
        FileOpen(iFileNum, GlobalConsts.sFileNameLog, OpenMode.Output) ' Create file.
        PrintLine(iFileNum, GlobalConsts.sFileNameLog) ' Write string.
        FileClose(iFileNum) ' Close file.

        ' Reads each parameter group in a fixed order, calling ShowProgressBar between reads; the
        ' three calls in a row advance it with no read between them.
        ShowProgressBar()
        Read_Internal_parameters()
        ShowProgressBar()
        ReadSPIBaudRate()
        ShowProgressBar()
        Read_Calib_Parameters_Monitor()
        ShowProgressBar()
        Read_Filters_Parameters()
        ShowProgressBar()
        Read_FBF_Parameters()
        ShowProgressBar()
        ShowProgressBar()
        ShowProgressBar()
        Read_Setpoint_parameters()
        ShowProgressBar()

        ' Sends the "x" command; the result stored in Rez is not checked before the selection form
        ' is closed.
        Rez = Do_High_Speed_LCIC_WIM_Command("x", s)
        ShowProgressBar()
        GlobalConsts.F_SEL_PRT.Close()

        Try
            Visible = True
            LblWelcome.Visible = False
            GrCurrentReading.Visible = True
        Catch ex As Exception
            Call GlobalConsts.Add_to_ErrorLogFileName(sModule + "Sub  _Activated   ex =" + ex.Message)
        End Try

        A2D_WGT_Flag2 = True ' Need to prevent from re-started from Soft-Start -- Soft-Stop

        Me.BringToFront()

        Flag_Version_APPL = Get_Flag_Version_APPL(iCard_version_EX)

        Call Set_AutoFontSize(LbLWeight2)

        Call Set_AutoFontSize(LbLReadingCounter)

        Call Set_AutoFontSize(LBLCurA2D)
        Call Set_AutoFontSize(LbLSecUnit)
        Call Set_AutoFontSize(LbLUnitIn)

        Call Set_AutoFontSize(btnSuspendResume)

        Height = Act_Frm_Height

        LbLErrorMessage.Text = "" ' Clear it V1.03
        DLED_Weight.Text = CStr(99999.99)  ' Out of 0-100


        Dim Retry_Enabled As Boolean ' Use Retry_status to Enabled/Disabled the button "Retry"
        Dim iRetry_status_local As Integer

        '---------------------------------
        iRetry_status_local = -10

        Retry_Enabled = False

        ' The Retry buttons are enabled only when Get_Retry_status returns more than 0. The same
        ' value is stored in iRetry_status and Flag_Retry_Enabled for other handlers.
        iRetry_status_local = Get_Retry_status()

        Retry_Enabled = iRetry_status_local > 0
        iRetry_status = iRetry_status_local
        Call GlobalConsts.Do_button_Enabled(btnRetry, Retry_Enabled)
        Call GlobalConsts.Do_button_Enabled(btnRetryUsersNotes, Retry_Enabled)
        Flag_Retry_Enabled = Retry_Enabled
        '-------------------------------------

        Activated_form_Flag = True

        mv = CSng(txtAutoStopTime.Text)

        ' For an auto-stop time outside iMinAutoStop to iMaxAutoStop, the text is set to -0.1 and
        ' then back. Each change raises TextChanged, so any handler sees the value again.
        If mv < iMinAutoStop Or mv > iMaxAutoStop Then
            s_mv = mv
            txtAutoStopTime.Text = CStr(-0.1)
            txtAutoStopTime.Text = s_mv  ' Restore initial value
            '-------Hide message because AutoStop checkbox invisibled 
            LbLErrorMessage.Text = LbLErrorMessage.Text
            ' Blocks startup until the box holds a number in range, while DoEvents and an 11 delay
            ' keep the form responsive. With a range of 1 to 60, "75" waits until the user types,
            ' for example, "30".
            While True
                If Not GlobalConsts.IsNumeric2(txtAutoStopTime.Text) OrElse Not (iMinAutoStop <= CSng(txtAutoStopTime.Text) And CSng(txtAutoStopTime.Text) <= iMaxAutoStop) Then
                    System.Windows.Forms.Application.DoEvents()
                    Call GlobalConsts.Delay(11)
                Else
                    Exit While
                End If
            End While
        End If

        ' A threshold of "0" is first replaced by fTimeThreshold_min. Any other value below that
        ' minimum waits in the same way as the auto-stop box.
        If txtTimeThreshold.Text = "0" Then txtTimeThreshold.Text = fTimeThreshold_min

        If CSng(txtTimeThreshold.Text) < fTimeThreshold_min Then
            s_mv = txtTimeThreshold.Text
            txtTimeThreshold.Text = CStr(-0.1)
            txtTimeThreshold.Text = s_mv  ' Restore initial value
            LbLErrorMessage.Text = LbLErrorMessage.Text

            While True
                If Not GlobalConsts.IsNumeric2(txtTimeThreshold.Text) OrElse (CSng(txtTimeThreshold.Text) < fTimeThreshold_min) Then
                    System.Windows.Forms.Application.DoEvents()
                    Call GlobalConsts.Delay(11)
                Else
                    Exit While
                End If
            End While

        End If

        txtTimeThreshold.BackColor = Color.White


        Flag_Click_OK_to_save_Board_parameters = False ' Set it to False to restore the default flow

        Call do_A2D_WGT_with_Options()

    End Sub

    ''' <summary>
    ''' Empty marker with no behaviour of its own.
    ''' </summary>
    Private Sub A2d_Weight_Activated_END()
        ' This Sub must be the Same as SingleWgtIN_Filter.A2d_Weight_Activated in the end
    End Sub
    
    ' The following Sub is identical to the same Sub in WgtIn control
    Private Sub btnStart__Click()
        ' Fast mode is available only when iFirstRS485Address is 0. Before starting, the timer is
        ' stopped and the Retry and save-to-board buttons are disabled; any other address only
        ' shows the explanation.
        If GlobalConsts.iFirstRS485Address = 0 Then
            ShowGraphImmediately_Flag = True
            Flag_Start_Msg = False
            Timer1.Enabled = False
            Call GlobalConsts.Do_button_Enabled(btnRetryUsersNotes, False)
            Call GlobalConsts.Do_button_Enabled(btnRetry, False)
            Call GlobalConsts.Do_button_Enabled(btnOKSave2Board, False)

            Call Start_High_Speed_mode()
        Else
            System.Windows.Forms.MessageBox.Show("Sorry, the fast mode is not available using RS485 communication." & vbLf & vbCr & vbLf & vbCr & "However, the 'Data Logger' mode is still available even when using RS485." & vbLf & vbCr & vbLf & vbCr & "(Please note: In case you are using RS232 and not RS485," & vbLf & vbCr & "the fast mode IS available," & vbLf & vbCr & "but first you have to set the 'RS485 address' to 0," & vbLf & vbCr & "using the LCIC-WIM-SETTINGS utility.)", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)


        End If
    End Sub

    Private Sub Start_High_Speed_mode()

        ' The following Sub is identical to the same Sub in WgtIn control


        If Not Not_number_test(txtAutoStopTime) Then
            Exit Sub
        Else
            If Not Not_number_test(txtMinWgtIN) Then
                Exit Sub
            End If
        End If

        ' Reached only when both the auto-stop box and the minimum-weight box pass
        ' Not_number_test. A failure returns before any counter or flag changes.
        NumberOf_Wgt = 0

        Start_Flag = True
        sTip_btnStop = csTip_btnStop_Fast_Mode

        toolTip1.SetToolTip(btnStop, sTip_btnStop)

        CurIndex = 0

        Try
            ' CSng then CInt rounds the seconds, so 2.6 becomes 3 and 2.5 becomes 2 under banker's
            ' rounding, before multiplying by ciDecimatorMax. A conversion error is logged, and
            ' the buttons are not switched into fast mode.
            AutoStop_Time = ciDecimatorMax * CInt(CSng(txtAutoStopTime.Text))

            'V.126
            m_strMinWgtIN = txtMinWgtIN.Text
            m_strMinWgtOUT = txtMinWgtOUT.Text


            Do_En_Dis_Btn_Txt_High_Speed_Mode(True)

            Dim lStartCounter As Integer

            lStartCounter = GetTickCount_Ext()

        Catch ex As Exception
            Call GlobalConsts.Add_to_ErrorLogFileName(sModule + "Sub  Start_High_Speed_mode()   ex =" + ex.Message)
        End Try

    End Sub

    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStop.Click
        ' The following Sub is similar to the same Sub in WgtIn control
        If btnSuspendResume.Text = csResume Then
            ' While suspended, shown by the Resume caption, Stop is ignored.
            Exit Sub
        End If

        If Flag_Save_FAST_Mode_Array = True Or Flag_Retry_Clicked = True Then
            ' While the fast-mode array is being saved or a retry is running, Stop only sets the
            ' abort flag and returns.
            Flag_To_Abort_read_Array = True
            Exit Sub
        End If
        ' Stop_Flag comes from the button's Invalidated event, and nothing here resets it.
        ' LastIndex becomes CurIndex - 1, so a stop with CurIndex 0 gives -1.
        If Stop_Flag = True Then

            Start_Flag = False
            LastIndex = CurIndex - 1 ' There no use of this index any more
            Call GlobalConsts.Do_Enabled_BTN(btnStop, False)
            Call GlobalConsts.Do_Enabled_BTN(btnStart, True)
        End If

    End Sub

    Private Sub btnStop_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles btnStop.Invalidated
        Stop_Flag = True
    End Sub

     ''' <summary>
     ''' Returns True after a name is chosen and its folder is written to LastPath.txt. On cancel it
     ''' returns False, restores the previous AutoFileName and points LastPath back to the readings
     ''' folder.
     ''' </summary>
     Private Function SelectFileName() As Boolean
        Dim myStream As Stream
        Dim saveFileDialog1 As New SaveFileDialog()

        Dim auto_file_name As String
        Dim auto_file_name_OLD As String
        Dim szCurrentPath As String
        Dim ExistingFile_flag As Boolean
        Dim TodayDate As Date


        Dim iFileNum As Integer
        Dim ss As String
        Dim s_for_open As String
        Dim iURL As Integer
        Dim btRes As Microsoft.VisualBasic.MsgBoxResult
        Dim len As Integer
        Dim slash_pos As Integer
        Dim err_number As Integer

        auto_file_name_OLD = AutoFileName

        szCurrentPath = System.IO.Directory.GetCurrentDirectory()

        LastPath = szCurrentPath + cLCIC_Readings

        s_for_open = LastPath

        saveFileDialog1.InitialDirectory = LastPath
        saveFileDialog1.RestoreDirectory = True

        saveFileDialog1.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"

        saveFileDialog1.FilterIndex = 1

        AutoFileName = "LcicData" & "_" & "25Cct2005" & "_" & "222324"
        TodayDate = System.DateTime.Now

        ' The default name adds GetAutoDateTimeName, so day 5 of month 3 at 14:07:09 gives
        ' "LCIC-WIM_data_5_Mar_<year>_14_07_09".
        AutoFileName = "LCIC-WIM_data" & "_" & GetAutoDateTimeName(TodayDate)

        len = AutoFileName.Length
        saveFileDialog1.FileName = AutoFileName


        saveFileDialog1.Title = "Select File Name to save the readings"

        ExistingFile_flag = saveFileDialog1.OverwritePrompt

        ' The dialog's own overwrite prompt is off so that the loop below asks instead, after
        ' ".txt" may have been appended. That way the check covers the name actually written.
        saveFileDialog1.OverwritePrompt = False ' To control the prompt by myself

        While True
            If saveFileDialog1.ShowDialog() <> DialogResult.OK Then
                ' On cancel, LastPath becomes the readings folder with any commas removed.
                LastPath = s_for_open.Replace(",", "")
                AutoFileName = auto_file_name_OLD
                Return False
            End If

            LastPath = saveFileDialog1.FileName

            ' Only a dot after the last backslash, in the file name itself, counts as an
            ' extension here.
            slash_pos = LastPath.LastIndexOf(".")

            ' "C:\data\run" has no dot and becomes "run.txt". "C:\my.dir\run" also gets ".txt",
            ' because its dot comes before the last backslash. "run.csv" is kept as it is.
            If slash_pos <= LastPath.LastIndexOf("\") Then
                LastPath = LastPath + ".txt"
            End If

            If File.Exists(LastPath) Then
                ' No puts the possibly extended name back into the dialog and shows it again; Yes
                ' accepts the overwrite.
                btRes = MsgBox(LastPath & " already exists." & vbCr & vbCr & "Do you want replace it?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Exclamation, saveFileDialog1.Title)
                If btRes = vbYes Then Exit While ' Leave the LOOP
                saveFileDialog1.FileName = LastPath
            Else
                Exit While
            End If

        End While

        slash_pos = LastPath.LastIndexOf("\")

        Try
            ' Splits at the last backslash: "C:\data\run.txt" gives AutoFileName "run.txt" and
            ' LastPath "C:\data\".
            AutoFileName = LastPath.Substring(slash_pos + 1)
            LastPath = LastPath.Substring(0, slash_pos + 1)
        Catch ex As Exception
            Call GlobalConsts.Add_to_ErrorLogFileName(sModule + "Sub  SelectFileName   ex =" + ex.Message)
            Me.Text = "Error in SelectFileName"

            Return False
        End Try

        ' LastPath.txt in the current directory is overwritten each time. WriteLine stores the
        ' folder as a quoted string.
        ss = System.IO.Directory.GetCurrentDirectory() + "\LastPath.txt"


        ' Open the file to write the path and file name.
        iFileNum = FreeFile() ' Get unused file number.
        FileOpen(iFileNum, ss, OpenMode.Output) ' Create or open a file for Writting at beginning.
        WriteLine(iFileNum, LastPath) ' Write the new line with new values.
        FileClose(iFileNum) ' Close of the file.

        NewFileDefined = True

        Return True
    End Function

    ''' <summary>
    ''' The day is not padded, the month is an abbreviation looked up by Month (1 to 12, with index
    ''' 0 unused) and each time part is padded to two digits. For example, 9:05:03 on day 7 of month
    ''' 11 gives "7_Nov_&lt;year&gt;_09_05_03".
    ''' </summary>
    Public Function GetAutoDateTimeName(ByVal TodayDate As Date) As String

        Dim slong_date_str As String
        Dim simply_date_str As String
        Dim arrMonth() As String = {"_", "Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec", "Jun"}

        slong_date_str = TodayDate.ToLongDateString()

        slong_date_str = TodayDate.Day & "_" & arrMonth(TodayDate.Month) & "_" & TodayDate.Year

        simply_date_str = Format(TodayDate.Hour, "00") & "_"
        simply_date_str = simply_date_str & Format(TodayDate.Minute, "00") & "_"
        simply_date_str = simply_date_str & Format(TodayDate.Second, "00")

        simply_date_str = simply_date_str.Replace(":", "_")


        GetAutoDateTimeName = slong_date_str & "_" & simply_date_str

    End Function

    ''' <summary>
    ''' Does nothing while a save is already flagged or when Do_Graph_File fails. If the viewer
    ''' exists and ShowGraphImmediately_Flag is set, it only shows the message label; otherwise it
    ''' starts the viewer.
    ''' </summary>
    Private Sub btnStartSave2file__Click()

        If StartSave2File_Flag = True Then Exit Sub

        LbLErrorMessage.Visible = False

        If Do_Graph_File() = False Then Exit Sub
       
        HistoryGraphEXE_path = CurDir() & csHistoryGraphEXE
        If File.Exists(HistoryGraphEXE_path) = True Then
            ' Ok
            If ShowGraphImmediately_Flag = True Then
                LbLErrorMessage.Visible = True
                Exit Sub
            End If
            ' The command line joins the viewer path and LastSavedFile with "$" and no space.
            HistoryGraphEXE_path_file = HistoryGraphEXE_path & "$" & LastSavedFile

            Dim returnValue As Double

            ' Shell starts the viewer without waiting and returns its process ID.
            returnValue = Shell(HistoryGraphEXE_path_file, AppWinStyle.NormalFocus, False)

            LbLErrorMessage.Visible = True

        Else
            System.Windows.Forms.MessageBox.Show("File: " & HistoryGraphEXE_path & " not found", "Attention!!!")
        End If



        Me.Focus()

    End Sub

    Private Sub btnStartSave2file_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Clearing the flag makes btnStartSave2file__Click launch the viewer instead of returning
        ' early.
        ShowGraphImmediately_Flag = False
        Call btnStartSave2file__Click()
    End Sub

    Private Sub ShowLastHistGraph()
        Dim sReadings_Shown As String = 1 '"1"
        Dim returnValue As Double

        HistoryGraphEXE_path = CurDir() + csHistoryGraphEXE
        If File.Exists(HistoryGraphEXE_path) = True Then
            If LastSavedFile = "" Then LastSavedFile = "*.*"
            ' The viewer path is followed directly by LastSavedFile_2 to form the command line.
            returnValue = Shell(HistoryGraphEXE_path + LastSavedFile_2, AppWinStyle.NormalFocus)
        Else
            System.Windows.Forms.MessageBox.Show("File: " & HistoryGraphEXE_path & " not found", "Attention!!!")
        End If

    End Sub

    Private Sub btnShowHistGraph_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowGraphImmediately_Flag = False
        Call ShowLastHistGraph()
    End Sub

    ''' <summary>
    ''' Returns True only for trimmed text that IsNumeric2 accepts and that ends with a digit; a
    ''' valid box gets white, black and the standard font back. Empty text turns yellow and returns
    ''' False without changing the error label.
    ''' </summary>
    Private Function Not_number_test(ByVal sender As Object) As Boolean
        Dim iDecimalSymbol As Integer
        Dim sWord As String

        sWord = sender.text
        sWord = sWord.Trim()

        If Not GlobalConsts.IsNumeric2(sWord) Then
            sender.BackColor = Color.Yellow
            If sWord = "" Then
                Return False
            End If
            LbLErrorMessage.Text = "Invalid Data"
            Return False
        End If

        sWord = sWord

        iDecimalSymbol = sWord.Length()

        ' Rejects numeric text ending in a non-digit, so "12." fails while "12.5" passes.
        If Not Char.IsNumber(sWord, iDecimalSymbol - 1) Then
            sender.BackColor = Color.Yellow
            LbLErrorMessage.Text = "Invalid Data"
            Return False
        End If
        sender.BackColor = System.Drawing.Color.White
        sender.forecolor = System.Drawing.Color.Black
        sender.font = GlobalConsts.Get__Font(sender, 1)

        LbLErrorMessage.Text = ""

        Return True

    End Function
    
End Class
