' A control that shows one cinema code with its description as a checkbox title, plus an
' expandable checked list of articles, a combo of ticket types and an optional group number.
' Articles come from the EVOLUTION connection and ticket types from the CINEMA connection. Both
' are loaded once into shared SortedLists that every instance reuses until the Reset methods clear
' them. The constructor fills the list and the combo. AssignArticoli then ticks the articles
' linked to Codice, and ListaChecked, IdTipoBigl and CodiceGruppo read back what the user chose.
Imports Priradex.Data

Public Class usrArticoliChecker


    ''' <summary>
    ''' Shared caches keyed by id and filled on first use, so later instances skip the database
    ''' until a Reset call clears them.
    ''' </summary>
    Public Shared ListaArticoli As New SortedList
    Public Shared ListaTipoBiglietto As New SortedList

    Private cCodice As String = ""
    Private cDescrizione As String = ""
    Private nIdTipoBigl As Int64 = 0
    ''' <summary>
    ''' Collapsed height; btnExpand_Click switches between this and 350.
    ''' </summary>
    Private Const DimensioneVertical As Integer = 110

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Height = DimensioneVertical
        ' Runs after InitializeComponent because it fills chkList and cmdTipoBigl, which that call
        ' creates.
        InitLista()

    End Sub


    Public Property Descrizione() As String
        Get
            Return cDescrizione
        End Get
        Set(ByVal value As String)
            cDescrizione = value
            InitDescVisible()
        End Set

    End Property

    Public Property Codice() As String
        Get
            Return cCodice
        End Get
        Set(ByVal value As String)
            cCodice = value
            InitDescVisible()
        End Set
    End Property

    Private nCodiceGruppo As Int64 = 0
    ''' <summary>
    ''' A positive value ticks chkGruppo, and its handler enables numGruppo; 0 unticks it, and the
    ''' handler resets numGruppo to 0. numGruppo_ValueChanged writes the value back to
    ''' nCodiceGruppo, e.g. setting 5 leaves the box ticked, numGruppo at 5 and the field at 5.
    ''' </summary>
    Public Property CodiceGruppo() As Int64
        Get
            Return nCodiceGruppo
        End Get
        Set(ByVal value As Int64)
            nCodiceGruppo = value
            chkGruppo.Checked = (nCodiceGruppo > 0)
            numGruppo.Value = nCodiceGruppo
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the id of the selected combo item and gives 0 when nothing is selected. The
    ''' setter selects the item with a matching id and leaves the selection unchanged if none
    ''' matches.
    ''' </summary>
    Public Property IdTipoBigl() As Int64
        Get
            If cmdTipoBigl.SelectedItem IsNot Nothing Then
                Return DirectCast(cmdTipoBigl.SelectedItem, clsTipoBigliettoCinema).IdTipoBigl
            Else
                Return "0"
            End If
        End Get
        Set(ByVal value As Int64)
            If cmdTipoBigl.Items.Count > 0 Then
                For Each oTipoBigl As clsTipoBigliettoCinema In cmdTipoBigl.Items
                    If oTipoBigl.IdTipoBigl = value Then
                        cmdTipoBigl.SelectedItem = oTipoBigl
                    End If
                Next

            End If
        End Set
    End Property

    Public ReadOnly Property Checked()
        Get
            Return chkTitle.Checked
        End Get

    End Property

    Private Sub InitDescVisible()
        chkTitle.Text = cCodice & " " & cDescrizione
    End Sub

    ''' <summary>
    ''' Builds a second list keyed by description to show articles alphabetically. When two articles
    ''' share a description, only the first one in the id-ordered cache is kept.
    ''' </summary>
    Private Sub InitLista()

        Dim oListaArticoli As SortedList = InitLiastArticoli()

        'ordinare la lista per descrizione
        Dim oListaOrdinataPerDescr As SortedList
        oListaOrdinataPerDescr = New SortedList
        For Each itmA As DictionaryEntry In oListaArticoli
            Dim oArticolo As clsArticoloEvolution = itmA.Value
            If Not oListaOrdinataPerDescr.ContainsKey(oArticolo.Descrizione) Then
                oListaOrdinataPerDescr.Add(oArticolo.Descrizione, oArticolo)
            End If
        Next
        'ORA IN oListaOrdinataPerDescr CI SONO GLI ELEMENTI ORDINATI IN ORDINE ALFABETICO PER DESCRIZIONE
        For Each itmD As DictionaryEntry In oListaOrdinataPerDescr
            Dim oArticolo As clsArticoloEvolution = itmD.Value
            chkList.Items.Add(oArticolo, False)
        Next

        For Each itmT As DictionaryEntry In InitListaTipoBiglietto()
            Dim oTipoBigl As clsTipoBigliettoCinema = itmT.Value
            cmdTipoBigl.Items.Add(oTipoBigl)
        Next
        If cmdTipoBigl.Items.Count > 0 Then
            ' Selects the lowest key, which is the id-0 "all ticket types" entry unless a ticket
            ' type has a negative id.
            cmdTipoBigl.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Returns the ids of the ticked articles as both key and value, ordered by id.
    ''' </summary>
    Public ReadOnly Property ListaChecked() As SortedList
        Get
            Dim oRet As New SortedList
            For Each oArt As clsArticoloEvolution In chkList.CheckedItems
                oRet.Add(oArt.IdArticolo, oArt.IdArticolo)
            Next
            Return oRet
        End Get
    End Property

    ''' <summary>
    ''' Ticks each article whose id appears in ARTICOLI_CINEMA for the current Codice. Ids not
    ''' present in chkList, such as articles dropped for a duplicate description, are ignored.
    ''' </summary>
    Public Sub AssignArticoli()
        Dim cQuery As String
        ' Apostrophes in Codice are doubled so the code stays inside the SQL string literal.
        cQuery = "select * from ARTICOLI_CINEMA where CODICE_CINEMA = '" & Codice.Replace("'", "''") & "'"
        Dim oRs As IRecordSet = GetConnessione("EVOLUTION").ExecuteQuery(cQuery)
        Dim nIdx As Integer = 0

        chkList.ClearSelected()
        While Not oRs.EOF
            nIdx = 0
            For Each oArticolo As clsArticoloEvolution In chkList.Items
                ' nIdx counts positions during the scan because SetItemChecked takes an index, not
                ' an item.
                If oArticolo.IdArticolo = oRs.Fields("idarticolo").Value Then
                    chkList.SetItemChecked(nIdx, True)
                    Exit For
                End If
                nIdx = nIdx + 1

            Next
            oRs.MoveNext()
        End While
        oRs.Close()
    End Sub

    Public Shared Sub ResetListaArticoli()
        ListaArticoli.Clear()
    End Sub

    ''' <summary>
    ''' Queries only when the cache is empty. On any error it clears the partial load, shows the
    ''' message and returns the empty list, so the next call tries again. The SQL orders by DESCR,
    ''' but the SortedList reorders the rows by id.
    ''' </summary>
    Public Shared Function InitLiastArticoli() As SortedList
        If ListaArticoli.Count = 0 Then
            Try


                Dim oCon As IConnection = GetConnessione("EVOLUTION")
                Dim cQuery As String
                cQuery = "select * from ARTICOLI  WHERE IDSTATO = 0 order by DESCR"
                Dim oRs As IRecordSet = oCon.ExecuteQuery(cQuery)
                While Not oRs.EOF
                    ' Rows with an id already present are skipped, because SortedList.Add throws
                    ' on a duplicate key.
                    If Not ListaArticoli.ContainsKey(oRs.Fields("idarticolo").Value) Then
                        ListaArticoli.Add(oRs.Fields("idarticolo").Value, New clsArticoloEvolution(oRs.Fields("idarticolo").Value, oRs.Fields("descr").Value.ToString))
                    End If
                    oRs.MoveNext()
                End While
                oRs.Close()

            Catch ex As Exception
                ListaArticoli.Clear()
                MsgBox(ex.Message)
            End Try
        End If
        Return ListaArticoli
    End Function

    Public Shared Sub ResetListaTipoBiglietto()
        ListaTipoBiglietto.Clear()
    End Sub

    Public Shared Function InitListaTipoBiglietto() As SortedList
        If ListaTipoBiglietto.Count = 0 Then

            Try
                ' This entry is added before the query, so the list is never empty after a successful
                ' call. A failed query empties the list again, so the next call retries it.
                ListaTipoBiglietto.Add(CLng("0"), New clsTipoBigliettoCinema("0", "Per TUTTI i tipi biglietto"))

                Dim oCon As IConnection = GetConnessione("CINEMA")
                Dim cQuery As String
                cQuery = "select IDTIPOBIGL, DESCR from TIPO_BIGLIETTO order by DESCR"
                Dim oRs As IRecordSet = oCon.ExecuteQuery(cQuery)
                While Not oRs.EOF
                    ' Ids pass through CLng so every key has the same Int64 type as the 0 key;
                    ' SortedList compares keys, and mixed numeric types would throw when compared.
                    If Not ListaTipoBiglietto.ContainsKey(CLng(oRs.Fields("idtipobigl").Value.ToString)) Then
                        ListaTipoBiglietto.Add(CLng(oRs.Fields("idtipobigl").Value.ToString), New clsTipoBigliettoCinema(oRs.Fields("idtipobigl").Value, oRs.Fields("descr").Value.ToString))
                    End If
                    oRs.MoveNext()
                End While
                oRs.Close()

            Catch ex As Exception
                ListaTipoBiglietto.Clear()
                MsgBox(ex.Message)
            End Try
        End If
        Return ListaTipoBiglietto
    End Function

    ''' <summary>
    ''' Toggles the article list, with "-" showing it is expanded and "+" that it is collapsed.
    ''' </summary>
    Private Sub btnExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpand.Click
        If chkList.Visible Then
            chkList.Visible = False
            btnExpand.Text = "+"
            Me.Height = DimensioneVertical
        Else
            chkList.Visible = True
            btnExpand.Text = "-"
            Me.Height = 350
        End If
    End Sub

    Private Sub chkGruppo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGruppo.CheckedChanged
        If chkGruppo.Checked Then
            numGruppo.Enabled = True
        Else
            ' Resetting to 0 fires numGruppo_ValueChanged, which also sets CodiceGruppo back to 0.
            numGruppo.Value = 0
            numGruppo.Enabled = False
        End If
    End Sub

    Private Sub numGruppo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numGruppo.ValueChanged
        nCodiceGruppo = numGruppo.Value
    End Sub
End Class

''' <summary>
''' Item type for cmdTipoBigl; the combo displays the text returned by ToString, which is the
''' description.
''' </summary>
Public Class clsTipoBigliettoCinema
    Public IdTipoBigl As Int64 = 0
    Public Descrizione As String = ""
    Public Sub New(ByVal IdTipoBigl As Int64, ByVal Descrizione As String)
        Me.IdTipoBigl = IdTipoBigl
        Me.Descrizione = Descrizione
    End Sub
    Public Overrides Function ToString() As String
        Return Descrizione
    End Function
End Class
