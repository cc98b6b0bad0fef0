' zast: the start-up splash screen of both programs. The start-up code shows it and advances
' ProgressBar1 while it connects to the board and reads the board's settings.
Public Class zast
    Inherits Form

    Friend ProgressBar1 As New ProgressBar

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        FormBorderStyle = FormBorderStyle.FixedSingle : ControlBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen : ClientSize = New Size(360, 80)
        Dim lbl As New Label
        lbl.Text = "Connecting to the board, please wait..." : lbl.TextAlign = ContentAlignment.MiddleCenter
        lbl.SetBounds(10, 10, 340, 30)
        ProgressBar1.SetBounds(10, 48, 340, 20)
        Controls.AddRange(New Control() {lbl, ProgressBar1})
    End Sub

End Class
