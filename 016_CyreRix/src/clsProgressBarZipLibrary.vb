''' <summary>
''' Progress bar of the update window (Value 0..Maximum).
''' </summary>
Public Class clsProgressBarZipLibrary
    Inherits ProgressBar
End Class
