' Shared, process-wide front end for message translation. It keeps one current
' clsApplicationCulturInfo and a cache that maps each original message to its translated text.
' Translate answers from the cache when it can. Otherwise it delegates to the culture object,
' created as Italian on first need, and caches the answer, so each message reaches the database
' once until the cache is cleared. Changing the culture object clears the cache, and the main
' entry points serialize on the shared Lock. DrawTranslateDebug paints two coloured status dots
' for learning-mode display.
Imports System.Threading
Public Class clsCulturMessages
	''' <summary>
	''' Keyed by original message text; values are what clsApplicationCulturInfo.Translate returned,
	''' which equal the key when no translation exists.
	''' </summary>
	Private Shared oMessages As Collection = Nothing
	Shared Lock As New Object

	Private Shared oApplicationCulturInfo As clsApplicationCulturInfo = Nothing
	''' <summary>
	''' Private, so the class is used only through its shared members.
	''' </summary>
	Private Sub New()
	End Sub
	Public Shared Sub SetCulturCode(ByVal CulturCode As String, ByVal Connection As Priradex.Data.IConnection)
		SyncLock Lock
			' The object is replaced only when none exists, the code differs, or learning is on;
			' otherwise the current object and its cache are kept.
			If ApplicationCulturInfo Is Nothing Then
				If Not Messages Is Nothing Then
					Messages.Clear()
				End If
				If Not Connection Is Nothing Then
					' The property setter takes Lock again on this thread, which SyncLock allows,
					' and it clears the cache and rewires the change handler.
					ApplicationCulturInfo = New clsApplicationCulturInfo(CulturCode, Connection)
				Else
					ApplicationCulturInfo = New clsApplicationCulturInfo(CulturCode)
				End If
			ElseIf ApplicationCulturInfo.CulturName <> CulturCode OrElse Learning Then
				If Not Messages Is Nothing Then
					Messages.Clear()
				End If
				If Not Connection Is Nothing Then
					ApplicationCulturInfo = New clsApplicationCulturInfo(CulturCode, Connection)
				Else
					ApplicationCulturInfo = New clsApplicationCulturInfo(CulturCode)
				End If

			End If
		End SyncLock
	End Sub
	Public Shared Property ApplicationCulturInfo() As clsApplicationCulturInfo
		Get
			Return oApplicationCulturInfo
		End Get
		Set(ByVal value As clsApplicationCulturInfo)
			SyncLock Lock
			' Cleared before the swap so translations from the previous culture object are not
			' reused.
			If Not Messages Is Nothing Then
				Messages.Clear()
			End If
			If Not oApplicationCulturInfo Is Nothing Then
				' Detaching first keeps the replaced object from still raising into this class.
				RemoveHandler oApplicationCulturInfo.CulturInfoChanged, AddressOf CaptureCulturInfoChanged
			End If
			oApplicationCulturInfo = value
			If Not oApplicationCulturInfo Is Nothing Then
				AddHandler oApplicationCulturInfo.CulturInfoChanged, AddressOf CaptureCulturInfoChanged
			End If
			End SyncLock
		End Set
	End Property

	Private Shared lLearning As Boolean = False
	Private Shared lShowLearningDebugger As Boolean = False
	Public Shared ReadOnly Property LearningDebugger() As Boolean
		Get
			Dim lReturn As Boolean = False
			Try
				lReturn = lLearning
			Catch ex As Exception

			End Try
			Return lReturn
		End Get
	End Property
	Public Shared Property ShowLearningDebugger() As Boolean
		Get
			Return lShowLearningDebugger
		End Get
		Set(ByVal value As Boolean)
			lShowLearningDebugger = value
		End Set
	End Property
	Public Shared Property Learning() As Boolean
		Get
			Return lLearning
		End Get
		Set(ByVal value As Boolean)
			lLearning = value
		End Set
	End Property

	Public Shared Sub ResetMessages()
		If Messages Is Nothing Then
			Messages = New Collection
		Else
			Messages.Clear()
		End If
	End Sub

	Private Shared Sub CaptureCulturInfoChanged(ByVal AppCulturInfo As clsApplicationCulturInfo)
	End Sub

	Public Shared Function Translate(ByVal Message As String) As String
		Translate = Message
		SyncLock Lock
			If Messages Is Nothing Then
				Messages = New Collection
			End If
			' Collection string keys are case-insensitive, so "Salva" and "SALVA" share one cache
			' entry and one translation.
			If Messages.Contains(Message) Then
				Translate = Messages(Message)
			Else
				If oApplicationCulturInfo Is Nothing Then
					' This fallback has no connection, so its Translate returns the message
					' unchanged; it is stored in the field directly, so no handler is attached.
					oApplicationCulturInfo = New clsApplicationCulturInfo("it-IT")
				End If
				Translate = oApplicationCulturInfo.Translate(Message)
				' Untranslated results are cached too, so a missing translation is not queried
				' again until the cache is cleared.
				Messages.Add(Translate, Message)
			End If
		End SyncLock
	End Function

	Public Shared Function Translate(ByVal Message As String, ByVal ParamArray pars() As Object) As String
		Translate = Message
		SyncLock Lock
			If Messages Is Nothing Then
				Messages = New Collection
			End If
			If Messages.Contains(Message) Then
				Translate = Messages(Message)
			Else
				If oApplicationCulturInfo Is Nothing Then
					oApplicationCulturInfo = New clsApplicationCulturInfo("it-IT")
				End If
				Translate = oApplicationCulturInfo.Translate(Message)
				Messages.Add(Translate, Message)
			End If
			' Formatting follows caching, so the cache holds the unformatted template: "Riga {0}"
			' with 5 gives "Riga 5". Mismatched placeholders throw FormatException to the caller.
			Translate = String.Format(Translate, pars)
		End SyncLock
	End Function

	Public Shared Sub DrawTranslateDebug(ByVal Graphics As System.Drawing.Graphics, ByVal Text As String, ByVal TranslateObject As Boolean)
		Try
			' A Nothing Text throws on Trim, and the Catch below swallows it.
			If ShowLearningDebugger AndAlso Text.Trim <> "" Then
				Dim lMessageIsTranslated As Boolean
				Dim cText As String
				lMessageIsTranslated = clsCulturMessages.MessageIsTranslated(Text)
				' Each flag becomes "T" or "F"; the text "T F" is only measured to size the dots
				' and is never drawn.
				cText = TranslateObject.ToString().Trim.ToUpper.Substring(0, 1)
				cText = cText & " " & lMessageIsTranslated.ToString().Trim.ToUpper.Substring(0, 1)
				Dim oDefaultFont As Drawing.Font = New Drawing.Font("Courier new", 10, Drawing.FontStyle.Bold)
				Dim oStringFormat As New Drawing.StringFormat
				oStringFormat.Alignment = Drawing.StringAlignment.Near
				oStringFormat.LineAlignment = Drawing.StringAlignment.Near
				Dim oStringSize As System.Drawing.SizeF = Graphics.MeasureString(cText, oDefaultFont, 100, oStringFormat)
				Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
				Dim lAlpha As Integer = 180
				Dim oGraphicsPath As New System.Drawing.Drawing2D.GraphicsPath()
				Dim oColor As System.Drawing.Color = System.Drawing.Color.FromArgb(lAlpha, IIf(TranslateObject, System.Drawing.Color.Green, System.Drawing.Color.Red))
				Dim oBrush As New System.Drawing.SolidBrush(oColor)
				' The dot diameter is a quarter of the measured text width. The left dot is green
				' when TranslateObject is set, and the right dot, 3 pixels further on, is green
				' when the message counts as translated.
				oGraphicsPath.AddArc(New Drawing.RectangleF(0, 0, oStringSize.Width / 4, oStringSize.Width / 4), 0, 360)
				oGraphicsPath.CloseAllFigures()
				Graphics.FillPath(oBrush, oGraphicsPath)
				oGraphicsPath.Dispose()
				oBrush.Dispose()
				oGraphicsPath = New System.Drawing.Drawing2D.GraphicsPath()
				oColor = System.Drawing.Color.FromArgb(lAlpha, IIf(lMessageIsTranslated, System.Drawing.Color.Green, System.Drawing.Color.Red))
				oBrush = New System.Drawing.SolidBrush(oColor)
				oGraphicsPath.AddArc(New Drawing.RectangleF((oStringSize.Width / 4) + 3, 0, oStringSize.Width / 4, oStringSize.Width / 4), 0, 360)
				oGraphicsPath.CloseAllFigures()
				Graphics.FillPath(oBrush, oGraphicsPath)
				oGraphicsPath.Dispose()
				oBrush.Dispose()
				oStringFormat.Dispose()
				oDefaultFont.Dispose()
			End If
		Catch ex As Exception

		End Try
	End Sub
	Public Shared ReadOnly Property CulturName() As String
		Get
			' Creates the Italian default lazily, outside Lock and without attaching the change
			' handler.
			If oApplicationCulturInfo Is Nothing Then
				oApplicationCulturInfo = New clsApplicationCulturInfo("it-IT")
			End If
			Return oApplicationCulturInfo.CulturName
		End Get
	End Property
	Public Shared Function MessageIsTranslated(ByVal Message As String) As Boolean
		MessageIsTranslated = False
		SyncLock Lock
			If Not Messages Is Nothing Then
				If Messages.Contains(Message) Then
					' True only for a cached, non-blank value; because fallback results equal the
					' original text, a non-blank message cached without translation also counts.
					MessageIsTranslated = Messages.Contains(Message) AndAlso Messages(Message).ToString.Trim <> ""
				End If
			End If
		End SyncLock
	End Function


	Private Shared Property Messages() As Collection
		Get
			Return oMessages
		End Get
		Set(ByVal value As Collection)
			oMessages = value
		End Set
	End Property
End Class
