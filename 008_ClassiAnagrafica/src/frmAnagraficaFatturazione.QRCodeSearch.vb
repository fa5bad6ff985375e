' Captures a customer record from a QR code and finds or creates the matching ANAGRAFICA row. The
' button handler picks a capture module (directly if there is one, otherwise through a menu) and
' runs it between Init and Close on the shared oConnection. It then splits the address into street
' and house numbers with ExtractNumericValues. It runs up to four lookup queries and opens either
' the new-record editor or the edit editor, with a clsCheckAnagrafica built from the captured
' fields. A nested ListViewItem subclass shows one record as id, description, VAT number and
' fiscal code.
#Region "Imports"
Imports Priradex.Data
Imports ClassiInterfaccia
Imports ClassiArticolo.clsArticoli
Imports ClassiInterfaccia.clsBox
Imports ClassiInterfaccia.clsBoxButton
Imports ClassiInterfaccia.clsManagePdf
#End Region

Partial Public Class frmAnagraficaFatturazione
    Inherits ClassiInterfaccia.frmBase


    ' Connessione al database.
    ' Identificativo dell'anagrafica.

    ''' <summary>
    ''' Estrae i valori numerici da una stringa di testo.
    ''' </summary>
    Public Function ExtractNumericValues(ByVal Text As String) As List(Of String)
        ' The list holds every match in the order it appears in the text; an empty list means no
        ' number was found.
        Dim result As New List(Of String)
        Try
            ' The class {\.,\,} matches a brace, dot or comma. [^w]? takes one extra character,
            ' often a space, which Trim removes. For example, "12/A" in "Via Roma 12/A" comes out
            ' as "12/A". "Via 4 Novembre 10" gives "4" and "10".
            Dim regExg As New Text.RegularExpressions.Regex("[\d]+[{\.,\,}]?[\d]?[/]?[^w]?")
            ' Matches scans left to right and returns non-overlapping hits, so each number appears
            ' only once.
            Dim matches As Text.RegularExpressions.MatchCollection = regExg.Matches(Text)
            Dim value As String = String.Empty
            For Each match As Text.RegularExpressions.Match In matches
                value = match.Value.ToString.Trim
                result.Add(value)
            Next
        Catch ex As Exception
            ' Any regex or input failure gives an empty list instead of an exception, so callers
            ' treat the address as having no house number.
            result = New List(Of String)
        End Try
        Return result
    End Function

#Region "Capture QR-CODE"

    ''' <summary>
    ''' Gestione cattura QrCode per Anagrafica.
    ''' </summary>
    Private Sub btnCaptureQRCodeFIND_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCaptureQRCodeFIND.Click

        Try
            ' Modules is keyed by module code. If it is empty the handler does nothing, with no
            ' message.
            Dim Modules As SortedList = clsFunzioniCheckAnagraficaCollector.GetModulesQRCode("")
            If Modules.Count > 0 Then

                Dim oIModule As ICaptureQrCodeAnagrafica = Nothing
                Dim kCod As String = ""
                Dim Opz As Collection = New Collection

                For Each item As DictionaryEntry In Modules

                    Dim oIItem As ICaptureQrCodeAnagrafica = item.Value
                    ' With exactly one module its code is used directly and no menu is shown. With
                    ' several, each becomes a menu option instead.
                    If Modules.Count = 1 Then
                        kCod = oIItem.Codice
                    Else
                        Dim ImageByte As Image = Nothing
                        If oIItem.Image IsNot Nothing Then
                            ' Module icons are scaled to 32x32 PNG for the menu; a module without
                            ' an image gets a text-only option.
                            ImageByte = clsFunzioniCheckAnagraficaCollector.GetStreamImageResize(oIItem.Image, New Size(32, 32), Imaging.ImageFormat.Png)
                        End If
                        Opz.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(oIItem.Descrizione, oIItem.Codice, ImageByte))
                    End If

                Next

                If String.IsNullOrEmpty(kCod) AndAlso Opz.Count > 0 Then
                    Opz.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "#_ABORT_#"))
                    Dim boxMenu As ClassiInterfaccia.frmBoxMenu = New ClassiInterfaccia.frmBoxMenu
                    ' The code of the option the user picks becomes kCod, including the abort code
                    ' of the last option.
                    kCod = BoxMsgBox.MessageMenuFreeResult("Selezionare il metodo di cattura", "", Opz, True, New Font("Tahoma", 12, FontStyle.Bold))
                End If

                If Not String.IsNullOrEmpty(kCod) Then
                    'rilegge Modulo scelto
                    Modules = clsFunzioniCheckAnagraficaCollector.GetModulesQRCode(kCod)
                    ' A non-generic SortedList returns Nothing for a missing key, so if no module
                    ' has that code, oIModule stays Nothing and the block below is skipped.
                    oIModule = Modules(kCod)
                End If

                If oIModule IsNot Nothing Then

                    ' Init and Close bracket the capture on the same connection. Close is in
                    ' Finally, so it runs even if the capture throws, and that exception then
                    ' reaches the outer Catch.
                    oIModule.Init(oConnection)
                    Dim qrCodeAnag As clsQrCodeAnagrafica = Nothing
                    Try
                        qrCodeAnag = oIModule.CaptureQrCodeAnagrafica()
                    Finally
                        oIModule.Close(oConnection)
                    End Try

                    If qrCodeAnag IsNot Nothing Then

                        Dim RAG_SOC As String = qrCodeAnag.anag.denom
                        Dim PARTITA_IVA As String = qrCodeAnag.anag.piva
                        Dim COD_FISC As String = qrCodeAnag.anag.cf
                        'INDIRIZZO, NUMERO CIVICO
                        Dim INDIRIZZO As String = ""
                        Dim CIVICO As String = ""
                        ' Each number found is removed from the street and collected as the house
                        ' number. For example, "Via 4 Novembre 10" gives ["4","10"]. After the
                        ' removals and the double-space cleanup, INDIRIZZO is "Via Novembre" and
                        ' CIVICO is "4 10".
                        Dim lstAddressNumber As List(Of String) = ExtractNumericValues(qrCodeAnag.anag.domFisc.ind)
                        If lstAddressNumber.Count > 0 Then
                            'numeri civici su indirizzo
                            Dim indirizzoInput As String = qrCodeAnag.anag.domFisc.ind
                            Dim nCiv As String = ""
                            For Each numCivico As String In lstAddressNumber
                                ' Replace removes every occurrence of the text, not only the
                                ' matched position.
                                indirizzoInput = indirizzoInput.Replace(numCivico, "")
                                nCiv &= IIf(String.IsNullOrEmpty(nCiv), "", " ") & numCivico
                            Next
                            indirizzoInput = indirizzoInput.Replace("  ", " ").Trim
                            nCiv = nCiv.Trim
                            INDIRIZZO = indirizzoInput
                            CIVICO = nCiv
                        Else
                            INDIRIZZO = qrCodeAnag.anag.domFisc.ind
                            CIVICO = ""
                        End If
                        Dim CITTA_COM As String = qrCodeAnag.anag.domFisc.com
                        Dim CAP As String = qrCodeAnag.anag.domFisc.cap
                        Dim NAZIONE As String = qrCodeAnag.anag.domFisc.naz
                        Dim PROVINCIA As String = qrCodeAnag.anag.domFisc.prov
                        'CODICE DESTINATARIO E PEC
                        Dim CODICE_DEST As String = If(qrCodeAnag.SDI IsNot Nothing, qrCodeAnag.SDI.cod, "")
                        Dim PEC As String = If(qrCodeAnag.SDI IsNot Nothing, qrCodeAnag.SDI.pec, "")

                        ' The same check object goes to both editors, so the captured data is
                        ' offered whether the record is new or existing.
                        Dim oAnagCheck As New clsCheckAnagrafica(Me.IdAnagrafica, _
                                                                 NAZIONE, _
                                                                 "", "", _
                                                                 COD_FISC, RAG_SOC, _
                                                                 PARTITA_IVA, _
                                                                 INDIRIZZO, _
                                                                 CIVICO, _
                                                                 CITTA_COM, _
                                                                 CAP, _
                                                                 PROVINCIA, _
                                                                 CODICE_DEST, _
                                                                 PEC)

                        'LETTA ANAGRAFICA VERIFICA ESISTENZA
                        Dim Denom As String = ""
                        Dim Pivari As String = ""
                        Dim CodFisc As String = ""

                        ' Lookups are tried from most to least specific: VAT plus company name,
                        ' then VAT, then name, then fiscal code. The first query that returns a
                        ' row decides.
                        Dim criteria As New List(Of Dictionary(Of String, String))
                        Dim tmpKeyValue As New Dictionary(Of String, String)
                        ' Values are trimmed and uppercased here, and the SQL applies
                        ' UPPER(TRIM()) to the column, so the comparison ignores case and edge
                        ' spaces on both sides.
                        tmpKeyValue.Add(":pPARTITA_IVA", PARTITA_IVA.Trim.ToUpper)
                        tmpKeyValue.Add(":pRAG_SOC", RAG_SOC.Trim.ToUpper)
                        criteria.Add(tmpKeyValue)
                        tmpKeyValue = New Dictionary(Of String, String)
                        tmpKeyValue.Add(":pPARTITA_IVA", PARTITA_IVA.Trim.ToUpper)
                        criteria.Add(tmpKeyValue)
                        tmpKeyValue = New Dictionary(Of String, String)
                        tmpKeyValue.Add(":pRAG_SOC", RAG_SOC.Trim.ToUpper)
                        criteria.Add(tmpKeyValue)
                        tmpKeyValue = New Dictionary(Of String, String)
                        tmpKeyValue.Add(":pCOD_FISC", COD_FISC.Trim.ToUpper)
                        criteria.Add(tmpKeyValue)

                        ' Stays 0 when no criterion matches, and 0 selects the new-record path
                        ' below.
                        Dim xIdAnagrafica As Int64 = 0
                        For Each record As Dictionary(Of String, String) In criteria
                            Dim clsParams As New clsParameters
                            Dim SQL As New Text.StringBuilder
                            For Each cParam As KeyValuePair(Of String, String) In record
                                clsParams.Add(cParam.Key, cParam.Value)
                                If String.IsNullOrEmpty(SQL.ToString) Then
                                    SQL.Append("SELECT IDANAGRAFICA, RAG_SOC, PARTITA_IVA, COD_FISC FROM ANAGRAFICA WHERE ")
                                    ' The column name comes from the parameter key without ":p".
                                    ' For example, ":pPARTITA_IVA" gives "UPPER(TRIM(PARTITA_IVA))
                                    ' = :pPARTITA_IVA". The values travel only as parameters.
                                    SQL.Append("UPPER(TRIM(" & cParam.Key.Replace(":p", "") & ")) = " & cParam.Key)
                                Else
                                    SQL.Append(" AND UPPER(TRIM(" & cParam.Key.Replace(":p", "") & ")) = " & cParam.Key)
                                End If
                            Next
                            'trova associato
                            Dim oRs As IRecordSet = oConnection.ExecuteQuery(SQL.ToString, clsParams)
                            ' Only the first row of the first matching query is used. Its stored
                            ' name, VAT and fiscal code are shown in the confirmation instead of
                            ' the captured ones.
                            If Not oRs.EOF AndAlso Not oRs.Fields("IDANAGRAFICA").IsNull Then
                                xIdAnagrafica = oRs.Fields("IDANAGRAFICA").Value
                                Denom = IIf(Not oRs.Fields("RAG_SOC").IsNull, oRs.Fields("RAG_SOC").Value.ToString, "")
                                Pivari = IIf(Not oRs.Fields("PARTITA_IVA").IsNull, oRs.Fields("PARTITA_IVA").Value.ToString, "")
                                CodFisc = IIf(Not oRs.Fields("COD_FISC").IsNull, oRs.Fields("COD_FISC").Value.ToString, "")
                                Exit For
                            End If
                            oRs.Close()
                        Next

                        'Gestione anagrafica...
                        If xIdAnagrafica = 0 Then
                            'Editor nuova anag
                            If BoxMsgBox.MessageQuestion(String.Format("Ragione sociale {1}{0} P.IVA {2}{0} COD.FISC. {3}{0}non trovati, codificare una nuova anagrafica ?", vbCrLf, RAG_SOC, PARTITA_IVA, COD_FISC), MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                ' Resetting the form's id before opening the editor makes it start
                                ' a new record rather than edit the current one.
                                Me.nIdAnagrafica = 0
                                ApriEditor(oAnagCheck)
                            End If
                        Else
                            'Editor modifica anag
                            If BoxMsgBox.MessageQuestion(String.Format("Ragione sociale {1}{0} P.IVA {2}{0} COD.FISC. {3}{0}trovati, modificare l'anagrafica ?", vbCrLf, Denom, Pivari, CodFisc), MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                Try
                                    ' The found id is set before the edit editor opens, so the
                                    ' editor loads that record.
                                    Me.nIdAnagrafica = xIdAnagrafica
                                    ApriEditorModifica(oAnagCheck)
                                Catch ex As Exception

                                End Try
                            End If
                        End If

                    End If

                End If

            End If

        Catch ex As Exception
            ' Any exception in the capture flow ends here with a message.
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try

    End Sub

#End Region


    ''' <summary>
    ''' Classe utilizzata per la gestione
    ''' dell'elenco delle anagrafiche.
    ''' </summary>
    Private Class clsItemanAnagrafica
        Inherits ListViewItem
        ''' <summary>
        ''' The record behind the row, available through the Anagrafica property.
        ''' </summary>
        Private oAnagrafica As ClassiArticolo.ClassiArticoli.clsAnagrafica
        ''' <summary>
        ''' The column order is fixed here: id as the item text, then description, VAT number and
        ''' fiscal code as sub-items. The ListView columns must follow the same order.
        ''' </summary>
        Public Sub New(ByVal Anagrafica As ClassiArticolo.ClassiArticoli.clsAnagrafica)
            oAnagrafica = Anagrafica
            Me.Text = oAnagrafica.IdAnagrafica.ToString
            Dim oSubItem As New ListViewItem.ListViewSubItem
            oSubItem.Text = oAnagrafica.Descr
            Me.SubItems.Add(oSubItem)
            oSubItem = New ListViewItem.ListViewSubItem
            oSubItem.Text = oAnagrafica.PartitaIVA
            Me.SubItems.Add(oSubItem)
            oSubItem = New ListViewItem.ListViewSubItem
            oSubItem.Text = oAnagrafica.CodFisc
            Me.SubItems.Add(oSubItem)
        End Sub
        Public Property Anagrafica() As ClassiArticolo.ClassiArticoli.clsAnagrafica
            Get
                Return oAnagrafica
            End Get
            Set(ByVal value As ClassiArticolo.ClassiArticoli.clsAnagrafica)
                ' Replacing the record does not rewrite the texts shown in the row; they keep the
                ' values set by the constructor.
                oAnagrafica = value
            End Set
        End Property
    End Class

End Class
