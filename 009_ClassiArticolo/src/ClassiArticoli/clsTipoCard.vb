' Describes a card type: its code layout settings, linked discount, image and an optional provider
' loaded from a DLL. The first time an id is seen, the id constructor fills an instance from
' TIPI_CARD and stores that instance in a shared cache. Later loads of the same id copy from the
' cached instance instead of querying. Providers are found by key among the DLLs in the
' application folder, initialised once and kept in a second shared map by key, so all types with
' the same key share one provider.
Imports Priradex.Data

Namespace ClassiArticoli
 <Serializable()> _
 Public Class clsTipoCard
  Private nIdTipoCard As Long = 0        'IDTIPO_CARD               NUMBER(18,0), -- rif a tabella TIPI_CAD
  Private cDescr As String = ""          'DESCR                     VARCHAR2(100 BYTE),
  Private lEnabled As Boolean = True     'ENABLED                   NUMBER(1,0) DEFAULT 1,  
  Private nLenCode As Long = 0           'LEN_CODE number (8),         
  Private cStartSentinel As String = ""  'START_SENTINEL varchar2 (40 byte),
  Private cEndSentinel As String = ""    'END_SENTINEL   varchar2 (40 byte),
  Private cFormat As String = ""         'FORMAT         varchar2 (150 byte),
  Private cStartWith As String = ""     'START_WITH     varchar2 (150 byte),
  Private cEndWith As String = ""        'END_WITH       varchar2 (150 byte),
  Private cChiaveDll As String = ""      'chiave_dll     varchar2(256 byte),
  Private oTipoCardProvider As ITipoCardProvider = Nothing
  Private oImage As System.Drawing.Image = Nothing
  Private nIdSconto As Long = 0          'IDSCONTO       number (18,0),  -- rif a tabella SCONTI
  Private oCodiceSconto As clsCodiceSconto = Nothing
  ''' <summary>
  ''' Defaults to 1, unlike the other numeric fields, and keeps that value when the column is null
  ''' or no row is found.
  ''' </summary>
  Private nScontoOverArticolo As Long = 1
  ''' <summary>
  ''' Maps a provider key to the provider created for it, or to Nothing when the search found none.
  ''' The DLL search therefore runs once per key, unless it ended with an exception.
  ''' </summary>
  Public Shared TipoCardChiaviDll As SortedList = New SortedList
  ''' <summary>
  ''' Maps a type id to the first instance loaded for it. The instance itself is stored, not a copy,
  ''' so later changes made through its properties are what later loads copy.
  ''' </summary>
  Public Shared TipiCardOptimizer As SortedList = New SortedList

  Public Sub New()
  End Sub
  Public Sub New(IdTipoCard As Long, Connection As Priradex.Data.IConnection)
   Me.IdTipoCard = IdTipoCard
   InitTipoCard(Connection)
  End Sub
  Public Sub New(TipoCard As clsTipoCard)
   nIdTipoCard = TipoCard.IdTipoCard
   cDescr = TipoCard.cDescr
   lEnabled = TipoCard.lEnabled
   nLenCode = TipoCard.nLenCode
   cStartSentinel = TipoCard.StartSentinel
   cEndSentinel = TipoCard.EndSentinel
   cFormat = TipoCard.cFormat
   cStartWith = TipoCard.StartWith
   cEndWith = TipoCard.EndWith
   cChiaveDll = TipoCard.cChiaveDll
   oTipoCardProvider = TipoCard.oTipoCardProvider
   oImage = TipoCard.oImage
   nIdSconto = TipoCard.nIdSconto
   ' The discount code goes through its own Clone, while the provider and image references are
   ' shared with the source.
   If TipoCard.oCodiceSconto IsNot Nothing Then
    oCodiceSconto = TipoCard.oCodiceSconto.Clone
   End If
   nScontoOverArticolo = TipoCard.nScontoOverArticolo
  End Sub
  Private Sub InitTipoCard(Connection As Priradex.Data.IConnection)
   Dim cSql As String
   Dim oRs As IRecordSet = Nothing
   ' On a cache hit, every setting is copied from the instance first loaded for this id. Errors
   ' here are swallowed, leaving whichever fields were already copied.
   If TipiCardOptimizer.ContainsKey(IdTipoCard) Then
    Try
     Dim oTipoCard As clsTipoCard = CType(TipiCardOptimizer(IdTipoCard), clsTipoCard)
     cDescr = oTipoCard.cDescr
     lEnabled = oTipoCard.lEnabled
     nLenCode = oTipoCard.nLenCode
     cStartSentinel = oTipoCard.StartSentinel
     cEndSentinel = oTipoCard.EndSentinel
     cFormat = oTipoCard.cFormat
     cStartWith = oTipoCard.StartWith
     cEndWith = oTipoCard.EndWith
     cChiaveDll = oTipoCard.cChiaveDll
     oTipoCardProvider = oTipoCard.oTipoCardProvider
     oImage = oTipoCard.oImage
     nIdSconto = oTipoCard.nIdSconto
     nScontoOverArticolo = oTipoCard.nScontoOverArticolo
     If oTipoCard.oCodiceSconto IsNot Nothing Then
      oCodiceSconto = oTipoCard.oCodiceSconto.Clone
     End If
     ' The provider is taken from the key map when the key is there and searched for otherwise,
     ' replacing the one copied from the cached instance.
     If Not ChiaveDll.Trim = "" Then
      If TipoCardChiaviDll.ContainsKey(ChiaveDll) Then
       TipoCardProvider = TipoCardChiaviDll(ChiaveDll)
      Else
       InitTipoCardDll(Connection)
      End If
     End If
    Catch ex As Exception
    End Try
   Else
    Try
     cSql = "select * from TIPI_CARD where IDTIPO_CARD = :pIDTIPO_CARD"
     oRs = Connection.ExecuteQuery(cSql, New clsParameters(":pIDTIPO_CARD", IdTipoCard))
     ' When no row matches, every field keeps its default, yet the instance is still cached below.
     ' Later loads of this id then get those defaults without querying.
     If Not oRs.EOF Then
      If Not oRs.Fields("descr").IsNull Then
       Descr = oRs.Fields("descr").Value.ToString
      End If
      If Not oRs.Fields("enabled").IsNull Then
       ' Only a stored 1 counts as enabled; any other number gives False.
       Enabled = oRs.Fields("enabled").Value = 1
      End If
      If Not oRs.Fields("len_code").IsNull Then
       LenCode = CLng(oRs.Fields("len_code").Value)
      End If

      If Not oRs.Fields("start_sentinel").IsNull Then
       StartSentinel = oRs.Fields("start_sentinel").Value.ToString
      End If
      If Not oRs.Fields("end_sentinel").IsNull Then
       EndSentinel = oRs.Fields("end_sentinel").Value.ToString
      End If
      If Not oRs.Fields("format").IsNull Then
       Format = oRs.Fields("format").Value.ToString
      End If
      If Not oRs.Fields("start_with").IsNull Then
       StartWith = oRs.Fields("start_with").Value.ToString
      End If
      If Not oRs.Fields("end_with").IsNull Then
       EndWith = oRs.Fields("end_with").Value.ToString
      End If
      If Not oRs.Fields("idsconto").IsNull Then
       IdSconto = CLng(oRs.Fields("idsconto").Value)
      End If

      If Not oRs.Fields("sconto_over_articolo").IsNull Then
       ScontoOverArticolo = CLng(oRs.Fields("sconto_over_articolo").Value)
      End If

      ' Read before the image because the fallback image below depends on the key.
      If Not oRs.Fields("chiave_dll").IsNull Then
       ChiaveDll = oRs.Fields("chiave_dll").Value.ToString
       If Not ChiaveDll.Trim = "" Then
        If TipoCardChiaviDll.ContainsKey(ChiaveDll) Then
         TipoCardProvider = TipoCardChiaviDll(ChiaveDll)
        Else
         InitTipoCardDll(Connection)
        End If
       End If
      End If

      Image = Nothing
      If Not oRs.Fields("image").IsNull Then
       Try
        Dim bytes() As Byte = oRs.Fields("image").Value
        ' The stream is left open, which Image.FromStream needs for as long as the image is used.
        ' Bytes that cannot be decoded leave Image as Nothing.
        Dim stream As New System.IO.MemoryStream(bytes)
        Image = System.Drawing.Image.FromStream(stream)
       Catch ex As Exception
        Image = Nothing
       End Try
      Else
       ' With no stored image, one particular key gets a built-in resource image; any other key
       ' leaves Image as Nothing.
       If ChiaveDll.Trim = "TICKETO" Then
        Image = My.Resources.passTicketOmini
       End If
      End If
     End If
     oRs.Close()
     ' Only the first instance loaded for an id is cached. Unlike the cache branch, this branch
     ' rethrows its errors.
     If Not TipiCardOptimizer.ContainsKey(IdTipoCard) Then
      TipiCardOptimizer.Add(IdTipoCard, Me)
     End If
    Catch ex As Exception
     Throw
    End Try
   End If

  End Sub
  ''' <summary>
  ''' Finds the provider for ChiaveDll by loading each located DLL from its path and asking it to
  ''' create a type named exactly as the key. CreateInstance gives Nothing when an assembly has no
  ''' such type. The first instance whose own ChiaveDll equals the key is initialised with the
  ''' connection and used.
  ''' </summary>
  Private Sub InitTipoCardDll(Connection As Priradex.Data.IConnection)
   Dim oProvider As System.Object = Nothing

   Try
    Dim oInterfaceFind As InterfaceLocator = New InterfaceLocator()
    Dim mObjects As Collection = oInterfaceFind.Search(GetType(ITipoCardProvider),
                My.Application.Info.DirectoryPath, "*.DLL", "")

    If Not mObjects Is Nothing AndAlso mObjects.Count > 0 Then
     For Each oMember As Collection In mObjects
      Dim oTipoCardProvider As ITipoCardProvider = Reflection.Assembly.LoadFile(oMember(1)).CreateInstance(ChiaveDll)
      If Not oTipoCardProvider Is Nothing Then
       If oTipoCardProvider.ChiaveDll = ChiaveDll Then
        oTipoCardProvider.Init(Connection)
        oProvider = oTipoCardProvider
        TipoCardProvider = oTipoCardProvider
        Exit For
       End If
      End If
     Next
    End If

   Catch ex As Exception
    ' An exception anywhere skips the map entry, so the next type with this key searches again.
    Return
   End Try

   ' Records the result even when no provider matched, storing Nothing, so that key is not
   ' searched again.
   TipoCardChiaviDll.Add(ChiaveDll, oProvider)
  End Sub
  Public Property IdTipoCard As Long
   Get
    Return nIdTipoCard
   End Get
   Set(value As Long)
    nIdTipoCard = value
   End Set
  End Property
  Public Property Descr() As String
   Get
    Return cDescr
   End Get
   Set(value As String)
    cDescr = value
   End Set
  End Property
  Public Property Enabled() As Boolean
   Get
    Return lEnabled
   End Get
   Set(value As Boolean)
    lEnabled = value
   End Set
  End Property
  Public Property LenCode() As Long
   Get
    Return nLenCode
   End Get
   Set(value As Long)
    nLenCode = value
   End Set
  End Property
  Public Property StartSentinel() As String
   Get
    Return cStartSentinel
   End Get
   Set(value As String)
    cStartSentinel = value
   End Set
  End Property
  Public Property EndSentinel() As String
   Get
    Return cEndSentinel
   End Get
   Set(value As String)
    cEndSentinel = value
   End Set
  End Property
  Public Property Format() As String
   Get
    Return cFormat
   End Get
   Set(value As String)
    cFormat = value
   End Set
  End Property
  Public Property StartWith() As String
   Get
    Return cStartWith
   End Get
   Set(value As String)
    cStartWith = value
   End Set
  End Property
  Public Property EndWith() As String
   Get
    Return cEndWith
   End Get
   Set(value As String)
    cEndWith = value
   End Set
  End Property
  Public Property IdSconto() As Long
   Get
    Return nIdSconto
   End Get
   Set(value As Long)
    nIdSconto = value
   End Set
  End Property
  Public Property CodiceSconto() As clsCodiceSconto
   Get
    Return oCodiceSconto
   End Get
   Set(value As clsCodiceSconto)
    oCodiceSconto = value
   End Set
  End Property
  Public Property ChiaveDll() As String
   Get
    Return cChiaveDll
   End Get
   Set(value As String)
    cChiaveDll = value
   End Set
  End Property
  Public Property TipoCardProvider() As ITipoCardProvider
   Get
    Return oTipoCardProvider
   End Get
   Set(value As ITipoCardProvider)
    oTipoCardProvider = value
   End Set
  End Property
  Public Property Image() As System.Drawing.Image
   Get
    Return oImage
   End Get
   Set(value As System.Drawing.Image)
    oImage = value
   End Set
  End Property
  Public Property ScontoOverArticolo() As Long
   Get
    Return nScontoOverArticolo
   End Get
   Set(value As Long)
    nScontoOverArticolo = value
   End Set
  End Property
  Public Function Clone() As clsTipoCard
   ' Unlike the copy constructor, this does not clone CodiceSconto: the copy and the source share
   ' one discount object, just as they share the provider and image.
   Return New clsTipoCard With {.nIdTipoCard = IdTipoCard, .cDescr = cDescr, .lEnabled = lEnabled, .nLenCode = nLenCode, .cStartSentinel = StartSentinel,
         .cEndSentinel = EndSentinel, .cFormat = cFormat, .cStartWith = StartWith, .cEndWith = EndWith, .cChiaveDll = cChiaveDll,
         .oTipoCardProvider = oTipoCardProvider, .oImage = oImage, .nIdSconto = nIdSconto, .oCodiceSconto = oCodiceSconto, .nScontoOverArticolo = nScontoOverArticolo}
  End Function
 End Class
End Namespace
