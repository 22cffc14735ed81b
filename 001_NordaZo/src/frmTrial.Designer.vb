Partial Class frmTrial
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

    Friend WithEvents cmdEvaluate As System.Windows.Forms.Button
    Friend WithEvents cmdRegister As System.Windows.Forms.Button
    Friend WithEvents lblDaysUsed As System.Windows.Forms.Label
    Friend WithEvents tmrEnable As System.Windows.Forms.Timer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.cmdEvaluate = New System.Windows.Forms.Button
        Me.cmdRegister = New System.Windows.Forms.Button
        Me.lblDaysUsed = New System.Windows.Forms.Label
        Me.tmrEnable = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'cmdEvaluate
        '
        Me.cmdEvaluate.Enabled = False
        Me.cmdEvaluate.Location = New System.Drawing.Point(248, 72)
        Me.cmdEvaluate.Name = "cmdEvaluate"
        Me.cmdEvaluate.Size = New System.Drawing.Size(75, 23)
        Me.cmdEvaluate.TabIndex = 1
        Me.cmdEvaluate.Text = "Evaluate"
        '
        'cmdRegister
        '
        Me.cmdRegister.Location = New System.Drawing.Point(168, 72)
        Me.cmdRegister.Name = "cmdRegister"
        Me.cmdRegister.Size = New System.Drawing.Size(75, 23)
        Me.cmdRegister.TabIndex = 0
        Me.cmdRegister.Text = "Register"
        '
        'lblDaysUsed
        '
        Me.lblDaysUsed.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDaysUsed.Location = New System.Drawing.Point(16, 16)
        Me.lblDaysUsed.Name = "lblDaysUsed"
        Me.lblDaysUsed.Size = New System.Drawing.Size(304, 40)
        Me.lblDaysUsed.TabIndex = 2
        '
        'tmrEnable
        '
        Me.tmrEnable.Interval = 4000
        '
        'frmTrial
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(336, 102)
        Me.Controls.Add(Me.lblDaysUsed)
        Me.Controls.Add(Me.cmdRegister)
        Me.Controls.Add(Me.cmdEvaluate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTrial"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Trial"
        Me.ResumeLayout(False)

    End Sub

End Class
