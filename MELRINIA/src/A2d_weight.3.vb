Option Strict Off
Option Explicit On

Imports System.Reflection.Assembly
Imports NineRays.Win.Widgets
Partial Public Class A2d_Weight
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(A2d_Weight))
        Me.fraParameters = New System.Windows.Forms.GroupBox
        Me.LbLUnit_TimeThreshold = New System.Windows.Forms.Label
        Me.txtTimeThreshold = New System.Windows.Forms.TextBox
        Me.LbLTimeThreshold = New System.Windows.Forms.Label
        Me.txtAverNumber = New System.Windows.Forms.TextBox
        Me.CMnuSave2BrdEffectRate = New System.Windows.Forms.ContextMenu
        Me.CMenuSave2Board = New System.Windows.Forms.MenuItem
        Me.CMenuReject = New System.Windows.Forms.MenuItem
        Me.CMenuSetMaxValue = New System.Windows.Forms.MenuItem
        Me.MenuDoGraphFile = New System.Windows.Forms.MenuItem
        Me.LbLSecUnit = New System.Windows.Forms.Label
        Me.txtAutoStopTime = New System.Windows.Forms.TextBox
        Me.LbLStopTime = New System.Windows.Forms.Label
        Me.LbLUnitOut = New System.Windows.Forms.Label
        Me.LbLUnitIn = New System.Windows.Forms.Label
        Me.txtMinWgtOUT = New System.Windows.Forms.TextBox
        Me.cmbFilterLevel = New System.Windows.Forms.ComboBox
        Me.txtMinPoints2 = New System.Windows.Forms.TextBox
        Me.txtProcentOfMaxWeight = New System.Windows.Forms.TextBox
        Me.txtMinWgtIN = New System.Windows.Forms.TextBox
        Me.LbLMinWgtOut = New System.Windows.Forms.Label
        Me.lblMinPoints = New System.Windows.Forms.Label
        Me.lblProcentofMaxWeight = New System.Windows.Forms.Label
        Me.LblMinWeight = New System.Windows.Forms.Label
        Me.CbxEffectiveRate = New System.Windows.Forms.ComboBox
        Me.LbLUnitSpeed = New System.Windows.Forms.Label
        Me.GrCurrentReading = New System.Windows.Forms.GroupBox
        Me.LbLSerialNumberD = New System.Windows.Forms.Label
        Me.LbLStability = New System.Windows.Forms.Label
        Me.LbLStabilityComments = New System.Windows.Forms.Label
        Me.GrLoopTime = New System.Windows.Forms.GroupBox
        Me.LbLLoopTime_ms = New System.Windows.Forms.Label
        Me.GrPortName = New System.Windows.Forms.GroupBox
        Me.LbLShortPortName = New System.Windows.Forms.Label
        Me.LbLReadingCounter = New System.Windows.Forms.Label
        Me.LbLCounterD = New System.Windows.Forms.Label
        Me.LbLWeight2 = New System.Windows.Forms.Label
        Me.LBLCurA2D = New System.Windows.Forms.Label
        Me.DLED_A2D = New NineRays.Win.Widgets.DigitalLED
        Me.lblUnitNameWGT = New System.Windows.Forms.Label
        Me.DLED_Weight = New NineRays.Win.Widgets.DigitalLED
        Me.LbLWeight = New System.Windows.Forms.Label
        Me.btnStart = New NineRays.Win.Widgets.MultimediaButton
        Me.btnStop = New NineRays.Win.Widgets.MultimediaButton
        Me.ProgressBar0 = New NineRays.Win.Widgets.ProgressBar
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuExit = New System.Windows.Forms.MenuItem
        Me.LBLWork = New System.Windows.Forms.Label
        Me.Cbx_Unit = New System.Windows.Forms.ComboBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Gr_Filters = New System.Windows.Forms.GroupBox
        Me.LbLDecimatorD = New System.Windows.Forms.Label
        Me.LbLDecimator = New System.Windows.Forms.Label
        Me.ChkFilter2 = New System.Windows.Forms.CheckBox
        Me.LbLFilter2D = New System.Windows.Forms.Label
        Me.LbLFilter2 = New System.Windows.Forms.Label
        Me.LbLFilter1D = New System.Windows.Forms.Label
        Me.LbLFilter1 = New System.Windows.Forms.Label
        Me.LbLErrorMessage = New System.Windows.Forms.Label
        Me.ProgressBar_0 = New System.Windows.Forms.ProgressBar
        Me.LblWelcome = New System.Windows.Forms.Label
        Me.btnSuspendResume = New System.Windows.Forms.Button
        Me.ContextMenuSelectAddress = New System.Windows.Forms.ContextMenu
        Me.GrUsersNotes = New System.Windows.Forms.GroupBox
        Me.btnRetryUsersNotes = New System.Windows.Forms.Button
        Me.txtUsersNote = New System.Windows.Forms.TextBox
        Me.clstPorts = New System.Windows.Forms.CheckedListBox
        Me.txtWork = New System.Windows.Forms.TextBox
        Me.GrBoardParameters = New System.Windows.Forms.GroupBox
        Me.btnRetry = New System.Windows.Forms.Button
        Me.btnOKSave2Board = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtDelayAfterLine = New System.Windows.Forms.TextBox
        Me.LbLDelayAfterLine = New System.Windows.Forms.Label
        Me.txtBlockSize = New System.Windows.Forms.TextBox
        Me.LbLBlockSize = New System.Windows.Forms.Label
        Me.TimerMainLoop = New System.Windows.Forms.Timer(Me.components)
        Me.fraParameters.SuspendLayout()
        Me.GrCurrentReading.SuspendLayout()
        Me.GrLoopTime.SuspendLayout()
        Me.GrPortName.SuspendLayout()
        Me.Gr_Filters.SuspendLayout()
        Me.GrUsersNotes.SuspendLayout()
        Me.GrBoardParameters.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraParameters
        '
        Me.fraParameters.BackColor = System.Drawing.SystemColors.Control
        Me.fraParameters.Controls.Add(Me.LbLUnit_TimeThreshold)
        Me.fraParameters.Controls.Add(Me.txtTimeThreshold)
        Me.fraParameters.Controls.Add(Me.LbLTimeThreshold)
        Me.fraParameters.Controls.Add(Me.txtAverNumber)
        Me.fraParameters.Controls.Add(Me.LbLSecUnit)
        Me.fraParameters.Controls.Add(Me.txtAutoStopTime)
        Me.fraParameters.Controls.Add(Me.LbLStopTime)
        Me.fraParameters.Controls.Add(Me.LbLUnitOut)
        Me.fraParameters.Controls.Add(Me.LbLUnitIn)
        Me.fraParameters.Controls.Add(Me.txtMinWgtOUT)
        Me.fraParameters.Controls.Add(Me.cmbFilterLevel)
        Me.fraParameters.Controls.Add(Me.txtMinPoints2)
        Me.fraParameters.Controls.Add(Me.txtProcentOfMaxWeight)
        Me.fraParameters.Controls.Add(Me.txtMinWgtIN)
        Me.fraParameters.Controls.Add(Me.LbLMinWgtOut)
        Me.fraParameters.Controls.Add(Me.lblMinPoints)
        Me.fraParameters.Controls.Add(Me.lblProcentofMaxWeight)
        Me.fraParameters.Controls.Add(Me.LblMinWeight)
        Me.fraParameters.Controls.Add(Me.CbxEffectiveRate)
        Me.fraParameters.Controls.Add(Me.LbLUnitSpeed)
        Me.fraParameters.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraParameters.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraParameters.Location = New System.Drawing.Point(156, 171)
        Me.fraParameters.Name = "fraParameters"
        Me.fraParameters.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraParameters.Size = New System.Drawing.Size(355, 89)
        Me.fraParameters.TabIndex = 81
        Me.fraParameters.TabStop = False
        Me.fraParameters.Text = "  Parameters "
        '
        'LbLUnit_TimeThreshold
        '
        Me.LbLUnit_TimeThreshold.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLUnit_TimeThreshold.Location = New System.Drawing.Point(264, 58)
        Me.LbLUnit_TimeThreshold.Name = "LbLUnit_TimeThreshold"
        Me.LbLUnit_TimeThreshold.Size = New System.Drawing.Size(77, 22)
        Me.LbLUnit_TimeThreshold.TabIndex = 137
        Me.LbLUnit_TimeThreshold.Text = "ton"
        Me.LbLUnit_TimeThreshold.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTimeThreshold
        '
        Me.txtTimeThreshold.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtTimeThreshold.Location = New System.Drawing.Point(182, 55)
        Me.txtTimeThreshold.Name = "txtTimeThreshold"
        Me.txtTimeThreshold.Size = New System.Drawing.Size(71, 24)
        Me.txtTimeThreshold.TabIndex = 136
        Me.txtTimeThreshold.Text = "0"
        '
        'LbLTimeThreshold
        '
        Me.LbLTimeThreshold.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLTimeThreshold.Location = New System.Drawing.Point(37, 60)
        Me.LbLTimeThreshold.Name = "LbLTimeThreshold"
        Me.LbLTimeThreshold.Size = New System.Drawing.Size(130, 18)
        Me.LbLTimeThreshold.TabIndex = 135
        Me.LbLTimeThreshold.Text = "Threshold"
        Me.LbLTimeThreshold.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAverNumber
        '
        Me.txtAverNumber.AcceptsReturn = True
        Me.txtAverNumber.AutoSize = False
        Me.txtAverNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtAverNumber.ContextMenu = Me.CMnuSave2BrdEffectRate
        Me.txtAverNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAverNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtAverNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAverNumber.Location = New System.Drawing.Point(11, 46)
        Me.txtAverNumber.MaxLength = 6
        Me.txtAverNumber.Name = "txtAverNumber"
        Me.txtAverNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAverNumber.Size = New System.Drawing.Size(30, 22)
        Me.txtAverNumber.TabIndex = 134
        Me.txtAverNumber.Text = "0"
        Me.txtAverNumber.Visible = False
        '
        'CMnuSave2BrdEffectRate
        '
        Me.CMnuSave2BrdEffectRate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.CMenuSave2Board, Me.CMenuReject, Me.CMenuSetMaxValue, Me.MenuDoGraphFile})
        '
        'CMenuSave2Board
        '
        Me.CMenuSave2Board.Index = 0
        Me.CMenuSave2Board.Text = "Confirm"
        '
        'CMenuReject
        '
        Me.CMenuReject.Index = 1
        Me.CMenuReject.Text = "Reject"
        '
        'CMenuSetMaxValue
        '
        Me.CMenuSetMaxValue.Index = 2
        Me.CMenuSetMaxValue.Text = "Set to Maximal"
        '
        'MenuDoGraphFile
        '
        Me.MenuDoGraphFile.Index = 3
        Me.MenuDoGraphFile.Text = "DoGraphFile"
        '
        'LbLSecUnit
        '
        Me.LbLSecUnit.BackColor = System.Drawing.SystemColors.Control
        Me.LbLSecUnit.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLSecUnit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLSecUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLSecUnit.Location = New System.Drawing.Point(264, 23)
        Me.LbLSecUnit.Name = "LbLSecUnit"
        Me.LbLSecUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLSecUnit.Size = New System.Drawing.Size(77, 22)
        Me.LbLSecUnit.TabIndex = 126
        Me.LbLSecUnit.Text = "sec."
        Me.LbLSecUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAutoStopTime
        '
        Me.txtAutoStopTime.AcceptsReturn = True
        Me.txtAutoStopTime.AutoSize = False
        Me.txtAutoStopTime.BackColor = System.Drawing.SystemColors.Window
        Me.txtAutoStopTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAutoStopTime.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtAutoStopTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAutoStopTime.Location = New System.Drawing.Point(182, 23)
        Me.txtAutoStopTime.MaxLength = 3
        Me.txtAutoStopTime.Name = "txtAutoStopTime"
        Me.txtAutoStopTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAutoStopTime.Size = New System.Drawing.Size(71, 22)
        Me.txtAutoStopTime.TabIndex = 124
        Me.txtAutoStopTime.Text = "3"
        '
        'LbLStopTime
        '
        Me.LbLStopTime.BackColor = System.Drawing.SystemColors.Control
        Me.LbLStopTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLStopTime.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLStopTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLStopTime.Location = New System.Drawing.Point(24, 23)
        Me.LbLStopTime.Name = "LbLStopTime"
        Me.LbLStopTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLStopTime.Size = New System.Drawing.Size(151, 22)
        Me.LbLStopTime.TabIndex = 125
        Me.LbLStopTime.Text = "Auto Stop After"
        Me.LbLStopTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbLUnitOut
        '
        Me.LbLUnitOut.BackColor = System.Drawing.SystemColors.Control
        Me.LbLUnitOut.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLUnitOut.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLUnitOut.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLUnitOut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLUnitOut.Location = New System.Drawing.Point(254, 138)
        Me.LbLUnitOut.Name = "LbLUnitOut"
        Me.LbLUnitOut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLUnitOut.Size = New System.Drawing.Size(48, 22)
        Me.LbLUnitOut.TabIndex = 116
        Me.LbLUnitOut.Text = "ton"
        Me.LbLUnitOut.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LbLUnitOut.Visible = False
        '
        ' LbLUnitIn
        '
        Me.LbLUnitIn.BackColor = System.Drawing.SystemColors.Control
        Me.LbLUnitIn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLUnitIn.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLUnitIn.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLUnitIn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLUnitIn.Location = New System.Drawing.Point(283, 97)
        Me.LbLUnitIn.Name = "LbLUnitIn"
        Me.LbLUnitIn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLUnitIn.Size = New System.Drawing.Size(58, 22)
        Me.LbLUnitIn.TabIndex = 115
        Me.LbLUnitIn.Text = "ton"
        Me.LbLUnitIn.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtMinWgtOUT
        '
        Me.txtMinWgtOUT.AcceptsReturn = True
        Me.txtMinWgtOUT.AutoSize = False
        Me.txtMinWgtOUT.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinWgtOUT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinWgtOUT.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtMinWgtOUT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinWgtOUT.Location = New System.Drawing.Point(192, 138)
        Me.txtMinWgtOUT.MaxLength = 0
        Me.txtMinWgtOUT.Name = "txtMinWgtOUT"
        Me.txtMinWgtOUT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinWgtOUT.Size = New System.Drawing.Size(58, 22)
        Me.txtMinWgtOUT.TabIndex = ciStatus_Before_IN_Threshold
        Me.txtMinWgtOUT.Text = "100"
        Me.txtMinWgtOUT.Visible = False
        '
        'cmbFilterLevel
        '
        Me.cmbFilterLevel.BackColor = System.Drawing.SystemColors.Window
        Me.cmbFilterLevel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbFilterLevel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFilterLevel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbFilterLevel.Location = New System.Drawing.Point(-25, 60)
        Me.cmbFilterLevel.Name = "cmbFilterLevel"
        Me.cmbFilterLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbFilterLevel.Size = New System.Drawing.Size(54, 24)
        Me.cmbFilterLevel.TabIndex = 110
        Me.cmbFilterLevel.Text = "5"
        Me.cmbFilterLevel.Visible = False
        '
        'txtMinPoints2
        '
        Me.txtMinPoints2.AcceptsReturn = True
        Me.txtMinPoints2.AutoSize = False
        Me.txtMinPoints2.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinPoints2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinPoints2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtMinPoints2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinPoints2.Location = New System.Drawing.Point(205, 164)
        Me.txtMinPoints2.MaxLength = 0
        Me.txtMinPoints2.Name = "txtMinPoints2"
        Me.txtMinPoints2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinPoints2.Size = New System.Drawing.Size(25, 22)
        Me.txtMinPoints2.TabIndex = 83
        Me.txtMinPoints2.Text = "10"
        Me.txtMinPoints2.Visible = False
        '
        'txtProcentOfMaxWeight
        '
        Me.txtProcentOfMaxWeight.AcceptsReturn = True
        Me.txtProcentOfMaxWeight.AutoSize = False
        Me.txtProcentOfMaxWeight.BackColor = System.Drawing.SystemColors.Window
        Me.txtProcentOfMaxWeight.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProcentOfMaxWeight.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtProcentOfMaxWeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProcentOfMaxWeight.Location = New System.Drawing.Point(-5, 133)
        Me.txtProcentOfMaxWeight.MaxLength = 0
        Me.txtProcentOfMaxWeight.Name = "txtProcentOfMaxWeight"
        Me.txtProcentOfMaxWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProcentOfMaxWeight.Size = New System.Drawing.Size(33, 22)
        Me.txtProcentOfMaxWeight.TabIndex = 82
        Me.txtProcentOfMaxWeight.Text = "20"
        Me.txtProcentOfMaxWeight.Visible = False
        '
        'txtMinWgtIN
        '
        Me.txtMinWgtIN.AcceptsReturn = True
        Me.txtMinWgtIN.AutoSize = False
        Me.txtMinWgtIN.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinWgtIN.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinWgtIN.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtMinWgtIN.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinWgtIN.Location = New System.Drawing.Point(221, 97)
        Me.txtMinWgtIN.MaxLength = 0
        Me.txtMinWgtIN.Name = "txtMinWgtIN"
        Me.txtMinWgtIN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinWgtIN.Size = New System.Drawing.Size(57, 22)
        Me.txtMinWgtIN.TabIndex = 81
        Me.txtMinWgtIN.Text = "200"
        '
        ' LbLMinWgtOut
        '
        Me.LbLMinWgtOut.BackColor = System.Drawing.SystemColors.Control
        Me.LbLMinWgtOut.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLMinWgtOut.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLMinWgtOut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLMinWgtOut.Location = New System.Drawing.Point(12, 138)
        Me.LbLMinWgtOut.Name = "LbLMinWgtOut"
        Me.LbLMinWgtOut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLMinWgtOut.Size = New System.Drawing.Size(174, 22)
        Me.LbLMinWgtOut.TabIndex = 112
        Me.LbLMinWgtOut.Text = "OUT Threshold"
        Me.LbLMinWgtOut.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LbLMinWgtOut.Visible = False
        '
        'lblMinPoints
        '
        Me.lblMinPoints.BackColor = System.Drawing.SystemColors.Control
        Me.lblMinPoints.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMinPoints.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinPoints.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMinPoints.Location = New System.Drawing.Point(-23, 108)
        Me.lblMinPoints.Name = "lblMinPoints"
        Me.lblMinPoints.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMinPoints.Size = New System.Drawing.Size(41, 32)
        Me.lblMinPoints.TabIndex = 86
        Me.lblMinPoints.Text = "Filter level:"
        Me.lblMinPoints.Visible = False
        '
        'lblProcentofMaxWeight
        '
        Me.lblProcentofMaxWeight.BackColor = System.Drawing.SystemColors.Control
        Me.lblProcentofMaxWeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProcentofMaxWeight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcentofMaxWeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProcentofMaxWeight.Location = New System.Drawing.Point(-62, 134)
        Me.lblProcentofMaxWeight.Name = "lblProcentofMaxWeight"
        Me.lblProcentofMaxWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProcentofMaxWeight.Size = New System.Drawing.Size(99, 17)
        Me.lblProcentofMaxWeight.TabIndex = 85
        Me.lblProcentofMaxWeight.Text = "%Deviation"
        Me.lblProcentofMaxWeight.Visible = False
        '
        'LblMinWeight
        '
        Me.LblMinWeight.BackColor = System.Drawing.SystemColors.Control
        Me.LblMinWeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMinWeight.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMinWeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblMinWeight.Location = New System.Drawing.Point(10, 97)
        Me.LblMinWeight.Name = "LblMinWeight"
        Me.LblMinWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblMinWeight.Size = New System.Drawing.Size(199, 27)
        Me.LblMinWeight.TabIndex = 84
        Me.LblMinWeight.Text = "Threshold"
        Me.LblMinWeight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CbxEffectiveRate
        '
        Me.CbxEffectiveRate.AllowDrop = True
        Me.CbxEffectiveRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbxEffectiveRate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbxEffectiveRate.Items.AddRange(New Object() {"17578", "8789", "5859", "4396"})
        Me.CbxEffectiveRate.Location = New System.Drawing.Point(134, 14)
        Me.CbxEffectiveRate.Name = "CbxEffectiveRate"
        Me.CbxEffectiveRate.Size = New System.Drawing.Size(104, 27)
        Me.CbxEffectiveRate.TabIndex = 133
        Me.CbxEffectiveRate.Visible = False
        '
        'LbLUnitSpeed
        '
        Me.LbLUnitSpeed.BackColor = System.Drawing.SystemColors.Control
        Me.LbLUnitSpeed.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLUnitSpeed.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLUnitSpeed.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLUnitSpeed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLUnitSpeed.Location = New System.Drawing.Point(240, 18)
        Me.LbLUnitSpeed.Name = "LbLUnitSpeed"
        Me.LbLUnitSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLUnitSpeed.Size = New System.Drawing.Size(cSR_Prm20_100, 22)
        Me.LbLUnitSpeed.TabIndex = 132
        Me.LbLUnitSpeed.Text = "readings/sec."
        Me.LbLUnitSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbLUnitSpeed.Visible = False
        '
        'GrCurrentReading
        '
        Me.GrCurrentReading.BackColor = System.Drawing.SystemColors.Control
        Me.GrCurrentReading.Controls.Add(Me.LbLSerialNumberD)
        Me.GrCurrentReading.Controls.Add(Me.LbLStability)
        Me.GrCurrentReading.Controls.Add(Me.LbLStabilityComments)
        Me.GrCurrentReading.Controls.Add(Me.GrLoopTime)
        Me.GrCurrentReading.Controls.Add(Me.GrPortName)
        Me.GrCurrentReading.Controls.Add(Me.LbLReadingCounter)
        Me.GrCurrentReading.Controls.Add(Me.LbLCounterD)
        Me.GrCurrentReading.Controls.Add(Me.LbLWeight2)
        Me.GrCurrentReading.Controls.Add(Me.LBLCurA2D)
        Me.GrCurrentReading.Controls.Add(Me.DLED_A2D)
        Me.GrCurrentReading.Controls.Add(Me.lblUnitNameWGT)
        Me.GrCurrentReading.Controls.Add(Me.DLED_Weight)
        Me.GrCurrentReading.Controls.Add(Me.LbLWeight)
        Me.GrCurrentReading.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrCurrentReading.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GrCurrentReading.Location = New System.Drawing.Point(12, 10)
        Me.GrCurrentReading.Name = "GrCurrentReading"
        Me.GrCurrentReading.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GrCurrentReading.Size = New System.Drawing.Size(804, 152)
        Me.GrCurrentReading.TabIndex = 82
        Me.GrCurrentReading.TabStop = False
        Me.GrCurrentReading.Text = " Current Reading "
        Me.GrCurrentReading.Visible = False
        '
        'LbLSerialNumberD
        '
        Me.LbLSerialNumberD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLSerialNumberD.Location = New System.Drawing.Point(461, 51)
        Me.LbLSerialNumberD.Name = "LbLSerialNumberD"
        Me.LbLSerialNumberD.Size = New System.Drawing.Size(143, 27)
        Me.LbLSerialNumberD.TabIndex = 104
        Me.LbLSerialNumberD.Text = "Ser.N"
        Me.LbLSerialNumberD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbLSerialNumberD.Visible = False
        '
        'LbLStability
        '
        Me.LbLStability.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLStability.Location = New System.Drawing.Point(460, 26)
        Me.LbLStability.Name = "LbLStability"
        Me.LbLStability.Size = New System.Drawing.Size(152, 25)
        Me.LbLStability.TabIndex = 102
        Me.LbLStability.Text = "Stability 100 %"
        Me.LbLStability.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbLStability.Visible = False
        '
        'LbLStabilityComments
        '
        Me.LbLStabilityComments.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLStabilityComments.Location = New System.Drawing.Point(458, 51)
        Me.LbLStabilityComments.Name = "LbLStabilityComments"
        Me.LbLStabilityComments.Size = New System.Drawing.Size(208, 27)
        Me.LbLStabilityComments.TabIndex = 103
        Me.LbLStabilityComments.Text = "(100% = Best Stability)"
        Me.LbLStabilityComments.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbLStabilityComments.Visible = False
        '
        'GrLoopTime
        '
        Me.GrLoopTime.Controls.Add(Me.LbLLoopTime_ms)
        Me.GrLoopTime.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.GrLoopTime.Location = New System.Drawing.Point(394, 97)
        Me.GrLoopTime.Name = "GrLoopTime"
        Me.GrLoopTime.Size = New System.Drawing.Size(130, 44)
        Me.GrLoopTime.TabIndex = 101
        Me.GrLoopTime.TabStop = False
        Me.GrLoopTime.Text = "Loop Time, (ms.)"
        Me.GrLoopTime.Visible = False
        '
        'LbLLoopTime_ms
        '
        Me.LbLLoopTime_ms.BackColor = System.Drawing.SystemColors.Control
        Me.LbLLoopTime_ms.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLLoopTime_ms.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLLoopTime_ms.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLLoopTime_ms.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLLoopTime_ms.Location = New System.Drawing.Point(24, 18)
        Me.LbLLoopTime_ms.Name = "LbLLoopTime_ms"
        Me.LbLLoopTime_ms.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLLoopTime_ms.Size = New System.Drawing.Size(73, 26)
        Me.LbLLoopTime_ms.TabIndex = 99
        Me.LbLLoopTime_ms.Text = "0"
        Me.LbLLoopTime_ms.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GrPortName
        '
        Me.GrPortName.Controls.Add(Me.LbLShortPortName)
        Me.GrPortName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrPortName.Location = New System.Drawing.Point(614, 14)
        Me.GrPortName.Name = "GrPortName"
        Me.GrPortName.Size = New System.Drawing.Size(178, 51)
        Me.GrPortName.TabIndex = cSR_Prm20_100
        Me.GrPortName.TabStop = False
        Me.GrPortName.Text = "Communication type"
        '
        'LbLShortPortName
        '
        Me.LbLShortPortName.BackColor = System.Drawing.SystemColors.Control
        Me.LbLShortPortName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLShortPortName.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLShortPortName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLShortPortName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLShortPortName.Location = New System.Drawing.Point(10, 23)
        Me.LbLShortPortName.Name = "LbLShortPortName"
        Me.LbLShortPortName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLShortPortName.Size = New System.Drawing.Size(158, 23)
        Me.LbLShortPortName.TabIndex = 99
        Me.LbLShortPortName.Text = "USB port COM254"
        Me.LbLShortPortName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        ' LbLReadingCounter
        '
        Me.LbLReadingCounter.BackColor = System.Drawing.SystemColors.Control
        Me.LbLReadingCounter.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLReadingCounter.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLReadingCounter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLReadingCounter.Location = New System.Drawing.Point(13, 115)
        Me.LbLReadingCounter.Name = "LbLReadingCounter"
        Me.LbLReadingCounter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLReadingCounter.Size = New System.Drawing.Size(210, 26)
        Me.LbLReadingCounter.TabIndex = 92
        Me.LbLReadingCounter.Text = "Reading Counter"
        Me.LbLReadingCounter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbLCounterD
        '
        Me.LbLCounterD.BackColor = System.Drawing.SystemColors.Control
        Me.LbLCounterD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLCounterD.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLCounterD.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLCounterD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLCounterD.Location = New System.Drawing.Point(230, 115)
        Me.LbLCounterD.Name = "LbLCounterD"
        Me.LbLCounterD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLCounterD.Size = New System.Drawing.Size(135, 23)
        Me.LbLCounterD.TabIndex = 91
        Me.LbLCounterD.Text = "0"
        Me.LbLCounterD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLWeight2
        '
        Me.LbLWeight2.BackColor = System.Drawing.SystemColors.Control
        Me.LbLWeight2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbLWeight2.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLWeight2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLWeight2.Location = New System.Drawing.Point(11, 29)
        Me.LbLWeight2.Name = "LbLWeight2"
        Me.LbLWeight2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbLWeight2.Size = New System.Drawing.Size(134, 66)
        Me.LbLWeight2.TabIndex = 88
        Me.LbLWeight2.Text = "Weight"
        Me.LbLWeight2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBLCurA2D
        '
        Me.LBLCurA2D.BackColor = System.Drawing.SystemColors.Control
        Me.LBLCurA2D.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBLCurA2D.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LBLCurA2D.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBLCurA2D.Location = New System.Drawing.Point(528, 106)
        Me.LBLCurA2D.Name = "LBLCurA2D"
        Me.LBLCurA2D.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBLCurA2D.Size = New System.Drawing.Size(79, 29)
        Me.LBLCurA2D.TabIndex = 86
        Me.LBLCurA2D.Text = " A / D"
        Me.LBLCurA2D.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DLED_A2D
        '
        Me.DLED_A2D.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DLED_A2D.BackColor = System.Drawing.Color.Black
        Me.DLED_A2D.Bevel.InnerBorder = True
        Me.DLED_A2D.Bevel.OutterBorder = True
        Me.DLED_A2D.Bevel.Style = NineRays.Win.Widgets.BevelStyle.Recessed
        Me.DLED_A2D.Digits.ActiveColor = System.Drawing.Color.Red
        Me.DLED_A2D.Digits.AntiAlias = True
        Me.DLED_A2D.Digits.DigitSpace = 4
        Me.DLED_A2D.Digits.InactiveColor = System.Drawing.Color.Black
        Me.DLED_A2D.Digits.SegmentSpace = 0
        Me.DLED_A2D.Digits.SegmentThickness = 4
        Me.DLED_A2D.Enabled = False
        Me.DLED_A2D.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.DLED_A2D.ForeColor = System.Drawing.Color.Black
        Me.DLED_A2D.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.DLED_A2D.Location = New System.Drawing.Point(610, 103)
        Me.DLED_A2D.Name = "DLED_A2D"
        Me.DLED_A2D.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.DLED_A2D.Size = New System.Drawing.Size(177, 35)
        Me.DLED_A2D.TabIndex = 84
        Me.DLED_A2D.Text = "7899543"
        '
        'lblUnitNameWGT
        '
        Me.lblUnitNameWGT.BackColor = System.Drawing.SystemColors.Control
        Me.lblUnitNameWGT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUnitNameWGT.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUnitNameWGT.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.lblUnitNameWGT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnitNameWGT.Location = New System.Drawing.Point(418, 51)
        Me.lblUnitNameWGT.Name = "lblUnitNameWGT"
        Me.lblUnitNameWGT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUnitNameWGT.Size = New System.Drawing.Size(66, 34)
        Me.lblUnitNameWGT.TabIndex = 41
        Me.lblUnitNameWGT.Text = "ton"
        Me.lblUnitNameWGT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DLED_Weight
        '
        Me.DLED_Weight.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DLED_Weight.BackColor = System.Drawing.Color.Black
        Me.DLED_Weight.Bevel.InnerBorder = True
        Me.DLED_Weight.Bevel.OutterBorder = True
        Me.DLED_Weight.Bevel.Style = NineRays.Win.Widgets.BevelStyle.Recessed
        Me.DLED_Weight.Digits.ActiveColor = System.Drawing.Color.GreenYellow
        Me.DLED_Weight.Digits.AntiAlias = True
        Me.DLED_Weight.Digits.DigitHeight = 48
        Me.DLED_Weight.Digits.DigitSpace = 5
        Me.DLED_Weight.Digits.DigitWidth = 20
        Me.DLED_Weight.Digits.InactiveColor = System.Drawing.Color.Black
        Me.DLED_Weight.Digits.SegmentThickness = 7
        Me.DLED_Weight.Enabled = False
        Me.DLED_Weight.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.DLED_Weight.ForeColor = System.Drawing.Color.Black
        Me.DLED_Weight.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.DLED_Weight.Location = New System.Drawing.Point(149, 22)
        Me.DLED_Weight.Name = "DLED_Weight"
        Me.DLED_Weight.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.DLED_Weight.Size = New System.Drawing.Size(261, 75)
        Me.DLED_Weight.TabIndex = 87
        Me.DLED_Weight.Text = "-7899.1234"
        '
        'LbLWeight
        '
        Me.LbLWeight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLWeight.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LbLWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLWeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbLWeight.Location = New System.Drawing.Point(150, 38)
        Me.LbLWeight.Name = "LbLWeight"
        Me.LbLWeight.Size = New System.Drawing.Size(256, 45)
        Me.LbLWeight.TabIndex = 97
        Me.LbLWeight.Text = csOverflow
        Me.LbLWeight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLWeight.Visible = False
        '
        'btnStart
        '
        Me.btnStart.Bevel.Style = NineRays.Win.Widgets.BevelStyle.Button
        Me.btnStart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnStart.Location = New System.Drawing.Point(26, 172)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.PushDepth = 3
        Me.btnStart.Shape = NineRays.Win.Widgets.ShapeKinds.Ellipse
        Me.btnStart.Size = New System.Drawing.Size(123, 68)
        Me.btnStart.TabIndex = 83
        Me.btnStart.Text = "Start      "
        '
        'btnStop
        '
        Me.btnStop.Bevel.Style = NineRays.Win.Widgets.BevelStyle.Button
        Me.btnStop.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStop.Enabled = False
        Me.btnStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnStop.Location = New System.Drawing.Point(694, 172)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Shape = NineRays.Win.Widgets.ShapeKinds.Octagon
        Me.btnStop.Size = New System.Drawing.Size(115, 68)
        Me.btnStop.TabIndex = 84
        Me.btnStop.Text = "Stop"
        '
        'ProgressBar0
        '
        Me.ProgressBar0.Bevel.Style = NineRays.Win.Widgets.BevelStyle.Button
        Me.ProgressBar0.EndColor = System.Drawing.Color.LightSkyBlue
        Me.ProgressBar0.Location = New System.Drawing.Point(17, 360)
        Me.ProgressBar0.Name = "ProgressBar0"
        Me.ProgressBar0.Size = New System.Drawing.Size(798, 23)
        Me.ProgressBar0.Smooth = True
        Me.ProgressBar0.TabIndex = 87
        Me.ProgressBar0.Visible = False
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuExit})
        '
        'MenuExit
        '
        Me.MenuExit.Index = 0
        Me.MenuExit.Text = "&Exit"
        '
        'LBLWork
        '
        Me.LBLWork.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LBLWork.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LBLWork.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LBLWork.ForeColor = System.Drawing.Color.RosyBrown
        Me.LBLWork.Location = New System.Drawing.Point(26, 313)
        Me.LBLWork.Name = "LBLWork"
        Me.LBLWork.Size = New System.Drawing.Size(70, 26)
        Me.LBLWork.TabIndex = 118
        Me.LBLWork.Text = "Work"
        Me.LBLWork.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LBLWork.Visible = False
        '
        'Cbx_Unit
        '
        Me.Cbx_Unit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Cbx_Unit.Items.AddRange(New Object() {"g", "kg", "ton", "oz", "lb"})
        Me.Cbx_Unit.Location = New System.Drawing.Point(832, 323)
        Me.Cbx_Unit.Name = "Cbx_Unit"
        Me.Cbx_Unit.Size = New System.Drawing.Size(56, 28)
        Me.Cbx_Unit.TabIndex = 119
        Me.Cbx_Unit.Text = "kg"
        Me.Cbx_Unit.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'Gr_Filters
        '
        Me.Gr_Filters.BackColor = System.Drawing.SystemColors.Control
        Me.Gr_Filters.Controls.Add(Me.LbLDecimatorD)
        Me.Gr_Filters.Controls.Add(Me.LbLDecimator)
        Me.Gr_Filters.Controls.Add(Me.ChkFilter2)
        Me.Gr_Filters.Controls.Add(Me.LbLFilter2D)
        Me.Gr_Filters.Controls.Add(Me.LbLFilter2)
        Me.Gr_Filters.Controls.Add(Me.LbLFilter1D)
        Me.Gr_Filters.Controls.Add(Me.LbLFilter1)
        Me.Gr_Filters.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Gr_Filters.Location = New System.Drawing.Point(518, 171)
        Me.Gr_Filters.Name = "Gr_Filters"
        Me.Gr_Filters.Size = New System.Drawing.Size(164, 175)
        Me.Gr_Filters.TabIndex = 127
        Me.Gr_Filters.TabStop = False
        Me.Gr_Filters.Text = "  Filters "
        '
        'LbLDecimatorD
        '
        Me.LbLDecimatorD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLDecimatorD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLDecimatorD.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LbLDecimatorD.Location = New System.Drawing.Point(101, 134)
        Me.LbLDecimatorD.Name = "LbLDecimatorD"
        Me.LbLDecimatorD.Size = New System.Drawing.Size(cSR_Prm20_50, 21)
        Me.LbLDecimatorD.TabIndex = 7
        Me.LbLDecimatorD.Text = "1000"
        Me.LbLDecimatorD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbLDecimator
        '
        Me.LbLDecimator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLDecimator.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LbLDecimator.Location = New System.Drawing.Point(11, 134)
        Me.LbLDecimator.Name = "LbLDecimator"
        Me.LbLDecimator.Size = New System.Drawing.Size(86, 21)
        Me.LbLDecimator.TabIndex = 6
        Me.LbLDecimator.Text = "Decimator"
        Me.LbLDecimator.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkFilter2
        '
        Me.ChkFilter2.Enabled = False
        Me.ChkFilter2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkFilter2.Location = New System.Drawing.Point(5, 65)
        Me.ChkFilter2.Name = "ChkFilter2"
        Me.ChkFilter2.Size = New System.Drawing.Size(140, 19)
        Me.ChkFilter2.TabIndex = 5
        Me.ChkFilter2.Text = "Filter2 is off"
        '
        'LbLFilter2D
        '
        Me.LbLFilter2D.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLFilter2D.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLFilter2D.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LbLFilter2D.Location = New System.Drawing.Point(101, 97)
        Me.LbLFilter2D.Name = "LbLFilter2D"
        Me.LbLFilter2D.Size = New System.Drawing.Size(cSR_Prm20_50, 21)
        Me.LbLFilter2D.TabIndex = 3
        Me.LbLFilter2D.Text = "100"
        Me.LbLFilter2D.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbLFilter2
        '
        Me.LbLFilter2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLFilter2.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LbLFilter2.Location = New System.Drawing.Point(10, 97)
        Me.LbLFilter2.Name = "LbLFilter2"
        Me.LbLFilter2.Size = New System.Drawing.Size(87, 21)
        Me.LbLFilter2.TabIndex = 2
        Me.LbLFilter2.Text = "Filter2"
        Me.LbLFilter2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbLFilter1D
        '
        Me.LbLFilter1D.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLFilter1D.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLFilter1D.Location = New System.Drawing.Point(101, 27)
        Me.LbLFilter1D.Name = "LbLFilter1D"
        Me.LbLFilter1D.Size = New System.Drawing.Size(cSR_Prm20_50, 18)
        Me.LbLFilter1D.TabIndex = 1
        Me.LbLFilter1D.Text = "100"
        Me.LbLFilter1D.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbLFilter1
        '
        Me.LbLFilter1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLFilter1.Location = New System.Drawing.Point(32, 28)
        Me.LbLFilter1.Name = "LbLFilter1"
        Me.LbLFilter1.Size = New System.Drawing.Size(65, 18)
        Me.LbLFilter1.TabIndex = 0
        Me.LbLFilter1.Text = "Filter1"
        Me.LbLFilter1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbLErrorMessage
        '
        Me.LbLErrorMessage.BackColor = System.Drawing.SystemColors.Control
        Me.LbLErrorMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLErrorMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLErrorMessage.Location = New System.Drawing.Point(17, 383)
        Me.LbLErrorMessage.Name = "LbLErrorMessage"
        Me.LbLErrorMessage.Size = New System.Drawing.Size(798, 32)
        Me.LbLErrorMessage.TabIndex = 128
        Me.LbLErrorMessage.Text = "Err"
        Me.LbLErrorMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '  ProgressBar_0
        '
        Me.ProgressBar_0.Location = New System.Drawing.Point(326, 365)
        Me.ProgressBar_0.Maximum = 10000
        Me.ProgressBar_0.Name = "ProgressBar_0"
        Me.ProgressBar_0.Size = New System.Drawing.Size(120, 13)
        Me.ProgressBar_0.Step = 1
        Me.ProgressBar_0.TabIndex = 136
        Me.ProgressBar_0.Value = 234
        '
        'LblWelcome
        '
        Me.LblWelcome.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblWelcome.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblWelcome.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LblWelcome.ForeColor = System.Drawing.Color.RosyBrown
        Me.LblWelcome.Location = New System.Drawing.Point(740, 203)
        Me.LblWelcome.Name = "LblWelcome"
        Me.LblWelcome.Size = New System.Drawing.Size(158, 27)
        Me.LblWelcome.TabIndex = 137
        Me.LblWelcome.Text = "Work"
        Me.LblWelcome.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblWelcome.Visible = False
        '
        'btnSuspendResume
        '
        Me.btnSuspendResume.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnSuspendResume.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnSuspendResume.Location = New System.Drawing.Point(712, 285)
        Me.btnSuspendResume.Name = "btnSuspendResume"
        Me.btnSuspendResume.Size = New System.Drawing.Size(91, 33)
        Me.btnSuspendResume.TabIndex = 138
        Me.btnSuspendResume.Text = csSuspend
        Me.btnSuspendResume.Visible = False
        '
        'GrUsersNotes
        '
        Me.GrUsersNotes.BackColor = System.Drawing.SystemColors.Control
        Me.GrUsersNotes.Controls.Add(Me.btnRetryUsersNotes)
        Me.GrUsersNotes.Controls.Add(Me.txtUsersNote)
        Me.GrUsersNotes.Location = New System.Drawing.Point(156, 282)
        Me.GrUsersNotes.Name = "GrUsersNotes"
        Me.GrUsersNotes.Size = New System.Drawing.Size(354, 57)
        Me.GrUsersNotes.TabIndex = 145
        Me.GrUsersNotes.TabStop = False
        Me.GrUsersNotes.Text = "User's Notes"
        '
        'btnRetryUsersNotes
        '
        Me.btnRetryUsersNotes.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnRetryUsersNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnRetryUsersNotes.Location = New System.Drawing.Point(258, 23)
        Me.btnRetryUsersNotes.Name = "btnRetryUsersNotes"
        Me.btnRetryUsersNotes.Size = New System.Drawing.Size(82, 32)
        Me.btnRetryUsersNotes.TabIndex = 141
        Me.btnRetryUsersNotes.Text = "Reread"
        '
        'txtUsersNote
        '
        Me.txtUsersNote.AcceptsReturn = True
        Me.txtUsersNote.AutoSize = False
        Me.txtUsersNote.BackColor = System.Drawing.SystemColors.Window
        Me.txtUsersNote.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUsersNote.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtUsersNote.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUsersNote.Location = New System.Drawing.Point(12, 23)
        Me.txtUsersNote.MaxLength = 0
        Me.txtUsersNote.Name = "txtUsersNote"
        Me.txtUsersNote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUsersNote.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtUsersNote.Size = New System.Drawing.Size(236, 28)
        Me.txtUsersNote.TabIndex = 116
        Me.txtUsersNote.Text = "Type here your notes"
        '
        'clstPorts
        '
        Me.clstPorts.AccessibleDescription = "Checked ListBox to display the 4 main COM ports."
        Me.clstPorts.AccessibleName = "ComPorts CheckedListBox"
        Me.clstPorts.Enabled = False
        Me.clstPorts.Location = New System.Drawing.Point(840, 28)
        Me.clstPorts.Name = "clstPorts"
        Me.clstPorts.Size = New System.Drawing.Size(53, 55)
        Me.clstPorts.TabIndex = 88
        Me.clstPorts.TabStop = False
        Me.clstPorts.Visible = False
        '
        'txtWork
        '
        Me.txtWork.AcceptsReturn = True
        Me.txtWork.AutoSize = False
        Me.txtWork.BackColor = System.Drawing.SystemColors.Window
        Me.txtWork.ContextMenu = Me.CMnuSave2BrdEffectRate
        Me.txtWork.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWork.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtWork.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWork.Location = New System.Drawing.Point(1, 301)
        Me.txtWork.MaxLength = 6
        Me.txtWork.Name = "txtWork"
        Me.txtWork.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWork.Size = New System.Drawing.Size(30, 22)
        Me.txtWork.TabIndex = 147
        Me.txtWork.Text = "0"
        Me.txtWork.Visible = False
        '
        'GrBoardParameters
        '
        Me.GrBoardParameters.BackColor = System.Drawing.SystemColors.Control
        Me.GrBoardParameters.Controls.Add(Me.btnRetry)
        Me.GrBoardParameters.Controls.Add(Me.btnOKSave2Board)
        Me.GrBoardParameters.Controls.Add(Me.Label4)
        Me.GrBoardParameters.Controls.Add(Me.Label1)
        Me.GrBoardParameters.Controls.Add(Me.txtDelayAfterLine)
        Me.GrBoardParameters.Controls.Add(Me.LbLDelayAfterLine)
        Me.GrBoardParameters.Controls.Add(Me.txtBlockSize)
        Me.GrBoardParameters.Controls.Add(Me.LbLBlockSize)
        Me.GrBoardParameters.Location = New System.Drawing.Point(156, 268)
        Me.GrBoardParameters.Name = "GrBoardParameters"
        Me.GrBoardParameters.Size = New System.Drawing.Size(355, 78)
        Me.GrBoardParameters.TabIndex = 148
        Me.GrBoardParameters.TabStop = False
        Me.GrBoardParameters.Text = "Board Parameters"
        '
        'btnRetry
        '
        Me.btnRetry.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnRetry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnRetry.Location = New System.Drawing.Point(265, 13)
        Me.btnRetry.Name = "btnRetry"
        Me.btnRetry.Size = New System.Drawing.Size(81, 27)
        Me.btnRetry.TabIndex = 140
        Me.btnRetry.Text = "Reread"
        '
        'btnOKSave2Board
        '
        Me.btnOKSave2Board.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnOKSave2Board.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnOKSave2Board.Location = New System.Drawing.Point(266, 46)
        Me.btnOKSave2Board.Name = "btnOKSave2Board"
        Me.btnOKSave2Board.Size = New System.Drawing.Size(80, 28)
        Me.btnOKSave2Board.TabIndex = 139
        Me.btnOKSave2Board.Text = "OK"
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label4.Location = New System.Drawing.Point(221, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 17)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "ms."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.Location = New System.Drawing.Point(202, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 22)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "lines"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDelayAfterLine
        '
        Me.txtDelayAfterLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtDelayAfterLine.Location = New System.Drawing.Point(178, 46)
        Me.txtDelayAfterLine.Name = "txtDelayAfterLine"
        Me.txtDelayAfterLine.Size = New System.Drawing.Size(44, 24)
        Me.txtDelayAfterLine.TabIndex = 29
        Me.txtDelayAfterLine.Text = "919"
        '
        'LbLDelayAfterLine
        '
        Me.LbLDelayAfterLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLDelayAfterLine.Location = New System.Drawing.Point(14, 51)
        Me.LbLDelayAfterLine.Name = "LbLDelayAfterLine"
        Me.LbLDelayAfterLine.Size = New System.Drawing.Size(161, 19)
        Me.LbLDelayAfterLine.TabIndex = 28
        Me.LbLDelayAfterLine.Text = "Delay After Line"
        '
        'txtBlockSize
        '
        Me.txtBlockSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtBlockSize.Location = New System.Drawing.Point(144, 14)
        Me.txtBlockSize.Name = "txtBlockSize"
        Me.txtBlockSize.Size = New System.Drawing.Size(58, 24)
        Me.txtBlockSize.TabIndex = 27
        Me.txtBlockSize.Text = "904"
        '
        'LbLBlockSize
        '
        Me.LbLBlockSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLBlockSize.Location = New System.Drawing.Point(24, 22)
        Me.LbLBlockSize.Name = "LbLBlockSize"
        Me.LbLBlockSize.Size = New System.Drawing.Size(110, 18)
        Me.LbLBlockSize.TabIndex = 26
        Me.LbLBlockSize.Text = "Block Size"
        '
        ' TimerMainLoop
        '
        Me.TimerMainLoop.Interval = 200
        '
        'A2d_Weight
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(830, 425)
        Me.Controls.Add(Me.GrBoardParameters)
        Me.Controls.Add(Me.fraParameters)
        Me.Controls.Add(Me.txtWork)
        Me.Controls.Add(Me.GrCurrentReading)
        Me.Controls.Add(Me.btnSuspendResume)
        Me.Controls.Add(Me.LblWelcome)
        Me.Controls.Add(Me.ProgressBar_0)
        Me.Controls.Add(Me.LbLErrorMessage)
        Me.Controls.Add(Me.Gr_Filters)
        Me.Controls.Add(Me.Cbx_Unit)
        Me.Controls.Add(Me.LBLWork)
        Me.Controls.Add(Me.clstPorts)
        Me.Controls.Add(Me.ProgressBar0)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.GrUsersNotes)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "A2d_Weight"
        Me.Text = "ELRELIO-WIM-SEARCH-FILTERSs"
        Me.fraParameters.ResumeLayout(False)
        Me.GrCurrentReading.ResumeLayout(False)
        Me.GrLoopTime.ResumeLayout(False)
        Me.GrPortName.ResumeLayout(False)
        Me.Gr_Filters.ResumeLayout(False)
        Me.GrUsersNotes.ResumeLayout(False)
        Me.GrBoardParameters.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
