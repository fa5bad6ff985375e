' A search user control's designer-side declarations: its grid, panel, button, check box and menu
' controls, the public events it exposes, and the private state, filter, column and selection
' fields kept alongside them. The Dispose override releases the designer's component container
' before handing off to the base UserControl disposal.
Imports Priradex.Data

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class usrSearchArticolo
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees MyBase.Dispose still runs if disposing the container throws.
        Try
            ' Only on an explicit dispose (disposing True, not finalization) and only if the
            ' container was ever created, since it stays Nothing when no component required one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents dgvRow As System.Windows.Forms.DataGridView
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents pnlHeaders As System.Windows.Forms.Panel
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents dgvHeader As System.Windows.Forms.DataGridView
    Friend WithEvents txtSearch As usrSearchArticolo.TextBoxExRaiseTab
    Friend WithEvents pnlFiller As System.Windows.Forms.Panel
    Friend WithEvents btnClose As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ContextMenuColonne As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TESTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkAnagrafica As ClassiInterfaccia.clsBoxCheckBox
    Friend WithEvents chkRicerca As ClassiInterfaccia.clsBoxCheckBox
    Friend WithEvents btnRicerca As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnNuovo As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnModifica As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnListaArticoli As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlBarCode As System.Windows.Forms.Panel
    Friend WithEvents usrTxtSearchBarCode As ClassiInterfaccia.usrTxtSearch
    Friend WithEvents lblFill As System.Windows.Forms.Label
    Friend WithEvents btnPrint As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ContextMenuPrint As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuLayoutView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuLayoutPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTipusrSearchArticolo As System.Windows.Forms.ToolTip
    Friend WithEvents chkArticoliAbituali As ClassiInterfaccia.clsBoxCheckBox
    Friend WithEvents chkCheckArticoliNegativi As ClassiInterfaccia.clsCheckBox

    ''' <summary>
    ''' Dim at class level makes this field Private.
    ''' </summary>
    Dim Connection As IConnection

    Public FieldFilterName As String = ""
    ''' <summary>
    ''' Declared As Object with no initializer, so it holds Nothing until assigned, and any value
    ''' type stored here is boxed.
    ''' </summary>
    Public FiledFilterValue As Object
    Public TabListaArticoli As Priradex.Data.IRecordSet

    Public DataTableListArticolo As DataTable

    ''' <summary>
    ''' Long fields start at 0 until assigned.
    ''' </summary>
    Public IdArticolo As Long
    Public IdArticoloEdited As Long

    ''' <summary>
    ''' A host can subscribe with WithEvents or AddHandler, and each handler must match the
    ''' signature of the named delegate type.
    ''' </summary>
    Public Event IdArticoloSelected As IdArticoloSelectedEventHandler
    Public Event Abort As AbortEventHandler
    Public Event EditArticoloSelected As EditArticoloSelectedEventHandler
    Public Event ListaArticoliSelected As ListaArticoliSelectedEventHandler
    Public Event IdArtsSelectionChange As IdArtsSelectionChangeEventHandler


    ''' <summary>
    ''' These Dim flags are private and start as False.
    ''' </summary>
    Dim lLoading As Boolean
    Dim lFirstLoad As Boolean
    Dim lScrollingFromText As Boolean
    Dim lConfigurazioneChanged As Boolean

    Dim lCanEdit As Boolean
    Dim nIdAnagraficaFilter As Long
    Dim nIdCatGiacenzaFilter As Long

    Public TipoRicerca As Long

    Public ConfigurazioneDiStampa As Boolean


    ''' <summary>
    ''' Non-generic SortedList keeps entries ordered by key, requires keys that are non-null and
    ''' mutually comparable, and returns values as Object, so callers must cast.
    ''' </summary>
    Private oListaColonne As SortedList
    Private oColumnsShadows As SortedList
    Private oColumnsFormats As SortedList
    Private oColumnsRenames As SortedList

    Public BarCodeToSearch As String = ""

    Private oPrintGridArticoliProvider As usrSearchArticolo.IPrintGridArticoliProvider
    Private lGridPrinted As Boolean

    Private oRowSelectedValues As SortedList
    Private oIdArtsSelected As SortedList

    Private lCellSelection As Boolean
    ''' <summary>
    ''' Holds a cell reference, Nothing until one is stored.
    ''' </summary>
    Private oCurrentCell As System.Windows.Forms.DataGridViewCell

    Private lCanDisableIdAnagraficaFilter As Boolean
    Private lViewCancellati As Boolean

    ''' <summary>
    ''' Not instantiated here, so it is Nothing until a list is assigned.
    ''' </summary>
    Private oListaArticoliNegativi As List(Of Long)

    Private lFirstLoadEmpty As Boolean

    ''' <summary>
    ''' Point is a structure, so this starts at (0, 0) rather than Nothing.
    ''' </summary>
    Private oLastPointContextMenuColonne As System.Drawing.Point

End Class
