Namespace My
    ' The start: A2d_Weight is the main form, and GlobalConsts.Master_M_Form points at it.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Master_M_Form = New A2d_Weight
            Me.MainForm = Master_M_Form
        End Sub
    End Class
End Namespace
