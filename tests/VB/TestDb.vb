Imports Priradex.Data.oracle

''' <summary>
''' Opens the suite's connection class on the stand-in database (started first by stubs/db/db.sh).
''' </summary>
Public Module TestDb
    ''' <remarks>Each test starts from empty object caches (types, causals, articles, ...): a test on another schema or with
    ''' other base rows leaves no cached object behind for the next one.</remarks>
    Public Function Open(Optional schema As String = "evolution") As CConnectionOracle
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
