' Holds the control's state: the clsTastiera instance, its current clsNodeTastiera parent, click
' and move points, the selected and last added clsButtonNode, a buffered node and a wait form,
' with Dispose releasing designer components.
Imports ClassiInterfaccia
Imports ClassiArticolo
Imports ClassiAnagrafica

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class usrTastiera
    Inherits System.Windows.Forms.UserControl

    'Richiesto da Progettazione Windows Form

#Region "EVENTS AND VARIABLES"

    Public Event ExitRequested As ExitRequestedEventHandler

    Private oTastiera As ClassiArticolo.clsTastiera
    Private oNodeParent As ClassiArticolo.clsNodeTastiera

    Private myPointClicked As Point
    Private aMoveToPoint As Point

    Private oSelectedButton As ClassiArticolo.clsButtonNode
    Private oBufferNode As clsNodeTastiera

    Private oFrmWaitMessages As frmProgressBar

    Private oLastButtonAdded As clsButtonNode

#End Region

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose call, not during finalization, where
        ' other managed objects may already be gone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
