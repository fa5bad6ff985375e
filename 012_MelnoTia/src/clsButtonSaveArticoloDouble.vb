' Nested button class in the article edit form that tracks whether the pointer is over a strip on
' the right edge of the control, so an alternate description can be shown on hover. OnMouseMove
' builds that strip from AlternateWidth and the client height and flips a flag, and OnMouseLeave
' clears it. Each setter and each flag change calls Invalidate to force a repaint.
' MouseAnternateArea is true only while the flag is set and the description is not blank.
Partial Public Class frmEditArticolo

    Partial Public Class clsButtonSaveArticoloDouble
        Inherits ClassiInterfaccia.clsBoxButton

#Region " Anternate Show on Hover "

        Private cAlternateDesc As String = ""
        Private lMouseAnternateArea As Boolean = False
        Private oPointText As New Point(15, -170)
        Private nAngle As Single = 90.0!
        Private nAlternateWidth As Single = 0.0!

        Public ReadOnly Property MouseAnternateArea()
            Get
                Return (cAlternateDesc.Trim <> "") AndAlso lMouseAnternateArea
            End Get
        End Property

        Public Property AlternateDesc() As String
            Get
                Return cAlternateDesc
            End Get
            Set(ByVal Value As String)
                cAlternateDesc = Value
                MyBase.Invalidate()
            End Set
        End Property

        Public Property AlternatePointText() As Point
            Get
                Return oPointText
            End Get
            Set(ByVal Value As Point)
                oPointText = Value
                MyBase.Invalidate()
            End Set
        End Property

        Public Property AlternateAngle() As Single
            Get
                Return nAngle
            End Get
            Set(ByVal Value As Single)
                nAngle = Value
                MyBase.Invalidate()
            End Set
        End Property

        Public Property AlternateWidth() As Single
            Get
                Return nAlternateWidth
            End Get
            Set(ByVal Value As Single)
                nAlternateWidth = Value
                MyBase.Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnMouseMove(ByVal mevent As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseMove(mevent)
            ' With a blank description the flag is not updated at all, but MouseAnternateArea
            ' still reports False because it tests the text as well.
            If cAlternateDesc.Trim <> "" Then
                Dim nWidth As Single = AlternateWidth
                ' The strip runs the full height at the right edge: with a client width of 100 and
                ' AlternateWidth 30 it covers x 70 to 99. With a width of 0 no point can intersect
                ' it, so the flag never sets.
                Dim orectMods As New Rectangle( _
                   CInt(MyBase.ClientRectangle.Width - nWidth), MyBase.ClientRectangle.Top, _
                   CInt(nWidth), MyBase.ClientRectangle.Height)

                Dim orectPos As New Rectangle(mevent.Location, New Size(1, 1))

                If orectMods.IntersectsWith(orectPos) Then
                    ' Repaints only when the pointer crosses the strip's border, not on every move
                    ' inside one zone.
                    If Not lMouseAnternateArea Then
                        lMouseAnternateArea = True
                        MyBase.Invalidate()
                    End If
                Else
                    If lMouseAnternateArea Then
                        lMouseAnternateArea = False
                        MyBase.Invalidate()
                    End If
                End If
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
            MyBase.OnMouseLeave(e)
            ' Needed because a pointer leaving the control from inside the strip sends no further
            ' OnMouseMove to reset the flag.
            If lMouseAnternateArea Then
                lMouseAnternateArea = False
                MyBase.Invalidate()
            End If
        End Sub

#End Region

    End Class

End Class
