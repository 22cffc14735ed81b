<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cNews
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtNews As System.Windows.Forms.RichTextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtNews = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'txtNews
        '
        Me.txtNews.Location = New System.Drawing.Point(8, 8)
        Me.txtNews.Name = "txtNews"
        Me.txtNews.ReadOnly = True
        Me.txtNews.Size = New System.Drawing.Size(536, 224)
        Me.txtNews.TabIndex = 0
        Me.txtNews.Text = ""
        '
        'cNews
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(552, 240)
        Me.Controls.Add(Me.txtNews)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "cNews"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Important News from Dravora Software"
        Me.ResumeLayout(False)

    End Sub
End Class
