' Holds one card read for a document: its card type, its code as read, and a processing status.
' The constructors that take a type id load the type through clsTipoCard, so they query the
' database or use that class's shared cache. The other constructors take an existing type object
' as it is.
Namespace ClassiArticoli
 <Serializable()> _
 Public Class clsCard
  Public Enum DefCardStatus
   None = 0
   Readed = 1
   Checked = 2
   CheckError = 3
   Confirmed = 4
   ConfirmError = 5
   Printed = 6
   PrintError = 7
  End Enum
  Private oTipoCard As clsTipoCard = Nothing
  Private cCardCode As String = ""
  ''' <summary>
  ''' Starts at None and nothing in this class changes it. Callers set it as the card moves through
  ''' reading, checking, confirming and printing.
  ''' </summary>
  Private oStatus As DefCardStatus = DefCardStatus.None

  Public Sub New()

  End Sub
  Public Sub New(IdTipoCard As Long, Connection As Priradex.Data.IConnection)
   Me.TipoCard = New clsTipoCard(IdTipoCard, Connection)
  End Sub
  Public Sub New(IdTipoCard As Long, CardCode As String, Connection As Priradex.Data.IConnection)
   Me.TipoCard = New clsTipoCard(IdTipoCard, Connection)
   Me.CardCode = CardCode
  End Sub
  Public Sub New(TipoCard As clsTipoCard)
   Me.TipoCard = TipoCard
  End Sub
  Public Sub New(TipoCard As clsTipoCard, CardCode As String)
   Me.TipoCard = TipoCard
   Me.CardCode = CardCode
  End Sub
  Public Property TipoCard As clsTipoCard
   Get
    Return oTipoCard
   End Get
   Set(value As clsTipoCard)
    oTipoCard = value
   End Set
  End Property
  Public Property CardCode As String
   Get
    Return cCardCode
   End Get
   Set(value As String)
    cCardCode = value
   End Set
  End Property
  Public Property Status As DefCardStatus
   Get
    Return oStatus
   End Get
   Set(value As DefCardStatus)
    oStatus = value
   End Set
  End Property
 End Class
End Namespace
