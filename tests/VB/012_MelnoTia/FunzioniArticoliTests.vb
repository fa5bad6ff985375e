' Checks that dropping a plug-in assembly on the dgvDll grid of frmEditCodiciFunzioni both lists
' the function it holds and stores it in FUNZIONI_ARTICOLI_CODE. FakeFunzioneArticolo is that
' plug-in. The test drops the file of its own assembly, and checks the grid and the table for the
' code and description the class returns. Row 9130 is deleted before the form opens and again
' after the checks, so a row left by an earlier run cannot hide a failure or fake a pass.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.ClassiArticoli.FunzioniArticoli
Imports MelnoTia

''' <summary>An article function of a plug-in assembly, as the tests' own assembly offers one.</summary>
Public Class FakeFunzioneArticolo
    Implements IFunzioneArticolo
    ''' <summary>
    ''' 9130 is the key the test deletes and queries by, so it has to match the IDFUNZIONE literals
    ''' in DroppedFunctionDllIsStoredAndListed.
    ''' </summary>
    Public Function IdFunzione() As Long Implements IFunzioneArticolo.IdFunzione
        Return 9130
    End Function
    Public Function Codice() As String Implements IFunzioneArticolo.Codice
        ' The grid's CODICE column is checked for this exact code, and the stored DESCR is checked
        ' for the description below.
        Return "T012_OMAGGIO"
    End Function
    Public Function Descrizione() As String Implements IFunzioneArticolo.Descrizione
        Return "OMAGGIO DI PROVA"
    End Function
    Public Function NomeDll() As String Implements IFunzioneArticolo.NomeDll
        ' Returns only the file name of the assembly that holds this class, which is the same file
        ' whose full path the test drops.
        Return IO.Path.GetFileName(GetType(FakeFunzioneArticolo).Assembly.Location)
    End Function
    Public Function ImageFunzione() As Drawing.Image Implements IFunzioneArticolo.ImageFunzione
        Return Nothing
    End Function
    Public Sub Dispose() Implements IFunzioneArticolo.Dispose
    End Sub
    ''' <summary>
    ''' No actions are declared, and ActionImplemented answers False for every action, so the
    ''' plug-in offers nothing beyond its identity.
    ''' </summary>
    Public Function ListActionsImplemented() As IFunzioneArticoloActions() Implements IFunzioneArticolo.ListActionsImplemented
        Return {}
    End Function
    Public Function ActionImplemented(Action As IFunzioneArticoloActions) As Boolean Implements IFunzioneArticolo.ActionImplemented
        Return False
    End Function
    ''' <summary>
    ''' Each Execute hook does no work and reports success, or an empty layout list for printing, so
    ''' none of them can make storing the plug-in fail.
    ''' </summary>
    Public Function ExecuteOnSetup(Connection As IConnection, Silent As Boolean) As Boolean Implements IFunzioneArticolo.ExecuteOnSetup
        Return True
    End Function
    Public Function ExecuteOnArticoloLinked(Connection As IConnection, Articolo As clsArticolo) As Boolean Implements IFunzioneArticolo.ExecuteOnArticoloLinked
        Return True
    End Function
    Public Function ExecuteOnArticoloUnlinked(Connection As IConnection, Articolo As clsArticolo) As Boolean Implements IFunzioneArticolo.ExecuteOnArticoloUnlinked
        Return True
    End Function
    Public Function ExecuteOnArticoloSelected(Connection As IConnection, Documento As clsDocumento, Articolo As clsArticolo, ByRef cMessage As String) As Boolean Implements IFunzioneArticolo.ExecuteOnArticoloSelected
        Return True
    End Function
    Public Function ExecuteOnPrintNonFiscalDocument(Connection As IConnection, Documento As clsDocumento, RigaDocumento As clsRigaDocumento) As List(Of clsFunzioniArticoliPrintLayout) Implements IFunzioneArticolo.ExecuteOnPrintNonFiscalDocument
        Return New List(Of clsFunzioniArticoliPrintLayout)
    End Function
    Public Function ExecuteOnArticoloAdded(Connection As IConnection, Documento As clsDocumento, Articolo As clsArticolo, ByRef cMessage As String) As Boolean Implements IFunzioneArticolo.ExecuteOnArticoloAdded
        Return True
    End Function
    Public Function ExecuteOnArticoloImporting(Connection As IConnection, DocumentoOriginale As clsDocumento, RigaOriginale As clsRigaDocumento, ByRef cMessage As String) As Boolean Implements IFunzioneArticolo.ExecuteOnArticoloImporting
        Return True
    End Function
    Public Function ExecuteOnPropagazione(SourceConnection As IConnection, TargetConnection As IConnection) As Boolean Implements IFunzioneArticolo.ExecuteOnPropagazione
        Return True
    End Function
End Class

''' <summary>Article functions (frmEditCodiciFunzioni, as the manager's menu opens it): a plug-in dropped on the list is stored and listed.</summary>
<Collection("WinForms")>
Public Class FunzioniArticoliTests

    <Fact>
    Public Sub DroppedFunctionDllIsStoredAndListed()
        Dim oConn As IConnection = Db009.OpenChecked()
        oConn.ExecuteNonQuery("delete from FUNZIONI_ARTICOLI_CODE where IDFUNZIONE = 9130")
        Using f As New frmEditCodiciFunzioni(oConn)
            Dim oGrid = Ui012.Find(Of DataGridView)(f, Function(g) g.Name = "dgvDll")
            ' A FileDrop payload is an array of full paths; this one carries a single path, the
            ' test assembly's location.
            Dim oDrop As New DataObject(DataFormats.FileDrop, {GetType(FakeFunzioneArticolo).Assembly.Location})
            Ui012.Invoke(f, "CaptureGridDragDrop", oGrid, New DragEventArgs(oDrop, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
            Assert.Contains("T012_OMAGGIO", oGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("CODICE").Value)))
        End Using
        ' NVL2 gives 1 when PACKEG is not null, so the expected "OMAGGIO DI PROVA|1" means the
        ' description was stored together with a PACKEG value.
        Assert.Equal("OMAGGIO DI PROVA|1", Db009.Scalar(oConn, "select DESCR || '|' || NVL2(PACKEG, 1, 0) from FUNZIONI_ARTICOLI_CODE where IDFUNZIONE = 9130"))
        oConn.ExecuteNonQuery("delete from FUNZIONI_ARTICOLI_CODE where IDFUNZIONE = 9130")
        oConn.Close()
    End Sub

End Class
