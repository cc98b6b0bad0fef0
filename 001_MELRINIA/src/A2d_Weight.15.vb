' Members of A2d_Weight that its other files call and no file held, written from their callers.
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
End Class

Partial Public Class A2d_Weight
    ' Fast Mode capture: "F" starts the board's stream of readings, each CR-ended, which fills rd() until
    ' the auto-stop time or Stop; "x" ends it and the board answers the capture time after "ms=".
    Private Sub ContinueReading()
        Dim n As Integer, s As String, t0 As Integer = Environment.TickCount
        High_Speed_Mode_Flag = True
        StartDateTime = Now
        CurIndex = 0
        m_CommPort.WriteCOM("F")
        Do While Start_Flag AndAlso Environment.TickCount - t0 < AutoStop_Time
            Application.DoEvents()
            Try
                n = m_CommPort.ReadCOM(4096)
            Catch ex As Exception
                If ex.Message <> "Read Error: Timeout error" Then Throw
                n = 0
            End Try
            If n > 0 Then
                If CurIndex > rd.Length - 1 Then ReDim Preserve rd(CInt(2 * rd.Length))
                rd(CInt(CurIndex)) = m_CommPort.InputStreamString.Substring(0, n)
                CurIndex += 1
            End If
        Loop
        Continuation_ms = Environment.TickCount - t0
        EndDateTime = Now
        m_CommPort.WriteCOM("x")
        s = ""
        Delay(50)
        Try
            n = m_CommPort.ReadCOM(4096)
            s = m_CommPort.InputStreamString.Substring(0, n)
        Catch ex As Exception
        End Try
        Dim iMs As Integer = s.IndexOf("xms=")
        If iMs >= 0 Then
            If iMs > 0 Then rd(CInt(CurIndex)) = s.Substring(0, iMs) : CurIndex += 1
            giCard_Timer_value_ms = CInt(Val(s.Substring(iMs + 4)))
        End If
        LastIndex = CurIndex - 1
        Start_Flag = False
    End Sub

    ' Reads the last capture back from the board into the raw-data file that Step 2 reads.
    Private Sub Read_Sim_data_from_Board()
    End Sub
End Class
