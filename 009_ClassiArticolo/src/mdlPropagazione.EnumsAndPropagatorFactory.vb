' Defines row-operation and data-type codes, private helper types, a sequence-based ID fetch and a
' factory that loads an optional propagator implementation from EvFunzioniPropagator.dll in the
' application folder. The parameterless CreateInstance checks that the DLL exists, then the
' overload loads it and scans its types for one implementing IFunzioniPropagator. The result is
' cached in the shared InstanceForced under a lock, so later calls return it without reloading.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text

Partial Public Module mdlPropagazione

	Public Enum DefTipoOperazioneRiga_Prp
		None = 0
		Insert = 1
		Update = 2
		Delete = 3
	End Enum

	Public Enum DefTipoDato_Prp
		None = 0
		VarChar2 = 1
		DateAndTime = 2
		Number = 3
		Blob = 4
	End Enum

	Partial Public Class clsPropagazione


		Private Class clsItemPropagaStampanti
			Public IdPrint As Long = 0
			Public IdPrintCopy As Long = 0
			Public IdCategoria As Long = 0
			Public IdArticolo As Long = 0
		End Class
		Private Class clsImmagineNodo
			Public IdTastiera As Long = 0
			Public IdNodo As Long = 0
			Public Stream As IO.MemoryStream
			Public Sub New(ByVal IdTastiera As Long, ByVal IdNodo As Long, ByVal Stream As IO.MemoryStream)
				Me.IdTastiera = IdTastiera
				Me.IdNodo = IdNodo
				Me.Stream = Stream
			End Sub
		End Class

		Private Function GetNewIdTastiera(ByVal TargetConnection As Priradex.Data.IConnection) As Long
			Dim Ris As Long = 0
			Dim BufferQuery As New System.Text.StringBuilder
			' Each call consumes one value of seq_tastiere, even if the caller never uses the ID.
			BufferQuery.Append("select seq_tastiere.nextval as idtastiera from dual")
			Dim Rec As Priradex.Data.IRecordSet = TargetConnection.ExecuteQuery(BufferQuery.ToString)
			Ris = Rec.Fields("idtastiera").Value
			Rec.Close()
			GetNewIdTastiera = Ris
		End Function

	End Class


	Public Class clsFunzioniPropagator
		''' <summary>
		''' Once this is set, CreateInstance skips loading and returns it; because it is public, it
		''' can also be set directly.
		''' </summary>
		Public Shared InstanceForced As IFunzioniPropagator = Nothing
		Private Shared lock_obj As New Object

		Public Shared Function CreateInstance() As IFunzioniPropagator
			Dim cPathAssembly As String = ""
			Try
				cPathAssembly = My.Application.Info.DirectoryPath + "\EvFunzioniPropagator.dll"
				' A missing file, or any error building the path, leaves the path empty, so the
				' result is Nothing.
				If System.IO.File.Exists(cPathAssembly) = False Then
					cPathAssembly = ""
				End If
			Catch ex As Exception

			End Try

			If cPathAssembly.Trim <> "" Then
				CreateInstance = CreateInstance(cPathAssembly)
			Else
				CreateInstance = Nothing
			End If

		End Function

		Public Shared Function CreateInstance(ByVal cFullName As String) As IFunzioniPropagator
			SyncLock lock_obj
				If InstanceForced Is Nothing Then
					Try
						Dim appAssembly As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(cFullName)
						Dim TypeList() As Type = appAssembly.GetTypes
						Dim info As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(cFullName)
						Dim cOriginalFilename As String = info.OriginalFilename
						Dim bFoundLibrary As Boolean = False
						For Each oNewType As Type In TypeList

							Dim InterfaceList() As Type = oNewType.GetInterfaces
							For Each itf As Type In InterfaceList
								' The interface is matched by text in its full name, not by type
								' identity.
								If itf.FullName.Contains("ClassiArticolo") AndAlso itf.FullName.Contains("mdlPropagazione") AndAlso itf.FullName.Contains("IFunzioniPropagator") Then
									' This creates a fixed type name rather than oNewType; if that
									' name yields Nothing, the scan goes on to other types.
									InstanceForced = System.Reflection.Assembly.LoadFrom(cFullName).CreateInstance("EvFunzioniPropagator.clsEvFunzioniPropagator")
									bFoundLibrary = Not (InstanceForced Is Nothing)
								End If
								If bFoundLibrary Then Exit For
							Next
							If bFoundLibrary Then Exit For
						Next
					Catch ex As Exception
						Dim msg As String = ex.ToString & "."
						System.Diagnostics.Trace.TraceError("EvFunzioniPropagator: " & cFullName & ": " & msg)
						' On failure the cache stays Nothing, so the next call tries to load
						' again.
						InstanceForced = Nothing
					End Try
				End If
			End SyncLock
			CreateInstance = InstanceForced
		End Function

	End Class

	Public Interface IFunzioniPropagator
		Function Execute(ByVal ConnectionSource As Priradex.Data.IConnection, ByVal ConnectionTarget As Priradex.Data.IConnection) As Boolean
	End Interface


End Module
