' Event handlers for the form that edits workstation records, plus three small item classes used
' to show objects in lists. Most handlers either push a control's value into the shared
' oPostazione object or enable and clear dependent controls. Each of these first checks that the
' source control is Enabled, so a change made while the control is disabled is not written back.
' The database handlers use the shared oConnection: deleting a station, and clearing its version
' rows so it updates again. Reloading is left to LoadPostazioniProprieta and InitPostazioni.
Imports Priradex.Data
Imports ClassiInterfaccia


Partial Public Class frmPostazioni
    Inherits frmBase


    ''' <summary>
    ''' Pairs a ClientReferenceMode with the text shown in cmbTipoIdentificativo. Because ToString
    ''' returns Descr, the combo shows the text, and the handlers cast SelectedItem back to this
    ''' class to read TipoId. Field initializers run before the constructor body, so the "Nessuno"
    ''' and NoReference defaults are always replaced by the arguments.
    ''' </summary>
    Private Class clsTipoIdPostazione


        Public TipoId As ClientPC.ClientReferenceMode = ClientPC.ClientReferenceMode.NoReference
        Public Descr As String = "Nessuno"

        Public Sub New(ByVal TipoId As ClientPC.ClientReferenceMode, ByVal Descr As String)
            Me.TipoId = TipoId
            Me.Descr = Descr
        End Sub

        Public Overrides Function ToString() As String

            Return Me.Descr

        End Function

    End Class

    ''' <summary>
    ''' Holds an id, a description and a PC value for a list entry; ToString returns Descr, so a
    ''' list displays only the description.
    ''' </summary>
    Private Class clsCassaCinema

        Public IdCassa As Long = 0
        Public Descr As String = ""
        Public Pc As String = ""

        Public Sub New(ByVal IdCassa As Long, ByVal Descr As String, ByVal Pc As String)

            Me.IdCassa = IdCassa
            Me.Descr = Descr
            Me.Pc = Pc

        End Sub

        Public Overrides Function ToString() As String

            Return Me.Descr

        End Function

    End Class

    ''' <summary>
    ''' A ListViewItem that carries any object and shows it through that object's ToString.
    ''' ObjectRef must not be Nothing, or ToString throws a NullReferenceException.
    ''' </summary>
    Private Class clsItemChecklist

        Inherits ListViewItem

        Public ObjectRef As Object

        Public Sub New(ByVal ObjectRef As Object)
            Me.ObjectRef = ObjectRef
        End Sub

        Public Overrides Function ToString() As String
            Return Me.ObjectRef.ToString
        End Function

    End Class

    ''' <summary>
    ''' Changing the selected entry reloads properties with False; btnLoadDefault_Click makes the
    ''' same call with True.
    ''' </summary>
    Private Sub cmbCASSE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCASSE.SelectedIndexChanged
        LoadPostazioniProprieta(False)
    End Sub

    Private Sub txtDESCR_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDESCR.GotFocus
        Me.txtDESCR.SelectAll()
    End Sub

    ''' <summary>
    ''' Copies the description into oPostazione on every keystroke, so the object always matches the
    ''' box. The Enabled check stops text loaded into a disabled box from being written back.
    ''' </summary>
    Private Sub txtDESCR_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDESCR.TextChanged

        If Me.txtDESCR.Enabled Then
            If Not Me.oPostazione Is Nothing Then
                Me.oPostazione.SetDescr(Me.txtDESCR.Text)
            End If
        End If

    End Sub

    Private Sub txtIDSecurity_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIDSecurity.GotFocus
        Me.txtIDSecurity.SelectAll()
    End Sub

    Private Sub txtIDSecurity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIDSecurity.TextChanged

        If Me.txtDESCR.Enabled Then
            If Not Me.oPostazione Is Nothing Then
                Me.oPostazione.SetClientReferenceString(Me.txtIDSecurity.Text)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The cast requires every item in cmbTipoIdentificativo to be a clsTipoIdPostazione. Another
    ''' item type would throw here.
    ''' </summary>
    Private Sub cmbTipoIdentificativo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTipoIdentificativo.SelectedIndexChanged

        If Me.cmbTipoIdentificativo.Enabled Then
            If Not Me.oPostazione Is Nothing And Not Me.cmbTipoIdentificativo.SelectedItem Is Nothing Then
                Me.oPostazione.TypeClientRefMode = CType(Me.cmbTipoIdentificativo.SelectedItem, clsTipoIdPostazione).TipoId
            End If
        End If

    End Sub
  
    ''' <summary>
    ''' Undo is delegated wholly to InitPostazioni, the same call btnDelete_Click makes after a
    ''' successful delete.
    ''' </summary>
    Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click

        Me.InitPostazioni()

    End Sub

    ''' <summary>
    ''' The form always closes with OK, whatever was edited.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If Not Me.oPostazione Is Nothing Then


            ' A station is deleted only if no document references it. For example, a count of 3
            ' gives lCanBeDeleted = False and only shows the message, while a count of 0 deletes
            ' the rows. If there is no row or the count is null, lCanBeDeleted stays True.
            Try
                Dim sSql As String
                'Se ci sono documenti associati a questa postazione non posso eliminarla
                sSql = "select count(*) as numero from documenti where idpostazione = " & Me.oPostazione.ClientID.ToString

                Dim oRS As IRecordSet
                oRS = Me.oConnection.ExecuteQuery(sSql)

                Dim lCanBeDeleted As Boolean = True

                If Not oRS.EOF Then
                    If Not oRS.Fields("numero").IsNull Then
                        lCanBeDeleted = (oRS.Fields("numero").Value = 0)
                    End If
                End If
                oRS.Close()

                If lCanBeDeleted = False Then
                    BoxMsgBox.Message("Impossibile eliminare questa postazione perchè ha già emesso documenti.", MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)
                Else

                    ' The tastiere_postazioni rows for the station are removed before the station
                    ' row itself, so no keyboard row is left pointing at a deleted station.
                    sSql = "delete from tastiere_postazioni where idpostazione = " & Me.oPostazione.ClientID.ToString
                    Me.oConnection.ExecuteNonQuery(sSql, False)

                    sSql = "delete from postazioni where idpostazione =  " & Me.oPostazione.ClientID.ToString
                    Me.oConnection.ExecuteNonQuery(sSql, False)

                    ' Both deletes become permanent only with this explicit commit. InitPostazioni
                    ' then reloads the form from the database.
                    Me.oConnection.ExecuteNonQuery("commit", False)

                    Me.InitPostazioni()

                End If
            Catch ex As Exception
                ' Any exception in the block, including one from the count query, shows the full
                ' exception text and then issues a rollback, so a half-finished delete is undone.
                BoxMsgBox.Message("Errore durante il salvataggio" & ControlChars.CrLf & ex.ToString, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
                Me.oConnection.ExecuteNonQuery("rollback", False)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Checking the session box forces the login box on. Unchecking it leaves the login box as it
    ''' is.
    ''' </summary>
    Private Sub chkSESSIONE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSESSIONE.CheckedChanged
        If Me.chkSESSIONE.Checked Then
            Me.chkLOGIN.Checked = True
        End If
    End Sub

#Region "GESTIONE DELLA PROPRIETA' DI MOVIMENTO DI TRASFERIMENTO DEI POSTI DELLE POSTAZIONI"

    Private Sub radioTIPO_CASSA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioTIPO_CASSA.CheckedChanged

    End Sub

    Private Sub radioTIPO_ORDINE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioTIPO_ORDINE.CheckedChanged

    End Sub

    Private Sub radioTIPO_FATTURA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioTIPO_FATTURA.CheckedChanged

    End Sub

    ''' <summary>
    ''' lFirstActivation makes the form center itself on the first activation only. Later
    ''' activations do not move a window the user has placed.
    ''' </summary>
    Private Sub frmPostazioni_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Me.lFirstActivation = False Then
            Me.lFirstActivation = True
            Me.CenterToScreen()
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Reads the identifier of the current machine or user for the chosen reference mode and puts
    ''' it in txtIDSecurity. Setting that Text raises txtIDSecurity_TextChanged, which may pass the
    ''' value on to oPostazione. A mode not listed in the Select leaves the box empty.
    ''' </summary>
    Private Sub btnCaptureIdSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCaptureIdSecurity.Click

        Dim sIdSecurity As String = ""

        Dim oClientPC As New ClientPC(Me.oConnection)

        ' If the combo is disabled or nothing is selected, the box is left unchanged.
        If Me.cmbTipoIdentificativo.Enabled And Not Me.cmbTipoIdentificativo.SelectedItem Is Nothing Then

            Select Case CType(Me.cmbTipoIdentificativo.SelectedItem, clsTipoIdPostazione).TipoId
                Case ClientPC.ClientReferenceMode.NoReference
                    sIdSecurity = ""
                Case ClientPC.ClientReferenceMode.MachineName
                    sIdSecurity = System.Environment.MachineName
                Case ClientPC.ClientReferenceMode.HardDiskSerialNumber
                    sIdSecurity = oClientPC.GetHardDiskSerialNumber
                Case ClientPC.ClientReferenceMode.NetworkIPAddress
                    sIdSecurity = oClientPC.GetIPAddress
                Case ClientPC.ClientReferenceMode.NetworkMacAddress
                    sIdSecurity = oClientPC.GetMacAddress
                Case ClientPC.ClientReferenceMode.UserName
                    sIdSecurity = System.Environment.UserName
            End Select

            Me.txtIDSecurity.Text = sIdSecurity

        End If


    End Sub


    ''' <summary>
    ''' Both radio handlers set the same state: the payment list is editable only in the "checked"
    ''' mode. Whichever radio raises its event, the outcome is the same.
    ''' </summary>
    Private Sub radioMODPAG_ALL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioMODPAG_ALL.CheckedChanged
        Me.CheckedListBoxModPag.Enabled = Not Me.radioMODPAG_ALL.Checked
    End Sub

    Private Sub radioMODPAG_CHECKED_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioMODPAG_CHECKED.CheckedChanged
        Me.CheckedListBoxModPag.Enabled = Me.radioMODPAG_CHECKED.Checked
    End Sub

    Private Sub btnLoadDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadDefault.Click

        Me.LoadPostazioniProprieta(True)

    End Sub

    ''' <summary>
    ''' When the document type is enabled, its printer combo follows the checkbox. A disabled
    ''' checkbox leaves the combo as it is.
    ''' </summary>
    Private Sub chkTipDocSCONTRINO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTipDocSCONTRINO.CheckedChanged
        If Me.chkTipDocSCONTRINO.Enabled Then
            Me.cmbPrinterSCONTRINO.Enabled = Me.chkTipDocSCONTRINO.Checked
        End If
    End Sub

    ''' <summary>
    ''' Turning the receipt type off also disables its printer, prefincato, blackmark and double
    ''' options. Their checked values are kept.
    ''' </summary>
    Private Sub chkTipDocRICEVUTA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTipDocRICEVUTA.CheckedChanged
        If Me.chkTipDocRICEVUTA.Enabled Then
            Me.cmbPrinterRICEVUTA.Enabled = Me.chkTipDocRICEVUTA.Checked
            Me.chkTipDocRICEVUTA_Prefincato.Enabled = Me.chkTipDocRICEVUTA.Checked
            Me.chkTipDocRICEVUTA_Blackmark.Enabled = Me.chkTipDocRICEVUTA.Checked
            Me.chkTipDocRICEVUTA_DOUBLE.Enabled = Me.chkTipDocRICEVUTA.Checked
        End If
    End Sub

    Private Sub chkTipDocFATTURA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTipDocFATTURA.CheckedChanged
        If Me.chkTipDocFATTURA.Enabled Then
            Me.cmbPrinterFATTURA.Enabled = Me.chkTipDocFATTURA.Checked
            Me.chkTipDocFATTURA_Prefincato.Enabled = Me.chkTipDocFATTURA.Checked
            Me.chkTipDocFATTURA_Blackmark.Enabled = Me.chkTipDocFATTURA.Checked
            Me.chkTipDocFATTURA_Double.Enabled = Me.chkTipDocFATTURA.Checked
        End If
    End Sub

    Private Sub chkTipDocORDINE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTipDocORDINE.CheckedChanged
        If Me.chkTipDocORDINE.Enabled Then
            Me.cmbPrinterORDINI.Enabled = Me.chkTipDocORDINE.Checked
        End If
    End Sub

    Private Sub chkTipDocORDINE_RIEPILOGO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTipDocORDINE_RIEPILOGO.CheckedChanged
        If Me.chkTipDocORDINE_RIEPILOGO.Enabled Then
            Me.cmbPrinterORDINI_RIEPILOGO.Enabled = Me.chkTipDocORDINE_RIEPILOGO.Checked
        End If
    End Sub

    ''' <summary>
    ''' Only a name that is not blank after trimming replaces txtIDSecurity. Cancel or a blank
    ''' selection keeps the current value. The dialog is closed and disposed in every case.
    ''' </summary>
    Private Sub btnNomiIIS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNomiIIS.Click

        Dim oFrm As New frmISSStringIdRequest(Me.oConnection)

        If oFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then

            If Not oFrm.NameSelected.Trim = "" Then

                Me.txtIDSecurity.Text = oFrm.NameSelected


            End If

        End If

        oFrm.Close()
        oFrm.Dispose()


    End Sub

    Private Sub TrackBarOPACITY_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarOPACITY.ValueChanged
        ' For example, a value of 80 shows as "80 %".
        Me.lblOpacity.Text = Me.TrackBarOPACITY.Value.ToString & " %"
    End Sub

    ''' <summary>
    ''' Prefincato is allowed only together with blackmark, so clearing blackmark also clears
    ''' prefincato. Checking prefincato does not check blackmark.
    ''' </summary>
    Private Sub chkTipDocRICEVUTA_Blackmark_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTipDocRICEVUTA_Blackmark.CheckedChanged
        If Me.chkTipDocRICEVUTA_Blackmark.Enabled Then
            If Me.chkTipDocRICEVUTA_Blackmark.Checked = False Then
                Me.chkTipDocRICEVUTA_Prefincato.Checked = False
            End If
        End If
    End Sub

    Private Sub chkTipDocFATTURA_Blackmark_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTipDocFATTURA_Blackmark.CheckedChanged
        If Me.chkTipDocFATTURA_Blackmark.Enabled Then
            If Me.chkTipDocFATTURA_Blackmark.Checked = False Then
                Me.chkTipDocFATTURA_Prefincato.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' The credit-note and goods-return options exclude each other. Clearing the other box raises
    ''' its handler, but that handler acts only when its box is checked, so the two handlers do not
    ''' loop.
    ''' </summary>
    Private Sub chkStornoEMETTI_NOTA_DI_CREDITO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStornoEMETTI_NOTA_DI_CREDITO.CheckedChanged
        If Me.chkStornoEMETTI_NOTA_DI_CREDITO.Enabled Then
            If Me.chkStornoEMETTI_NOTA_DI_CREDITO.Checked Then
                Me.chkSTORNO_EMETTI_RESO_MERCE.Checked = False
            End If
        End If
    End Sub

    Private Sub chkSTORNO_EMETTI_RESO_MERCE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSTORNO_EMETTI_RESO_MERCE.CheckedChanged
        If Me.chkSTORNO_EMETTI_RESO_MERCE.Enabled Then
            If Me.chkSTORNO_EMETTI_RESO_MERCE.Checked Then
                Me.chkStornoEMETTI_NOTA_DI_CREDITO.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills in a default connection string only when the text box is empty and the selected item's
    ''' Id matches. For example, choosing "BADGEREADER_COM" with an empty box inserts the serial
    ''' settings, and any existing text is kept. A selected item that is not a clsItemComboStandard
    ''' makes the cast throw, and the empty Catch ignores it.
    ''' </summary>
    Private Sub cmbBadgeReaderCassa_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbBadgeReaderCassa.SelectedIndexChanged
        If Me.cmbBadgeReaderCassa.Enabled AndAlso Me.txtBadgeReaderCassa.Enabled Then
            If Me.txtBadgeReaderCassa.Text = "" Then
                If Not Me.cmbBadgeReaderCassa.SelectedItem Is Nothing Then
                    Try
                        Dim sConn As String = CType(Me.cmbBadgeReaderCassa.SelectedItem, clsItemComboStandard).Id.ToString

                        If sConn = "BADGEREADER_COM" Then
                            Me.txtBadgeReaderCassa.Text = "COM=3;BAUDRATE=19200;PARITY=NONE;STOPBITS=ONE;DATABITS=8;START_SENTINEL=;;;END_SENTINEL=?"
                        End If

                    Catch ex As Exception

                    End Try
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as the badge reader: "COM=6" is written only into an empty box, and only for
    ''' the "AVIATOR_7000" Id.
    ''' </summary>
    Private Sub cmbBilancia_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbBilancia.SelectedIndexChanged
        If Me.cmbBilancia.Enabled AndAlso Me.txtBilancia.Enabled Then
            If Me.txtBilancia.Text = "" Then
                If Not Me.cmbBilancia.SelectedItem Is Nothing Then
                    Try
                        Dim sConn As String = CType(Me.cmbBilancia.SelectedItem, clsItemComboStandard).Id.ToString

                        If sConn = "AVIATOR_7000" Then
                            Me.txtBilancia.Text = "COM=6"
                        End If

                    Catch ex As Exception

                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern: the serial settings are written only into an empty box, and only for the
    ''' "IBM_CASH_DRAWER" Id.
    ''' </summary>
    Private Sub cmbCashDrawer_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbCashDrawer.SelectedIndexChanged
        If Me.cmbCashDrawer.Enabled AndAlso Me.txtCashDrawer.Enabled Then
            If Me.txtCashDrawer.Text = "" Then
                If Not Me.cmbCashDrawer.SelectedItem Is Nothing Then
                    Try
                        Dim sConn As String = CType(Me.cmbCashDrawer.SelectedItem, clsItemComboStandard).Id.ToString

                        If sConn = "IBM_CASH_DRAWER" Then
                            Me.txtCashDrawer.Text = "COM=4;BAUDRATE=9600;PARITY=NONE;STOPBITS=ONE;DATABITS=8;"
                        End If

                    Catch ex As Exception

                    End Try
                End If
            End If
        End If
    End Sub

#Region "Reset Aggiornamenti Restore"

    ''' <summary>
    ''' Deletes the selected station's rows in versione_postazioni through a bound parameter. A
    ''' ClientID of 0 or less is skipped. cmbCASSE items must be ClientPC, and any failure,
    ''' including a bad cast, is ignored without a message.
    ''' </summary>
    Private Sub btnResetUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetUpdates.Click
        If Not Me.cmbCASSE.SelectedItem Is Nothing Then
            Try
                Dim oCassa As ClientPC = CType(Me.cmbCASSE.SelectedItem, ClientPC)
                If oCassa.ClientID > 0 Then
                    Dim sSql As String = "delete from versione_postazioni where idpostazione = :pIDPOSTAZIONE"
                    Me.oConnection.ExecuteNonQuery(sSql, New Priradex.Data.clsParameters(":pIDPOSTAZIONE", oCassa.ClientID), True)
                    BoxMsgBox.Message("La postazione verrà aggiornata al prossimo riavvio dell'applicazione.", _
                           MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)
                End If

            Catch allEx As Exception

            End Try
        End If
    End Sub

#End Region

End Class
