' Round trips of a till keyboard through the database. A clsTastiera built with id 0 is a new
' keyboard; nodes get their ids from GetNewCounter and are attached with AddNode under Root or
' another node, SaveTastiera stores the lot and returns the keyboard id, and a clsTastiera built
' with that id reads keyboard and nodes back. Children are read from NodeChilds starting at index
' 1, the first child.
Imports ClassiArticolo

''' <summary>The till keyboard model (clsTastiera, TASTIERE and NODI_TASTIERA) as the keyboard editor saves it and the till loads it.</summary>
<Collection("Db009")>
Public Class TastiereTests

    <Fact>
    Public Sub KeyboardSavedWithItsButtonsLoadsBack()
        Dim oConn = Db009.OpenChecked()
        Dim oTas As New clsTastiera(0, oConn)
        oTas.Descr = "TASTIERA BAR"
        ' The node is given its parent in the constructor and is still attached with AddNode on
        ' the next line.
        Dim oMenu As New clsNodeTastiera(0, oTas.GetNewCounter(), "BEVANDE", clsNodeTastiera.DefTypeOfNodeTastiera.SubMenu, oTas.Root)
        oTas.AddNode(oMenu, oTas.Root)
        oTas.AddNode(New clsNodeTastiera(0, oTas.GetNewCounter(), "CAFFE", clsNodeTastiera.DefTypeOfNodeTastiera.SubMenu, oMenu), oMenu)
        Dim nId As Long = oTas.SaveTastiera()
        Assert.True(nId > 0)

        Dim oLetta As New clsTastiera(nId, oConn)
        Assert.Equal("TASTIERA BAR", oLetta.Descr)
        ' NodeChilds is indexed from 1, so this is the first child of the root.
        Dim oLettoMenu As clsNodeTastiera = oLetta.Root.NodeChilds(1)
        Assert.Equal("BEVANDE", oLettoMenu.Descr)
        Assert.Equal("CAFFE", DirectCast(oLettoMenu.NodeChilds(1), clsNodeTastiera).Descr)
        oConn.Close()
    End Sub

    <Fact>
    Public Sub BoldItalicKeyLoadsBackBoldAndItalic()
        Dim oConn = Db009.OpenChecked()
        Dim oTas As New clsTastiera(0, oConn)
        oTas.Descr = "TASTIERA STILI"
        Dim oKey As New clsNodeTastiera(0, oTas.GetNewCounter(), "GRASSETTO CORSIVO", clsNodeTastiera.DefTypeOfNodeTastiera.SubMenu, oTas.Root)
        oKey.Button.Font = New Drawing.Font("Arial", 10, Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic)
        oTas.AddNode(oKey, oTas.Root)
        Dim nId As Long = oTas.SaveTastiera()
        Assert.True(nId > 0)

        ' The font is taken from a freshly loaded keyboard before its rows are deleted; the
        ' asserts run after the connection is closed, on the font already read.
        Dim oFont As Drawing.Font = DirectCast(New clsTastiera(nId, oConn).Root.NodeChilds(1), clsNodeTastiera).Button.Font
        oConn.ExecuteNonQuery("delete from NODI_TASTIERA where IDTASTIERA = " & nId.ToString)
        oConn.ExecuteNonQuery("delete from TASTIERE where IDTASTIERA = " & nId.ToString)
        oConn.Close()
        Assert.True(oFont.Bold)
        Assert.True(oFont.Italic)
    End Sub

End Class
