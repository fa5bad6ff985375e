''' <summary>
''' Declares a public class whose body defines no fields or methods.
''' </summary>
Public Class frmEditTabella

End Class
