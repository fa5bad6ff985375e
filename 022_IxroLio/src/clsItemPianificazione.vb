' Shows one clsPianificaGiorni in a ListView as an item whose text is the schedule's Text,
' shortened when it would wrap too tall. Setting Pianificazione, which the constructor also does,
' stores the object and recomputes the text at once, so later changes to the object show only
' after the property is set again. Text is measured with the Graphics of a new, unshown ListView
' at a wrap width of 190.
Imports System.Windows, System.Windows.Forms

''' <summary>
''' Classe elemento per ListView
'''''''''''''''''''''''''''''''''
Public Class clsItemPianificazione
	Inherits System.Windows.Forms.ListViewItem
	Private oPianificazione As clsPianificaGiorni = Nothing
	Public Sub New(ByVal Pianificazione As clsPianificaGiorni)
		MyBase.New()
		Me.Pianificazione = Pianificazione
	End Sub
	Public Property Pianificazione() As clsPianificaGiorni
		Get
			Return oPianificazione
		End Get
		Set(ByVal Value As clsPianificaGiorni)
			oPianificazione = Value
			If Not oPianificazione Is Nothing Then
				Me.Text = oPianificazione.Text

				Dim MyListView As New System.Windows.Forms.ListView
				Dim mywidth As Single = 190
				Dim myHeight As Single
				Dim oSize As SizeF
				With MyListView.CreateGraphics
					oSize = .MeasureString(Me.Text, Me.Font, 190)
					myHeight = oSize.Height
					' Heights up to 200 keep the full Text; above 200 the text is rebuilt from its
					' parts, and parts are trimmed only while the height stays above 300.
					If myHeight > 200 Then
						'occorre §ccorciare
						Dim MyStringMarkDesc As String
						Dim MyStringDays As String
						Dim MyStringFasce As String
						Dim MyDescWidth As Single
						Dim MyDaysWidth As Single
						MyDescWidth = 0
						MyDaysWidth = 0
						MyStringMarkDesc = oPianificazione.GetDescOnlySETTIMANA
						MyStringDays = oPianificazione.GetDescOnlyGIORNI_MESE
						MyStringFasce = oPianificazione.GetDescOnlyFasce
						' Each pass cuts 10 characters from whichever of the week part and the
						' day-of-month part is wider (widths 150 and 120 trim the week part), then
						' remeasures text built without the Fasce part.
						Do While myHeight > 300
							'misura lunghezze
							oSize = .MeasureString(MyStringMarkDesc, Me.Font, mywidth)
							MyDescWidth = oSize.Width
							oSize = .MeasureString(MyStringDays, Me.Font, mywidth)
							MyDaysWidth = oSize.Width
							If MyDescWidth > MyDaysWidth Then
								MyStringMarkDesc = MyStringMarkDesc.Substring(0, MyStringMarkDesc.Length - 10)
							Else
								MyStringDays = MyStringDays.Substring(0, MyStringDays.Length - 10)
							End If
							Me.Text = oPianificazione.GetDescOnlyPERIODO & " " & MyStringMarkDesc & " " & oPianificazione.GetDescOnlyMESI & " " & MyStringDays
							oSize = .MeasureString(Me.Text, Me.Font, 190)
							myHeight = oSize.Height
						Loop
						' A part that differs from its original gets "..."; Fasce is added only
						' here, so the loop's height never counted it.
						Me.Text = oPianificazione.GetDescOnlyPERIODO & " " & MyStringMarkDesc & IIf(MyStringMarkDesc <> oPianificazione.GetDescOnlySETTIMANA, "...", "") & " " & oPianificazione.GetDescOnlyMESI & " " & MyStringDays & IIf(MyStringDays <> oPianificazione.GetDescOnlyGIORNI_MESE, "...", "") & " " & MyStringFasce
					End If
				End With
			Else
				Me.Text = ""
			End If
		End Set
	End Property
End Class
