Imports System.Windows.Forms
Imports Priradex.Data

''' <summary>Helpers of 012's tests: the article manager's screens as a user drives them under Xvfb.</summary>
Public Module Ui012

    Public Function Find(Of C As Control)(root As Control, Optional test As Func(Of C, Boolean) = Nothing) As C
        For Each ctl As Control In root.Controls
            If TypeOf ctl Is C AndAlso (test Is Nothing OrElse test(DirectCast(ctl, C))) Then Return DirectCast(ctl, C)
            Dim inner = Find(Of C)(ctl, test)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>True while the UI thread pumps messages from inside a form's own work (a Load/Shown that calls DoEvents
    ''' while it fills): a timer driving a dialog waits until the form has finished.</summary>
    Public Function InsideDoEvents() As Boolean
        Return Environment.StackTrace.Contains("Application.DoEvents")
    End Function

    Private tmrLast As Timer

    ''' <summary>The open forms as they stand: another thread's window (the wallet's) opening or closing meanwhile changes
    ''' Application.OpenForms under an enumeration, which then throws; it is taken again.</summary>
    Public Function OpenFormsNow() As List(Of Form)
        Do
            Try
                Return Application.OpenForms.Cast(Of Form).ToList
            Catch ex As InvalidOperationException
            End Try
        Loop
    End Function

    ''' <summary>Answers every message box the job raises with the button giving answer; their texts go to messages.
    ''' The answerer of an earlier test, left running when that test failed, stops here.</summary>
    Public Function AnswerBoxes(answer As DialogResult, Optional messages As List(Of String) = Nothing) As Timer
        Return AnswerBoxes(Function(cMsg) answer, messages)
    End Function

    ''' <summary>As AnswerBoxes, each box answered with the button that answerFor gives for its text.</summary>
    Public Function AnswerBoxes(answerFor As Func(Of String, DialogResult), Optional messages As List(Of String) = Nothing) As Timer
        If tmrLast IsNot Nothing Then tmrLast.Stop()
        Dim tmr As New Timer With {.Interval = 100}
        tmrLast = tmr
        AddHandler tmr.Tick, Sub()
                                 For Each f In OpenFormsNow().OfType(Of ClassiInterfaccia.frmMsgBoxInternal).Where(Function(x) x.Visible).ToList
                                     Dim cMsg = Find(Of Label)(f, Function(l) l.Name = "lblMessage").Text
                                     If messages IsNot Nothing Then messages.Add(cMsg)
                                     Dim answer = answerFor(cMsg)
                                     Dim b = Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(x) x.Visible AndAlso x.DialogResult = answer)
                                     If b Is Nothing Then b = Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(x) x.Visible)
                                     b.PerformClick()
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>Runs a job that opens modal screens; handle acts on each visible form of a watched type name until it
    ''' returns True (done with that form). The screens a handler opens in its turn are handled meanwhile.</summary>
    Public Sub Drive(handle As Dictionary(Of String, Func(Of Form, Boolean)), job As Action, answer As DialogResult, Optional messages As List(Of String) = Nothing)
        Dim tmrBoxes = AnswerBoxes(answer, messages)
        Dim tmr As New Timer With {.Interval = 150}
        Dim oTaken As New HashSet(Of Form) ' forms being handled or done with
        Dim tEnd = Now.AddSeconds(40) ' a job that hangs is closed, so the test fails instead of waiting
        AddHandler tmr.Tick, Sub()
                                 If InsideDoEvents() Then Exit Sub ' a form still filling is not driven yet
                                 For Each f In Application.OpenForms.OfType(Of Form).Where(Function(x) x.Visible AndAlso handle.ContainsKey(x.GetType.Name) AndAlso Not oTaken.Contains(x)).ToList
                                     If Now > tEnd Then f.Close() : Continue For
                                     oTaken.Add(f)
                                     If Not handle(f.GetType.Name)(f) Then oTaken.Remove(f)
                                 Next
                             End Sub
        Try
            tmr.Start()
            job()
        Finally
            tmr.Stop()
            tmrBoxes.Stop()
        End Try
    End Sub

    ''' <summary>A Drive handler of the file dialog (Mono's: a DialogForm with its file name box): types cFile() into it and
    ''' presses Open/Save, as a user does.</summary>
    Public Function AnswerFileDialog(cFile As Func(Of String)) As Func(Of Form, Boolean)
        Return Function(d)
                   Find(Of ComboBox)(d, Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = cFile()
                   DirectCast(d.AcceptButton, Button).PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>Calls a private member of a screen, as its own button or handler does.</summary>
    Public Function Invoke(o As Object, cName As String, ParamArray args() As Object) As Object
        Return o.GetType.GetMethod(cName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Invoke(o, args)
    End Function

    Public Function Field(o As Object, cName As String) As Object
        Return o.GetType.GetField(cName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(o)
    End Function

End Module
