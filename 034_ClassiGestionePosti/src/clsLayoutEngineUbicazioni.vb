' Arranges the visible child controls of a panel in rows or columns and wraps them when they reach
' the edge of the parent's display area. It follows the panel's flow direction. The panel must be
' a Control that also implements IPanelContainerUbicazioni; that interface supplies the direction
' and the IsFlow switch. Each control's position is worked out from the bounds of the control
' placed before it. Those carried bounds keep the tallest height of the current row, or the widest
' width of the current column, so a wrap clears the whole previous row or column. While the
' controls are placed, the panel itself shrinks and regrows to fit them.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.Layout

''' <summary>
''' The engine has no fields: all state lives in locals of one Layout call, so every pass starts
''' again from the children in Controls order.
''' </summary>
Public Class clsLayoutEngineUbicazioni
    Inherits LayoutEngine

    'Overriding the Layout Method
    Public Overrides Function Layout(ByVal container As Object, ByVal layoutEventArgs As LayoutEventArgs) As Boolean
        Try
            ' If the container is not a Control implementing IPanelContainerUbicazioni, these
            ' casts throw, and the empty Catch ends the call with nothing moved.
            Dim myContainer As Control = CType(container, Control)
            Dim myFlow As FlowDirection = CType(myContainer, IPanelContainerUbicazioni).FlowDirection
            Dim myIsFlow As Boolean = CType(myContainer, IPanelContainerUbicazioni).IsFlow
            ' Wrapping is measured against the parent's DisplayRectangle, not the container's own
            ' area, so the container can resize to its content while rows still follow the
            ' parent's width or height.
            Dim myTopLevelControl As Control = myContainer.Parent
            ' When IsFlow is False, no child moves and the container keeps its current size.
            If myIsFlow Then
                'finding out the boundaries
                Dim myBoundaries As Rectangle = myTopLevelControl.DisplayRectangle
                ' An empty Rectangle means no control has been placed yet; after each placement it
                ' holds that control's bounds, possibly widened as described below.
                Dim myPrevControlBounds As New Rectangle
                Dim myStartingPoint As Point = myBoundaries.Location
                'Selecting the Flow Direction based the starting location of the Flow child controls
                Select Case myFlow
                    Case FlowDirection.LeftToRight
                        myStartingPoint = myBoundaries.Location
                    Case FlowDirection.RightToLeft
                        ' These edge starts use Width and Height rather than Right and Bottom, so
                        ' they match the real edge only when the display rectangle begins at 0.
                        myStartingPoint = New Point(myBoundaries.Width, 0)
                    Case FlowDirection.TopDown
                        myStartingPoint = myBoundaries.Location
                    Case FlowDirection.BottomUp
                        myStartingPoint = New Point(0, myBoundaries.Height)
                End Select

                ' Shrinking to 10x10 first lets the growth checks at the end of the loop leave the
                ' container just large enough for its visible children and their right and bottom
                ' margins, with 10x10 as the minimum and the result when nothing is visible.
                myContainer.Size = New Size(10, 10)

                For Each myControl As Control In myContainer.Controls
                    ' Hidden controls are skipped completely: they are not moved, they take no
                    ' part in wrapping and they add nothing to the container's size.
                    If myControl.Visible Then
                        'positioning the control
                        Select Case myFlow
                            Case FlowDirection.LeftToRight
                                ' In practice this only applies while the start still lies on the
                                ' edge, which is the first control. The leading margins are added,
                                ' so a margin of 3 all round puts it at (3,3).
                                If myStartingPoint.X = myBoundaries.X Then
                                    myStartingPoint.X += myControl.Margin.Left
                                End If
                                If myStartingPoint.Y = myBoundaries.Y Then
                                    myStartingPoint.Y += myControl.Margin.Top
                                End If
                            Case FlowDirection.RightToLeft
                                ' Controls are positioned by their top-left corner, so the start
                                ' moves left by the width plus the right margin. For example, a
                                ' width of 200 and an 80-wide control with a margin of 3 give X =
                                ' 117.
                                If myStartingPoint.X = myBoundaries.Width Then
                                    myStartingPoint.X -= (myControl.Margin.Right + myControl.Width)
                                End If
                                If myStartingPoint.Y = myBoundaries.Y Then
                                    myStartingPoint.Y += myControl.Margin.Top
                                End If
                            Case FlowDirection.TopDown
                                If myStartingPoint.X = myBoundaries.X Then
                                    myStartingPoint.X += myControl.Margin.Left
                                End If
                                If myStartingPoint.Y = myBoundaries.Y Then
                                    myStartingPoint.Y += myControl.Margin.Top
                                End If
                            Case FlowDirection.BottomUp
                                If myStartingPoint.X = myBoundaries.X Then
                                    myStartingPoint.X += myControl.Margin.Left
                                End If
                                If myStartingPoint.Y = myBoundaries.Height Then
                                    myStartingPoint.Y -= (myControl.Margin.Bottom + myControl.Height)
                                End If
                        End Select
                        If myPrevControlBounds <> New Rectangle Then
                            Select Case myFlow
                                Case FlowDirection.LeftToRight
                                    ' The control wraps when it plus both margins would pass the
                                    ' boundary width. With width 200, margins of 3 and 80-wide
                                    ' controls: the first goes at X=3, the second fits
                                    ' (83+3+80+3=169) at X=86, and the third (166+3+80+3=252)
                                    ' wraps to X=3.
                                    If myPrevControlBounds.Right + myControl.Margin.Left + myControl.Width + myControl.Margin.Right > myBoundaries.Width Then
                                        'In the next line
                                        myStartingPoint.X = myBoundaries.X + myControl.Margin.Left
                                        ' The previous bottom already carries the tallest height
                                        ' of the row, so the new row starts below every control of
                                        ' the row above.
                                        myStartingPoint.Y = myPrevControlBounds.Bottom + myControl.Margin.Top
                                    Else
                                        'In the same line
                                        myStartingPoint.X = myPrevControlBounds.Right + myControl.Margin.Left
                                    End If
                                Case FlowDirection.RightToLeft
                                    ' This mirrors left-to-right: the control wraps when it would
                                    ' cross X = 0, and the new row begins again flush with the
                                    ' right edge.
                                    If myPrevControlBounds.Left - myControl.Margin.Left - myControl.Width - myControl.Margin.Right < 0 Then
                                        'In the next line
                                        myStartingPoint.X = myBoundaries.Width - (myControl.Margin.Right + myControl.Width)
                                        myStartingPoint.Y = myPrevControlBounds.Bottom + myControl.Margin.Top
                                    Else
                                        'In the same line
                                        myStartingPoint.X = myPrevControlBounds.Left - myControl.Width - myControl.Margin.Right
                                    End If
                                Case FlowDirection.TopDown
                                    ' Columns wrap when the bottom would pass the boundary height.
                                    ' The next column starts to the right of the previous Right,
                                    ' which already carries the widest width of the column.
                                    If myPrevControlBounds.Bottom + myControl.Margin.Top + myControl.Height + myControl.Margin.Bottom > myBoundaries.Height Then
                                        'In the next line
                                        myStartingPoint.Y = myBoundaries.Y + myControl.Margin.Top
                                        myStartingPoint.X = myPrevControlBounds.Right + myControl.Margin.Left
                                    Else
                                        'In the same line
                                        myStartingPoint.Y = myPrevControlBounds.Bottom + myControl.Margin.Top
                                    End If
                                Case FlowDirection.BottomUp
                                    ' Upward stacking wraps once the control's top would go above
                                    ' 0, and the new column restarts at the bottom edge.
                                    If myPrevControlBounds.Top - myControl.Margin.Top - myControl.Height - myControl.Margin.Bottom < 0 Then
                                        'In the next line
                                        myStartingPoint.Y = myBoundaries.Height - myControl.Height - myControl.Margin.Bottom
                                        myStartingPoint.X = myPrevControlBounds.Right + myControl.Margin.Left
                                    Else
                                        'In the same line
                                        myStartingPoint.Y = myPrevControlBounds.Top - myControl.Height - myControl.Margin.Bottom
                                    End If
                            End Select
                        End If

                        ' The location is set before any AutoSize resize, so the top-left corner
                        ' stays put. The carried bounds below then use the resized Size.
                        myControl.Location = New Point(myStartingPoint.X, myStartingPoint.Y)
                        If myControl.AutoSize Then
                            ' The whole boundary size is proposed to GetPreferredSize, so one
                            ' AutoSize control is not limited by the space left in its row.
                            myControl.Size = myControl.GetPreferredSize(myBoundaries.Size)
                        End If

                        Select Case myFlow
                            Case FlowDirection.LeftToRight, FlowDirection.RightToLeft
                                If myPrevControlBounds = New Rectangle Then
                                    myPrevControlBounds = New Rectangle(myStartingPoint.X, myStartingPoint.Y, myControl.Size.Width, myControl.Size.Height)
                                Else
                                    ' The height is kept when it is larger and the control is on the
                                    ' same line, so the carried height is the tallest on that line. A
                                    ' wrap then starts the next line below that height, not below the
                                    ' last control.
                                    If myStartingPoint.Y = myPrevControlBounds.Y AndAlso myPrevControlBounds.Height > myControl.Height Then
                                        myPrevControlBounds = New Rectangle(myStartingPoint.X, myStartingPoint.Y, myControl.Size.Width, myPrevControlBounds.Height)
                                    Else
                                        myPrevControlBounds = New Rectangle(myStartingPoint.X, myStartingPoint.Y, myControl.Size.Width, myControl.Size.Height)
                                    End If
                                End If
                            Case FlowDirection.TopDown, FlowDirection.BottomUp
                                If myPrevControlBounds = New Rectangle Then
                                    myPrevControlBounds = New Rectangle(myStartingPoint.X, myStartingPoint.Y, myControl.Size.Width, myControl.Size.Height)
                                Else
                                    ' The width is kept when it is larger and the control is in the
                                    ' same column, so a new column starts to the right of the widest
                                    ' control of that column.
                                    If myStartingPoint.X = myPrevControlBounds.X AndAlso myPrevControlBounds.Width > myControl.Width Then
                                        myPrevControlBounds = New Rectangle(myStartingPoint.X, myStartingPoint.Y, myPrevControlBounds.Width, myControl.Size.Height)
                                    Else
                                        myPrevControlBounds = New Rectangle(myStartingPoint.X, myStartingPoint.Y, myControl.Size.Width, myControl.Size.Height)
                                    End If
                                End If
                        End Select
                        ' This growth uses the control's final Right and Bottom, after any
                        ' AutoSize resizing.
                        If myControl.Bottom + myControl.Margin.Bottom > myContainer.Height Then
                            myContainer.Height = myControl.Bottom + myControl.Margin.Bottom
                        End If
                        If myControl.Right + myControl.Margin.Right > myContainer.Width Then
                            myContainer.Width = myControl.Right + myControl.Margin.Right
                        End If
                    End If
                Next myControl
            End If
        Catch ex As Exception
        End Try
        ' Any exception is swallowed. Returning False tells Windows Forms that the parent does not
        ' need another layout pass because of this one.
        Return False
    End Function

End Class
