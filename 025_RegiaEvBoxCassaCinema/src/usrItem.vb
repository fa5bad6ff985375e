' Edits one row holding a code, a description and an IdTipoBigl picked from a combo filled from a
' SortedList, and usrGruppo stacks these rows.
Imports System.Collections.Generic
Imports MelnoTia.grpArticoli

Imports IConnection
Imports MelnoTia

Public Class usrItem


  Public Sub New(ByVal ListTipiBiglietto As SortedList)
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    InitComboTipoBiglietto(ListTipiBiglietto)
  End Sub

  Private Sub InitComboTipoBiglietto(ByVal ListTipiBiglietto)
    Me.cmbTipoBigl.Items.Clear()
    For Each rowItem As DictionaryEntry In ListTipiBiglietto
      Dim row As DictionaryEntry = rowItem
      Dim TipoBiglItem As clsTipoBiglItem
      Try
        ' Each entry's Value must be a clsTipoBiglItem, and an entry that fails this cast is
        ' skipped while the others keep the SortedList's key order.
        TipoBiglItem = row.Value
        Me.cmbTipoBigl.Items.Add(TipoBiglItem)
      Catch ex As Exception

      End Try

    Next

  End Sub


  Public Sub HideTitle()
    Me.pnlTitle.Visible = False
    Me.Height = 32
  End Sub
  Public Sub ShowTitle()
    Me.pnlTitle.Visible = True
    Me.Height = 52
  End Sub

  Public Property Codice() As String
    Get
      Return Me.txtCodice.Text
    End Get
    Set(ByVal Value As String)
      Me.txtCodice.Text = Value
    End Set
  End Property

  Public Property Descrizione() As String
    Get
      Return Me.txtDescrizione.Text
    End Get
    Set(ByVal Value As String)
      Me.txtDescrizione.Text = Value
    End Set
  End Property

  Public Property IdTipoBigl() As Long
    Get
      ' Returns 0 when nothing is selected or the selection is not a clsTipoBiglItem, so 0 stands
      ' for no selection.
      If Me.cmbTipoBigl.SelectedItem Is Nothing = False Then
        Try
          Return CType(Me.cmbTipoBigl.SelectedItem, clsTipoBiglItem).IdTipoBigl
        Catch ex As Exception
          Return 0
        End Try
      Else
        Return 0
      End If
    End Get
    Set(ByVal Value As Long)
      Try
        ' The selection is cleared first, so an id with no match leaves the combo unselected, and
        ' the first item with an equal id wins.
        Me.cmbTipoBigl.SelectedItem = Nothing
        For Each row As clsTipoBiglItem In Me.cmbTipoBigl.Items
          If row.IdTipoBigl = Value Then
            Me.cmbTipoBigl.SelectedItem = row
            Exit For
          End If
        Next
      Catch ex As Exception

      End Try
    End Set
  End Property

End Class
