Namespace EvBox
Partial Class frmViewObiettivi
    Inherits System.Windows.Forms.Form

    Private oPanelCalendar As New System.Windows.Forms.Panel
    Private oCalendar As New System.Windows.Forms.MonthCalendar
    Private oButtonOK As New System.Windows.Forms.Button
    Private oButtonADD As New System.Windows.Forms.Button
    Private oButtonDEL As New System.Windows.Forms.Button
    Private oGrid As New System.Windows.Forms.DataGridView
    Private oLabel As New System.Windows.Forms.Label
    Private oPicture As New clsPictureGauge
    Private oImageList As New System.Windows.Forms.ImageList

End Class
End Namespace
