' Reads the weighing card's calibration settings into form state and converts raw strain values
' into text rounded to the card's resolution step. It also recovers from serial-port failures and
' toggles the display between the weight LED and an overflow or underflow label.
' Read_Calib_Parameters_Monitor sends a fixed series of R commands through Read_LCIC_WIM and sets
' Card_Not_Calibrated_flag whenever a reply is missing or out of range. It checks that flag only
' once, at the end, where a set flag ends the application. Get_WeightInReosolutionFormat chains
' GetFinalResolution, GetDecimals, GetNewFormat and GetFinalStrain in that order, passing each
' one's ByRef outputs to the next.
Option Strict Off
Option Explicit On

Imports NineRays.Win.Widgets
Imports NineRays
Imports System.Threading

Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each bad reply forces a fallback value so later reads can still run, and every failure sets
    ''' Card_Not_Calibrated_flag, which is never cleared here. Because the flag is only tested after
    ''' the serial number is read, several problems produce one message before the application ends.
    ''' </summary>
    Private Sub Read_Calib_Parameters_Monitor()

        Dim iResponse As Integer
        Dim Resolution_Calib_Book As String
        Dim sResponse As String
        Dim Response_d As Double

        ' R2 returns the unit as an index into Cbx_Unit's items, and that one unit text is copied
        ' to every unit label.
        Read_LCIC_WIM("R2" + vbCr, LBLWork, "0", sResponse, "1")
        If IsNumeric2(sResponse) Then
            Try
                fResponse = Convert.ToDouble(sResponse)
                ' A reply outside 0 to Items.Count-1 falls back to index 0. For example, "7" with
                ' four units selects item 0, while "2" selects item 2.
                If 0 <= fResponse And fResponse < Cbx_Unit.Items.Count Then
                Else
                    sResponse = "0"
                End If
            Catch ex As Exception
                Card_Not_Calibrated_flag = True
                sResponse = "0"
                Add_to_ErrorLogFileName(sModule & "Sub  Read_Calib_Parameters_Monitor()   ex(1) =" & ex.Message)
            End Try
            Cbx_Unit.Text = Cbx_Unit.Items(CInt(sResponse))
            LbLUnitIn.Text = Cbx_Unit.Text
            LbLUnitOut.Text = Cbx_Unit.Text
            lblUnitNameWGT.Text = Cbx_Unit.Text
            LbLUnit_TimeThreshold.Text = Cbx_Unit.Text
        Else
            MessageBox.Show("Unknown unit :( ", "Error ", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Card_Not_Calibrated_flag = True
        End If

        Init_Resolution()

        ' The label is preset to 11 so that the CInt below reads 11 unless the R5 read writes a
        ' new value into LBLWork.
        LBLWork.Text = "11"
        Read_LCIC_WIM("R5" + vbCr, LBLWork, "00", sResponse, "11")
        Resolution_Format = Get_Resolution_Format(CInt(LBLWork.Text))

        Read_LCIC_WIM("R4" + vbCr, LBLWork, "0.0", sResponse, cD_A_O_MaxWeight)

        If IsNumeric2(sResponse) Then
            Try
                fResponse = Convert.ToDouble(sResponse)
                ' Only a maximum load from 1 to cMaxLoadApplied is accepted, and that value also
                ' becomes both time-threshold limits. An out-of-range value shows a warning and
                ' caps the label at cMaxLoadApplied without marking the card uncalibrated.
                If 1 <= fResponse And fResponse <= cMaxLoadApplied Then
                    LBLWork.Text = CStr(fResponse)
                    MaxLoadApplied_is_too_big_Flag = False
                    fMaximumLoad = System.Convert.ToSingle(sResponse)
                    fTimeThreshold_max = fMaximumLoad
                    fTimeThreshold_too_large = fMaximumLoad
                Else
                    LBLWork.Text = CStr(cMaxLoadApplied)
                    LbLErrorMessage.Text = "Calibration Warning: Illegal Max. Load Applied. Apply calibration utility. "
                    MaxLoadApplied_is_too_big_Flag = True
                End If
            Catch ex As Exception
                LBLWork.Text = CStr(cMaxLoadApplied)
                LbLErrorMessage.Text = "Calibration Warning: Illegal Max. Load Applied. Apply calibration utility. "
                MaxLoadApplied_is_too_big_Flag = True
                Card_Not_Calibrated_flag = True
                Add_to_ErrorLogFileName(sModule & "Sub  Read_Calib_Parameters_Monitor()   ex(2) =" & ex.Message)
            End Try
            ' The accepted value or the cap goes into fCurMaximumLoad, but a non-numeric reply
            ' leaves fCurMaximumLoad unchanged.
            fCurMaximumLoad = CSng(LBLWork.Text)
        Else
            LbLErrorMessage.Text = "Calibration Error: "
            MaxLoadApplied_is_too_big_Flag = True
            LBLWork.Text = CStr(cMaxLoadApplied)
            Card_Not_Calibrated_flag = True
        End If


        ' R303 gives the zero time limit. Anything outside 0 to 9999, or anything unparsable,
        ' becomes 500.
        Read_LCIC_WIM("R303" + vbCr, LBLWork, "00", sResponse, "500")

        If IsNumeric2(sResponse) Then
            Try
                fResponse = Convert.ToDouble(sResponse)
                If 0 <= fResponse And fResponse <= 9999 Then
                Else
                    fResponse = 500
                End If
            Catch ex As Exception
                fResponse = 500
                Card_Not_Calibrated_flag = True
                Add_to_ErrorLogFileName(sModule & "Sub  Read_Calib_Parameters_Monitor()   ex(3) =" & ex.Message)
            End Try
        Else
            fResponse = 500
            Card_Not_Calibrated_flag = True
        End If
        fZiro_TimeLimit = CSng(fResponse)


        Read_LCIC_WIM("R5" + vbCr, LBLWork, "00", sResponse, "11")


        If IsNumeric2(sResponse) Then
            Try
                fResponse = Convert.ToDouble(sResponse)
                ' The resolution index is read a second time and kept in the range 0 to 17, with
                ' 11 used as the fallback.
                If 0 <= fResponse And fResponse <= 17 Then
                Else
                    fResponse = 11
                End If
            Catch ex As Exception
                fResponse = 11
                Card_Not_Calibrated_flag = True
                Add_to_ErrorLogFileName(sModule & "Sub  Read_Calib_Parameters_Monitor()   ex(4) =" & ex.Message)
            End Try
        Else
            fResponse = 11
            Card_Not_Calibrated_flag = True
        End If

        ' The index picks the resolution string from ResolutionCalib, and every resolution-derived
        ' value below comes from that string. For example, "0.005" gives a DeltaSpike of 0.1 and
        ' an fTimeThreshold_min of 0.01.
        Resolution_Calib_Book = ResolutionCalib(Convert.ToInt32(fResponse))
        fCurResolution = CSng(Resolution_Calib_Book)
        f10CurResolution = cDeltaFactor * fCurResolution
        fDeltaFactorResolution = cDeltaFactor * fCurResolution
        Resolution_Factor = Get_Resolution_Factor(Resolution_Calib_Book)
        NewResolution_Index = Get_Resolution_Index(fCurResolution)

        DeltaSpike = 20 * CDbl(Resolution_Calib_Book)
        toolTip1.SetToolTip(DLED_Weight, "Resolution " + Resolution_Calib_Book)
        toolTip1.SetToolTip(GrCurrentReading, "Resolution " + Resolution_Calib_Book)

        fTimeThreshold_min = 2 * fCurResolution


        Read_LCIC_WIM("R7" + vbCr, LBLWork, "0.00000000", sResponse, "0.01234")

        If IsNumeric2(sResponse) Then
            Try
                Response_d = Convert.ToDouble(sResponse)
                ' R7 must lie in (0, 1]. Zero, a negative, a value above 1 or a non-numeric reply
                ' marks the card as uncalibrated.
                If 0 < Response_d And Response_d <= 1 Then
                Else
                    Card_Not_Calibrated_flag = True
                End If
            Catch ex As Exception
                Card_Not_Calibrated_flag = True
                Add_to_ErrorLogFileName(sModule & "Sub  Read_Calib_Parameters_Monitor()   ex(5) =" & ex.Message)
            End Try
        Else
            Card_Not_Calibrated_flag = True
        End If
        iResponse = Convert.ToInt32(fResponse)
        ' The first entry of CbxEffectiveRate is taken as the maximum rate, and an empty list
        ' leaves iMaxEffectiveRate unchanged.
        If CbxEffectiveRate.Items.Count > 0 Then
            iMaxEffectiveRate = CSng(CbxEffectiveRate.Items(0))
        Else
        End If


        LBLWork.Text = "0"
        Read_LCIC_WIM("R904" + vbCr, LBLWork, "0", sResponse, "0")
        BlockSize_SIM = CInt(LBLWork.Text)
        ' A block size of zero or less is replaced by ciDecimatorMax, written to the board under
        ' cW_BlockSize and then applied. A failure to apply it is only logged.
        If BlockSize_SIM <= 0 Then
            txtWork.Text = CStr(ciDecimatorMax)
            If_fParam_is_New_Then_Save_to_Board(txtWork, 0.0, cW_BlockSize, ProgressBar_0)
            If IsNumeric2(txtWork.Text) Then
                BlockSize_SIM = CInt(txtWork.Text)
                If Not Do_update_Block_size() Then
                    Add_to_ErrorLogFileName("Read_Calib_Parameters_Monitor(2.0)")
                End If
            End If
        End If

        Get_Serial_Number()

        ' This is the single point where any failed calibration read stops the program.
        If Card_Not_Calibrated_flag Then
            Dim msg As String = "Attention:" + vbCrLf _
                                + "No calibration was found! " + vbCrLf _
                                + "Please apply the LCIC-WIM-CALIBRATION utility. " + vbCrLf _
                                + "Program is terminating."
            MessageBox.Show(msg, _
                                                 "No calibration found", _
                                                  MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call End_Application()
        End If

    End Sub
    ''' <summary>
    ''' Sends R_command repeatedly for as long as Get_Response_From_LCIC succeeds, but the loop only
    ''' repeats after a successful exit from WIM-mode or Cow-mode. Every other path leaves at the
    ''' Exit Sub at the end of the loop body.
    ''' </summary>
    Private Sub Read_LCIC_WIM_old(ByVal R_command As String, _
                              ByVal R_command_number As String, _
                              ByRef txtControl As Control, _
                              ByVal sResponseFormat As String, _
                               ByRef sResponse As String)

        Dim R_command_length As Integer = R_command_number.Length   'without "R" at the begining of the response
        Dim ResponseLength As Integer
        Dim answer As Integer


        While Get_Response_From_LCIC(R_command, 25, sResponse)
            ResponseLength = sResponse.Length
            ' The reply is matched on its first R_command_number.Length characters, and the first
            ' two characters are then cut off. For example, "04" against "0412.5" leaves "12.5",
            ' which format "0.0" shows as "12.5".
            If sResponse.Substring(0, R_command_length) = R_command_number Then
                sResponse = sResponse.Substring(2)
                txtControl.Text = CStr(Convert.ToSingle(sResponse).ToString(sResponseFormat))
                Exit While
            Else
                ' A mismatched reply of 8 or more characters is treated as the card being in
                ' another mode. The code tries to leave WIM-mode and then Cow-mode: 1 means retry
                ' the command, 0 ends the application, and any other answer gives up.
                If ResponseLength >= 8 Then
                    answer = Exit_From_XXX_mode(sResponse, "WIM-mode")
                    If answer = 1 Then
                        Continue While
                    ElseIf answer = 0 Then
                        End_Application()
                    Else
                        answer = Exit_From_XXX_mode(sResponse, "Cow-mode")
                        If answer = 1 Then
                            Continue While
                        ElseIf answer = 0 Then
                            End_Application()
                        Else    'answer=-1
                            Exit Sub
                        End If
                    End If
                Else
                    Exit Sub
                End If
            End If
            Exit Sub
        End While

    End Sub
    ''' <summary>
    ''' Each helper's ByRef output feeds the next. Temp receives the trimmed resolution from
    ''' GetNewFormat, and GetFinalStrain uses it to pick its rounding case.
    ''' </summary>
    Private Function Get_WeightInReosolutionFormat(ByVal Strain As Single, ByVal ResolutionIndex As Byte) As String
        Dim FinalDecimal As Byte
        Dim FinalResolution, NewFormat, FinalStrain As String
        Dim Temp, lastDigits As String
        Dim StartDecimal As String
        GetFinalResolution(ResolutionIndex, FinalResolution)
        StartDecimal = CStr(GetDecimals(ResolutionIndex))
        GetNewFormat(CByte(StartDecimal), FinalResolution, FinalDecimal, Temp, NewFormat, lastDigits)
        'lastDigits contents whatever to add after the Format has done
        GetFinalStrain(Strain, CByte(StartDecimal), FinalDecimal, Temp, lastDigits, NewFormat, FinalStrain)
        Return FinalStrain
    End Function
    ''' <summary>
    ''' Indexes 0 to 14 return a real count of decimal places, from 4 down to 0. Indexes 15 to 27
    ''' return 11 to 15, which GetNewFormat and GetFinalStrain treat as the special case above 4 and
    ''' reduce by 10. Unknown indexes show a message and use 4.
    ''' </summary>
    Private Function GetDecimals(ByVal indexResol As Byte) As Byte
        Select Case indexResol
            Case 0, 1, 2 : Return 4     '0.0001, 0.0002, 0.0005,   Decimal=4
            Case 3, 4, 5, 134, 135, 136, 137, 138, 139 : Return 3    '0.001, 0.002, 0.005   Decimal=3
            Case 6, 7, 8 : Return 2     '0.01, 0.02, 0.05      Decimal=2
            Case 9, 10, 11 : Return 1   '0.1, 0.2, 0.5        Decimal=1
            Case 12, 13, 14 : Return 0  '1 ,2, 5              Decimal=0
            Case 15, 16, 17 : Return 11  '0.002, 0.005, 0.01       Decimal=1
            Case 18, 19, 20 : Return 12  '0.02, 0.05, 0.1         Decimal=2
            Case 21, 22, 23 : Return 13  '0.2, 0.5, 1         Decimal=3
            Case 24, 25, 26 : Return 14  '2, 5, 10           Decimal=4
            Case 27 : Return 15
            Case Else : MsgBox("Bad decimal Resolution Index" & CStr(indexResol))
                indexResol = 0
                Return 4         '0.0001, 0.0002, 0.0005,   Decimal=4  
        End Select
    End Function

    'StartDecimal contents the decimal poition of the Resolution
    'FinalDecimal contents the decimal poition of the new Resolution
    'strFinalResolution contents the new Resolution
    'lastDigits contents numbers below Minimal Resolution as in Resolution 0.0005 lastDigits contents 5 ( here c=1)
    'NewFormat contents the new numberical format
    'strFinalStrain is the new adjusted Strain
    Private Sub GetFinalStrain(ByVal sngStrain As Single, ByVal StartDecimal As Byte, ByVal FinalDecimal As Byte, _
                               ByVal strFinalResolution As String, _
                               ByVal lastDigits As String, ByVal NewFormat As String, _
                               ByRef strFinalStrain As String)

        Dim c As Byte = FinalDecimal
        Dim RightDigit As Byte
        Dim sngTotalOf1, sngRoundOf_2 As Single
        Dim FormatedStrain As String
        Dim iDivider As Integer
        Dim sngRoundOf_3 As Single
        Dim strAdd As String
        Dim NewStrain As Single
        Dim A2Small As Single
        Dim PNewFormat As Single
        '----------------------------------------------------------
        Dim biasDecimal_DivideBy As Byte

        ' For special resolutions the strain is scaled down by 10^(StartDecimal-10), so
        ' StartDecimal 12 divides by 100. The removed zeros come back later as lastDigits.
        If StartDecimal > 4 Then
            biasDecimal_DivideBy = CByte(StartDecimal - 10) 'Special for resolution such as 50, 100
            c = 0
            sngStrain = CSng(sngStrain / 10 ^ biasDecimal_DivideBy)
        End If
        '----------------------------------------------------------
        Select Case strFinalResolution
            ' Resolutions that are a power of ten only need formatting.
            Case "1", "0.1", "0.01", "0.001", "0.0001"   'MaxAccuracy,  add lastDigits
                strFinalStrain = Format(sngStrain, NewFormat) & lastDigits

            Case "0.0002", "0.002", "0.02", "0.2", "2"
                'PNewFormat ( PNewFormat=Format(sngStrain, NewFormat)) is contenting the new possible strain in the NewFormat
                FormatedStrain = Format(sngStrain, NewFormat)
                PNewFormat = CSng(FormatedStrain)
                'Now (1) take the last RightMost digit and check if it's Zero/odd/even
                FormatedStrain = Right_VB7(FormatedStrain, 1)
                ' For steps of 2 an odd last digit is moved half a step toward the raw strain. For
                ' example, with "0.02", a strain of 1.234 formats to "1.23", and because 3 is odd
                ' it becomes 1.24. A strain of 1.226 also formats to "1.23" and becomes 1.22.
                RightDigit = CByte(Asc(FormatedStrain) - Asc("0"))
                'RightDigit is contenting the RightMost digit
                '(2) if AntyZero is true, is RightMost digit of PNewFormat is Odd or Even
                If RightDigit Mod 2 = 0 Then   'the RightMost digit is Even
                    'do nothing , keep the PNewFormat
                Else
                    strAdd = CStr(Val(strFinalResolution) / 2)
                    If PNewFormat < sngStrain Then
                        PNewFormat = PNewFormat + CDbl(strAdd)
                    Else    'Strain is bigger than New StrainFormat
                        PNewFormat = PNewFormat - CDbl(strAdd)
                    End If
                End If
                strFinalStrain = Format(PNewFormat, NewFormat) & lastDigits
            Case "0.0005", "0.005", "0.05", "0.5", "5", "0.050", "0.500"       '0.0005, 0.005, 0.05, 0.5, 5
                NewStrain = sngStrain
                If c <> 0 Then
                    ' iDivider is built from the digits after the point. For "0.005", c is 3, so
                    ' "1005"/10 gives 100.5, and CInt rounds half to even to give 100. The strain
                    ' is therefore truncated to hundredths before the step is added.
                    iDivider = CInt(CDbl("1" & Right_VB7(strFinalResolution, c)) / 10)
                    sngTotalOf1 = Int(NewStrain * iDivider) / iDivider   '(c-1) numbers  ..45.67
                Else
                    iDivider = CInt(10 ^ (c + 1))
                    sngTotalOf1 = Int(NewStrain / iDivider) * iDivider   '(c-1) numbers  to the left ..1.467    many zeros
                End If
                ' The value is rounded to the nearest of total, total plus one step and total plus
                ' two steps. For "0.005" and a strain of 1.2337, the total is 1.23 and the first
                ' candidate is 1.235. It is 0.0013 above the strain, against 0.0037 below, so
                ' 1.235 is chosen.
                sngRoundOf_2 = sngTotalOf1 + Val(strFinalResolution) '1.5467
                sngRoundOf_3 = sngTotalOf1 + 2 * Val(strFinalResolution)
                A2Small = sngRoundOf_2 - NewStrain
                If A2Small = 0 Then
                    NewStrain = sngRoundOf_2    '1.5467
                ElseIf A2Small > 0 Then
                    If A2Small > NewStrain - sngTotalOf1 Then   '1.5467
                        NewStrain = sngTotalOf1 '1.54()45
                    Else : NewStrain = sngRoundOf_2
                    End If
                Else
                    ' When the strain is past the first candidate, it goes to whichever of the
                    ' first and second candidates is closer, and a tie keeps the first.
                    If System.Math.Abs(A2Small) > sngRoundOf_3 - NewStrain Then '1.5473
                        NewStrain = sngRoundOf_3 '1.5507
                    Else
                        NewStrain = sngRoundOf_2
                    End If
                End If
                FormatedStrain = Format(NewStrain, NewFormat)
                strFinalStrain = FormatedStrain & lastDigits
            ' Any other resolution string leaves strFinalStrain as the caller passed it.
            Case Else
        End Select


        ' Without decimals, a zero result followed by appended digits, such as "00", is collapsed
        ' to "0".
        If c = 0 Then
            If Left_VB7(strFinalStrain, 1) = "0" Then strFinalStrain = "0"
        End If
    End Sub
    ''' <summary>
    ''' Returns the last i characters, or an empty string when s is shorter than i.
    ''' </summary>
    Private Function Right_VB7(ByVal s As String, ByVal i As Integer) As String
        Dim length As Integer = s.Length()
        If length >= i Then
            Return s.Substring(length - i)
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Substring throws ArgumentOutOfRangeException when s has fewer than i characters.
    ''' </summary>
    Private Function Left_VB7(ByVal s As String, ByVal i As Integer) As String
        Return (s.Substring(0, i))
    End Function


    'output  : strFinalResolution, modified Resolution String for comparison ,  gets a value if the original strResolution contents more than 3 digits
    Private Sub GetFinalResolution(ByVal bytResolutionIndex As Byte, _
            ByRef strFinalResolution As String)
        Dim c As String
        If bytResolutionIndex < 0 Then       'illegal
            MsgBox("Index of Array <0")
            Exit Sub
        ElseIf bytResolutionIndex <= LastResolutionIndex Then           '0.0001, 0.0002, 0.0005, 0.001, 0.002, 0.005, 0.01 ,  0.02, 0.05   ".050" THE ONLY ONE WITH TWO DIGITS ENDING WITH 0
            ' Indexes 134 to 139 reuse ResolutionCalib entries 6 to 11 and pad them with trailing
            ' zeros. For example, 134 gives ResolutionCalib(6)+"0", and 137 gives
            ' ResolutionCalib(9)+"00".
            c = ResolutionCalib(bytResolutionIndex)
        ElseIf bytResolutionIndex >= 134 And bytResolutionIndex <= 139 Then
            If bytResolutionIndex <= 136 Then
                c = ResolutionCalib(bytResolutionIndex - 128) + "0"     '  "0.00050", "0.0050", "0.050"
            Else                                           ' "0.00500", "0.0500", "0.500"
                c = ResolutionCalib(bytResolutionIndex - 128) + "00"
            End If
        Else        'illegal
            ' An index between LastResolutionIndex and 134, or above 139, falls back to resolution
            ' "1".
            MsgBox("Index of Array out of limits")
            c = "1"
            strFinalResolution = c
            Exit Sub
        End If
        strFinalResolution = c

    End Sub
    Private Sub GetNewFormat(ByVal StartDecimal As Byte, ByVal StartResolution As String, _
                        ByRef FinalDecimal As Byte, ByRef FinalResolution As String, _
                        ByRef FinalFormat As String, ByRef lastDigits As String)
        Dim strTemp As String
        FinalDecimal = StartDecimal
        FinalResolution = StartResolution

        ' Trailing zeros are removed from the resolution and returned in lastDigits for appending
        ' after formatting. For example, "0.050" ends in "50", so one zero is removed:
        ' FinalResolution becomes "0.05", FinalDecimal goes from 3 to 2 and lastDigits is "0".
        If StartDecimal <= 4 Then
            lastDigits = Right_VB7(StartResolution, 2)
            If lastDigits = "00" Then
                FinalResolution = Left_VB7(StartResolution, 3)
                FinalDecimal = StartDecimal - 2
            Else
                lastDigits = Right_VB7(StartResolution, 1)
                If lastDigits = "0" Then
                    FinalResolution = Left_VB7(StartResolution, 4)
                    FinalDecimal = StartDecimal - 1
                Else
                    lastDigits = ""
                End If
            End If
        Else    'Special for resolution such as 50, 100
            ' In the special case the resolution keeps only its first digit, and the rest goes to
            ' lastDigits. A "50" with StartDecimal 11 becomes "5" with lastDigits "0", so a strain
            ' of 237 is scaled to 23.7, rounded to 25 and shown as "250".
            lastDigits = Right_VB7(StartResolution, StartDecimal - 10)
            FinalResolution = Left_VB7(StartResolution, 1)
            FinalDecimal = 0
        End If


        ' The format gets one "0" per remaining decimal, so 2 gives "0.00". A multi-character
        ' resolution whose second character is not "." leaves FinalFormat as passed in.
        If Len(FinalResolution) > 1 Then
            strTemp = Mid(FinalResolution, 2, 1)
            If strTemp = "." Then
                strTemp = New String("0"c, CInt(FinalDecimal))
                FinalFormat = "0." & strTemp
            End If
        Else : FinalFormat = "0"
        End If
    End Sub

    ''' <summary>
    ''' A write error or a number-parse error on the port counts as the card being disconnected and
    ''' enters the reconnect loop. Any other message gets a single repair attempt and then returns.
    ''' </summary>
    Private Sub CommunicationTest(ByVal place As Integer, ByVal exp As Exception)
        Dim iRetry As Integer
        Dim iB As Integer

        ' IndexOf must be above 0 because the searched text starts at "rite", one character into
        ' "Write".
        iB = exp.Message.IndexOf("rite Error - Bytes Written ")
        If iB > 0 Then
        ElseIf exp.Message = "Write Error - Bytes Written 0 of 1" _
            Or exp.Message = "Input string was not in a correct format." Then
        Else
            ' A port that was never opened is closed and reopened at the current baud rate with 8
            ' data bits, no parity and 1 stop bit.
            If exp.Message = "Please initialize and open port before using this method" Then
                m_CommPort.Close()
                Print_Log_A2D_Wgt("Comm Error: Please initialize and open port before using this method")
                A2D_WGT_Flag2 = True
                m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, iPortBufferSize)
            Else
                If Not Activate485_adress() Then
                End If
            End If
            Exit Sub
        End If

        While True
            Print_Log_A2D_Wgt("Card not connected " & CStr(place))
            For iC As Integer = 1 To 10
                ' Ten beeps fall in pitch, from 5000 down to 500, each lasting cSR_Prm20_50.
                Beep(CInt(5000 / iC), cSR_Prm20_50)
            Next
            MessageBox.Show("Card not connected " & CStr(place), "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            A2D_WGT_Flag2 = False
            Try
                m_CommPort.Close()
                A2D_WGT_Flag2 = True
                LbLErrorMessage.Text = Perhaps_card_was_reset
                LbLErrorMessage.Visible = True
                Refresh()
                Delay(ciReadAfterSave_Max)
                Me.Focus()
                ' A successful port check clears the reset message and ends recovery. Otherwise
                ' the loop retries until the third failure, which ends the application.
                If Is_LCIC_Port(m_LCICPort) Then
                    LbLErrorMessage.Text = ""
                    LbLErrorMessage.Visible = False
                    Exit Sub
                Else
                    iRetry += 1
                    If iRetry < 3 Then
                        Continue While
                    Else
                        End_Application()
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, _
                                                  "Attention!!!", _
                                                  MessageBoxButtons.OK, MessageBoxIcon.Information)
                Call End_Application()
            End Try
            Exit While
        End While
        ' Reached only after the retries run out and the Exit While runs.
        Call Do_End_Application(True)
    End Sub

    ''' <summary>
    ''' Raw A/D values at or beyond ±8388408 replace the weight LED with the overflow or underflow
    ''' text.
    ''' </summary>
    Private Sub Overflow_test(ByVal a2d As Integer)
        If a2d >= 8388408 Then 'Over flow
            Do_Overflow_disable(False)
            LbLWeight.Text = csOverflow
        ElseIf a2d <= -8388408 Then 'Under flow
            Do_Overflow_disable(False)
            LbLWeight.Text = csUnderflow
        Else    'normal
            Do_Overflow_disable(True)
        End If

    End Sub

    ''' <summary>
    ''' FT True means a normal reading: the LED and unit name are shown and the text label is
    ''' hidden. FT False shows only the text.
    ''' </summary>
    Private Sub Do_Overflow_disable(ByVal FT As Boolean)

        DLED_Weight.Visible = FT
        LbLWeight.Visible = Not FT
        lblUnitNameWGT.Visible = FT
        ' The previous flag is kept so that text boxes and buttons change only when the overflow
        ' state actually changes, not on every reading.
        Prev_Overflow_Flag = Overflow_Flag
        Overflow_Flag = Not FT
        If Overflow_Flag Then
            Timer1.Enabled = Overflow_Flag
        End If

        If Prev_Overflow_Flag <> Overflow_Flag Then
            Blok_AllTxtBoxes(LbLWeight, Overflow_Flag)

            ' Retry buttons are disabled while the reading is in overflow or the auto-stop entry
            ' is invalid.
            Dim allow_button As Boolean = False
            If txt_AutoStop_Invalid_flag Then
                allow_button = True
            Else
                If Overflow_Flag Then
                    allow_button = True
                Else
                    allow_button = False
                End If
            End If

            Do_button_Enabled(btnRetry, Not allow_button)
            Do_button_Enabled(btnRetryUsersNotes, Not allow_button)
        End If

        ' Any invalid entry or an illegal maximum load turns Timer1 on. Nothing in this method
        ' turns it off.
        If txt_AutoStop_Invalid_flag Then
            Timer1.Enabled = True
        ElseIf txt_IN_Invalid_flag Then
            Timer1.Enabled = True
        ElseIf txt_Out_Invalid_flag Then
            Timer1.Enabled = True
        ElseIf txt_Diff_Invalid_flag Then
            Timer1.Enabled = True
        ElseIf MaxLoadApplied_is_too_big_Flag Then
            Timer1.Enabled = True
        Else

        End If

    End Sub

End Class
