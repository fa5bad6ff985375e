' Provides a touch-scrollable container that owns a clsScroller and a clsPanelScrollLayoutEngine
' and keeps both in step with its own settings. FlowDirection and IsFlow first pick the scroll
' axis through AdjustScroller, then ask for a new layout, which the engine from LayoutEngine
' carries out. ExtendControlInside is stored locally and copied into the engine both when the
' engine is first built and on every later set. The scroller's mouse-up is raised again as
' ScrollerMouseUp with this panel as sender, and OnPaint can draw BackGroundText centred over the
' panel.
Option Strict Off
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Windows.Forms.Layout
Imports System.Windows.Forms.ControlPaint

<Serializable()>  _
Public Class clsPanelScroll
	Inherits Panel
	Implements IPanelContainerScroll

	''' <summary>
	''' Raised for each ScrollMouseUp of whichever scroller is current; the handler moves to the new
	''' scroller when the Scroller property is replaced.
	''' </summary>
	Public Event ScrollerMouseUp(oPanel As clsPanelScroll)

	'Scroller di questo pannello
	Dim oScroller As New clsScroller

	'Comportamento LayoutEngine
	'Pannello a flusso
	Dim nFlowDirection As FlowDirection=FlowDirection.LeftToRight
	Dim lIsFlow As Boolean=False
	Dim lIsComplexControlInside As Boolean=False

	'Intercetta il fatto che il pannello diventi a scroll
	Dim oLayoutEngine As clsPanelScrollLayoutEngine=Nothing

	''' <summary>
	''' Kept here as well as in the engine, so a value set before the engine exists is not lost.
	''' </summary>
	Dim lExtendControlInside As Boolean=False 
	'Default
	Dim lTouchScroll As Boolean=True

	Sub New()
		MyBase.New ()

		'Flags
		Me.SetStyle(ControlStyles.ContainerControl, True)
		' Double buffering keeps redraws smooth while the scroller moves the content; Selectable
		' lets the panel take focus.
		Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
		Me.SetStyle(ControlStyles.Selectable, True)

		' A 50x50 minimum keeps the panel from collapsing to zero size when the engine shrinks and
		' regrows it.
		Me.MinimumSize=New Size(50, 50)

		'Captura l'evento mouseup del pannello
		If (oScroller IsNot Nothing) Then
			AddHandler oScroller.ScrollMouseUp, AddressOf CaptureScrollerMouseUp
		End If

	End Sub

	''' <summary>
	''' Ignores which scroller fired and passes this panel on, so subscribers receive the panel
	''' rather than the scroller.
	''' </summary>
	Private Sub CaptureScrollerMouseUp(oScroll As clsScroller)

		RaiseEvent ScrollerMouseUp(Me)

	End Sub

#Region "Scroller end Woy"

	''' <summary>
	''' With no scroller, reads return the origin and writes are dropped.
	''' </summary>
	Public Property DestinationPoint As Point
		Get
			If (oScroller IsNot Nothing) Then
				Return oScroller.DestinationPoint
			Else
				Return New Point(0, 0)
			End If
		End Get
		Set(oValue As Point)
			If (oScroller IsNot Nothing) Then
				oScroller.DestinationPoint=oValue
			End If
		End Set
	End Property

	Public Property ScrollType As clsScroller.ScrollTypeDef
		Get
			If (oScroller IsNot Nothing) Then
				Return oScroller.ScrollType
			Else
				Return clsScroller.ScrollTypeDef.Both
			End If
		End Get
		Set(value As clsScroller.ScrollTypeDef)
			If (oScroller IsNot Nothing) Then
				oScroller.ScrollType=value
			End If
		End Set
	End Property

	''' <summary>
	''' TouchScroll starts as True, but the constructor never sets ContainerToScroll; the panel only
	''' becomes the scroller's target through this setter or through a Scroller replacement.
	''' </summary>
	Public Property TouchScroll As Boolean
		Get
			Return lTouchScroll
		End Get
		Set(value As Boolean)

			lTouchScroll=value

			If lTouchScroll Then
				If (oScroller IsNot Nothing) Then
					'Inizializza lo Scroller di questo pannello
					oScroller.ContainerToScroll=Me
				End If
			Else
				If (oScroller IsNot Nothing) Then
					'Inizializza lo Scroller di questo pannello
					oScroller.ContainerToScroll=Nothing
				End If
			End If

		End Set
	End Property

	Public Property TouchTollerance As Single
		Get
			If (oScroller IsNot Nothing) Then
				Return oScroller.Tollerance
			End If
		End Get
		Set(value As Single)
			If (oScroller IsNot Nothing) Then
				oScroller.Tollerance=value
			End If
		End Set
	End Property

	Public ReadOnly Property MoveActive As Boolean
		Get
			If (oScroller IsNot Nothing) Then
				Return oScroller.MoveActive
			Else
				Return False
			End If
		End Get
	End Property

