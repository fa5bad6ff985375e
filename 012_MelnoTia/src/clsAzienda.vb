''' <summary>
''' The own company: the ANAGRAFICA row with id 1, which the warehouse documents also use as sender
''' and receiver of the company's own stock.
''' </summary>
Public Class clsAzienda
    Public ReadOnly Property IdAzienda() As Long
        Get
            Return 1
        End Get
    End Property
End Class

''' <summary>Stock categories (CATEGORIE_GIACENZA ids) that the inventory writes.</summary>
Public Class clsGiacenza
    Public Enum DefCodCategorieGiacenza As Long
        STOCK = 2
    End Enum
End Class

''' <summary>IDSTATO of the price rows: 0 is the valid row.</summary>
Public Class clsBaseDataWithStato
    Public Enum StatoValidoEnum As Long
        Valido = 0
    End Enum
End Class
