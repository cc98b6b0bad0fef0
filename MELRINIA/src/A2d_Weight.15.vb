' Members of A2d_Weight that its other files call.
Partial Public Class A2d_Weight
    Friend fMaximumLoad As Single
    Dim iCalib_NameR(10) As String
    Dim iCalib_Name(10) As Long
    Dim R_OutputMode(4) As String
    Dim D_OutputMode(4) As String

    ' A developer's break point: only logged here.
    Private Sub Do__S_t_o_p()
        Add_to_ErrorLogFileName("Do__S_t_o_p: " & New StackFrame(1).GetMethod().Name)
    End Sub

    ' The receive half of an R/W exchange: what came back, cut to its length.
    Private Sub Read_Data_from_Board(ByVal iMaxLength As Integer, ByRef sResponse As String)
        Dim n As Integer = m_CommPort.ReadCOM(iMaxLength)
        sResponse = m_CommPort.InputStreamString.Substring(0, n)
    End Sub

    ' Output modes 1 to 4: their read commands and defaults.
    Private Sub Init_Setpoints()
        R_OutputMode(1) = cR111_SP1 : D_OutputMode(1) = cD_111_SP1
        R_OutputMode(2) = cR112_SP2 : D_OutputMode(2) = cD_112_SP2
        R_OutputMode(3) = cR113_SP3 : D_OutputMode(3) = cD_113_SP3
        R_OutputMode(4) = cR114_SP4 : D_OutputMode(4) = cD_114_SP4
    End Sub

    ' The calibration name is kept in words 1024 to 1034, three characters a word.
    Private Sub Init_Calib_Name_R_Command()
        For i As Integer = 0 To 10
            iCalib_NameR(i) = "R" & CStr(1024 + i) & vbCr
        Next
    End Sub

    Private Function Get_Calib_Name_From_Int32_Array() As String
        Dim s As String = ""
        For i As Integer = 0 To 10
            If iCalib_Name(i) = 0 Then Exit For
            s &= Get_3_Chars_From_Int32(CInt(iCalib_Name(i)))
        Next
        Return s
    End Function

    ' The power of ten of the resolution's last digit: "0.02" gives 0.01, "5" gives 1.
    Private Function Get_Resolution_Factor(ByVal sResolution As String) As Single
        Return CSng(10 ^ Math.Floor(Math.Log10(CDbl(sResolution)) + 0.000001))
    End Function

    Private Function Get_Resolution_Index(ByVal fResolution As Single) As Integer
        For i As Integer = 0 To LastResolutionIndex
            If CSng(ResolutionCalib(i)) = fResolution Then Return i
        Next
        Return 11
    End Function

    ' Activates a board's RS485 address on the bus (0 is the direct line): the address, or -1 without
    ' the board's "A<address>" or "!<address>" answer.
    Public Function ActivateNewAddress_New(ByVal iAddress As Integer) As Integer
        Dim sReply As String = ""
        If iAddress = 0 Then Return 0
        Try
            m_CommPort.WriteCOM(":")
            Threading.Thread.Sleep(10)
            m_CommPort.WriteCOM(iAddress & vbCr)
            Delay(100)
            Read_Data_from_Board(220, sReply)
        Catch ex As Exception
        End Try
        If sReply.IndexOf("A" & iAddress) < 0 AndAlso sReply.IndexOf("!" & iAddress) < 0 Then Return -1
        Return iAddress
    End Function

    ' The board reset that makes written filters take effect.
    Private Sub Do_Reset()
        m_CommPort.WriteCOM("S")
    End Sub

    ' Fast Mode capture: "F" starts the board's stream of readings, each CR-ended, which fills rd() until
    ' the auto-stop time or Stop; "x" ends it and the board answers the rest and the capture time after "xms=".
    Private Sub ContinueReading()
        Dim s As String = "", t0 As Integer = Environment.TickCount, iMs As Integer
        High_Speed_Mode_Flag = True
        StartDateTime = Now
        CurIndex = 0
        Try
            m_CommPort.WriteCOM("F")
            Do While Start_Flag AndAlso Environment.TickCount - t0 < AutoStop_Time
                Application.DoEvents()
                Add_rd(Read_Piece())
            Loop
            Continuation_ms = Environment.TickCount - t0
            EndDateTime = Now
            t0 = Environment.TickCount
            m_CommPort.WriteCOM("x")
            Do
                s &= Read_Piece()
                iMs = s.IndexOf("xms=")
            Loop Until (iMs >= 0 AndAlso s.IndexOf(vbCr, iMs) > 0) OrElse Environment.TickCount - t0 > 2000
            If iMs < 0 Then
                Add_rd(s)
                giCard_Timer_value_ms = Continuation_ms
            Else
                Add_rd(s.Substring(0, iMs))
                giCard_Timer_value_ms = CInt(Val(s.Substring(iMs + 4)))
            End If
            LastIndex = CurIndex - 1
            If LastIndex < 0 Then Throw New ApplicationException("No readings")
        Finally
            Start_Flag = False
            High_Speed_Mode_Flag = False
            Do_En_Dis_Btn_Txt_High_Speed_Mode(False)
        End Try
    End Sub

    Private Sub Add_rd(ByVal s As String)
        If s = "" Then Exit Sub
        If CurIndex > rd.Length - 1 Then ReDim Preserve rd(CInt(2 * rd.Length))
        rd(CInt(CurIndex)) = s
        CurIndex += 1
    End Sub

    ' What the board sent within the port's read time ("" if nothing).
    Private Function Read_Piece() As String
        Dim s As String = ""
        Try
            Read_Data_from_Board(iPortBufferSize, s)
        Catch ex As Exception
            If ex.Message <> "Read Error: Timeout error" Then Throw
        End Try
        Return s
    End Function

    ' Reads the last capture back from the board into the raw-data file that Step 2 reads: "K" gives
    ' its line count, "D" its lines (portions of the block size, register 919 ms after each line) and
    ' then "Dms=<capture ms>". Stop aborts the read ("x" stops the board).
    Private Sub Read_Sim_data_from_Board()
        Dim sb As New Text.StringBuilder, s As String, iMs As Integer = -1, k As Integer, f As Integer, i As Integer
        Dim t As Integer = Environment.TickCount
        Flag_To_Abort_read_Array = False
        i = Get_Retry_status()
        If i <= 0 Then
            If i < 0 Then LbLErrorMessage.Text = "Unable to communicate with LCIC"
            Exit Sub
        End If
        toolTip1.SetToolTip(btnStop, csTip_btnStop_Abort)
        Do_Enabled_BTN(btnStop, True)
        LbLErrorMessage.Text = "Wait please..."
        ProgressBar0.Maximum = iMax_Index
        ProgressBar0.Value = 0
        ProgressBar0.Visible = True
        Try
            m_CommPort.WriteCOM("D")
            Do
                Application.DoEvents()
                If Flag_To_Abort_read_Array Then Exit Do
                s = Read_Piece()
                If s <> "" Then
                    t = Environment.TickCount
                    sb.Append(s)
                    k += s.Length - s.Replace(vbCr, "").Length
                    ProgressBar0.Value = k
                    iMs = sb.ToString().IndexOf("Dms=", Math.Max(0, sb.Length - s.Length - 4))
                ElseIf Environment.TickCount - t > 1000 + fDelayAfterLine * Math.Max(1, BlockSize_SIM) Then
                    Exit Do
                End If
            Loop Until iMs >= 0 AndAlso sb.ToString().IndexOf(vbCr, iMs) > 0
            If Flag_To_Abort_read_Array Then
                m_CommPort.WriteCOM("x")
                Delay(200)
                m_CommPort.ClearInputBuffer()
                LbLErrorMessage.Text = csMsg_Process_was_aborted
                Flag_Process_was_Aborted = True
            ElseIf iMs < 0 Then
                LbLErrorMessage.Text = "Unable to communicate with LCIC"
            Else
                Dim v As New List(Of String)
                For Each s In sb.ToString(0, iMs).Split(CChar(vbCr))
                    If IsNumeric2(s) Then v.Add(s)
                Next
                Dim dtEnd As DateTime = EndDateTime
                If dtEnd = Nothing Then dtEnd = Now
                Init_Caption_File_Data(Get_Date_Time_string(StartDateTime), Get_Date_Time_string(dtEnd))
                Init_End_File_Data(CSng(Val(sb.ToString(iMs + 4, sb.Length - iMs - 4))) / Math.Max(1, v.Count), v.Count)
                f = FreeFile()
                FileOpen(f, Last_RAW_File_data, OpenMode.Output)
                For i = 0 To iCmax : PrintLine(f, Caption_File_Data(i)) : Next
                For i = 0 To v.Count - 1
                    PrintLine(f, i & " " & Get_WeightInReosolutionFormat(Resolution_Factor * CSng(v(i)), CByte(NewResolution_Index)))
                Next
                PrintLine(f, "-1, -1")
                For i = 0 To iEmax : PrintLine(f, End_File_Data(i)) : Next
                FileClose(f)
                LbLErrorMessage.Text = ""
            End If
        Catch ex As Exception
            If f > 0 Then FileClose(f)
            LbLErrorMessage.Text = "Unable to communicate with LCIC"
            Add_to_ErrorLogFileName("Read_Sim_data_from_Board: " & ex.Message)
        End Try
        ProgressBar0.Visible = False
        Do_Enabled_BTN(btnStop, False)
        Timer1.Enabled = True
    End Sub
End Class
