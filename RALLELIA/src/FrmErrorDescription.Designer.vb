Partial Class FrmErrorDescription
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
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
    Friend WithEvents LbLErrorDescription As System.Windows.Forms.Label
    Friend WithEvents LbLAutoSize As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LbLErrorDescription = New System.Windows.Forms.Label
        Me.LbLAutoSize = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'LbLErrorDescription
        '
        Me.LbLErrorDescription.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(255, Byte), CType(192, Byte))
        Me.LbLErrorDescription.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLErrorDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLErrorDescription.ForeColor = System.Drawing.Color.Red
        Me.LbLErrorDescription.Location = New System.Drawing.Point(29, 24)
        Me.LbLErrorDescription.Name = "LbLErrorDescription"
        Me.LbLErrorDescription.Size = New System.Drawing.Size(835, 51)
        Me.LbLErrorDescription.TabIndex = 0
        Me.LbLErrorDescription.Text = "Error Description"
        Me.LbLErrorDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LbLAutoSize
        '
        Me.LbLAutoSize.AutoSize = True
        Me.LbLAutoSize.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(255, Byte), CType(192, Byte))
        Me.LbLAutoSize.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAutoSize.ForeColor = System.Drawing.Color.Red
        Me.LbLAutoSize.Location = New System.Drawing.Point(80, 88)
        Me.LbLAutoSize.Name = "LbLAutoSize"
        Me.LbLAutoSize.Size = New System.Drawing.Size(78, 23)
        Me.LbLAutoSize.TabIndex = 1
        Me.LbLAutoSize.Text = "Autosize"
        Me.LbLAutoSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LbLAutoSize.Visible = False
        '
        'FrmErrorDescription
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(878, 115)
        Me.Controls.Add(Me.LbLAutoSize)
        Me.Controls.Add(Me.LbLErrorDescription)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "FrmErrorDescription"
        Me.Text = "Error Description"
        Me.ResumeLayout(False)

    End Sub

End Class
