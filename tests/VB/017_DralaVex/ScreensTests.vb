Imports System.Windows.Forms
Imports Priradex.Data

<CollectionDefinition("DralaVex", DisableParallelization:=True)>
Public Class DralaVexCollection
End Class

''' <summary>
''' 017's back-office screens, each opened with the connection as frmMenuRegia and 015 open them,
''' after the start code (Evolution_CheckDatabaseTables) that MainTastiere runs.
''' </summary>
<Collection("DralaVex")>
Public Class ScreensTests

    Private Shared Function OpenAndClose(mk As Func(Of IConnection, Form)) As String
        Dim oConn = Db009.OpenChecked()
        Dim cErr As String = ""
        Try
            Using f As Form = mk(oConn)
                f.Show()
                Application.DoEvents()
                f.Close()
            End Using
        Catch ex As Exception
            cErr = ex.ToString
        Finally
            oConn.Close()
        End Try
        Return cErr
    End Function

    Private Shared Sub Opens(mk As Func(Of IConnection, Form))
        Dim cErr = OpenAndClose(mk)
        Assert.True(cErr = "", cErr)
    End Sub

    <Fact> Public Sub MenuOpens()
        Opens(Function(c) New DralaVex.frmMenuRegia(c))
    End Sub

    <Fact> Public Sub WorkstationsOpen()
        Opens(Function(c) New DralaVex.frmPostazioni(c))
    End Sub

    <Fact> Public Sub KeyboardsListOpens()
        Opens(Function(c) New DralaVex.frmListaTastiere(c))
    End Sub

    <Fact> Public Sub KeyboardsPerBranchAndZoneOpen()
        Opens(Function(c) New DralaVex.frmTastiereFilialiZone(c))
    End Sub

    <Fact> Public Sub PrintersOpen()
        Opens(Function(c) New DralaVex.frmStampanti(c))
    End Sub

    <Fact> Public Sub ExternalAndGenericFunctionsOpen()
        Opens(Function(c) New DralaVex.frmEditCodiciFunzioniExternal(c))
        Opens(Function(c) New DralaVex.frmEditCodiciFunzioniGeneriche(c))
    End Sub
End Class
