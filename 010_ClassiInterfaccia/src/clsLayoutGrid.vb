Imports System.Drawing
Imports System.Windows.Forms.Layout
Imports System.Windows.Forms


''' <summary>
''' Layout engine for a container whose children are all clsCell; any other child makes the For
''' Each casts throw. Column widths and row heights are set first, then each visible cell is
''' placed to the right of and below its grid neighbours.
''' </summary>
Public Class clsLayoutGrid
    Inherits LayoutEngine

    ''' <summary>
    ''' Width and height covered by the last pass, padding and extra margin included. It is
    ''' reset at the start of every Layout and never applied to the container here, so callers
    ''' read it after layout.
    ''' </summary>
    Public oSizeLayoutComplete As New Size(0, 0)

    Public Overrides Function Layout(ByVal container As Object, ByVal layoutEventArgs As System.Windows.Forms.LayoutEventArgs) As Boolean

        ' Implicit conversion from Object; a container that is not a Control throws here.
        Dim oControl As Control = container

        'Coordinate di lavoro (x,y)
        Dim oPointWork As New Point(0, 0)

        'Cerca la configurazione del largest: larghezza maxima, altezza maxima, maxima x, maxima y
        Dim nMaxWidth As Long = 0
        Dim nMaxHeight As Long = 0
        Dim nMaxTx, nMaxTy As Long
        Dim nMinTx, nMinTy As Long
        nMaxWidth = 0
        nMaxHeight = 0
        oSizeLayoutComplete = New Size(0, 0)
        nMaxTx = 0
        nMaxTy = 0
        nMinTx = 0
        nMinTy = 0

        'DEFINISCE I CONFINI DEL LAYOUT IN BASE ALLA POSIONE DELLE VARIE CELLE
        'VERIFICA I MASSIMI E I MINIMI DI CIASCUNA CELLA E AGGIUSTA I MINIMI DI
        'CIASCUNA CELLA (MINSIZE)
        For Each oCell As clsCell In oControl.Controls
            ' A bound of zero counts as not yet found and is taken from the next cell.
            If nMinTx = 0 Or oCell.MinCol < nMinTx Then nMinTx = oCell.MinCol
            If nMaxTx = 0 Or oCell.MaxCol > nMaxTx Then nMaxTx = oCell.MaxCol
            If nMinTy = 0 Or oCell.MinRow < nMinTy Then nMinTy = oCell.MinRow
            If nMaxTy = 0 Or oCell.MaxRow > nMaxTy Then nMaxTy = oCell.MaxRow

            'Riaggiorna a seconda di quanto richiesto le dimensioni minime della cella
            oCell.ResizeMinimum()
        Next

        'Increment
        Dim nMaxTxP As Long = (nMaxTx - nMinTx + 1)
        Dim nMaxTyP As Long = (nMaxTy - nMinTy + 1)

        'Dichiara l'array in cui mettere i massimi di larghezza e altezza per ogni colonna
        Dim oWidth, oHeight As SortedList
        ' Keys are the Long column indexes; a column that holds only spanning cells gets width
        ' 0.
        oWidth = New SortedList

        'DEFINISCE LA LARGHEZZA DELLE CELLE IN BASE ALLA LARGHEZZA MASSIMA DI CIASCUNA CELLA
        For nIndex As Long = nMinTx To nMaxTx
            'Inizializza la larghezza della colonna della cella
            Dim nWidthCol As Integer = 0

            'Assegna alla larghezza della cella la larghezza massima trovata
            For Each oCell As clsCell In oControl.Controls
                ' Only single-column cells decide a column's width. Example: two cells
                ' starting at column 2 with minimum widths 40 and 60 make the column 60, and
                ' both cells are widened to 60.
                If oCell.MinCol = nIndex AndAlso oCell.ColSpan = 0 Then
                    If oCell.MinimumSize.Width > nWidthCol Then
                        nWidthCol = oCell.MinimumSize.Width
                    End If
                End If
            Next
            'Aggiunge, incrementando la chiave di +width, il values nell'array
            oWidth.Add(nIndex, nWidthCol)

            'E aggiorna per ogni colonna la larghezza massima riscontrata
            'a dimensione della cella
            For Each oCell As clsCell In oControl.Controls
                If oCell.MinCol = nIndex AndAlso oCell.ColSpan = 0 Then
                    oCell.MinimumSize = New Size(nWidthCol, oCell.Height)
                    oCell.Size = New Size(nWidthCol, oCell.Height)
                End If
            Next
        Next

        'PASSA ALLE CELLE CHE HANNO COLSPAN > 0
        For Each oCol As clsCell In oControl.Controls
            ' A spanning cell takes the sum of its columns' widths and only ever grows.
            ' Example: columns 1 and 2 at 50 and 70 give a cell spanning both a width of 120.
            If oCol.ColSpan > 0 Then
                'Previsione del width calcolata dal layout
                Dim nWidthPre As Integer = 0
                'Calcola la somma delle colonne in cui scrivere
                For nIndex As Long = oCol.MinCol To oCol.MaxCol
                    If oWidth.ContainsKey(nIndex) Then nWidthPre += CInt(oWidth(nIndex))
                Next
                'Per le celle che si riferiscono a un numero di colonne
                'pone la larghezza della cella a quella delle colonne
                If oCol.MinimumSize.Width < nWidthPre Then
                    oCol.MinimumSize = New Size(nWidthPre, oCol.Height)
                    oCol.Size = New Size(nWidthPre, oCol.Height)
                End If
            End If
        Next

        'Dalla condizione in cui si può trovare dopo l'assegnazione delle dimensioni della cella
        '(impostando il frame a dimensioni esterne di testa) le dimensioni verticali dei controlli
        'interni potrebbero risultare ridisegnati a dimensione minore di quella del frame
        For nIndex As Long = nMinTx To nMaxTx
            'Centra la larghezza orizzontale residua
            Dim nWidthCol As Integer = 0
            For Each oCell As clsCell In oControl.Controls
                ' Right and Bottom here still reflect locations from the previous pass, since
                ' cells are moved only at the end, so edge alignment settles across repeated
                ' layouts.
                If oCell.ColSpan > 0 AndAlso oCell.MaxCol = nIndex Then
                    If oCell.Right > nWidthCol Then
                        nWidthCol = oCell.Right
                    End If
                End If
            Next

            'Se esistono colonne con il largest margine
            If nWidthCol > 0 Then
                'Aggiorna tutte quelle con margine inferiore mettendo il
                'margine residuo al largest margine esistente tra le altre
                For Each oCell As clsCell In oControl.Controls
                    If oCell.ColSpan = 0 AndAlso oCell.MaxCol = nIndex Then
                        If oCell.Right < nWidthCol Then
                            ' Widens a single-column cell so its right edge lines up with the
                            ' furthest spanning cell ending in the same column.
                            oCell.MinimumSize = New Size(oCell.Width + (nWidthCol - oCell.Right), oCell.Height)
                            oCell.Size = New Size(oCell.Width + (nWidthCol - oCell.Right), oCell.Height)
                        End If
                    End If
                Next
            End If
        Next

        '-----------------------------------------------------------------------------------

        'DEFINISCE L'ALTEZZA DELLE CELLE IN BASE ALL'ALTEZZA MASSIMA DI CIASCUNA CELLA

        'Dichiara l'array in cui mettere i massimi delle altezze per ogni riga
        oHeight = New SortedList

        'Definisce l'altezza delle righe
        For nIndex As Long = nMinTy To nMaxTy
            'Inizializza l'altezza della riga
            Dim nHeightRow As Integer = 0

            'Assegna ad altezza della riga l'altezza massima trovata
            For Each oCell As clsCell In oControl.Controls
                If oCell.MinRow = nIndex AndAlso oCell.RowSpan = 0 Then
                    If oCell.MinimumSize.Height > nHeightRow Then
                        nHeightRow = oCell.MinimumSize.Height
                    End If
                End If
            Next

            'Aggiunge, incrementando la chiave di +1, il value nell'array
            oHeight.Add(nIndex, nHeightRow)

            'E aggiorna per ogni riga l'altezza massima riscontrata
            'a dimensione della cella
            For Each oCell As clsCell In oControl.Controls
                If oCell.MinRow = nIndex AndAlso oCell.RowSpan = 0 Then
                    oCell.MinimumSize = New Size(oCell.Width, nHeightRow)
                    oCell.Size = New Size(oCell.Width, nHeightRow)
                End If
            Next
        Next

        'PASSA ALLE CELLE CHE HANNO ROWSPAN > 0
        For Each oRow As clsCell In oControl.Controls
            ' Unlike the column pass, the summed height is assigned even when it is smaller,
            ' and MinimumSize is not updated.
            If oRow.RowSpan > 0 Then
                'Previsione dell'height calcolata dal layout
                Dim nHeightPre As Integer = 0
                'Calcola la somma delle righe in cui scrivere
                For nIndex As Long = oRow.MinRow To oRow.MaxRow
                    If oHeight.ContainsKey(nIndex) Then nHeightPre += CInt(oHeight(nIndex))
                Next
                'Per le celle che si riferiscono a un numero di righe
                'pone l'altezza della cella a quella delle righe
                oRow.Height = nHeightPre
            End If
        Next

        'Dalla condizione in cui si può trovare dopo l'assegnazione delle dimensioni della cella
        '(impostando il frame a dimensioni esterne di testa) le dimensioni verticali dei controlli
        'interni potrebbero risultare ridisegnati a dimensione minore di quella del frame
        For nIndex As Long = nMinTy To nMaxTy
            'Centra l'altezza verticale residua
            Dim nHeightRow As Integer = 0
            For Each oCell As clsCell In oControl.Controls
                If oCell.RowSpan > 0 AndAlso oCell.MaxRow = nIndex Then
                    If oCell.Bottom > nHeightRow Then
                        nHeightRow = oCell.Bottom
                    End If
                End If
            Next

            'Se esistono righe con il largest margine
            If nHeightRow > 0 Then
                'Aggiorna tutte quelle con margine inferiore mettendo il
                'margine residuo al largest margine esistente tra le altre
                For Each oCell As clsCell In oControl.Controls
                    If oCell.RowSpan = 0 AndAlso oCell.MaxRow = nIndex Then
                        If oCell.Bottom < nHeightRow Then
                            ' Same alignment as for columns, applied to bottom edges.
                            oCell.MinimumSize = New Size(oCell.Width, oCell.Height + (nHeightRow - oCell.Bottom))
                            oCell.Size = New Size(oCell.Width, oCell.Height + (nHeightRow - oCell.Bottom))
                        End If
                    End If
                Next
            End If
        Next

        'POSIZIONA I CONTROLLI IN BASE ALLE COLONNE E AI MARGINI ASSEGNATI ALLE VARIE CELLE E RISALE ALLE DIMENSIONI GLOBALI

        'Passa a ordinare i controlli in base al loro margine sinistro e superiore
        For Each oControlC As clsCell In oControl.Controls
            ' X is the largest Right among cells ending in the column just to the left and
            ' sharing a row; Y comes the same way from the row above. A cell with no such
            ' neighbour sits at 0, with no padding offset. Hidden cells are not placed but
            ' still count as neighbours, and neighbours not yet moved in this pass keep their
            ' old location.
            If oControlC.Visible Then

                'Inizializza il valore dell'origine cella
                oPointWork = New Point(0, 0)

                'Confronta il margine sinistro e superiore di ogni controllo esistente
                For Each oControlO As clsCell In oControl.Controls
                    'Salta il controllo se stesso
                    If oControlC.Equals(oControlO) Then Continue For

                    'Se il margine destro del controllo corrente è compreso nel margine sx e dx del controllo precedente...
                    If oControlO.MaxCol = (oControlC.MinCol - 1) AndAlso IntersetCoords(oControlC.MinRow, oControlC.MaxRow, oControlO.MinRow, oControlO.MaxRow) Then
                        'E se il margine destro del controllo precedente è maggiore del controllo corrente allora...
                        If oControlO.Right > oPointWork.X Then
                            'Porta nelle coordinate di origine il valore X del controllo precedente
                            oPointWork.X = oControlO.Right
                        End If
                    End If
                    'Se il margine superiore del controllo corrente è compreso nel margine sup. e inf. del controllo precedente...
                    If oControlO.MaxRow = (oControlC.MinRow - 1) AndAlso IntersetCoords(oControlC.MinCol, oControlC.MaxCol, oControlO.MinCol, oControlO.MaxCol) Then
                        'E se il margine superiore del controllo precedente è maggiore del controllo corrente allora...
                        If oControlO.Bottom > oPointWork.Y Then
                            'Porta nelle coordinate di origine il valore Y del controllo precedente
                            oPointWork.Y = oControlO.Bottom
                        End If
                    End If
                Next

                'Imposta le nuove coordinate al controllo corrente in base al confronto dei
                'precedenti. Occorre sfruttare lo stato del Start In Grid
                oControlC.Location = oPointWork

                'Calcola i nuovi SizeLayoutComplete in base alle nuove dimensioni 
                'dello schema
                If oSizeLayoutComplete.Width < oControlC.Right + CType(container, Control).Padding.Horizontal Then
                    ' Grows the extent to the cell edge plus padding plus 20. Example: Right
                    ' 300 with horizontal padding 10 gives 330.
                    oSizeLayoutComplete.Width = oControlC.Right + CType(container, Control).Padding.Horizontal + 20
                End If
                If oSizeLayoutComplete.Height < oControlC.Bottom + CType(container, Control).Padding.Vertical Then
                    ' Same for the height, with 5 added instead of 20.
                    oSizeLayoutComplete.Height = oControlC.Bottom + CType(container, Control).Padding.Vertical + 5
                End If
            End If
        Next

        'Ritorna falso per fermare la ricerca
        Return False
    End Function

    ''' <summary>
    ''' True when the two inclusive ranges overlap, touching ends included: 2..4 and 4..6
    ''' overlap, 1..2 and 3..5 do not.
    ''' </summary>
    Private Function IntersetCoords(ByVal nMinFirst As Long, ByVal nMaxFirst As Long, ByVal nMinSecond As Long, ByVal nMaxSecond As Long) As Boolean
        Dim blnReturn As Boolean = False

        If nMinFirst >= nMinSecond And nMinFirst <= nMaxSecond Then
            blnReturn = True
        ElseIf nMaxFirst >= nMinSecond And nMaxFirst <= nMaxSecond Then
            blnReturn = True
        ElseIf nMinSecond >= nMinFirst And nMinSecond <= nMaxFirst Then
            blnReturn = True
        ElseIf nMaxSecond >= nMinFirst And nMaxSecond <= nMaxFirst Then
            blnReturn = True
        End If

        Return blnReturn
    End Function
End Class
