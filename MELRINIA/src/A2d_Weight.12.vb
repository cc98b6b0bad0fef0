' Converts board replies and stored settings for a weighing form. Fixed-layout weight text becomes
' a right-aligned display string, and raw A/D samples widen a min/max window. Card serial numbers
' and calibration names move between text and integer arrays, where each entry packs up to three
' characters into its low 24 bits. Serial reading runs Init_SerialNumber_R_Command first to fill
' the register list, reads into iCalib_SerialNumber, then unpacks with
' Get_SerialNumber_From_Int32_Array; Get_Int32_Array_From_SerialNumber and Get_Int32_From_3_Chars
' go the other way. Get_Calibration_Name compares its result with LbLSerialNumberD.Text, so
' Get_Serial_Number calls it only after setting that label, and filter values travel from a
' request file or the filter-search form to the board and are read back.
Imports System.Messaging

Imports LCICCMNDacc 'for VELLENO Set Card Serial Number

Partial Public Class A2d_Weight

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a numeric format string from the ResolutionCalib entry at Resolution_Index: text
    ''' longer than two characters that starts with "0." keeps its length but has its last character
    ''' replaced by "0", and anything else gives "0".
    ''' </summary>
    Public Function Get_Resolution_Format(ByVal Resolution_Index) As String
        Dim iLen As Integer
        Dim sWork_R As String

        sWork_R = ResolutionCalib(Resolution_Index)
        iLen = Len(sWork_R)
        If iLen > 2 Then
            If sWork_R.Substring(0, 2) = "0." Then
                iLen = Len(sWork_R)
                ' For example "0.05" becomes "0.00" and "0.5" becomes "0.0", while "1" or "5" fall
                ' to the "0" branches.
                sWork_R = sWork_R.Substring(0, iLen - 1) & "0"
            Else
                sWork_R = "0"
            End If
        Else
            sWork_R = "0"
        End If
        Return sWork_R
    End Function

    ''' <summary>
    ''' Returns milliseconds since the first call. On that call L_StartDate still equals the default
    ''' DateTime, which is what Nothing means for a DateTime, so it is set to now and the result is
    ''' 0. The Double from TotalMilliseconds is converted to Integer on return, and because the
    ''' clock is Now, a change to the system time shifts the result.
    ''' </summary>
    Public Function GetTickCount_Ext() As Integer
        Dim dCurDate As DateTime
        dCurDate = Now()
        If L_StartDate = Nothing Then
            L_StartDate = dCurDate
        Else
        End If
        Return dCurDate.Subtract(L_StartDate).TotalMilliseconds
    End Function

    ''' <summary>
    ''' Validates a fixed-layout board reply and returns it as display text right-aligned in eight
    ''' characters, or returns "" and copies the reply into sErrorString when the layout is wrong.
    ''' Beyond length and sign, only three positions are checked: "." at index 1, "e" at index 8 and
    ''' a carriage return at index 12, each moved one place right when iFlag_Minus is 1. The rest is
    ''' left to the numeric parse, so "1.234500e+01" plus a carriage return parses as 12.345.
    ''' </summary>
    Public Function Get_weight_from_Board(ByVal TextFrmBoard As String, ByVal Wgt_OR_TEMP As String) As String
        Dim WorkText As String
        Dim desimal_pnt As String
        Dim [false] As String
        Dim Resolution_e As String
        Dim Resolution_n As String
        Dim scientific_format As String
        Dim wgt_single_value, Wgt_single_number As Single
        Dim str_wgt_single_number As String
        Dim len_str_wgt_single_number As Integer
        Dim str_space As String

        Dim LBL_counter, len_cWork As Integer
        Dim xm13, len_cW1 As Integer 'len -1(last xm13)

        Dim iFlag_Minus As Integer = 0
        Dim cW1_first_char As String

        Get_weight_from_Board = CStr(True) 'dont_update_screen
        WorkText = TextFrmBoard
        cW1_first_char = Strings.Left(WorkText, 1)
        sErrorString = ""
        If WorkText <> "" Then
            len_cW1 = WorkText.Length
            ' A 13-character reply that starts with "-" has no room for the full layout after the
            ' sign, so it is rejected.
            If len_cW1 = 13 Then
                If cW1_first_char = "-" Then
                    sErrorString = WorkText
                    Get_weight_from_Board = ""
                    Exit Function
                End If
            Else
                ' A 14-character reply shifts every checked position by one when it starts with
                ' "-". Without the sign it is checked like a 13-character reply, and its extra
                ' character is cut off below.
                If len_cW1 = 14 Then
                    If cW1_first_char = "-" Then
                        iFlag_Minus = 1
                    End If
                Else
                    ' Replies shorter than 13 characters are rejected. Longer than 14 calls
                    ' Do__S_t_o_p and then still goes on with the checks, using no sign offset.
                    If len_cW1 < 13 Then
                        sErrorString = WorkText
                        Get_weight_from_Board = ""
                        Exit Function
                    Else
                        Do__S_t_o_p()
                    End If
                End If
            End If
        Else
            sErrorString = WorkText
            Get_weight_from_Board = ""
            Exit Function
        End If
        desimal_pnt = WorkText.Substring(1 + iFlag_Minus, 1)
        Resolution_e = WorkText.Substring(8 + iFlag_Minus, 1)
        [false] = WorkText.Substring(12 + iFlag_Minus, 1)
        If desimal_pnt <> "." Then
            sErrorString = WorkText
            Get_weight_from_Board = ""
            Exit Function
        End If

        If Resolution_e <> "e" Then
            sErrorString = WorkText
            Get_weight_from_Board = ""
            Exit Function
        End If

        If [false] <> Chr(13) Then
            sErrorString = WorkText
            Get_weight_from_Board = ""
            Exit Function
        End If
        ' Cuts everything after the carriage return at index 12 + iFlag_Minus. The carriage return
        ' itself stays in the text passed to IsNumeric2 and Convert.ToSingle.
        If len_cW1 > 12 + iFlag_Minus + 1 Then
            WorkText = WorkText.Substring(0, 12 + iFlag_Minus + 1)
        End If

        scientific_format = ""
        If IsNumeric2(WorkText) Then
            wgt_single_value = Convert.ToSingle(WorkText)
            ' With "T" the value is shown with one decimal place. Any other Wgt_OR_TEMP value is
            ' formatted for the resolution selected by NewResolution_Index.
            If Wgt_OR_TEMP = "T" Then
                scientific_format = wgt_single_value.ToString("0.0")
            Else
                scientific_format = Get_WeightInReosolutionFormat(wgt_single_value, NewResolution_Index)
            End If
            len_str_wgt_single_number = scientific_format.Length
            ' Pads on the left to eight characters, so "12.35" (5 characters) gets 3 spaces. A
            ' result of eight or more characters is returned unpadded.
            If len_str_wgt_single_number <= 7 Then
                str_space = New String(" "c, 8 - len_str_wgt_single_number)
            Else
                str_space = ""
            End If
            Get_weight_from_Board = str_space & scientific_format
        Else
            Get_weight_from_Board = ""
        End If
    End Function 'END Function Get_weight_from_Board(ByVal TextFrmBoard As String) As String

    ''' <summary>
    ''' Tracks the spread of A/D readings. The first call while Stability_Flag is False seeds
    ''' Max_A2D and Min_A2D with the sample, and later calls only widen the range; samples 100, 105,
    ''' 98 leave the range at 98 to 105. Setting Stability_Flag back to False starts a new window.
    ''' </summary>
    Private Sub Get_StAbility(ByVal s_A2D As Int32)
        Try

            Cur_A2D = s_A2D

            If (Stability_Flag = False) Then
                Max_A2D = Cur_A2D
                Min_A2D = Cur_A2D
                Stability_Flag = True
            End If

            ' The Else branch is enough because, while Min_A2D is not above Max_A2D, one sample
            ' cannot be both above the maximum and below the minimum.
            If (Max_A2D < Cur_A2D) Then
                Max_A2D = Cur_A2D
            Else
                If (Min_A2D > Cur_A2D) Then
                    Min_A2D = Cur_A2D
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(" RRRR" & ex.Message, "GGGG", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the card serial number from the board in up to four registers and stores each checked
    ''' value in iCalib_SerialNumber. It then unpacks them into text for LbLSerialNumberD, warns
    ''' when that text starts with five underscores, and checks the calibration name when
    ''' Allow_Find_Board_Using_AppL allows it.
    ''' </summary>
    Private Sub Get_Serial_Number()
        Dim kx_SerialNumber_R As Integer
        Dim iCard_version__EX As Integer
        Dim ir_code As String
        Dim sRead_code As String
        Dim len_str As Byte
        Dim fWork As Double

        Init_SerialNumber_R_Command()

        kx_SerialNumber_R = 0
        ir_code = "1"
        ' The loop covers indices 0 to 3 and ends early after a reply that compares equal to 0.
        ' The address argument "1066" + kx_SerialNumber_R is numeric addition under VB's
        ' conversion rules, so index 2 passes 1068.
        Do While ir_code <> 0 And kx_SerialNumber_R <= 3
            Read_LCIC_WIM3(iCalib_SerialNumberR(kx_SerialNumber_R), "1066" + kx_SerialNumber_R, LBLWork, "0", sRead_code)
            ir_code = sRead_code
            If IsNumeric2(sRead_code) Then
                fWork = CDbl(sRead_code)
            Else
                ' A non-numeric reply becomes 6250335. The same value replaces any reply whose
                ' magnitude exceeds 16777215, the largest 24-bit number.
                fWork = 6250335
            End If
            If Math.Abs(fWork) > 16777215 Then
                iCalib_SerialNumber(kx_SerialNumber_R) = 6250335
            Else
                If IsNumeric2(ir_code) Then
                    ir_code = fWork
                Else
                    ir_code = CInt(6250335)
                End If
                iCalib_SerialNumber(kx_SerialNumber_R) = ir_code
            End If
            kx_SerialNumber_R = kx_SerialNumber_R + 1
        Loop

        ' Unpacking stops at the first zero entry, so a zero reply ends the text at that point.
        ir_code = Get_SerialNumber_From_Int32_Array()

        LbLSerialNumberD_Text = ir_code
        len_str = LbLSerialNumberD_Text.Length
        ' The Substring check only runs on text of five or more characters, so a shorter serial
        ' number never raises the warning.
        If len_str > 4 Then
            If LbLSerialNumberD_Text.Substring(0, 5) = "_____" Then
                MessageBox.Show("Card Serial Number is not set.", "Attention!!! for VELLENO staff!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
        LbLSerialNumberD.Text = LbLSerialNumberD_Text

        ' The calibration name is read and compared only when the marker-file check passes; its
        ' result is also kept in a form-level flag.
        Flag_Only_For_Garlevik_Use = Allow_Find_Board_Using_AppL()
        If Flag_Only_For_Garlevik_Use = True Then
            Get_Calibration_Name()
        End If
    End Sub 'END Private Sub Get_Serial_Number()

    ''' <summary>
    ''' Fills iCalib_SerialNumberR indices 0 to 4 with the register constants in order.
    ''' Get_Serial_Number reads indices 0 to 3 from this list, so this must run before its loop.
    ''' </summary>
    Public Sub Init_SerialNumber_R_Command()
        Dim ix As Integer = -1

        ix = ix + 1 : iCalib_SerialNumberR(ix) = cR1066_SerialNumber1_3
        ix = ix + 1 : iCalib_SerialNumberR(ix) = cR1067_SerialNumber1_3
        ix = ix + 1 : iCalib_SerialNumberR(ix) = cR1068_SerialNumber1_3
        ix = ix + 1 : iCalib_SerialNumberR(ix) = cR1069_SerialNumber1_3
        ix = ix + 1 : iCalib_SerialNumberR(ix) = cR1070_SerialNumber1_3
    End Sub 'Public Sub Init_SerialNumber_R_Command() 

    ''' <summary>
    ''' Joins up to four entries of three characters each, so at most 12 characters, and stops at
    ''' the first entry equal to 0. For example, entries for "ABC", "DE" and 0 give "ABCDE".
    ''' </summary>
    Private Function Get_SerialNumber_From_Int32_Array() As String
        Dim s_work As String
        Dim i As Integer

        Get_SerialNumber_From_Int32_Array = ""
        For i = 0 To 3
            If iCalib_SerialNumber(i) = 0 Then
                Exit Function
            Else
                Get_SerialNumber_From_Int32_Array &= Get_3_Chars_From_Int32(iCalib_SerialNumber(i))
            End If
        Next i
    End Function 'Private Function Get_SerialNumber_From_Int32_Array() As String

    ''' <summary>
    ''' Packs a serial number into iCalib_SerialNumber using at most its first 12 characters. Each
    ''' full group of three becomes one entry, one or two leftover characters become one more entry,
    ''' and a 0 entry follows as terminator. For "ABCDEFGH", entries 0 to 2 hold "ABC", "DEF" and
    ''' "GH" and entry 3 is 0; 11 or 12 characters put the terminator at index 4.
    ''' </summary>
    Private Sub Get_Int32_Array_From_SerialNumber(ByVal SerialNumber As String)
        Dim i, len_SerialN, m12_4, rem_SerialN, m12_3 As Integer
        Dim Work_s_ As String
        len_SerialN = SerialNumber.Length
        If len_SerialN > 12 Then
            len_SerialN = 12
        End If
        rem_SerialN = len_SerialN Mod 3 : 'left_3_chars_in_serial_number
        m12_3 = len_SerialN \ 3 'div 3
        For i = 0 To m12_3 - 1
            Work_s_ = SerialNumber.Substring(3 * i, 3)
            iCalib_SerialNumber(i) = Get_Int32_From_3_Chars(Work_s_)
        Next i
        i = m12_3
        If rem_SerialN > 0 Then
            Work_s_ = SerialNumber.Substring(len_SerialN - rem_SerialN)
            iCalib_SerialNumber(i) = Get_Int32_From_3_Chars(Work_s_)
            iCalib_SerialNumber(m12_3 + 1) = 0
        Else
            iCalib_SerialNumber(m12_3) = 0
        End If
    End Sub 'Private Function Get_Int32_Array_From_SerialNumber(ByVal SerialNumber As String) 

    ''' <summary>
    ''' When the serial label still starts with five underscores, sets txtSerialNumber_Text to the
    ''' 12-character default "012345678910". LbLSerialNumberD_Text needs at least five characters or
    ''' Substring throws.
    ''' </summary>
    Private Sub Init_Board_For_Seral_number(ByVal FT As Boolean)
        Dim m12_W As String = "012345678910" 'Maximum 12 (MSN_Max) chars for serial_number
        Dim len_str_2 As Integer

        If LbLSerialNumberD_Text.Substring(0, 5) = "_____" Then
            len_str_2 = m12_W.Length
            If len_str_2 > 11 Then
                len_str_2 = 11
            End If
            txtSerialNumber_Text = m12_W.Substring(0, len_str_2)
            txtSerialNumber_Text = "012345678910" 'Only if the board does not answer
        End If
    End Sub 'End Private Sub Init_Board_For_Seral_number(ByVal FT As Boolean)

    ''' <summary>
    ''' Unpacks one entry into characters: the low byte is taken and prepended, then the value
    ''' shifts right eight bits, so the high byte ends up first. For example 4276803 (65*65536 +
    ''' 66*256 + 67) gives "ABC". A shift only follows a non-zero byte, and any byte still above
    ''' zero after the loop is prepended too.
    ''' </summary>
    Private Function Get_3_Chars_From_Int32(ByVal int_32 As Integer) As String
        Dim ix_8, Iy_8, s_working, ix_1 As Integer

        '0000
        ix_8 = int_32
        Iy_8 = 255 '11111111

        Get_3_Chars_From_Int32 = ""
        For ix_1 = 0 To 2
            s_working = ix_8 And Iy_8
            If s_working <> 0 Then
                Get_3_Chars_From_Int32 = Chr(s_working) & Get_3_Chars_From_Int32
                ix_8 = ix_8 >> 8
            End If
        Next
        If ix_8 > 0 Then
            s_working = ix_8 And Iy_8
            Get_3_Chars_From_Int32 = Chr(s_working) & Get_3_Chars_From_Int32
        End If
    End Function 'Private Function Get_3_Chars_From_Int32(ByVal int_32 as Integer) AS String

    ''' <summary>
    ''' Packs one to three characters big-endian into an Integer, with the first character in the
    ''' highest byte used: "AB" gives 65*256 + 66 = 16706 and "ABC" gives 4276803. Empty text or
    ''' more than three characters returns 0, which Get_SerialNumber_From_Int32_Array treats as the
    ''' end.
    ''' </summary>
    Private Function Get_Int32_From_3_Chars(ByVal s3_Chars As String) As Integer

        Dim ix_8 As Int32
        Dim x_char_8, ix_1 As Byte
        Dim len_s3 As Int16

        len_s3 = CShort(s3_Chars.Length)
        If len_s3 > 3 OrElse len_s3 < 1 Then
            Get_Int32_From_3_Chars = 0
            Exit Function
        End If
        ix_8 = 0  'Int32
        For ix_1 = 0 To CByte(len_s3 - 1)

            ' A character whose Asc code lies outside 0 to 255 makes CByte throw an
            ' OverflowException.
            x_char_8 = CByte(Asc(s3_Chars.Substring(ix_1, 1)))
            ix_8 = ix_8 + x_char_8

            If ix_1 < len_s3 - 1 Then
                ' The shift is skipped after the last character, so the final byte stays in the
                ' low eight bits.
                ix_8 <<= 8
            End If
        Next
        Get_Int32_From_3_Chars = ix_8
    End Function 'Private Function Get_Int32_From_3_Chars(ByVal s3_Chars as String) As Int32 

    ''' <summary>
    ''' Fills all iScreen_Shot_Size slots of fScreen_Shot_Buffer with cfInitWgt_for_screenShot and
    ''' rewinds both the write index and the counter.
    ''' </summary>
    Public Sub Init_Screen_Shot_Buffer()
        Dim i As Integer

        For i = 0 To iScreen_Shot_Size - 1

            fScreen_Shot_Buffer(i) = cfInitWgt_for_screenShot
        Next
        iScreen_Shot_index = 0
        iScreen_Shot_Counter = 0
    End Sub

    Public Sub Show_Details4Garlevik()
        Dim ux As Integer

        ' Values 1, 2 and 3 each show one detail control and leave the others as they are, so
        ' calls with different values accumulate. Any other value hides all three and resets the
        ' selector to 0.
        Select Case iFlag_Show_Details4Garlevik

            Case 2
                LbLSerialNumberD.Visible = True

            Case 1
                LbLStability.Visible = True

            Case 3
                GrLoopTime.Visible = True

            Case Else
                LbLStability.Visible = False
                LbLSerialNumberD.Visible = False
                GrLoopTime.Visible = False
                iFlag_Show_Details4Garlevik = 0
        End Select
    End Sub

    Public Function SetWgt_with_Resolution_Format(ByVal sWgt As String) As String
        ' CSng parses sWgt with the current culture and throws on non-numeric text. The result is
        ' formatted with Resolution_Format, so "12.3456" with "0.00" gives "12.35".
        Return CSng(sWgt).ToString(Resolution_Format)
    End Function

    ''' <summary>
    ''' Returns True only when Serial_Number.txt exists one directory above the current working
    ''' directory and its first line equals the exact marker text. A missing file, any other first
    ''' line or a read error returns False. The relative path resolves against the process's current
    ''' directory, not the executable's folder.
    ''' </summary>
    Private Function Allow_Find_Board_Using_AppL() As Boolean
        Dim FileName As String = "..\Serial_Number.txt"
        Dim FileNumber, iLen1 As Integer
        Dim sWork, sWork1 As String
        Dim iBuffer() As Integer

        FileNumber = FreeFile()
        If System.IO.File.Exists(FileName) Then
            Try
                FileOpen(FileNumber, FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Default)

                sWork1 = LineInput(FileNumber)
                If sWork1 = "Garlevik from VELLENO" Then ' For_Ime_staff_ONLY_Runn_with_AppL_

                    FileClose(FileNumber)
                    Allow_Find_Board_Using_AppL = True
                Else
                    FileClose(FileNumber)
                    Allow_Find_Board_Using_AppL = False
                End If
            Catch ex As Exception
                ' FileClose runs here too, so the file number is released even when LineInput
                ' fails.
                FileClose(FileNumber)
                Allow_Find_Board_Using_AppL = False
                Exit Function
            End Try
        Else
            Allow_Find_Board_Using_AppL = False
        End If
    End Function 'Private Function Allow_Find_Board_Using_AppL() As Boolean

    ' 0,  1220,      2040,      3116,      4310,      5210,      6030,     7110,       8310

    Public Sub Init_Version_APPL()
        ' Entry i is the lowest accepted version in the thousand band i, that is, versions i*1000
        ' to i*1000+999. Entry 0 is 0, so every non-negative version in band 0 passes.
        iVersion_APPL(0) = 0
        iVersion_APPL(1) = 1220
        iVersion_APPL(2) = 2040
        iVersion_APPL(3) = 3116
        iVersion_APPL(4) = 4310
        iVersion_APPL(5) = 5210
        iVersion_APPL(6) = 6030
        iVersion_APPL(7) = 7110
        iVersion_APPL(8) = 8310
        ' Get_Flag_Version_APPL uses this size to clamp the band index, so it must match the
        ' number of entries filled above.
        iVersion_APPL_size = 9
    End Sub 'Public Sub Init_Version_APPL() 

    ''' <summary>
    ''' Returns True when the version meets the minimum of its thousand band; for example, 3100
    ''' fails against 3116 and 5300 passes against 5210. The table is refilled on every call, so
    ''' Init_Version_APPL need not run first.
    ''' </summary>
    Public Function Get_Flag_Version_APPL(ByVal iCard_version__EX As Integer) As Boolean
        Dim iInd As Integer

        Get_Flag_Version_APPL = False
        Init_Version_APPL()
        ' Integer division takes the thousand band, so 3116 and 3600 both give index 3 and are
        ' checked against 3116. Versions of 9000 and up are checked against the last entry.
        iInd = iCard_version__EX \ 1000
        If iInd > iVersion_APPL_size - 1 Then
            iInd = iVersion_APPL_size - 1
        End If
        If iCard_version__EX >= iVersion_APPL(iInd) Then
            Get_Flag_Version_APPL = True
        End If
    End Function 'Public Function Get_Flag_Version_APPL(ByVal iCard_version__EX As Integer) As Boolean

    ''' <summary>
    ''' Shrinks a control's font until its text fits. LBLWork is set to AutoSize, given the same
    ''' text and a trial font, and its width is compared with the control's. The size drops one
    ''' point per step, keeping name and style, and at 5 points or below the loop stops even if the
    ''' text still does not fit. LBLWork keeps the text and last font afterwards.
    ''' </summary>
    Public Sub Set_AutoFontSize(ByRef LBLControl As Control)
        Dim Xfont As Font = Nothing
        Dim fname As String
        Dim fsize As Single

        Dim fstyle As FontStyle

        Try
            LBLWork.Text = LBLControl.Text
            LBLWork.Font = LBLControl.Font


            fname = LBLControl.Font.Name
            fsize = LBLControl.Font.Size
            fstyle = LBLControl.Font.Style
            LBLWork.AutoSize = True


            Do
                Dim oldFont As Font = Xfont
                Xfont = New Font(fname, fsize, fstyle, GraphicsUnit.Point, CType(177, Byte))
                LBLWork.Font = Xfont
                ' The previous trial font is disposed only after LBLWork has switched to the new
                ' one. The first pass has no previous trial font, so the control's original font,
                ' set on LBLWork earlier, is left alone.
                If oldFont IsNot Nothing Then oldFont.Dispose()
                If LBLWork.Width <= LBLControl.Width Then Exit Do
                If fsize > 5 Then
                    fsize = fsize - 1
                Else
                    Exit Do
                End If
            Loop
            ' The last trial font is not disposed because both labels now use it.
            LBLControl.Font = LBLWork.Font
        Catch ex As Exception
            GlobalConsts.Add_to_ErrorLogFileName(sModule & "Sub  Set_AutoFontSize()   ex(1) =" & ex.Message)
        End Try
    End Sub

    Public Sub Show_Hide_A2D(ByVal FT As Boolean)
        DLED_A2D.Visible = FT
        LBLCurA2D.Visible = FT
        LbLCounterD.Visible = FT
        LbLReadingCounter.Visible = FT
    End Sub

    Public Sub ShowProgressBar()
        ' Cycles the bar as an activity indicator: below 90% of Maximum it advances by 2% of
        ' Maximum, otherwise it returns to 0. With Maximum 100 it goes 0, 2, … 88, 90, then back
        ' to 0, and the Double step is rounded when stored in the Integer Value.
        If ProgressBar_0.Value < 0.9 * ProgressBar_0.Maximum Then
            ProgressBar_0.Value += 0.02 * ProgressBar_0.Maximum
        Else
            ProgressBar_0.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' Reads the calibration name from up to 11 registers, starting at address 1024, into
    ''' iCalib_Name using the same replacement rules as Get_Serial_Number. It unpacks the result
    ''' with Get_Calib_Name_From_Int32_Array, warns when it differs from LbLSerialNumberD.Text and
    ''' returns it. The loop ends early after a reply of "0".
    ''' </summary>
    Public Function Get_Calibration_Name() As String
        Dim i As Integer
        Dim fWork As Double
        Dim sCalib_Name, sSerial_Number As String

        sCalib_Name = ""
            i = 0
            Dim ir_code As String = "1"
            Init_Calib_Name_R_Command()
            Do While ir_code <> "0" And i <= 10
                Read_LCIC_WIM3(iCalib_NameR(i), "1024" + i, LBLWork, "0", sCalib_Name)
                ir_code = sCalib_Name
                If IsNumeric2(sCalib_Name) Then
                    fWork = CDbl(sCalib_Name)
                Else
                    fWork = 6250335
                End If
                If Math.Abs(fWork) > 16777215 Then
                    iCalib_Name(i) = 6250335
                Else
                    If IsNumeric2(ir_code) Then
                        ir_code = fWork
                    Else
                        ir_code = CInt(6250335)
                    End If
                    iCalib_Name(i) = ir_code
                End If
                i = i + 1
            Loop
            sSerial_Number = Get_Calib_Name_From_Int32_Array()
            If LbLSerialNumberD.Text = sSerial_Number Then
            Else
                MessageBox.Show("Calibration Name: " & sSerial_Number & ControlChars.CrLf & " differs from " & ControlChars.CrLf & "Serial Number: " & LbLSerialNumberD.Text, "Message for Garlevik", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Return sSerial_Number

    End Function 'END Public Function Get_Calibration_Name() As String

    ''' <summary>
    ''' Opens the filter-search form only when the last raw data file exists. The form is created on
    ''' the first call and reused afterwards, with Flag_Open_Graph_Raw set on reuse. Its btnShow is
    ''' disabled, its window is raised by handle, this form is minimized, and any exception is only
    ''' logged.
    ''' </summary>
    Public Sub Run_Find_Best_Filters()
        Dim h As Integer
        Dim i As Integer

        Try
            If System.IO.File.Exists(Last_RAW_File_data) = False Then
                Exit Sub
            End If

            If Frm_Find_Best_Filters Is Nothing Then
                Frm_Find_Best_Filters = New FrmFind_Best_Filters
            Else
                Flag_Open_Graph_Raw = True
            End If
            Frm_Find_Best_Filters.Show()
            Frm_Find_Best_Filters.BringToFront()
            Do_button_Enabled(Frm_Find_Best_Filters.btnShow, False)

            h = Frm_Find_Best_Filters.Handle.ToInt32
            BringWindowToTop(h)
            WindowState = FormWindowState.Minimized

        Catch ex As Exception
            GlobalConsts.Add_to_ErrorLogFileName(sModule & "Sub  Run_Find_Best_Filters()   ex(1) =" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes filter 1, filter 2 and the decimator from the filter-search form to the board,
    ''' turning each text box green during its write and white once its value is read back into the
    ''' labels. It then calls Do_Reset, sends "x" and ends the application after the user clicks OK.
    ''' A read-back that CInt cannot convert throws, which skips the reset and the exit and only
    ''' goes to the log. Frm_Find_Best_Filters must already exist.
    ''' </summary>
    Public Sub Save_Selected_Filters()
        Dim ir_code As String
        Dim sWork, sError_se As String

        Try
            LbLErrorMessage.Text = "Wait please..."
            Frm_Find_Best_Filters.txtFilter1.BackColor = Color.Green
            txtWork.Text = Frm_Find_Best_Filters.txtFilter1.Text
            If_fParam_is_New_Then_Save_to_Board(txtWork, 257, "W23" & vbCr, ProgressBar_0)

            Frm_Find_Best_Filters.txtFilter2.BackColor = Color.Green
            txtWork.Text = Frm_Find_Best_Filters.txtFilter2.Text
            If_fParam_is_New_Then_Save_to_Board(txtWork, 257, "W24" & vbCr, ProgressBar_0)

            Frm_Find_Best_Filters.txtDecimator.BackColor = Color.Green
            txtWork.Text = Frm_Find_Best_Filters.txtDecimator.Text
            If_fParam_is_New_Then_Save_to_Board(txtWork, 1257, "W25" & vbCr, ProgressBar_0)

            txtWork.Text = "0"
            ir_code = ""
            Read_LCIC_WIM("R23" & vbCr, LBLWork, "0", ir_code, "50")
            Frm_Find_Best_Filters.txtFilter1.BackColor = Color.White
            LbLFilter1D.Text = CInt(ir_code)
            txtWork.Text = "0"

            Read_LCIC_WIM("R24" & vbCr, LBLWork, "0", ir_code, "50")
            Frm_Find_Best_Filters.txtFilter2.BackColor = Color.White
            LbLFilter2D.Text = CInt(ir_code)
            txtWork.Text = "0"

            Read_LCIC_WIM("R25" & vbCr, LBLWork, "0", ir_code, "50")
            Frm_Find_Best_Filters.txtDecimator.BackColor = Color.White
            LbLDecimatorD.Text = CInt(ir_code)
            Do_Reset()

            Delay(3111)
            m_CommPort.WriteCOM("x")
            Delay(1111)
            Frm_Find_Best_Filters.LbLErrorMessage.Text = "Save operation succeeded."
            MessageBox.Show("Click 'OK' to exit application.", "Attention!!!", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Do_End_Application(True)

        Catch ex As Exception
            GlobalConsts.Add_to_ErrorLogFileName(sModule & "Sub  Save_Selected_Filters()   ex(1) =" & ex.Message)
        End Try
    End Sub 'END Public Sub Save_Selected_Filters()

    ''' <summary>
    ''' Applies a filter request file. When csSend_Filters_To_Board exists, its first line is read,
    ''' the F1=, F2= and D= values go into the filter-search form, SaveFiltersToBoard is called and
    ''' the file is deleted. Without the form the file stays, so a later call can pick it up. Each
    ''' failed key search is logged with its own code.
    ''' </summary>
    Public Sub Send_Filters_To_textBoxes_AND_Save_to_board()
        Dim iy As Integer
        Dim iy1 As Integer
        Dim iy2 As Integer
        Dim ix0 As Integer
        Dim ix1 As Integer
        Dim ix2 As Integer
        Dim s_f1, s_f2, s_dec As String
        Dim s_work, sName_of_Sub As String
        Dim FRnum As Integer
        Dim iTickCount, ReadTout As Integer

        Const sc_F1 As String = "F1="
        Const sc_F2 As String = "F2="
        Const sc_D As String = "D="

        sName_of_Sub = "Send_Filters_To_textBoxes_AND_Save_to_board()"
        s_work = ""
        Try
            If System.IO.File.Exists(csSend_Filters_To_Board) = True Then
                FRnum = FreeFile()
                s_work = ""
                ' The file is opened only while GetTickCount() Mod ciDecimatorMax is below 450.
                ' Otherwise messages are pumped and the check repeats until it holds.
                Do
                    'I added line below on  Wednesday, September 01, 2010
                    iTickCount = GetTickCount() Mod (ciDecimatorMax)
                    If iTickCount < 450 Then
                        FileOpen(FRnum, csSend_Filters_To_Board, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
                        Try
                            s_work = LineInput(FRnum)
                        Finally
                            FileClose(FRnum)
                        End Try
                        Exit Do
                    Else
                        Application.DoEvents()
                    End If
                Loop
                If s_work <> "" Then

                    ' Each value is followed by one separator character before the next key. For
                    ' "X_F1=12_F2=34_D=5.txt", ix1 = 2, ix2 = 8, iy = 14 and iy2 = 17, giving F1
                    ' "12", F2 "34" and D "5". An F1= at index 0 fails the > 0 test and is logged
                    ' as if-E(3). A missing ".txt" makes Substring throw, which lands in the
                    ' Catch.
                    ix1 = s_work.IndexOf(sc_F1)
                    If ix1 > 0 Then
                        ix2 = s_work.IndexOf(sc_F2, ix1)
                        If ix2 > 0 Then
                            iy = s_work.IndexOf(sc_D, ix2)
                            If iy > 0 Then
                                iy2 = s_work.IndexOf(".txt", iy)
                                s_f1 = s_work.Substring(ix1 + 3, ix2 - 1 - ix1 - 3)
                                s_f2 = s_work.Substring(ix2 + 3, iy - 1 - ix2 - 3)
                                s_dec = s_work.Substring(iy + 2, iy2 - iy - 2)
                                If Frm_Find_Best_Filters IsNot Nothing Then
                                    Frm_Find_Best_Filters.txtFilter1.Text = s_f1
                                    Frm_Find_Best_Filters.txtFilter2.Text = s_f2
                                    Frm_Find_Best_Filters.txtDecimator.Text = s_dec
                                    Frm_Find_Best_Filters.WindowState = FormWindowState.Minimized
                                    Frm_Find_Best_Filters.Top = 0
                                    Frm_Find_Best_Filters.Left = 0
                                    Frm_Find_Best_Filters.WindowState = FormWindowState.Normal
                                    Frm_Find_Best_Filters.BringToFront()
                                    Frm_Find_Best_Filters.SaveFiltersToBoard()
                                    System.IO.File.Delete(csSend_Filters_To_Board)
                                    Flag_do_A2D_WGT_without_Board = True
                                End If
                            Else
                                GlobalConsts.Add_to_ErrorLogFileName(sName_of_Sub & " if-E(1)")
                            End If
                        Else
                            GlobalConsts.Add_to_ErrorLogFileName(sName_of_Sub & " if-E(2)")
                        End If
                    Else
                        GlobalConsts.Add_to_ErrorLogFileName(sName_of_Sub & " if-E(3)")
                    End If
                End If
            End If
        Catch ex As Exception
            GlobalConsts.Add_to_ErrorLogFileName(sName_of_Sub & " ex(1) " & ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Sends "h" and returns True only when the first ir characters of the reply, where ir is
    ''' ReadCOM's count, are exactly "h" and a carriage return. No reply, a different reply or an
    ''' exception during the read gives False. The write sits outside the Try, so its exceptions
    ''' reach the caller.
    ''' </summary>
    Public Function Do_update_Block_size() As Boolean

        Dim ir As Integer = 0
        Dim sRRRR As String = ""

        m_CommPort.WriteCOM("h")

        Try
            Delay(cSR_Prm20_100)
            ir = m_CommPort.ReadCOM(10)
            If (ir > 0) Then
                sRRRR = m_CommPort.InputStreamString
                sRRRR = sRRRR.Substring(0, ir)
                If sRRRR = "h" & vbCr Then
                    Do_update_Block_size = True
                Else
                    Do_update_Block_size = False
                End If
                Exit Function
            End If
            Do_update_Block_size = False

        Catch e As Exception
            Do_update_Block_size = False

        End Try
    End Function ' "h\r"

    ''' <summary>
    ''' Extracts the integer between "ms=" and the next carriage return. In "8ms=7" plus a carriage
    ''' return, "ms=" is at index 1 and the carriage return at index 5, so Substring(4, 1) gives 7.
    ''' Failures return -2 without "ms=", -3 without a following carriage return, -4 for non-numeric
    ''' text, and -5 on a logged exception.
    ''' </summary>
    Public Function Get_FastMode_Time_in_ms(ByVal sRRRR As String) As Integer
        '8ms=7\r
        Dim iBeforPointPos As Integer
        Dim ix_s_pnt, ix_s As Integer
        Dim s_ As String
        Dim sName_of_Sub As String

        sName_of_Sub = "Get_FastMode_Time_in_ms() "

        Get_FastMode_Time_in_ms = 0

        iBeforPointPos = -2
        ix_s_pnt = -2
        s_ = ""

        Try

            iBeforPointPos = sRRRR.IndexOf("ms=")
            If iBeforPointPos >= 0 Then
                ix_s_pnt = sRRRR.IndexOf(vbCr, iBeforPointPos)

                If ix_s_pnt >= 0 Then
                    s_ = sRRRR.Substring(iBeforPointPos + 3, ix_s_pnt - iBeforPointPos - 3)

                    If IsNumeric2(s_) Then
                        Get_FastMode_Time_in_ms = CInt(s_)
                        Exit Function
                    Else
                        Get_FastMode_Time_in_ms = -4
                    End If
                Else
                    Get_FastMode_Time_in_ms = -3
                End If
            Else
                Get_FastMode_Time_in_ms = -2
            End If
        Catch ex As Exception
            GlobalConsts.Add_to_ErrorLogFileName(sName_of_Sub & "ex(1) " & ex.Message)
            Get_FastMode_Time_in_ms = -5

        End Try

    End Function



    ''' <summary>
    ''' Hides the board-parameter group and gives the user-notes group its size and location, so the
    ''' notes take over that area.
    ''' </summary>
    Public Sub Init_BoardParameters()
        GrBoardParameters.Visible = False
        GrUsersNotes.Size = GrBoardParameters.Size
        GrUsersNotes.Location = GrBoardParameters.Location
    End Sub

    Private Sub txtDelayAfterLine_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDelayAfterLine.TextChanged
        ' Txt_box_Changed receives the box with fDelayAfterLine_min, fDelayAfterLine_max and
        ' fDelayAfterLine, and a negative result sets the error flag. Otherwise the flag is
        ' cleared, and btnStart is enabled only while btnOKSave2Board is disabled.
        If Txt_box_Changed(sender, fDelayAfterLine_min, fDelayAfterLine_max, fDelayAfterLine) < 0 Then
            Flag_Err_txtDelayAfterLine = True
        Else
            Flag_Err_txtDelayAfterLine = False
            If Not btnOKSave2Board.Enabled Then
                Do_Enabled_BTN(btnStart, True)
            End If
        End If
    End Sub

End Class
