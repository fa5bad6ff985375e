' Holds an IdTipoBigl and its description as a ListViewItem whose ToString returns the
' description, so combo boxes list the text.
Imports System.Windows.Forms

Public Class clsTipoBiglItem
  Inherits ListViewItem

  Private nIdTipoBigl As Long = 0
  Private cDescrizione As String = ""

  Public Sub New(ByVal IdTipoBigl As Long, ByVal Descrizione As String)
    MyBase.New()
    Me.IdTipoBigl = IdTipoBigl
    Me.Descrizione = Descrizione
  End Sub

  Public Property IdTipoBigl() As Long
    Get
      Return nIdTipoBigl
    End Get
    Set(ByVal Value As Long)
      nIdTipoBigl = Value
    End Set
  End Property

  Public Property Descrizione() As String
    Get
      Return cDescrizione
    End Get
    Set(ByVal Value As String)
      cDescrizione = Value
      ' Keeping the base Text in step lets a ListView show the description, and the constructor
      ' sets it through here from the start.
      MyBase.Text = Value
    End Set
  End Property

  Public Overrides Function ToString() As String
    Return Me.Descrizione
  End Function
End Class
