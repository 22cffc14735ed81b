<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cPostFeedback
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents chkUseRandomFeedbackComments As System.Windows.Forms.CheckBox
    Friend WithEvents cboComments As System.Windows.Forms.ComboBox
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkPostDSR As System.Windows.Forms.CheckBox
    Friend WithEvents VisualStyleProvider1 As Skybound.VisualStyles.VisualStyleProvider
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkUseRandomFeedbackComments = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboComments = New System.Windows.Forms.ComboBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.VisualStyleProvider1 = New Skybound.VisualStyles.VisualStyleProvider()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.chkPostDSR = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'chkUseRandomFeedbackComments
        '
        Me.chkUseRandomFeedbackComments.Location = New System.Drawing.Point(12, 52)
        Me.chkUseRandomFeedbackComments.Name = "chkUseRandomFeedbackComments"
        Me.chkUseRandomFeedbackComments.Size = New System.Drawing.Size(235, 21)
        Me.chkUseRandomFeedbackComments.TabIndex = 1
        Me.chkUseRandomFeedbackComments.Text = " Use any comment in the list at random"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.chkUseRandomFeedbackComments, True)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Comment"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.Label1, True)
        '
        'cboComments
        '
        Me.cboComments.Location = New System.Drawing.Point(12, 26)
        Me.cboComments.Name = "cboComments"
        Me.cboComments.Size = New System.Drawing.Size(401, 21)
        Me.cboComments.TabIndex = 0
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(342, 165)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.cmdCancel, True)
        '
        'cmdOK
        '
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(262, 165)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "OK"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.cmdOK, True)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Type"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.Label2, True)
        '
        'cboType
        '
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.Location = New System.Drawing.Point(12, 119)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(110, 21)
        Me.cboType.TabIndex = 2
        '
        'chkPostDSR
        '
        Me.chkPostDSR.Location = New System.Drawing.Point(12, 75)
        Me.chkPostDSR.Name = "chkPostDSR"
        Me.chkPostDSR.Size = New System.Drawing.Size(235, 21)
        Me.chkPostDSR.TabIndex = 22
        Me.chkPostDSR.Text = " Post a 5-star Detailed Seller Rating (DSR)"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.chkPostDSR, True)
        '
        'cPostFeedback
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(426, 201)
        Me.Controls.Add(Me.chkPostDSR)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.chkUseRandomFeedbackComments)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboComments)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "cPostFeedback"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Post Feedback"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
