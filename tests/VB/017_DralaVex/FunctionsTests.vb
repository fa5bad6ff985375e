' Holds two plug-in classes with fixed codes and the tests that drop this test assembly, which
' contains both, onto 017's function screens. Screen opens a connection, shows the form and runs
' the test's steps under Ui017.Dialogs with the given answer, returning the prompt texts that each
' test compares in order. The keyboard test stores and deletes the DLL in two separate screens,
' the generic test does both in one, and a third test deletes two seeded rows at once.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli

''' <summary>A keyboard plug-in function as the till loads it, dropped on 017's external functions screen.</summary>
Public Class FunzioneTastiera017
    Implements IFunzioneTastieraExternal
    ''' <summary>
    ''' Codice, Descrizione and IdFunzione are the values the keyboard test looks for in
    ''' FUNZIONI_EXTERNAL_DLL after the drop.
    ''' </summary>
    Public Property Codice As String = "F017" Implements IFunzioneTastieraExternal.Codice
    Public Property Descrizione As String = "FUNZIONE 017" Implements IFunzioneTastieraExternal.Descrizione
    Public Property NomeDll As String = "Evolution.Tests.VB.dll" Implements IFunzioneTastieraExternal.NomeDll
    Public Property IdFunzione As Long = 9175 Implements IFunzioneTastieraExternal.IdFunzione
    Public Property Image As Drawing.Image Implements IFunzioneTastieraExternal.Image
    ''' <summary>
    ''' Every member of both plug-ins returns a fixed value and does nothing else.
    ''' </summary>
    Public Function Setup(Connection As IConnection) As Boolean Implements IFunzioneTastieraExternal.Setup
        Return True
    End Function
    Public Function Execute(oFrmEvBox As Form) As Boolean Implements IFunzioneTastieraExternal.Execute
        Return True
    End Function
    Public Function OnSave(oFrmEvBox As Form) As Boolean Implements IFunzioneTastieraExternal.OnSave
        Return True
    End Function
    Public Function OnPrint(oFrmEvBox As Form) As Boolean Implements IFunzioneTastieraExternal.OnPrint
        Return True
    End Function
    Public Function Config(Connection As IConnection) As Boolean Implements IFunzioneTastieraExternal.Config
        Return True
    End Function
    Public Function Propagazione(SourceConnection As IConnection, TargetConnection As IConnection) As Boolean Implements IFunzioneTastieraExternal.Propagazione
        Return True
    End Function
End Class

