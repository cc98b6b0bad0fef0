' Validates edits to the board-parameter text boxes, writes changed values to the board over the
' port layer, reads them back, and keeps the Save, Retry and Start buttons consistent with what is
' pending. An edited box is painted LightGray. Are_data_changed scans Coll for any LightGray box
' to decide whether Save is offered. Save2Board_FBF_Parameters writes each box whose value differs
' and raises bReadAfterSave_Flag for its address, so Read_FBF_Parameters then re-reads exactly
' those addresses. The file also builds the header and footer lines of saved data files, locates
' the history-graph viewer through the registry, and asks at startup which step to run.
Option Strict Off
Option Explicit On
Imports Ports
Imports DrawGraph
Imports WIM_Names
Imports WIM_Filters
Imports SimulData
Imports System.io
Imports Microsoft.Win32
Imports System.Threading
Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form
#Region "Save Board parameters to Board"

    ''' <summary>
    ''' Returns 0 before the form is activated, 1 for a valid value, -1 when txt_Test rejects the
    ''' text and -2 on an exception. sender is late-bound under Option Strict Off.
    ''' SaveToBoardCounter and ProgressBar_max change only when the box's gray state flips. Example:
    ''' a box already gray whose text goes back to OldValue turns white, and the counter drops by 1
    ''' and the maximum by 10.
    ''' </summary>
    Private Function Txt_box_Changed(ByVal sender As Object, ByVal Min As Single, ByVal max As Single, ByVal OldValue As Single) As Integer
        Const sProcName As String = "Txt_box_Changed"
        Dim sErrDescription As String = ""
        Txt_box_Changed = 0
        Dim sLBLErrorMessage As String
        If Not Activated_form_Flag Then Exit Function

        Try
            Dim fNewValue As Single
            ' The gray state is captured before any recoloring, so retyping inside an
            ' already-changed box does not count it twice.
            Dim bWasChanged As Boolean = sender.backcolor.Equals(System.Drawing.Color.LightGray)

            If txt_Test(sender, Min, max) Then
                fNewValue = Convert.ToSingle(sender.text)
                If fNewValue <> OldValue Then
                    sender.backcolor = System.Drawing.Color.LightGray
                    Data1_are_changed_Flag = True
                    If Not bWasChanged Then
                        SaveToBoardCounter = SaveToBoardCounter + 1
                        ProgressBar_max = ProgressBar_max + 10
                    End If
                Else
                    ' This flag reflects only the box just edited, not whether any other box is
                    ' still pending.
                    Data1_are_changed_Flag = False
                    sender.backcolor = System.Drawing.Color.White
                    If bWasChanged Then
                        SaveToBoardCounter = SaveToBoardCounter - 1
                        ProgressBar_max = ProgressBar_max - 10
                    End If
                End If
                ' Recomputes Save and Retry from all boxes in Coll, and may write the "Click ...
                ' to save" prompt into the label.
                Are_data_changed(1)
                Txt_box_Changed = 1
            Else
                Txt_box_Changed = -1
            End If

            sLBLErrorMessage = Me.LbLErrorMessage.Text

            ' txt_Test disables every parameter box on bad input, this one included; re-enabling
            ' and focusing it lets the user correct the text.
            sender.Enabled = True
            sender.Focus()

        Catch ex As Exception
            sErrDescription = ex.Message
            Add_to_ErrorLogFileName(sModule & " " & sProcName & " " & sErrDescription)
            Txt_box_Changed = -2
            sender.Focus()
        End Try
        ' Any failure blocks Start and Suspend/Resume until a later edit validates.
        If Txt_box_Changed < 0 Then
            Do_Enabled_BTN(btnStart, False)
            btnSuspendResume.Enabled = False
        Else
            btnSuspendResume.Enabled = True
        End If
        Me.LbLErrorMessage.Text = sLBLErrorMessage
    End Function
    ''' <summary>
    ''' Paints the box and the error label to match the verdict and calls Do_txt_enabled with it.
    ''' Returns True only for numeric text within [min, max], inclusive.
    ''' </summary>
    Private Function txt_Test(ByVal txtBox As System.Windows.Forms.TextBox, ByVal min As Single, ByVal max As Single) As Boolean
        Dim iE As Short, iee As Short, smax As String, smin As String, fh As Single
        Try
            ' Whole-number bounds print without decimals, so 100 becomes "100", while a bound such
            ' as 0.25 prints via CStr.
            If min = Int(min) Then
                smin = min.ToString("0")
            Else
                smin = CStr(min)
            End If
            If max = Int(max) Then
                smax = max.ToString("0")
            Else
                smax = CStr(max)
            End If


            ' Exponent notation is refused up front, because Convert.ToSingle would otherwise
            ' accept text such as "1e3".
            iE = txtBox.Text.IndexOf("e")
            iee = txtBox.Text.IndexOf("E")
            If iE >= 0 Or iee >= 0 Then
                txtBox.ForeColor = System.Drawing.Color.Red
                LbLErrorMessage.Visible = True
                LbLErrorMessage.Text = "Invalid Data"
                txtBox.BackColor = System.Drawing.Color.Yellow
                Do_txt_enabled(False)
                Return False
            End If


            If IsNumeric2(txtBox.Text) Then
                fh = Convert.ToSingle(txtBox.Text)
                If min <= fh And fh <= max Then
                    txtBox.ForeColor = System.Drawing.Color.Black
                    txtBox.BackColor = System.Drawing.Color.White
                    Dim i As Integer = 0
                    ' Clears the label only when it holds one of the two messages this check
                    ' writes, leaving any other message in place.
                    If LbLErrorMessage.Text = "Invalid Data" Then
                        LbLErrorMessage.Text = ""
                        LbLErrorMessage.Visible = False
                    Else
                        i = 1
                        i = LbLErrorMessage.Text.IndexOf("Value out of range [")
                        If i >= 0 Then
                            LbLErrorMessage.Text = ""
                            LbLErrorMessage.Visible = False

                        End If
                    End If
                    Do_txt_enabled(True)
                    Return True
                Else
                    LbLErrorMessage.Visible = True
                    txtBox.ForeColor = System.Drawing.Color.Red
                    txtBox.BackColor = System.Drawing.Color.Yellow
                    LbLErrorMessage.Text = "Value out of range [" & smin & ", " & smax & " ]"
                    Do_txt_enabled(False)
                    ' Oversized entries are cut by integer division by 10, for example 2500000
                    ' becomes 250000. Setting Text raises TextChanged again, so the shortened
                    ' value is validated anew.
                    If fh > 1000000.0F Then
                        txtBox.Text = CStr(CLng(fh) \ 10)
                    End If
                    Return False
                End If
            Else
                txtBox.ForeColor = System.Drawing.Color.Red
                LbLErrorMessage.Visible = True
                LbLErrorMessage.Text = "Invalid Data"
                txtBox.BackColor = System.Drawing.Color.Yellow
                Do_txt_enabled(False)
                Return False
            End If
        Catch ex As Exception
            ' On an exception, False is returned without touching the colors or the label.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Enables or disables all parameter boxes together. The three buttons are only ever disabled
    ''' here; they are re-enabled elsewhere, by Are_data_changed, Do_Retry__Click and
    ''' Do_Enabled_Board_param.
    ''' </summary>
    Public Sub Do_txt_enabled(ByVal FT As Boolean)
        Const cProc = " Do_txt_enabled() "
        Try
            txtBlockSize.Enabled = FT
            txtDelayAfterLine.Enabled = FT

            txtAutoStopTime.Enabled = FT
            txtTimeThreshold.Enabled = FT
            txtUsersNote.Enabled = FT

            If Not FT Then Do_button_Enabled(btnOKSave2Board, FT)
            If Not FT Then Do_button_Enabled(btnRetry, FT)
            If Not FT Then Do_button_Enabled(btnRetryUsersNotes, FT)
        Catch ex As Exception
            Add_to_ErrorLogFileName(cProc & "ex(1)" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Writes both FBF parameters, then reads back the addresses the writes flagged. fBlockSize and
    ''' fDelayAfterLine are passed by value as the old values, so each comparison is against the
    ''' last value read from the board.
    ''' </summary>
    Public Sub Save2Board_FBF_Parameters()
        ' Saving of data 
        If_fParam_is_New_Then_Save_to_Board_FBF(txtBlockSize, fBlockSize, cW_BlockSize, ProgressBar_0)
        If_fParam_is_New_Then_Save_to_Board_FBF(txtDelayAfterLine, fDelayAfterLine, cW_DelayAfterLine, ProgressBar_0)

        Read_FBF_Parameters()

        BlockSize_SIM = CInt(fBlockSize)

        ' A failed block-size update is only logged; the caller is not told.
        If Not Do_update_Block_size() Then Add_to_ErrorLogFileName(sModule & " Save2Board_FBF_Parameters: Do_update_Block_size failed")
    End Sub
    ''' <summary>
    ''' Each read changes a box and its value only when that address's read-after-save flag is set
    ''' or the box is still gray. Afterwards the error flags are cleared and Save is disabled,
    ''' because the boxes now match the board.
    ''' </summary>
    Public Sub Read_FBF_Parameters()
        Read_LCIC_WIM_TXTBOX(cA_BlockSize, txtBlockSize, fBlockSize, "0" & vbCr, "0")

        BlockSize_SIM = CInt(fBlockSize)

        Read_LCIC_WIM_TXTBOX(cA_DelayAfterLine, txtDelayAfterLine, fDelayAfterLine, "0" & vbCr, "0.00")


        Dim sToolTip As String
        sToolTip = ""
        ' The tooltip quotes the freshly read block size, so it follows every read.
        sToolTip = "Transmit the data in portions of " & CStr(BlockSize_SIM) & " lines each"
        toolTip1.SetToolTip(txtBlockSize, sToolTip)

        sToolTip = ""
        sToolTip = "Delay after transmitting each line"
        toolTip1.SetToolTip(txtDelayAfterLine, sToolTip)


        Flag_Err_txtBlockSize = False
        Flag_Err_txtDelayAfterLine = False

        Do_button_Enabled(btnOKSave2Board, False)

        Flag_Click_OK_to_save_Board_parameters = False
    End Sub

    ''' <summary>
    ''' iType 0 with a non-empty error label disables Save and enables Retry as its opposite, then
    ''' returns True at once. Otherwise the result is True when any box in Coll is gray. A hidden
    ''' form returns False without touching the buttons.
    ''' </summary>
    Private Function Are_data_changed(ByVal iType As Integer) As Boolean
        Const cProc = " Are_data_changed(): "
        Dim bEnabled As Boolean
        ' Param = 0 - "Click to Save corrections to board"
        ' Param = 1 - Define bttn text visibility
        Try
            If Not Me.Visible Then Exit Function

            If LbLErrorMessage.Text <> "" Then
                If iType = 0 Then
                    Do_button_Enabled(btnOKSave2Board, False)
                    Do_button_Enabled(btnRetry, Not btnOKSave2Board.Enabled)
                    Are_data_changed = True
                    Exit Function
                End If
            End If

            bEnabled = False

            Dim myControl As System.Windows.Forms.Control
            Dim myControlName As String

            ' Only the boxes placed in Coll by Create_Coll are checked, so edits in the other
            ' parameter boxes never enable Save.
            For Each myControl In Coll
                myControlName = myControl.Name
                With myControl
                    If myControl.BackColor.Equals(System.Drawing.Color.LightGray) Then
                        bEnabled = True
                        Exit For
                    End If
                End With
            Next
            Do_button_Enabled(btnOKSave2Board, bEnabled)

            ' Retry is offered only when the board reported a positive iMax_Index through
            ' Get_Retry_status, and only while Save is off.
            If iMax_Index > 0 Then
                Do_button_Enabled(btnRetry, Not btnOKSave2Board.Enabled)
            Else
                Do_button_Enabled(btnRetry, False)
            End If

            If bEnabled Then
                LbLErrorMessage.Text = "Click " & "'" & btnOKSave2Board.Text & "'" & " to save board parameters."
            End If
            Flag_Click_OK_to_save_Board_parameters = bEnabled
        Catch ex As Exception
            Add_to_ErrorLogFileName(cProc & "ex(1)" & ex.Message)
        End Try
        Are_data_changed = bEnabled

    End Function
    ''' <summary>
    ''' A gray box, meaning edited but unsaved, forces a read that overwrites the typed text with
    ''' the board's value. The read command is "R" plus the address plus CR. fTxtValue is updated
    ''' from the box text and the flag is cleared, so the next call skips the read until the flag is
    ''' raised again.
    ''' </summary>
    Private Sub Read_LCIC_WIM_TXTBOX(ByVal iAddress As Integer, ByRef Txt_Box As System.Windows.Forms.TextBox, ByRef fTxtValue As Single, ByVal sDefaultValue As String, ByVal sReadFormat As String)
        Dim sWriteCommand As String, sErrDescription As String
        If Txt_Box.BackColor.Equals(System.Drawing.Color.LightGray) Then
            bReadAfterSave_Flag(iAddress) = 1
        End If
        If bReadAfterSave_Flag(iAddress) = 1 Then
            sWriteCommand = "R" & CStr(iAddress) & vbCr
            Txt_Box.BackColor = System.Drawing.Color.Yellow
            Read_LCIC_WIM(sWriteCommand, Txt_Box, sReadFormat, sErrDescription, sDefaultValue)
            fTxtValue = Convert.ToSingle(Txt_Box.Text)
            bReadAfterSave_Flag(iAddress) = 0
            ' The address is kept in Tag, so the box carries which board address it shows.
            Txt_Box.Tag = iAddress
        Else
        End If


    End Sub
    ' Preset bReadAfterSave_Flag(iAddress)
    Private Sub Init_ReadAfterSave_Flag(ByVal RW As Byte)
        ' Sets every flag from 0 through ciReadAfterSave_Max, inclusive. A value of 1 makes the
        ' next Read_LCIC_WIM_TXTBOX query the board for that address.
        Dim i As Integer
        For i = 0 To ciReadAfterSave_Max
            bReadAfterSave_Flag(i) = RW  ' we read after Save:
        Next i
    End Sub

    ''' <summary>
    ''' Coll defines which boxes count as pending changes for Are_data_changed; it must be built
    ''' before that scan runs.
    ''' </summary>
    Private Sub Create_Coll()
        Coll = New Collection
        Coll.Add(txtBlockSize)
        Coll.Add(txtDelayAfterLine)
    End Sub

    ''' <summary>
    ''' Start is enabled after a valid edit only when Save is off. A pending save keeps Start as it
    ''' is, and btnOKSave2Board_EnabledChanged handles Start once Save changes.
    ''' </summary>
    Private Sub txtBlockSize_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBlockSize.TextChanged
        If Txt_box_Changed(eventSender, fBlockSize_min, fBlockSize_max, fBlockSize) < 0 Then
            Flag_Err_txtBlockSize = True
        Else
            Flag_Err_txtBlockSize = False
            If btnOKSave2Board.Enabled Then
            Else
                Do_Enabled_BTN(btnStart, True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the box's value when it differs from fOld_param. The old value is replaced by new
    ''' minus 1 to force the write when the box shows the default back color or
    ''' Save_all_parameters_Flag is set, and Save_all_parameters_Flag2 forces it directly.
    ''' </summary>
    Public Sub If_fParam_is_New_Then_Save_to_Board_FBF(ByVal txtBox As System.Windows.Forms.TextBox, ByVal fOld_param As Single, ByVal W_Command As String, ByVal pbProgressBAR As System.Windows.Forms.ProgressBar)
        Const cProc As String = "If_fParam_is_New_Then_Save_to_Board_FBF: "
        If IsNumeric2(txtBox.Text) Then
            Dim fChangedValue As Single
            Dim sReply As String, AddressOfValue As Integer

            fChangedValue = Convert.ToSingle(txtBox.Text)
            Dim sOldValue As Single

            sOldValue = fOld_param
            If txtBox.BackColor.Equals(cDefaultValueBackColor) Then
                sOldValue = fChangedValue - 1
            End If
            If Save_all_parameters_Flag Then
                sOldValue = fChangedValue - 1
            End If


            If (fChangedValue <> sOldValue) Or Save_all_parameters_Flag2 Then

                txtBox.BackColor = System.Drawing.Color.Green

                ' The value is sent with four decimals and a trailing CR, for example 12 becomes
                ' "12.0000".
                Write_LCIC_WIM4(W_Command & fChangedValue.ToString("0.0000") & vbCr, LBLWork, "0", sReply)

                Dim iCr As Integer
                iCr = W_Command.IndexOf(vbCr)
                ' The address is the text from index 1 up to the CR. For a command "W12" plus CR,
                ' iCr is 3 and Substring(1, 3) yields "12" plus CR, which Convert.ToInt32 parses
                ' as 12. A command without CR leaves AddressOfValue at 0, so flag 0 is the one
                ' raised.
                If iCr > 1 Then
                    AddressOfValue = Convert.ToInt32(W_Command.Substring(1, iCr))
                End If
                bReadAfterSave_Flag(AddressOfValue) = 1

                ' The bar advances by dPBval only while that cannot pass its Maximum.
                If (pbProgressBAR.Maximum - dPBval) > pbProgressBAR.Value Then
                    pbProgressBAR.Value += dPBval
                End If
                System.Threading.Thread.Sleep(iProgressBAR_Save_Delay)
            End If
        Else
            ' Non-numeric text aborts the run instead of being written.
            Do__S_t_o_p()
        End If

    End Sub
    ''' <summary>
    ''' Reopens the port with the current settings and sends "K". Only a reply containing "K" is
    ''' parsed, taking s_Status - 3 characters starting at index 2. For a 6-character reply,
    ''' characters 2 to 4 are read. A numeric result is stored in iMax_Index, which gates both Retry
    ''' buttons. The failure codes are -1 for non-numeric text, -2 for a missing "K", -3 for no
    ''' bytes and -4 for an exception.
    ''' </summary>
    Public Function Get_Retry_status() As Integer  ' ret (-10)
        Const cProc As String = "Get_Retry_status(): "
        Get_Retry_status = -10
        Dim s_Status As Integer, sInputString As String = "", sValue As String = "", i As Integer

        Try

            m_CommPort.Close()

            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, iPortBufferSize)

            m_CommPort.WriteCOM("K")
            s_Status = m_CommPort.ReadCOM(cSR_Prm20_50)
            If s_Status > 0 Then
                sInputString = m_CommPort.InputStreamString
                sInputString = sInputString.Substring(0, s_Status)
                If sInputString.IndexOf("K") >= 0 Then
                    sValue = sInputString.Substring(2, s_Status - 3)
                    If IsNumeric(sValue) Then
                        iMax_Index = CInt(sValue)
                        Get_Retry_status = iMax_Index
                    Else
                        Get_Retry_status = -1
                        Add_to_ErrorLogFileName(cProc & "if-E(1)")
                    End If
                Else
                    Get_Retry_status = -2
                    Add_to_ErrorLogFileName(cProc & "if-E(2)")
                End If
            Else
                Get_Retry_status = -3
                Add_to_ErrorLogFileName(cProc & "if-E(3)")
            End If
        Catch ex As Exception
            Get_Retry_status = -4
            Add_to_ErrorLogFileName(cProc & "ex(1)" & ex.Message)
        End Try
    End Function

    Private Sub btnRetry_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRetry.Click
        Call Do_Retry__Click(True)

    End Sub

    Private Sub btnRetryUsersNotes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRetryUsersNotes.Click
        Call Do_Retry__Click(True)
    End Sub
    ''' <summary>
    ''' Fills Caption_File_Data(0) through (11) in order and sets iCmax to 11; callers must size the
    ''' array for twelve entries.
    ''' </summary>
    Public Sub Init_Caption_File_Data(ByVal sStartDateTime As String, ByVal sEndDateTime As String)
        Dim iC As Integer = -1
        iC = iC + 1 : Caption_File_Data(iC) = "Timer2Interval, Start Date Time: " & sStartDateTime              ' (0)
        iC = iC + 1 : Caption_File_Data(iC) = "Actual Weight parameters: End Date Time: " & sEndDateTime        ' (1)
        iC = iC + 1 : Caption_File_Data(iC) = "m_strMinWgtIN:, 0"           ' (2) = iEmin
        iC = iC + 1 : Caption_File_Data(iC) = "m_strMinWgtOUT:, 0"          ' (3) = iEmax

        iC = iC + 1 : Caption_File_Data(iC) = "Reserve:, " & "20; " & "0;" & "17500"      ' (4) = iThresh

        iC = iC + 1 : Caption_File_Data(iC) = "User's Notes: Type here your notes"                  ' (5) = sUsersNote
        iC = iC + 1 : Caption_File_Data(iC) = "Filter1:, 2"                                         ' (6) = sFilter1
        iC = iC + 1 : Caption_File_Data(iC) = "Decimator:, N/A"                                             ' (7)
        iC = iC + 1 : Caption_File_Data(iC) = "Filter2:,  N/A"                                              ' (8)

        iC = iC + 1 : Caption_File_Data(iC) = "Resolution_factor: " & Resolution_Factor                     ' (9)

        iC = iC + 1 : Caption_File_Data(iC) = "Unit: " & lblUnitNameWGT.Text                ' (10) = Units
        iC = iC + 1 : Caption_File_Data(iC) = "-999999  0  0  0  0   10000000"             ' (11) = No_Data values:

        iCmax = iC    ' =11
    End Sub
    ''' <summary>
    ''' Fills End_File_Data(0) through (12) and sets iEmax to 12. The total time is rate times
    ''' samples, for example 0.5 ms times 2000 gives "1000.000".
    ''' </summary>
    Public Sub Init_End_File_Data(ByVal fEffectiveRate_ms As Single, ByVal iSamples As Integer)    ' iProducts
        Dim iC As Integer = -1, sRate As String = ""
        sRate = fEffectiveRate_ms.ToString("0.000")
        Dim fTime_ms As Single = 0.0F
        fTime_ms = fEffectiveRate_ms * iSamples
        End_File_Data(iC + 1) = "StartDateTime:" & Get_Date_Time_string(StartDateTime)   ' (0)
        End_File_Data(iC + 2) = "LCIC-WIM  " & txtUsersNote.Text    ' (1)
        End_File_Data(iC + 3) = "Effective Rate: " & sRate & " (ms)"                         ' (2)
        End_File_Data(iC + 4) = "Scanned: "                                                 ' (3)
        Dim sB As String = ""
        sB = Strings.Left(sCard_version, 15)
        End_File_Data(iC + 5) = "Versions: LCIC-WIM-FILTERS-SIMULATOR-V1.02/Card: " & sB      ' (4)
        End_File_Data(iC + 6) = "Port: " & LbLShortPortName.Text                            ' (5)

        Dim sUnit As String
        ' The pad width comes from Cbx_Unit's text length, not the label's. That text must be at
        ' most 7 characters, because a negative count makes New String throw.
        sUnit = lblUnitNameWGT.Text & New String(" "c, 7 - Cbx_Unit.Text.Length)

        End_File_Data(iC + 7) = "  36   49 0.0002 " & sUnit & "0.234   4.321"    ' (6) No Data values:
        End_File_Data(iC + 8) = "Average Minimum Maximum Delta1 Delta2 Cnt1 Cnt2"     '  (7)
        End_File_Data(iC + 9) = " 1107  801  1398 -306  291  1  1"                          ' (8)
        End_File_Data(iC + 10) = "Samples: " & CStr(iSamples)    ' (9) = iSamples
        End_File_Data(iC + 11) = "Time, ms :, " & fTime_ms.ToString("0.000")       ' (10)
        End_File_Data(iC + 12) = "Reading1_ms2:, 2"                        ' (11)
        ' (12) = Name(s) of receiving device(s):
        End_File_Data(iC + 13) = "IMS"
        iEmax = iC + 13   ' 12
    End Sub
    ''' <summary>
    ''' Nothing changes while the Resume prompt is showing. FT True marks a retry as clicked and
    ''' disables Start, both Retry buttons and the parameter boxes; FT False reverses this, with
    ''' Retry enabled only when iMax_Index is positive.
    ''' </summary>
    Public Sub Do_Retry__Click(ByVal FT As Boolean)
        If Is_Suspend_visible_and_Resume() Then
            Exit Sub
        End If
        Flag_Retry_Clicked = FT
        Do_Enabled_BTN(btnStart, Not FT)
        Flag_Start_Msg = Not FT
        Flag_Retry_Enabled = Not FT

        If iMax_Index > 0 Then
            Do_button_Enabled(btnRetryUsersNotes, Not FT)
            Do_button_Enabled(btnRetry, Not FT)
        Else
            Do_button_Enabled(btnRetryUsersNotes, False)
            Do_button_Enabled(btnRetry, False)
        End If

        Do_Enabled_Board_param(Not FT)

    End Sub
    ''' <summary>
    ''' Only raises Flag_SaveFBF_paramToBoard for other code to act on. Disabling Save fires
    ''' btnOKSave2Board_EnabledChanged, which may enable Start.
    ''' </summary>
    Private Sub btnOKSave2Board_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOKSave2Board.Click
        If Is_Suspend_visible_and_Resume() Then
            Exit Sub
        End If
        Flag_SaveFBF_paramToBoard = True
        Do_button_Enabled(btnOKSave2Board, False)
        Flag_Click_OK_to_save_Board_parameters = False
        ' Save was just disabled, so this always disables Retry.
        Do_button_Enabled(btnRetry, btnOKSave2Board.Enabled)
    End Sub

    ''' <summary>
    ''' Looks up the default value of the App Paths registry entry for Hisgraph.exe and strips the
    ''' quotes. It succeeds only if that file exists, and the path is then stored in
    ''' MainHistoryGraphFile for ShowLastHistGraph. A missing key or an exception yields False.
    ''' </summary>
    Public Function Is_HisGraph_Installed() As Boolean
        Dim lPathSet As String, sValue As String, bFileFoundFlag As Boolean, Key As RegistryKey
        bFileFoundFlag = False
        Dim sMain As String = ""
        Try
            sMain = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\Hisgraph.exe"
            Key = Registry.LocalMachine.OpenSubKey(sMain)
            If Key Is Nothing Then
                bFileFoundFlag = False
                Exit Function
            End If

            sValue = Key.GetValue("").ToString()
            sValue = sValue.Replace(Chr(34), "")
            If sValue <> "" Then
                If File.Exists(sValue) Then
                    MainHistoryGraphFile = sValue
                    bFileFoundFlag = True
                Else
                    bFileFoundFlag = False
                End If
            Else
                bFileFoundFlag = False
            End If
            Key.Close()
            If bFileFoundFlag Then
                Is_HisGraph_Installed = True
            End If
        Catch ex As Exception
            Is_HisGraph_Installed = False
        Finally
            If Key IsNot Nothing Then Key.Close()
        End Try

    End Function
    ''' <summary>
    ''' Launches the viewer copy in the current directory, passing "$" and the file's full path in
    ''' one command string, without waiting for it. If the copy is missing it is copied from
    ''' MainHistoryGraphFile and the loop retries. The counter allows at most two copy attempts
    ''' before the loop gives up silently.
    ''' </summary>
    Private Sub ShowLastHistGraph(ByVal LastSavedFile_Short As String)
        Const cProc As String = "ShowLastHistGraph"
        Dim sErrDescription As String = ""
        Dim sWK As String = 1
        Dim sHis_GRFileFullPath As String
        Dim iCounter As Integer = 0
        Try
            sHis_GRFileFullPath = CurDir() & csHistoryGraphEXE

            Dim sBuff As String = CurDir() & "\" & LastSavedFile_Short
            While True
                If System.IO.File.Exists(sHis_GRFileFullPath) Then
                    Shell(sHis_GRFileFullPath & "$" & sBuff, AppWinStyle.NormalFocus, False, -1)
                Else
                    If System.IO.File.Exists(MainHistoryGraphFile) Then
                        System.IO.File.Copy(MainHistoryGraphFile, sHis_GRFileFullPath, True)
                        iCounter = iCounter + 1
                        If iCounter <= 2 Then
                            Continue While
                        End If
                    Else
                        MessageBox.Show("File: " & MainHistoryGraphFile & " not found", "Attention!!!")
                    End If
                End If
                Exit While
            End While

        Catch ex As Exception
            sErrDescription = ex.Message
            Add_to_ErrorLogFileName(sModule & " " & cProc & " " & sErrDescription)
        End Try
    End Sub
    ''' <summary>
    ''' Without the viewer installed, the application is ended after the message.
    ''' </summary>
    Public Sub Check_if_exists_Monitor()
        If Not Is_HisGraph_Installed() Then
            Dim sMsg As String = ""
            sMsg = sMsg & vbLf & vbCr & "Please install the LCIC-WIM-Monitor"
            sMsg = sMsg & vbLf & vbCr & "and run the application again."
            MessageBox.Show(sMsg, "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Question)
            Do_End_Application(True)
        End If
    End Sub

    Private Sub LbLErrorMessage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LbLErrorMessage.Click
        DEL_Msg_Process_was_aborted()
    End Sub
    ''' <summary>
    ''' Save is disabled in every case here. The Retry buttons follow FT only when the board
    ''' reported a positive iMax_Index.
    ''' </summary>
    Public Sub Do_Enabled_Board_param(ByVal FT As Boolean)
        txtBlockSize.Enabled = FT
        txtDelayAfterLine.Enabled = FT

        txtAutoStopTime.Enabled = FT
        txtTimeThreshold.Enabled = FT
        txtUsersNote.Enabled = FT
        If iMax_Index > 0 Then
            Do_button_Enabled(btnRetry, FT)
            Do_button_Enabled(btnRetryUsersNotes, FT)
            Do_button_Enabled(btnOKSave2Board, False)
        Else
            Do_button_Enabled(btnRetry, False)
            Do_button_Enabled(btnRetryUsersNotes, False)
            Do_button_Enabled(btnOKSave2Board, False)
        End If
    End Sub


    ''' <summary>
    ''' Start mirrors the opposite of Save, unless a box is in error, which forces Start off, or
    ''' Start_Flag is set, which leaves Start untouched.
    ''' </summary>
    Private Sub btnOKSave2Board_EnabledChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOKSave2Board.EnabledChanged
        If Flag_Err_txtBlockSize Or Flag_Err_txtDelayAfterLine Then
            Do_Enabled_BTN(btnStart, False)
            Exit Sub
        End If
        If Start_Flag Then Exit Sub

        Do_Enabled_BTN(btnStart, Not btnOKSave2Board.Enabled)

    End Sub

    ''' <summary>
    ''' True only when the Suspend/Resume button is visible and reads csResume. The label is then
    ''' set to csResumeText, and callers return without acting.
    ''' </summary>
    Public Function Is_Suspend_visible_and_Resume() As Boolean
        Is_Suspend_visible_and_Resume = False
        If btnSuspendResume.Visible Then
            If btnSuspendResume.Text = csResume Then
                LbLErrorMessage.Text = csResumeText
                Is_Suspend_visible_and_Resume = True
            End If
        End If
    End Function
    ''' <summary>
    ''' With a previous raw-data file present, Yes starts a capture, No runs Step 2 and Cancel
    ''' exits. Without it, only OK or Cancel is offered. Cancel is the default button in both
    ''' dialogs. Returns 1 for capture, -1 for Step 2 and 0 for exit.
    ''' </summary>
    Public Function Init_SF() As Integer
        Dim RetVal As DialogResult, iRes As Integer
        Dim sMessageBoxText As String = ""

        DeleteCloseGraph()
        Last_RAW_File_data = Appldir & "\Last_Raw_Data.txt"
        Dim sStep1Text As String = " - if you want to catch an object (Step 1)" & vbCrLf
        If File.Exists(Last_RAW_File_data) Then

            sMessageBoxText = "YES"
            sMessageBoxText = "Click:" & vbCrLf
            sMessageBoxText = sMessageBoxText & "'Yes'" & sStep1Text
            sMessageBoxText = sMessageBoxText & "'No'" & " - if you want to inquire into an object already captured (Step 2)" & vbCrLf
            sMessageBoxText = sMessageBoxText & "'Cancel'" & " - to exit application" & vbCrLf
            RetVal = MessageBox.Show(sMessageBoxText, "Attention!!!", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button3)
        Else
            sMessageBoxText = "Click:" & vbCrLf
            sMessageBoxText = sMessageBoxText & "'OK'" & sStep1Text
            sMessageBoxText = sMessageBoxText & "'Cancel'" & " - to exit application" & vbCrLf
            RetVal = MessageBox.Show(sMessageBoxText, "Attention!!!", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
        End If
        Dim sText As String = Me.Text, i As Integer
        ' Cuts any "(detected:" suffix off the title; the shortened title is applied only on the
        ' capture path.
        i = sText.IndexOf("(detected:")
        If i > 0 Then
            sText = sText.Substring(0, i)
        End If

        Me.BringToFront()
        Select Case RetVal

            Case System.Windows.Forms.DialogResult.OK, System.Windows.Forms.DialogResult.Yes

                Flag_CorrectTimeThreshold = False
                Flag_Err_txtTimeThreshold = False
                fTimeThreshold_too_large = fTimeThreshold_max
                LbLErrorMessage.Text = csClickStart_Before
                Me.Text = sText
                ' Preparing for capture sets the bar to 10 and enables Timer1 together with
                ' Flag_Start_Msg.
                ProgressBar_0.Value = 10
                Flag_Start_Msg = True
                Timer1.Enabled = Flag_Start_Msg
                iRes = 1
            Case System.Windows.Forms.DialogResult.No
                Call Run_Find_Best_Filters()
                iRes = -1
            Case System.Windows.Forms.DialogResult.Cancel
                Call Do_End_Application(True)
                iRes = 0
        End Select
        Return iRes
    End Function

    Public Sub do_A2D_WGT_without_Board()
        ' Repeats the send until Flag_do_A2D_WGT_without_Board is set or Step 2 asks to save its filters. DoEvents lets the handlers
        ' run that may set it.
        While True
            Send_Filters_To_textBoxes_AND_Save_to_board()
            If Flag_do_A2D_WGT_without_Board Or GlobalConsts.Flag_Filters_to_Board Then
                Exit While
            End If
            If LblWelcome.Visible Then

            End If

            System.Windows.Forms.Application.DoEvents()
            Delay(10)
        End While
    End Sub

    Private Sub btnStart_EnabledChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStart.EnabledChanged
        Dim Err_flag As Integer = 1
    End Sub
#End Region
End Class
