' Pre-loads variant articles into the caches of clsBufferedVariantiArticoliInVendita by walking
' every node of the tree rooted at oTastiera.Root and requesting each variant article of each
' article node. Start stores the tree, the box and the connection in shared fields. It then runs
' LoadVariantiInVendita on a new background thread or synchronously behind a progress form,
' depending on TastieraBox.CheckLoadBackGround. The load first waits until the box reports that
' its node loading has ended. It stops early on lAbortReuqest, an abort request on oThread, or
' clsStopThreadTastiera.StopThreads. All state lives in shared fields, so one load at a time can
' use them.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo
Imports Priradex.Data

Namespace EvBox
Public Class clsBufferedThreadLoadVariantiVendita


    Private Shared oThread As System.Threading.Thread

    Private Shared oTastiera As clsTastiera = Nothing
    Private Shared oTastieraBox As usrTastieraBox = Nothing
    ''' <summary>
    ''' Passed to every GetArticolo call, which only uses it for articles not yet cached.
    ''' </summary>
    Private Shared oConnection As IConnection = Nothing

    ''' <summary>
    ''' Reset to False by Start and set to True by StopLoading; the traversal checks it before every
    ''' step.
    ''' </summary>
    Private Shared lAbortReuqest As Boolean = False

    Public Shared Sub Start(ByVal Tastiera As clsTastiera, ByVal Connection As Priradex.Data.IConnection, ByVal TastieraBox As usrTastieraBox)
        oTastiera = Tastiera
        oTastieraBox = TastieraBox
        oConnection = Connection
        lAbortReuqest = False
        If TastieraBox.CheckLoadBackGround Then
            oThread = New Threading.Thread(AddressOf LoadVariantiInVendita)
            oThread.Start()
        Else
            ' Synchronous path: DoEvents lets the progress form paint before the blocking call,
            ' and the wait loop in LoadVariantiInVendita then polls on this thread. Exceptions are
            ' swallowed so the form is always closed afterwards.
            Dim frm As ClassiInterfaccia.frmProgressBar = Nothing
            frm = New ClassiInterfaccia.frmProgressBar
            frm.InfoText = "Caricamento varianti..."
            frm.ApplyHourglassImage()
            frm.Show()
            My.Application.DoEvents()
            Try
                LoadVariantiInVendita()
            Catch ex As Exception
            End Try
            If Not frm Is Nothing Then
                frm.Close()
                frm.Dispose()
                Application.DoEvents()
            End If
        End If


    End Sub

    Public Shared Sub StopLoading()
        ' The flag is raised before the abort, so the traversal loop also exits at its next check.
        ' Join blocks until the thread has ended before the reference is cleared.
        lAbortReuqest = True
        oThread.Abort()
        oThread.Join()
        oThread = Nothing
    End Sub


    Public Shared Sub LoadVariantiInVendita()
        ' Polls every 100 ms. It also ends when ContinueLoadImagesTastiera turns False; then the
        ' check below finds node loading unfinished and skips the whole load.
        While Not oTastieraBox.ThreadLoadingNodesTastieraEnded And Not ClassiArticolo.clsStopThreadTastiera.StopThreads AndAlso oTastieraBox.ContinueLoadImagesTastiera
            Threading.Thread.Sleep(100)
        End While
        If Not ClassiArticolo.clsStopThreadTastiera.StopThreads AndAlso oTastieraBox.ThreadLoadingNodesTastieraEnded AndAlso Not ClassiArticolo.clsStopThreadTastiera.StopThreads Then
            Try
                Dim oNodo As clsNodeTastiera = oTastiera.Root
                ' Holds every visited IdNodo as a string key. This lets the walk climb back to a
                ' parent and rescan its children from index 1, skipping those already seen, and it
                ' also means a node id is handled only once.
                Dim oDic As New Collection
                Dim lContinue As Boolean = True
                Dim nIndexNodo As Long = 0
                ' When the load runs synchronously oThread may be Nothing, and the thread-state
                ' test is then skipped.
                While lContinue And Not lAbortReuqest AndAlso (oThread Is Nothing OrElse oThread.ThreadState <> Threading.ThreadState.AbortRequested) AndAlso Not ClassiArticolo.clsStopThreadTastiera.StopThreads
                    If Not oDic.Contains(oNodo.IdNodo.ToString) Then
                        oDic.Add(oNodo.IdNodo.ToString, oNodo.IdNodo.ToString)
                        If oNodo.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo AndAlso Not oNodo.Articolo Is Nothing Then
                            If oNodo.Articolo.VariantiArticoloCategoria.Count > 0 Then
                                For Each oVar As clsVarianteArticolo In oNodo.Articolo.VariantiArticoloCategoria
                                    If oVar.IdArticolo > 0 Then
                                        Dim oImage As Image = Nothing
                                        'Load Immagine Articolo Variante
                                        Dim oVarArt As clsArticolo = EvBox.clsBufferedVariantiArticoliInVendita.GetArticolo(oVar.IdArticolo, oConnection, oImage)
                                    End If
                                Next
                            End If
                        End If
                        ' NodeChilds is indexed from 1. Example: root R with children A, B, where
                        ' A has child A1, visits R, A, A1; climbs back to A; steps to R's child 1
                        ' (A again, skipped); then B; climbs back to R and stops because R has no
                        ' parent.
                        If oNodo.NodeChilds.Count > 0 Then
                            nIndexNodo = 1
                            oNodo = oNodo.NodeChilds(nIndexNodo)
                        ElseIf oNodo.NodoPadre Is Nothing Then
                            lContinue = False
                        Else
                            nIndexNodo += 1
                            If nIndexNodo > oNodo.NodoPadre.NodeChilds.Count Then
                                ' Set to 0 so that, back on the already-visited parent, the Else
                                ' branch below increments it to 1 and rescans the parent's
                                ' siblings from the first.
                                nIndexNodo = 0
                                oNodo = oNodo.NodoPadre
                            Else
                                oNodo = oNodo.NodoPadre.NodeChilds(nIndexNodo)
                            End If
                        End If
                    Else
                        If oNodo.NodoPadre Is Nothing Then
                            lContinue = False
                        Else
                            nIndexNodo += 1
                            'Controllo se sono arrivato all'ultimo nodo del padre
                            If nIndexNodo > oNodo.NodoPadre.NodeChilds.Count Then
                                nIndexNodo = 0
                                oNodo = oNodo.NodoPadre
                            Else
                                oNodo = oNodo.NodoPadre.NodeChilds(nIndexNodo)
                            End If
                        End If
                    End If
                End While
            Catch ex As Exception
            End Try
        End If
    End Sub


End Class
End Namespace
