' Shows one location on sale as a clickable tile, and draws it through clsUbicazioneRenderer
' according to the tile's push-button state. Assigning UbicazioneInvendita copies the name, image,
' size and position from the location and its type. A left click toggles Selected, which maps to
' Pressed or Default, raises SelectedChanged and repaints. Enabling or disabling the tile switches
' between Disabled and the state its selection implies. Blinking runs a timer whose ticks only
' trigger repaints.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Windows.Forms.VisualStyles

Public Class clsButtonVenditaUbicazione
   Inherits Panel
   Dim oImage As Image = Nothing
   Dim nTextAlign As System.Drawing.ContentAlignment = System.Drawing.ContentAlignment.BottomCenter
   Public Event SelectedChanged(ByVal oButtonVenditaUbicazione As clsButtonVenditaUbicazione)
   Dim oMyPushButtonState As PushButtonState = PushButtonState.Normal
   Dim lHotWhenPressed As Boolean = True
   Dim lSelected As Boolean = False
   Dim nVisualInternalStyle As DefVisualInternalStyle = DefVisualInternalStyle.Raised
   Dim oUbicazioneInVendita As clsUbicazioneInVendita
   Dim lActiveBlink As Boolean = False
   Dim nLastColorBlink As Color = Color.Red
   Dim oLastTimeBlick As Date = Date.MinValue
   ''' <summary>
   ''' System.Timers.Timer raises Elapsed on the control's thread every 700 ms. The handler only
   ''' invalidates, so the next repaint shows the blink state.
   ''' </summary>
   Dim WithEvents oTimerBlick As New Timers.Timer(700)
