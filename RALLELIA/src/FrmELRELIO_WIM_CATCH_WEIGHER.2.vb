' Declares three public labels on this partial form class, each WithEvents so that methods can
' attach to their events through Handles clauses.
Imports System.Windows.Forms
Imports SDMan.SDComm485
Imports SDMan.Parser
Imports SDMan.ProjectMisc
Imports System.Math
Imports CRAP.Const
Imports NineRays.Win.Widgets
Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form

    Public WithEvents LbLResolutionCap As System.Windows.Forms.Label
    Public WithEvents LbLResolution As System.Windows.Forms.Label
    Public WithEvents LbLBaudRate As System.Windows.Forms.Label
End Class
