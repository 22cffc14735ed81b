<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cOrganizeSearches
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdRename As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblURL As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lstSearches As System.Windows.Forms.ListBox
    Friend WithEvents VisualStyleProvider1 As Skybound.VisualStyles.VisualStyleProvider
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdClose = New System.Windows.Forms.Button
        Me.VisualStyleProvider1 = New Skybound.VisualStyles.VisualStyleProvider()
        Me.cmdRename = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblURL = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lstSearches = New System.Windows.Forms.ListBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClose.Location = New System.Drawing.Point(342, 332)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 24)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "Close"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.cmdClose, True)
        '
        'cmdRename
        '
        Me.cmdRename.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdRename.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdRename.Location = New System.Drawing.Point(12, 332)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.Size = New System.Drawing.Size(72, 24)
        Me.cmdRename.TabIndex = 1
        Me.cmdRename.Text = "Rename"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.cmdRename, True)
        '
        'cmdDelete
        '
        Me.cmdDelete.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDelete.Location = New System.Drawing.Point(90, 332)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(72, 24)
        Me.cmdDelete.TabIndex = 2
        Me.cmdDelete.Text = "Delete"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.cmdDelete, True)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblURL)
        Me.GroupBox1.Controls.Add(Me.lblTitle)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 215)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(402, 100)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.GroupBox1, False)
        '
        'lblURL
        '
        Me.lblURL.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblURL.Location = New System.Drawing.Point(6, 34)
        Me.lblURL.Name = "lblURL"
        Me.lblURL.Size = New System.Drawing.Size(390, 63)
        Me.lblURL.TabIndex = 8
        Me.lblURL.Text = "URL"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.lblURL, False)
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(6, 17)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(381, 22)
        Me.lblTitle.TabIndex = 7
        Me.lblTitle.Text = "Title"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.lblTitle, False)
        '
        'lstSearches
        '
        Me.lstSearches.FormattingEnabled = True
        Me.lstSearches.Location = New System.Drawing.Point(12, 12)
        Me.lstSearches.Name = "lstSearches"
        Me.lstSearches.Size = New System.Drawing.Size(402, 199)
        Me.lstSearches.Sorted = True
        Me.lstSearches.TabIndex = 0
        '
        'cOrganizeSearches
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(426, 363)
        Me.Controls.Add(Me.lstSearches)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdRename)
        Me.Controls.Add(Me.cmdClose)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "cOrganizeSearches"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Organize Searches"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
