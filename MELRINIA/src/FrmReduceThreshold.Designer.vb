Partial Class FrmReduceThreshold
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

    Friend WithEvents LbLUnit_TimeThreshold As System.Windows.Forms.Label
    Friend WithEvents txtTimeThreshold As System.Windows.Forms.TextBox
    Friend WithEvents LbLTimeThreshold As System.Windows.Forms.Label
    Friend WithEvents btnGo As System.Windows.Forms.Button
    Friend WithEvents LbLErrorMessage As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LbLUnit_TimeThreshold = New System.Windows.Forms.Label()
        Me.txtTimeThreshold = New System.Windows.Forms.TextBox()
        Me.LbLTimeThreshold = New System.Windows.Forms.Label()
        Me.btnGo = New System.Windows.Forms.Button()
        Me.LbLErrorMessage = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LbLUnit_TimeThreshold
        '
        Me.LbLUnit_TimeThreshold.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLUnit_TimeThreshold.Location = New System.Drawing.Point(200, 16)
        Me.LbLUnit_TimeThreshold.Name = "LbLUnit_TimeThreshold"
        Me.LbLUnit_TimeThreshold.Size = New System.Drawing.Size(40, 19)
        Me.LbLUnit_TimeThreshold.TabIndex = 140
        Me.LbLUnit_TimeThreshold.Text = "ton"
        Me.LbLUnit_TimeThreshold.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTimeThreshold
        '
        Me.txtTimeThreshold.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtTimeThreshold.Location = New System.Drawing.Point(132, 14)
        Me.txtTimeThreshold.Name = "txtTimeThreshold"
        Me.txtTimeThreshold.Size = New System.Drawing.Size(59, 21)
        Me.txtTimeThreshold.TabIndex = 139
        Me.txtTimeThreshold.Text = "0"
        '
        'LbLTimeThreshold
        '
        Me.LbLTimeThreshold.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LbLTimeThreshold.Location = New System.Drawing.Point(11, 18)
        Me.LbLTimeThreshold.Name = "LbLTimeThreshold"
        Me.LbLTimeThreshold.Size = New System.Drawing.Size(108, 16)
        Me.LbLTimeThreshold.TabIndex = 138
        Me.LbLTimeThreshold.Text = "Threshold"
        Me.LbLTimeThreshold.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnGo
        '
        Me.btnGo.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnGo.CausesValidation = False
        Me.btnGo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnGo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnGo.Location = New System.Drawing.Point(312, 10)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(56, 32)
        Me.btnGo.TabIndex = 141
        Me.btnGo.Text = "Go"
        '
        'LbLErrorMessage
        '
        Me.LbLErrorMessage.BackColor = System.Drawing.SystemColors.Control
        Me.LbLErrorMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLErrorMessage.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLErrorMessage.ForeColor = System.Drawing.Color.Red
        Me.LbLErrorMessage.Location = New System.Drawing.Point(16, 55)
        Me.LbLErrorMessage.Name = "LbLErrorMessage"
        Me.LbLErrorMessage.Size = New System.Drawing.Size(360, 24)
        Me.LbLErrorMessage.TabIndex = 142
        Me.LbLErrorMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmReduceThreshold
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(394, 84)
        Me.Controls.Add(Me.LbLErrorMessage)
        Me.Controls.Add(Me.btnGo)
        Me.Controls.Add(Me.LbLUnit_TimeThreshold)
        Me.Controls.Add(Me.txtTimeThreshold)
        Me.Controls.Add(Me.LbLTimeThreshold)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FrmReduceThreshold"
        Me.Text = "Reduce Threshold"
        Me.ResumeLayout(False)

    End Sub
End Class
