' Exposes chosen properties of a Windows Forms button to a PropertyGrid through three wrapper
' classes. Each wrapper holds a reference to the live button, so every getter reads the control
' and every setter writes it directly, with no copy or apply step. clsButtonProperty offers the
' full editable set, clsButtonPropertyArticolo makes text and image read-only, and
' clsButtonPropertyMulti leaves them out so several keys can be edited together. The attributes
' give the grid its first selected property, its help text and its categories.
Imports System
Imports System.Drawing
Imports System.ComponentModel

''' <summary>
''' The grid selects this property first when an instance is shown.
''' </summary>
<DefaultPropertyAttribute("Descrizione")> _
Public Class clsButtonProperty

    ''' <summary>
    ''' Every property below uses this reference, and it is never replaced after construction, so
    ''' the wrapper only ever edits the button passed in.
    ''' </summary>
    Dim oButton As System.Windows.Forms.Button

    Public Sub New(ByVal Button As System.Windows.Forms.Button)

        oButton = Button

    End Sub

    ''' <summary>
    ''' The description text appears in the grid's help pane, and the category groups entries only
    ''' when the grid is sorted by category.
    ''' </summary>
    <DescriptionAttribute("Descrizione Tasto"), CategoryAttribute("Testo")> _
    Public Property Descrizione() As String
        Get

            Return oButton.Text

        End Get
        Set(ByVal newValue As String)

            oButton.Text = newValue

        End Set
    End Property

    <DescriptionAttribute("Colore dello sfondo"), CategoryAttribute("Colori")> _
    Public Property Sfondo() As Color
        Get

            Return oButton.BackColor

        End Get
        Set(ByVal newValue As Color)

            oButton.BackColor = newValue

        End Set
    End Property

    <DescriptionAttribute("Colore del testo"), CategoryAttribute("Colori")> _
    Public Property ColoreTesto() As Color
        Get

            Return oButton.ForeColor

        End Get
        Set(ByVal newValue As Color)

            oButton.ForeColor = newValue

        End Set
    End Property

    <DescriptionAttribute("Immagine del tasto"), CategoryAttribute("Immagine")> _
    Public Property Immagine() As Image
        Get

            Return oButton.Image

        End Get
        Set(ByVal newValue As Image)

            oButton.Image = newValue

        End Set
    End Property

    <DescriptionAttribute("Carattere del testo"), CategoryAttribute("Testo")> _
    Public Property Carattere() As Font
        Get

            Return oButton.Font

        End Get
        Set(ByVal newValue As Font)

            oButton.Font = newValue

        End Set
    End Property


    ''' <summary>
    ''' Reports whether the button currently has an image. Only False has an effect: it disposes and
    ''' removes the current image. Setting True changes nothing, so an image can come back only
    ''' through Immagine.
    ''' </summary>
    <DescriptionAttribute("Immagine abilitata"), CategoryAttribute("Immagine")> _
    Public Property ImmagineAbilitata() As Boolean
        Get

            Return oButton.Image IsNot Nothing

        End Get
        Set(ByVal bEnabled As Boolean)

            ' Dispose runs before the reference is cleared, because afterwards the button no
            ' longer holds it. Disposing affects any other holder of the same Image instance too.
            If Not bEnabled AndAlso Not oButton.Image Is Nothing Then

                oButton.Image.Dispose()
                oButton.Image = Nothing

            End If

        End Set
    End Property


    ''' <summary>
    ''' Read-only text of the current pixel size: a Width of 120 and a Height of 45 give "120x45".
    ''' With no setter, the grid shows it as non-editable.
    ''' </summary>
    <DescriptionAttribute("Dimensione"), CategoryAttribute("Dimensione")> _
    Public ReadOnly Property Size() As String
        Get

            Return oButton.Size.Width.ToString + "x" + oButton.Size.Height.ToString

        End Get

    End Property

End Class

