' A search dialog built around the UsrSearchArticolo control. The constructor stores the
' connection and flags, pushes the search settings into the control and subscribes to its events;
' the control is only initialised later, in the Shown handler, through Init. Most properties
' simply pass through to the control. BarCodeFilter, IdAnagraficaFilter and CloseOnSelection live
' on the form and are read only when the dialog is shown or when a row is selected. A selection or
' abort in the control sets DialogResult, which closes a modally shown dialog; edit, list and
' multi-selection notifications are raised again as the form's own events.
Imports Priradex.Data
Imports System.Collections.Generic
Public Class frmRicercaArticolo
    Inherits ClassiInterfaccia.frmBase

    Private Connection As Priradex.Data.IConnection
    Public Event EditArticoloSelected(ByVal IdArticolo As Int64)
    Public Event ListaArticoliSelected(ByVal IdArticolo As Int64)
    Public Event IdArtsSelectionChange()
    ''' <summary>
    ''' Used only as the edit flag passed to Init; the CanEdit property reads and writes the control
    ''' directly, so after Init the two can differ.
    ''' </summary>
    Private lCanEdit As Boolean = False
    ''' <summary>
    ''' Reaches the control only through Init in the Shown handler, so changes made after the dialog
    ''' is shown have no effect on the search.
    ''' </summary>
    Private nIdAnagraficaFilter As Long = 0
    Private cBarCodeFilter As String = ""
    Private lCanOpenListaArticoli As Boolean
    ''' <summary>
    ''' True by default, so a single selection closes the dialog with OK; set it to False to keep
    ''' the dialog open for repeated selections.
    ''' </summary>
    Private lCloseOnSelection As Boolean = True

    Private oListArticoloPropose As SortedList = Nothing

    ''' <summary>
    ''' InitializeComponent must run first because it creates UsrSearchArticolo, which the following
    ''' lines configure. The lCanEdit parameter hides the field of the same name, hence the explicit
    ''' Me.
    ''' </summary>
    Public Sub New(ByVal oConncetion As Priradex.Data.IConnection, ByVal lCanEdit As Boolean, ByVal IdAnagraficaFilter As Long, ByVal nTipoRicerca As Long, ByVal cViewDiRicerca As String, ByVal oColumnsShadows As System.Collections.SortedList, ByVal oColumnsFormats As System.Collections.SortedList, ByVal BarCodeFocus As Boolean, ByVal CanOpenListaArticoli As Boolean)
        MyBase.new()
        Me.InitializeComponent()
        Me.Connection = oConncetion
        Me.nIdAnagraficaFilter = IdAnagraficaFilter
        Me.lCanEdit = lCanEdit
        Me.lCanOpenListaArticoli = CanOpenListaArticoli
        Me.UsrSearchArticolo.TipoRicerca = nTipoRicerca
        Me.UsrSearchArticolo.ViewDiRicerca = cViewDiRicerca
        Me.UsrSearchArticolo.ColumnsShadows = oColumnsShadows
        Me.UsrSearchArticolo.ColumnsFormats = oColumnsFormats
        Me.UsrSearchArticolo.BarCodeFocus = BarCodeFocus

        ' The handlers are attached once per form instance, so each control event reaches these
        ' Capture methods exactly once.
        AddHandler Me.UsrSearchArticolo.Abort, AddressOf CaptureAbort
        AddHandler Me.UsrSearchArticolo.IdArticoloSelected, AddressOf Me.CaptureIdArticoloSelected
        AddHandler Me.UsrSearchArticolo.EditArticoloSelected, AddressOf CaptureEditArticoloSelected
        AddHandler Me.UsrSearchArticolo.ListaArticoliSelected, AddressOf CaptureListaArticoliSelected
        AddHandler Me.UsrSearchArticolo.IdArtsSelectionChange, AddressOf CaptureIdArtsSelectionChange
    End Sub

    Public Property CanDisableIdAnagraficaFilter() As Boolean
        Get
            Return Me.UsrSearchArticolo.CanDisableIdAnagraficaFilter
        End Get
        Set(ByVal value As Boolean)
            Me.UsrSearchArticolo.CanDisableIdAnagraficaFilter = value
        End Set
    End Property

    Public Sub RefreshRicerca()
        Me.UsrSearchArticolo.RefreshRicerca()
    End Sub

    Property PrintGridArticoliProvider() As usrSearchArticolo.IPrintGridArticoliProvider
        Get
            Return Me.UsrSearchArticolo.PrintGridArticoliProvider
        End Get
        Set(ByVal value As usrSearchArticolo.IPrintGridArticoliProvider)
            Me.UsrSearchArticolo.PrintGridArticoliProvider = value
        End Set
    End Property
    Public Property CanEdit() As Boolean
        Get
            Return Me.UsrSearchArticolo.CanEdit
        End Get
        Set(ByVal value As Boolean)
            Me.UsrSearchArticolo.CanEdit = value
        End Set
    End Property
    Public ReadOnly Property IdArticolo() As Int64
        Get
            Return Me.UsrSearchArticolo.IdArticolo
        End Get
    End Property
    Public Property ContestualeAbilitata() As Boolean
        Get
            Return Me.UsrSearchArticolo.ContestualeAbilitata
        End Get
        Set(ByVal value As Boolean)
            Me.UsrSearchArticolo.ContestualeAbilitata = value
        End Set
    End Property
    ''' <summary>
    ''' The id argument is not used here; the selected id stays available through IdArticolo. When
    ''' CloseOnSelection is False, a selection leaves DialogResult unchanged.
    ''' </summary>
    Private Sub CaptureIdArticoloSelected(ByVal IdArticolo As Int64)
        If Me.lCloseOnSelection Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub
    ''' <summary>
    ''' Gives the same result as pressing Escape in the KeyDown handler, so callers can treat Abort
    ''' as cancel.
    ''' </summary>
    Private Sub CaptureAbort()
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub
    ''' <summary>
    ''' Maps to the control's ListaArticoliNegativi list; the getter returns whatever the control
    ''' currently holds.
    ''' </summary>
    Public Property ListArticoloPropose() As List(Of Long)
        Get
            Return Me.UsrSearchArticolo.ListaArticoliNegativi
        End Get
        Set(ByVal value As List(Of Long))
            UsrSearchArticolo.ListaArticoliNegativi = value
        End Set
    End Property
    Public ReadOnly Property IsArticoliNegativiChecked() As Boolean
        Get
            Return Me.UsrSearchArticolo.IsArticoliNegativiChecked
        End Get
    End Property
    Private Sub CaptureListaArticoliSelected(ByVal IdArticolo As Int64)
        RaiseEvent ListaArticoliSelected(IdArticolo)
    End Sub
    ''' <summary>
    ''' Checks the control's own CanEdit through the property, not the lCanEdit field, so changes
    ''' made to CanEdit after Init still gate the event.
    ''' </summary>
    Private Sub CaptureEditArticoloSelected(ByVal IdArticolo As Int64)
        If Me.CanEdit Then
            RaiseEvent EditArticoloSelected(IdArticolo)
        End If
    End Sub
    Private Sub CaptureIdArtsSelectionChange()
        RaiseEvent IdArtsSelectionChange()
    End Sub
    Public Property BarCodeFilter() As String
        Get
            Return cBarCodeFilter
        End Get
        Set(ByVal value As String)
            cBarCodeFilter = value
        End Set
    End Property
    Public Property IdAnagraficaFilter() As Long
        Get
            Return nIdAnagraficaFilter
        End Get
        Set(ByVal value As Long)
            nIdAnagraficaFilter = value
        End Set
    End Property
    ''' <summary>
    ''' Hiding the checkbox also unchecks it, so a hidden filter cannot stay active. Showing it
    ''' again does not restore the earlier check state.
    ''' </summary>
    Public Property SoloArticoliAbitualiEnabled() As Boolean
        Get
            Return Me.UsrSearchArticolo.chkArticoliAbituali.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.UsrSearchArticolo.chkArticoliAbituali.Visible = value
            If Not Me.UsrSearchArticolo.chkArticoliAbituali.Visible Then
                Me.UsrSearchArticolo.chkArticoliAbituali.Checked = False
            End If
        End Set
    End Property
    Public Property SoloArticoliAbituali() As Boolean
        Get
            Return Me.UsrSearchArticolo.chkArticoliAbituali.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.UsrSearchArticolo.chkArticoliAbituali.Checked = value
        End Set
    End Property
    ''' <summary>
    ''' The getter converts the control's value with CLng, so the caller always gets an Int64
    ''' regardless of how the control stores it.
    ''' </summary>
    Public Property IdCatGiacenzaFilter() As Int64
        Get
            Return CLng(Me.UsrSearchArticolo.IdCatGiacenzaFilter)
        End Get
        Set(ByVal value As Int64)
            Me.UsrSearchArticolo.IdCatGiacenzaFilter = value
        End Set
    End Property
    Public Property IdArticoloEdited() As Int64
        Get
            Return Me.UsrSearchArticolo.IdArticoloEdited
        End Get
        Set(ByVal value As Long)
            Me.UsrSearchArticolo.IdArticoloEdited = value
        End Set
    End Property
    ''' <summary>
    ''' Escape ends the dialog with Abort, matching CaptureAbort.
    ''' </summary>
    Private Sub frmRicercaArticolo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyValue = Keys.Escape Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        End If
    End Sub

    Public ReadOnly Property FieldFilterName() As String
        Get
            Return Me.UsrSearchArticolo.FieldFilterName
        End Get
    End Property
    Public ReadOnly Property FieldFilterValue() As Object
        Get
            ' Reads the control's FiledFilterValue member under its existing name.
            Return Me.UsrSearchArticolo.FiledFilterValue
        End Get
    End Property

    Public ReadOnly Property RowSelectedValues() As SortedList
        Get
            Return Me.UsrSearchArticolo.RowSelectedValues
        End Get
    End Property
    Public ReadOnly Property IdArtsSelected() As SortedList
        Get
            Return Me.UsrSearchArticolo.IdArtsSelected
        End Get
    End Property
    Public Property CellSelection() As Boolean
        Get
            Return Me.UsrSearchArticolo.CellSelection
        End Get
        Set(ByVal value As Boolean)
            Me.UsrSearchArticolo.CellSelection = value
        End Set
    End Property
    Public Property CloseOnSelection() As Boolean
        Get
            Return lCloseOnSelection
        End Get
        Set(ByVal value As Boolean)
            lCloseOnSelection = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the whole control to callers that need members this form does not forward.
    ''' </summary>
    Public ReadOnly Property UsrSearchArticoloComponent() As usrSearchArticolo
        Get
            Return Me.UsrSearchArticolo
        End Get
    End Property

    ''' <summary>
    ''' BarCodeToSearch is set before Init, so the barcode is already in place when the control
    ''' initialises; a blank or whitespace-only filter leaves the control's barcode untouched.
    ''' </summary>
    Private Sub frmRicercaArticolo_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Me.BarCodeFilter.Trim() <> "" Then
            Me.UsrSearchArticolo.BarCodeToSearch = Me.BarCodeFilter
        End If
        Me.UsrSearchArticolo.Init(Me.Connection, Me.lCanEdit, Me.nIdAnagraficaFilter, Me.lCanOpenListaArticoli)
        ' Pending window messages are processed before and after ClearSelectionOnGrid, so the grid
        ' has handled Init's work before its selection is cleared, and the cleared state is
        ' processed before the handler returns.
        System.Windows.Forms.Application.DoEvents()
        Me.UsrSearchArticolo.ClearSelectionOnGrid()
        System.Windows.Forms.Application.DoEvents()

    End Sub
End Class
