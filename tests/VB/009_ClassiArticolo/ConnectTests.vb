Imports System.Windows.Forms
Imports ClassiArticolo

''' <summary>
''' The connection chooser the programs open at start (frmConnect.OpenConnectionForm): one button
''' a "[Caption]:TNS" line of tnsevolution.ini next to the library.
''' </summary>
<Collection("WinForms")>
Public Class ConnectTests

    Private Shared ReadOnly cIni As String = Path.GetDirectoryName(GetType(frmConnect).Assembly.Location) & "\tnsevolution.ini"

    ''' <summary>Clicks (as the mouse does) the button whose tag is cTns, then OK, once the dialog shows.</summary>
    Private Shared Sub ChooseWhenShown(cTns As String)
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim f = Application.OpenForms.OfType(Of frmConnect).FirstOrDefault(Function(x) x.Visible)
                                 If f Is Nothing Then Return
                                 tmr.Stop()
                                 Dim btn = Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) CStr(b.Tag) = cTns)
                                 GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(btn, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                                 Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = "btnOK").PerformClick()
                             End Sub
        tmr.Start()
    End Sub

    <Fact>
    Public Sub TheChosenConnectionIsReturnedAndTheUpdateOneRemembered()
        File.WriteAllLines(cIni, {"[Sede]:EVOSEDE", "[Filiale]:EVOFIL", "*AGGIORNAMENTO*:EVOUPD"})
        Try
            Dim oResult As DialogResult
            ChooseWhenShown("EVOFIL")
            Assert.Equal("EVOFIL", frmConnect.OpenConnectionForm(False, oResult))
            Assert.Equal(DialogResult.OK, oResult)
            Assert.Equal("EVOUPD", frmConnect.TnsNameAggiornamento)
        Finally
            File.Delete(cIni)
        End Try
        Dim oNone As DialogResult
        Assert.Equal("", frmConnect.OpenConnectionForm(False, oNone))
        Assert.Equal(DialogResult.OK, oNone)
    End Sub

End Class
