''' <summary>
''' Draws up to two images centered in a panel, first a background and then a foreground, each
''' shrunk to fit with its aspect ratio kept and reduced by a margin. MyScale records the scale
''' factor and a scaled margin, then asks the base Scale to resize the panel and its children.
''' Through ScaleChildren and the ScaleControl override, that resize changes size only. OnPaint
''' divides the current client by the recorded factor to get the unscaled area, fits each image
''' against it, and multiplies the fitted size back by the factor. While the background image is
''' Nothing, nothing is drawn, the foreground included.
''' </summary>
Public Class clsPanelLayoutTipoUbicazione
    Inherits Panel

#Region "Variables"
    Private oImageBack As Image = Nothing
    Private oImageFront As Image = Nothing
    Private oImageFrontAlign As ContentAlignment = ContentAlignment.MiddleCenter
    ''' <summary>
    ''' Holds the last factor given to MyScale, not the product of successive calls, and stays (1,
    ''' 1) until MyScale is first called.
    ''' </summary>
    Private oScaleFactor As New SizeF(1, 1)
    ''' <summary>
    ''' Margin in current pixels, derived as nMarginBase * factor.Width only inside MyScale.
    ''' </summary>
    Private nMargin As Single = 1
    Private nMarginBase As Single = 1
#End Region


#Region "Properties"

    Protected Overrides ReadOnly Property ScaleChildren() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shadows Sub MyScale(ByVal factor As SizeF)
        oScaleFactor = factor
        ' The factor and margin are stored before the base Scale runs, so painting after the
        ' resize already uses them; a base margin of 1 with factor 2 becomes 2.
        nMargin = (nMarginBase * factor.Width)
        MyBase.Scale(factor)
    End Sub

    Overloads Property MyBackGroundImage() As Image
        Get
            Return oImageBack
        End Get
        Set(ByVal value As Image)
            oImageBack = value
            Invalidate()
        End Set
    End Property

    Overloads Property MyForeGroundImage() As Image
        Get
            Return oImageFront
        End Get
        Set(ByVal value As Image)
            oImageFront = value
            Invalidate()
        End Set
    End Property

    Overloads Property MyForeGroundImageAlign() As ContentAlignment
        Get
            Return oImageFrontAlign
        End Get
        Set(ByVal value As ContentAlignment)
            oImageFrontAlign = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub ScaleControl(ByVal factor As System.Drawing.SizeF, ByVal specified As System.Windows.Forms.BoundsSpecified)
        ' Passing BoundsSpecified.Size instead of the requested bounds makes scaling change the
        ' width and height but never the location.
        MyBase.ScaleControl(factor, BoundsSpecified.Size)

    End Sub

    Property MarginBase() As Single
        Get
            Return nMarginBase
        End Get
        Set(ByVal value As Single)
            ' OnPaint reads nMargin, which is recomputed from this value only in MyScale, so a new
            ' base takes effect after the next MyScale call.
            nMarginBase = value
            Invalidate()
        End Set
    End Property


#End Region

#Region "Methods"

#Region "Construction"
    Sub New()

    End Sub
#End Region


#End Region

