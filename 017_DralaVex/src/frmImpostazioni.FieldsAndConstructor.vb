' Holds the settings form's private flags and default order-handling values, plus a constructor
' that stores the given connection through the Connection property before InitForm runs.
Imports Priradex.Data

Partial Public Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase

#Region " Private Variables"
    Private lAppendFasciaTipoListino As Boolean = False
    Private lEditFasceBox As Boolean = False
    Private nCountFasce As Long = 0
    Private lAppendModPag As Boolean = False
    Private lAppendTabIva As Boolean = False
    Private lAppendTurno As Boolean = False

    ''' <summary>
    ''' Default status text for a new order row.
    ''' </summary>
    Private cOrdine_StatoNuovaRiga As String = "IN_SOSPESO"


    ''' <summary>
    ''' Default status text for a row once ordered.
    ''' </summary>
    Private cOrdine_StatoRigaordinata As String = "IN_PRODUZIONE"
    Private lOrdine_ContoImmediato As Boolean = True
    Private lOrdine_ContoDifferito As Boolean = True
    Private lOrdine_ContoDifferitoRichiesta As Boolean = False
    Private nOrdine_ContoDifferitoIdPrint As Long = 0
    Private cOrdine_ContoDifferitoModalita As String = "NON_LIBERARE_ATTENDI_PAGAMENTO"

    Private lAssign As Boolean = False

#End Region

#Region " Initialization "
    Public Sub New(ByVal Connection As IConnection)
        InitializeComponent()
        ' Assigned before InitForm, so the connection is already set when InitForm executes.
        Me.Connection = Connection

        InitForm()

    End Sub

    ''' <summary>
    ''' Passes straight through to oConnection with no checks, so Nothing is stored as given.
    ''' </summary>
    Public Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As IConnection)
            oConnection = value
        End Set
    End Property

#End Region

End Class
