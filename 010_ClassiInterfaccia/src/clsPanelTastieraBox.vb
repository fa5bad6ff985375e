' A panel that scrolls its content automatically and starts with a transparent background.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Diagnostics

<DebuggerStepThrough()> Public Class clsPanelTastieraBox
    Inherits Panel
    Public Sub New()
        AutoScroll = True
        MyBase.BackColor = Color.Transparent
    End Sub


End Class
