' Partial form declaring a private delegate type that takes one Boolean setting.
Imports System.Windows.Forms
Partial Public Class cNews
    Inherits System.Windows.Forms.Form

    Private Delegate Sub BoolDelegate(ByVal setting As Boolean)

End Class
