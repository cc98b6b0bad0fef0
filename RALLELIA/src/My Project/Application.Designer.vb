Namespace My
    ' Starts the catch-weigher form as the main form; closing it ends the program.
    Partial Friend Class MyApplication
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.RALLELIA.FrmELRELIO_WIM_CATCH_WEIGHER
            Global.RALLELIA.GlobalConsts.Master_M_Form = Global.RALLELIA.FrmELRELIO_WIM_CATCH_WEIGHER
        End Sub
    End Class
End Namespace
