Imports MELRINIA

' The start-up (A2d_Weight_Activated) against the board stand-in, run in-process by BoardHarness.
Public Class StartTests
    ' Shows a new main form, answers OK to the Step 1 question and pumps until cond (default: the
    ' start-up has handed over to the live display).
    Private Function Start(h As BoardHarness, Optional cond As Func(Of Boolean) = Nothing, Optional timeoutMs As Integer = 20000) As A2d_Weight
        Appldir = h.Dir : Caption_defined_Flag = False
        h.Answers.Add(Tuple.Create("catch an object", DialogResult.OK))
        Master_M_Form = New A2d_Weight
        Dim f = Master_M_Form
        h.Show(f, If(cond, Function() f.TimerMainLoop.Enabled), timeoutMs)
        Return f
    End Function

    Private Sub ClosePort()
        If Master_M_Form.m_CommPort IsNot Nothing Then Master_M_Form.m_CommPort.Close()
    End Sub

    <Fact>
    Public Sub Start_shows_the_board_registers_and_version()
        Using h As New BoardHarness("mel-start")
            For Each r In {({2, 3}), ({23, 37}), ({24, 12}), ({25, 8}), ({904, 64}), ({919, 2})}
                h.Poke(r(0), CStr(r(1)))
            Next
            Dim f = Start(h)
            ClosePort()
            Assert.True(f.TimerMainLoop.Enabled, String.Join(" / ", h.Boxes))
            Assert.Single(h.Boxes)
            Assert.EndsWith("Card-Version LCIC-WIM/V4.30", f.Text)
            Assert.Equal("SCI port COM3", f.LbLShortPortName.Text)
            Assert.Equal({"oz", "37", "12", "8", "64", "2.00"},
                         {f.LbLUnitIn.Text, f.LbLFilter1D.Text, f.LbLFilter2D.Text, f.LbLDecimatorD.Text, f.txtBlockSize.Text, f.txtDelayAfterLine.Text})
        End Using
    End Sub

    ' A 250 kg item lies on the scale 7.1 s to 10.1 s after the stand-in starts (the start-up takes ~5 s).
    <Fact>
    Public Sub Live_weight_follows_the_board()
        Using h As New BoardHarness("mel-live", "250 100 3000 100 7000")
            Dim f = Start(h), a0 = f.DLED_A2D.Text
            h.Run(Nothing, Function() f.DLED_A2D.Text <> a0, 3000)
            Dim empty = CInt(f.DLED_A2D.Text), w0 = CDbl(f.DLED_Weight.Text)
            h.Run(Nothing, Function() CDbl(f.DLED_Weight.Text) > 200, 10000)
            h.Run(Nothing, Function() False, 600) ' a reading on the item's flat top
            ClosePort()
            Assert.InRange(empty, 19990, 20010)
            Assert.Equal(0, w0)
            Assert.InRange(CDbl(f.DLED_Weight.Text), 249.5, 250.5)
            Assert.InRange(CInt(f.DLED_A2D.Text), 20000 + 250 / 0.01234 - 10, 20000 + 250 / 0.01234 + 10)
        End Using
    End Sub

    ' The port's pty has no stand-in on it: the start says so and shows the port form again, the port
    ' marked, for the user to pick another.
    <Fact>
    Public Sub Port_without_board_is_reported_and_offered_again()
        Using h As New BoardHarness("mel-noboard")
            h.StopBoard()
            h.Answers.Add(Tuple.Create("Could not open", DialogResult.Yes))
            Start(h, Function() h.Boxes.Any(Function(b) b.Contains("not connected")) AndAlso
                               GlobalConsts.F_SEL_PRT.lstPorts.Items.Contains("SCI port COM3 - no board"), 40000)
            Assert.Contains("Error: This port is not connected to LCIC-WIM." & vbCr & "Select, please, another port ", h.Boxes)
            Assert.True(GlobalConsts.F_SEL_PRT.Visible)
            Assert.Equal("SCI port COM3 - no board", GlobalConsts.F_SEL_PRT.lstPorts.SelectedItem)
        End Using
    End Sub

    ' Board versions outside 3.121-4.000, 4.274-5.000, 5.220-6.000 are refused (the program then ends;
    ' the harness stops at the message).
    <Fact>
    Public Sub Improper_board_version_is_refused()
        Using h As New BoardHarness("mel-version", env:={"BOARD_VERSION=4.10"})
            h.StopAt = "Improper board version!"
            Dim f = Start(h, Function() False)
            ClosePort()
            Assert.Contains("This application is supported only by these board versions:", h.Boxes.Last())
            Assert.StartsWith("Improper board version!", h.Boxes.Last())
            Assert.False(f.TimerMainLoop.Enabled)
            For Each v In {3120, 3121, 4000, 4001, 4273, 4274, 5000, 5001, 5219, 5220, 6000, 6001}
                SetFld(f, "iCard_version_EX", v)
                Dim n = h.Boxes.Count
                h.Run(Sub() f.Do_Support_Test(), Function() True)
                Assert.True((h.Boxes.Count > n) = {3120, 4001, 4273, 5001, 5219, 6001}.Contains(v), CStr(v))
            Next
        End Using
    End Sub
End Class
