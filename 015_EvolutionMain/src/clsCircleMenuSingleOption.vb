' Holds one option of a circular menu: its key, translated description, enabled flag, image,
' drawing rectangle and blink state. The constructor sizes the rectangle to the image at the
' origin, after which callers move it through Location or replace it through Area. The blink
' values are only stored here, for other code to set and read.
Imports ClassiInterfaccia


Public Class clsCircleMenuSingleOption

    Private cKey As String = ""
    Private cDesc As String = ""
    Private oImage As System.Drawing.Image = Nothing
    ''' <summary>
    ''' Starts as an empty rectangle at the origin, so Location and Area still work when no image is
    ''' given.
    ''' </summary>
    Private oRectangle As Rectangle = New Rectangle
    Private lEnabled As Boolean = True
    Private lBlink As Boolean = False
    Private lIsBlinked As Boolean = False
    Private cBlinkText As String = ""


    Public Sub New(ByVal Key As String, ByVal Desc As String, ByVal Enabled As Boolean, ByVal Image As Image)
        cKey = Key
        ' Stores the result of clsCulturMessages.Translate, so Desc returns that rather than the
        ' text passed in.
        cDesc = clsCulturMessages.Translate(Desc)
        lEnabled = Enabled
        oImage = Image
        If Not Image Is Nothing Then
            ' A 32x32 image gives the rectangle (0, 0, 32, 32).
            oRectangle = New Rectangle(0, 0, oImage.Width, oImage.Height)
        End If
    End Sub

    Public ReadOnly Property Key() As String
        Get
            Key = cKey
        End Get
    End Property

    Public ReadOnly Property Desc() As String
        Get
            Desc = cDesc
        End Get
    End Property

    Public ReadOnly Property Enabled() As Boolean
        Get
            Enabled = lEnabled
        End Get
    End Property

    Public ReadOnly Property Image() As System.Drawing.Image
        Get
            Image = oImage
        End Get
    End Property

    Public Property Location() As Point
        Get
            Location = oRectangle.Location
        End Get
        Set(ByVal Value As Point)
            ' Changes only the position; the size stays the image size unless Area replaces the
            ' whole rectangle.
            oRectangle.Location = Value
        End Set
    End Property

    Public Property Area() As Rectangle
        Get
            Area = oRectangle
        End Get
        Set(ByVal Value As Rectangle)
            oRectangle = Value
        End Set
    End Property

    Public Property Blink() As Boolean
        Get
            Blink = lBlink
        End Get
        Set(ByVal Value As Boolean)
            lBlink = Value
        End Set
    End Property

    Public Property IsBlinked() As Boolean
        Get
            IsBlinked = lIsBlinked
        End Get
        Set(ByVal Value As Boolean)
            lIsBlinked = Value
        End Set
    End Property

    Public Property BlinkText() As String
        Get
            BlinkText = cBlinkText
        End Get
        Set(ByVal Value As String)
            cBlinkText = Value
        End Set
    End Property


End Class
