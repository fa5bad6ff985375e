''' <summary>
''' Keeps one keyboard function entry (category, code, description, image), which cannot be changed
''' once it is built. It can be built empty, from explicit values, or from a code alone. With a code
''' alone, the fields are copied from the entry that clsCatalogoFunzioniEvBox.GetFunzioneTastiera
''' returns, and nothing checks that entry for Nothing. clsBarTastiera is a Panel subclass that
''' holds a clsNodeTastiera field and has an empty constructor.
''' </summary>
Public Class clsFunzioneTastiera

    Dim cCategoria As String = ""
    Dim cCodice As String = ""
    Dim cDescrizione As String = ""
    Dim oImage As Image = Nothing

    Public Sub New()
    End Sub


    Public Sub New(ByVal Categoria As String, ByVal Codice As String, ByVal Descrizione As String, ByVal Image As Image)
        cCategoria = Categoria
        cCodice = Codice
        cDescrizione = Descrizione
        oImage = Image
    End Sub

    Public Sub New(ByVal Codice As String)
        Dim oFunzTast As clsFunzioneTastiera = clsCatalogoFunzioniEvBox.GetFunzioneTastiera(Codice)

        cCategoria = oFunzTast.Categoria
        cCodice = oFunzTast.Codice
        cDescrizione = oFunzTast.Descrizione
        oImage = oFunzTast.Image
    End Sub

    Public ReadOnly Property Categoria() As String
        Get
            Return cCategoria
        End Get
    End Property

    Public ReadOnly Property Codice() As String
        Get
            Return cCodice
        End Get

    End Property

    Public ReadOnly Property Descrizione() As String
        Get
            Return cDescrizione
        End Get
    End Property

    Public ReadOnly Property Image() As Image
        Get
            Return oImage
        End Get
    End Property


End Class

Public Class clsBarTastiera
    Inherits System.Windows.Forms.Panel

    Dim oNodo As clsNodeTastiera

    Public Sub New()

    End Sub


End Class
