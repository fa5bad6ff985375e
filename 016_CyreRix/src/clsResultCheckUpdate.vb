''' <summary>
''' Outcome of clsUpdatePackeg.CheckUpdates: Abort on errors, the user's answer when asked, OK with
''' ProcessToRun once the installer was started. None (the default) when no update applies.
''' </summary>
Public Class clsResultCheckUpdate
    Public Result As DialogResult = DialogResult.None
    Public ProcessToRun As Process = Nothing
End Class
