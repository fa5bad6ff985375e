' Lets the user choose which kind of function codes to edit, keyboard or generic, from a small
' menu and opens the matching edit form modally on the given connection. Any other menu result,
' including Abbandona, returns without opening a form.
Imports ClassiInterfaccia
Imports Priradex.Data

Public Module mdlEditFunzioniExternal

    Public Sub EditFunzioniExternal(ByVal Connection As IConnection)
        Dim OptionToSelect As New Collection
        Dim OptionMenu As frmBoxMenu.BoxMsgBoxOptionMenu
        Dim ResultMenu As String

        OptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu("Funzioni per tastiera", "TASTIERA")
        OptionToSelect.Add(OptionMenu)
        OptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu("Funzioni Generiche", "GENERICHE")
        OptionToSelect.Add(OptionMenu)
        OptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "ABORT")
        OptionToSelect.Add(OptionMenu)
        ResultMenu = BoxMsgBox.MessageMenuFreeResult("Menu", "Tipo di funzioni", OptionToSelect)

        ' Only the two keys added above open a form; ABORT or any other value returned by the menu
        ' ends the method here.
        If ResultMenu <> "TASTIERA" AndAlso ResultMenu <> "GENERICHE" Then Exit Sub
        Dim oFrm As Form = Nothing
        Try
            ' Errors from the edit form are shown to the user. Dispose runs in Finally,
            ' since a modal form is not disposed when it closes.
            If ResultMenu = "TASTIERA" Then
                oFrm = New frmEditCodiciFunzioniExternal(Connection)
            Else
                oFrm = New frmEditCodiciFunzioniGeneriche(Connection)
            End If
            oFrm.ShowDialog()
            oFrm.Close()
        Catch ex As Exception
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        Finally
            If oFrm IsNot Nothing Then oFrm.Dispose()
        End Try
    End Sub

End Module
