''' <summary>
''' Holds a culture name with its CultureInfo and looks up translations of Italian message text in
''' the APP_MESSAGES table through an optional database connection. Constructors without a name use
''' "it-IT". Setting CulturInfo raises CulturInfoChanged, and setting Connection tries to open it.
''' Translate returns its input unchanged unless the shared clsCulturMessages culture is not Italian
''' or learning is on. It then queries by the Italian text and returns this culture's column when
''' filled, and in Italian learning mode it inserts unknown messages. Connection and query
''' exceptions are swallowed, so failures fall back to the original text.
''' </summary>
Public Class clsApplicationCulturInfo
	Private oConnection As Priradex.Data.IConnection = Nothing
	Private cCulturName As String = ""
	Public Event CulturInfoChanged(ByVal ApplicationCultur As clsApplicationCulturInfo)
	Public Sub New()
		cCulturName = "it-IT"
		CulturInfo = New Globalization.CultureInfo(cCulturName)
	End Sub
	Public Sub New(ByVal Connection As Priradex.Data.IConnection)
		cCulturName = "it-IT"
		CulturInfo = New Globalization.CultureInfo(cCulturName)
		Try
			' Assigning through the property rather than the field makes its setter try to open
			' the connection.
			Me.Connection = Connection
		Catch ex As Exception

		End Try
	End Sub
	Public Sub New(ByVal CulturName As String)
		cCulturName = CulturName
		CulturInfo = New Globalization.CultureInfo(cCulturName)
	End Sub
	Public Sub New(ByVal CulturName As String, ByVal Connection As Priradex.Data.IConnection)
		cCulturName = CulturName
		CulturInfo = New Globalization.CultureInfo(cCulturName)
		Try
			Me.Connection = Connection
		Catch ex As Exception

		End Try
	End Sub
	Public ReadOnly Property CulturName() As String
		Get
			Return cCulturName
		End Get
	End Property
	Private oCulturInfo As Globalization.CultureInfo = Nothing
	Public Property CulturInfo() As Globalization.CultureInfo
		Get
			Return oCulturInfo
		End Get
		Set(ByVal value As Globalization.CultureInfo)
			oCulturInfo = value
			RaiseEvent CulturInfoChanged(Me)
		End Set
	End Property
	Public Property Connection() As Priradex.Data.IConnection
		Get
			Return oConnection
		End Get
		Set(ByVal value As Priradex.Data.IConnection)
			oConnection = value
			Try
				' Opens only a non-null connection that is not already open and has a non-blank
				' connection string; a null string throws and is caught by the outer Try.
				If Not oConnection Is Nothing AndAlso oConnection.State <> ConnectionState.Open AndAlso oConnection.ConnectionString.Trim <> "" Then
					Try
						oConnection.Open()
					Catch ex As Exception

					End Try
				End If
			Catch ex As Exception

			End Try
		End Set
	End Property
	Public Function Translate(ByVal Message As String) As String
		Translate = Message
		' Italian text is itself the lookup key, so for Italian the query runs only in learning
		' mode.
		If clsCulturMessages.CulturName <> "it-IT" OrElse clsCulturMessages.Learning Then
			Try
				Try
					If Not Connection Is Nothing AndAlso Connection.State <> ConnectionState.Open Then
						Connection.Open()
					End If
				Catch ex As Exception

				End Try
				Try
					If Not Connection Is Nothing AndAlso Connection.State = ConnectionState.Open Then
						Dim cSql As String
						cSql = "select * from APP_MESSAGES where DESC_IT_IT = '" & Message.Replace("'", "''") & "'"
						Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSql)
						' The column comes from this instance's culture, e.g. "en-US" gives
						' "DESC_EN_US".
						Dim cTranslateField As String = "DESC_" & cCulturName.ToUpper.Replace("-", "_")
						If oRs.EOF Then
							Try
								' Reached only in learning mode with Italian culture: each unknown
								' non-blank message becomes a new row awaiting translation.
								If clsCulturMessages.CulturName = "it-IT" AndAlso Message.Trim <> "" Then
									cSql = "insert into APP_MESSAGES (DESC_IT_IT) values ('" & Message.Replace("'", "''") & "')"
									Connection.ExecuteNonQuery(cSql, False)
								End If
							Catch ex As Exception

							End Try
						Else
							' A NULL or empty translation leaves the Italian message as the
							' result.
							If Not oRs.EOF AndAlso Not oRs.Fields(cTranslateField).IsNull _
								   AndAlso oRs.Fields(cTranslateField).Value.ToString <> "" _
								   AndAlso clsCulturMessages.CulturName <> "it-IT" Then
								Translate = oRs.Fields(cTranslateField).Value.ToString
							End If
						End If
						oRs.Close()
					End If
				Catch ex As Exception

				End Try
			Catch ex As Exception

			End Try
		End If

	End Function
End Class
