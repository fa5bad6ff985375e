' Plug-in contract for an external function with settable code, description, DLL name, id and
' image. Setup and Config take a connection and Propagazione takes a source and a target
' connection. Execute, OnSave and OnPrint each receive a Form, and every method returns Boolean.
Imports Priradex.Data
Imports System.Drawing
Imports System.Windows.Forms

Namespace ClassiArticoli
	Public Interface IFunzioneTastieraExternal

		Property Codice As String
		Property Descrizione As String
		Property NomeDll As String
		Property IdFunzione As Int64
		Property Image As Image

		Function Setup(ByVal Connection As IConnection) As Boolean
        Function Execute(ByVal oFrmEvBox As Form) As Boolean
		Function OnSave(ByVal oFrmEvBox As Form) As Boolean
		Function OnPrint(ByVal oFrmEvBox As Form) As Boolean
		Function Config(ByVal Connection As IConnection) As Boolean
		Function Propagazione(ByVal SourceConnection As IConnection, ByVal TargetConnection As IConnection) As Boolean
	End Interface
End Namespace
