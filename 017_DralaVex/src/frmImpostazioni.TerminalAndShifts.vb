' Loads stored settings into the controls of the settings form, reading each one by its key from
' the proprieta_generali table and from a few lookup tables. Terminal and receipt options are read
' one key at a time, each in its own error handler, so a failed read reports a message and the
' remaining settings still load. Separate routines fill the currency combos, the language combo
' and the time-slot list. A click on the time-slot list sets ItemTurno, whose setter switches the
' edit area between an empty state and editing of the chosen row.
Imports ClassiInterfaccia
Imports System.IO
Imports System.Security.Cryptography
Imports ClassiArticolo.ClassiArticoli
Imports System.Globalization
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.Drawing
Imports ClassiInterfaccia.BoxMsgBox
Imports ClassiInterfaccia.formUtil
Imports libPrintDocuments.ServicePrintDocuments

Partial Public Class frmImpostazioni
    Inherits frmBase

#Region "PROPRIETA GENERALI"


#Region "PROPRIETA TERMINALE"

    ''' <summary>
    ''' Fills the terminal and receipt controls from proprieta_generali. Each key is read with its
    ''' own query, so the order of the blocks does not matter. A missing row and a null valore are
    ''' treated alike, and each block decides on its own what the control shows in that case.
    ''' </summary>
    Private Sub InitMobileTerminalProperties()
        Dim cQuery As String = ""
        ' Reused by every block below; each block closes it before the next block assigns a new
        ' query result to it.
        Dim rsGenerici As Priradex.Data.IRecordSet = Nothing

        ' Each inner block reports its own errors. Anything thrown outside them ends the method
        ' here with no message.
        Try


            'IMPOSTAZIONE PATH SALVATAGGIO IMMAGINI MOBILE
            Try
                cQuery = "select * from proprieta_generali where proprieta = 'MOBILE_PATH_SAVE_IMAGES'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                ' With no row or a null valore the text box is left untouched, so it keeps
                ' whatever it showed before the call.
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        txtMobilePathSaveImages.Text = rsGenerici.Fields("valore").Value.ToString
                    End If
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali MOBILE_PATH_SAVE_IMAGES" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try


            'IMPOSTAZIONE PATH RECUPERO IMMAGINI MOBILE
            Try
                ' Same pattern as the save path: the text box changes only when a non-null value
                ' exists.
                cQuery = "select * from proprieta_generali where proprieta = 'MOBILE_PATH_RECOVER_IMAGES'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        txtMobilePathRecoverImages.Text = rsGenerici.Fields("valore").Value.ToString
                    End If
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali MOBILE_PATH_RECOVER_IMAGES" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try

            'IMPOSTAZIONE DIMENSIONE MASSIMA IMMAGINI MOBILE
            Try
                ' Long rather than Integer so that a stored value larger than Integer.MaxValue
                ' still parses before the range check below rejects it.
                Dim lngMobileMaxSizeimages As Long
                cQuery = "select * from proprieta_generali where proprieta = 'MOBILE_IMAGES_SIZE'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        ' IsNumeric accepts some text that Long.Parse does not, such as a decimal
                        ' like "1.5"; in that case Parse throws and the Catch reports it.
                        If IsNumeric(rsGenerici.Fields("valore").Value.ToString) Then
                            lngMobileMaxSizeimages = Long.Parse(rsGenerici.Fields("valore").Value.ToString)
                            ' Assigning a NumericUpDown a value outside Minimum..Maximum throws,
                            ' so an out-of-range stored value is ignored and the control keeps its
                            ' current value. Example: with bounds 1..1000, a stored 5000 leaves
                            ' the control unchanged.
                            If lngMobileMaxSizeimages >= numMobileSizeImage.Minimum AndAlso lngMobileMaxSizeimages <= numMobileSizeImage.Maximum Then
                                numMobileSizeImage.Value = lngMobileMaxSizeimages
                            End If
                        End If
                    End If
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali MOBILE_IMAGES_SIZE" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try

            'BARCODE STAMPA COMANDA 
            Try
                ' Enable-style key: the box is checked only when valore is exactly "ABILITATO"
                ' (case-sensitive). Any other text, a null value or a missing row leaves it
                ' unchecked.
                cQuery = "select * from proprieta_generali where proprieta = 'COMANDE_PRINT_BARCODE'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        If rsGenerici.Fields("valore").Value.ToString = "ABILITATO" Then chkBarCodeComanda.Checked = True Else chkBarCodeComanda.Checked = False
                    Else
                        chkBarCodeComanda.Checked = False
                    End If
                Else
                    chkBarCodeComanda.Checked = False
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali COMANDE_PRINT_BARCODE" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try

            'ABILITA LIBERATAVOLO PER AREE ASSEGNATE AL CAMERIERE
            Try
                ' Same enable-style rule as the barcode key: only the exact text "ABILITATO"
                ' checks the box.
                cQuery = "select * from proprieta_generali where proprieta = 'COMANDE_ABILITA_LIBERATAVOLO'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        If rsGenerici.Fields("valore").Value.ToString = "ABILITATO" Then chkCanLiberareTavolo.Checked = True Else chkCanLiberareTavolo.Checked = False
                    Else
                        chkCanLiberareTavolo.Checked = False
                    End If
                Else
                    chkCanLiberareTavolo.Checked = False
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali COMANDE_ABILITA_LIBERATAVOLO" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try

            'IMPOSTAZIONE STAMPASCONTRINO_QTA_PREZZO_UNITARIO
            Try
                ' Disable-style key: only the exact text "DISABILITATO" unchecks the box. Unlike
                ' the other disable-style keys, a null value or a missing row also checks it, so
                ' this option is on unless it was explicitly turned off.
                cQuery = "select * from proprieta_generali where proprieta = 'STAMPASCONTRINO_QTA_PREZZO_UNITARIO'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        ' Any other stored text, for example "SI", counts as enabled.
                        If rsGenerici.Fields("valore").Value.ToString = "DISABILITATO" Then
                            chkScontrinoPREZZO_UNITARIO.Checked = False
                        Else
                            chkScontrinoPREZZO_UNITARIO.Checked = True
                        End If
                    Else
                        chkScontrinoPREZZO_UNITARIO.Checked = True
                    End If
                Else
                    chkScontrinoPREZZO_UNITARIO.Checked = True
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali STAMPASCONTRINO_QTA_PREZZO_UNITARIO" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try

            'IMPOSTAZIONE STAMPA PROSPETTO IVA NELLO SCONTRINO
            Try
                ' Disable-style key whose null or missing value means unchecked. With a row
                ' present, anything except "DISABILITATO" checks the box.
                cQuery = "select * from proprieta_generali where proprieta = 'STAMPASCONTRINO_PROSPETTO_IVA'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        If rsGenerici.Fields("valore").Value.ToString = "DISABILITATO" Then
                            chkScontrinoPROSPETTO_IVA.Checked = False
                        Else
                            chkScontrinoPROSPETTO_IVA.Checked = True
                        End If
                    Else
                        chkScontrinoPROSPETTO_IVA.Checked = False
                    End If
                Else
                    chkScontrinoPROSPETTO_IVA.Checked = False
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali STAMPASCONTRINO_PROSPETTO_IVA" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try

            'PATH MODULI A4
            Try
                ' Unlike the two mobile paths, this text box is cleared when there is no usable
                ' value, so a previous content never survives a reload.
                cQuery = "select * from proprieta_generali where proprieta = 'PATH_MODULI_A4'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        txtPathA4.Text = rsGenerici.Fields("VALORE").Value.ToString
                    Else
                        txtPathA4.Text = ""
                    End If
                Else
                    txtPathA4.Text = ""
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali PATH_MODULI_A4" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try

            'GIORNI SCADENZA COUPON CASSA
            Try
                ' Every case without a number sets the control to 0.
                cQuery = "select * from proprieta_generali where proprieta = 'GIORNI_SCADENZA_COUPON'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        ' Val converts the text to a Double, which is then assigned to the Decimal
                        ' Value. There is no range check here, unlike the image size: a number
                        ' outside the control's bounds makes the assignment throw, and the Catch
                        ' reports it.
                        If IsNumeric(rsGenerici.Fields("valore").Value.ToString) Then
                            numGiorniScadCoupon.Value = Val(rsGenerici.Fields("valore").Value.ToString)
                        Else
                            numGiorniScadCoupon.Value = 0
                        End If
                    Else
                        numGiorniScadCoupon.Value = 0
                    End If
                Else
                    numGiorniScadCoupon.Value = 0
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali GIORNI_SCADENZA_COUPON" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try

            'BARCODE COUPON BUONO ACQUISTO
            Try
                ' Disable-style key: with a row present, every value except "DISABILITATO" checks
                ' the box. A null value or a missing row leaves it unchecked.
                cQuery = "select * from proprieta_generali where proprieta = 'STAMPASCONTRINO_BARCODE_IDDOC'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        If rsGenerici.Fields("valore").Value.ToString = "DISABILITATO" Then
                            chkScontrinoBarCodeIdDoc.Checked = False
                        Else
                            chkScontrinoBarCodeIdDoc.Checked = True
                        End If
                    Else
                        chkScontrinoBarCodeIdDoc.Checked = False
                    End If
                Else
                    chkScontrinoBarCodeIdDoc.Checked = False
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali STAMPASCONTRINO_BARCODE_IDDOC" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try

            'UNA RIGA UNA QUANTITA NELLO SCONTRINO
            Try
                ' Same disable-style rule, defaulting to unchecked when the key is absent or null.
                cQuery = "select * from proprieta_generali where proprieta = 'SCONTRINO_UNA_RIGA_UNA_QUANTITA'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        If rsGenerici.Fields("valore").Value.ToString = "DISABILITATO" Then
                            chkScontrinoQtaUnitaria.Checked = False
                        Else
                            chkScontrinoQtaUnitaria.Checked = True
                        End If
                    Else
                        chkScontrinoQtaUnitaria.Checked = False
                    End If
                Else
                    chkScontrinoQtaUnitaria.Checked = False
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali SCONTRINO_UNA_RIGA_UNA_QUANTITA" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try


            'STAMPA CODICE ARTICOLO
            Try
                ' Same disable-style rule as the other receipt print flags.
                cQuery = "select * from proprieta_generali where proprieta = 'PRINT_ART_CODICE'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        If rsGenerici.Fields("valore").Value.ToString = "DISABILITATO" Then
                            chkScontrinoCODART.Checked = False
                        Else
                            chkScontrinoCODART.Checked = True
                        End If
                    Else
                        chkScontrinoCODART.Checked = False
                    End If
                Else
                    chkScontrinoCODART.Checked = False
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali PRINT_ART_CODICE" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try

            'IMPOSTAZIONE CAMBIO IVA
            Try
                ' Cleared first so that calling the loader again does not add the VAT entries a
                ' second time.
                chkListCambioIVA.Items.Clear()
                ' Oracle outer join: every IVA row is returned, and CAMBIO is 1 when the IDIVA, as
                ' text, equals the valore of a CAMBIO_IVA property row, otherwise 0. Matched rows
                ' sort first, then everything by DESCR. Example: a CAMBIO_IVA row with valore '22'
                ' puts the IVA whose IDIVA is 22 at the top, checked. Several CAMBIO_IVA rows can
                ' mark several entries.
                cQuery = "SELECT IVA.IDIVA, IVA.DESCR, DECODE(CAMBIO_IVA.VALORE,NULL,0,1) AS CAMBIO FROM IVA, " & _
                         "(SELECT VALORE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'CAMBIO_IVA') CAMBIO_IVA " & _
                         "WHERE TO_CHAR(IVA.IDIVA) = CAMBIO_IVA.VALORE(+) " & _
                         "ORDER BY DECODE(CAMBIO_IVA.VALORE,NULL,1,0), IVA.DESCR"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                Do Until rsGenerici.EOF
                    ' The second argument of Add is the checked state, so the checked entries in
                    ' the list come straight from the CAMBIO flag of the query.
                    chkListCambioIVA.Items.Add(New clsItemComboStandard(rsGenerici.Fields("IDIVA").Value, rsGenerici.Fields("DESCR").Value.ToString), (rsGenerici.Fields("CAMBIO").Value = 1))
                    rsGenerici.MoveNext()
                Loop
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali cambio iva" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try

            'STAMPA NOME ARTICOLO
            Try
                ' Disable-style key, unchecked when the key is absent or null.
                cQuery = "select * from proprieta_generali where proprieta = 'PRINT_ART_NOME'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        If rsGenerici.Fields("valore").Value.ToString = "DISABILITATO" Then
                            chkScontrinoNOMEART.Checked = False
                        Else
                            chkScontrinoNOMEART.Checked = True
                        End If
                    Else
                        chkScontrinoNOMEART.Checked = False
                    End If
                Else
                    chkScontrinoNOMEART.Checked = False
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali PRINT_ART_NOME" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try

            'STAMPA PROPRIETA ARTICOLO
            Try
                ' Disable-style key, unchecked when the key is absent or null.
                cQuery = "select * from proprieta_generali where proprieta = 'PRINT_ART_PROPRIETA'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        If rsGenerici.Fields("valore").Value.ToString = "DISABILITATO" Then
                            chkScontrinoPROPART.Checked = False
                        Else
                            chkScontrinoPROPART.Checked = True
                        End If
                    Else
                        chkScontrinoPROPART.Checked = False
                    End If
                Else
                    chkScontrinoPROPART.Checked = False
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali PRINT_ART_PROPRIETA" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try


            'STAMPA DESCIRZIONE SCONTO SCONTRINO
            Try
                ' Disable-style key, unchecked when the key is absent or null.
                cQuery = "select * from proprieta_generali where proprieta = 'STAMPASCONTRINO_DESC_SCONTO'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        If rsGenerici.Fields("valore").Value.ToString = "DISABILITATO" Then
                            chkScontrinoDESC_SCONTO.Checked = False
                        Else
                            chkScontrinoDESC_SCONTO.Checked = True
                        End If
                    Else
                        chkScontrinoDESC_SCONTO.Checked = False
                    End If
                Else
                    chkScontrinoDESC_SCONTO.Checked = False
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali STAMPASCONTRINO_DESC_SCONTO" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try

            'PROGRESSIVO NUMERAZIONE CLASSE STAMPA STORNI STESSO TIPO DOC
            Try
                ' Disable-style key, unchecked when the key is absent or null.
                cQuery = "select * from proprieta_generali where proprieta = 'PRINT_PROG_STORNO_STESSO_TIPDOC'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        If rsGenerici.Fields("valore").Value.ToString = "DISABILITATO" Then
                            chkProgStornoStessoTipDoc.Checked = False
                        Else
                            chkProgStornoStessoTipDoc.Checked = True
                        End If
                    Else
                        chkProgStornoStessoTipDoc.Checked = False
                    End If
                Else
                    chkProgStornoStessoTipDoc.Checked = False
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali PRINT_PROG_STORNO_STESSO_TIPDOC" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try

            'OFFLINE MODE
            Try
                ' Enable-style key like the order keys above: only the exact text "ABILITATO"
                ' turns the box on.
                cQuery = "select * from proprieta_generali where proprieta = 'OFFLINE_MODE'"
                rsGenerici = Connection.ExecuteQuery(cQuery)
                If Not rsGenerici.EOF Then
                    If Not rsGenerici.Fields("valore").IsNull Then
                        If rsGenerici.Fields("valore").Value.ToString = "ABILITATO" Then
                            chkOfflineAbilitato.Checked = True
                        Else
                            chkOfflineAbilitato.Checked = False
                        End If
                    Else
                        chkOfflineAbilitato.Checked = False
                    End If
                Else
                    chkOfflineAbilitato.Checked = False
                End If
                rsGenerici.Close()
            Catch ex As Exception
                BoxMsgBox.Message("Errore caricamento impostazioni generali OFFLINE_MODE" & ControlChars.NewLine & _
                                  ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            End Try

        Catch ex As Exception

        End Try

    End Sub


#End Region


#Region "VALUTE"


    ''' <summary>
    ''' Fills three combos from the same valuta rows, ordered by idvaluta. Each combo gets its own
    ''' clsValuta instance for each row. Any error is reported in a message, and can leave the combos
    ''' empty or only partly filled.
    ''' </summary>
    Private Sub InitComboValute()
        ' The combos are cleared outside the Try, so a failed query still leaves them empty rather
        ' than holding the old entries.
        cmbValuta.Items.Clear()
        cmbValutaTipoListino.Items.Clear()
        cmbValutaCambio.Items.Clear()
        Try
            Dim cQuery As String = "select idvaluta, descr, arrotondamento from valuta order by idvaluta"
            Dim rsValute As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQuery)


            Do While Not rsValute.EOF
                ' The same three field values are read again for each combo, and each combo gets a
                ' separate object, so changing an item in one combo does not touch the others.
                cmbValuta.Items.Add(New clsValuta(rsValute.Fields("idvaluta").Value.ToString, rsValute.Fields("descr").Value.ToString, rsValute.Fields("arrotondamento").Value))
                cmbValutaTipoListino.Items.Add(New clsValuta(rsValute.Fields("idvaluta").Value.ToString, rsValute.Fields("descr").Value.ToString, rsValute.Fields("arrotondamento").Value))
                cmbValutaCambio.Items.Add(New clsValuta(rsValute.Fields("idvaluta").Value.ToString, rsValute.Fields("descr").Value.ToString, rsValute.Fields("arrotondamento").Value))
                rsValute.MoveNext()
            Loop
            rsValute.Close()

        Catch ex As Exception
            BoxMsgBox.Message("Errore caricamento valute" & ControlChars.NewLine & _
                              ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try
    End Sub

#End Region


#End Region

#Region "LINGUE SUPPORTATE"

    ''' <summary>
    ''' Loads the language combo and selects the stored default. Unlike the other loaders, the query
    ''' is not inside a Try, so a database error here reaches the caller.
    ''' </summary>
    Private Sub INIT_LINGUE()
        ' Used when the CODICE_LINGUA row is missing or its value is null.
        Dim lin_default As String = "it-IT"
        Dim cQuery As String = "SELECT VALORE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'CODICE_LINGUA'"
        Dim rsLingua As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQuery)
        If Not rsLingua.EOF Then
            If Not rsLingua.Fields("VALORE").IsNull Then lin_default = rsLingua.Fields("VALORE").Value.ToString
        End If
        rsLingua.Close()
        'Riempimento lista lingue supportate 
        cmbLINGUE.Items.Clear()
        ' AllCultures includes neutral cultures such as "it" as well as specific ones such as
        ' "it-IT".
        Dim culture_system() As CultureInfo = CultureInfo.GetCultures(CultureTypes.AllCultures)
        Dim culture As CultureInfo
        For Each culture In culture_system
            Dim cultureCode As String = "(none)"
            Try
                ' CreateSpecificCulture maps a neutral culture to a specific one, so "it" becomes
                ' "it-IT". A neutral culture and its specific culture therefore both add an item
                ' with the same code but different display names. Cultures it cannot map throw and
                ' are skipped by the empty Catch.
                cultureCode = CultureInfo.CreateSpecificCulture(culture.Name).Name
                ' Only an empty code is excluded by this test, which drops the invariant culture,
                ' whose name is empty. The Replace and ToUpper do not change which codes pass.
                If cultureCode.Replace("-", "_").Trim.ToUpper <> "" Then
                    Dim _C As New clsLingua(cultureCode, culture.DisplayName)
                    cmbLINGUE.Items.Add(_C)
                    ' Exact, case-sensitive match against the stored code. Because one code can
                    ' appear several times, the last matching item added stays selected. A stored
                    ' "IT-IT" matches nothing and leaves the combo without a selection.
                    If lin_default = cultureCode Then cmbLINGUE.SelectedItem = _C
                End If

            Catch ex As Exception

            End Try
        Next
        'fine Riempimento lista lingue supportate 
    End Sub

