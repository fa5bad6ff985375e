' Shows a property window for one key or for several. It wraps each button in the matching
' property class and hands the result to the grid. It then places the window just below the key,
' pulled back so it does not extend past the right or bottom edge of the primary screen's working
' area.
Imports System
Imports System.ComponentModel.Design

Imports ClassiInterfaccia
Imports ClassiArticolo
Imports System.Windows.Forms

Public Class frmButtonNodeProperties

    Public Sub SetPropertyGrid(ByVal oButton As clsButtonNode)


        grid.PropertySort = PropertySort.Alphabetical

        ' Keys whose node has an Articolo get the variant with read-only text and image.
        If Not oButton Is Nothing AndAlso Not oButton.Node Is Nothing AndAlso Not oButton.Node.Articolo Is Nothing Then

            grid.SelectedObject = New clsButtonPropertyArticolo(oButton)

        Else

            grid.SelectedObject = New clsButtonProperty(oButton)

        End If


        Dim DestZone As Rectangle = oButton.RectangleToScreen(oButton.ClientRectangle)

        Dim y As Integer = DestZone.Y + DestZone.Height
        Dim x As Integer = DestZone.X

        ' Clamping example: a working-area height of 1040, a window height of 300 and a key bottom
        ' at 900 give 1200 > 1040, so y becomes 740 and the window rests on the bottom edge.
        If y + Me.Height > Screen.PrimaryScreen.WorkingArea.Height Then

            y = Screen.PrimaryScreen.WorkingArea.Height - Me.Height

        End If

        If x + Me.Width > Screen.PrimaryScreen.WorkingArea.Width Then

            x = Screen.PrimaryScreen.WorkingArea.Width - Me.Width

        End If

        Me.SetDesktopLocation(x, y)


    End Sub

    Public Sub SetPropertyGrid(ByVal oButtonPrimary As clsButtonNode, _
        ByVal oButtons As Collection)

        grid.PropertySort = PropertySort.Alphabetical
        Dim oButton As clsButtonNode
        Dim i As Integer

        ' The upper bound is Count - 1, which gives one slot per key; an empty collection gives a
        ' zero-length array.
        Dim oElencoProperty(oButtons.Count - 1) As clsButtonPropertyMulti

        i = 0
        For Each oButton In oButtons

            oElencoProperty(i) = New clsButtonPropertyMulti(oButton)
            i += 1

        Next

        grid.SelectedObjects = oElencoProperty


        ' The position follows only the primary key, whatever other keys are selected.
        Dim DestZone As Rectangle = oButtonPrimary.RectangleToScreen(oButtonPrimary.ClientRectangle)

        Dim y As Integer = DestZone.Y + DestZone.Height
        Dim x As Integer = DestZone.X

        If y + Me.Height > Screen.PrimaryScreen.WorkingArea.Height Then

            y = Screen.PrimaryScreen.WorkingArea.Height - Me.Height

        End If

        If x + Me.Width > Screen.PrimaryScreen.WorkingArea.Width Then

            x = Screen.PrimaryScreen.WorkingArea.Width - Me.Width

        End If

        Me.SetDesktopLocation(x, y)


    End Sub


    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Me.Close()
        ' Dispose after Close releases the form's resources, so this instance cannot be shown
        ' again after OK.
        Me.Dispose()

    End Sub


 
End Class
