<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cAddAuction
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblItemNumber = New System.Windows.Forms.Label()
        Me.txtItemNumber = New System.Windows.Forms.TextBox()
        Me.lblTab = New System.Windows.Forms.Label()
        Me.cboTab = New System.Windows.Forms.ComboBox()
        Me.chkShowProperties = New System.Windows.Forms.CheckBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.VisualStyleProvider1 = New Skybound.VisualStyles.VisualStyleProvider()
        Me.SuspendLayout()
        '
        'lblItemNumber
        '
        Me.lblItemNumber.Location = New System.Drawing.Point(12, 12)
        Me.lblItemNumber.Name = "lblItemNumber"
        Me.lblItemNumber.Size = New System.Drawing.Size(140, 16)
        Me.lblItemNumber.TabIndex = 5
        Me.lblItemNumber.Text = "Item Number"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.lblItemNumber, True)
        '
        'txtItemNumber
        '
        Me.txtItemNumber.Location = New System.Drawing.Point(12, 32)
        Me.txtItemNumber.Name = "txtItemNumber"
        Me.txtItemNumber.Size = New System.Drawing.Size(140, 21)
        Me.txtItemNumber.TabIndex = 0
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.txtItemNumber, True)
        '
        'lblTab
        '
        Me.lblTab.Location = New System.Drawing.Point(168, 12)
        Me.lblTab.Name = "lblTab"
        Me.lblTab.Size = New System.Drawing.Size(140, 16)
        Me.lblTab.TabIndex = 6
        Me.lblTab.Text = "Tab"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.lblTab, True)
        '
        'cboTab
        '
        Me.cboTab.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTab.Location = New System.Drawing.Point(168, 32)
        Me.cboTab.Name = "cboTab"
        Me.cboTab.Size = New System.Drawing.Size(140, 21)
        Me.cboTab.TabIndex = 1
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.cboTab, True)
        '
        'chkShowProperties
        '
        Me.chkShowProperties.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkShowProperties.Location = New System.Drawing.Point(12, 64)
        Me.chkShowProperties.Name = "chkShowProperties"
        Me.chkShowProperties.Size = New System.Drawing.Size(296, 18)
        Me.chkShowProperties.TabIndex = 2
        Me.chkShowProperties.Text = " Show the auction's properties when it is added"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.chkShowProperties, True)
        '
        'cmdOK
        '
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(172, 96)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(64, 24)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "OK"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.cmdOK, True)
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(244, 96)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(64, 24)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.cmdCancel, True)
        '
        'cAddAuction
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(320, 132)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.chkShowProperties)
        Me.Controls.Add(Me.cboTab)
        Me.Controls.Add(Me.lblTab)
        Me.Controls.Add(Me.txtItemNumber)
        Me.Controls.Add(Me.lblItemNumber)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "cAddAuction"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Auction"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents VisualStyleProvider1 As Skybound.VisualStyles.VisualStyleProvider
    Friend WithEvents lblItemNumber As System.Windows.Forms.Label
    Friend WithEvents txtItemNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblTab As System.Windows.Forms.Label
    Friend WithEvents cboTab As System.Windows.Forms.ComboBox
    Friend WithEvents chkShowProperties As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
