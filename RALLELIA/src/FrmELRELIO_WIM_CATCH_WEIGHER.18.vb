' Runs the form's idle polling cycle: each timer tick switches the timer off, runs either the
' operate loop or the start loop, and then switches it back on, so passes never overlap. Each
' start-loop pass first handles one-shot requests that are signalled by form-level flags. It then
' sends "<" and "?" over RS485, reading a status reply and a weight line that is filtered,
' formatted and centred for the LED display. Numeric replies update the display on every fifth
' pass, and repeated non-numeric replies trigger a communication check.
Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form


    Private ChW_quarelio_Exist_Flag As Boolean
    Private ChW_quarelio_Flag As Boolean

    Public Sub Do_mainLoop_Start()
        Dim nVW, lRetCode As Integer
        Dim nCode As Integer
        Dim lPrevTick As Integer
        Dim ndh_mySoftwareVersion As String
        Dim sCurRS232_Str As String

        Dim sConvert2Number As String
        Dim Code_message As String
        Dim OldValue As Double
        Dim v As Single


        Dim quality As Integer
        Dim str_rec As String
        Dim Flag_Connection As Integer = 0


        ' Do_LiwSisma is tried on each pass until it returns True, and from then on the guarded
        ' block near the end of the loop runs.
        If ChW_sisma_Exist_Flag = False Then
            If ChW_sisma_Flag = True Then
                If Do_LiwSisma Then ChW_sisma_Exist_Flag = True
            End If
        End If

        ' The value 10 requests a zero-noise scan, and moving it to 11 makes the scan run only
        ' once.
        If Flag_Zero_Noise2 = 10 Then
            Scan_Zero_noise()
            Flag_Zero_Noise2 = 11
            Do_ShowDetails_Enabled(True)
            N_Flag = 11

            iG = 0
            Flag_Show_details_when_StartOp = True

        End If

        If Save_Board_Flag Then
            SaveToBoard_All_Parameters()
            Save_time()
            Save_Board_Flag = False
            Do_Big_V()
        End If


        If iStartStaticWeightTime > 0 Then
            Do_StaticWeight()
        End If

        ' Wrapping at 100000 keeps ic in range, and ic Mod 5 uses it to pick every fifth pass for
        ' screen updates.
        ic = ic + 1

        If ic > 100000 Then ic = 0

        ' While suspended, the pass sleeps 100 ms and skips all serial traffic, but it still
        ' services requests and UI events at End_Loop.
        If Do_Suspend_Resune() Then
            System.Threading.Thread.Sleep(100)
            GoTo End_Loop
        End If


        lPrevTick = lRetCode
        lRetCode = GetTickCount
        Try

            If New_address_Flag = True Then
                New_address_Flag = False
                GoTo End_Loop
            End If

            If New_address_Flag Then
                New_address_Flag = False
                GoTo End_Loop
            End If

            ' A "<" reply that does not contain "mode" loses its last character, counted by nVW,
            ' and the trimmed text is kept only if it is numeric. No reply at all stops the run.
            WriteCOM_RS485("<")
            nVW = m_CommPort.ReadCOM(18)
            If nVW > 0 Then
                str_rec = m_CommPort.InputStreamString
                If str_rec.IndexOf("mode") >= 0 Then
                Else
                    Code_message = str_rec.Substring(0, nVW - 1)
                    If IsNumeric(Code_message) Then
                        str_rec = Code_message

                    Else

                    End If
                End If
            Else
                DoStop()

            End If


        Catch ex As Exception

            ' A port-not-open error is recognised by its exact message text and handled by
            ' reopening the port at 8 data bits, no parity and one stop bit. Any other error goes
            ' to CommunicationTest.
            If ex.Message = "Please initialize and open port before using this method" Then
                m_CommPort.Close()
                A2D_WGT_Flag = True
                m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Else
                CommunicationTest(ex)
            End If

            Flag_Connection = 2

        End Try


        Try
            WriteCOM_RS485("?")


            nVW = m_CommPort.ReadCOM(14)

            sConvert2Number = m_CommPort.InputStreamString
            ' Swapping '.' for the local decimal symbol lets the implicit string-to-number
            ' conversions below parse under the current culture.
            If DecSym <> "." Then sConvert2Number = sConvert2Number.Replace(".", DecSym)

            ' Only the text before the first carriage return is used. If there is no CR, nothing
            ' below runs and sCurRS232_Str stays unset.
            quality = sConvert2Number.IndexOf(Chr(13))


            If quality >= 0 Then

                sConvert2Number = sConvert2Number.Substring(0, quality)

                v = sConvert2Number
                gfWgt_current = sConvert2Number

                ' Once filtered, the current reading becomes the previous one, so the next pass
                ' filters against it.
                v = Update_ExtFilter(gfWgt_prev, gfWgt_current)
                gfWgt_prev = gfWgt_current


                sConvert2Number = v.ToString(gsCurResolutionFormat)
                Dim sLED As String = "", cs As Byte

                cs = sConvert2Number.Length
                ' Shorter strings get leading spaces to roughly centre them in eight characters;
                ' for example, length 4 gives 0.5 * 4 = 2 spaces. Strings of 7 or more characters
                ' get none.
                If cs < 7 Then sLED = New String(" ", 0.5 * (8 - cs))

                sConvert2Number = sLED & sConvert2Number

                sCurRS232_Str = sConvert2Number


            End If

        Catch ex As Exception

            If ex.Message = "Please initialize and open port before using this method" Then
                m_CommPort.Close()
                A2D_WGT_Flag = True
                m_CommPort.Open(m_LCICPort, iBaudRateCur, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            Else
                CommunicationTest(ex)
            End If
            Flag_Connection = 2

        End Try

        ndh_mySoftwareVersion = str_rec

        If IsNumeric2(str_rec) Then
            NotNumberCounter = 0

            ' The other four of every five passes do stability, overflow and I/O work and then
            ' jump to End_Loop, which skips the Cur_A2D update and the input-buffer clear.
            If ic Mod 5 = 0 Then
                Me.DLED_CurWgt.Text = sConvert2Number
                If iStartStaticWeightTime > 2 Then
                    If ManualStaticWeight_flag = False Then
                        txtStaticWeight.Text = sConvert2Number
                    End If
                End If
                If RunOperate_Flag Then
                Else
                End If

                ' The A2D spread is taken as a fraction of 2^24 and its complement is raised to
                ' the 30th power. For example, a spread of 16777 counts gives 0.999^30, about
                ' 97.04%. Results of exactly 0 or 100 are not shown.
                OldValue = 1.0 - (CType(Max_A2D - Min_A2D, Double) / 16777216.0)
                OldValue = 100.0 * (OldValue ^ 30)
                If OldValue > 0 And OldValue < 100 Then
                    Me.LbLStability.Text = "Stability " + OldValue.ToString("0.000000") + "%"
                Else

                End If


                Stability_Flag = False

            Else
                Get_StAbility(str_rec)
                Overflow_test(str_rec)
                Do_Outputs()
                Do_Inputs()
                GoTo End_Loop
            End If

Sltab_ok:

            Cur_A2D = str_rec

        Else
            If str_rec = "Fill-mode" Then
            Else
                ' The counter resets only on a numeric reply, so from the eleventh consecutive bad
                ' reply onward CommunicationTest2 runs on every pass. A "Fill-mode" reply neither
                ' counts nor resets it.
                NotNumberCounter = NotNumberCounter + 1
                If NotNumberCounter > 10 Then
                    CommunicationTest2("====>>>>")
                End If

            End If
        End If

        m_CommPort.ClearInputBuffer()

        If ChW_sisma_Exist_Flag Then

            ' Each request here is one-shot, and its flag is cleared once it has been handled.
            If RunStatistics_Test_Flag Then
                Do_Statistics_Test_Process()
                RunStatistics_Test_Flag = False
                Me.btnStartStatistics.Enabled = True
            End If


            Show_details_when_StartOp()

            If RunOperate_Flag Then

            Else
                ' Undo is served only outside operate mode, and the flag stays set until then.
                If Flag_Do_UnDo Then
                    Do_UnDo()
                    Flag_Do_UnDo = False
                End If
            End If

            Show_Start_Error_parameters()

            If ClearTotalSummery_Flag = True Then
                Do_ClearLastSummery("Y")
                ClearTotalSummery_Flag = False

                Do_GraphNoise_tooltip()
            End If

        End If

End_Loop:
        Do_Loop_Requests()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub TimerMainLoop_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerMainLoop.Tick
        ' Disabling the timer for the whole pass keeps a tick raised during DoEvents from starting
        ' a second, overlapping pass.
        Me.TimerMainLoop.Enabled = False
        If RunOperate_Flag Then
            Do_mainLoop_Operate()
        Else
            Do_mainLoop_Start()
        End If


        Me.TimerMainLoop.Enabled = True

    End Sub

    ''' <summary>
    ''' Holds one item's timing record: sensor in and out times, time between sensors, time on the
    ''' scale, an error code and two marks. The constructor only copies its arguments.
    ''' </summary>
    Public Structure STRU_Timing
        Dim OrderNumder As Integer
        Dim Sensor_IN_Time As Integer
        Dim Time_Between_Sensors As Integer
        Dim Sensor_OUT_Time As Integer
        Dim Time_on_Scale As Integer
        Dim ErrorCode As Integer
        Dim Mark1 As Single
        Dim Mark2 As Single
        Sub New(ByVal OrderNumder_p As Integer, ByVal Sensor_IN_Time_p As Integer, ByVal Time_Between_Sensors_p As Integer, ByVal Sensor_OUT_Time_p As Integer, ByVal Time_on_Scale_p As Integer, ByVal ErrorCode_p As Integer, ByVal Mark1_p As Single, ByVal Mark2_p As Single)
            OrderNumder = OrderNumder_p
            Sensor_IN_Time = Sensor_IN_Time_p
            Time_Between_Sensors = Time_Between_Sensors_p
            Sensor_OUT_Time = Sensor_OUT_Time_p
            Time_on_Scale = Time_on_Scale_p
            ErrorCode = ErrorCode_p
            Mark1 = Mark1_p
            Mark2 = Mark2_p

        End Sub


    End Structure 'STRU_Timing

End Class