#End Region

#Region "TURNI OCCUPAZIONE"
    ''' <summary>
    ''' Rebuilds the time-slot list from turni_occupazione, ordered by day and start time. Errors
    ''' are reported in a message, leaving whatever rows were added before the failure.
    ''' </summary>
    Private Sub InitTurniOccupazione()
        Dim cQuery As String = ""
        Dim rsTurni As Priradex.Data.IRecordSet = Nothing
        ' Cleared before the Try, so a failed query leaves an empty list.
        lstFasceOrarieOrdini.Items.Clear()
        Try
            cQuery = "select * from turni_occupazione order by week_day, inizio"
            rsTurni = Connection.ExecuteQuery(cQuery)
            Do While Not rsTurni.EOF
                ' The first column is a running number. Count.ToString + 1 is a numeric addition
                ' in VB when one operand is a number: for the first row, "0" + 1 gives 1, and the
                ' item text is "1".
                Dim oItem As New ListViewItem(lstFasceOrarieOrdini.Items.Count.ToString + 1)
                ' The stored week_day number is shown as an Italian day name. Values outside 1..7
                ' show as an empty cell.
                oItem.SubItems.Add(GetItalianDayOfWeekFromOracle(rsTurni.Fields("week_day").Value))
                oItem.SubItems.Add(Format(rsTurni.Fields("inizio").Value, "HH.mm"))
                oItem.SubItems.Add(Format(rsTurni.Fields("fine").Value, "HH.mm"))
                ' Compares the raw start and end values. When the end comes before the start, for
                ' example 22.00 to 02.00, the slot is marked as ending the next day. Otherwise the
                ' extra column gets an empty string, which keeps the subitem columns aligned.
                If rsTurni.Fields("fine").Value < rsTurni.Fields("inizio").Value Then
                    oItem.SubItems.Add("...del giorno dopo...")
                Else
                    oItem.SubItems.Add("")
                End If
                ' Only a stored 1 shows "SI"; every other value shows "NO".
                oItem.SubItems.Add(IIf(rsTurni.Fields("prenotabile").Value = 1, "SI", "NO"))
                lstFasceOrarieOrdini.Items.Add(oItem)


                rsTurni.MoveNext()
            Loop
            rsTurni.Close()
        Catch ex As Exception
            BoxMsgBox.Message("Errore caricamento turni occupazione" & ControlChars.NewLine & _
                              ex.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try
    End Sub

    ''' <summary>
    ''' Maps 1 to Lunedi through 7 to Domenica, so 1 is Monday. Any other number returns an empty
    ''' string.
    ''' </summary>
    Private Function GetItalianDayOfWeekFromOracle(ByVal nDay As Long) As String
        Dim dayItalian As String = ""
        Select Case nDay
            Case 1
                dayItalian = "Lunedi"
            Case 2
                dayItalian = "Martedi"
            Case 3
                dayItalian = "Mercoledi"
            Case 4
                dayItalian = "Giovedi"
            Case 5
                dayItalian = "Venerdi"
            Case 6
                dayItalian = "Sabato"
            Case 7
                dayItalian = "Domenica"
        End Select
        Return dayItalian
    End Function

    ''' <summary>
    ''' Reverse lookup by display text through the cmbTurnoG items, returning the matching item's
    ''' Id. Returns 0 when no item text equals cDay, so a round trip with the function above only
    ''' works if those item texts match the names it returns.
    ''' </summary>
    Private Function GetItalianDayOfWeekToOracle(ByVal cDay As String) As Long
        Dim nDayWeek As Long = 0
        ' Stops at the first match, so with duplicate texts the first item's Id wins.
        For Each _c As clsItemComboStandard In cmbTurnoG.Items
            If _c.Text = cDay Then
                nDayWeek = _c.Id
                Exit For
            End If
        Next
        Return nDayWeek
    End Function

    Private Sub SaveTurniOccupazione()

    End Sub

    ''' <summary>
    ''' The selection is passed through ItemTurno rather than the backing field, so each click also
    ''' refreshes the edit area. Clicking where no item is selected clears it.
    ''' </summary>
    Private Sub lstFasceOrarieOrdini_Click(sender As Object, e As EventArgs) Handles lstFasceOrarieOrdini.Click
        If lstFasceOrarieOrdini.SelectedItems.Count > 0 Then
            Me.ItemTurno = lstFasceOrarieOrdini.SelectedItems(0)
        Else
            Me.ItemTurno = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Wraps oItemTurno so that each assignment updates the edit area as a side effect. Setting the
    ''' same item again still calls InitOpenEditTurno.
    ''' </summary>
    Private Property ItemTurno As ListViewItem
        Get
            Return oItemTurno
        End Get
        Set(value As ListViewItem)
            oItemTurno = value
            ' Nothing means no row is chosen: editing is turned off and the help label goes back
            ' to the text inviting the user to add or change slots.
            If oItemTurno Is Nothing Then
                DisableEditTurno()
                lblHelpTurni.Text = "Inserire nuovi turni o modificare quelli esistenti."
            Else
                InitOpenEditTurno()
            End If
        End Set
    End Property

#End Region

End Class
