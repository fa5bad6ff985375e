Imports Priradex
Imports Priradex.Data
Imports C = Priradex.Data

Namespace ClassiArticoli
    ''' <summary>
    ''' Binds the base class to PROPRIETA_ANAGRAFICA and IDANAGRAFICA, with IdLink as the linked
    ''' record id; the overload below also passes the connection to use.
    ''' </summary>
    Public Class clsProprietaAnagrafica
        Inherits clsProprietaBase

        ''' <summary>
        ''' costruttore per Proprieta Anagrafica
        ''' </summary>
        Public Sub New(ByVal IdLink As Long, ByVal NomeProprieta As iNomeProprietaBase)

            'richiamo il costruttore della classe base
            MyBase.New("PROPRIETA_ANAGRAFICA", "IDANAGRAFICA", IdLink, NomeProprieta)

        End Sub

        Public Sub New(ByVal IdLink As Long, ByVal NomeProprieta As iNomeProprietaBase, ByVal Connection As IConnection)

            'richiamo il costruttore della classe base
            MyBase.New("PROPRIETA_ANAGRAFICA", "IDANAGRAFICA", IdLink, NomeProprieta, Connection)

        End Sub
    End Class
End Namespace