''' <summary>
''' Variant used when the button's node has an Articolo (see frmButtonNodeProperties). Descrizione
''' and Immagine have no setter here, so the grid shows them read-only, while colours, font and
''' image removal stay editable.
''' </summary>
<DefaultPropertyAttribute("Descrizione")> _
Public Class clsButtonPropertyArticolo

    Dim oButton As System.Windows.Forms.Button

    Public Sub New(ByVal Button As System.Windows.Forms.Button)

        oButton = Button

    End Sub

    <DescriptionAttribute("Descrizione Tasto"), CategoryAttribute("Testo")> _
    Public ReadOnly Property Descrizione() As String
        Get

            Return oButton.Text

        End Get
    End Property

    <DescriptionAttribute("Colore dello sfondo"), CategoryAttribute("Colori")> _
    Public Property Sfondo() As Color
        Get

            Return oButton.BackColor

        End Get
        Set(ByVal newValue As Color)

            oButton.BackColor = newValue

        End Set
    End Property

    <DescriptionAttribute("Colore del testo"), CategoryAttribute("Colori")> _
    Public Property ColoreTesto() As Color
        Get

            Return oButton.ForeColor

        End Get
        Set(ByVal newValue As Color)

            oButton.ForeColor = newValue

        End Set
    End Property

    <DescriptionAttribute("Immagine del tasto"), CategoryAttribute("Immagine")> _
    Public ReadOnly Property Immagine() As Image
        Get

            Return oButton.Image

        End Get
    End Property

    <DescriptionAttribute("Carattere del testo"), CategoryAttribute("Testo")> _
    Public Property Carattere() As Font
        Get

            Return oButton.Font

        End Get
        Set(ByVal newValue As Font)

            oButton.Font = newValue

        End Set
    End Property


    ''' <summary>
    ''' Immagine is read-only in this class, so an image removed here cannot be restored from the
    ''' grid.
    ''' </summary>
    <DescriptionAttribute("Immagine abilitata"), CategoryAttribute("Immagine")> _
    Public Property ImmagineAbilitata() As Boolean
        Get

            Return oButton.Image IsNot Nothing

        End Get
        Set(ByVal bEnabled As Boolean)

            If Not bEnabled AndAlso Not oButton.Image Is Nothing Then

                oButton.Image.Dispose()
                oButton.Image = Nothing

            End If

        End Set
    End Property


    <DescriptionAttribute("Dimensione"), CategoryAttribute("Dimensione")> _
    Public ReadOnly Property Size() As String
        Get

            Return oButton.Size.Width.ToString + "x" + oButton.Size.Height.ToString

        End Get

    End Property

End Class

''' <summary>
''' Wrapper for multi-selection: it has no Descrizione or Immagine, so Sfondo is the default
''' property. When several instances are given to a grid, it shows the properties they share and
''' applies an edit to every one, so all selected keys change together.
''' </summary>
<DefaultPropertyAttribute("Sfondo")> _
Public Class clsButtonPropertyMulti

    Dim oButton As System.Windows.Forms.Button

    Public Sub New(ByVal Button As System.Windows.Forms.Button)

        oButton = Button

    End Sub

    <DescriptionAttribute("Colore dello sfondo"), CategoryAttribute("Colori")> _
    Public Property Sfondo() As Color
        Get

            Return oButton.BackColor

        End Get
        Set(ByVal newValue As Color)

            oButton.BackColor = newValue

        End Set
    End Property

    <DescriptionAttribute("Colore del testo"), CategoryAttribute("Colori")> _
    Public Property ColoreTesto() As Color
        Get

            Return oButton.ForeColor

        End Get
        Set(ByVal newValue As Color)

            oButton.ForeColor = newValue

        End Set
    End Property

    <DescriptionAttribute("Carattere del testo"), CategoryAttribute("Testo")> _
    Public Property Carattere() As Font
        Get

            Return oButton.Font

        End Get
        Set(ByVal newValue As Font)

            oButton.Font = newValue

        End Set
    End Property


    <DescriptionAttribute("Immagine abilitata"), CategoryAttribute("Immagine")> _
    Public Property ImmagineAbilitata() As Boolean
        Get

            Return oButton.Image IsNot Nothing

        End Get
        Set(ByVal bEnabled As Boolean)

            ' Same disposal as in clsButtonProperty; when disabling, runs on each selected key that has an image.
            If Not bEnabled AndAlso Not oButton.Image Is Nothing Then

                oButton.Image.Dispose()
                oButton.Image = Nothing

            End If

        End Set
    End Property


    ''' <summary>
    ''' When the selected keys differ in size, the grid leaves this value blank, because it shows
    ''' only values that are equal across the selection.
    ''' </summary>
    <DescriptionAttribute("Dimensione"), CategoryAttribute("Dimensione")> _
    Public ReadOnly Property Size() As String
        Get

            Return oButton.Size.Width.ToString + "x" + oButton.Size.Height.ToString

        End Get

    End Property

End Class
