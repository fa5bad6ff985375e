' Builds a tree of derived articles under one root article, nested in a form control whose
' constructor only runs the designer initialization. The root holds the macro article. Each Lista
' node takes the first property name from the macro article's model that its ancestors have not
' used. AddArticolo routes a new article down the tree by comparing its property values with each
' node's property. Property paths are rebuilt on demand by walking the parent chain, so nodes
' share state only through their parent links and child lists.
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli

Public Class usrItemDerivato

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub


    Class clsItemDerivato

#Region "Members"
        ''' <summary>
        ''' Every constructor overwrites this, so the Root default is never what a constructed node
        ''' ends with.
        ''' </summary>
        Private nTipoItem As TipoItemDerivato = TipoItemDerivato.Root
        Private oItemParent As clsItemDerivato = Nothing
        Private oProprieta As clsProprietaBase = Nothing
        Private oArticolo As clsArticolo = Nothing
        ''' <summary>
        ''' Children are keyed by Items.Count at the time of adding (0, 1, 2, …), so iterating the
        ''' SortedList follows insertion order.
        ''' </summary>
        Private oItems As New SortedList
#End Region

        Enum TipoItemDerivato
            Root = 0
            Lista = 1
            Combinazione = 2
            Articolo = 3
        End Enum

#Region "Constructors"
        ''' <summary>
        ''' The root has no parent and no property, so ArticoloMacro resolves to this article.
        ''' AddArticolo called on this node returns False because its Proprieta is Nothing.
        ''' </summary>
        Public Sub New(ByVal Articolo As clsArticolo)
            oArticolo = Articolo
            nTipoItem = TipoItemDerivato.Root
        End Sub

        Public Sub New(ByVal ItemParent As clsItemDerivato)
            ' The parent must be set before anything else, because ArticoloMacro, ItemRoot and
            ' ProprietaGiaUsata below all walk up from it.
            oItemParent = ItemParent

            'trovo il root
            If ArticoloMacro IsNot Nothing Then
                If ItemRoot.ArticoloMacro.Proprieta IsNot Nothing Then
                    If ArticoloMacro.Modello IsNot Nothing AndAlso ArticoloMacro.Modello.NomiProprieta IsNot Nothing Then
                        ' Takes the first name in model order that is not used on the path above.
                        ' With names A, B, C and ancestors already using A, this node gets B. If
                        ' every name is used, oProprieta stays Nothing.
                        For Each oNomeProprieta As clsNomeProprietaBase In ArticoloMacro.Modello.NomiProprieta
                            'controllo che non ne sia una uguale dei nomi proprieta
                            'appartenenti a me
                            If Not ProprietaGiaUsata(oNomeProprieta) Then
                                'nuova proprieta
                                oProprieta = New clsProprietaBase(oNomeProprieta.Table, "IDARTICOLO", 0, oNomeProprieta, oNomeProprieta.Connection)
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
            oProprieta = Proprieta

            nTipoItem = TipoItemDerivato.Lista
        End Sub

        ''' <summary>
        ''' Shares the given property instead of picking a new one. A non-null article makes this an
        ''' Articolo leaf; Nothing makes it a Combinazione that AddArticolo can later fill.
        ''' </summary>
        Public Sub New(ByVal ItemParent As clsItemDerivato, ByVal Proprieta As clsProprietaBase, ByVal Articolo As clsArticolo)
            oItemParent = ItemParent
            oProprieta = Proprieta
            Me.Articolo = Articolo

            If Me.Articolo IsNot Nothing Then
                nTipoItem = TipoItemDerivato.Articolo
            Else
                nTipoItem = TipoItemDerivato.Combinazione
            End If
        End Sub
