' Helpers for printing and showing sale data on the box-office form. They cache printable discount
' descriptions, render an order number either as a black-and-white image or as rows of large block
' digits for a text-only fiscal printer, and show the totals of the last unified transaction in a
' floating window. Form state is shared across calls: the discount-description dictionary, the
' open totals window and its last saved position. A shared routine appends failed fiscal
' insertions to a text file beside the executable.
Imports System.Drawing.Printing
Imports libTicketoEvolution
Imports ClassiArticolo.ClassiArticoli
Imports HardwareInterfaces
Imports ClassiGestionePosti

Imports Priradex
Imports Priradex.Data
Imports Priradex.Data.oracle

Imports System.IO

Imports EvDigitalSignLib
Imports EvDigitalSignLib.clsBuste
Imports EvDigitalSignLib.clsBuste.CBuste
Imports EvDigitalSignLib.clsBuste.CBuste.tAziende

Imports CheckGiornaleDiFondo
Imports MelnoTia.clsArticoli
Imports col = ClassiGestionePosti.clsGestionePostiAnagrafica

Namespace EvBox
Partial Public Class frmBoxBar
	Inherits ClassiInterfaccia.frmBase

	''' <summary>
	''' Declared without a return type, so it returns Object holding the string. The first request
	''' for an id loads the discount, upper-cases its description, replaces "SCONTO" with "PROMOZ."
	''' and caches the result; later calls read only the dictionary.
	''' </summary>
	Private Function GetDescIdScontoInStampa(ByVal nIdSconto As Long)

		Dim Descr As String = ""
		' Any failure, such as a missing discount or a database error, is swallowed and the method
		' returns "". Nothing is cached in that case, so the next call tries the load again.
		Try
			If Me.oListaCodiciScontoDescPerStampa.ContainsKey(nIdSconto) Then
				Descr = Me.oListaCodiciScontoDescPerStampa(nIdSconto)
			Else
				Descr = New ClassiArticolo.ClassiArticoli.clsCodiceSconto(nIdSconto, Me.Connection).Descr.ToUpper.Replace("SCONTO", "PROMOZ.").Trim
				Me.oListaCodiciScontoDescPerStampa.Add(nIdSconto, Descr)
			End If
		Catch ex As Exception
		End Try

		Return Descr

	End Function

	Private Function GetImage8BitStreamNumeroComanda(ByVal cNumero As String) As System.Drawing.Image

		' Leading zeros are stripped, so "007" prints as "7"; an all-zero input becomes an empty
		' string.
		Dim cRet As String = cNumero.Trim

		' TOGLIAMO GLI ZERI INZIALI
		While cRet.Length > 0 AndAlso cRet.StartsWith("0"c)
			cRet = cRet.Substring(1)
		End While


		' These 120x60 dimensions only size the scratch bitmap used for measuring; the final image
		' size comes from MeasureString.
		Dim nWidth As Integer = 120
		Dim nHeigth As Integer = 60
		Dim szBitmap As Size = New Size(nWidth, nHeigth)

		Dim r As New Rectangle(New Point(0, 0), szBitmap)

		Dim oStringFormat As New Drawing.StringFormat()
		oStringFormat.Alignment = StringAlignment.Center
		oStringFormat.LineAlignment = StringAlignment.Center

		Dim oFontName As String = ClientPC.ProprietaGenerali.GetProprieta("FONT_NUMERO_COMANDA_NAME", "Calibri")
		Dim oStringSize As String = ClientPC.ProprietaGenerali.GetProprieta("FONT_NUMERO_COMANDA_SIZE", "60")


		Dim nStringSize As Single = 60.0F
		' On failure TryParse sets the value to 0, so the default of 60 must be restored here.
		If Not Single.TryParse(oStringSize, nStringSize) Then
			nStringSize = 60.0F
		End If

		Dim oFont = New Drawing.Font(oFontName, nStringSize, FontStyle.Regular)


		Dim bmpTemp As System.Drawing.Bitmap = New System.Drawing.Bitmap(szBitmap.Width, szBitmap.Height)
		Dim gTemp As Drawing.Graphics = Graphics.FromImage(bmpTemp)

		' The measured text size becomes the bitmap size, so the image grows with both the font
		' and the digit count.
		szBitmap = gTemp.MeasureString(cRet, oFont).ToSize

		' The extra 10 pixels of width keep the centred text from touching the right edge.
		szBitmap.Width = szBitmap.Width + 10

		' ALLINEO IL RETTANGOLO
		r = New Rectangle(New Point(0, 0), szBitmap)

		gTemp.Dispose()
		bmpTemp.Dispose()

		' STAMPO IL NUMERO SU UN FONDO BIANCO
		Dim bmp As System.Drawing.Bitmap = New System.Drawing.Bitmap(szBitmap.Width, szBitmap.Height)
		Dim g As Drawing.Graphics = Graphics.FromImage(bmp)

		g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

		' The bitmap starts transparent, so it is filled white first; otherwise the 1-bit
		' conversion below would not give a clean black-on-white image.
		g.FillRectangle(Brushes.White, r)
		g.DrawString(cRet, oFont, Brushes.Black, r)

		g.Flush()
		g.Dispose()
		oFont.Dispose()

		' STAMPO L'IMAGE IN BIANCO NERO ( ottimizzato per couponing )
		Dim Img As System.Drawing.Image = bmp.Clone(r, Imaging.PixelFormat.Format1bppIndexed)
		bmp.Dispose()

		Return Img

	End Function

	Private Function GetListaRigheStampanteFiscaleNumeriGrandi(ByVal cNumero As String) As List(Of String)

		' The array holds nine rows, indices 0 to 8. Rows 0 and 8 stay blank as margins, and rows
		' 1 to 7 take the seven glyph rows.
		Dim LastRow As Integer = 8

		Dim cRigheStampaNumeraGrandeToRet(LastRow) As String

		Dim lstRowsToRet As New List(Of String)

		Dim cRet As String = cNumero.Trim

		' TOGLIAMO GLI ZERI INZIALI
		While cRet.Length > 0 AndAlso cRet.Substring(0, 1) = "0"
			cRet = cRet.Substring(1)
		End While

		cRigheStampaNumeraGrandeToRet(0) = ""
		cRigheStampaNumeraGrandeToRet(LastRow) = "" 'STRINGA DI ESEMPIO: " 0000  0    0    0    0    0    0    0     0     0 "

		Dim dicFontNumGrande As New Dictionary(Of String, List(Of String))

		' Each digit is a 7-row, 6-column glyph. Its "0" marks are turned into "#" when the rows
		' are assembled.
		dicFontNumGrande.Add("0", New List(Of String))
		dicFontNumGrande("0").Add(" 0000 ")
		dicFontNumGrande("0").Add("0    0")
		dicFontNumGrande("0").Add("0    0")
		dicFontNumGrande("0").Add("0    0")
		dicFontNumGrande("0").Add("0    0")
		dicFontNumGrande("0").Add("0    0")
		dicFontNumGrande("0").Add(" 0000 ")



		dicFontNumGrande.Add("1", New List(Of String))
		dicFontNumGrande("1").Add("     0")
		dicFontNumGrande("1").Add("    00")
		dicFontNumGrande("1").Add("   0 0")
		dicFontNumGrande("1").Add("  0  0")
		dicFontNumGrande("1").Add("     0")
		dicFontNumGrande("1").Add("     0")
		dicFontNumGrande("1").Add("     0")

		dicFontNumGrande.Add("2", New List(Of String))
		dicFontNumGrande("2").Add(" 0000 ")
		dicFontNumGrande("2").Add("0    0")
		dicFontNumGrande("2").Add("    0 ")
		dicFontNumGrande("2").Add("   0  ")
		dicFontNumGrande("2").Add("  0   ")
		dicFontNumGrande("2").Add(" 0    ")
		dicFontNumGrande("2").Add("000000")

		dicFontNumGrande.Add("3", New List(Of String))
		dicFontNumGrande("3").Add(" 0000 ")
		dicFontNumGrande("3").Add("0    0")
		dicFontNumGrande("3").Add("     0")
		dicFontNumGrande("3").Add("  000 ")
		dicFontNumGrande("3").Add("     0")
		dicFontNumGrande("3").Add("0    0")
		dicFontNumGrande("3").Add(" 0000 ")


		dicFontNumGrande.Add("4", New List(Of String))
		dicFontNumGrande("4").Add("    0 ")
		dicFontNumGrande("4").Add("   00 ")
		dicFontNumGrande("4").Add("  0 0 ")
		dicFontNumGrande("4").Add(" 0  0 ")
		dicFontNumGrande("4").Add("000000")
		dicFontNumGrande("4").Add("    0 ")
		dicFontNumGrande("4").Add("    0 ")


		dicFontNumGrande.Add("5", New List(Of String))
		dicFontNumGrande("5").Add(" 0000 ")
		dicFontNumGrande("5").Add("0     ")
		dicFontNumGrande("5").Add("0     ")
		dicFontNumGrande("5").Add(" 0000 ")
		dicFontNumGrande("5").Add("     0")
		dicFontNumGrande("5").Add("     0")
		dicFontNumGrande("5").Add(" 0000 ")


		dicFontNumGrande.Add("6", New List(Of String))
		dicFontNumGrande("6").Add(" 0000 ")
		dicFontNumGrande("6").Add("0     ")
		dicFontNumGrande("6").Add("0     ")
		dicFontNumGrande("6").Add(" 0000 ")
		dicFontNumGrande("6").Add("0    0")
		dicFontNumGrande("6").Add("0    0")
		dicFontNumGrande("6").Add(" 0000 ")

		dicFontNumGrande.Add("7", New List(Of String))
		dicFontNumGrande("7").Add("000000")
		dicFontNumGrande("7").Add("     0")
		dicFontNumGrande("7").Add("    0 ")
		dicFontNumGrande("7").Add("  000 ")
		dicFontNumGrande("7").Add("   0  ")
		dicFontNumGrande("7").Add("   0  ")
		dicFontNumGrande("7").Add("   0  ")

		dicFontNumGrande.Add("8", New List(Of String))
		dicFontNumGrande("8").Add(" 0000 ")
		dicFontNumGrande("8").Add("0    0")
		dicFontNumGrande("8").Add("0    0")
		dicFontNumGrande("8").Add(" 0000 ")
		dicFontNumGrande("8").Add("0    0")
		dicFontNumGrande("8").Add("0    0")
		dicFontNumGrande("8").Add(" 0000 ")


		dicFontNumGrande.Add("9", New List(Of String))
		dicFontNumGrande("9").Add(" 0000 ")
		dicFontNumGrande("9").Add("0    0")
		dicFontNumGrande("9").Add("0    0")
		dicFontNumGrande("9").Add(" 0000 ")
		dicFontNumGrande("9").Add("     0")
		dicFontNumGrande("9").Add("     0")
		dicFontNumGrande("9").Add(" 0000 ")

		' IN GENERE IL NUMERO DI CARATTERI E' PARI A 36 - 

		Dim nNumCaratteriDaInserireRiga As Integer = 0
		Dim cSpacing As String = ""

		Try
			' The code assumes a line of 36 characters and centres the number by padding before
			' the first digit. For "42", 36 - 2*6 = 24, so 12 spaces are added. At six or more
			' digits no padding is added. The padding is always an even number, so halving it
			' never needs rounding.
			nNumCaratteriDaInserireRiga = Math.Max(0, 36 - (cRet.Length * 6))

			If nNumCaratteriDaInserireRiga > 0 Then
				cSpacing = " ".PadRight(nNumCaratteriDaInserireRiga / 2)
			End If

		Catch ex As Exception
			nNumCaratteriDaInserireRiga = 0
			cSpacing = ""
		End Try

		For Each cTesto As Char In cRet.ToCharArray
			Dim sCarattere As String = CStr(cTesto)
			Dim nRiga As Integer

			If dicFontNumGrande.ContainsKey(sCarattere) Then

				nRiga = 1
				For Each rowDigit As String In dicFontNumGrande(sCarattere)

					' Each digit adds one space plus its 6-column glyph, 7 characters in all. For
					' "42", row 1 is 12 spaces, then " " and "    # ", then " " and " #### ".
					' Characters that are not digits are skipped. If no digit is printed, rows 1
					' to 7 stay Nothing.
					cRigheStampaNumeraGrandeToRet(nRiga) &= cSpacing & " " & rowDigit.Replace("0", "#")

					nRiga += 1
				Next

			End If

			' The padding is cleared after the first character, so only the start of each row is
			' indented.
			cSpacing = ""

		Next


		lstRowsToRet = New List(Of String)(cRigheStampaNumeraGrandeToRet)


		Return lstRowsToRet

	End Function


	Private Sub ViewTotaleTransazioneUnica()

		Try

			Dim oPars As New clsParameters
			' Without a session the id 0 is sent to the query.
			oPars.Add(":pIDSESSIONE", If(Me.ClientPC IsNot Nothing AndAlso Me.ClientPC.Sessione IsNot Nothing, Me.ClientPC.Sessione.IdSessione, CObj(0)))
			oPars.Add(":pIDTRANSACTION", Me.nLastIdTransUnitaCalcTotale)


			Dim oRs As IRecordSet = Me.Connection.ExecuteQuery("SELECT TIPO_RIGA, NVL(CONTANTE, 0) AS CONTANTE FROM TABLE(CINEMA.F_TOTVALTRANS(:pIDSESSIONE, :pIDTRANSACTION))", oPars)

			If Not oRs.EOF Then

				Dim lst As New SortedList


				Do Until oRs.EOF

					Dim oItem As clsItemDettaglioEmissioneCinema = Nothing

					' Only row types "T" and "E" are shown, each under a fixed description. A
					' second row of the same type would make SortedList.Add throw a duplicate-key
					' error. The catch below then ends the method with no window shown.
					If oRs.Fields("tipo_riga").Value.ToString = "T" Then
						oItem = New clsItemDettaglioEmissioneCinema("BIGLIETTO", "Biglietteria", 1D, CDec(oRs.Fields("contante").Value))
						lst.Add(oItem.Descrizione, oItem)
					ElseIf oRs.Fields("tipo_riga").Value.ToString = "E" Then
						oItem = New clsItemDettaglioEmissioneCinema("SCONTRINO", "Evolution", 1D, CDec(oRs.Fields("contante").Value))
						lst.Add(oItem.Descrizione, oItem)
					End If


					oRs.MoveNext()

				Loop


				' The handler is removed before closing, so the old window can no longer overwrite
				' the saved position. If the query returns no rows, the current window stays as it
				' is.
				If Not Me.oFrmTotale Is Nothing Then
					RemoveHandler Me.oFrmTotale.LocationChanged, AddressOf CaptureFormTotaleDaPagareGarmeRio_LocationChanged
					Me.oFrmTotale.Close()
					Me.oFrmTotale.Dispose()
				End If

				Application.DoEvents()

				Me.oFrmTotale = New frmTotaleDaPagareGarmeRio(lst)

				AddHandler Me.oFrmTotale.LocationChanged, AddressOf CaptureFormTotaleDaPagareGarmeRio_LocationChanged

				Me.oFrmTotale.Opacity = 1.0F

				' For a Point, comparing with Nothing means comparing with (0,0). A window last
				' saved at exactly (0,0) is therefore placed at the default top-right spot, 25
				' pixels down.
				If Me.LastLocationTotaleDaPagareGarmeRio = Nothing Then
					Me.oFrmTotale.SetDesktopLocation(My.Computer.Screen.Bounds.Right - Me.oFrmTotale.Width, 25)
				Else
					Dim nTmpX As Integer = Me.LastLocationTotaleDaPagareGarmeRio.X
					Dim nTmpY As Integer = Me.LastLocationTotaleDaPagareGarmeRio.Y

					' The saved position is clamped so the whole window stays on the primary
					' screen. A window saved past the right or bottom edge is pulled back flush
					' against it.
					If nTmpX < 0 Then
						nTmpX = 0
					Else
						If nTmpX + Me.oFrmTotale.Width > My.Computer.Screen.Bounds.Width Then
							nTmpX = My.Computer.Screen.Bounds.Right - Me.oFrmTotale.Width
						End If
					End If

					If nTmpY < 0 Then
						nTmpY = 0
					Else
						If nTmpY + Me.oFrmTotale.Height > My.Computer.Screen.Bounds.Height Then
							nTmpY = My.Computer.Screen.Bounds.Bottom - Me.oFrmTotale.Height
						End If
					End If

					Me.oFrmTotale.SetDesktopLocation(nTmpX, nTmpY)

				End If

				Me.oFrmTotale.Show()

				Application.DoEvents()


			End If
		Catch ex As Exception
		End Try

	End Sub

	''' <summary>
	''' This method is Shared, so it can be called without a form instance. Each call appends the
	''' message, the document id and the exception text, if any, to trans_fiscali_error.txt. Any
	''' write error is swallowed so logging never raises.
	''' </summary>
	Public Shared Sub LogTransFiscaliNonInserite(Message As String, IdDoc As Long, exInsert As Exception)
		Try
			File.AppendAllText(My.Application.Info.DirectoryPath & "\trans_fiscali_error.txt", Message & " " & IdDoc.ToString & If(exInsert IsNot Nothing, exInsert.ToString, ""))
		Catch ex As Exception
		End Try
	End Sub

End Class
End Namespace
