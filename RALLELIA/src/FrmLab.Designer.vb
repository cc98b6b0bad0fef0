Partial Class FrmLab
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents GrLastSummery As System.Windows.Forms.GroupBox
    Friend WithEvents LbLLastCapLLast As System.Windows.Forms.Label
    Friend WithEvents LbLAverageLastLast As System.Windows.Forms.Label
    Friend WithEvents LbLPcentLastLast As System.Windows.Forms.Label
    Friend WithEvents LbLItemsLastLast As System.Windows.Forms.Label
    Friend WithEvents LbLUnderCapLLast As System.Windows.Forms.Label
    Friend WithEvents LbLAverageUnderLast As System.Windows.Forms.Label
    Friend WithEvents LbLPcentUnderLast As System.Windows.Forms.Label
    Friend WithEvents LbLItemsUnderLast As System.Windows.Forms.Label
    Friend WithEvents LbLOverCapLLast As System.Windows.Forms.Label
    Friend WithEvents LbLAverageOverLast As System.Windows.Forms.Label
    Friend WithEvents LbLPcentOverLast As System.Windows.Forms.Label
    Friend WithEvents LbLItemsOverLast As System.Windows.Forms.Label
    Friend WithEvents LbLFailCapLLast As System.Windows.Forms.Label
    Friend WithEvents LbLAverageFailLast As System.Windows.Forms.Label
    Friend WithEvents LbLPcentFailLast As System.Windows.Forms.Label
    Friend WithEvents LbLItemsFailLast As System.Windows.Forms.Label
    Friend WithEvents LbLPassCapLLast As System.Windows.Forms.Label
    Friend WithEvents LbLAveragePassLast As System.Windows.Forms.Label
    Friend WithEvents LbLPcentPassLast As System.Windows.Forms.Label
    Friend WithEvents LbLItemsPassLast As System.Windows.Forms.Label
    Friend WithEvents LbLAverageCapULast As System.Windows.Forms.Label
    Friend WithEvents LbLPcentCapULast As System.Windows.Forms.Label
    Friend WithEvents LbLItemsCapULast As System.Windows.Forms.Label
    Friend WithEvents btnClearLastSummery As System.Windows.Forms.Button
    Friend WithEvents GrGraph As System.Windows.Forms.GroupBox
    Friend WithEvents LevelBar1 As NineRays.Win.Widgets.LevelBar
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GrLastSummery = New System.Windows.Forms.GroupBox()
        Me.LbLLastCapLLast = New System.Windows.Forms.Label()
        Me.LbLAverageLastLast = New System.Windows.Forms.Label()
        Me.LbLPcentLastLast = New System.Windows.Forms.Label()
        Me.LbLItemsLastLast = New System.Windows.Forms.Label()
        Me.LbLUnderCapLLast = New System.Windows.Forms.Label()
        Me.LbLAverageUnderLast = New System.Windows.Forms.Label()
        Me.LbLPcentUnderLast = New System.Windows.Forms.Label()
        Me.LbLItemsUnderLast = New System.Windows.Forms.Label()
        Me.LbLOverCapLLast = New System.Windows.Forms.Label()
        Me.LbLAverageOverLast = New System.Windows.Forms.Label()
        Me.LbLPcentOverLast = New System.Windows.Forms.Label()
        Me.LbLItemsOverLast = New System.Windows.Forms.Label()
        Me.LbLFailCapLLast = New System.Windows.Forms.Label()
        Me.LbLAverageFailLast = New System.Windows.Forms.Label()
        Me.LbLPcentFailLast = New System.Windows.Forms.Label()
        Me.LbLItemsFailLast = New System.Windows.Forms.Label()
        Me.LbLPassCapLLast = New System.Windows.Forms.Label()
        Me.LbLAveragePassLast = New System.Windows.Forms.Label()
        Me.LbLPcentPassLast = New System.Windows.Forms.Label()
        Me.LbLItemsPassLast = New System.Windows.Forms.Label()
        Me.LbLAverageCapULast = New System.Windows.Forms.Label()
        Me.LbLPcentCapULast = New System.Windows.Forms.Label()
        Me.LbLItemsCapULast = New System.Windows.Forms.Label()
        Me.btnClearLastSummery = New System.Windows.Forms.Button()
        Me.GrGraph = New System.Windows.Forms.GroupBox()
        Me.LevelBar1 = New NineRays.Win.Widgets.LevelBar()
        Me.GrLastSummery.SuspendLayout()
        Me.GrGraph.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrLastSummery
        '
        Me.GrLastSummery.BackColor = System.Drawing.SystemColors.ControlDark
        Me.GrLastSummery.Controls.Add(Me.LbLLastCapLLast)
        Me.GrLastSummery.Controls.Add(Me.LbLAverageLastLast)
        Me.GrLastSummery.Controls.Add(Me.LbLPcentLastLast)
        Me.GrLastSummery.Controls.Add(Me.LbLItemsLastLast)
        Me.GrLastSummery.Controls.Add(Me.LbLUnderCapLLast)
        Me.GrLastSummery.Controls.Add(Me.LbLAverageUnderLast)
        Me.GrLastSummery.Controls.Add(Me.LbLPcentUnderLast)
        Me.GrLastSummery.Controls.Add(Me.LbLItemsUnderLast)
        Me.GrLastSummery.Controls.Add(Me.LbLOverCapLLast)
        Me.GrLastSummery.Controls.Add(Me.LbLAverageOverLast)
        Me.GrLastSummery.Controls.Add(Me.LbLPcentOverLast)
        Me.GrLastSummery.Controls.Add(Me.LbLItemsOverLast)
        Me.GrLastSummery.Controls.Add(Me.LbLFailCapLLast)
        Me.GrLastSummery.Controls.Add(Me.LbLAverageFailLast)
        Me.GrLastSummery.Controls.Add(Me.LbLPcentFailLast)
        Me.GrLastSummery.Controls.Add(Me.LbLItemsFailLast)
        Me.GrLastSummery.Controls.Add(Me.LbLPassCapLLast)
        Me.GrLastSummery.Controls.Add(Me.LbLAveragePassLast)
        Me.GrLastSummery.Controls.Add(Me.LbLPcentPassLast)
        Me.GrLastSummery.Controls.Add(Me.LbLItemsPassLast)
        Me.GrLastSummery.Controls.Add(Me.LbLAverageCapULast)
        Me.GrLastSummery.Controls.Add(Me.LbLPcentCapULast)
        Me.GrLastSummery.Controls.Add(Me.LbLItemsCapULast)
        Me.GrLastSummery.Controls.Add(Me.btnClearLastSummery)
        Me.GrLastSummery.Location = New System.Drawing.Point(23, 17)
        Me.GrLastSummery.Name = "GrLastSummery"
        Me.GrLastSummery.Size = New System.Drawing.Size(200, 144)
        Me.GrLastSummery.TabIndex = 158
        Me.GrLastSummery.TabStop = False
        Me.GrLastSummery.Text = "Last Summery"
        '
        'LbLLastCapLLast
        '
        Me.LbLLastCapLLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLLastCapLLast.Location = New System.Drawing.Point(12, 120)
        Me.LbLLastCapLLast.Name = "LbLLastCapLLast"
        Me.LbLLastCapLLast.Size = New System.Drawing.Size(43, 15)
        Me.LbLLastCapLLast.TabIndex = 25
        Me.LbLLastCapLLast.Text = "Last:"
        '
        'LbLAverageLastLast
        '
        Me.LbLAverageLastLast.BackColor = System.Drawing.Color.Black
        Me.LbLAverageLastLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAverageLastLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAverageLastLast.ForeColor = System.Drawing.Color.White
        Me.LbLAverageLastLast.Location = New System.Drawing.Point(138, 120)
        Me.LbLAverageLastLast.Name = "LbLAverageLastLast"
        Me.LbLAverageLastLast.Size = New System.Drawing.Size(50, 15)
        Me.LbLAverageLastLast.TabIndex = 24
        Me.LbLAverageLastLast.Text = "0"
        Me.LbLAverageLastLast.Visible = False
        '
        'LbLPcentLastLast
        '
        Me.LbLPcentLastLast.BackColor = System.Drawing.Color.Black
        Me.LbLPcentLastLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLPcentLastLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLPcentLastLast.ForeColor = System.Drawing.Color.White
        Me.LbLPcentLastLast.Location = New System.Drawing.Point(104, 120)
        Me.LbLPcentLastLast.Name = "LbLPcentLastLast"
        Me.LbLPcentLastLast.Size = New System.Drawing.Size(28, 15)
        Me.LbLPcentLastLast.TabIndex = 23
        Me.LbLPcentLastLast.Text = "0"
        Me.LbLPcentLastLast.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLPcentLastLast.Visible = False
        '
        'LbLItemsLastLast
        '
        Me.LbLItemsLastLast.BackColor = System.Drawing.Color.Black
        Me.LbLItemsLastLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLItemsLastLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLItemsLastLast.ForeColor = System.Drawing.Color.White
        Me.LbLItemsLastLast.Location = New System.Drawing.Point(64, 120)
        Me.LbLItemsLastLast.Name = "LbLItemsLastLast"
        Me.LbLItemsLastLast.Size = New System.Drawing.Size(36, 15)
        Me.LbLItemsLastLast.TabIndex = 22
        Me.LbLItemsLastLast.Text = "0"
        '
        'LbLUnderCapLLast
        '
        Me.LbLUnderCapLLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLUnderCapLLast.Location = New System.Drawing.Point(12, 101)
        Me.LbLUnderCapLLast.Name = "LbLUnderCapLLast"
        Me.LbLUnderCapLLast.Size = New System.Drawing.Size(43, 15)
        Me.LbLUnderCapLLast.TabIndex = 21
        Me.LbLUnderCapLLast.Text = "Under:"
        '
        'LbLAverageUnderLast
        '
        Me.LbLAverageUnderLast.BackColor = System.Drawing.Color.Red
        Me.LbLAverageUnderLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAverageUnderLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAverageUnderLast.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LbLAverageUnderLast.Location = New System.Drawing.Point(138, 101)
        Me.LbLAverageUnderLast.Name = "LbLAverageUnderLast"
        Me.LbLAverageUnderLast.Size = New System.Drawing.Size(50, 15)
        Me.LbLAverageUnderLast.TabIndex = 20
        Me.LbLAverageUnderLast.Text = "0"
        '
        'LbLPcentUnderLast
        '
        Me.LbLPcentUnderLast.BackColor = System.Drawing.Color.Red
        Me.LbLPcentUnderLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLPcentUnderLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLPcentUnderLast.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LbLPcentUnderLast.Location = New System.Drawing.Point(104, 101)
        Me.LbLPcentUnderLast.Name = "LbLPcentUnderLast"
        Me.LbLPcentUnderLast.Size = New System.Drawing.Size(28, 15)
        Me.LbLPcentUnderLast.TabIndex = 19
        Me.LbLPcentUnderLast.Text = "0"
        Me.LbLPcentUnderLast.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLItemsUnderLast
        '
        Me.LbLItemsUnderLast.BackColor = System.Drawing.Color.Red
        Me.LbLItemsUnderLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLItemsUnderLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLItemsUnderLast.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LbLItemsUnderLast.Location = New System.Drawing.Point(64, 101)
        Me.LbLItemsUnderLast.Name = "LbLItemsUnderLast"
        Me.LbLItemsUnderLast.Size = New System.Drawing.Size(36, 15)
        Me.LbLItemsUnderLast.TabIndex = 18
        Me.LbLItemsUnderLast.Text = "0"
        '
        'LbLOverCapLLast
        '
        Me.LbLOverCapLLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLOverCapLLast.Location = New System.Drawing.Point(12, 83)
        Me.LbLOverCapLLast.Name = "LbLOverCapLLast"
        Me.LbLOverCapLLast.Size = New System.Drawing.Size(43, 15)
        Me.LbLOverCapLLast.TabIndex = 17
        Me.LbLOverCapLLast.Text = "Over:"
        '
        'LbLAverageOverLast
        '
        Me.LbLAverageOverLast.BackColor = System.Drawing.Color.Red
        Me.LbLAverageOverLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAverageOverLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAverageOverLast.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LbLAverageOverLast.Location = New System.Drawing.Point(138, 83)
        Me.LbLAverageOverLast.Name = "LbLAverageOverLast"
        Me.LbLAverageOverLast.Size = New System.Drawing.Size(50, 15)
        Me.LbLAverageOverLast.TabIndex = 16
        Me.LbLAverageOverLast.Text = "0"
        '
        'LbLPcentOverLast
        '
        Me.LbLPcentOverLast.BackColor = System.Drawing.Color.Red
        Me.LbLPcentOverLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLPcentOverLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLPcentOverLast.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LbLPcentOverLast.Location = New System.Drawing.Point(104, 83)
        Me.LbLPcentOverLast.Name = "LbLPcentOverLast"
        Me.LbLPcentOverLast.Size = New System.Drawing.Size(28, 15)
        Me.LbLPcentOverLast.TabIndex = 15
        Me.LbLPcentOverLast.Text = "0"
        Me.LbLPcentOverLast.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLItemsOverLast
        '
        Me.LbLItemsOverLast.BackColor = System.Drawing.Color.Red
        Me.LbLItemsOverLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLItemsOverLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLItemsOverLast.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LbLItemsOverLast.Location = New System.Drawing.Point(64, 83)
        Me.LbLItemsOverLast.Name = "LbLItemsOverLast"
        Me.LbLItemsOverLast.Size = New System.Drawing.Size(36, 15)
        Me.LbLItemsOverLast.TabIndex = 14
        Me.LbLItemsOverLast.Text = "0"
        '
        'LbLFailCapLLast
        '
        Me.LbLFailCapLLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLFailCapLLast.Location = New System.Drawing.Point(12, 65)
        Me.LbLFailCapLLast.Name = "LbLFailCapLLast"
        Me.LbLFailCapLLast.Size = New System.Drawing.Size(43, 15)
        Me.LbLFailCapLLast.TabIndex = 13
        Me.LbLFailCapLLast.Text = "Fail:"
        '
        'LbLAverageFailLast
        '
        Me.LbLAverageFailLast.BackColor = System.Drawing.Color.Red
        Me.LbLAverageFailLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAverageFailLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAverageFailLast.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LbLAverageFailLast.Location = New System.Drawing.Point(138, 65)
        Me.LbLAverageFailLast.Name = "LbLAverageFailLast"
        Me.LbLAverageFailLast.Size = New System.Drawing.Size(50, 15)
        Me.LbLAverageFailLast.TabIndex = 12
        Me.LbLAverageFailLast.Text = "0"
        Me.LbLAverageFailLast.Visible = False
        '
        'LbLPcentFailLast
        '
        Me.LbLPcentFailLast.BackColor = System.Drawing.Color.Red
        Me.LbLPcentFailLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLPcentFailLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLPcentFailLast.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LbLPcentFailLast.Location = New System.Drawing.Point(104, 65)
        Me.LbLPcentFailLast.Name = "LbLPcentFailLast"
        Me.LbLPcentFailLast.Size = New System.Drawing.Size(28, 15)
        Me.LbLPcentFailLast.TabIndex = 11
        Me.LbLPcentFailLast.Text = "0"
        Me.LbLPcentFailLast.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLItemsFailLast
        '
        Me.LbLItemsFailLast.BackColor = System.Drawing.Color.Red
        Me.LbLItemsFailLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLItemsFailLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLItemsFailLast.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.LbLItemsFailLast.Location = New System.Drawing.Point(64, 65)
        Me.LbLItemsFailLast.Name = "LbLItemsFailLast"
        Me.LbLItemsFailLast.Size = New System.Drawing.Size(36, 15)
        Me.LbLItemsFailLast.TabIndex = 10
        Me.LbLItemsFailLast.Text = "0"
        '
        'LbLPassCapLLast
        '
        Me.LbLPassCapLLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLPassCapLLast.Location = New System.Drawing.Point(11, 48)
        Me.LbLPassCapLLast.Name = "LbLPassCapLLast"
        Me.LbLPassCapLLast.Size = New System.Drawing.Size(43, 15)
        Me.LbLPassCapLLast.TabIndex = 9
        Me.LbLPassCapLLast.Text = "Pass:"
        '
        'LbLAveragePassLast
        '
        Me.LbLAveragePassLast.BackColor = System.Drawing.Color.Green
        Me.LbLAveragePassLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAveragePassLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAveragePassLast.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LbLAveragePassLast.Location = New System.Drawing.Point(138, 46)
        Me.LbLAveragePassLast.Name = "LbLAveragePassLast"
        Me.LbLAveragePassLast.Size = New System.Drawing.Size(50, 15)
        Me.LbLAveragePassLast.TabIndex = 8
        Me.LbLAveragePassLast.Text = "0"
        '
        'LbLPcentPassLast
        '
        Me.LbLPcentPassLast.BackColor = System.Drawing.Color.Green
        Me.LbLPcentPassLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLPcentPassLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLPcentPassLast.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LbLPcentPassLast.Location = New System.Drawing.Point(104, 46)
        Me.LbLPcentPassLast.Name = "LbLPcentPassLast"
        Me.LbLPcentPassLast.Size = New System.Drawing.Size(28, 15)
        Me.LbLPcentPassLast.TabIndex = 7
        Me.LbLPcentPassLast.Text = "100"
        Me.LbLPcentPassLast.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLItemsPassLast
        '
        Me.LbLItemsPassLast.BackColor = System.Drawing.Color.Green
        Me.LbLItemsPassLast.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLItemsPassLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLItemsPassLast.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LbLItemsPassLast.Location = New System.Drawing.Point(64, 46)
        Me.LbLItemsPassLast.Name = "LbLItemsPassLast"
        Me.LbLItemsPassLast.Size = New System.Drawing.Size(36, 15)
        Me.LbLItemsPassLast.TabIndex = 6
        Me.LbLItemsPassLast.Text = "0"
        '
        'LbLAverageCapULast
        '
        Me.LbLAverageCapULast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAverageCapULast.Location = New System.Drawing.Point(138, 26)
        Me.LbLAverageCapULast.Name = "LbLAverageCapULast"
        Me.LbLAverageCapULast.Size = New System.Drawing.Size(50, 16)
        Me.LbLAverageCapULast.TabIndex = 5
        Me.LbLAverageCapULast.Text = "Average"
        '
        'LbLPcentCapULast
        '
        Me.LbLPcentCapULast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLPcentCapULast.Location = New System.Drawing.Point(104, 26)
        Me.LbLPcentCapULast.Name = "LbLPcentCapULast"
        Me.LbLPcentCapULast.Size = New System.Drawing.Size(28, 16)
        Me.LbLPcentCapULast.TabIndex = 4
        Me.LbLPcentCapULast.Text = "%"
        Me.LbLPcentCapULast.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLItemsCapULast
        '
        Me.LbLItemsCapULast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLItemsCapULast.Location = New System.Drawing.Point(62, 26)
        Me.LbLItemsCapULast.Name = "LbLItemsCapULast"
        Me.LbLItemsCapULast.Size = New System.Drawing.Size(36, 16)
        Me.LbLItemsCapULast.TabIndex = 3
        Me.LbLItemsCapULast.Text = "Items"
        '
        'btnClearLastSummery
        '
        Me.btnClearLastSummery.BackColor = System.Drawing.SystemColors.Control
        Me.btnClearLastSummery.Location = New System.Drawing.Point(13, 24)
        Me.btnClearLastSummery.Name = "btnClearLastSummery"
        Me.btnClearLastSummery.Size = New System.Drawing.Size(42, 20)
        Me.btnClearLastSummery.TabIndex = 2
        Me.btnClearLastSummery.Text = "Clear"
        '
        'GrGraph
        '
        Me.GrGraph.BackColor = System.Drawing.SystemColors.ControlDark
        Me.GrGraph.Controls.Add(Me.LevelBar1)
        Me.GrGraph.Location = New System.Drawing.Point(23, 167)
        Me.GrGraph.Name = "GrGraph"
        Me.GrGraph.Size = New System.Drawing.Size(80, 144)
        Me.GrGraph.TabIndex = 165
        Me.GrGraph.TabStop = False
        Me.GrGraph.Text = "Graph"
        '
        'LevelBar1
        '
        Me.LevelBar1.Bevel.Style = NineRays.Win.Widgets.BevelStyle.Classic
        Me.LevelBar1.Location = New System.Drawing.Point(24, 28)
        Me.LevelBar1.MiddleColor = System.Drawing.Color.Lime
        Me.LevelBar1.Name = "LevelBar1"
        Me.LevelBar1.Size = New System.Drawing.Size(26, 103)
        Me.LevelBar1.Smooth = True
        Me.LevelBar1.StartColor = System.Drawing.Color.Blue
        Me.LevelBar1.TabIndex = 1
        Me.LevelBar1.Value = 7
        '
        'FrmLab
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(375, 319)
        Me.Controls.Add(Me.GrGraph)
        Me.Controls.Add(Me.GrLastSummery)
        Me.Name = "FrmLab"
        Me.Text = "FrmLab"
        Me.GrLastSummery.ResumeLayout(False)
        Me.GrGraph.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
