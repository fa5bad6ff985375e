' Partial form code that manages an article's price lists. It checks with two database queries
' whether price propagation applies, takes new list ids from a database sequence, and finds or
' counts the article's in-memory lists by list type and currency. When the currency or list-type
' combo changes, the prices for the new selection are reloaded. A timer makes the price-detail
' button blink by swapping its border colour.
Imports System.Data.OleDb
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.clsGestioneArticoli
Imports ClassiAnagrafica
Imports System.Windows.Forms
Imports CyreRix.clsZip
Imports ImportazioneGenerica

Imports ClassiInterfaccia.Controls
Imports ClassiInterfaccia.clsListinoControl

Imports libMultiCalendLISTINO
Imports ClassiInterfaccia.clsAziendaFilialeCombo
Imports Priradex.Data
Imports Priradex.Data.RecordSet
Imports Priradex.Data.RecordSet.SettableRecordSet
Imports libPrintDocuments

Partial Public Class frmEditArticolo
      Inherits ClassiInterfaccia.frmBase

#Region " Procedure di Gestione dei Listini Articolo "


#Region " Procedure e Funzione di Creazione"

    ''' <summary>
    ''' Returns True only when at least one enabled branch exists and the general property
    ''' FLG_PROPAGAZIONE equals ABILITATO. Any query error gives False.
    ''' </summary>
    Private Function CheckExistFilialiAndPropagazione() As Boolean

        Dim bReturn As Boolean = False

        Try

            Dim bExistFiliali As Boolean = False
            Dim cSql As String

            'Verifica se ci sono filiali
            cSql = "select * from filiali where enabled = 1"

            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSql)
            If Not (oRs.EOF) Then
                bExistFiliali = True
            End If
            oRs.Close()

            ' The property query runs only after branches are found, so with no branches
            ' propagation is reported off whatever the property says.
            If bExistFiliali Then
                cSql = "select * from proprieta_generali where proprieta = 'FLG_PROPAGAZIONE' and valore = 'ABILITATO'"
                Dim oRsProp As IRecordSet = Connection.ExecuteQuery(cSql)
                If Not (oRsProp.EOF) Then
                    bReturn = True
                End If
                oRsProp.Close()
            End If

        Catch ex As Exception
            bReturn = False
        End Try

        Return bReturn

    End Function

    ''' <summary>
    ''' Each call draws a value from the sequence, so calling it only to look at the id still uses
    ''' up that number.
    ''' </summary>
    Private Function GetNewIDLISTINO() As Long
        Dim lReturn As Long = 0

        Try

            Dim cSql As String = "select seq_idlistino.nextval as idlistino from dual"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSql)
            If Not (oRs.EOF) Then
                If Not (oRs.Fields("idlistino").IsNull) Then
                    ' Returns the sequence value. Returns 1 when no row or a null comes back; an
                    ' exception of the query reaches the caller.
                    lReturn = CLng(oRs.Fields("idlistino").Value)
                Else
                    lReturn = 1
                End If
            Else
                lReturn = 1
            End If
            oRs.Close()

        Catch ex As Exception
            Throw
        End Try

        Return lReturn

    End Function

#End Region

#Region " Utilities Funtions "

    ''' <summary>
    ''' Returns the first list matching type and currency whose IdAnagrafica is 0 for type 0 and 3
    ''' for any other type. It returns Nothing when there is no match. Example: type 2 with "EUR"
    ''' matches only a list whose IdAnagrafica is 3.
    ''' </summary>
    Private Function GetListinoArticolo(ByVal nIdTipoListino As Long, ByVal cIdValuta As String) As clsListinoArticolo

        Dim oListinoArticolo As clsListinoArticolo = Nothing

        If (Articolo.ListiniArticolo.Count > 0) Then

            For Each oListino As clsListinoArticolo In Articolo.ListiniArticolo
                ' VB's And does not short-circuit, so every operand is evaluated. IIf also
                ' evaluates both branches, which is harmless here because both are constants.
                If ((oListino.TipoListino.IdTipoListino = nIdTipoListino And _
                oListino.Valuta.IdValuta = cIdValuta) And _
                oListino.IdAnagrafica = IIf(nIdTipoListino = 0, 0, 3)) Then
                    oListinoArticolo = oListino
                    Exit For
                End If
            Next

        End If

        Return oListinoArticolo

    End Function

    Private Function GetListino(ByVal oListinoArticolo As clsListinoArticolo) As clsListino
        ' The argument must not be Nothing, because the method is called on it directly;
        ' GetListinoArticolo can return Nothing.
        Return oListinoArticolo.GetCurrentListino()
    End Function

    ''' <summary>
    ''' Unlike GetListinoArticolo, this skips the IdAnagrafica filter, so the count can exceed one
    ''' when several lists share a type and currency.
    ''' </summary>
    Private Function GetCountListinoArticolo(ByVal nIdTipoListino As Long, ByVal cIdValuta As String) As Long

        Dim nReturn As Long = 0

        If (Articolo.ListiniArticolo.Count > 0) Then
            For Each oListino As clsListinoArticolo In Articolo.ListiniArticolo
                If ((oListino.TipoListino.IdTipoListino = nIdTipoListino And _
                oListino.Valuta.IdValuta = cIdValuta)) Then
                    nReturn = nReturn + 1
                End If
            Next
        End If

        Return nReturn

    End Function

#End Region

#Region " Inizializzazione Dati sui Controls "

    Private Sub cmbValuta_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbValuta.SelectedIndexChanged

        ' Changes made while the combo is disabled do not reload prices.
        If (cmbValuta.Enabled = True) Then
            InitPrezziDaSelezione(Nothing)
        End If


    End Sub


    Private Sub cmbTipoListino_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Reloads prices for the new type, then sets a zero unit quantity to 1. Negative values
        ' are left unchanged.
        InitPrezziDaSelezione(Nothing)
        If (txtQtaUnitaria.Number = 0) Then txtQtaUnitaria.Number = 1
    End Sub

#End Region


#Region " Utilities per Tabular Control (Dettaglio Listino) "

    ''' <summary>
    ''' Each tick swaps DimGray and Yellow, and any other colour becomes DimGray. One full blink
    ''' therefore takes two ticks.
    ''' </summary>
    Private Sub TimerBordoDettaglioListino_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerBordoDettaglioListino.Tick
        If (btnDettagliPrezzo.BorderColor = Color.DimGray) Then
            btnDettagliPrezzo.BorderColor = Color.Yellow

        Else
            btnDettagliPrezzo.BorderColor = Color.DimGray
        End If

    End Sub


#End Region
#End Region

End Class
