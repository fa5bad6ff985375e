' Describes an article variant that is either added or removed. It holds an article id and a
' description, and can be linked to an article or to a category. While an article is linked, the
' category is read from that article, and setting the category directly has no effect. Clone
' rebuilds the variant field by field, creating new linked objects rather than sharing them.
Namespace ClassiArticoli
    <Serializable()> _
Public Class clsVarianteArticolo
        Enum DefTipoVariante
            NonDefinito = 0
            InAggiunta = 1
            InRimozione = 2
        End Enum
        ''' <summary>
        ''' Stays NonDefinito until a caller sets TipoVariante; no constructor assigns it.
        ''' </summary>
        Private nTipoVariante As DefTipoVariante = DefTipoVariante.NonDefinito
        Private oCategoriaLinked As clsCategoriaArticolo = Nothing
        Private oArticoloLinked As clsArticolo = Nothing
        Private nIdArticolo As Long = 0
        Private cDescr As String = ""

        Sub New(ByVal IdArticolo As Long)
            Me.IdArticolo = IdArticolo
        End Sub
        Sub New(ByVal IdArticolo As Long, ByVal Descr As String)
            Me.IdArticolo = IdArticolo
            Me.Descr = Descr
        End Sub
        Public Sub New(ByVal Articolo As clsArticolo)
            MyBase.New()
            Me.IdArticolo = Articolo.IdArticolo
            Me.Descr = Articolo.Descr
            ' The article's property summary is appended only when it is not blank, e.g. Descr
            ' "Pizza" with summary "large" becomes "Pizza (large)".
            If Articolo.GetDescAllProprietaArticoli.Trim <> "" Then
                Descr &= " (" & Articolo.GetDescAllProprietaArticoli & ")"
            End If
        End Sub

        Property IdArticolo() As Long
            Get
                Return nIdArticolo
            End Get
            Set(ByVal value As Long)
                nIdArticolo = value
            End Set
        End Property
        Property Descr() As String
            Get
                Return cDescr
            End Get
            Set(ByVal value As String)
                cDescr = value
            End Set
        End Property

        Property TipoVariante() As DefTipoVariante
            Get
                Return nTipoVariante
            End Get
            Set(ByVal value As DefTipoVariante)
                nTipoVariante = value
            End Set
        End Property
        Property CategoriaLinked() As clsCategoriaArticolo
            Get
                Dim oCat As clsCategoriaArticolo = Nothing

                ' A linked article always takes precedence, so any category stored in
                ' oCategoriaLinked is ignored while oArticoloLinked is set.
                If Not oArticoloLinked Is Nothing Then
                    oCat = oArticoloLinked.Categoria
                Else
                    oCat = oCategoriaLinked
                End If
                Return oCat
            End Get
            Set(ByVal value As clsCategoriaArticolo)
                ' Assignments are silently dropped while an article is linked. A category stored
                ' earlier survives, and it becomes visible again if ArticoloLinked is later set to
                ' Nothing.
                If oArticoloLinked Is Nothing Then
                    oCategoriaLinked = value
                End If
            End Set
        End Property
        Property ArticoloLinked() As clsArticolo
            Get
                Return oArticoloLinked
            End Get
            Set(ByVal value As clsArticolo)
                Me.oArticoloLinked = value
            End Set
        End Property

        Function Clone() As clsVarianteArticolo
            Dim oRet As New clsVarianteArticolo(nIdArticolo)

            ' Fields are copied directly, bypassing the CategoriaLinked setter guard, so both
            ' links are reproduced even when both are set.
            oRet.nTipoVariante = nTipoVariante
            oRet.cDescr = cDescr
            If Not Me.oCategoriaLinked Is Nothing Then
                oRet.oCategoriaLinked = oCategoriaLinked.Clone
            End If
            If Not Me.oArticoloLinked Is Nothing Then
                oRet.oArticoloLinked = New clsArticolo(oArticoloLinked, True)
            End If
            Return oRet
        End Function
    End Class
End Namespace
