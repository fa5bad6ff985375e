' Declares a web update contract: Setup, a description and UpdateWeb.
Imports Priradex.Data

Namespace ClassiArticoli
    Public Interface IWebUpdate

        Function Setup(ByVal Connection As IConnection) As Boolean
        Function Descr() As String
        Function UpdateWeb(ByVal Connection As IConnection) As Boolean

    End Interface
End Namespace
