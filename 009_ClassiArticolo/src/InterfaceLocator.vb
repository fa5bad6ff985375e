''' <summary>
''' Finds the plug-in classes that implement an interface in the assemblies of a folder.
''' </summary>
Public Class InterfaceLocator

    ''' <summary>
    ''' One Collection per class found: item 1 the assembly file, 2 the full type name, 3 its
    ''' namespace. Pattern ("*.DLL") is matched on the file name without regard to case, so that
    ''' it finds the same files on a case-sensitive file system. An empty NameSpaceFilter accepts
    ''' every namespace; files that are not .NET assemblies, or cannot be loaded, are skipped.
    ''' </summary>
    Public Function Search(ByVal InterfaceType As Type, ByVal Folder As String, ByVal Pattern As String, Optional ByVal NameSpaceFilter As String = "") As Collection
        Dim oFound As New Collection
        For Each cFile As String In IO.Directory.GetFiles(Folder)
            If Not IO.Path.GetFileName(cFile).ToUpperInvariant Like Pattern.ToUpperInvariant Then Continue For
            Dim oTypes() As Type
            Try
                oTypes = Reflection.Assembly.LoadFrom(cFile).GetTypes()
            Catch ex As Exception
                Continue For
            End Try
            For Each oType As Type In oTypes
                If oType.IsClass AndAlso Not oType.IsAbstract AndAlso InterfaceType.IsAssignableFrom(oType) AndAlso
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

End Class
