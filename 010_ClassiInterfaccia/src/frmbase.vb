' Base form that draws its own caption bar, PanelTOP, holding the caption text, the icon and the
' minimize, maximize and close buttons, with the system control box switched off. Pressing the
' mouse on the panel sets a drag flag and records the press offset; mouse moves then relocate the
' form, and mouse up clears the flag. Double-clicking the panel either toggles maximize or closes
' the form. Caption text goes through clsCulturMessages.Translate while translation is on. Size
' changes are compared with the last saved window state to raise WindowStateChanged.
Option Explicit On

Public Class frmBase

    ''' <summary>
    ''' Set by a panel mouse down, read by frmBase_MouseMove and cleared on mouse up. Moves are
    ''' ignored while it is False.
    ''' </summary>
    Private myFormDragging As Boolean = False 'variables to allow panel dragging
    ''' <summary>
    ''' Offset of the press inside the panel. It is subtracted on move so the grabbed point stays
    ''' under the cursor.
    ''' </summary>
    Private myPointClicked As Point
    ''' <summary>
    ''' Caption shown in PanelTOP. TextForm and TranslateObject overwrite it.
    ''' </summary>
    Private cText As String = Me.Text
    ''' <summary>
    ''' Lets the setup in OnActivated run only on the first activation, so the language handler is
    ''' not attached twice.
    ''' </summary>
    Private FirstActivation As Boolean = False

    ''' <summary>
    ''' Last window state seen. frmBase_SizeChanged compares against it so WindowStateChanged fires
    ''' only on a real change.
    ''' </summary>
    Private nSaveWindowState As FormWindowState = FormWindowState.Normal

    Public Event WindowStateChanged(nWindowState As FormWindowState)

    ''' <summary>
    ''' Protected, so only derived forms construct it. InitializeComponent must come first because
    ''' it creates PanelTOP and the buttons used below.
    ''' </summary>
    Protected Sub New()
        '---
        ' This call is required by the Windows Form Designer.
        ' See windows.forms doc. "Walkthrough: Creating a Form Inheritance Hierarchy"
        ' InitializeComponent() is required by the Windows Form Designer.
        '---
        InitializeComponent()

        ' Visibility of the three buttons follows the panel's ControlBoxButtonEnabled flag; each
        ' button's enabled state follows its own panel flag.
        btnMin.Visible = PanelTOP.ControlBoxButtonEnabled
        btnMax.Visible = PanelTOP.ControlBoxButtonEnabled
        btnClose.Visible = PanelTOP.ControlBoxButtonEnabled

        btnMax.Enabled = PanelTOP.MaxButtonEnabled
        btnMin.Enabled = PanelTOP.MinButtonEnabled
        btnClose.Enabled = PanelTOP.CloseButtonEnabled

        ' When the form is maximized, the max button shows the restore style, otherwise the
        ' maximize style.
        If WindowState = FormWindowState.Maximized Then
            btnMax.StyleFunctionButton = clsButtonControlBox.StyleDef.NorButton
        Else
            btnMax.StyleFunctionButton = clsButtonControlBox.StyleDef.MaxButton
        End If

        Me.Focus()
        ControlBox = False

        ' Example: a working area of 1920x1040 with a 23 pixel caption height gives a maximum size
        ' of 2020 by 1040-23+33 = 1050.
        Me.MaximumSize = New System.Drawing.Size _
            (System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width + 100, _
             System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height - _
             System.Windows.Forms.SystemInformation.CaptionHeight + 33)

        Me.ResizeRedraw = True

        ' When an animation is selected, the form is hidden and the timer fires once after 1000
        ' ms.
        If Animation <> DefTypeOfAnimation.None Then

            Me.Visible = False
            Timer.Interval = 1000
            Timer.Enabled = True
            Timer.Start()

        End If

        ' Seeds the saved state so the first SizeChanged raises the event only if the state really
        ' differs.
        nSaveWindowState = Me.WindowState

    End Sub

    Private lTranslateObject As Boolean = True 'ON by default

    Public Property TranslateObject() As Boolean
        Get
            Return lTranslateObject
        End Get
        Set(ByVal Value As Boolean)
            lTranslateObject = Value
            ' Setting True outside design mode translates the current caption and repaints the
            ' panel. Setting False leaves the caption unchanged.
            If lTranslateObject AndAlso Not DesignMode Then
                cText = clsCulturMessages.Translate(cText)
                PanelTOP.TextCaption = cText
                PanelTOP.Invalidate()
            End If
        End Set
    End Property

    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)

        If FirstActivation = False Then

            FirstActivation = True

            ' Repeats the constructor's button style choice, since WindowState can be changed
            ' after construction.
            If WindowState = FormWindowState.Maximized Then
                btnMax.StyleFunctionButton = clsButtonControlBox.StyleDef.NorButton
            Else
                btnMax.StyleFunctionButton = clsButtonControlBox.StyleDef.MaxButton
            End If

            ' Attached only when the learning debugger is on. The FirstActivation guard keeps it
            ' to a single subscription.
            If clsCulturMessages.LearningDebugger Then
                AddHandler PanelTOP.RectangleLangEvent, AddressOf CaptureRectangleLangEvent
            End If

        End If

    End Sub

    Private Sub CaptureRectangleLangEvent()
        Dim lCtlList As New List(Of Control)
        Try
            ' Toggles the debugger display, then repaints every control so the change shows.
            ' Errors are swallowed.
            clsCulturMessages.ShowLearningDebugger = Not clsCulturMessages.ShowLearningDebugger
            InvalidateControls(Me)
        Catch ex As Exception

        End Try
        If lCtlList IsNot Nothing AndAlso lCtlList.Count Then

        End If
    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first. Only leaf controls are invalidated; containers with
    ''' children only recurse. Exceptions are swallowed.
    ''' </summary>
    Private Function InvalidateControls(ByVal oCtl As Control) As Boolean
        Try
            If oCtl.HasChildren Then
                For Each Ctl As Control In oCtl.Controls
                    InvalidateControls(Ctl)
                Next
            Else
                oCtl.Invalidate()
            End If
        Catch ex As Exception

        End Try
    End Function

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        MyBase.OnLoad(e)
        ' Pushes the caption and icon to the panel once the base load has run.
        PanelTOP.TextCaption = TextForm
        PanelTOP.IconCaption = Icon

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Has no Handles clause. It is reached through PanelTOP_MouseDown, so e is in panel
    ''' coordinates.
    ''' </summary>
    Private Sub frmBase_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        myFormDragging = True
        myPointClicked = New Point(e.X, e.Y)
    End Sub
    ''' <summary>
    ''' Panel height, letting derived forms lay out content below the custom caption.
    ''' </summary>
    Public ReadOnly Property CaptionHeight() As Single
        'for inheritance
        Get
            Return PanelTOP.Height
        End Get
    End Property

    Public Property HeaderVisible() As Boolean
        Get
            Return PanelTOP.Visible
        End Get
        Set(ByVal Value As Boolean)
            PanelTOP.Visible = Value
        End Set
    End Property

    Private Sub frmBase_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Example: press at (50,10) and move to (60,12), with a panel height of 30, caption height
        ' 23 and border height 1. The client point (60,42) goes to screen; if the client origin is
        ' at (100,200) that gives (160,242). Offsetting by (-50, -(10+23+1)) sets Location to
        ' (110,208).
        If myFormDragging Then
            'translate to screen coordinates
            Dim myPoint As Point = Me.PointToScreen(New Point(e.X, e.Y + PanelTOP.Height))
            'offset the 'new' location by the same amount as the original mouse down location
            myPoint.Offset(myPointClicked.X * -1, _
                           (myPointClicked.Y + System.Windows.Forms.SystemInformation.CaptionHeight + _
                            System.Windows.Forms.SystemInformation.BorderSize.Height) * -1)
            'position the form
            Me.Location = myPoint
        End If
    End Sub

    Private Sub frmBase_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        myFormDragging = False
    End Sub

    Private Sub PanelTOP_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelTOP.MouseDoubleClick
        ' A double-click in the first 30 pixels closes the form if closing is enabled. Further
        ' right, it toggles maximize only when maximize is enabled and the border is sizable.
        If e.X > 30 Then
            If ButtonsFormMaximizeEnabled AndAlso (FormBorderStyle = FormBorderStyle.Sizable _
            Or FormBorderStyle = FormBorderStyle.SizableToolWindow) Then
                btnMax_Click(Nothing, Nothing)
            End If
        Else
            If ButtonsFormCloseEnabled Then
                btnClose_Click(Nothing, Nothing)
            End If
        End If
    End Sub
    Private Sub PanelTOP_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelTOP.MouseDown
        ' Starts the drag and records the press offset through the shared mouse-down routine.
        myFormDragging = True
        frmBase_MouseDown(Me, e)
    End Sub

    Private Sub PanelTOP_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelTOP.MouseMove
        frmBase_MouseMove(Me, e)
    End Sub

    Private Sub PanelTOP_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelTOP.MouseUp
        ' Ends the drag and repaints the form after the move.
        myFormDragging = False
        frmBase_MouseUp(Me, e)
        Invalidate()

    End Sub

    Private Sub btnMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMin.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Switches between Normal and Maximized and swaps the button style to match. The double-click
    ''' handler calls it with Nothing arguments.
    ''' </summary>
    Private Sub btnMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMax.Click
        If WindowState = FormWindowState.Maximized Then
            WindowState = FormWindowState.Normal
            btnMax.StyleFunctionButton = clsButtonControlBox.StyleDef.MaxButton
        Else
            WindowState = FormWindowState.Maximized
            btnMax.StyleFunctionButton = clsButtonControlBox.StyleDef.NorButton
        End If
    End Sub


    Public Property ButtonsFormMinimizeEnabled() As Boolean
        Get
            Return PanelTOP.MinButtonEnabled
        End Get
        Set(ByVal Value As Boolean)
            ' Each setter updates the panel flag and the matching button together, so the two stay
            ' in step.
            PanelTOP.MinButtonEnabled = Value
            btnMin.Enabled = Value
        End Set
    End Property
    Public Property ButtonsFormMaximizeEnabled() As Boolean
        Get
            Return PanelTOP.MaxButtonEnabled
        End Get
        Set(ByVal Value As Boolean)
            PanelTOP.MaxButtonEnabled = Value
            btnMax.Enabled = Value
        End Set
    End Property
    Public Property ButtonsFormCloseEnabled() As Boolean
        Get
            Return PanelTOP.CloseButtonEnabled
        End Get
        Set(ByVal Value As Boolean)
            PanelTOP.CloseButtonEnabled = Value
            btnClose.Enabled = Value
        End Set
    End Property
    Public Property ButtonsFormEnabled() As Boolean
        Get
            Return PanelTOP.ControlBoxButtonEnabled
        End Get
        Set(ByVal Value As Boolean)

            ' Controls only the visibility of all three buttons. Their enabled state is left as it
            ' is.
            PanelTOP.ControlBoxButtonEnabled = Value

            btnMin.Visible = Value
            btnMax.Visible = Value
            btnClose.Visible = Value

        End Set
    End Property
    Public Overridable Property TextForm() As String
        Get
            Return cText
        End Get
        Set(ByVal Value As String)
            ' The raw value is stored first, so cText still holds it when translation is off or in
            ' design mode.
            cText = Value
            If lTranslateObject AndAlso Not DesignMode Then
                cText = clsCulturMessages.Translate(Value)
            End If
            PanelTOP.TextCaption = cText
            PanelTOP.Invalidate()
        End Set
    End Property

    Public Property ClockAlign() As clsPanelTopForm.DefClockAlign
        Get
            Return PanelTOP.ClockAlign
        End Get
        Set(ByVal Value As clsPanelTopForm.DefClockAlign)
            PanelTOP.ClockAlign = Value
        End Set
    End Property

    '---
    ' Define Animations
    '---
    Public Enum DefTypeOfAnimation
        None
        ScrollVertical
        ScrollHorizontal
        FadeIn
    End Enum
    Private nAnimation As DefTypeOfAnimation = DefTypeOfAnimation.None
    ''' <summary>
    ''' Read by the constructor to decide whether to start the timer, and by Timer_Tick.
    ''' </summary>
    Property Animation() As DefTypeOfAnimation
        Get
            Return nAnimation
        End Get
        Set(ByVal Value As DefTypeOfAnimation)
            nAnimation = Value
        End Set
    End Property
    '---
    ' End Animation 
    '---

    Public Shadows Property Icon() As System.Drawing.Icon
        Get
            Return MyBase.Icon
        End Get
        Set(ByVal Value As System.Drawing.Icon)
            ' Sets the base icon, then mirrors it into the panel and repaints the panel.
            MyBase.Icon = Value
            PanelTOP.IconCaption = Icon
            PanelTOP.Invalidate()
        End Set
    End Property

    '---
    ' Animation
    '---
    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick

        ' Stopping first makes each timer start produce a single tick.
        Timer.Stop()
        Select Case Animation
            Case DefTypeOfAnimation.None
            Case DefTypeOfAnimation.ScrollVertical
            Case DefTypeOfAnimation.ScrollHorizontal
        End Select

    End Sub

    Public Property CaptionFormFont() As Font
        Get
            Return PanelTOP.Font
        End Get
        Set(ByVal Value As Font)
            ' The caption font is the panel's own font.
            PanelTOP.Font = Value
        End Set
    End Property

    Private Sub frmBase_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' Minimize, maximize and restore all change the size, so this check catches each state
        ' change once.
        If nSaveWindowState <> WindowState Then
            nSaveWindowState = WindowState
            RaiseEvent WindowStateChanged(WindowState)
        End If
    End Sub

    Protected Overrides Sub OnClosed(e As System.EventArgs)
        MyBase.OnClosed(e)
        ' Runs the shared memory routine after base close handling has finished.
        MemoryManagement.FlushMemory()
    End Sub


End Class
