' Implements an article function for courtesy receipts. When an article is selected, it loads the
' article's courtesy-receipt templates and reports whether any exist. When a non-fiscal document
' is printed, it turns each template of a row's article into a print layout, filling placeholders
' such as {DATA} or {TOT_RIGA} from the document and the row. The print step only reads
' ListaModScontriniCortesia and never loads it, so the selection step, or some other load, must
' have run first. The other interface hooks return fixed values and do no work.
Imports Priradex.Data
Imports System.Drawing
Imports ClassiInterfaccia

Namespace ClassiArticoli.FunzioniArticoli

    Public Class clsFunzioneArticoloScontrinoCortesia
        Implements IFunzioneArticolo

        ''' <summary>
        ''' Gives True only for the two actions this class handles, printing a non-fiscal document
        ''' and selecting an article; every other action, None included, gives False.
        ''' </summary>
        Public Function ActionImplemented(Action As IFunzioneArticoloActions) As Boolean Implements IFunzioneArticolo.ActionImplemented
            Select Case Action
                Case IFunzioneArticoloActions.PrintNonFiscalDocumentImplemented
                    Return True
                Case IFunzioneArticoloActions.ArticoloSelecedImplemented
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        Public Function Codice() As String Implements IFunzioneArticolo.Codice
            Return "FNZ_SCRT_CORTESIA"
        End Function

        Public Function Descrizione() As String Implements IFunzioneArticolo.Descrizione
            Return "Scontrino Cortesia"
        End Function

        Public Sub Dispose() Implements IFunzioneArticolo.Dispose

        End Sub

        ''' <summary>
        ''' Does no work, leaves cMessage unchanged and reports False.
        ''' </summary>
        Public Function ExecuteOnArticoloAdded(Connection As IConnection, Documento As clsDocumento, Articolo As clsArticolo, ByRef cMessage As String) As Boolean Implements IFunzioneArticolo.ExecuteOnArticoloAdded
            Return False
        End Function

        ''' <summary>
        ''' Accepts every imported row without inspecting it.
        ''' </summary>
        Public Function ExecuteOnArticoloImporting(Connection As IConnection, DocumentoOriginale As clsDocumento, RigaOriginale As clsRigaDocumento, ByRef cMessage As String) As Boolean Implements IFunzioneArticolo.ExecuteOnArticoloImporting
            Return True
        End Function

        Public Function ExecuteOnArticoloLinked(Connection As IConnection, Articolo As clsArticolo) As Boolean Implements IFunzioneArticolo.ExecuteOnArticoloLinked
            Return True
        End Function

        ''' <summary>
        ''' Loads the templates onto the article and gives True only when at least one was found. A
        ''' Nothing article, an empty or Nothing list, or any exception gives False, and cMessage is
        ''' never set.
        ''' </summary>
        Public Function ExecuteOnArticoloSelected(Connection As IConnection, Documento As clsDocumento, Articolo As clsArticolo, ByRef cMessage As String) As Boolean Implements IFunzioneArticolo.ExecuteOnArticoloSelected
            Dim lRet As Boolean = False

            Try
                If Articolo IsNot Nothing Then
                    ' The passed connection is used only when the article has none, so an article
                    ' that already has a connection loads through it.
                    If Articolo.Connection Is Nothing Then
                        Articolo.Connection = Connection
                    End If
                    Articolo.LoadScontriniCortesia()
                    lRet = (Articolo.ListaModScontriniCortesia IsNot Nothing AndAlso Articolo.ListaModScontriniCortesia.Count > 0)
                End If
            Catch ex As Exception

            End Try

            Return lRet
        End Function

        Public Function ExecuteOnArticoloUnlinked(Connection As IConnection, Articolo As clsArticolo) As Boolean Implements IFunzioneArticolo.ExecuteOnArticoloUnlinked
            Return True
        End Function

        ''' <summary>
        ''' Builds one layout per non-blank template of the row's article. A Nothing Documento
        ''' throws inside the Try, so the empty list comes back. An exception part way through
        ''' returns the layouts already added.
        ''' </summary>
        Public Function ExecuteOnPrintNonFiscalDocument(Connection As IConnection, Documento As clsDocumento, RigaDocumento As clsRigaDocumento) As System.Collections.Generic.List(Of clsFunzioniArticoliPrintLayout) Implements IFunzioneArticolo.ExecuteOnPrintNonFiscalDocument
            Dim lstReturn As New List(Of clsFunzioniArticoliPrintLayout)
            Try

                ' Nothing is built unless the template list was already loaded onto the article
                ' and holds at least one entry.
                If RigaDocumento IsNot Nothing AndAlso
                         RigaDocumento.Articolo IsNot Nothing AndAlso
                         RigaDocumento.Articolo.ListaModScontriniCortesia IsNot Nothing AndAlso
                         RigaDocumento.Articolo.ListaModScontriniCortesia.Count > 0 Then
                    ' Keys include their braces; the same table serves every line of every
                    ' template.
                    Dim dctParameters As New Dictionary(Of String, String)
                    '********
                    'Documento
                    '********
                    dctParameters.Add("{DATA}", Documento.DataIns.Day.ToString("00") & "-" & Documento.DataIns.Month.ToString("00") & "-" & Documento.DataIns.Year.ToString("0000"))
                    ' Hour and minute are zero-padded and joined by a dot, so hour 9 and minute 7
                    ' give "09.07"; {DATA} is day-month-year padded to 2, 2 and 4 digits.
                    dctParameters.Add("{ORA}", Documento.DataIns.Hour.ToString("00") & "." & Documento.DataIns.Minute.ToString("00"))
                    dctParameters.Add("{IDDOC}", Documento.IdDoc)
                    dctParameters.Add("{TIPO_DOCUMENTO}", If(Documento.TipoDocumento IsNot Nothing, Documento.TipoDocumento.Descr, ""))
                    dctParameters.Add("{OPERATORE}", IIf(Documento.IdOperatore > 0, "", ""))
                    dctParameters.Add("{POSTAZIONE}", IIf(Documento.IdPostazione > 0, "", ""))

                    ' Amounts use the current thread culture, so with '.' grouping and ','
                    ' decimals 1234.5 prints as "1.234,50".
                    dctParameters.Add("{TOT_LORDO}", Documento.Importo.ToString("#,##0.00"))
                    dctParameters.Add("{TOT_LORDO_SCONTATO}", Documento.ImportoScontato.ToString("#,##0.00"))
                    ' The discount is gross minus discounted, e.g. 12.50 - 10.00 prints "2,50"
                    ' under that culture.
                    dctParameters.Add("{TOT_SCONTI}", (Documento.Importo - Documento.ImportoScontato).ToString("#,##0.00"))

                    '********
                    'Riga
                    '********
                    dctParameters.Add("{ARTICOLO}", RigaDocumento.Articolo.Descr)

                    ' Quantity uses the default culture-dependent ToString, with no fixed number
                    ' of decimals.
                    dctParameters.Add("{QTA}", RigaDocumento.Qta.ToString())
                    dctParameters.Add("{UDM}", If(RigaDocumento.ScalaUdm IsNot Nothing, RigaDocumento.ScalaUdm.Sigla, ""))

                    dctParameters.Add("{TOT_RIGA}", RigaDocumento.Importo.ToString("#,##0.00"))
                    dctParameters.Add("{TOT_RIGA_SCONTATO}", RigaDocumento.ImportoScontato.ToString("#,##0.00"))
                    dctParameters.Add("{TOT_SCONTO_RIGA}", (RigaDocumento.Importo - RigaDocumento.ImportoScontato).ToString("#,##0.00"))


                    '********
                    'ADD TESTI SCONTRINI CORTESIA
                    '********
                    For Each modello As clsModelloScontrinoCortesia In RigaDocumento.Articolo.ListaModScontriniCortesia
                        Dim cParserValue As String = modello.Testo
                        ' Blank or whitespace-only templates produce no layout at all.
                        If cParserValue.Trim() <> "" Then
                            ' Line breaks become Chr(0) so a single Split yields the lines; CRLF
                            ' is replaced before LF so it counts as one break, not two.
                            cParserValue = cParserValue.Replace(vbCrLf, Chr(0))
                            cParserValue = cParserValue.Replace(Chr(10), Chr(0))
                            cParserValue = cParserValue.Replace(Chr(10), Chr(0))

                            Dim lstRows As String()

                            If Not (cParserValue.Contains(Chr(0))) Then
                                ' ReDim lstRows(1) makes two elements, so text without breaks
                                ' yields the text plus a Nothing entry, which the loop prints as
                                ' an empty line.
                                ReDim lstRows(1)
                                lstRows(0) = cParserValue
                            Else
                                lstRows = cParserValue.Split(Chr(0))
                            End If

                            Dim oFunzioneArticoloPrintLayout As New clsFunzioniArticoliPrintLayout
                            oFunzioneArticoloPrintLayout.PrintText = New List(Of clsFunzioniArticoliPrintText)

                            ' Each text line becomes one print-text entry of the layout, in the
                            ' order of the template.
                            For Each cRiga As String In lstRows
                                If cRiga Is Nothing Then cRiga = ""
                                Dim oFunzioneArticoloPrintText As New clsFunzioniArticoliPrintText
                                oFunzioneArticoloPrintText.Mode = 1
                                oFunzioneArticoloPrintText.Font = 0
                                Dim cRigaParsata As String = cRiga
                                For Each dct As KeyValuePair(Of String, String) In dctParameters
                                    ' Each key is replaced wherever it occurs in the line; braces
                                    ' with unknown names are left as typed.
                                    While cRigaParsata.Contains(dct.Key)
                                        cRigaParsata = cRigaParsata.Replace(dct.Key, dct.Value)
                                    End While
                                Next
                                oFunzioneArticoloPrintText.Text = cRigaParsata
                                oFunzioneArticoloPrintLayout.PrintText.Add(oFunzioneArticoloPrintText)
                            Next

                            ' Every template ends with its own paper cut, so several templates
                            ' come out as separate slips.
                            oFunzioneArticoloPrintLayout.PaperCutting = True
                            If oFunzioneArticoloPrintLayout IsNot Nothing Then
                                oFunzioneArticoloPrintLayout.SavePrintedOnDB = modello.SaveCortesiaPrintedOnDB
                                lstReturn.Add(oFunzioneArticoloPrintLayout)
                            End If
                        End If
                    Next
                End If

            Catch ex As Exception

            End Try

            Return lstReturn
        End Function

        Public Function ExecuteOnSetup(Connection As IConnection, Silent As Boolean) As Boolean Implements IFunzioneArticolo.ExecuteOnSetup
            Return True
        End Function

        Public Function IdFunzione() As Long Implements IFunzioneArticolo.IdFunzione
            Return -1
        End Function

        Public Function ImageFunzione() As System.Drawing.Image Implements IFunzioneArticolo.ImageFunzione
            Return Nothing
        End Function

        Public Function ListActionsImplemented() As IFunzioneArticoloActions() Implements IFunzioneArticolo.ListActionsImplemented
            ' Lists the same two actions ActionImplemented accepts, followed by None.
            Return New IFunzioneArticoloActions() {IFunzioneArticoloActions.PrintNonFiscalDocumentImplemented, IFunzioneArticoloActions.ArticoloSelecedImplemented, IFunzioneArticoloActions.None}
        End Function

        Public Function NomeDll() As String Implements IFunzioneArticolo.NomeDll
            Return ""
        End Function

        Public Function ExecuteOnPropagazione(SourceConnection As Priradex.Data.IConnection, TargetConnection As Priradex.Data.IConnection) As Boolean Implements IFunzioneArticolo.ExecuteOnPropagazione
            Return True
        End Function

    End Class

End Namespace
