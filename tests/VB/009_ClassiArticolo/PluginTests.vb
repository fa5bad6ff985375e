' A fake cash drawer plug-in and a test that the interface locator finds it among the DLLs of the
' test assembly's own folder. FakeCashDrawer keeps one flag: Open sets it, IsOpen reports it, and
' nothing in the class clears it; Init always succeeds and ErrorException reports no error. The
' test searches with an upper-case "*.DLL" pattern, expects exactly one hit for this type, and
' then expects an empty result when the same search is given the extra argument "Altro".
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli

''' <summary>A cash drawer plug-in as the till finds it: by interface, among the program folder's DLLs. Kicked open, it
''' stays open until it is shut by hand.</summary>
Public Class FakeCashDrawer
    Implements ICashDrawer

    Private lOpen As Boolean

    Public Function ChiaveDll() As String Implements ICashDrawer.ChiaveDll
        Return GetType(FakeCashDrawer).FullName
    End Function

    Public Function Init(Connection As IConnection, IdPostazione As Long) As Boolean Implements ICashDrawer.Init
        Return True
    End Function

    Public Function Open() As Boolean Implements ICashDrawer.Open
        lOpen = True
        Return True
    End Function

    Public Function IsOpen() As Boolean Implements ICashDrawer.IsOpen
        Return lOpen
    End Function

    Public Function ErrorException() As Exception Implements ICashDrawer.ErrorException
        Return Nothing
    End Function
End Class

Public Class PluginTests

    <Fact>
    Public Sub SearchFindsImplementationsWhateverTheCaseOfTheFileName()
        Dim cDir = Path.GetDirectoryName(GetType(FakeCashDrawer).Assembly.Location)
        ' Each result is a VB Collection indexed from 1: item 1 holds the file path and item 2 the
        ' type's full name, as the asserts below read them.
        Dim oFound = New InterfaceLocator().Search(GetType(ICashDrawer), cDir, "*.DLL").Cast(Of Collection)().ToList()
        Dim oItem = Assert.Single(oFound.Where(Function(c) CStr(c(2)) = GetType(FakeCashDrawer).FullName))
        ' The assembly's file name ends in lower-case "dll", so this hit shows that the upper-case
        ' pattern matched it.
        Assert.EndsWith("Evolution.Tests.VB.dll", CStr(oItem(1)))
        Assert.Equal(GetType(FakeCashDrawer).FullName, oItem(2))
        Assert.Empty(New InterfaceLocator().Search(GetType(ICashDrawer), cDir, "*.DLL", "Altro"))
    End Sub

End Class
