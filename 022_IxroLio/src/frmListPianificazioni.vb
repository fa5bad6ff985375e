' Dialog that lists every row of the pianificazione table as clsItemPianificazione items and lets
' the user pick, create, edit or delete one. The constructor stores the caller's connection before
' loading, since LoadPianificazioni and the save and delete handlers all use it. The current
' schedule follows the list selection through the Pianificazione property, which also enables or
' disables the edit and delete buttons. Each change made here ends with a full reload, which
' resets the current schedule to Nothing. A double-click on an item returns it with DialogResult
' OK; the exit button returns Abort.
Imports Priradex, Priradex.Data, Priradex.Data.oracle
Imports System.ComponentModel

Public Class frmListPianificazioni

	Private oConnection As IConnection
	Private oCurrentPianificazione As clsPianificaGiorni = Nothing

	Public Property Pianificazione() As clsPianificaGiorni
		Get
			Return oCurrentPianificazione
		End Get
		Set(ByVal Value As clsPianificaGiorni)
			' Keeps edit and delete usable only while a schedule is current.
			oCurrentPianificazione = Value
			If oCurrentPianificazione Is Nothing Then
				btnDEL.Enabled = False
				btnEDIT.Enabled = False
			Else
				btnDEL.Enabled = True
				btnEDIT.Enabled = True
			End If
		End Set
	End Property

	''' <summary>
	''' Lists the schedules on the connection the caller holds (033 hands in its CINEMA connection).
	''' </summary>
	Public Sub New(ByVal Connection As IConnection)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		'set data for easy sql connection
		oConnection = Connection

		Call LoadPianificazioni()


	End Sub

	Private Sub LoadPianificazioni()
		Dim oResult As IRecordSet
		Dim sSQL As String
		Dim oPianificazione As New clsPianificaGiorni
		Dim oItemPianificazione As clsItemPianificazione

		Try
			' Clearing first disables edit and delete, since the rebuilt list starts with no
			' selection.
			Pianificazione = Nothing
			' Nothing is listed unless the table check passes; any exception stops the load
			' silently and leaves the items added so far.
			If oPianificazione.CheckTablesPianificazione(oConnection) Then
				sSQL = "select * from pianificazione order by idpianifica"
				oResult = oConnection.ExecuteQuery(sSQL)
				oItemPianificazione = Nothing
				Me.ListViewPianificazioni.Items.Clear()
				While Not oResult.EOF
					oPianificazione = New clsPianificaGiorni
					' Each row is reloaded as a full object by its idpianifica, so the query
					' supplies only ids and their order.
					Call oPianificazione.LoadPianificazione(CLng(oResult.Fields("idpianifica").Value), oConnection)
					oItemPianificazione = New clsItemPianificazione(oPianificazione)
					Me.ListViewPianificazioni.Items.Add(oItemPianificazione)
					oResult.MoveNext()
				End While
				ListViewPianificazioni.Alignment = ListViewAlignment.Default

			End If
		Catch ex As Exception

		End Try
	End Sub

	Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
		Me.DialogResult = DialogResult.Abort
		Me.Close()
	End Sub

	Private Sub ListViewPianificazioni_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListViewPianificazioni.MouseDoubleClick
		If ListViewPianificazioni.SelectedItems.Count > 0 Then
			Try
				' A selected item that is not a clsItemPianificazione fails the cast and counts as
				' no selection.
				Me.Pianificazione = DirectCast(ListViewPianificazioni.SelectedItems(0), clsItemPianificazione).Pianificazione
			Catch ex As Exception
				Me.Pianificazione = Nothing
			End Try
		Else
			Me.Pianificazione = Nothing
		End If
		If Not Me.Pianificazione Is Nothing Then
			' Setting DialogResult on a modal form closes it; the caller then reads
			' Pianificazione.
			Me.DialogResult = DialogResult.OK
		End If
	End Sub

	Private Sub ListViewPianificazioni_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewPianificazioni.SelectedIndexChanged
		If ListViewPianificazioni.SelectedItems.Count > 0 Then
			Try
				Me.Pianificazione = DirectCast(ListViewPianificazioni.SelectedItems(0), clsItemPianificazione).Pianificazione
			Catch ex As Exception
				Me.Pianificazione = Nothing
			End Try
		Else
			Me.Pianificazione = Nothing
		End If
	End Sub

	Private Sub btnEDIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEDIT.Click
		Dim oFormPianificazione As frmPianificazionePeriodo

		If Not Me.Pianificazione Is Nothing Then
			oFormPianificazione = New frmPianificazionePeriodo
			oFormPianificazione.SetPianificazione(Me.Pianificazione)
			If oFormPianificazione.ShowDialog = DialogResult.OK Then
				' Saves the editing form's PianificaGiorni under the current schedule's id,
				' whereas the new button passes 0.
				oFormPianificazione.PianificaGiorni.SavePianificazione(oConnection, Me.Pianificazione.IdPianifica)
				Call Me.LoadPianificazioni()
			End If
		End If
	End Sub

	Private Sub btnNEW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNEW.Click
		Dim oFormPianificazione As New frmPianificazionePeriodo()

		If oFormPianificazione.ShowDialog = DialogResult.OK Then
			oFormPianificazione.PianificaGiorni.SavePianificazione(oConnection, 0)
			Call Me.LoadPianificazioni()
		End If
	End Sub

	Private Sub btnDEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDEL.Click
		Dim sSQL As String

		If Not Me.Pianificazione Is Nothing Then
			' DefaultButton2 makes No the default answer, so pressing Enter does not delete.
			If (MsgBox("Confermi l'eliminazione di questa pianificazione ?" & vbCrLf & vbCrLf & Me.Pianificazione.Text, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes) Then
				Try
					sSQL = "delete from pianificazione where idpianifica = " & Me.Pianificazione.IdPianifica.ToString
					Me.oConnection.ExecuteNonQuery(sSQL, False)
					' The delete is committed explicitly; a failure in the delete, the commit or
					' the reload issues rollback.
					Me.oConnection.ExecuteNonQuery("commit", False)
					Call Me.LoadPianificazioni()
				Catch ex As Exception
					Call Me.oConnection.ExecuteNonQuery("rollback", False)
				End Try
			End If
		End If
	End Sub
End Class