''' <summary>A generic plug-in function, dropped on 017's generic functions screen.</summary>
Public Class FunzioneGenerica017
    Implements IFunzioneGenerica
    ''' <summary>
    ''' Codice, Descrizione and Azione are the values the generic test finds in FUNZIONI_GENERICHE
    ''' after the drop.
    ''' </summary>
    Public Function Codice() As String Implements IFunzioneGenerica.Codice
        Return "G017"
    End Function
    Public Function Azione() As String Implements IFunzioneGenerica.Azione
        Return "ON_SAVE"
    End Function
    Public Function Descrizione() As String Implements IFunzioneGenerica.Descrizione
        Return "GENERICA 017"
    End Function
    Public Function NomeDll() As String Implements IFunzioneGenerica.NomeDll
        Return "Evolution.Tests.VB.dll"
    End Function
    Public Function ExecuteOnSetup(Connection As IConnection, Silent As Boolean) As Boolean Implements IFunzioneGenerica.ExecuteOnSetup
        Return True
    End Function
    Public Function ExecuteOnCONFIG(Connection As IConnection) As Boolean Implements IFunzioneGenerica.ExecuteOnCONFIG
        Return True
    End Function
    Public Function ExecuteOnPropagazione(SourceConnection As IConnection, TargetConnection As IConnection) As Boolean Implements IFunzioneGenerica.ExecuteOnPropagazione
        Return True
    End Function
    Public Function Execute(Documento As clsDocumento, Connection As IConnection, AzioneAttuale As String) As Object Implements IFunzioneGenerica.Execute
        Return Nothing
    End Function
    Public Function Initialize(Connection As IConnection) As Boolean Implements IFunzioneGenerica.Initialize
        Return True
    End Function
    Public Function Finalize(Connection As IConnection) As Boolean Implements IFunzioneGenerica.Finalize
        Return True
    End Function
End Class

''' <summary>017's external (keyboard) and generic functions: a plug-in DLL dropped on the list is stored, then deleted on confirm.</summary>
<Collection("DralaVex")>
Public Class FunctionsTests

    ''' <summary>
    ''' A FileDrop DataObject holding one path, the test assembly's own location, with Copy both
    ''' allowed and chosen; key state and coordinates are zero.
    ''' </summary>
    Private Shared Function Dropped() As DragEventArgs
        Return New DragEventArgs(New DataObject(DataFormats.FileDrop, {GetType(FunctionsTests).Assembly.Location}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
    End Function

    Private Shared Function Grid(f As Form) As DataGridView
        Return SettingsTests.Ctl(Of DataGridView)(f, "dgvDll")
    End Function

    Private Shared Function Screen(answer As DialogResult, mk As Func(Of IConnection, Form), job As Action(Of Form, IConnection)) As List(Of String)
        Dim oConn = Db009.OpenChecked()
        Try
            ' Show and DoEvents let the form finish loading before job runs; Using disposes the
            ' form even if job throws, and Finally closes the connection.
            Return Ui017.Dialogs(answer, New Dictionary(Of String, Action(Of Form)),
                Sub()
                    Using f = mk(oConn)
                        f.Show()
                        Application.DoEvents()
                        job(f, oConn)
                        f.Close()
                    End Using
                End Sub)
        Finally
            oConn.Close()
        End Try
    End Function

    Private Shared Sub DeleteSelected(f As Form, cCodice As String)
        ' Clearing the selection first makes the delete act on the one matching row only; First
        ' throws if no row has that code.
        Grid(f).ClearSelection()
        Grid(f).Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("CODICE").Value.ToString = cCodice).Selected = True
        Ui017.Click(f, "btnDEL")
    End Sub

    <Fact> Public Sub KeyboardFunctionDllStoredThenDeleted()
        Dim oSeed = Db009.OpenChecked()
        ' Removes a leftover F017 so the drop inserts a fresh row.
        oSeed.ExecuteNonQuery("delete from FUNZIONI_EXTERNAL_DLL where CODICE = 'F017'")
        oSeed.Close()
        ' No answers the question about choosing more files, so only this DLL is stored.
        Dim msgs = Screen(DialogResult.No, Function(c) New DralaVex.frmEditCodiciFunzioniExternal(c),
            Sub(f, c)
                Ui012.Invoke(f, "CaptureGridDragDrop", Grid(f), Dropped())
                ' PACKEG is not null shows the DLL's bytes were stored with the row; the 9175D
                ' comparison needs Scalar to return a Decimal.
                Assert.Equal(9175D, Db009.Scalar(c, "select IDFUNZIONE from FUNZIONI_EXTERNAL_DLL where CODICE = 'F017' and DESCRIZIONE = 'FUNZIONE 017' and PACKEG is not null"))
                Assert.Contains(Grid(f).Rows.Cast(Of DataGridViewRow), Function(r) r.Cells("CODICE").Value.ToString = "F017")
            End Sub)
        ' A second screen answers Yes to the delete confirmation.
        msgs.AddRange(Screen(DialogResult.Yes, Function(c) New DralaVex.frmEditCodiciFunzioniExternal(c),
            Sub(f, c)
                DeleteSelected(f, "F017")
                Assert.Null(Db009.Scalar(c, "select CODICE from FUNZIONI_EXTERNAL_DLL where CODICE = 'F017'"))
            End Sub))
        ' The prompts in order: the more-files question from the drop, then the delete
        ' confirmation.
        Assert.Equal({"Selezionare altri files per questa funzione ?", "Eliminare la funzione ?"}, msgs.ToArray)
    End Sub

    <Fact> Public Sub GenericFunctionDllStoredThenDeleted()
        Dim msgs = Screen(DialogResult.Yes, Function(c) New DralaVex.frmEditCodiciFunzioniGeneriche(c),
            Sub(f, c)
                Ui012.Invoke(f, "CaptureGridDragDrop", Grid(f), Dropped())
                Assert.Equal("ON_SAVE", Db009.Scalar(c, "select AZIONE from FUNZIONI_GENERICHE where CODICE = 'G017' and DESCR = 'GENERICA 017' and PACKEG is not null"))
                DeleteSelected(f, "G017")
                Assert.Null(Db009.Scalar(c, "select CODICE from FUNZIONI_GENERICHE where CODICE = 'G017'"))
            End Sub)
        ' The generic screen asks no more-files question on the drop, so the confirmation is the
        ' only prompt.
        Assert.Equal({"Eliminare la funzione ?"}, msgs.ToArray)
    End Sub

    <Fact> Public Sub SeveralSelectedKeyboardFunctionsAreAllDeleted()
        Dim oSeed = Db009.OpenChecked()
        oSeed.ExecuteNonQuery("delete from FUNZIONI_EXTERNAL_DLL where CODICE in ('F017A', 'F017B')")
        ' Rows seeded directly, without PACKEG, so this test covers deletion only.
        oSeed.ExecuteNonQuery("insert into FUNZIONI_EXTERNAL_DLL (CODICE, DESCRIZIONE, NOME_DLL, IDFUNZIONE) values ('F017A', 'FUNZIONE 017 A', 'a.dll', 9176)")
        oSeed.ExecuteNonQuery("insert into FUNZIONI_EXTERNAL_DLL (CODICE, DESCRIZIONE, NOME_DLL, IDFUNZIONE) values ('F017B', 'FUNZIONE 017 B', 'b.dll', 9177)")
        oSeed.Close()
        Dim msgs = Screen(DialogResult.Yes, Function(c) New DralaVex.frmEditCodiciFunzioniExternal(c),
            Sub(f, c)
                Grid(f).ClearSelection()
                ' Selects just the grid rows whose CODICE is F017A or F017B, since ClearSelection
                ' left the rest unselected.
                For Each r In Grid(f).Rows.Cast(Of DataGridViewRow).Where(Function(x) {"F017A", "F017B"}.Contains(x.Cells("CODICE").Value.ToString))
                    r.Selected = True
                Next
                Assert.Equal(2, Grid(f).SelectedRows.Count)
                Ui017.Click(f, "btnDEL")
                Assert.Equal(0, CInt(Db009.Scalar(c, "select count(*) from FUNZIONI_EXTERNAL_DLL where CODICE in ('F017A', 'F017B')")))
            End Sub)
        ' One confirmation per selected row: two rows give the same prompt twice.
        Assert.Equal({"Eliminare la funzione ?", "Eliminare la funzione ?"}, msgs.ToArray)
    End Sub
End Class
