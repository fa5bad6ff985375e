' Declares the delegate types for the events of the usrListaArticoli control, the enumerations
' that turn stored numeric layout codes into view modes, a small parent/path record, and a
' WebBrowser subclass that carries one flag. None of it has logic beyond storing values. The
' article layout members equal the ListView View members, so a stored code converts straight to a
' View and back.
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math 'mat
Imports mdlBaseClasses
Imports ClassiInterfaccia
Imports Newtonsoft.Json
Imports <xmlns:ns="Foglio1">

Partial Public Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Most handler types pass the whole usrListaArticoli, so a subscriber can read the control's
    ''' current state when an action is clicked. The Id handlers carry only a Long, and
    ''' ArticoloClicked passes the clsArticolo itself.
    ''' </summary>
    Public Delegate Sub AggiornamentoWebClickedEventHandler(ByVal oUsrListaArticoli As usrListaArticoli)
    Public Delegate Sub ArticoloClickedEventHandler(ByVal oArticolo As ClassiArticoli.clsArticolo)
    Public Delegate Sub EditCodiciScontoClickedEventHandler(ByVal oUsrListaArticoli As usrListaArticoli)
    Public Delegate Sub EditCortesiaArticoliClickedEventHandler(ByVal oUsrListaArticoli As usrListaArticoli)
    Public Delegate Sub EditFunzioniArticoliClickedEventHandler(ByVal oUsrListaArticoli As usrListaArticoli)
    Public Delegate Sub EditPrintTabListiniClickedEventHandler(ByVal oUsrListaArticoli As usrListaArticoli)
    Public Delegate Sub EditPrintTabRicercaClickedEventHandler(ByVal oUsrListaArticoli As usrListaArticoli)
    Public Delegate Sub EditPrintTabScontiClickedEventHandler(ByVal oUsrListaArticoli As usrListaArticoli)
    Public Delegate Sub EditPrintTabVenditaGiacenzeClickedEventHandler(ByVal oUsrListaArticoli As usrListaArticoli)
    Public Delegate Sub FornitoriAbitualiClickedEventHandler(ByVal oUsrListaArticoli As usrListaArticoli)
    Public Delegate Sub IdArticoloChangedEventHandler(ByVal IdArticolo As Long)
    Public Delegate Sub IdArticoloClickedEventHandler(ByVal IdArticolo As Long)
    Public Delegate Sub IdArticoloToCopyChangedEventHandler(ByVal IdArticolo As Long)
    Public Delegate Sub IdCategoriaChangedEventHandler(ByVal IdCategoria As Long)
    Public Delegate Sub ImportazioneDaFileClickedEventHandler(ByVal oUsrListaArticoli As usrListaArticoli)
    Public Delegate Sub InventarioClickedEventHandler(ByVal oUsrListaArticoli As usrListaArticoli)
    Public Delegate Sub ListiniPeriodoClickedEventHandler(ByVal oUsrListaArticoli As usrListaArticoli)
    Public Delegate Sub ListinoClickedEventHandler(ByVal oUsrListaArticoli As usrListaArticoli)
    Public Delegate Sub PromozioniArticoliClickedEventHandler(ByVal oUsrListaArticoli As usrListaArticoli)
    Public Delegate Sub ProprietaClickedEventHandler(ByVal oUsrListaArticoli As usrListaArticoli)
    Public Delegate Sub SettoriClickedEventHandler(ByVal oUsrListaArticoli As usrListaArticoli)

    ''' <summary>
    ''' Values start at 1, so a stored zero converts to no named member.
    ''' </summary>
    Private Enum DefTypeViewHideArticoli
        Normal = 1
        All = 2
        OnlyHide = 3
    End Enum

    Public Enum DefTypeViewCategorie
        Tree = 1
        List = 2
        Icon = 3
        SmallIcon = 4
    End Enum

    ''' <summary>
    ''' The category layout as stored in EDIT_ARTICOLI_LAYOUT_CATEGORIE (same numbers as
    ''' DefTypeViewCategorie).
    ''' </summary>
    Public Enum TypeOfViewCategorieEnum
        ''' <summary>
        ''' Each member keeps the same number as its DefTypeViewCategorie counterpart, so a value
        ''' cast between the two enums keeps its meaning.
        ''' </summary>
        Tree = 1
        List = 2
        Icon = 3
        SmallIcon = 4
    End Enum

    ''' <summary>
    ''' The article layout as stored in EDIT_ARTICOLI_LAYOUT_ARTICOLI, that is the ListView View value.
    ''' </summary>
    Public Enum TypeOfViewArticoloEnum
        ''' <summary>
        ''' Each member is defined as the View value, so CType to View and back keeps the number;
        ''' for example, Details is stored and restored as View.Details.
        ''' </summary>
        LargeIcon = View.LargeIcon
        Details = View.Details
        SmallIcon = View.SmallIcon
        List = View.List
        Tile = View.Tile
    End Enum

    ''' <summary>
    ''' The constructor always sets State to 0, and nothing here changes it afterwards.
    ''' </summary>
    Private Class clsItemDirectory
        Public Parent As String = ""
        Public Path As String = ""
        Public State As Integer = 0
        Public Sub New(ByVal Parent As String, ByVal Path As String)
            Me.Parent = Parent
            Me.Path = Path
            Me.State = 0
        End Sub
    End Class


End Class

''' <summary>
''' The flag is only stored. Whatever drives the browser must set and clear it, because nothing here
''' ties it to DocumentCompleted.
''' </summary>
Public Class WebBrowserImageSearch
    Inherits WebBrowser

    Private lSearchDocumentCompleted As Boolean = False
    Public Property SearchDocumentCompleted() As Boolean
        Get
            Return lSearchDocumentCompleted
        End Get
        Set(ByVal value As Boolean)
            lSearchDocumentCompleted = value
        End Set
    End Property

End Class
