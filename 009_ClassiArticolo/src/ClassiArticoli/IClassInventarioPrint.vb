' Plug-in contract with a parameterless Print, an Init taking a connection and document id, and
' read-only ChiaveDLL and Result strings.
Imports System.Windows.Forms
Imports Priradex.Data

Namespace ClassiArticoli
    Public Interface IClassInventarioPrint
        ReadOnly Property ChiaveDLL As String
        ReadOnly Property Result As String
        Sub Init(ByVal Connection As IConnection, IdDoc As Int64)
        Sub Print()
    End Interface

End Namespace
