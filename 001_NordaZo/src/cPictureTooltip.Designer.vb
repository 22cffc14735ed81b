<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cPictureTooltip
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

    Friend WithEvents picThumbnail As System.Windows.Forms.PictureBox
    Friend WithEvents VisualStyleProvider1 As Skybound.VisualStyles.VisualStyleProvider
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.picThumbnail = New System.Windows.Forms.PictureBox
        Me.VisualStyleProvider1 = New Skybound.VisualStyles.VisualStyleProvider()
        Me.SuspendLayout()
        '
        'picThumbnail
        '
        Me.picThumbnail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picThumbnail.Location = New System.Drawing.Point(0, 0)
        Me.picThumbnail.Name = "picThumbnail"
        Me.picThumbnail.Size = New System.Drawing.Size(100, 100)
        Me.picThumbnail.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picThumbnail.TabIndex = 0
        Me.picThumbnail.TabStop = False
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.picThumbnail, True)
        '
        'cPictureTooltip
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(100, 100)
        Me.Controls.Add(Me.picThumbnail)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "cPictureTooltip"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "cPictureTooltip"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
