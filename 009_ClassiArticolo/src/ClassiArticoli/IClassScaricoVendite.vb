' Plug-in contract: Init takes a connection, CalcScarico takes an OnlyInvalidGiacenza flag and
' returns Boolean, and ChiaveDLL and Result are read-only strings.
Imports System.Windows.Forms
Imports Priradex.Data

Namespace ClassiArticoli
    Public Interface IClassScaricoVendite
        ReadOnly Property ChiaveDLL As String
        ReadOnly Property Result As String
        Sub Init(ByVal Connection As IConnection)
        Function CalcScarico(ByVal OnlyInvalidGiacenza As Boolean) As Boolean
    End Interface
End Namespace
