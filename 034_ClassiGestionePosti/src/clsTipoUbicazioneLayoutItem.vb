' Holds the drawing settings for one part of a location-type layout, each starting at a default
' that stays in effect whenever the stored layout leaves it unset. Items are plain mutable
' holders, created by clsTipoUbicazioneLayout and shared by reference between layouts.
Imports System.Drawing
Imports System.Windows.Forms

Public Class clsTipoUbicazioneLayoutItem

    Private lVisible As Boolean = True
    ''' <summary>
    ''' Transparent by default, so a part with no stored backcolor has no fill color of its own.
    ''' </summary>
    Private oBackColor As Color = Color.Transparent
    Private oForeColor As Color = Color.WhiteSmoke
    ''' <summary>
    ''' Stored as given; nothing here limits it to the range 0–100.
    ''' </summary>
    Private nOpacity As Integer = 100
    ''' <summary>
    ''' Items share one default Font, which nobody disposes. The layout loaders replace it only
    ''' when a font name is stored.
    ''' </summary>
    Private Shared ReadOnly oDefaultFont As Font = New Font("Tahoma", 10, FontStyle.Bold)
    Private oFont As Font = oDefaultFont
    ''' <summary>
    ''' The layout loaders cast stored numbers straight to ContentAlignment, so any integer can end
    ''' up here.
    ''' </summary>
    Private oAlignment As ContentAlignment = ContentAlignment.MiddleCenter
    Private lExtended As Boolean = False
    Private oImage As Image = Nothing
    ''' <summary>
    ''' Border values are loaded only for the standard part; every other part keeps these defaults.
    ''' </summary>
    Private nBorderSize As Single = 2.0
    Private nBorderColor As Color = Color.WhiteSmoke
    Private nBorderColorSelected As Color = Color.Orange
    ''' <summary>
    ''' No loader reads a flat style from storage, so only code assignments change it, as done for
    ''' the name part.
    ''' </summary>
    Private nFlatStyle As FlatStyle = FlatStyle.Flat

    Public Property Visible() As Boolean
        Get
            Return lVisible
        End Get
        Set(ByVal value As Boolean)
            lVisible = value
        End Set
    End Property

    Public Property BackColor() As Color
        Get
            Return oBackColor
        End Get
        Set(ByVal value As Color)
            oBackColor = value
        End Set
    End Property

    Public Property ForeColor() As Color
        Get
            Return oForeColor
        End Get
        Set(ByVal value As Color)
            oForeColor = value
        End Set
    End Property

    Public Property Opacity() As Integer
        Get
            Return nOpacity
        End Get
        Set(ByVal value As Integer)
            nOpacity = value
        End Set
    End Property

    Public Property Font() As Font
        Get
            Return oFont
        End Get
        Set(ByVal value As Font)
            oFont = value
        End Set
    End Property

    Public Property Alignment() As ContentAlignment
        Get
            Return oAlignment
        End Get
        Set(ByVal value As ContentAlignment)
            oAlignment = value
        End Set
    End Property

    Public Property Extended() As Boolean
        Get
            Return lExtended
        End Get
        Set(ByVal value As Boolean)
            lExtended = value
        End Set
    End Property

    ''' <summary>
    ''' Always reads True and discards any assigned value, so assigning it has no effect.
    ''' </summary>
    Public Property ImageVisible() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public Property Image() As Image
        Get
            Return oImage
        End Get
        Set(ByVal value As Image)
            oImage = value
        End Set
    End Property

    Public Property BorderSize() As Single
        Get
            Return nBorderSize
        End Get
        Set(ByVal value As Single)
            nBorderSize = value
        End Set
    End Property

    Public Property BorderColor() As Color
        Get
            Return nBorderColor
        End Get
        Set(ByVal value As Color)
            nBorderColor = value
        End Set
    End Property

    Public Property BorderColorSelected() As Color
        Get
            Return nBorderColorSelected
        End Get
        Set(ByVal value As Color)
            nBorderColorSelected = value
        End Set
    End Property

    Public Property FlatStyle() As FlatStyle
        Get
            Return nFlatStyle
        End Get
        Set(ByVal value As FlatStyle)
            nFlatStyle = value
        End Set
    End Property

End Class
