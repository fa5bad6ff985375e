''' <summary>
''' Finds the classes that implement an interface in the assemblies of a folder.
''' </summary>
Public Class clsInterfaceLocator

    ''' <summary>
    ''' One Collection per class found: item 1 the assembly file, 2 the full type name, 3 its
    ''' namespace. An empty NameSpaceFilter accepts every namespace; files that are not .NET
    ''' assemblies, or cannot be loaded, are skipped.
    ''' </summary>
    Public Function Search(ByVal InterfaceType As Type, ByVal Folder As String, ByVal Pattern As String, ByVal NameSpaceFilter As String) As Collection
        Dim oFound As New Collection
        For Each cFile As String In IO.Directory.GetFiles(Folder, Pattern)
            Dim oTypes() As Type
            Try
                oTypes = Reflection.Assembly.LoadFrom(cFile).GetTypes()
            Catch ex As Exception
                Continue For
            End Try
            For Each oType As Type In oTypes
                If oType.IsClass AndAlso Not oType.IsAbstract AndAlso InterfaceType.IsAssignableFrom(oType) AndAlso _
                   (NameSpaceFilter = "" OrElse oType.Namespace = NameSpaceFilter) Then
                    Dim oItem As New Collection
                    oItem.Add(cFile)
                    oItem.Add(oType.FullName)
                    oItem.Add(oType.Namespace)
                    oFound.Add(oItem)
                End If
            Next
        Next
        Return oFound
    End Function

    ''' <summary>
    ''' A new instance of the first class named ClassName found by Search, or Nothing.
    ''' </summary>
    Public Function GetOneAssembly(ByVal InterfaceType As Type, ByVal ClassName As String, ByVal Folder As String, ByVal Pattern As String, ByVal NameSpaceFilter As String) As Object
        For Each oItem As Collection In Search(InterfaceType, Folder, Pattern, NameSpaceFilter)
            Dim cFullName As String = oItem(2)
            If cFullName = ClassName OrElse cFullName.EndsWith("." & ClassName) Then
                Return Activator.CreateInstance(Reflection.Assembly.LoadFrom(oItem(1)).GetType(cFullName))
            End If
        Next
        Return Nothing
    End Function
End Class