#Region "Overrides"
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        ' Without a background image the method returns here, so the foreground image is not drawn
        ' either.
        If oImageBack Is Nothing Then Return

        ' The images are fitted against the client as it was before MyScale enlarged it, and the
        ' factor below then brings the fitted size up to the enlarged client.
        Dim area As New Rectangle(0, 0, MyBase.ClientRectangle.Width / oScaleFactor.Width, MyBase.ClientRectangle.Height / oScaleFactor.Height)

        If Not oImageBack Is Nothing Then
            Dim small As Single = oImageBack.Width
            Dim altezza As Single = oImageBack.Height
            ' Fitting starts when either side overflows; an image that already fits keeps its own
            ' size, minus the margin.
            If oImageBack.Width > area.Width Or oImageBack.Height > area.Height Then
                ' Square images only need one side: when both sides overflow, the smaller area
                ' side is used, so 300x300 in a 200x120 area becomes 120x120.
                If oImageBack.Width = oImageBack.Height Then
                    If oImageBack.Width > area.Width And oImageBack.Height > area.Height Then
                        small = Math.Min(area.Height, area.Width)
                        altezza = small
                    ElseIf oImageBack.Width > area.Width And oImageBack.Height <= area.Height Then
                        small = area.Width
                        altezza = small
                    ElseIf oImageBack.Width <= area.Width And oImageBack.Height > area.Height Then
                        altezza = area.Height
                        small = altezza

                    End If
                Else
                    If oImageBack.Width > area.Width And oImageBack.Height > area.Height Then
                        ' The side that overflows by the larger factor sets the size. A 400x200
                        ' image in a 100x150 area is 4 times too wide against 1.3 times too tall,
                        ' so it becomes 100x50.
                        If oImageBack.Width / area.Width > oImageBack.Height / area.Height Then

                            small = area.Width
                            altezza = small * oImageBack.Height / oImageBack.Width
                        Else
                            altezza = area.Height
                            small = altezza * oImageBack.Width / oImageBack.Height

                        End If
                    ElseIf oImageBack.Width > area.Width And oImageBack.Height <= area.Height Then
                        ' Only the width overflows here: it becomes the area width and the height
                        ' follows the ratio, so 300x100 in a 200x150 area becomes 200x66.7.
                        small = area.Width
                        altezza = small * oImageBack.Height / oImageBack.Width
                    ElseIf oImageBack.Width <= area.Width And oImageBack.Height > area.Height Then
                        altezza = area.Height
                        small = altezza * oImageBack.Width / oImageBack.Height

                    End If
                End If
                ' The margin is taken once from each dimension, in unscaled pixels, after fitting.
                altezza -= nMargin
                small -= nMargin
            Else
                altezza -= nMargin
                small -= nMargin
            End If
            ' This brings the size back to client pixels: with factor 1.5 and margin 1.5, a fitted
            ' height of 120 becomes (120 - 1.5) * 1.5 = 177.75 in a 180-pixel client.
            small *= oScaleFactor.Width
            altezza *= oScaleFactor.Height

            Dim rectangle As New Rectangle(0, 0, small, altezza)

            Dim Posizione = New Point((area.Width - small) / 2 + 1, (area.Height - altezza) / 2)
            Posizione = New Point((area.Width - small) / 2 + nMargin, (area.Height - altezza) / 2 + nMargin)
            ' Centering uses the real ClientRectangle because small and altezza are already in
            ' scaled pixels.
            Posizione = New Point((MyBase.ClientRectangle.Width - small) / 2, (MyBase.ClientRectangle.Height - altezza) / 2)
            ' DrawImage takes Single sizes, so fractional fitted sizes are kept as they are while
            ' the position is whole pixels.
            e.Graphics.DrawImage(oImageBack, Posizione.x, Posizione.y, small, altezza)

        End If
        ' The foreground goes through the same fitting and centering as the background and is
        ' drawn after it, so it lies on top.
        If Not oImageFront Is Nothing Then
            Dim small As Single = oImageFront.Width
            Dim altezza As Single = oImageFront.Height
            If oImageFront.Width > area.Width Or oImageFront.Height > area.Height Then
                If oImageFront.Width = oImageFront.Height Then
                    If oImageFront.Width > area.Width And oImageFront.Height > area.Height Then
                        small = Math.Min(area.Height, area.Width)
                        altezza = small
                    ElseIf oImageFront.Width > area.Width And oImageFront.Height <= area.Height Then
                        small = area.Width
                        altezza = small
                    ElseIf oImageFront.Width <= area.Width And oImageFront.Height > area.Height Then
                        altezza = area.Height
                        small = altezza

                    End If
                Else
                    If oImageFront.Width > area.Width And oImageFront.Height > area.Height Then
                        ' Same rule as for the background: the side with the larger image-to-area
                        ' ratio becomes the area side.
                        If oImageFront.Width / area.Width > oImageFront.Height / area.Height Then

                            small = area.Width
                            altezza = small * oImageFront.Height / oImageFront.Width
                        Else
                            altezza = area.Height
                            small = altezza * oImageFront.Width / oImageFront.Height

                        End If
                    ElseIf oImageFront.Width > area.Width And oImageFront.Height <= area.Height Then
                        small = area.Width
                        altezza = small * oImageFront.Height / oImageFront.Width
                    ElseIf oImageFront.Width <= area.Width And oImageFront.Height > area.Height Then
                        altezza = area.Height
                        small = altezza * oImageFront.Width / oImageFront.Height

                    End If
                End If
                altezza -= nMargin
                small -= nMargin
            Else
                altezza -= nMargin
                small -= nMargin
            End If
            small *= oScaleFactor.Width
            altezza *= oScaleFactor.Height

            Dim rectangle As New Rectangle(0, 0, small, altezza)

            Dim Posizione = New Point((area.Width - small) / 2 + 1, (area.Height - altezza) / 2)
            Posizione = New Point((area.Width - small) / 2 + nMargin, (area.Height - altezza) / 2 + nMargin)
            Posizione = New Point((MyBase.ClientRectangle.Width - small) / 2, (MyBase.ClientRectangle.Height - altezza) / 2)
            e.Graphics.DrawImage(oImageFront, Posizione.x, Posizione.y, small, altezza)

        End If

    End Sub

#End Region


End Class
