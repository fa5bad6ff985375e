Imports System.Windows.Forms

''' <summary>Drives 017's modal dialogs under Xvfb: each form that opens is handed once to the handler named after its type.</summary>
Public NotInheritable Class Ui017

    ''' <summary>Runs job; each new visible form whose type name is a key gets its handler (posted, so that a click that
    ''' opens a further dialog does not hold the timer); message boxes are answered with answer. Hands back their texts.</summary>
    Public Shared Function Dialogs(answer As DialogResult, handlers As Dictionary(Of String, Action(Of Form)), job As Action) As List(Of String)
        Dim msgs As New List(Of String)
        Dim seen As New HashSet(Of Form)
        Dim boxes = Ui012.AnswerBoxes(answer, msgs)
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso Not seen.Contains(x) AndAlso handlers.ContainsKey(x.GetType.Name)).ToList
                                     seen.Add(f)
                                     Dim a = handlers(f.GetType.Name)
                                     f.BeginInvoke(Sub() a(f))
                                 Next
                             End Sub
        tmr.Start()
        Try
            job()
        Finally
            tmr.Stop()
            boxes.Stop()
        End Try
        Return msgs
    End Function

    Public Shared Sub Click(root As Control, cName As String)
        Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(root, Function(b) b.Name = cName).PerformClick()
    End Sub
End Class
