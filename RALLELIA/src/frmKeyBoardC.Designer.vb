Partial Class frmKeyBoardC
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

    Friend WithEvents LbLValueName As System.Windows.Forms.Label
    Friend WithEvents txtDigNumber As System.Windows.Forms.TextBox
    Friend WithEvents cmdNumberBase As System.Windows.Forms.Button
    Friend WithEvents LbLErrMessage As System.Windows.Forms.Label
    Friend WithEvents ChkShift As System.Windows.Forms.CheckBox
    Friend WithEvents BtnClear As System.Windows.Forms.Button
    Friend WithEvents TimerVirtKBRD As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents LbLToolTip As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmKeyBoardC))
        Me.LbLValueName = New System.Windows.Forms.Label
        Me.txtDigNumber = New System.Windows.Forms.TextBox
        Me.cmdNumberBase = New System.Windows.Forms.Button
        Me.LbLErrMessage = New System.Windows.Forms.Label
        Me.ChkShift = New System.Windows.Forms.CheckBox
        Me.BtnClear = New System.Windows.Forms.Button
        Me.TimerVirtKBRD = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LbLToolTip = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'LbLValueName
        '
        Me.LbLValueName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLValueName.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LbLValueName.Location = New System.Drawing.Point(104, 4)
        Me.LbLValueName.Name = "LbLValueName"
        Me.LbLValueName.Size = New System.Drawing.Size(352, 16)
        Me.LbLValueName.TabIndex = 0
        Me.LbLValueName.Text = "ValueName"
        '
        'txtDigNumber
        '
        Me.txtDigNumber.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtDigNumber.Location = New System.Drawing.Point(144, 22)
        Me.txtDigNumber.Multiline = True
        Me.txtDigNumber.Name = "txtDigNumber"
        Me.txtDigNumber.Size = New System.Drawing.Size(181, 48)
        Me.txtDigNumber.TabIndex = 2
        Me.txtDigNumber.Text = "0"
        '
        'cmdNumberBase
        '
        Me.cmdNumberBase.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNumberBase.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdNumberBase.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmdNumberBase.Location = New System.Drawing.Point(12, 32)
        Me.cmdNumberBase.Name = "cmdNumberBase"
        Me.cmdNumberBase.Size = New System.Drawing.Size(41, 41)
        Me.cmdNumberBase.TabIndex = 3
        Me.cmdNumberBase.Text = "B"
        Me.cmdNumberBase.Visible = False
        '
        'LbLErrMessage
        '
        Me.LbLErrMessage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLErrMessage.ForeColor = System.Drawing.Color.Red
        Me.LbLErrMessage.Location = New System.Drawing.Point(2, 297)
        Me.LbLErrMessage.Name = "LbLErrMessage"
        Me.LbLErrMessage.Size = New System.Drawing.Size(458, 16)
        Me.LbLErrMessage.TabIndex = 4
        Me.LbLErrMessage.Text = "LbLErrMessage"
        '
        'ChkShift
        '
        Me.ChkShift.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkShift.BackColor = System.Drawing.SystemColors.Control
        Me.ChkShift.Checked = True
        Me.ChkShift.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkShift.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ChkShift.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkShift.Location = New System.Drawing.Point(304, 120)
        Me.ChkShift.Name = "ChkShift"
        Me.ChkShift.Size = New System.Drawing.Size(78, 41)
        Me.ChkShift.TabIndex = 5
        Me.ChkShift.Text = "Shift"
        Me.ChkShift.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnClear
        '
        Me.BtnClear.BackColor = System.Drawing.SystemColors.Control
        Me.BtnClear.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnClear.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.BtnClear.Location = New System.Drawing.Point(306, 78)
        Me.BtnClear.Name = "BtnClear"
        Me.BtnClear.Size = New System.Drawing.Size(78, 41)
        Me.BtnClear.TabIndex = 6
        Me.BtnClear.Text = "Clear"
        Me.BtnClear.Visible = False
        '
        'TimerVirtKBRD
        '
        Me.TimerVirtKBRD.Enabled = True
        Me.TimerVirtKBRD.Interval = 500
        '
        'ToolTip1
        '
        Me.ToolTip1.ShowAlways = True
        '
        'LbLToolTip
        '
        Me.LbLToolTip.AutoSize = True
        Me.LbLToolTip.BackColor = System.Drawing.Color.LemonChiffon
        Me.LbLToolTip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LbLToolTip.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLToolTip.ForeColor = System.Drawing.Color.MediumBlue
        Me.LbLToolTip.Location = New System.Drawing.Point(100, 160)
        Me.LbLToolTip.Name = "LbLToolTip"
        Me.LbLToolTip.Size = New System.Drawing.Size(68, 20)
        Me.LbLToolTip.TabIndex = 7
        Me.LbLToolTip.Text = "LbLToolTip"
        Me.LbLToolTip.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLToolTip.Visible = False
        '
        'frmKeyBoardC
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(460, 319)
        Me.Controls.Add(Me.LbLToolTip)
        Me.Controls.Add(Me.BtnClear)
        Me.Controls.Add(Me.ChkShift)
        Me.Controls.Add(Me.txtDigNumber)
        Me.Controls.Add(Me.LbLErrMessage)
        Me.Controls.Add(Me.cmdNumberBase)
        Me.Controls.Add(Me.LbLValueName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKeyBoardC"
        Me.Text = "VELLENO Virtual Keyboard"
        Me.ResumeLayout(False)

    End Sub

End Class
