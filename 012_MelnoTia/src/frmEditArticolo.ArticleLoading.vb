' Fills the article-edit form's controls from the current Articolo and provides the property-model
' helpers used by the properties grid. InitFormArticolo sets LoadingArticolo for its whole run,
' copies article fields into text boxes, check boxes and combos (matching combo items by id), and
' hands prices to InitPrezziDaSelezione, stock to Articolo.GetGiacenza, models to AssignModello
' and codes to UsrCodArt. It also writes back into the article, rebuilding TipoGiacenza from the
' stock check box. GetPropertiesWithoutModelli caches its result in oModelloVuoto behind the
' lCheckModelloVuoto flag. The grid event handlers expand the model grid the first time the user
' reaches it.
Imports System.Data.SqlClient
Imports ClassiArticolo.ClassiArticoli
Imports ClassiAnagrafica.ClassiAnagrafica
Imports ClasseOperatore.OperatoreClass
Imports LIBRERIA = libMultiCalendLISTINO
Imports IO = System.IO
Imports Priradex.Data
Imports ClassiInterfaccia


Partial Public Class frmEditArticolo
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' lCopy sends an unsaved article (IdArticolo 0) down the existing-article path, and only in
    ''' that case are ListiniArticoloCopy used for prices. CodiceArticoloPerTipoCodice is only
    ''' passed on to UsrCodArt.SetUsrCodArt.
    ''' </summary>
    Private Sub InitFormArticolo(Optional ByVal lCopy As Boolean = False, Optional ByVal CodiceArticoloPerTipoCodice As String = "", Optional ByVal ListiniArticoloCopy As Collection = Nothing)
        ' Collects elapsed time per phase under a label. Entries are added with Add, so each label
        ' may appear only once per call; the same label twice would raise ArgumentException. No
        ' branch combination here adds a label twice.
        Dim oColTimeSpan As New Dictionary(Of String, TimeSpan)
        Dim oInitTime As DateTime = DateTime.Now
        Dim oStartTime As DateTime = DateTime.Now

        ' Reset to False only at the very end. An exception that escapes before then, for example
        ' from the uncaught combo or stock code below, leaves it True.
        LoadingArticolo = True

        lOldFlagGiacenza = False
        oOldTipoCausaleCarico = Nothing
        oOldTipoCausaleScarico = Nothing

        ' Enabled only for a saved article that has discount codes. The timer starts only when at
        ' least one of those codes is enabled.
        btnCodiciSconto.Enabled = Articolo IsNot Nothing AndAlso Articolo.IdArticolo > 0 AndAlso ExistCodiciScontoCodificati()
        If btnCodiciSconto.Enabled AndAlso ExistAlmenoUnCodiceScontoAbilitato() Then
            TimerCodiciSconto.Start()
        End If

        ' Saved articles, and copies of unsaved ones, take this branch. A copy gets its fields
        ' from Articolo but its prices from ListiniArticoloCopy.
        If Articolo.IdArticolo > 0 Or lCopy = True Then

            ' A copy that is not yet saved has no id, so the bill-of-materials button stays
            ' disabled for it.
            btnDistintaBase.Enabled = Articolo.IdArticolo > 0

            ' Each Try here swallows its error. A failing field leaves its control as it was, and
            ' loading goes on with the next field.
            Try
                txtDESCR.Text = Articolo.Descr
                txtNOME.Text = Articolo.Nome
            Catch ex As Exception

            End Try

            Try
                ' Matching is by IdCategoria, not object identity. If no item has that id, the
                ' combo keeps whatever it had selected before.
                If Articolo.Categoria Is Nothing Then
                    cmbCATEGORIA.SelectedItem = Nothing
                Else
                    'Cerco ed abbino
                    For Each oItem As clsCategoriaArticolo In cmbCATEGORIA.Items
                        If oItem.IdCategoria = Articolo.Categoria.IdCategoria Then
                            cmbCATEGORIA.SelectedItem = oItem
                            Exit For
                        End If
                    Next
                End If

            Catch ex As Exception

            End Try

            Try
                ' The scale check box starts hidden, disabled and unchecked. Both branches of
                ' oItem.Bilancia below do the same thing, so whenever the article's UDM is found
                ' in the list, the box is shown and enabled, and it is checked only if
                ' FlagBilancia is set.
                chkBilancia.Enabled = False
                chkBilancia.Visible = False
                chkBilancia.Checked = False
                If Articolo.Udm IsNot Nothing Then
                    For Each oItem As clsUDM In cmbUDM.Items
                        If oItem.IdUdm = Articolo.Udm.IdUdm Then
                            cmbUDM.SelectedItem = oItem

                            If oItem.Bilancia Then
                                chkBilancia.Enabled = True
                                chkBilancia.Visible = True
                                If Articolo.FlagBilancia Then
                                    chkBilancia.Checked = True
                                End If
                                Exit For
                            Else
                                chkBilancia.Enabled = True
                                chkBilancia.Visible = True
                                If Articolo.FlagBilancia Then
                                    chkBilancia.Checked = True
                                End If
                                Exit For
                            End If
                        End If
                    Next
                End If

            Catch ex As Exception

            End Try
            Try
                If Articolo.ScalaUdm IsNot Nothing Then
                    For Each oItem As clsScalaUDM In cmbSCALA_UDM.Items
                        ' Needs both the UDM id and the scale value to match. This reads
                        ' Articolo.Udm, so when Udm is Nothing the lookup raises and the Catch
                        ' leaves the selection unchanged.
                        If oItem.IdUdm = Articolo.Udm.IdUdm And oItem.ScalaUdm = Articolo.ScalaUdm.ScalaUdm Then
                            cmbSCALA_UDM.SelectedItem = oItem
                            Exit For
                        End If
                    Next
                End If

            Catch ex As Exception

            End Try

            txtQtaConfezione.Number = Articolo.QtaConfezione

            'Gestione TIPO Giacenza
            cmbCarico.SelectedItem = Nothing
            cmbScarico.SelectedItem = Nothing
            ' lOldFlagGiacenza and the oOld causale fields remember the values as loaded. The
            ' causali are looked up only when the stock type is manageable, so with stock off both
            ' stay Nothing.
            If Articolo.TipoGiacenza IsNot Nothing Then

                chkGIACENZA.Checked = Articolo.TipoGiacenza.Gestibile
                lOldFlagGiacenza = Articolo.TipoGiacenza.Gestibile

                oOldTipoCausaleCarico = Nothing
                oOldTipoCausaleScarico = Nothing

                chkFLAG_SERIALE.Checked = Articolo.Serializzabile
                chkFLAG_SERIALE.Enabled = True
                chkEntrataAutomaticaGiacenzaNegativa.Enabled = True
                TrackBarPrecisione.Enabled = True
                txtQtaScortaMinima.Enabled = True
                txtQtaScortaMassima.Enabled = True
                If Articolo.TipoGiacenza.Gestibile = True Then

                    For Each oItem As clsTipoCausale In cmbCarico.Items
                        If oItem.IdTipoCausale = Articolo.TipoCausaleEnt.IdTipoCausale Then
                            cmbCarico.SelectedItem = oItem
                            oOldTipoCausaleCarico = oItem
                            Exit For
                        End If
                    Next

                    For Each oItem As clsTipoCausale In cmbScarico.Items
                        If oItem.IdTipoCausale = Articolo.TipoCausaleUsc.IdTipoCausale Then
                            cmbScarico.SelectedItem = oItem
                            oOldTipoCausaleScarico = oItem
                            Exit For
                        End If
                    Next
                End If

            Else
                ' Without a stock type, stock is shown as off. The precision and minimum/maximum
                ' stock controls are disabled and the precision is reset to 0.
                chkGIACENZA.Checked = False

                chkFLAG_SERIALE.Checked = False
                chkEntrataAutomaticaGiacenzaNegativa.Checked = False

                txtGiacenza.Number = 0
                TrackBarPrecisione.Enabled = False
                txtQtaScortaMinima.Enabled = False
                txtQtaScortaMassima.Enabled = False

                TrackBarPrecisione.Value = 0
                lOldFlagGiacenza = False

                oOldTipoCausaleCarico = Nothing
                oOldTipoCausaleScarico = Nothing
            End If
            ' Rebuilds the stock type from the check box: 1 when checked, 0 otherwise. From here
            ' on Articolo.TipoGiacenza is never Nothing, which the Gestibile test further down
            ' relies on.
            Articolo.TipoGiacenza = New clsTipoGiacenza(IIf(chkGIACENZA.Checked, 1, 0), Connection)

            'Disabilito txtGiacenza
            txtGiacenza.Enabled = False
            txtBarCode.BackColor = System.Drawing.Color.WhiteSmoke

            ' These four stock controls follow the stock check box exactly.
            btnGiacenza.Enabled = chkGIACENZA.Checked
            cmbCarico.Enabled = chkGIACENZA.Checked
            cmbScarico.Enabled = chkGIACENZA.Checked
            btnParametriGiacenza.Enabled = chkGIACENZA.Checked

            chkVendibile.Checked = Articolo.Vendibile


            ' Assigning a value outside the TrackBar's Minimum to Maximum range raises
            ' ArgumentOutOfRangeException, and nothing here catches it. CambiaPrecisione then
            ' applies the new precision.
            TrackBarPrecisione.Value = Articolo.Decimali
            CambiaPrecisione()

            ' Cleared first so a previous article's image is not kept as the original when the
            ' current one has none.
            oOriginalImage = Nothing

            If Articolo.Image IsNot Nothing Then
                pctARTICOLO.Image = Articolo.Image
                oOriginalImage = Articolo.Image
            End If

            ' Only ever sets the box. When PrezzoVariabile is False, chkVariabile keeps whatever
            ' state it already had.
            If Articolo.PrezzoVariabile = True Then
                chkVariabile.Checked = True
            End If
            oColTimeSpan.Add("InitFormArticolo FASE 1", DateTime.Now - oStartTime)
            oStartTime = DateTime.Now

            ' Component costs are computed only for a stock-managed article whose unload causale
            ' has Scarico.Tipo "C". The totals are passed as nTotLordoComponenti and
            ' nTotNettoComponenti.
            If Articolo.TipoGiacenza.Gestibile AndAlso Articolo.TipoCausaleUsc IsNot Nothing AndAlso Articolo.TipoCausaleUsc.Scarico.Tipo = "C" Then
                CalcCostiComponenti(nTotLordoComponenti, nTotNettoComponenti)
            End If

            If Articolo.IdArticolo > 0 Then
                ' Price lists are loaded from the database only when none are in memory. The Count
                ' read that follows needs LoadListiniArticolo to leave a non-Nothing collection.
                If Articolo.ListiniArticolo Is Nothing OrElse Articolo.ListiniArticolo.Count = 0 Then
                    Articolo.LoadListiniArticolo(True)
                    oColTimeSpan.Add("LoadListiniArticolo", DateTime.Now - oStartTime)
                    oStartTime = DateTime.Now
                End If


                ' Both branches make the same call, so the number of price lists does not change
                ' how prices are initialised.
                If Articolo.ListiniArticolo.Count > 0 Then
                    InitPrezziDaSelezione(Nothing)
                Else
                    InitPrezziDaSelezione(Nothing)
                End If
                oColTimeSpan.Add("InitPrezziDaSelezione", DateTime.Now - oStartTime)
                oStartTime = DateTime.Now
            Else
                ' For a copy, the copied price lists go into the price grid and the unit quantity
                ' starts at 1.
                If lCopy = True Then
                    InitPrezziDaSelezione(ListiniArticoloCopy)
                Else
                    InitPrezziDaSelezione(Nothing)
                End If
                oColTimeSpan.Add("InitPrezziDaSelezione", DateTime.Now - oStartTime)
                oStartTime = DateTime.Now
                txtQtaUnitaria.Number = 1
            End If

            If articolo.ValoreBollato = True Then
                chkValoreBollato.Checked = True
            Else
                chkValoreBollato.Checked = False
            End If

            ' Only the value 1 checks the box; 0 or any other value clears it.
            If articolo.ArrotondamentoCent = 1 Then
                chkArrotonda5cent.Checked = True
            Else
                chkArrotonda5cent.Checked = False
            End If

            ' A barcode made only of spaces is shown as empty text; any other barcode is shown
            ' untrimmed.
            If articolo.BarCode.Trim = "" Then
                txtBarCode.Text = ""
            Else
                txtBarCode.Text = articolo.BarCode
            End If

            ' With coupons off, the percentage and value are zeroed and locked, so stale numbers
            ' from another article do not stay visible.
            If articolo.EmettereCouponInScontrino Then
                chkCouponArticolo.Checked = True
                NumericUpDownCoupon.Value = articolo.PercCouponInScontrino
                txtValCoupon.Number = articolo.ValCouponInScontrino
                NumericUpDownCoupon.Enabled = True
                txtValCoupon.Enabled = True
            Else
                chkCouponArticolo.Checked = False
                NumericUpDownCoupon.Enabled = False
                txtValCoupon.Enabled = False
                NumericUpDownCoupon.Value = 0
                txtValCoupon.Number = 0
            End If
            oColTimeSpan.Add("InitFormArticolo FASE 2", DateTime.Now - oStartTime)
            oStartTime = DateTime.Now

        Else

            'Per Nuovo Articolo
            If Articolo.TipoGiacenza.Gestibile AndAlso Articolo.TipoCausaleUsc IsNot Nothing AndAlso Articolo.TipoCausaleUsc.Scarico.Tipo = "C" Then
                ' On this path TipoGiacenza has not been rebuilt from the check box, so the new
                ' article must already carry a stock type for this test.
                CalcCostiComponenti(nTotLordoComponenti, nTotNettoComponenti)
            End If

            InitPrezziDaSelezione(Nothing)
            oColTimeSpan.Add("InitPrezziDaSelezione", DateTime.Now - oStartTime)
            oStartTime = DateTime.Now

            ' A new article has no id yet, so the bill-of-materials button is off.
            btnDistintaBase.Enabled = False
            txtQtaUnitaria.Number = 1 'OCCHIO: In insert cerca necessariamente 1 come valore della qta
            chkValoreBollato.Checked = False 'articolo è nuovo allora metto a False per non esserci problemi
            chkArrotonda5cent.Checked = False
        End If

        'Inserisco la print
        cmbPrint.SelectedIndex = 0
        ' Index 0 is the default. For example, if IdPrintArticolo is 3 and no item has IdPrint 3,
        ' the first entry stays selected.
        For Each oItem As clsItemPrint In cmbPrint.Items
            If oItem.IdPrint = Articolo.IdPrintArticolo Then
                cmbPrint.SelectedItem = oItem
                Exit For
            End If
        Next

        oColTimeSpan.Add("IdPrint", DateTime.Now - oStartTime)
        oStartTime = DateTime.Now

        If chkGIACENZA.Checked Then
            ' Stock quantity is read only when stock is managed. Otherwise txtGiacenza keeps its
            ' current number, which is 0 on the path with no stock type.
            txtGiacenza.Number = Articolo.GetGiacenza
        End If

        oColTimeSpan.Add("chkGIACENZA", DateTime.Now - oStartTime)
        oStartTime = DateTime.Now
        AssignModello()

        oColTimeSpan.Add("AssignModello", DateTime.Now - oStartTime)
        oStartTime = DateTime.Now

        'DBNull è stato sostituito a -99 perchè l'Enum è stato settato con -99 (TuttoRido) in corrispondeza di DBNull
        chkViewDibaVendita.Checked = Articolo.ViewDibaInVendita
        ' When the view-in-sale box is unchecked, the combo is disabled and the item with Id -99
        ' is selected whatever ModProponiMenu holds. If no item has the sought id, the selection
        ' is left as it was.
        Dim nModProponiMenu As Long = -99
        If chkViewDibaVendita.Checked Then
            cmbProponiMenu.Enabled = True
            nModProponiMenu = Articolo.ModProponiMenu
        Else
            cmbProponiMenu.Enabled = False
        End If
        For Each oItem As clsItemComboStandard In cmbProponiMenu.Items
            If oItem.Id = nModProponiMenu Then
                cmbProponiMenu.SelectedItem = oItem
                Exit For
            End If
        Next
        chkProtect.Checked = Articolo.ProtezioneLogin

        chkEntrataAutomaticaGiacenzaNegativa.Checked = Articolo.EntrataAutomaticaGiacenzaNegativa

        oColTimeSpan.Add("Altri Checks", DateTime.Now - oStartTime)
        oStartTime = DateTime.Now

        Try
            ' Article codes are filled only when the form is not being opened from a price-list
            ' detail, and any error there is swallowed.
            If lOpeningDettaglioListino = False Then
                UsrCodArt.SetUsrCodArt(oConnection, Articolo, True, CodiceArticoloPerTipoCodice)

                oColTimeSpan.Add("SetUsrCodArt", DateTime.Now - oStartTime)
                oStartTime = DateTime.Now
            End If
        Catch ex As Exception

        End Try
        ' Checked only with stock on and either the article flag or the general property set. When
        ' the general property is on, the box is locked. For example, with the general property on
        ' and stock off, the box is unchecked and disabled.
        chkScaricoImmediato.Checked = chkGIACENZA.Checked AndAlso (oArticolo.ScaricoImmediato OrElse lProprietaGeneraliScaricoImmediato)
        If lProprietaGeneraliScaricoImmediato Then
            chkScaricoImmediato.Enabled = False
        Else
            chkScaricoImmediato.Enabled = True
        End If

        ' The TimeSpan is split into whole days, hours and minutes, and seconds are dropped. For
        ' example, 1.05:30:45 shows 1, 5 and 30. A value outside a NumericUpDown's range would
        ' raise an uncaught exception.
        numRiordinoGG.Value = oArticolo.TempoRiordino.Days
        numRiordinoHH.Value = oArticolo.TempoRiordino.Hours
        numRiordinoMI.Value = oArticolo.TempoRiordino.Minutes
        txtQtaScortaMinima.Number = oArticolo.QtaScortaMinima
        txtQtaScortaMassima.Number = oArticolo.QtaScortaMassima

        btnVarianti.ModArticoloVariantiEdit = oArticolo.ModVariantiEdit

        LoadingArticolo = False

        oColTimeSpan.Add("Fine InitFormArticolo", DateTime.Now - oStartTime)
        oColTimeSpan.Add("Fine InitFormArticolo FINE", DateTime.Now - oInitTime)
        oStartTime = DateTime.Now

    End Sub

    ''' <summary>
    ''' Delegates to Articolo. With no article, the getter returns Nothing and the setter does
    ''' nothing.
    ''' </summary>
    Private Property Modello As clsModelloProprieta
        Get
            If Articolo IsNot Nothing Then
                Return Articolo.Modello
            Else
                Return Nothing
            End If
        End Get
        Set(value As clsModelloProprieta)
            If Articolo IsNot Nothing Then
                Articolo.Modello = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The queries run only while lCheckModelloVuoto is False, and the flag is set before them, so
    ''' a failing query is not retried. Any saved model with idmodello &lt;&gt; 0 means no empty
    ''' model is built. Otherwise, if at least one property name exists, a model holding all
    ''' properties is built. The returned oModelloVuoto stays Nothing unless it is set.
    ''' </summary>
    Private Function GetPropertiesWithoutModelli() As clsModelloProprieta
        If lCheckModelloVuoto = False Then
            lCheckModelloVuoto = True
            Try
                Dim sSql As String

                sSql = "select nvl(count(*),0) as numero from nomi_modelli_articoli where idmodello <> 0"
                Dim oRs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSql)
                Dim LanciaProprietaltre As Boolean = True
                ' nvl turns a NULL count into 0. A non-zero count of real models disables the
                ' all-properties model.
                If oRs.EOF = False AndAlso Not oRs.Fields("numero").Value = 0 Then
                    LanciaProprietaltre = False
                End If
                oRs.Close()
                If LanciaProprietaltre Then
                    sSql = "select nvl(count(*),0) as numero from nomi_proprieta_articoli"
                    oRs = oConnection.ExecuteQuery(sSql)
                    If oRs.EOF = False AndAlso Not oRs.Fields("numero").Value = 0 Then
                        oModelloVuoto = New clsModelloProprieta("ARTICOLI", oConnection)
                        oModelloVuoto.LoadModelloTutteLeProprieta()
                    End If
                    oRs.Close()
                End If

            Catch ex As Exception

            End Try
        End If
        Return oModelloVuoto
    End Function

    ''' <summary>
    ''' Builds the property object for the current article and IdProprieta, reading the article's
    ''' stored row first. On any error the result is Nothing.
    ''' </summary>
    Private Function GetProprietaValoreModelloVuoto(ByVal IdProprieta As Long) As clsProprietaBase
        Dim oProp As clsProprietaBase = Nothing
        Try
            Dim sSql As String
            sSql = "select * from proprieta_articoli where idarticolo = " & Articolo.IdArticolo.ToString & " and idproprieta = " & IdProprieta.ToString
            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sSql)

            ' Both branches build the same object. With a stored value, the id is taken from the
            ' row, which the WHERE clause makes equal to IdProprieta. With no row or a NULL value,
            ' the parameter is used.
            If oRs.EOF = False AndAlso Not oRs.Fields("valore").IsNull Then
                'Proprieta già valorizzata
                oProp = New clsProprietaBase("PROPRIETA_ARTICOLI", "IDARTICOLO", Articolo.IdArticolo, New clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", CType(oRs.Fields("idproprieta").Value, Long), oConnection), oConnection)
            Else
                'Proprieta senza valore
                oProp = New clsProprietaBase("PROPRIETA_ARTICOLI", "IDARTICOLO", Articolo.IdArticolo, New ClassiArticolo.ClassiArticoli.clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", IdProprieta, oConnection), oConnection)
            End If
            oRs.Close()

        Catch ex As Exception

        End Try

        Return oProp
    End Function

    ''' <summary>
    ''' Moving the mouse over a cell of the model grid expands it through ShowGridModelloLong, but
    ''' only while lGridPropertiesExpanded is False.
    ''' </summary>
    Private Sub CaptureMouseCellMoveOnGridProprieta(ByVal oCel As ClassiInterfaccia.clsCell, ByVal e As MouseEventArgs) Handles GridModello.MouseCellMove
        If lGridPropertiesExpanded = False Then
            ShowGridModelloLong()
        End If
    End Sub

    ''' <summary>
    ''' Focusing a cell's control expands the model grid under the same flag check as the mouse-move
    ''' handler.
    ''' </summary>
    Private Sub CellControlFocused(ByVal oCel As ClassiInterfaccia.clsCell, ByVal e As System.EventArgs) Handles GridModello.CellControlFocused
        If lGridPropertiesExpanded = False Then
            ShowGridModelloLong()
        End If
    End Sub

End Class
