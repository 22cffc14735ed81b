Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox38 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDescriptionBlacklist As System.Windows.Forms.Label
End Class
