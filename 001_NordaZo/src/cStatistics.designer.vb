<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cStatistics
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

    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents chkAllAuctions As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents lblTotalCost As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblAuctionsPending As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblAuctionsLost As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblAuctionsWon As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblTotalAuctions As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents VisualStyleProvider1 As Skybound.VisualStyles.VisualStyleProvider
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdOK = New System.Windows.Forms.Button
        Me.VisualStyleProvider1 = New Skybound.VisualStyles.VisualStyleProvider
        Me.chkAllAuctions = New System.Windows.Forms.CheckBox
        Me.GroupBox = New System.Windows.Forms.GroupBox
        Me.lblTotalCost = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblAuctionsPending = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblAuctionsLost = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblAuctionsWon = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblTotalAuctions = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.GroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(284, 177)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "OK"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.cmdOK, True)
        '
        'chkAllAuctions
        '
        Me.chkAllAuctions.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAllAuctions.Location = New System.Drawing.Point(12, 182)
        Me.chkAllAuctions.Name = "chkAllAuctions"
        Me.chkAllAuctions.Size = New System.Drawing.Size(172, 16)
        Me.chkAllAuctions.TabIndex = 1
        Me.chkAllAuctions.Text = " Show statistics for all auctions"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.chkAllAuctions, True)
        '
        'GroupBox
        '
        Me.GroupBox.Controls.Add(Me.lblTotalCost)
        Me.GroupBox.Controls.Add(Me.Label9)
        Me.GroupBox.Controls.Add(Me.lblAuctionsPending)
        Me.GroupBox.Controls.Add(Me.Label7)
        Me.GroupBox.Controls.Add(Me.lblAuctionsLost)
        Me.GroupBox.Controls.Add(Me.Label5)
        Me.GroupBox.Controls.Add(Me.lblAuctionsWon)
        Me.GroupBox.Controls.Add(Me.Label3)
        Me.GroupBox.Controls.Add(Me.lblTotalAuctions)
        Me.GroupBox.Controls.Add(Me.Label29)
        Me.GroupBox.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox.Name = "GroupBox"
        Me.GroupBox.Size = New System.Drawing.Size(344, 156)
        Me.GroupBox.TabIndex = 0
        Me.GroupBox.TabStop = False
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.GroupBox, False)
        '
        'lblTotalCost
        '
        Me.lblTotalCost.Location = New System.Drawing.Point(106, 107)
        Me.lblTotalCost.Name = "lblTotalCost"
        Me.lblTotalCost.Size = New System.Drawing.Size(232, 46)
        Me.lblTotalCost.TabIndex = 41
        Me.lblTotalCost.Text = "-"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.lblTotalCost, False)
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(3, 107)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(97, 16)
        Me.Label9.TabIndex = 40
        Me.Label9.Text = "Total Cost:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.Label9, False)
        '
        'lblAuctionsPending
        '
        Me.lblAuctionsPending.Location = New System.Drawing.Point(106, 48)
        Me.lblAuctionsPending.Name = "lblAuctionsPending"
        Me.lblAuctionsPending.Size = New System.Drawing.Size(184, 16)
        Me.lblAuctionsPending.TabIndex = 39
        Me.lblAuctionsPending.Text = "-"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.lblAuctionsPending, False)
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(3, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(97, 16)
        Me.Label7.TabIndex = 38
        Me.Label7.Text = "Bids Pending:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.Label7, False)
        '
        'lblAuctionsLost
        '
        Me.lblAuctionsLost.Location = New System.Drawing.Point(106, 80)
        Me.lblAuctionsLost.Name = "lblAuctionsLost"
        Me.lblAuctionsLost.Size = New System.Drawing.Size(184, 16)
        Me.lblAuctionsLost.TabIndex = 37
        Me.lblAuctionsLost.Text = "-"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.lblAuctionsLost, False)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(3, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 16)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "Auctions Lost:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.Label5, False)
        '
        'lblAuctionsWon
        '
        Me.lblAuctionsWon.Location = New System.Drawing.Point(106, 64)
        Me.lblAuctionsWon.Name = "lblAuctionsWon"
        Me.lblAuctionsWon.Size = New System.Drawing.Size(184, 16)
        Me.lblAuctionsWon.TabIndex = 35
        Me.lblAuctionsWon.Text = "-"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.lblAuctionsWon, False)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 16)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "Auctions Won:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.Label3, False)
        '
        'lblTotalAuctions
        '
        Me.lblTotalAuctions.Location = New System.Drawing.Point(106, 23)
        Me.lblTotalAuctions.Name = "lblTotalAuctions"
        Me.lblTotalAuctions.Size = New System.Drawing.Size(184, 16)
        Me.lblTotalAuctions.TabIndex = 33
        Me.lblTotalAuctions.Text = "-"
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.lblTotalAuctions, False)
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(3, 23)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(97, 16)
        Me.Label29.TabIndex = 32
        Me.Label29.Text = "Total Auctions:"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.VisualStyleProvider1.SetVisualStyleSupport(Me.Label29, False)
        '
        'cStatistics
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(372, 209)
        Me.Controls.Add(Me.GroupBox)
        Me.Controls.Add(Me.chkAllAuctions)
        Me.Controls.Add(Me.cmdOK)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "cStatistics"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Statistics"
        Me.TopMost = True
        Me.GroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
