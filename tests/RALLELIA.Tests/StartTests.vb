Imports RALLELIA

' The start-up (FrmRALLELIA_Activated) and the stopped main loop against the board stand-in, run
' in-process by BoardHarness. The stand-in never holds the activation code (register 555).
Public Class StartTests
    ' Register 844 = 85 ticks "Zero upon Sensor IN" (170 clears it, see the loop test).
    <Fact>
    Public Sub Start_reads_the_board_registers_into_the_tabs()
        Using h As New BoardHarness("rall-start")
            For Each r In {"822 41234", "23 37", "812 777", "833 321", "825 15", "808 1.25", "1049 12.5", "844 85"}
                h.Poke(CInt(r.Split(" "c)(0)), r.Split(" "c)(1))
            Next
            Dim f = Start(h)
            m_CommPort.Close()
            Assert.True(f.TimerMainLoop.Enabled, String.Join(" / ", h.Boxes))
            Assert.StartsWith("Attention!!!: Incorrect Activation Code", Assert.Single(h.Boxes))
            Assert.Equal("SCI port COM3", f.LbLShortPortName.Text)
            Assert.Equal({"41234", "37", "777.0", "321", "15", "1.2500", "12.5"},
                         {f.txtSensorMaxTime.Text, f.txtFilter1.Text, f.txtMaxWeight.Text, f.txtTBS.Text, f.txtVolumeItems.Text, f.txtCorrectionFactor.Text, f.txtZeroMax.Text})
            Assert.True(f.ChkZeroUponSensorIN.Checked)
        End Using
    End Sub

    ' Stopped ("Start" shown), the loop polls "<", "?", "O" and "I": a 2000 kg item passes the IN
    ' sensor 20-21.5 s after the stand-in starts and the OUT sensor 24-25.5 s, then 120000 kg overflows.
    <Fact>
    Public Sub Stopped_loop_shows_live_weight_stability_overflow_and_lamps()
        Using h As New BoardHarness("rall-loop", "2000 1500 2500 1500 20000" & vbLf & "120000 300 2000 300 2000")
            Dim f = Start(h)
            Assert.False(f.ChkZeroUponSensorIN.Checked) ' register 844 = 170
            Dim w, in1, in2, out1, st As Boolean
            Dim overflow = Function() f.LbLWeight.Visible AndAlso f.LbLWeight.Text = "Overflow"
            h.Run(Sub() If f.btnStartOperate.Text <> "Start" Then f.Start_Stop_Operate(),
                  Function()
                      w = w OrElse f.DLED_CurWgt.Text.Trim() = "2000.0"
                      in1 = in1 OrElse f.LbLInput1.BackColor = Drawing.Color.Red
                      in2 = in2 OrElse f.LbLInput2.BackColor = Drawing.Color.Red
                      out1 = out1 OrElse f.LbLOutput1.BackColor = Drawing.Color.Red
                      st = st OrElse f.LbLStability.Text.StartsWith("Stability 99.99") ' empty scale, A/D noise
                      Return overflow()
                  End Function, 30000)
            m_CommPort.Close()
            Assert.Equal("Start", f.btnStartOperate.Text)
            Assert.True(w AndAlso in1 AndAlso in2 AndAlso out1 AndAlso st, String.Join(",", w, in1, in2, out1, st))
            Assert.True(overflow())
            Assert.Equal(8388607, CInt(Fld(f, "Cur_A2D")))
        End Using
    End Sub

    ' Only V4 boards are served: other versions are refused (the program then ends; the harness
    ' stops at the message). A V4 board below 4.30 hides the range-rejecting group.
    <Fact>
    Public Sub Only_V4_boards_are_served()
        Using h As New BoardHarness("rall-version", env:={"BOARD_VERSION=4.10"})
            Dim f = Start(h)
            f.TimerMainLoop.Enabled = False
            m_CommPort.Close()
            Assert.Equal(4100, CInt(Fld(f, "iCard_VersionfromMode")))
            Assert.False(f.GrRejecting.Visible)
            For Each v In {"LCIC-WIM/V4.30", "LCIC-WIM/V5.10 CAW-mode"}
                h.Run(Sub() f.Valid_Version_Test(v & ChrW(0)), Function() True)
            Next
            Assert.Single(h.Boxes)
            h.StopAt = "supports only the CatchWeigher version"
            h.Run(Sub() f.Valid_Version_Test("LCIC-WIM/V5.10" & ChrW(0)), Function() False)
            Assert.Contains("the board detected is LCIC-WIM/V5.10 and is not supported", h.Boxes.Last())
        End Using
    End Sub

    ' Register 555 on the stand-in never holds the code: five reads, then the refusal.
    <Fact>
    Public Sub Activation_code_is_refused_on_the_stand_in()
        Using h As New BoardHarness("rall-activation")
            Dim f As New FrmELRELIO_WIM_CATCH_WEIGHER
            m_CommPort.Open(3, 115200, 8, COMport_DirectUSB.DataParity.Parity_None, COMport_DirectUSB.DataStopBit.StopBit_1, 4096)
            h.Run(Sub() f.Read_ChW_sisma(), Function() True)
            m_CommPort.Close()
            Assert.StartsWith("Attention!!!: Incorrect Activation Code", Assert.Single(h.Boxes))
            Assert.False(CBool(Fld(f, "ChW_sisma_Exist_Flag")))
            Assert.Equal("0", f.txtWork.Text)
            Assert.Equal("######", f.Text)
            Assert.False(f.Do_LiwSisma())
            f.Dispose()
        End Using
    End Sub
End Class
