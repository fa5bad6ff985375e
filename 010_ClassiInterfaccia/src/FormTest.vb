''' <summary>
''' Declares the class with no members here, so it adds no behavior.
''' </summary>
Public Class FormTest

End Class
