Imports Priradex.Data

Public Class frmDDT
    Inherits ClassiInterfaccia.frmBase
    Private oConnection As IConnection = Nothing
    ''' <summary>
    ''' A Nothing connection leaves both pickers uninitialized and oConnection Nothing.
    ''' </summary>
    Sub New(ByVal Connection As IConnection)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        If Not Connection Is Nothing Then
            Me.oConnection = Connection
            ' Pickers exist only after InitializeComponent.
            Me.usrMITTENTE.InitSingleAnagrafica(Connection)
            Me.usrDESTINATARIO.InitSingleAnagrafica(Connection)
        End If
    End Sub
End Class
