' Members of the catch-weigher form that its start-up and main loop call.
Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER

    ' Slots of the weight moving-average ring (fExtFTR_WGT holds up to 201).
    Const iMaxFilterExtArraySize As Integer = 5

    ' Records an unexpected board reply or value in the error log and breaks into an attached debugger.
    Public Sub DoStop()
        Add_to_ErrorLogFileName(sModule & " DoStop in " & New StackFrame(1).GetMethod().Name)
        If Debugger.IsAttached Then Debugger.Break()
    End Sub

    ' Sends the version command "V" and takes in the reply, so the next poll starts on an empty line.
    Public Sub Do_Big_V()
        Try
            WriteCOM_RS485("V")
            Delay(100)
            m_CommPort.ReadCOM(20)
            m_CommPort.ClearInputBuffer()
        Catch ex As Exception
            Add_to_ErrorLogFileName(sModule & " Do_Big_V: " & ex.Message)
        End Try
    End Sub

    ' Sends a command on a freshly opened port and returns up to 16 reply characters.
    Private Function Do_High_Speed_LCIC_WIM_Command(ByVal CommandString As String, ByRef ResponseString As String) As Boolean
        Try
            m_CommPort.Close()
            A2D_WGT_Flag = True
            m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            m_CommPort.WriteCOM(CommandString)
            Delay(100)
            m_CommPort.ReadCOM(16)
            ResponseString = m_CommPort.InputStreamString
            Return True
        Catch ex As Exception
            ResponseString = ""
            Add_to_ErrorLogFileName(sModule & " Do_High_Speed_LCIC_WIM_Command(" & CommandString & "): " & ex.Message)
            Return False
        End Try
    End Function

    ' Selects an RS485 address on the bus; returns the address when the board confirms it, else -1.
    Public Function ActivateNewAddress_New(ByVal NewAddress As Integer) As Integer
        If ActivateNewAddress2(NewAddress) Then Return NewAddress
        Return -1
    End Function

    ' Writes parameter 801 (results sent at once) and returns the value the board then reports.
    Public Function Do_GetResultsimmediately(ByVal bOn As Boolean) As Integer
        Dim sResponse As String = ""
        Dim sOn As String = "0"
        If bOn Then sOn = "1"
        Write_ELRELIO_WIM4(cW_GetResultsImmediatelly_N & sOn & vbCr, LBLWork, "0", sResponse)
        Read_LCIC_WIM("R" & cA_GetResultsImmediatelly_N & vbCr, LBLWork, "0", sResponse, cD_GetResultsImmediatelly_N)
        If IsNumeric2(LBLWork.Text) Then Return CInt(LBLWork.Text)
        Return -1
    End Function

    ' Notes which application and board last saved the parameters.
    Public Sub SaveToFile_Appl_Name()
        IO.File.WriteAllText("Appl_Name.txt", sApplicationName & vbCrLf & sCard_version & vbCrLf & Now.ToString() & vbCrLf)
    End Sub

End Class