#Region "Costruttori"
   ''' <summary>
   ''' Everything visible comes from the location, because the UbicazioneInvendita setter sets size
   ''' and position whenever the location has an Ubicazione.
   ''' </summary>
   Public Sub New(ByRef NuovaUbicazioneInVendita As clsUbicazioneInVendita)
      MyBase.New()
      Margin = New Padding(5, 5, 5, 5)
      Me.ForeColor = Color.Yellow
      Me.BackColor = Color.Black
      UbicazioneInvendita = NuovaUbicazioneInVendita
   End Sub
   ''' <summary>
   ''' Takes the other tile's location first, then overwrites Size and Location with that tile's
   ''' current values, so its geometry wins over the size from the location type; selection and
   ''' blinking are not carried over.
   ''' </summary>
   Public Sub New(ByRef ButtonVenditaUbicazione As clsButtonVenditaUbicazione)
      MyBase.New()
      Margin = New Padding(5, 5, 5, 5)
      Me.ForeColor = Color.Yellow
      Me.BackColor = Color.Black
      UbicazioneInvendita = ButtonVenditaUbicazione.UbicazioneInvendita
      Me.Size = ButtonVenditaUbicazione.Size
      Me.Location = ButtonVenditaUbicazione.Location
      Me.Visible = ButtonVenditaUbicazione.Visible

   End Sub
#End Region
   Public Property TextAlign() As System.Drawing.ContentAlignment
      Get
         Return nTextAlign
      End Get
      Set(ByVal value As System.Drawing.ContentAlignment)
         nTextAlign = value
      End Set
   End Property

#Region "Proprietà"

   Public Property UbicazioneInvendita() As clsUbicazioneInVendita
      Get
         Return Me.oUbicazioneInVendita
      End Get
      Set(ByVal value As clsUbicazioneInVendita)
         ' The field always changes, but when the new value has no Ubicazione (or is Nothing) the
         ' tile keeps its previous name, image, size and position.
         Me.oUbicazioneInVendita = value
         If Not Ubicazione Is Nothing Then
            oImage = Ubicazione.TipoUbicazione.ImmagineEsterna
            MyBase.Text = Ubicazione.Nome
            Me.Font = Ubicazione.TipoUbicazione.Font
            Me.TextAlign = System.Drawing.ContentAlignment.BottomCenter
            Me.ForeColor = TipoUbicazione.ForeColor
            Me.Size = TipoUbicazione.Size
            ' If Top or Left is fractional, CInt rounds to the nearest integer with halves to
            ' even, so 12.5 gives 12 and 13.5 gives 14.
            Me.Top = CInt(oUbicazioneInVendita.Top)
            Me.Left = CInt(oUbicazioneInVendita.Left)
         End If
      End Set
   End Property
   Public ReadOnly Property Ubicazione() As clsUbicazione
      Get
         Dim oUbicazione As clsUbicazione = Nothing
         ' Returns Nothing rather than failing when no location on sale is assigned;
         ' TipoUbicazione chains on this the same way.
         If Not Me.UbicazioneInvendita Is Nothing Then oUbicazione = UbicazioneInvendita.Ubicazione
         Return oUbicazione
      End Get
   End Property
   Public ReadOnly Property TipoUbicazione() As clsTipoUbicazione
      Get
         Dim oTipoUbicazione As clsTipoUbicazione = Nothing
         If Not Ubicazione Is Nothing Then oTipoUbicazione = Ubicazione.TipoUbicazione
         Return oTipoUbicazione
      End Get
   End Property

   Public Property Selected() As Boolean
      Get
         Return lSelected
      End Get
      Set(ByVal value As Boolean)
         ' SelectedChanged is raised on every assignment, even when the value does not change, and
         ' before the repaint is queued.
         lSelected = value
         ' Selection maps to Pressed, and deselection maps to Default rather than Normal; going
         ' through MyPushButtonState keeps a disabled tile Disabled.
         If lSelected Then
            MyPushButtonState = PushButtonState.Pressed
         Else
            MyPushButtonState = PushButtonState.Default
         End If
         RaiseEvent SelectedChanged(Me)
         Me.Invalidate()

      End Set
   End Property
   ''' <summary>
   ''' Same state mapping as Selected but without SelectedChanged, so OnEnabledChanged can rebuild
   ''' the look without listeners reacting.
   ''' </summary>
   Public Sub SetSelectedWithoutEvent(ByVal Value As Boolean)
      lSelected = Value
      If lSelected Then
         MyPushButtonState = PushButtonState.Pressed
      Else
         MyPushButtonState = PushButtonState.Default
      End If
      Me.Invalidate()

   End Sub
   Public Property Blinking() As Boolean
      Get
         Return lActiveBlink
      End Get
      Set(ByVal value As Boolean)
         lActiveBlink = value
         If lActiveBlink Then
            ' The synchronizing object is set before each start, so Elapsed is marshalled onto
            ' this control's thread.
            oTimerBlick.SynchronizingObject = Me
            oTimerBlick.Start()
         Else
            oTimerBlick.Stop()
         End If
         Me.Invalidate()
      End Set
   End Property

   Private Sub CaptureTimerBlickElapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles oTimerBlick.Elapsed
      Me.Invalidate()
   End Sub

   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
         ' The timer is stopped and released only on an explicit dispose, before the base panel is
         ' disposed.
         oTimerBlick.Stop()
         oTimerBlick.Dispose()
      End If
      MyBase.Dispose(disposing)
   End Sub
#End Region
   ''' <summary>
   ''' While the tile is disabled, any requested state is stored as Disabled. Enabling the tile
   ''' again restores the state of its selection.
   ''' </summary>
   Public Property MyPushButtonState() As PushButtonState
      Get
         Return Me.oMyPushButtonState
      End Get
      Set(ByVal value As PushButtonState)
         If Me.Enabled Then
            Me.oMyPushButtonState = value
         Else
            Me.oMyPushButtonState = PushButtonState.Disabled
         End If
      End Set
   End Property
   Private Sub clsButtonVenditaUbicazione_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
      If e.Button = Windows.Forms.MouseButtons.Left Then
         ' Trace: a selected tile (Pressed) becomes Normal, then the toggle sets Selected False
         ' and the state Default; an unselected tile becomes Selected and Pressed. Other mouse
         ' buttons are ignored.
         If Me.MyPushButtonState = PushButtonState.Pressed Then Me.MyPushButtonState = PushButtonState.Normal
         Selected = Not Selected
      End If
   End Sub
   Private Sub MyMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
   End Sub
   Private Sub clsButtonVenditaUbicazione_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDoubleClick
      If e.Button = Windows.Forms.MouseButtons.Left Then
         ' The first click of a double click has already toggled the selection, so this forces the
         ' tile to end up selected, raising SelectedChanged again.
         MyPushButtonState = PushButtonState.Pressed
         Selected = True
      End If
   End Sub
   Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
      ' The base call runs first so Enabled already holds its new value; the MyPushButtonState
      ' setter checks Enabled, so restoring Pressed or Default only works after that.
      MyBase.OnEnabledChanged(e)
      If Not Me.Enabled Then Me.MyPushButtonState = PushButtonState.Disabled Else SetSelectedWithoutEvent(lSelected)
   End Sub
   Dim oScaleFactor As New SizeF
   Protected Overrides Sub ScaleControl(ByVal factor As System.Drawing.SizeF, ByVal specified As System.Windows.Forms.BoundsSpecified)
      MyBase.ScaleControl(factor, specified)
      ' Stores only the last factor passed, not the running product of several scalings.
      oScaleFactor = factor
   End Sub
   Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
      ' Drawing is entirely delegated to the renderer; the base OnPaint is not called, so handlers
      ' of this control's Paint event are not raised.
      clsUbicazioneRenderer.RenderTipoUbicazione(Me.UbicazioneInvendita, pevent.Graphics, Me.ClientRectangle, Me.MyPushButtonState)
   End Sub
   Public Enum DefVisualInternalStyle
      Raised = 1
      Sunken = 2
   End Enum
   Public Property VisualInternalStyle() As DefVisualInternalStyle
      Get
         Return nVisualInternalStyle
      End Get
      Set(ByVal value As DefVisualInternalStyle)
         nVisualInternalStyle = value
         Me.Invalidate()
      End Set
   End Property
   Dim lViewInternal As Boolean = False
   Public Property HotWhenPressed() As Boolean
      Get
         Return lHotWhenPressed
      End Get
      Set(ByVal value As Boolean)
         lHotWhenPressed = value
      End Set
   End Property
   Public Overrides Property Text() As String
      Get
         ' The stored base text is never read back, so callers see the location name, or an empty
         ' string when none is assigned.
         If Not Ubicazione Is Nothing Then
            Return Ubicazione.Nome
         Else
            Return ""
         End If
      End Get
      Set(ByVal value As String)
         MyBase.Text = value
      End Set
   End Property
   Public ReadOnly Property Image() As Image
      Get
         If Not Ubicazione Is Nothing Then
            ' Read from the location type on each call, independent of the image copied when the
            ' location was assigned.
            Return Ubicazione.TipoUbicazione.ImmagineEsterna
         Else
            Return Nothing
         End If
        End Get
    End Property

    Public ReadOnly Property PreferredSize() As Drawing.Size
        Get
            ' Declared without Overrides, so the fixed 128 by 128 size is returned only when the
            ' tile is accessed through this class's type.
            Return New Drawing.Size(128, 128)
        End Get
    End Property

    Public Overrides Property Font() As Drawing.Font
        Get
            ' The location type's font wins whenever one is assigned, and the setter discards any
            ' value, including assignments made in the constructors.
            If Not TipoUbicazione Is Nothing Then
                Return TipoUbicazione.Font
            Else
                Return MyBase.Font
            End If
        End Get
        Set(ByVal value As Drawing.Font)
        End Set
    End Property
    Public Overrides Property ForeColor() As System.Drawing.Color
        Get
            If Not TipoUbicazione Is Nothing Then
                Return TipoUbicazione.ForeColor
            Else
                Return MyBase.ForeColor
            End If
        End Get
        Set(ByVal value As System.Drawing.Color)
        End Set
    End Property
End Class
