''' <summary>
''' Inherits frmBase without adding or overriding anything.
''' </summary>
Public Class frmBaseInstance
    Inherits frmBase

End Class
