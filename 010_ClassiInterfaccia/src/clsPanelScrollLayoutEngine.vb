Imports System
Imports System.Windows.Forms
Imports System.Windows.Forms.Layout

''' <summary>
''' Places the visible children of an IPanelContainerScroll against the parent's DisplayRectangle,
''' then grows the container to fit them. Without the interface or a parent the code throws, the
''' exception is swallowed and no child moves.
''' </summary>
<Serializable()>  _
<System.Diagnostics.DebuggerStepThrough()>  _
Public Class clsPanelScrollLayoutEngine
	Inherits LayoutEngine

	Dim lExtendControlInside As Boolean=False

	Public Property ExtendControlInside As Boolean
		Get
			Return lExtendControlInside
		End Get
		Set(value As Boolean)
			lExtendControlInside=value
		End Set
	End Property

	Public Overrides Function Layout(container As Object, layoutEventArgs As LayoutEventArgs) As Boolean

		Try

			Dim oContainer As Control=CType(container, Control)

			Dim nFlowDirection As FlowDirection=DirectCast(oContainer, IPanelContainerScroll).FlowDirection
			Dim lIsFlow As Boolean=DirectCast(oContainer, IPanelContainerScroll).IsFlow

			Dim oParent As Control=oContainer.Parent

			Dim oRectParentInside As Rectangle=oParent.DisplayRectangle
			Dim oRectMargin As Rectangle=New Rectangle()

			' LeftToRight, TopDown and non-flow layouts start at the parent's display origin.
			' RightToLeft starts at the right edge (width, 0) and BottomUp at the bottom edge (0,
			' height).
			Dim oPointInsert As Point=oRectParentInside.Location
			If Not lIsFlow Then
				oPointInsert=oRectParentInside.Location
			Else
				Select Case nFlowDirection
					Case FlowDirection.LeftToRight
						oPointInsert=oRectParentInside.Location
					Case FlowDirection.RightToLeft
						oPointInsert=New Point(oRectParentInside.Width, 0)
					Case FlowDirection.TopDown
						oPointInsert=oRectParentInside.Location
					Case FlowDirection.BottomUp
						oPointInsert=New Point(0, oRectParentInside.Height)
				End Select
			End If

			' In ogni caso il contenitore viene settato a 10x10 per non dare problemi
			oContainer.Size=New Size(10,10)

			'Scorre i controlli
			For Each oControl As Control In oContainer.Controls

				' Hidden children are neither placed nor counted in the container size. The
				' container was set to 10x10 just above and only grows from here.
				If oControl.Visible Then
					'Calcola la prossima posizione
					If lIsFlow Then

						Select Case nFlowDirection
							Case FlowDirection.LeftToRight
								'Scorre in avanti in X
								'Se primo, occupa posizione iniziale, se non primo viene spostato in avanti
								If (oPointInsert.X = oRectParentInside.X) Then
									' The margin is added only while the insert point is still on
									' the start edge, which only the first control finds.
									oPointInsert.X=oPointInsert.X + oControl.Margin.Left
								End If

								'Allineato in alto
								If (oPointInsert.Y=oRectParentInside.Y) Then
									oPointInsert.Y=oPointInsert.Y + oControl.Margin.Top
								End If

							Case FlowDirection.RightToLeft
								'Scorre indietro in X
								If (oPointInsert.X=oRectParentInside.Width) Then
									oPointInsert.X=oPointInsert.X - (oControl.Margin.Right + oControl.Width) 
								End If

								'Allineato in alto
								If (oPointInsert.Y=oRectParentInside.Y) Then
									oPointInsert.Y=oPointInsert.Y + oControl.Margin.Top
								End If

							Case FlowDirection.TopDown
								'Scorre in avanti in Y
								'Allineato a ad sinistra
								If (oPointInsert.X=oRectParentInside.X) Then
									oPointInsert.X=oPointInsert.X + oControl.Margin.Left
								End If

								'Allineato in alto
								If (oPointInsert.Y=oRectParentInside.Y) Then
									oPointInsert.Y=oPointInsert.Y + oControl.Margin.Top
								End If
							Case FlowDirection.BottomUp
								'Scorre indietro in Y
								If (oPointInsert.X=oRectParentInside.X) Then
									oPointInsert.X=oPointInsert.X + oControl.Margin.Left
								End If
								If (oPointInsert.Y=oRectParentInside.Height) Then
									oPointInsert.Y=oPointInsert.Y - (oControl.Margin.Bottom + oControl.Height)
								End If
						End Select

						'Se non sforo lo spazio prosegue altrimenti va a capo
						If Not oRectMargin=Nothing Then
							' After the first control, the next position comes from the previous
							' control's rectangle. Example, LeftToRight: parent width 300,
							' previous right edge 250, margins 3+3, width 60 gives
							' 250+3+60+3=316>300, so the control wraps to a new row. With
							' ExtendControlInside every control wraps.
							Select Case nFlowDirection
								Case FlowDirection.LeftToRight
									'Scorre in avanti in X
									If oRectMargin.Right + oControl.Margin.Left + oControl.Width + oControl.Margin.Right > oRectParentInside.Width Or lExtendControlInside Then
										'Mette a capo
										oPointInsert.X=oRectParentInside.X + oControl.Margin.Left 
										oPointInsert.Y=oRectMargin.Bottom + oControl.Margin.Top
									Else
										'Non mette in un punto ottimale, ma non mi scannerizzo tutte le aree libere, lascio così
										oPointInsert.X=oRectMargin.Right + oControl.Margin.Left
									End If
								Case FlowDirection.RightToLeft
									'Scorre indietro in X
									If oRectMargin.Left - oControl.Margin.Left - oControl.Width - oControl.Margin.Right < 0 Or lExtendControlInside Then
										'Mette a capo
										oPointInsert.X=oRectParentInside.Width - (oControl.Margin.Right + oControl.Width) 
										oPointInsert.Y=oRectMargin.Bottom + oControl.Margin.Top
									Else
										'Non mette in un punto ottimale, ma non mi scannerizzo tutte le aree libere, lascio così
										oPointInsert.X=oRectMargin.Left - oControl.Width - oControl.Margin.Right 
									End If
								Case FlowDirection.TopDown
									'Scorre in avanti in Y
									If oRectMargin.Bottom + oControl.Margin.Top + oControl.Height + oControl.Margin.Bottom > oRectParentInside.Height Or lExtendControlInside Then
										'Mette a capo
										oPointInsert.Y=oRectParentInside.Y + oControl.Margin.Top 
										oPointInsert.X=oRectMargin.Right + oControl.Margin.Left
									Else
										'Non mette in un punto ottimale, ma non mi scannerizzo tutte le aree libere, lascio così
										oPointInsert.Y=oRectMargin.Bottom + oControl.Margin.Top 
									End If
								Case FlowDirection.BottomUp
									'Scorre indietro in Y
									If oRectMargin.Top - oControl.Margin.Top - oControl.Height - oControl.Margin.Bottom < 0 Or lExtendControlInside Then
										'Mette a capo
										oPointInsert.Y= oRectParentInside.Height - oControl.Height - oControl.Margin.Bottom
										oPointInsert.X=oRectMargin.Right + oControl.Margin.Left
									Else
										'Non mette in un punto ottimale, ma non mi scannerizzo tutte le aree libere, lascio così
										oPointInsert.Y= oRectMargin.Top - oControl.Height - oControl.Margin.Bottom
									End If
							End Select

						End If
					End If

					' The control is placed before it is sized, so the rectangle below records its
					' final size. Outside flow mode it keeps the place its owner gave it.
					Dim oPointSet As New Point(oPointInsert.X, oPointInsert.Y)
					If lIsFlow Then oControl.Location=oPointSet

					If oControl.AutoSize Then
						' Outside flow mode an AutoSize control keeps the size it already has.
						If Not lIsFlow Then
							'Forza la dimensione per allineare i controlli scransched
						Else

							If Not lExtendControlInside Then
								oControl.Size=oControl.GetPreferredSize(oRectParentInside.Size)

							Else
								Select Case nFlowDirection
									Case FlowDirection.LeftToRight, FlowDirection.RightToLeft
										' Row flow with ExtendControlInside: the width is
										' stretched to the parent width minus the horizontal
										' margins, and the height is the preferred one.
										oControl.Size=New Size(oParent.Width-oControl.Margin.Horizontal, oControl.GetPreferredSize(oRectParentInside.Size).Height)

									Case FlowDirection.TopDown, FlowDirection.BottomUp 
										oControl.Size=New Size(oControl.GetPreferredSize(oRectParentInside.Size).Width, oParent.Height-oControl.Margin.Vertical)

									Case Else
										oControl.Size=oControl.GetPreferredSize(oRectParentInside.Size)
								End Select
							End If
						End If
					Else

						' Controls that are not AutoSize are resized only in flow mode with
						' ExtendControlInside.
						If lExtendControlInside Then

							If lIsFlow Then
								Select Case nFlowDirection
									Case FlowDirection.LeftToRight, FlowDirection.RightToLeft
										oControl.Size=New Size(oParent.Width-oControl.Margin.Horizontal, oControl.GetPreferredSize(oRectParentInside.Size).Height)

									Case FlowDirection.TopDown, FlowDirection.BottomUp 
										oControl.Size=New Size(oControl.GetPreferredSize(oRectParentInside.Size).Width, oParent.Height-oControl.Margin.Vertical)

									Case Else
										oControl.Size=oControl.GetPreferredSize(oRectParentInside.Size)
								End Select
							End If
						End If

					End If

					'Imposta la prossima posizione
					Select Case nFlowDirection
						Case FlowDirection.LeftToRight, FlowDirection.RightToLeft
							' oRectMargin holds only the last control's bounds, without margins,
							' and the next wrap test measures from it.
							If oRectMargin=Nothing Then
								oRectMargin=New Rectangle(oPointInsert.X, oPointInsert.Y, oControl.Size.Width, oControl.Size.Height)
							Else
								oRectMargin=New Rectangle(oPointInsert.X, oPointInsert.Y, oControl.Size.Width, oControl.Size.Height)
							End If
						Case FlowDirection.TopDown, FlowDirection.BottomUp 
							If oRectMargin=Nothing Then
								oRectMargin=New Rectangle(oPointInsert.X, oPointInsert.Y, oControl.Size.Width, oControl.Size.Height)
							Else
								oRectMargin=New Rectangle(oPointInsert.X, oPointInsert.Y, oControl.Size.Width, oControl.Size.Height)
							End If
					End Select

					' The container grows to the farthest bottom and right edge, margin included,
					' so the scroller has the full content size.
					If oControl.Bottom + oControl.Margin.Bottom > oContainer.Height Then
						oContainer.Height=oControl.Bottom + oControl.Margin.Bottom
					End If
					If oControl.Right + oControl.Margin.Right > oContainer.Width Then
						oContainer.Width=oControl.Right + oControl.Margin.Right
					End If
				End If
			Next

		Catch ex As Exception

		End Try

		' False tells the parent that no further layout pass is needed.
		Return False

	End Function

End Class