#End Region

	'Public Interface
	Public Property FlowDirection As FlowDirection Implements IPanelContainerScroll.FlowDirection
		Get
			Return nFlowDirection
		End Get
		Set(value As FlowDirection)
			nFlowDirection=value
			' AdjustScroller runs before PerformLayout, so the scroll axis already matches the new
			' flow when the controls are placed.
			AdjustScroller
			Me.PerformLayout 
		End Set
	End Property

	Public Property IsFlow As Boolean Implements IPanelContainerScroll.IsFlow
		Get
			Return lIsFlow
		End Get
		Set(value As Boolean)
			lIsFlow=value
			AdjustScroller
			Me.PerformLayout 
		End Set
	End Property

	Public Property IsMainPanel As Boolean Implements IPanelContainerScroll.IsMainPanel
		Get
			Return False
		End Get
		Set(value As Boolean)
		End Set
	End Property

	Public Property IsComplexControlInside As Boolean 
		Get
			Return lIsComplexControlInside
		End Get
		Set(value As Boolean)
			' Mirrored into the scroller; PropagateMouseScroller acts only while this value is
			' True.
			lIsComplexControlInside=Value

			If (oScroller IsNot Nothing) Then
				oScroller.IsComplexControlInside=Value
			End If

		End Set
	End Property

	Public Property ExtendControlInside As Boolean 
		Get
			Return lExtendControlInside
		End Get
		Set(value As Boolean)
			lExtendControlInside=Value
			If (oLayoutEngine IsNot Nothing) Then
				oLayoutEngine.ExtendControlInside=Value
			End If

			'Applica layout
			Me.PerformLayout 
		End Set
	End Property

	Private cBackGroundText As String=""
	Public Property BackGroundText As String
		Get
			Return cBackGroundText
		End Get
		Set(value As String)
			cBackGroundText=value
			Invalidate 
		End Set
	End Property

	''' <summary>
	''' Does nothing unless IsComplexControlInside is True and a scroller exists; otherwise it calls
	''' the scroller's InitControlsMousePreview with Nothing.
	''' </summary>
	Public Sub PropagateMouseScroller ()

		If (IsComplexControlInside) Then
			If (oScroller IsNot Nothing) Then

				oScroller.InitControlsMousePreview (nothing)
			End If
		End If

	End Sub

	<Browsable(False)>  _
	Public Property Scroller As clsScroller
		Get
			Return oScroller
		End Get
		Set(oValue As clsScroller)
			' The old scroller is unhooked and its target cleared first, so it neither moves this
			' panel nor raises ScrollerMouseUp through it; the new one targets this panel only
			' while TouchScroll is on.
			If (oScroller IsNot Nothing) Then
				RemoveHandler oScroller.ScrollMouseUp, AddressOf CaptureScrollerMouseUp
				oScroller.ContainerToScroll=Nothing
			End If
			oScroller=oValue
			If (oScroller IsNot Nothing) Then
				AddHandler oScroller.ScrollMouseUp, AddressOf CaptureScrollerMouseUp
				If lTouchScroll Then
					oScroller.ContainerToScroll=Me
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Flow across (left or right) wraps into rows that grow downward, so only vertical scrolling
	''' is needed; top-down or bottom-up flow wraps into columns that grow sideways, so only
	''' horizontal; without flow both axes scroll.
	''' </summary>
	Private Sub AdjustScroller
		If lIsFlow Then
			If (oScroller Is Nothing) Then Return
			Select Case nFlowDirection
				Case FlowDirection.LeftToRight, FlowDirection.RightToLeft

					oScroller.ScrollType=clsScroller.ScrollTypeDef.Vertical
				Case FlowDirection.TopDown, FlowDirection.BottomUp

					oScroller.ScrollType=clsScroller.ScrollTypeDef.Horizontal
			End Select
		Else
			If (oScroller IsNot Nothing) Then
				oScroller.ScrollType=clsScroller.ScrollTypeDef.Both
			End If
		End If
	End Sub

	''' <summary>
	''' The engine is built on first request and then reused; ExtendControlInside is copied in at
	''' that point, because its setter only reaches an engine that already exists.
	''' </summary>
	Public Overrides ReadOnly Property LayoutEngine As LayoutEngine
		Get
			If (oLayoutEngine Is Nothing) Then
				oLayoutEngine=New clsPanelScrollLayoutEngine
				oLayoutEngine.ExtendControlInside=ExtendControlInside
			End If
			Return oLayoutEngine
		End Get
	End Property

	Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)

		MyBase.OnPaint(e)

		Try

			' Text is measured with the client width as the wrap limit, then drawn from the corner
			' that centres that size: a 200x100 client and 80x20 text start at (60, 40).
			If cBackGroundText.Trim<>"" Then
				Dim oSizeString As Size=e.Graphics.MeasureString(cBackGroundText, Font, ClientRectangle.Width).ToSize
				e.Graphics.DrawString(cBackGroundText, Font, Brushes.Yellow,(Me.ClientRectangle.Width - oSizeString.Width) / 2, (Me.ClientRectangle.Height - oSizeString.Height) / 2)
			End If

		Catch ex As Exception

		End Try

		' Se debug di traduzione,  colora lo sfondo
		clsCulturMessages.DrawTranslateDebug(e.Graphics, Me.Text, False )

	End Sub

End Class
