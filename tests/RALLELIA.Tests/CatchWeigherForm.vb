Imports RALLELIA

' Starting the catch-weigher form on the board stand-in and pumping its main loop, for every test class.
Module CatchWeigherForm
    ' Shows a new main form and pumps until the start-up has started the main loop timer; stopped:
    ' then stops operating and opens "Operator Parameters".
    Function Start(h As BoardHarness, Optional stopped As Boolean = False) As FrmELRELIO_WIM_CATCH_WEIGHER
        Appldir = h.Dir : Caption_defined_Flag = False
        Master_M_Form = New FrmELRELIO_WIM_CATCH_WEIGHER
        Dim f = Master_M_Form
        h.Show(f, Function() f.TimerMainLoop.Enabled, 40000)
        If stopped Then Pump(h, f, Function() f.btnStartOperate.Text = "Start", start:=Sub() f.Start_Stop_Operate()) : Tab(f, 1)
        Return f
    End Function

    ' Pumps with the main loop running until cond holds. A loop pass that Run cuts short leaves the
    ' timer off, and under Mono marked busy (it then never ticks again): both are undone.
    Function Pump(h As BoardHarness, f As FrmELRELIO_WIM_CATCH_WEIGHER, cond As Func(Of Boolean), Optional ms As Integer = 20000, Optional start As Action = Nothing) As Boolean
        Dim ok = h.Run(start, cond, ms)
        GetType(Timer).GetField("Busy", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)?.SetValue(f.TimerMainLoop, False)
        f.TimerMainLoop.Enabled = True
        Return ok
    End Function

    Sub Tab(f As FrmELRELIO_WIM_CATCH_WEIGHER, i As Integer)
        f.TbC_CHW_Parameters.SelectedIndex = i : Click(f.TbC_CHW_Parameters)
    End Sub
End Module
