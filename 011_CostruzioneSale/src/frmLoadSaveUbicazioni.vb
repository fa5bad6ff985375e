' Shows progress for a long task: a title, a message line, an optional bar and an optional
' picture. The window stays hidden until the first SetTitle, SetMsg or SetValueBar call shows it
' and pumps pending events so it paints at once. SetMaxBar sets the bar's maximum, and the bar
' stays hidden while that maximum is zero or less.
#Region "Class frmLoadSaveUbicazioni"
Public Class frmLoadSaveUbicazioni
    Inherits ClassiInterfaccia.frmBase
    ''' <summary>
    ''' Set by the first show, so Show and DoEvents run only once per form.
    ''' </summary>
    Private lFirstRefresh As Boolean = False
    Public Sub New()
        ' Lo Initialize del form
        InitializeComponent()
    End Sub
    Public Sub SetTitle(ByVal Title As String)
        Me.TextForm = Title
        ' Repaints immediately rather than waiting for the message loop.
        Me.Refresh()
        If lFirstRefresh = False Then
            lFirstRefresh = True
            Me.Show()
            My.Application.DoEvents()
        End If
    End Sub
    Public Sub SetMsg(ByVal Msg As String)
        lblMsg.Text = Msg
        lblMsg.Refresh()
        If lFirstRefresh = False Then
            lFirstRefresh = True
            Me.Show()
            My.Application.DoEvents()
        End If
    End Sub
    Public Sub SetMaxBar(Optional ByVal Max As Long = 0)
        pnlInside.MaxValue = Max
        ' A zero or negative maximum (the default, while the count is unknown) hides the bar.
        pnlInside.Visible = (Max > 0)
    End Sub
    Public Sub SetValueBar(Optional ByVal Value As Long = 0)
        If lFirstRefresh = False Then
            lFirstRefresh = True
            Me.Show()
            My.Application.DoEvents()
        End If
        Try
            ' Any exception from this assignment is swallowed, so a rejected value never reaches
            ' the caller.
            pnlInside.Value = Value
        Catch ex As Exception
            'Errore soppresso.
        End Try
    End Sub
    Public ReadOnly Property GetValueBar() As Long
        Get
            Return pnlInside.Value
        End Get
    End Property
    Public ReadOnly Property GetMaxBar() As Long
        Get
            Return pnlInside.MaxValue
        End Get
    End Property

    Public Sub SetImage(ByVal Image As Image)
        pctImage.Image = Image
        ' Nothing hides the picture box and anything else shows it, with a repaint each time.
        If pctImage.Image Is Nothing Then
            If pctImage.Visible = True Then
                pctImage.Visible = False
                pctImage.Refresh()
            End If
        Else
            If pctImage.Visible = False Then
                pctImage.Visible = True
                pctImage.Refresh()
            Else
                pctImage.Refresh()
            End If
        End If
    End Sub

End Class
#End Region
