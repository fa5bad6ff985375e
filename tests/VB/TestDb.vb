Imports Priradex.Data.oracle

''' <summary>
''' Opens the suite's connection class on the stand-in database (started first by stubs/db/db.sh).
''' </summary>
Public Module TestDb
    Private lDialogChecked As Boolean = False

    ''' <remarks>Each test starts from empty object caches (types, causals, articles, ...): a test on another schema or with
    ''' other base rows leaves no cached object behind for the next one. Mono's file dialog opens at the folder it used
    ''' last (~/.mono/mwf_config); when that folder is gone (an earlier checkout), a typed path is never saved or opened
    ''' and the dialog stays open, so such a memory is dropped before the first test.</remarks>
    Public Function Open(Optional schema As String = "evolution") As CConnectionOracle
        If Not lDialogChecked Then
            lDialogChecked = True
            Dim cCfg = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), ".mono", "mwf_config")
            ' an empty memory, which Mono leaves after some runs and which isn't XML, is dropped too
            If IO.File.Exists(cCfg) AndAlso New IO.FileInfo(cCfg).Length = 0 Then IO.File.Delete(cCfg)
            Dim oLast = If(IO.File.Exists(cCfg), XDocument.Load(cCfg).Descendants("value").FirstOrDefault(Function(v) v.@name = "LastFolder"), Nothing)
            If oLast IsNot Nothing AndAlso Not IO.Directory.Exists(oLast.Value) Then IO.File.Delete(cCfg)
        End If
        ClassiArticolo.ClassiArticoli.clsSingletonCollection.Reset()
        ' the article cache that the count screen and the till switch on would hand stale articles to the next test
        ClassiArticolo.ClassiArticoli.clsOptimizeArticoli.Reset()
        ClassiArticolo.ClassiArticoli.clsOptimizeArticoli.OptimizeArticoli = False
        ' keyboard loading as a start has it: a till that closed its keyboard leaves the loaders stopped
        ClassiArticolo.clsStopThreadTastiera.StopThreads = False
        ClassiArticolo.clsFlagLoadOnlyRootTastiera.LoadOnlyRootTastiera = False
        ClassiArticolo.clsFlagLoadOnlyRootTastiera.LoadOnlySingleNodeTastiera = False
        Dim oConn As New CConnectionOracle()
        oConn.Open("user=" & schema & ";password=" & schema & ";data source=" & schema)
        Return oConn
    End Function
End Module
