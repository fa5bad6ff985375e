' A user control that shows whether an article is a macro article or is derived from one, and lets
' the user switch the macro flag. Assigning Articolo resets every control, then shows the derived
' panel when the article has a parent id above zero, or otherwise the macro panel. Connection must
' be set before Articolo, because the parent's description is loaded at assignment time. The check
' box writes straight back to the article, and the button passes a numbered list of the article's
' property names to GetCombinazioniProprietaValori.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports Priradex.Data

Public Class usrEditFlagMacroArticolo

    Dim oArticolo As clsArticolo = Nothing
    Dim oConnection As IConnection = Nothing

    ''' <summary>
    ''' Inizializza il controllo...
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

  
    Public Property Connection As IConnection
        Get
            Return (oConnection)
        End Get
        Set(value As IConnection)
            oConnection = value
        End Set
    End Property

    Public Property Articolo() As clsArticolo
        Set(ByVal bArticolo As clsArticolo)
            ' -- imposta:
            oArticolo = bArticolo

            ' -- visualizzazione ...
            chkFlagMacro.Enabled = False
            btnViewDerivati.Enabled = False
            btnUnlink.Enabled = False
            chkFlagMacro.Checked = False
            lblDerivatoParent.Text = ""

            ' With Nothing, every control stays disabled and panel visibility is left as before.
            If (oArticolo IsNot Nothing) Then
                ' For example, a parent id of 57 selects the derived panel, while 0 selects the
                ' macro panel.
                If (oArticolo.IdArticoloMacroParent > 0) Then

                    pnlMACRO.Visible = False
                    pnlDERIVATO.Visible = True

                    If (oConnection IsNot Nothing) Then
                        Try
                            ' If loading the parent fails, the label stays empty and unlink stays
                            ' disabled.
                            Dim artD As New clsArticolo(oArticolo.IdArticoloMacroParent, oConnection)
                            lblDerivatoParent.Text = artD.Descr
                            btnUnlink.Enabled = True
                        Catch ex As Exception

                        End Try
                    End If

                Else
                    pnlMACRO.Visible = True
                    pnlDERIVATO.Visible = False

                    chkFlagMacro.Checked = oArticolo.ArticoloMacro
                    ' The check box is enabled only after Checked is set, so loading the value
                    ' does not write it back.
                    chkFlagMacro.Enabled = True
                    btnViewDerivati.Enabled = chkFlagMacro.Checked

                End If
            End If
        End Set
        Get
            Return (oArticolo)
        End Get
    End Property

    Private Sub chkFlagMacro_CheckedChanged(sender As Object, e As EventArgs) Handles chkFlagMacro.CheckedChanged
        If (chkFlagMacro.Enabled AndAlso Articolo IsNot Nothing) Then
            If (Articolo.ArticoloMacro Or True) Then
                Articolo.ArticoloMacro = chkFlagMacro.Checked
                btnViewDerivati.Enabled = chkFlagMacro.Checked
            End If
        End If
    End Sub

    Private Sub btnViewDerivati_Click(sender As Object, e As EventArgs) Handles btnViewDerivati.Click
        If (chkFlagMacro.Checked = True AndAlso oArticolo IsNot Nothing) Then
            If (oArticolo.ArticoloMacro = True) Then
                If (Articolo.Proprieta IsNot Nothing) Then
                    Dim oList As New SortedList
                    For Each objEntry As DictionaryEntry In Articolo.Proprieta
                        Dim objProp As clsProprietaBase = CType(objEntry.Value, clsProprietaBase)
                        ' The keys run 1, 2, 3 in enumeration order, so the SortedList keeps that
                        ' order.
                        oList.Add(oList.Count + 1, objProp.NomeProprieta)
                    Next

                    clsProprietaBase.GetCombinazioniProprietaValori(oList, True)
                End If

            End If
        End If
    End Sub
End Class
