' Holds the state of a user control that shows categories and articles, and its constructor. The
' constructor shows the category tree in place of the category list, sends the alphabetic filter
' menus to the category and article filters, and hooks selection and mouse clicks on the article
' list. Picking one article while the web panel is visible loads that article's web contents.
Imports ClassiArticolo.ClassiArticoli
Imports mdlBaseClasses
Imports ClassiInterfaccia

Partial Public Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl

    Private lEditingArticoli As Boolean = False
    Private lLoaded As Boolean = False

    Private nIdCategoriaSelected As Long = 0
    Private nIdArticoloSelected As Long = 0
    Private nIdArticoloToCopy As Long = 0
    Friend WithEvents btnProprieta As New clsToolStripButton

    Private nViewArticoliHide As DefTypeViewHideArticoli = DefTypeViewHideArticoli.Normal
    Private nIdArticoloClick As Long = 0

    Private lInventario As Boolean = False

    Private oQueueImages As New Queue
    Private lSearching As Boolean = False
    Private lLoadingArticoli As Boolean = False

    Private EstensioniContentType As New Dictionary(Of String, clsContentTypeArticolo)()

    Private cParam_LoadArticolo_Alpha As String = ""
    Private nParam_LoadArticolo_IdArticoloReloadImage As Long = 0
    Private cParam_LoadArticolo_FullSearch As Object = ""

    Private oPicturesListToDrag As New SortedList

    Public Sub New()
        InitializeComponent()
        ' The tree and list share the fill area, so only the visible one is shown.
        TreeViewCategorie.Visible = True
        TreeViewCategorie.Dock = DockStyle.Fill
        ListViewCategorie.Dock = DockStyle.Fill
        ListViewCategorie.Visible = False
        AddHandler ToolStripMenuCategorie.AlphaSelected, AddressOf FilterCategorie
        AddHandler ToolStripMenuArticoli.AlphaSelected, AddressOf FilterArticoli
        clsLoadArticoloImage.LoadArticoloImage = True
        clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
        AddHandler ListViewArticoli.SelectedIndexChanged, AddressOf CaptureIdArticoloSelectedInternal
        AddHandler ListViewArticoli.MouseClick, AddressOf CaptureIdArticoloMouseClickInternal
    End Sub

    Private Sub CaptureIdArticoloSelectedInternal()
        ' Reset on every selection change, before any check, so an earlier click id is not kept.
        nIdArticoloClick = 0
        ' An empty or multiple selection, or a hidden web panel, loads nothing.
        If ListViewArticoli.SelectedItems IsNot Nothing AndAlso ListViewArticoli.SelectedItems.Count = 1 AndAlso pnlContentWEB.Visible Then
            Try
                ' A selected item of another type throws here and is reported by the message box
                ' below.
                Dim oItem As clsNodeListViewItem = CType(ListViewArticoli.SelectedItems(0), clsNodeListViewItem)
                LoadContenutiWebArticolo(oItem.Articolo.IdArticolo, oItem.Articolo.Descr)
            Catch ex As Exception
                BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End Try
        End If
    End Sub
End Class
