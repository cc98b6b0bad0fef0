Partial Class FrmFind_Best_Filters
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GrFiltering As System.Windows.Forms.GroupBox
    Friend WithEvents LbLFilter1 As System.Windows.Forms.Label
    Friend WithEvents LbLFilter2 As System.Windows.Forms.Label
    Friend WithEvents txtFilter1 As System.Windows.Forms.TextBox
    Friend WithEvents txtFilter2 As System.Windows.Forms.TextBox
    Friend WithEvents LbLDecimator As System.Windows.Forms.Label
    Friend WithEvents txtDecimator As System.Windows.Forms.TextBox
    Friend WithEvents btnRead As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents TimerStart As System.Windows.Forms.Timer
    Friend WithEvents LbLErrorMessage As System.Windows.Forms.Label
    Friend WithEvents btnSaveToBoard As System.Windows.Forms.Button
    Friend WithEvents BtnSwitch_Window As System.Windows.Forms.Button
    Friend WithEvents TimerFlash As System.Windows.Forms.Timer
    Friend WithEvents GrShowGraph As System.Windows.Forms.GroupBox
    Friend WithEvents btnShow As System.Windows.Forms.Button
    Friend WithEvents ChkDoFullFile As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmFind_Best_Filters))
        Me.GrFiltering = New System.Windows.Forms.GroupBox
        Me.btnSaveToBoard = New System.Windows.Forms.Button
        Me.LbLFilter1 = New System.Windows.Forms.Label
        Me.LbLFilter2 = New System.Windows.Forms.Label
        Me.txtFilter1 = New System.Windows.Forms.TextBox
        Me.txtFilter2 = New System.Windows.Forms.TextBox
        Me.LbLDecimator = New System.Windows.Forms.Label
        Me.txtDecimator = New System.Windows.Forms.TextBox
        Me.btnRead = New System.Windows.Forms.Button
        Me.LbLErrorMessage = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.TimerStart = New System.Windows.Forms.Timer(Me.components)
        Me.BtnSwitch_Window = New System.Windows.Forms.Button
        Me.TimerFlash = New System.Windows.Forms.Timer(Me.components)
        Me.GrShowGraph = New System.Windows.Forms.GroupBox
        Me.ChkDoFullFile = New System.Windows.Forms.CheckBox
        Me.btnShow = New System.Windows.Forms.Button
        Me.GrFiltering.SuspendLayout()
        Me.GrShowGraph.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrFiltering
        '
        Me.GrFiltering.BackColor = System.Drawing.SystemColors.Control
        Me.GrFiltering.Controls.Add(Me.btnSaveToBoard)
        Me.GrFiltering.Controls.Add(Me.LbLFilter1)
        Me.GrFiltering.Controls.Add(Me.LbLFilter2)
        Me.GrFiltering.Controls.Add(Me.txtFilter1)
        Me.GrFiltering.Controls.Add(Me.txtFilter2)
        Me.GrFiltering.Controls.Add(Me.LbLDecimator)
        Me.GrFiltering.Controls.Add(Me.txtDecimator)
        Me.GrFiltering.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrFiltering.Location = New System.Drawing.Point(9, 10)
        Me.GrFiltering.Name = "GrFiltering"
        Me.GrFiltering.Size = New System.Drawing.Size(173, 118)
        Me.GrFiltering.TabIndex = 110
        Me.GrFiltering.TabStop = False
        Me.GrFiltering.Text = "Filtering"
        '
        'btnSaveToBoard
        '
        Me.btnSaveToBoard.BackColor = System.Drawing.Color.Red
        Me.btnSaveToBoard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnSaveToBoard.Location = New System.Drawing.Point(5, 32)
        Me.btnSaveToBoard.Name = "btnSaveToBoard"
        Me.btnSaveToBoard.Size = New System.Drawing.Size(48, 72)
        Me.btnSaveToBoard.TabIndex = 118
        Me.btnSaveToBoard.Text = "Save to Board"
        Me.btnSaveToBoard.Visible = False
        '
        'LbLFilter1
        '
        Me.LbLFilter1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLFilter1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLFilter1.Location = New System.Drawing.Point(77, 25)
        Me.LbLFilter1.Name = "LbLFilter1"
        Me.LbLFilter1.Size = New System.Drawing.Size(40, 12)
        Me.LbLFilter1.TabIndex = 109
        Me.LbLFilter1.Text = "Filter1"
        Me.LbLFilter1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LbLFilter2
        '
        Me.LbLFilter2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLFilter2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLFilter2.Location = New System.Drawing.Point(49, 58)
        Me.LbLFilter2.Name = "LbLFilter2"
        Me.LbLFilter2.Size = New System.Drawing.Size(65, 12)
        Me.LbLFilter2.TabIndex = 108
        Me.LbLFilter2.Text = "Filter2"
        Me.LbLFilter2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFilter1
        '
        Me.txtFilter1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtFilter1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtFilter1.Location = New System.Drawing.Point(124, 17)
        Me.txtFilter1.Name = "txtFilter1"
        Me.txtFilter1.Size = New System.Drawing.Size(40, 22)
        Me.txtFilter1.TabIndex = 107
        Me.txtFilter1.Text = "2"
        '
        'txtFilter2
        '
        Me.txtFilter2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtFilter2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtFilter2.Location = New System.Drawing.Point(123, 50)
        Me.txtFilter2.Name = "txtFilter2"
        Me.txtFilter2.Size = New System.Drawing.Size(40, 22)
        Me.txtFilter2.TabIndex = 106
        Me.txtFilter2.Text = "2"
        '
        'LbLDecimator
        '
        Me.LbLDecimator.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LbLDecimator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLDecimator.Location = New System.Drawing.Point(44, 86)
        Me.LbLDecimator.Name = "LbLDecimator"
        Me.LbLDecimator.Size = New System.Drawing.Size(67, 16)
        Me.LbLDecimator.TabIndex = 101
        Me.LbLDecimator.Text = "Decimator"
        Me.LbLDecimator.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDecimator
        '
        Me.txtDecimator.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtDecimator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtDecimator.Location = New System.Drawing.Point(123, 83)
        Me.txtDecimator.Name = "txtDecimator"
        Me.txtDecimator.Size = New System.Drawing.Size(39, 22)
        Me.txtDecimator.TabIndex = 100
        Me.txtDecimator.Text = "2"
        '
        'btnRead
        '
        Me.btnRead.Location = New System.Drawing.Point(248, 136)
        Me.btnRead.Name = "btnRead"
        Me.btnRead.Size = New System.Drawing.Size(57, 23)
        Me.btnRead.TabIndex = 111
        Me.btnRead.Text = "Read"
        Me.btnRead.Visible = False
        '
        'LbLErrorMessage
        '
        Me.LbLErrorMessage.BackColor = System.Drawing.SystemColors.Control
        Me.LbLErrorMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLErrorMessage.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLErrorMessage.ForeColor = System.Drawing.Color.Red
        Me.LbLErrorMessage.Location = New System.Drawing.Point(8, 136)
        Me.LbLErrorMessage.Name = "LbLErrorMessage"
        Me.LbLErrorMessage.Size = New System.Drawing.Size(296, 40)
        Me.LbLErrorMessage.TabIndex = 114
        Me.LbLErrorMessage.Text = "Wait please..."
        Me.LbLErrorMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 178)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(296, 16)
        Me.ProgressBar1.TabIndex = 115
        '
        'BtnSwitch_Window
        '
        Me.BtnSwitch_Window.Location = New System.Drawing.Point(8, 128)
        Me.BtnSwitch_Window.Name = "BtnSwitch_Window"
        Me.BtnSwitch_Window.Size = New System.Drawing.Size(88, 23)
        Me.BtnSwitch_Window.TabIndex = 116
        Me.BtnSwitch_Window.Text = "Switch Window"
        Me.BtnSwitch_Window.Visible = False
        '
        'TimerFlash
        '
        Me.TimerFlash.Enabled = True
        Me.TimerFlash.Interval = 200
        '
        'GrShowGraph
        '
        Me.GrShowGraph.BackColor = System.Drawing.SystemColors.Control
        Me.GrShowGraph.Controls.Add(Me.ChkDoFullFile)
        Me.GrShowGraph.Controls.Add(Me.btnShow)
        Me.GrShowGraph.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrShowGraph.Location = New System.Drawing.Point(186, 10)
        Me.GrShowGraph.Name = "GrShowGraph"
        Me.GrShowGraph.Size = New System.Drawing.Size(124, 118)
        Me.GrShowGraph.TabIndex = 117
        Me.GrShowGraph.TabStop = False
        Me.GrShowGraph.Text = "Show Graph"
        '
        'ChkDoFullFile
        '
        Me.ChkDoFullFile.Enabled = False
        Me.ChkDoFullFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkDoFullFile.Location = New System.Drawing.Point(10, 90)
        Me.ChkDoFullFile.Name = "ChkDoFullFile"
        Me.ChkDoFullFile.Size = New System.Drawing.Size(107, 18)
        Me.ChkDoFullFile.TabIndex = 115
        Me.ChkDoFullFile.Text = "Show Full File"
        '
        'btnShow
        '
        Me.btnShow.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnShow.CausesValidation = False
        Me.btnShow.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnShow.Enabled = False
        Me.btnShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnShow.Location = New System.Drawing.Point(31, 27)
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Size = New System.Drawing.Size(64, 56)
        Me.btnShow.TabIndex = 113
        Me.btnShow.Text = "Show"
        '
        'FrmFind_Best_Filters
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(314, 200)
        Me.Controls.Add(Me.GrShowGraph)
        Me.Controls.Add(Me.BtnSwitch_Window)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnRead)
        Me.Controls.Add(Me.GrFiltering)
        Me.Controls.Add(Me.LbLErrorMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FrmFind_Best_Filters"
        Me.Text = "Find Best Filters"
        Me.GrFiltering.ResumeLayout(False)
        Me.GrShowGraph.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
