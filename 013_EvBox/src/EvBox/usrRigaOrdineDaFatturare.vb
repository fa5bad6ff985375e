' Shows one aggregated invoice row from clsRigaDaFatturareAccorpata as quantity, description,
' amount and discount labels, and lets the user select it or open it. A single click on a label
' toggles either quantity-only or whole-row selection, which recolours the labels and raises the
' selection events. A double click clears both selections, then raises the event for the label
' that was hit. The control subscribes to the row's RigheChanged so the labels are redrawn
' whenever the row's contents change, and the shared connection supplies the currency symbol for
' every redraw.
Imports HardwareInterfaces
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli
Imports Priradex.Data

Namespace EvBox
''' <summary>
''' Whenever a row is assigned, its Articolo and that article's ScalaUdm must be set, because
''' AssegnaValoriControlli reads them without checks.
''' </summary>
Public Class usrRigaOrdineDaFatturare

    '****************************************************************
    'Eventi relativi alla Qta
    '****************************************************************
    Public Delegate Sub QtaClickedEventHandler(ByVal oUsrRigaOrdineDaFatturare As usrRigaOrdineDaFatturare)
    ''' <summary>
    ''' Raised only by a double click on lblQta, after both selection flags have been cleared.
    ''' </summary>
    Public Event QtaClicked As QtaClickedEventHandler
    '
    Public Delegate Sub QtaScontataClickedEventHandler(ByVal oUsrRigaOrdineDaFatturare As usrRigaOrdineDaFatturare)
    Public Event QtaScontataClicked As QtaScontataClickedEventHandler
    '
    Public Delegate Sub ArticoloClickedEventHandler(ByVal oUsrRigaOrdineDaFatturare As usrRigaOrdineDaFatturare)
    Public Event ArticoloClicked As ArticoloClickedEventHandler
    '
    Public Delegate Sub ImportoClickedEventHandler(ByVal oUsrRigaOrdineDaFatturare As usrRigaOrdineDaFatturare)
    Public Event ImportoClicked As ImportoClickedEventHandler
    '
    Public Delegate Sub SelectedChangeEventHandler(ByVal oUsrRigaOrdineDaFatturare As usrRigaOrdineDaFatturare)
    ''' <summary>
    ''' Raised by every set of SelectedRiga or SelectedQta, even when the value does not change, and
    ''' always after the more specific event.
    ''' </summary>
    Public Event SelectedChange As SelectedChangeEventHandler
    '
    Public Delegate Sub SelectedQtaChangedEventHandler(ByVal oUsrRigaOrdineDaFatturare As usrRigaOrdineDaFatturare)
    Public Event SelectedQtaChanged As SelectedQtaChangedEventHandler
    '
    Public Delegate Sub SelectedRigaChangedEventHandler(ByVal oUsrRigaOrdineDaFatturare As usrRigaOrdineDaFatturare)
    Public Event SelectedRigaChanged As SelectedRigaChangedEventHandler
    '
    Private oConnection As IConnection = Nothing
    '
    Private WithEvents oRigaAccorpata As clsRigaDaFatturareAccorpata = Nothing
    '
    Private lInFattura As Boolean = False
    ''' <summary>
    ''' lSelectedRiga and lSelectedQta never stay true together: each setter clears the other field
    ''' directly, without raising the other property's events.
    ''' </summary>
    Private lSelectedRiga As Boolean = False
    Private lSelectedQta As Boolean = False
    '
    Private baseColorSelected As Color = Color.DarkOrange
    ''' <summary>
    ''' Selection is shown only through BackColor, switching between this colour and
    ''' baseColorSelected.
    ''' </summary>
    Private baseColorNormal As Color = Color.WhiteSmoke
    '
    Public Sub New(ByVal Connection As IConnection,
                   ByVal RigaAccorpata As clsRigaDaFatturareAccorpata)

        MyBase.New()

        ' Chiamata richiesta da Progettazione Windows Form.
        Me.InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()
        Me.Connection = Connection
        ' Connection must be assigned before RigaAccorpata, because the row setter renders the
        ' labels at once and the currency symbol is read through the connection.
        Me.RigaAccorpata = RigaAccorpata
        ' The label events can only be wired after InitializeComponent, because the labels exist
        ' only from that point.
        Me.InitHandlerLabelClick()

    End Sub


    Private Sub InitHandlerLabelClick()

        AddHandler Me.lblQta.DoubleClick, AddressOf Me.CaptureLabelDoubleClick
        AddHandler Me.lblArticolo.DoubleClick, AddressOf Me.CaptureLabelDoubleClick
        AddHandler Me.lblImporto.DoubleClick, AddressOf Me.CaptureLabelDoubleClick

        AddHandler Me.lblQta.Click, AddressOf Me.CaptureLabelClick
        AddHandler Me.lblArticolo.Click, AddressOf Me.CaptureLabelClick
        AddHandler Me.lblImporto.Click, AddressOf Me.CaptureLabelClick

    End Sub

    Private Sub CaptureLabelClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            ' Label names are compared in upper case. lblArticolo and lblImporto both toggle
            ' whole-row selection, while lblQta toggles quantity-only selection. A sender that is
            ' not a Label makes CType throw, and the error is shown in a critical message box.
            Select Case CType(sender, Label).Name.ToUpper
                Case "LBLQTA"
                    Me.SelectedQta = Not Me.SelectedQta
                Case "LBLARTICOLO"
                    Me.SelectedRiga = Not Me.SelectedRiga
                Case "LBLIMPORTO"
                    Me.SelectedRiga = Not Me.SelectedRiga
                Case Else
                    Exit Sub
            End Select

        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
        End Try

    End Sub


    Private Sub CaptureLabelDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            Dim oLabel As Label = CType(sender, Label)

            ' Each of these two sets raises its own changed event and SelectedChange, so the
            ' SelectedChange handlers run twice before QtaClicked, ArticoloClicked or
            ' ImportoClicked. The double-clicked row ends up unselected.
            Me.SelectedRiga = False
            Me.SelectedQta = False

            Select Case oLabel.Name.ToUpper
                Case "LBLQTA"
                    RaiseEvent QtaClicked(Me)
                    Exit Sub
                Case "LBLARTICOLO"
                    RaiseEvent ArticoloClicked(Me)
                    Exit Sub
                Case "LBLIMPORTO"
                    RaiseEvent ImportoClicked(Me)
                    Exit Sub
                Case Else
                    Exit Sub
            End Select

        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)

        End Try

    End Sub

    Public Property SelectedRiga() As Boolean
        Get
            Return Me.lSelectedRiga
        End Get
        Set(ByVal value As Boolean)

            Me.lSelectedRiga = value

            ' Row selection overrides quantity selection, and when the row is selected all three
            ' labels are highlighted together.
            Me.lSelectedQta = False

            If Me.lSelectedRiga = True Then

                Me.lblQta.BackColor = Me.baseColorSelected
                Me.lblArticolo.BackColor = Me.baseColorSelected
                Me.lblImporto.BackColor = Me.baseColorSelected

            Else

                Me.lblQta.BackColor = Me.baseColorNormal
                Me.lblArticolo.BackColor = Me.baseColorNormal
                Me.lblImporto.BackColor = Me.baseColorNormal

            End If


            ' These events fire on every assignment, including deselection, so listeners must read
            ' SelectedRiga to learn the new state.
            RaiseEvent SelectedRigaChanged(Me)
            RaiseEvent SelectedChange(Me)

        End Set
    End Property

    Public Property SelectedQta() As Boolean
        Get
            Return Me.lSelectedQta
        End Get
        Set(ByVal value As Boolean)

            Me.lSelectedQta = value

            Me.lSelectedRiga = False

            If Me.lSelectedQta = True Then

                Me.lblQta.BackColor = Me.baseColorSelected

            Else

                Me.lblQta.BackColor = Me.baseColorNormal

            End If

            ' Quantity selection only ever highlights lblQta, so the other two labels are reset
            ' regardless of the value.
            Me.lblArticolo.BackColor = Me.baseColorNormal
            Me.lblImporto.BackColor = Me.baseColorNormal

            RaiseEvent SelectedQtaChanged(Me)
            RaiseEvent SelectedChange(Me)

        End Set
    End Property

    Public Property InFattura() As Boolean
        Get
            Return Me.lInFattura
        End Get
        Set(ByVal value As Boolean)
            ' The flag is only stored, and nothing in this control reads it.
            Me.lInFattura = value
        End Set
    End Property

    Public Property Connection() As IConnection
        Get
            Return Me.oConnection
        End Get
        Set(ByVal value As IConnection)
            Me.oConnection = value
        End Set
    End Property

    Public Property RigaAccorpata() As clsRigaDaFatturareAccorpata
        Get
            Return Me.oRigaAccorpata
        End Get
        Set(ByVal value As clsRigaDaFatturareAccorpata)

            ' Unhooking the previous row first stops its RigheChanged from redrawing this control
            ' after the swap. The labels are redrawn even if the same instance is assigned again,
            ' and assigning Nothing shows the placeholder values.
            If Me.oRigaAccorpata IsNot Nothing Then Me.RemoveHandlerRigaAccorpata(Me.oRigaAccorpata)
            Me.oRigaAccorpata = value
            If Me.oRigaAccorpata IsNot Nothing Then Me.AddHandlerRigaAccorpata(Me.oRigaAccorpata)

            Me.AssegnaValoriControlli()

        End Set
    End Property

    Public ReadOnly Property Articolo() As clsArticolo
        Get

            ' Returns Nothing instead of throwing when no row is assigned.
            Try
                Return Me.oRigaAccorpata.Articolo

            Catch ex As Exception

                Return Nothing

            End Try

        End Get
    End Property

    Public ReadOnly Property Qta() As Decimal
        Get

            ' Qta, QtaScontata and Importo have no guard and require a row to be assigned.
            Return Me.RigaAccorpata.Qta

        End Get
    End Property

    Public ReadOnly Property QtaScontata() As Decimal
        Get

            Return Me.RigaAccorpata.QtaScontata

        End Get
    End Property

    Public ReadOnly Property Importo() As Decimal
        Get

            Return Me.RigaAccorpata.Importo

        End Get
    End Property

    Private Sub AddHandlerRigaAccorpata(ByVal oRiga As clsRigaDaFatturareAccorpata)

        AddHandler oRiga.RigheChanged, AddressOf Me.CaptureRigheAccorpataRigheChanged

    End Sub

    Private Sub RemoveHandlerRigaAccorpata(ByVal oRiga As clsRigaDaFatturareAccorpata)

        RemoveHandler oRiga.RigheChanged, AddressOf Me.CaptureRigheAccorpataRigheChanged

    End Sub

    Private Sub CaptureRigheAccorpataRigheChanged(ByVal oRiga As clsRigaDaFatturareAccorpata)

        ' Keeps the labels in step with the row whenever its component rows change.
        Me.AssegnaValoriControlli()

    End Sub

    Public Sub AssegnaValoriControlli()


        If Me.RigaAccorpata IsNot Nothing Then

            ' A unit with sigla "NR" shows the bare number, and every other unit appends its sigla
            ' after a space. Decimali chooses between an integer format and a fixed-decimals
            ' format.
            If Me.oRigaAccorpata.Articolo.ScalaUdm.Sigla = "NR" Then

                If Me.oRigaAccorpata.Articolo.Decimali = 0 Then

                    Me.lblQta.Text _
                        = Format(Me.Qta, "#,##0")

                Else

                    ' For n of 1 or more, "0".PadRight(n, "0"c) yields n zeros. For example,
                    ' Decimali 3 gives "#,##0.000", and a Qta of 1234.5 is shown as "1,234.500"
                    ' under a culture that uses comma grouping.
                    Me.lblQta.Text _
                        = Format(Me.Qta, "#,##0." & "0".PadRight(CInt(Me.oRigaAccorpata.Articolo.Decimali), "0"c))

                End If

            Else

                If Me.oRigaAccorpata.Articolo.Decimali = 0 Then

                    Me.lblQta.Text _
                        = Format(Me.Qta, "#,##0") & " " & Me.oRigaAccorpata.Articolo.ScalaUdm.Sigla

                Else

                    Me.lblQta.Text _
                        = Format(Me.Qta, "#,##0." & "0".PadRight(CInt(Me.oRigaAccorpata.Articolo.Decimali), "0"c)) & " " & Me.oRigaAccorpata.Articolo.ScalaUdm.Sigla

                End If

            End If

            Me.lblArticolo.Text _
                = Me.oRigaAccorpata.Descr

            ' The amount always shows two decimals, followed by the default currency symbol, which
            ' is fetched through the connection on each redraw.
            Me.lblImporto.Text _
                = Format(Me.Importo, "#,##0.00") & " " & clsValuta.GetValutaDefault(Me.oConnection).Simbolo

            ' When RigheDocumento is Nothing, the total stays 0, so lblSconto is hidden and its text cleared.
            Dim nScontoTotale As Decimal = 0
            ' Only strictly positive ValSconto values are added up. Lines whose Riga is Nothing
            ' are skipped, as are zero or negative discounts.
            If Me.oRigaAccorpata.RigheDocumento IsNot Nothing Then

                For Each oRigaDaFatturarePrincipale As clsRigaPrincipaleDaFatturare In Me.oRigaAccorpata.RigheDocumento

                    If oRigaDaFatturarePrincipale.Riga IsNot Nothing Then


                        If oRigaDaFatturarePrincipale.Riga.ValSconto > 0 Then

                            nScontoTotale += oRigaDaFatturarePrincipale.Riga.ValSconto

                        End If

                    End If
                Next
            End If

            If nScontoTotale > 0 Then

                ' The total is shown negated. For example, discounts of 5.00 and 2.50 give "-7.50"
                ' followed by the currency symbol.
                Me.lblSconto.Text _
                    = Format(-nScontoTotale, "#,##0.00") & " " & clsValuta.GetValutaDefault(Me.oConnection).Simbolo

                Me.lblSconto.Visible = True
                ' fa vedere se si sovrappone al nome
                ' occhio a quello che si sovrappone, nella 
                ' formattazione del componente
                Me.lblSconto.BringToFront()
            Else
                Me.lblSconto.Visible = False
                Me.lblSconto.Text = ""
            End If
        Else

            ' With no row assigned, zero placeholders are shown. The discount text is still filled
            ' in, but the label stays hidden.
            Me.lblQta.Text _
                = Format(0, "#,##0")

            Me.lblArticolo.Text _
                = ""

            Me.lblImporto.Text _
                = Format(0, "#,##0.00") & " " & clsValuta.GetValutaDefault(Me.oConnection).Simbolo

            Me.lblSconto.Text _
                = Format(0, "#,##0.00") & " " & clsValuta.GetValutaDefault(Me.oConnection).Simbolo

            Me.lblSconto.Visible = False

        End If


    End Sub

End Class
End Namespace
