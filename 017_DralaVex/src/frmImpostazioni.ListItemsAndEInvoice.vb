' Adds a set of small helper classes to the settings form and a button handler that walks the user
' through a chain of menus for electronic invoicing setup. The first menu either opens the base
' configuration dialog or picks one of two module families: QR code capture or registry/shipping
' data checks. For a family, a second menu lists its rows from the database, with an entry for
' installing new module files. Picking an existing row leads to a third menu that deletes its rows
' in one transaction or runs the module's own setup. The first choice, kept in cTipoConf, steers
' every later branch.
Imports Priradex.Data
Imports ClassiInterfaccia.Controls
Imports System.Collections.Generic
Imports System.Text

Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli

Imports libPrintDocuments
Imports libPrintDocuments.clsPrintDocuments
Imports System.Drawing.Printing
Imports ClassiInterfaccia
Imports ClassiAnagrafica

Imports System.IO
Imports CyreRix


Partial Public Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Holds mail sending settings for one document type, starting as empty strings, zero and
    ''' false; ToString returns Descr so an instance shows its description when listed in a control.
    ''' </summary>
    Private Class clsTipDocSendMail
        Public IdTipDoc As Long = 0
        Public Descr As String = ""
        Public Mittente As String = ""
        Public Destinatari As String = ""
        Public Smtp As String = ""
        Public Porta As Long = 0
        Public User As String = ""
        Public Password As String = ""
        Public UseDeafultCredentials As Boolean = False
        Public EnableSsl As Boolean = False
        ''' <summary>
        ''' Defaults to delivery over the network through the configured SMTP server.
        ''' </summary>
        Public DeliveryMethod As Net.Mail.SmtpDeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network
        Public Sub New(ByVal IdTipDoc As Long, ByVal Descr As String)
            Me.IdTipDoc = IdTipDoc
            Me.Descr = Descr
        End Sub
        Public Overrides Function ToString() As String
            ToString = Descr
        End Function
    End Class

    ''' <summary>
    ''' Pairs a language code with its description; ToString returns Descr, so list controls display
    ''' the description while Codice stays available on the selected item.
    ''' </summary>
    Private Class clsLingua

        Public Codice As String = ""
        Public Descr As String = ""

        ''' <summary>
        ''' Leaves Codice and Descr as the empty strings set by their initializers.
        ''' </summary>
        Sub New()

        End Sub

        Sub New(ByVal cCodice As String, ByVal cDescr As String)
            Codice = cCodice
            Descr = cDescr
        End Sub

        Public Overrides Function ToString() As String

            Return Descr

        End Function


    End Class

    ''' <summary>
    ''' List view row that carries a time band price list object together with its order and the id
    ''' of the cover article, so the selected row gives back the full band rather than only its
    ''' text.
    ''' </summary>
    Private Class clsListViewItemFasciaTipoListino
        Inherits System.Windows.Forms.ListViewItem

        Private oFasciaTipoListino As clsFasciaOrariaTipoListino = Nothing
        Private nOrder As Long = 0
        Private nIdArticoloCoperto As Long = 0

        Public Sub New(ByVal FasciaTipoListino As clsFasciaOrariaTipoListino, ByVal nOrder As Long, ByVal IdArticoloCoperto As Long, ByVal Connection As IConnection)
            oFasciaTipoListino = FasciaTipoListino
            Me.nOrder = nOrder
            ' The visible text is the band's start time as hours and minutes with a dot, e.g. 8:30
            ' shows as "08.30".
            Me.Text = Format(oFasciaTipoListino.Inizio, "HH.mm")
            nIdArticoloCoperto = IdArticoloCoperto
            ' The article is loaded and attached to the band only for an id above zero; with zero
            ' or a negative id the band's Articolo is left as it was.
            If IdArticoloCoperto > 0 Then oFasciaTipoListino.Articolo = New clsArticolo(IdArticoloCoperto, Connection)
        End Sub

        Public Property Fascia() As clsFasciaOrariaTipoListino
            Get
                Return oFasciaTipoListino
            End Get
            Set(ByVal value As clsFasciaOrariaTipoListino)
                oFasciaTipoListino = value
            End Set
        End Property

        Public Property Order() As Long
            Get
                Return nOrder
            End Get
            Set(ByVal value As Long)
                nOrder = value
            End Set
        End Property

        Public Property IdArticoloCoperto() As Long
            Get
                Return nIdArticoloCoperto
            End Get
            Set(ByVal value As Long)
                ' Setting the id afterwards stores the number only; the band's Articolo is not
                ' reloaded from it.
                nIdArticoloCoperto = value
            End Set
        End Property

    End Class

    Private Sub btnConfigFatturaElettronica_Click(sender As Object, e As EventArgs) Handles btnConfigFatturaElettronica.Click

        Dim oColl As Collection = New Collection
        oColl.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Configurazioni Fatturazione Elettronica", "CONFIG_BASE"))
        oColl.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Cattura QRCode", "CAPTURE"))
        oColl.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Controllo Dati Anagrafici e/o spedizione", "CHECK"))
        oColl.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "_ABORT_"))

        Dim nRes As Object
        ' The menu returns the result key of the chosen option as an Object, and it is compared
        ' with the string keys below.
        nRes = BoxMsgBox.MessageMenuFreeResult("Selezionare il tipo di configurazione", "", oColl, True, New Font("Tahoma", 12, FontStyle.Bold))

        ' The first choice is copied here because nRes is reused for the answers of the later
        ' menus.
        Dim cTipoConf As String = nRes
        Dim sSql As System.Text.StringBuilder
        Dim oRs As IRecordSet
        Dim cCodice As String = ""
        If nRes = "_ABORT_" Then
            Return
        ElseIf nRes = "CONFIG_BASE" Then
            Dim theFrmEFConfig As New frmEFConfig(Connection)
            theFrmEFConfig.ShowDialog()
            theFrmEFConfig.Close()
            theFrmEFConfig.Dispose()
            Return
        End If
        ' The second menu always starts with the abort and add entries, followed by one entry per
        ' stored module.
        oColl = New Collection
        oColl.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "_ABORT_"))
        oColl.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Aggiungi", "_ADD_"))

        sSql = New System.Text.StringBuilder
        If cTipoConf = "CONFIG_BASE" Then
        ElseIf cTipoConf = "CAPTURE" Then
            sSql.Append("SELECT * FROM FUNZIONI_QRCODE_ANAGRAFICA ORDER BY DESCR")
        ElseIf cTipoConf = "CHECK" Then
            sSql.Append("SELECT * FROM FUNZIONI_CHECK_ANAGRAFICA ORDER BY DESCR")
        End If

        oRs = Connection.ExecuteQuery(sSql.ToString)
        While Not oRs.EOF
            ' Each row is shown by DESCR and returns its CODICE, so a row choice yields the module
            ' code rather than its text.
            oColl.Add(New frmBoxMenu.BoxMsgBoxOptionMenu(oRs.Fields("DESCR").Value.ToString, oRs.Fields("CODICE").Value.ToString))
            oRs.MoveNext()
        End While
        oRs.Close()

        nRes = BoxMsgBox.MessageMenuFreeResult(cTipoConf, "", oColl, True, New Font("Tahoma", 12, FontStyle.Bold))
        If nRes = "_ABORT_" Then Return
        If nRes = "_ADD_" Then
            Try
                Dim cFile As String = ""
                ' The main file is picked alone; further files are asked for separately.
                OpenFileDialog.Multiselect = False
                If OpenFileDialog.ShowDialog = DialogResult.OK Then
                    cFile = OpenFileDialog.FileName
                    If IO.File.Exists(cFile) Then
                        Dim cFiles() As String = Nothing
                        Dim lRes As Boolean = False
                        ' Extra files are optional: cFiles stays Nothing if the user answers No or
                        ' cancels the second dialog.
                        If BoxMsgBox.Message("Aggiungere altri files ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                            OpenFileDialog.Multiselect = True
                            If OpenFileDialog.ShowDialog = DialogResult.OK Then
                                cFiles = OpenFileDialog.FileNames
                            End If
                            ' Restored so the shared dialog starts in single selection the next
                            ' time it is opened.
                            OpenFileDialog.Multiselect = False
                        End If
                        If cTipoConf = "CAPTURE" Then
                            ' Both families receive the main file plus any extra files; only the
                            ' collector method differs, and its boolean result picks the success
                            ' or error message.
                            lRes = clsFunzioniCheckAnagraficaCollector.SetupDllQRCODE(Connection, cFile, cFiles, False)
                            If lRes = True Then
                                BoxMsgBox.Message("Installazione avvenuta correttamente.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                            Else
                                BoxMsgBox.Message("Errore durante l'installazione.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                            End If
                        ElseIf cTipoConf = "CHECK" Then
                            lRes = clsFunzioniCheckAnagraficaCollector.SetupDll(Connection, cFile, cFiles, False)
                            If lRes = True Then
                                BoxMsgBox.Message("Installazione avvenuta correttamente.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                            Else
                                BoxMsgBox.Message("Errore durante l'installazione.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Any exception from the dialogs or the install is shown with its message instead
                ' of leaving the handler.
                BoxMsgBox.Message("Errore durante l'installazione." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
            End Try
        Else
            Dim cDescr As String = ""
            ' Any answer other than abort or add is the CODICE of a listed row.
            cCodice = nRes
            sSql = New System.Text.StringBuilder
            If cTipoConf = "CAPTURE" Then
                sSql.Append("SELECT * FROM FUNZIONI_QRCODE_ANAGRAFICA WHERE CODICE = :pCODICE")
            ElseIf cTipoConf = "CHECK" Then
                sSql.Append("SELECT * FROM FUNZIONI_CHECK_ANAGRAFICA WHERE CODICE = :pCODICE")
            End If
            ' Looks up the chosen row by its code with a bound parameter; when no row matches,
            ' cDescr stays empty.
            oRs = Connection.ExecuteQuery(sSql.ToString, New clsParameters(":pCODICE", cCodice))
            If Not oRs.EOF Then
                cDescr = oRs.Fields("DESCR").Value.ToString
            End If
            oRs.Close()
            oColl = New Collection
            oColl.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "_ABORT_"))
            oColl.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Elimina", "_DELETE_"))
            oColl.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Configura", "_CONFIG_"))
            nRes = BoxMsgBox.MessageMenuFreeResult(cTipoConf, "", oColl, True, New Font("Tahoma", 12, FontStyle.Bold))
            If nRes = "_ABORT_" Then
                Return
            ElseIf nRes = "_DELETE_" Then
                ' The two deletes share one transaction: the rows of the _DLL table for this code
                ' go first, then the main row, and a failure in either rolls both back.
                Connection.BeginTransaction()
                Try
                    If cTipoConf = "CAPTURE" Then
                        sSql = New System.Text.StringBuilder
                        sSql.Append("DELETE FROM FUNZIONI_QRCODE_ANAGRAFICA_DLL WHERE CODICE = :pCODICE")
                        Connection.ExecuteNonQuery(sSql.ToString, New clsParameters(":pCODICE", cCodice), False)
                        sSql = New System.Text.StringBuilder
                        sSql.Append("DELETE FROM FUNZIONI_QRCODE_ANAGRAFICA WHERE CODICE = :pCODICE")
                        Connection.ExecuteNonQuery(sSql.ToString, New clsParameters(":pCODICE", cCodice), False)
                    ElseIf cTipoConf = "CHECK" Then
                        sSql = New System.Text.StringBuilder
                        sSql.Append("DELETE FROM FUNZIONI_CHECK_ANAGRAFICA_DLL WHERE CODICE = :pCODICE")
                        Connection.ExecuteNonQuery(sSql.ToString, New clsParameters(":pCODICE", cCodice), False)
                        sSql = New System.Text.StringBuilder
                        sSql.Append("DELETE FROM FUNZIONI_CHECK_ANAGRAFICA WHERE CODICE = :pCODICE")
                        Connection.ExecuteNonQuery(sSql.ToString, New clsParameters(":pCODICE", cCodice), False)
                    End If

                    Connection.EndTransaction()
                    BoxMsgBox.MessageInfo("Eliminazione terminata con successo.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                Catch ex As Exception
                    ' After rollback the user sees a failure notice without the exception text.
                    Connection.RollBack()
                    BoxMsgBox.MessageExclamation("Eliminazione NON Avvenuta.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                End Try
            ElseIf nRes = "_CONFIG_" Then
                If cTipoConf = "CAPTURE" Then
                    Try
                        ' The collector is already asked for this code, yet each module is still
                        ' matched on Codice before its setup runs.
                        Dim oColl2 As SortedList = clsFunzioniCheckAnagraficaCollector.GetModulesQRCode(cCodice)
                        If oColl2.Count > 0 Then
                            Dim oEnum As IDictionaryEnumerator = oColl2.GetEnumerator
                            While oEnum.MoveNext
                                Dim oDict As DictionaryEntry = oEnum.Current
                                Dim oFunc As ClassiAnagrafica.ICaptureQrCodeAnagrafica = oDict.Value
                                ' The module's setup result selects the message, so a matching
                                ' module reports success or failure for every match.
                                If oFunc.Codice = cCodice Then
                                    If oFunc.ExecuteOnSetup(oConnection, False) = True Then
                                        BoxMsgBox.MessageInfo("Configurazione terminata con successo.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                                    Else
                                        BoxMsgBox.MessageExclamation("Errore durante la configurazione.", MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                                    End If
                                End If
                            End While
                        End If
                    Catch ex As Exception
                        BoxMsgBox.MessageExclamation("Errore durante la configurazione." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                    End Try
                ElseIf cTipoConf = "CHECK" Then
                    Try
                        ' All check modules are requested with no filter, and the loop keeps only
                        ' those whose Codice equals the chosen code.
                        Dim oColl2 As SortedList = clsFunzioniCheckAnagraficaCollector.GetModulesPerTipo(Nothing, Nothing)
                        If oColl2.Count > 0 Then
                            Dim oEnum As IDictionaryEnumerator = oColl2.GetEnumerator
                            While oEnum.MoveNext
                                Dim oDict As DictionaryEntry = oEnum.Current
                                Dim oFunc As ClassiAnagrafica.ICheckDatiAnagrafici = oDict.Value
                                If oFunc.Codice = cCodice Then
                                    ' The setup result is not checked here, so for checks the user
                                    ' only hears about it when an exception is thrown.
                                    oFunc.ExecuteOnSetup(oConnection, False)
                                End If
                            End While
                        End If
                    Catch ex As Exception
                        ' Exceptions from loading modules or from their setup are reported with
                        ' their message and end the handler.
                        BoxMsgBox.MessageExclamation("Errore durante la configurazione." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                    End Try
                End If

            End If

        End If

    End Sub

End Class
