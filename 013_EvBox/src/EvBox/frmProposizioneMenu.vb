' Shows the proposed menus as a modal choice list. The constructor stores the menu collection,
' document and connection and fits the form to the primary monitor. Only once the form is shown
' does InitListaMenu build one usrPropMenu block per product. The blocks are ordered by a composed
' sort string, their button columns are aligned to a shared width, and they are stacked with
' separator panels inside pnlItems, which the vertical scrollbar moves. Picking a menu stores it
' in MenuSelected and closes with OK, while the exit button closes with Abort.
Imports ClassiArticolo
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli

Namespace EvBox
Public Class frmProposizioneMenu
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Read by the caller after the dialog closes; only CaptureSelected assigns it, so it stays
    ''' Nothing when the user exits.
    ''' </summary>
    Public MenuSelected As usrTastieraBox.clsItemMenuProposto = Nothing

    Private Menus As Collection = Nothing
    Private Documento As ClassiArticolo.ClassiArticoli.clsDocumento = Nothing
    Private Connection As IConnection = Nothing

    Public Sub New(ByVal oMenus As Collection, ByVal oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento, ByVal oConnection As IConnection)

        Me.InitializeComponent()

        Me.Menus = oMenus
        Me.Documento = oDocumento
        Me.Connection = oConnection

        Me.HeaderVisible = False

        ' The list is built on Shown rather than here because the layout reads pnlScrollItem's
        ' final width and calls CenterToScreen.
        AddHandler Me.Shown, AddressOf Me.CaptureShown

        ' Each axis is scaled by its own screen-to-form ratio, so both sides end up matching the
        ' monitor; for example, 1280x900 on a 1024x768 monitor gives factors 0.8 and about 0.853.
        If System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Width < Me.Width OrElse _
           System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Height < Me.Height Then

            Me.Scale(New SizeF(System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Width / Me.Width, _
                               System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Height / Me.Height))

        End If

    End Sub

    Private Sub CaptureShown(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.InitListaMenu(Menus, Documento, Connection)
    End Sub

#Region "Gestione Proposizione menu"

    Private Sub InitListaMenu(ByVal oMenus As Collection, ByVal oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento, ByVal oConnection As IConnection)

        Dim sprodotti As New SortedList()
        ' Lets the form paint before layout is suspended for the long build below.
        My.Application.DoEvents()
        Me.Refresh()
        Me.SuspendLayout()
        Me.pnlItems.SuspendLayout()

        ' For each product, keeps the smallest sort string among its menus. The string is
        ' Items.Count - Count padded to ten digits, then 0 for a negative Differenza or 1
        ' otherwise, then the absolute Differenza times 100 padded, then Descrizione and both ids.
        Dim prodotti As New SortedList()
        For Each oItem As usrTastieraBox.clsItemMenuProposto In oMenus
            Dim nposition As Long = oItem.Items.Count - oItem.Count
            Dim sKey As String = (nposition.ToString("0000000000")) & _
                                 IIf(oItem.Differenza < 0, "0", "1")
            ' For example, Items.Count 3, Count 1 and Differenza -1.5 give a string starting
            ' 00000000020 followed by 0000000150.
            Dim nDiff As Decimal = Math.Abs(oItem.Differenza) * 100
            Dim sDescr As String = sKey & (nDiff.ToString("0000000000")) & oItem.Descrizione & oItem.IdProdotto.ToString("0000000000") & oItem.IdCombinazione.ToString("0000000000")

            If Not prodotti.ContainsKey(oItem.IdProdotto) Then
                prodotti.Add(oItem.IdProdotto, sDescr)
            Else
                Dim sOldDescr As String = prodotti(oItem.IdProdotto)
                ' Compared as strings, so within one product a lower position wins, then a
                ' negative difference beats a non-negative one, then the smaller absolute
                ' difference wins.
                If sDescr < sOldDescr Then
                    prodotti.Remove(oItem.IdProdotto)
                    prodotti.Add(oItem.IdProdotto, sDescr)
                End If
            End If
        Next

        ' Inverting to sort string -> product id makes the next loop visit products in ascending
        ' sort-string order; if two products produced the same string, only the first one
        ' enumerated is kept.
        Dim sprodotti_inverse As New SortedList()
        Dim en As IDictionaryEnumerator = prodotti.GetEnumerator()
        Dim de As DictionaryEntry
        While en.MoveNext

            de = en.Current
            Dim sDescr As String = CStr(de.Value)
            Dim nIdProdotto As Long = CLng(de.Key)

            If Not sprodotti_inverse.ContainsKey(sDescr) Then
                sprodotti_inverse.Add(sDescr, nIdProdotto)
            End If

        End While

        pnlItems.Location = New System.Drawing.Point(0, 0)
        pnlItems.Height = 0
        pnlItems.Width = pnlScrollItem.Width - pnlScrollItem.Padding.Horizontal

        Dim nNewTop As Single = 0
        Dim nMaxSize As New Size(0, 0)
        ' Maps a button's column index within a row to the size of the widest button found at that
        ' index in every row of every block.
        Dim sptops As New SortedList()

        Dim Items As System.Collections.IDictionaryEnumerator = sprodotti_inverse.GetEnumerator()
        While Items.MoveNext()
            Dim oItemMenu As DictionaryEntry = Items.Current
            Dim nIdProdotto As Long = oItemMenu.Value
            ' Every menu of this product goes into its block, not only the one whose string won
            ' the sort.
            Dim oColMenu As New Collection()
            For Each oItem As usrTastieraBox.clsItemMenuProposto In oMenus
                If oItem.IdProdotto = nIdProdotto Then
                    oColMenu.Add(oItem)
                End If
            Next
            If oColMenu.Count > 0 Then
                Dim oUsrPropMenu As New usrPropMenu(nIdProdotto, oColMenu, Documento, Connection)
                AddHandler oUsrPropMenu.ClearSelected, AddressOf CaptureClearSelected
                AddHandler oUsrPropMenu.Selected, AddressOf CaptureSelected
                pnlItems.Controls.Add(oUsrPropMenu)
                oUsrPropMenu.Visible = True
                oUsrPropMenu.Width = pnlItems.Width - pnlItems.Padding.Horizontal
                AddHandler oUsrPropMenu.Selected, AddressOf CaptureSelected

                If oUsrPropMenu.pnlMenu.Width > nMaxSize.Width Then
                    nMaxSize.Width = oUsrPropMenu.pnlMenu.Width
                End If

                If oUsrPropMenu.Height > nMaxSize.Height Then
                    nMaxSize.Height = oUsrPropMenu.Height
                End If

                If oUsrPropMenu.pnlCombinazioni.Controls.Count > 0 Then
                    For Each p As Panel In oUsrPropMenu.pnlCombinazioni.Controls
                        Dim nCount As Integer = 0
                        For Each oCombination As Control In p.Controls
                            ' A child that is not a clsButtonNode fails the cast and is skipped
                            ' before nCount is incremented, so it takes no column index.
                            Try
                                Dim oControlSize As New Size(0, 0)
                                Dim oButton As ClassiArticolo.clsButtonNode = oCombination
                                If sptops.ContainsKey(nCount) Then
                                    oControlSize = sptops.Item(nCount)
                                    If oButton.Width > oControlSize.Width Then
                                        sptops.Remove(nCount)
                                        sptops.Add(nCount, oButton.Size)
                                    End If
                                Else
                                    sptops.Add(nCount, oButton.Size)
                                End If
                                nCount += 1
                            Catch ex As Exception

                            End Try
                        Next
                    Next
                End If

            End If
        End While

        Me.ResumeLayout()
        pnlItems.ResumeLayout()

        My.Application.DoEvents()

        ' Each row is relaid left to right with every button widened to its column's maximum; for
        ' example, column-0 buttons of width 80 and 120 both become 120, so columns line up across
        ' blocks. This loop and the next cast every child to usrPropMenu, which holds only because
        ' the separators are added later.
        Dim nLeft As Single = 0

        'Size padre
        For Each oUsrPropMenu As usrPropMenu In pnlItems.Controls

            If oUsrPropMenu.pnlCombinazioni.Controls.Count > 0 Then

                For Each p As Panel In oUsrPropMenu.pnlCombinazioni.Controls
                    Dim nCount As Integer = 0
                    nLeft = 0
                    For Each oCombination As Control In p.Controls

                        oCombination.Left = nLeft

                        Try
                            Dim oButton As ClassiArticolo.clsButtonNode = oCombination
                            If sptops.ContainsKey(nCount) Then
                                Dim oControlSize As Size = sptops.Item(nCount)
                                oButton.Width = oControlSize.Width
                            End If
                            nCount += 1
                        Catch ex As Exception

                        End Try

                        nLeft = oCombination.Right
                    Next

                    p.Width = nLeft
                Next

            End If

        Next

        ' Every block gets the common menu width and height and then FillComponenti. nMinLeft
        ' collects the largest GetMaxWidthInternal but stops growing once it reaches pnlItems'
        ' width. All tops stay at 0 here; the real positions come in the stacking loop.
        Dim nMinLeft As Single = 0

        'Poi larghezza vera e propria
        For Each oUsrPropMenu As usrPropMenu In pnlItems.Controls
            oUsrPropMenu.Top = nNewTop
            oUsrPropMenu.pnlMenu.Width = nMaxSize.Width
            oUsrPropMenu.Height = nMaxSize.Height
            oUsrPropMenu.FillComponenti()

            If nMinLeft < pnlItems.Width Then
                If oUsrPropMenu.GetMaxWidthInternal() > nMinLeft Then
                    nMinLeft = oUsrPropMenu.GetMaxWidthInternal()
                End If
            End If

        Next

        ' This only ever narrows: the form shrinks to the content plus paddings, scrollbar, 3D
        ' border and 10 spare pixels, then is recentred.
        If pnlItems.Width > nMinLeft Then

            pnlItems.Width = nMinLeft

            Me.Width = Me.Padding.Horizontal + pnlItems.Width + pnlScrollItem.Padding.Horizontal + Me.VScrollbar.Width + System.Windows.Forms.SystemInformation.Border3DSize.Width + 10
            Me.CenterToScreen()
        End If

        nNewTop = 0
        ' Separators are gathered here and added after the loop, since adding to pnlItems.Controls
        ' inside this For Each would change the collection being enumerated.
        Dim sptopsCollection As New SortedList()

        For Each oUsrPropMenu As usrPropMenu In pnlItems.Controls

            oUsrPropMenu.Top = nNewTop
            nNewTop = oUsrPropMenu.Bottom
            ' One 10-pixel separator goes below each block except the last; for example, three
            ' blocks of height 100 sit at 0, 110 and 220, and nNewTop ends at 320.
            If pnlItems.Controls.Count > 1 AndAlso sptopsCollection.Count < pnlItems.Controls.Count - 1 Then
                Dim oPnlTop As New Panel()
                sptopsCollection.Add(sptopsCollection.Count, oPnlTop)
                oPnlTop.Location = New System.Drawing.Point(0, nNewTop)
                oPnlTop.BackColor = System.Drawing.Color.DarkGray
                oPnlTop.Height = 10
                oPnlTop.Width = pnlItems.Width
                nNewTop += 10
            End If

        Next

        Dim EnumTops As IDictionaryEnumerator = sptopsCollection.GetEnumerator()
        While EnumTops.MoveNext()

            Dim oItemMenus As DictionaryEntry = EnumTops.Current
            Dim oPnlTops As Panel = oItemMenus.Value

            pnlItems.Controls.Add(oPnlTops)
            oPnlTops.Visible = True

        End While

        pnlItems.Height = nNewTop + pnlItems.Padding.Vertical

        ' Gives the scrollbar the visible height and the full content height before it is
        ' refreshed.
        VScrollbar.SizeView = pnlScrollItem.Height - pnlScrollItem.Padding.Vertical
        VScrollbar.SizeCtrl = pnlItems.Height

        VScrollbar.RefreshBar()
        AddHandler VScrollbar.ValueChanged, AddressOf Me.CaptureScrollChange

        Me.Refresh()
        My.Application.DoEvents()

    End Sub

    Private Sub CaptureScrollChange(ByVal nNewValue As Single)

        ' Scrolling moves pnlItems up inside pnlScrollItem by the scrollbar value.
        pnlItems.Top = -nNewValue

    End Sub

    Private Sub CaptureSelected(ByVal oMenu As usrTastieraBox.clsItemMenuProposto)
        MenuSelected = oMenu
        My.Application.DoEvents()
        ' Setting DialogResult closes a modally shown form, returning OK with MenuSelected already
        ' set.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Runs when any block raises ClearSelected and resets the selection in every block, not only
    ''' in the one that raised it.
    ''' </summary>
    Private Sub CaptureClearSelected()

        ' pnlItems also holds the separator panels between the product blocks.
        For Each oUsrPropMenu As usrPropMenu In pnlItems.Controls.OfType(Of usrPropMenu)()

            oUsrPropMenu.ClearSelection()

        Next

        My.Application.DoEvents()

    End Sub

#End Region


    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        ' Abort tells the caller nothing was picked, and MenuSelected keeps its current value.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub


End Class
End Namespace
