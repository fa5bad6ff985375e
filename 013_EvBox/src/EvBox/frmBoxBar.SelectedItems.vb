' Exposes the form's selected article and selected payment method as read/write properties that
' pass straight through to the backing fields oArticoloSelected and oModPagSelected.
Imports System.Math
Imports CPCN = ClassiPagamento.ClassePagamento.ClassiPagamenti
Imports ClassiArticolo
Imports libPrintDocuments
Imports libTicketoEvolution.libTicketOEvolution.elementiDocumentoType
Imports EvolutionPayLib
Imports System.Drawing.Printing


Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

#Region "properties"

    ''' <summary>
    ''' Get and Set do no validation, so a Nothing assignment is stored as given.
    ''' </summary>
    Public Property ArticoloSelected As ClassiArticoli.clsArticolo
        Get
            Return oArticoloSelected
        End Get
        Set(value As ClassiArticoli.clsArticolo)
            oArticoloSelected = value
        End Set
    End Property

    ''' <summary>
    ''' Works like ArticoloSelected: the value is kept in oModPagSelected without any checks.
    ''' </summary>
    Public Property ModPagSelected As ClassiArticoli.clsModPag
        Get
            Return oModPagSelected
        End Get
        Set(value As ClassiArticoli.clsModPag)
            oModPagSelected = value
        End Set
    End Property

#End Region

End Class
End Namespace
