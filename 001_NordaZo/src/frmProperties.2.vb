Partial Public Class frmProperties
    Inherits System.Windows.Forms.Form

End Class
