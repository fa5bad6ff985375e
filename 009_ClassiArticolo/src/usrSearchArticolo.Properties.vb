' Exposes the settings of an item-search user control and applies each one straight to its child
' controls: the grid's selection mode, the print button's visibility and a checkbox driven by a
' list of Int64 ids. A non-empty id list shows and checks that checkbox, and later user toggles
' reload the items through LoadArticoli. The search view name decides the lViewCancellati flag,
' while the column format and shadow lists are created empty on demand.
Partial Public Class usrSearchArticolo
    Inherits System.Windows.Forms.UserControl

#Region " Declarations "

    Public Property ListaArticoliNegativi() As List(Of Int64)
        Get
            Return oListaArticoliNegativi
        End Get
        Set(ByVal value As List(Of Int64))
            oListaArticoliNegativi = value
            ' An empty or Nothing list hides and disables the checkbox. Otherwise Enabled is
            ' turned off before Checked is set, so the CheckedChanged handler skips LoadArticoli
            ' during this assignment, and is turned back on afterwards so user clicks do reload.
            If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 Then
                chkCheckArticoliNegativi.Enabled = False
                chkCheckArticoliNegativi.Visible = True
                chkCheckArticoliNegativi.Checked = True
                chkCheckArticoliNegativi.Enabled = True
            Else
                chkCheckArticoliNegativi.Visible = False
                chkCheckArticoliNegativi.Enabled = False
            End If
        End Set
    End Property

    Public ReadOnly Property IsArticoliNegativiChecked As Boolean
        Get
            Return chkCheckArticoliNegativi.Checked
        End Get
    End Property

    Private ReadOnly Property GetStringListaArticoliNegativi As String
        Get
            Dim vStr As String = ""
            ' Joins the ids with ", ", for example {5, 12} gives "5, 12", and returns "" for an
            ' empty or Nothing list. The separator is added only once vStr is no longer blank, so
            ' the first id has no leading comma.
            If oListaArticoliNegativi IsNot Nothing AndAlso oListaArticoliNegativi.Count > 0 Then
                For Each Id As Int64 In oListaArticoliNegativi
                    vStr = vStr & IIf(vStr.Trim = "", "", ", ") & Id.ToString
                Next
            End If
            Return vStr
        End Get
    End Property

    Private Sub chkCheckArticoliNegativi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCheckArticoliNegativi.CheckedChanged
        ' Only reloads while the box is enabled, which excludes the programmatic check made by the
        ' ListaArticoliNegativi setter.
        If chkCheckArticoliNegativi.Enabled Then
            LoadArticoli()
        End If
    End Sub

    Private cViewDiRicerca As String = ""
    Public Property ViewDiRicerca As String
        Get
            Return cViewDiRicerca
        End Get
        Set(ByVal value As String)
            cViewDiRicerca = value
            ' Only these two exact, case-sensitive view names set lViewCancellati; any other
            ' value, including "", clears it.
            If cViewDiRicerca = "V_RICERCA_ARTICOLI_DANNI" OrElse cViewDiRicerca = "V_RICERCA_ARTICOLI_USCITA" Then
                lViewCancellati = True
            Else
                lViewCancellati = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' The list starts as Nothing, so the checkbox keeps its designer state until
    ''' ListaArticoliNegativi is assigned.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        oListaArticoliNegativi = Nothing
    End Sub

#End Region

    Public Property CellSelection As Boolean
        Get
            Return lCellSelection
        End Get
        Set(ByVal nValue As Boolean)
            lCellSelection = nValue
            If lCellSelection = True Then
                dgvRow.SelectionMode = DataGridViewSelectionMode.CellSelect
            Else
                dgvRow.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            End If
        End Set
    End Property

    Public Property PrintGridArticoliProvider As IPrintGridArticoliProvider
        Get
            Return oPrintGridArticoliProvider
        End Get
        Set(ByVal value As IPrintGridArticoliProvider)
            oPrintGridArticoliProvider = value
            ' The print button is visible only while a provider is assigned.
            btnPrint.Visible = (oPrintGridArticoliProvider IsNot Nothing)
        End Set
    End Property

    Public Property ColumnsShadows As SortedList
        Get
            ' Both getter and setter replace Nothing with a new empty SortedList, so callers never
            ' receive Nothing.
            If oColumnsShadows Is Nothing Then
                oColumnsShadows = New SortedList()
            End If
            Return oColumnsShadows
        End Get
        Set(ByVal value As SortedList)
            oColumnsShadows = value
            If oColumnsShadows Is Nothing Then
                oColumnsShadows = New SortedList()
            End If
        End Set
    End Property

    Public Property ColumnsFormats As SortedList
        Get
            If oColumnsFormats Is Nothing Then
                oColumnsFormats = New SortedList
            End If
            Return oColumnsFormats
        End Get
        Set(ByVal value As SortedList)
            oColumnsFormats = value
            If oColumnsFormats Is Nothing Then
                oColumnsFormats = New SortedList
            End If
        End Set
    End Property

    Private lBarCodeFocus As Boolean = False
    Public Property BarCodeFocus As Boolean
        Get
            Return lBarCodeFocus
        End Get
        Set(ByVal value As Boolean)
            lBarCodeFocus = value
        End Set
    End Property

End Class
