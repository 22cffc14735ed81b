' This form is for Customizing the toolbar. It populates the lists on load, and 
' fires the helper functions when buttons are pushed. 

Partial Class cCustomizeToolbar
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lstAvailable As System.Windows.Forms.ListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstCurrent As System.Windows.Forms.ListView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents imgGrid As System.Windows.Forms.ImageList
    Friend WithEvents cmdColumnsRemove As System.Windows.Forms.Button
    Friend WithEvents cmdColumnsAdd As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cCustomizeToolbar))
        Me.cmdClose = New System.Windows.Forms.Button
        Me.lstAvailable = New System.Windows.Forms.ListView
        Me.Label1 = New System.Windows.Forms.Label
        Me.lstCurrent = New System.Windows.Forms.ListView
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdReset = New System.Windows.Forms.Button
        Me.imgGrid = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdColumnsRemove = New System.Windows.Forms.Button
        Me.cmdColumnsAdd = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClose.Location = New System.Drawing.Point(492, 31)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 24)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "Close"
        '
        'lstAvailable
        '
        Me.lstAvailable.AllowDrop = True
        Me.lstAvailable.FullRowSelect = True
        Me.lstAvailable.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstAvailable.HideSelection = False
        Me.lstAvailable.Location = New System.Drawing.Point(12, 31)
        Me.lstAvailable.MultiSelect = False
        Me.lstAvailable.Name = "lstAvailable"
        Me.lstAvailable.Size = New System.Drawing.Size(211, 268)
        Me.lstAvailable.SmallImageList = Me.imgGrid
        Me.lstAvailable.TabIndex = 4
        Me.lstAvailable.UseCompatibleStateImageBehavior = False
        Me.lstAvailable.View = System.Windows.Forms.View.Details
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Available toolbar icons:"
        '
        'lstCurrent
        '
        Me.lstCurrent.AllowDrop = True
        Me.lstCurrent.FullRowSelect = True
        Me.lstCurrent.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstCurrent.HideSelection = False
        Me.lstCurrent.Location = New System.Drawing.Point(275, 31)
        Me.lstCurrent.MultiSelect = False
        Me.lstCurrent.Name = "lstCurrent"
        Me.lstCurrent.Size = New System.Drawing.Size(211, 268)
        Me.lstCurrent.SmallImageList = Me.imgGrid
        Me.lstCurrent.TabIndex = 21
        Me.lstCurrent.UseCompatibleStateImageBehavior = False
        Me.lstCurrent.View = System.Windows.Forms.View.Details
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(272, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 13)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Current toolbar icons:"
        '
        'cmdReset
        '
        Me.cmdReset.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdReset.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdReset.Location = New System.Drawing.Point(492, 61)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(72, 24)
        Me.cmdReset.TabIndex = 23
        Me.cmdReset.Text = "Reset"
        '
        'imgGrid
        '
        Me.imgGrid.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.imgGrid.ImageSize = New System.Drawing.Size(32, 32)
        Me.imgGrid.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmdColumnsRemove
        '
        Me.cmdColumnsRemove.Image = CType(resources.GetObject("cmdColumnsRemove.Image"), System.Drawing.Image)
        Me.cmdColumnsRemove.Location = New System.Drawing.Point(229, 149)
        Me.cmdColumnsRemove.Name = "cmdColumnsRemove"
        Me.cmdColumnsRemove.Size = New System.Drawing.Size(40, 24)
        Me.cmdColumnsRemove.TabIndex = 25
        '
        'cmdColumnsAdd
        '
        Me.cmdColumnsAdd.Image = CType(resources.GetObject("cmdColumnsAdd.Image"), System.Drawing.Image)
        Me.cmdColumnsAdd.Location = New System.Drawing.Point(229, 120)
        Me.cmdColumnsAdd.Name = "cmdColumnsAdd"
        Me.cmdColumnsAdd.Size = New System.Drawing.Size(40, 24)
        Me.cmdColumnsAdd.TabIndex = 24
        '
        'cCustomizeToolbar
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(577, 313)
        Me.Controls.Add(Me.cmdColumnsRemove)
        Me.Controls.Add(Me.cmdColumnsAdd)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lstCurrent)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstAvailable)
        Me.Controls.Add(Me.cmdClose)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "cCustomizeToolbar"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Customize Toolbar"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdReset As System.Windows.Forms.Button
End Class
