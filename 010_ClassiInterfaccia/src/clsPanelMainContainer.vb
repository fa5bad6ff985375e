' Hosts the top-level layout as a fixed main container: through IPanelContainerScroll it always
' reports a main, non-flow, left-to-right panel, and it ignores any value written to those
' properties. On every resize it moves each child back to the top-left corner and makes it lay
' itself out again, and when Text is not blank it draws that text centred over the client area.
Option Strict Off
Imports System
Imports System.Drawing
Imports System.Windows.Forms

<Serializable()>  _
<System.Diagnostics.DebuggerStepThrough()>  _
Public Class clsPanelMainContainer
	Inherits Panel
	Implements IPanelContainerScroll

	Sub New()
	End Sub

	''' <summary>
	''' The base handler runs first, then each child is pinned to (0, 0) and PerformLayout is
	''' called, so children with their own layout engine recompute against the new size; a failing
	''' Location set is swallowed and that child still gets its layout pass.
	''' </summary>
	Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
		MyBase.OnSizeChanged(e)

		'Propaga alla prima dimensione ai pannelli su schermo
		For Each oControl As Control In Me.Controls
			Try
				oControl.Location=New Point(0, 0)
			Catch ex As Exception

			End Try
			oControl.PerformLayout 
		Next

	End Sub

	'Proprietà intercettate
	Public Property FlowDirection As FlowDirection Implements IPanelContainerScroll.FlowDirection
		Get
			Return FlowDirection.LeftToRight
		End Get
		Set(value As FlowDirection)
		End Set
	End Property

	Public Property IsFlow As Boolean Implements IPanelContainerScroll.IsFlow
		Get
			Return False
		End Get
		Set(value As Boolean)
		End Set
	End Property

	''' <summary>
	''' Always True, and the setter discards values; clsPanelScroll returns False here, so code
	''' reading the interface can tell the main container from scroll panels.
	''' </summary>
	Public Property IsMainPanel As Boolean Implements IPanelContainerScroll.IsMainPanel
		Get
			Return True
		End Get
		Set(value As Boolean)
		End Set
	End Property

	Public Overrides Property Text As String
		Get
			Return MyBase.Text
		End Get
		Set(value As String)
			MyBase.Text = value
			' Invalidate so OnPaint draws the centred text again with the new value.
			Invalidate
		End Set
	End Property

	Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)

		MyBase.OnPaint(e)

        ' Blank or whitespace-only text draws nothing; otherwise StringFormat centres on both axes
        ' inside ClientRectangle, so the text stays centred after a resize.
        If Text.Trim <> "" Then
            Using oSf As New StringFormat()
                oSf.LineAlignment = StringAlignment.Center
                oSf.Alignment = StringAlignment.Center
                Using oBrush As New SolidBrush(ForeColor)
                    e.Graphics.DrawString(Text, Font, oBrush, ClientRectangle, oSf)
                End Using
            End Using
        End If

	End Sub

End Class
