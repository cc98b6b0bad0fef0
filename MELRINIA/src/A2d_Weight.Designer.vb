Partial Class A2d_Weight
    Inherits System.Windows.Forms.Form

    Friend WithEvents LbLErrorMessage As System.Windows.Forms.Label
    Friend WithEvents ContextMenuSelectAddress As System.Windows.Forms.ContextMenu
    Friend WithEvents CMenuItem1 As System.Windows.Forms.MenuItem
    Public WithEvents LbLLoopTime_ms As System.Windows.Forms.Label
    Public WithEvents txtMinWgtIN As System.Windows.Forms.TextBox
    Public WithEvents txtMinWgtOUT As System.Windows.Forms.TextBox
    Friend WithEvents GrUsersNotes As System.Windows.Forms.GroupBox
    Public WithEvents txtUsersNote As System.Windows.Forms.TextBox
    Friend WithEvents LbLStability As System.Windows.Forms.Label
    Friend WithEvents LbLStabilityComments As System.Windows.Forms.Label
    Friend WithEvents LbLSerialNumberD As System.Windows.Forms.Label
    Friend WithEvents GrLoopTime As System.Windows.Forms.GroupBox
    Public WithEvents LbLReadingCounter As System.Windows.Forms.Label
    Friend WithEvents clstPorts As System.Windows.Forms.CheckedListBox
    Public WithEvents txtWork As System.Windows.Forms.TextBox
    Friend WithEvents GrBoardParameters As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDelayAfterLine As System.Windows.Forms.TextBox
    Friend WithEvents LbLDelayAfterLine As System.Windows.Forms.Label
    Friend WithEvents txtBlockSize As System.Windows.Forms.TextBox
    Friend WithEvents LbLBlockSize As System.Windows.Forms.Label
    Friend WithEvents btnRetry As System.Windows.Forms.Button
    Friend WithEvents btnRetryUsersNotes As System.Windows.Forms.Button
    Friend WithEvents btnOKSave2Board As System.Windows.Forms.Button
    Friend WithEvents LbLUnit_TimeThreshold As System.Windows.Forms.Label
    Friend WithEvents txtTimeThreshold As System.Windows.Forms.TextBox
    Friend WithEvents LbLTimeThreshold As System.Windows.Forms.Label
    Public WithEvents txtAverNumber As System.Windows.Forms.TextBox
    Friend WithEvents TimerMainLoop As System.Windows.Forms.Timer
End Class
