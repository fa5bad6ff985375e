Imports System.Windows.Forms
<Assembly: WinFormsThread>

''' <summary>
''' Mono's WinForms synchronization context posts every callback (a BackgroundWorker's completion among them) to one
''' control, made on the first thread that used the context, while xunit runs each test on a pool thread of its own
''' choosing. Before each test, that control is made anew on the test's thread when it belongs to another, so that the
''' test's thread, as the program's single UI thread, gets the completions of the workers its screens start.
''' </summary>
<AttributeUsage(AttributeTargets.Assembly)>
Public Class WinFormsThreadAttribute
    Inherits Xunit.Sdk.BeforeAfterTestAttribute

    Public Overrides Sub Before(methodUnderTest As Reflection.MethodInfo)
        Dim oField = GetType(WindowsFormsSynchronizationContext).GetField("invoke_control", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        ' reading the field runs the type's initialiser, which makes the control where none is yet
        If CType(oField.GetValue(Nothing), Control).InvokeRequired Then
            Dim oControl As New Control()
            oControl.CreateControl()
            oField.SetValue(Nothing, oControl)
        End If
    End Sub
End Class