#End Region

        Public ReadOnly Property TipoItem() As TipoItemDerivato
            Get
                Return Me.nTipoItem
            End Get
        End Property

        Public Property Articolo() As clsArticolo
            Get
                Return oArticolo
            End Get
            Set(ByVal Value As clsArticolo)
                oArticolo = Value
            End Set
        End Property

        Public ReadOnly Property Proprieta() As clsProprietaBase
            Get
                Return Me.oProprieta
            End Get
        End Property

        ''' <summary>
        ''' Recurses through ItemParent until a node without a parent is reached, then returns that
        ''' node.
        ''' </summary>
        Public ReadOnly Property ItemRoot() As clsItemDerivato
            Get
                If Me.ItemParent IsNot Nothing Then
                    Return Me.ItemParent.ItemRoot
                End If
                Return Me
            End Get
        End Property

        Public ReadOnly Property ItemParent() As clsItemDerivato
            Get
                Return oItemParent
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing for the root, since it has no parent.
        ''' </summary>
        Public ReadOnly Property ProprietaParent() As clsProprietaBase
            Get
                Dim oRet As clsProprietaBase = Nothing

                If Me.oItemParent IsNot Nothing Then
                    Return Me.oItemParent.Proprieta
                End If

                Return oRet
            End Get
        End Property

        ''' <summary>
        ''' Recurses to the top first, so keys run top-down. Example: root without property, child
        ''' with P1, grandchild with P2; for the grandchild this yields {0:P1}. Each call ends in a
        ''' fresh list created at the top, so callers may add to it.
        ''' </summary>
        Public ReadOnly Property ListaProprietaParents() As SortedList
            Get
                Dim oRet As New SortedList
                If Me.oItemParent IsNot Nothing Then
                    oRet = Me.oItemParent.ListaProprietaParents
                    If Me.oItemParent.Proprieta IsNot Nothing Then
                        oRet.Add(oRet.Count, Me.oItemParent.Proprieta)
                    End If
                End If

                Return oRet
            End Get
        End Property


        ''' <summary>
        ''' The ancestors' path plus this node's own property. Its Count is the depth that
        ''' AddArticolo compares with the article's property count.
        ''' </summary>
        Public ReadOnly Property ListaProprieta() As SortedList
            Get
                Dim oRet As SortedList = Me.ListaProprietaParents

                If Me.oProprieta IsNot Nothing Then
                    oRet.Add(oRet.Count, Me.oProprieta)
                End If

                Return oRet
            End Get
        End Property

        ''' <summary>
        ''' Delegates up to the root, so every node reports the root's Articolo.
        ''' </summary>
        Public ReadOnly Property ArticoloMacro() As clsArticolo
            Get
                If oItemParent IsNot Nothing Then
                    Return oItemParent.ArticoloMacro
                End If
                Return Articolo
            End Get
        End Property

        Public Property Items() As SortedList
            Get
                Return oItems
            End Get
            Set(ByVal Value As SortedList)
                oItems = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns True only when the article was stored at or below this node. The article must
        ''' carry this node's property id with an equal value. A node without a property, such as
        ''' the root, returns False.
        ''' </summary>
        Public Function AddArticolo(ByVal oNewArticolo As clsArticolo) As Boolean
            Dim bRet As Boolean = False

            'controllo se l'articolo ha i nomiproprieta del mio parent
            '...se li ha aggiungo l'articolo al valore della proprieta
            If Proprieta IsNot Nothing AndAlso Proprieta.NomeProprieta IsNot Nothing AndAlso oNewArticolo.Proprieta IsNot Nothing AndAlso oNewArticolo.Proprieta.ContainsKey(Proprieta.NomeProprieta.IdProprieta) AndAlso oNewArticolo.Proprieta.Item(Proprieta.NomeProprieta.IdProprieta) IsNot Nothing Then
                'controllo il valore ...
                If CType(oNewArticolo.Proprieta.Item(Proprieta.NomeProprieta.IdProprieta), clsProprietaBase).Value = Proprieta.Value Then
                    'ha la mia proprieta... le altre non mi riguardano...
                    'e' il mio
                    'cerco se contiene gia' la proprieta
                    Dim oItemCercato As clsItemDerivato = Nothing
                    ' Only the first child whose property value matches the article is used.
                    For Each oEntry As DictionaryEntry In Items
                        Dim oItemDerivato As clsItemDerivato = CType(oEntry.Value, clsItemDerivato)
                        If oItemDerivato.Proprieta IsNot Nothing AndAlso oItemDerivato.Proprieta.NomeProprieta IsNot Nothing AndAlso oNewArticolo.Proprieta IsNot Nothing AndAlso oNewArticolo.Proprieta.ContainsKey(oItemDerivato.Proprieta.NomeProprieta.IdProprieta) AndAlso oNewArticolo.Proprieta.Item(oItemDerivato.Proprieta.NomeProprieta.IdProprieta) IsNot Nothing Then
                            'controllo il valore
                            If CType(oNewArticolo.Proprieta.Item(oItemDerivato.Proprieta.NomeProprieta.IdProprieta), clsProprietaBase).Value = oItemDerivato.Proprieta.Value Then
                                'trovato
                                oItemCercato = oItemDerivato
                                Exit For
                            End If
                        End If
                    Next

                    'se non lo ha lo instanzio e lo aggiungo
                    If oItemCercato Is Nothing Then
                        'se il len di Proprieta e' minore del len delle proprie dell'articolo 
                        'l'articolo ha piu' proprieta di me
                        '...aggiungero' a me una lista con le sue proprieta'
                        '...altrimenti e' il mio articolo
                        If Me.ListaProprieta.Count < oNewArticolo.Proprieta.Count Then

                            'è il mio item
                            oItemCercato = New clsItemDerivato(Me)

                            'setto ll'item il valore della proprieta
                            If oItemCercato.Proprieta IsNot Nothing AndAlso oItemCercato.Proprieta.NomeProprieta IsNot Nothing AndAlso oNewArticolo.Proprieta IsNot Nothing AndAlso oNewArticolo.Proprieta.ContainsKey(oItemCercato.Proprieta.NomeProprieta.IdProprieta) AndAlso oNewArticolo.Proprieta.Item(oItemCercato.Proprieta.NomeProprieta.IdProprieta) IsNot Nothing Then
                                ' Reached only when the new Lista child got a property that the
                                ' article also carries. Otherwise the child is neither added nor
                                ' filled and the result stays False.
                                oItemCercato.Proprieta.Value = CType(oNewArticolo.Proprieta.Item(oItemCercato.Proprieta.NomeProprieta.IdProprieta), clsProprietaBase).Value
                                'lo aggiungo a me nella lista
                                Items.Add(Items.Count, oItemCercato)
                                'aggiungo a lui l'articolo
                                bRet = oItemCercato.AddArticolo(oNewArticolo)
                            End If

                        Else
                            'il len di Proprieta e' uguale del len delle proprie dell'articolo 
                            'ovvero è il MIO ARTICOLO
                            'Aggiungo a me
                            oItemCercato = New clsItemDerivato(Me, Proprieta, oNewArticolo)
                            ' Example: an article with 3 properties reaching a node whose path
                            ' holds 3 becomes a leaf here, sharing this node's property. With a
                            ' path of 2, the branch above adds a Lista child for the next property
                            ' instead.
                            Items.Add(Items.Count, oItemCercato)
                            bRet = True
                        End If
                    Else

                        ' An existing Articolo leaf with the same value keeps its article; the new
                        ' article is not stored and False is returned.
                        If oItemCercato.TipoItem = TipoItemDerivato.Articolo Then
                            'ARTICOLI NON SI SUPERPONGONO NE GLI PASSO ARTICOLI.!!!!!
                        ElseIf oItemCercato.TipoItem = TipoItemDerivato.Combinazione Then
                            ' A Combinazione child has no article yet, so the new article fills
                            ' it.
                            oItemCercato.Articolo = oNewArticolo
                            bRet = True
                        Else
                            'se lo aveva gia' lo pasos a  chi l'ha instanziato
                            bRet = oItemCercato.AddArticolo(oNewArticolo)
                        End If

                    End If

                End If
            End If

            Return bRet
        End Function

        ''' <summary>
        ''' Checks only the ancestors' properties, not this node's own. Ids are compared with
        ''' Object.Equals, so boxed ids of different types never match.
        ''' </summary>
        Private Function ProprietaGiaUsata(ByVal oNomeProprieta As clsNomeProprietaBase) As Boolean
            For Each oEntry As DictionaryEntry In ListaProprietaParents
                Dim oProp As clsProprietaBase = CType(oEntry.Value, clsProprietaBase)
                If oProp IsNot Nothing AndAlso oProp.NomeProprieta IsNot Nothing AndAlso Object.Equals(oProp.NomeProprieta.IdProprieta, oNomeProprieta.IdProprieta) Then
                    Return True
                End If
            Next
            Return False
        End Function

    End Class

End Class
