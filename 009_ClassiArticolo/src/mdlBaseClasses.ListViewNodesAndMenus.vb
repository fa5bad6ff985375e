' Provides WinForms pieces for browsing categories and articles and for letter-based navigation: a
' drag-enabled ListView whose items carry node id, parent id, item type and optional thumbnail
' data; plain holders for category and article thumbnail data; and a ToolStrip that builds one
' button per initial letter. Assigning AlphaListView collects the sorted distinct first letters of
' the linked list's item texts into cAlpha, InitAlpha rebuilds the letter buttons from that
' string, and AlphaVisible shows them only when there is more than one letter. The buffer list,
' the letter string and the count are the state these steps share, and a click on a letter button
' raises AlphaSelected.
Imports System.ComponentModel
Imports System.Windows.Forms.VisualStyles
Imports <xmlns:ns="PrinterConfiguration.xsd">


Partial Public Module mdlBaseClasses
  
  Partial Public Class clsNodeTreeViewItem
    Inherits TreeNode
    Public Enum DefTypeOfItem
      Undefined = 0
      Categoria = 1
      Articolo = 2
    End Enum
    Public Property TypeOfItem As DefTypeOfItem
      Get
        Return nTypeOfItem
      End Get
      Set(value As DefTypeOfItem)
        nTypeOfItem = value
      End Set
    End Property

  End Class

  Public Class clsListViewNodes
    Inherits Windows.Forms.ListView

    ''' <summary>
    ''' Starts a copy drag of the dragged item only for the left mouse button; the constructor's
    ''' AllowDrop lets this same control also accept drops.
    ''' </summary>
    Private Sub MyNodeMouseDown(sender As Object, e As System.Windows.Forms.ItemDragEventArgs) Handles Me.ItemDrag
      ' Ckecks if the button pressed is the left one
      If (e.Button = System.Windows.Forms.MouseButtons.Left) Then
        ' Begins the DragDrop
        DoDragDrop(e.Item, DragDropEffects.Copy)
      End If
    End Sub

    ''' <summary>
    ''' Scans items linearly and returns True at the first IdNode match. If an item reached before a
    ''' match is not a clsNodeListViewItem, the loop's cast throws, the exception is swallowed and
    ''' the result stays False.
    ''' </summary>
    Public Function ContainsNode(idNode As Long) As Boolean
      ContainsNode = False
      Try
        For Each X As clsNodeListViewItem In Items
          If X.IdNode = idNode Then
            Return True
          End If
        Next

      Catch ex As Exception

      End Try
    End Function

    Public Sub New()
      MyBase.New()
      AllowDrop = True
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
      MyBase.OnMouseMove(e)
    End Sub



  End Class

  ''' <summary>
  ''' Holds the data for one category thumbnail; the ids default to 0 and the description to empty,
  ''' so the two-argument constructor leaves the parent id at 0.
  ''' </summary>
  Public Class clsCategoriaTumbNail
    Public IdCategoria As Long = 0
    Public IdCategoriaPadre As Long = 0
    Public Descr As String = ""
    Public Image As System.Drawing.Image = Nothing
    Public ImageDataAgg As Date = Date.MinValue

    Public Sub New()

    End Sub
    Public Sub New(nIdCategoria As Long, cDescr As String)
      IdCategoria = nIdCategoria
      Descr = cDescr
    End Sub
    Public Sub New(nIdCategoria As Long, nIdCategoriaPadre As Long, cDescr As String)
      IdCategoria = nIdCategoria
      IdCategoriaPadre = nIdCategoriaPadre
      Descr = cDescr
    End Sub
  End Class


  ''' <summary>
  ''' Holds the data for one article thumbnail, with an image and its date that no constructor sets.
  ''' </summary>
  Public Class clsArticoloTumbNail
    Public IdArticolo As Long = 0
    Public Descr As String = ""
    Public Nome As String = ""
    Public Proprieta As String = ""
    Public BarCode As String = ""
    Public Enable As Boolean = True
    Public Prezzo As Decimal = 0
    Public Image As System.Drawing.Image = Nothing
    Public ImageDataAgg As Date = Date.MinValue
    Public ArticoloMacro As Boolean = False
    Public Sub New()

    End Sub
    Public Sub New(nIdArticolo As Long, cDescr As String, cNome As String, cBarCode As String, cProprieta As String, lEnabled As Boolean, nPrezzo As Decimal)
      IdArticolo = nIdArticolo
      Descr = cDescr
      Nome = cNome
      BarCode = cBarCode
      Proprieta = cProprieta
      Enable = lEnabled
      Prezzo = nPrezzo
    End Sub
    ''' <summary>
    ''' Copies the identity, text and enabled fields from a full article and joins its properties
    ''' into one string through GetDescAllProprietaArticoli; the price is set to 0 here rather than
    ''' taken from the article.
    ''' </summary>
    Public Sub New(oArticolo As ClassiArticoli.clsArticolo)
      IdArticolo = oArticolo.IdArticolo
      Descr = oArticolo.Descr
      Nome = oArticolo.Nome
      BarCode = oArticolo.BarCode
      Proprieta = oArticolo.GetDescAllProprietaArticoli
      Enable = oArticolo.Enable
      Prezzo = 0
    End Sub
  End Class


  Public Class clsNodeListViewItem
    Inherits ListViewItem


    Public Enum DefTypeOfItem
      Undefined = 0
      Categoria = 1
      Articolo = 2
    End Enum

    Private nIdNode As Long = 0
    Private nIdParent As Long = 0
    ''' <summary>
    ''' Not initialised, so the type is Undefined (0) until it is set.
    ''' </summary>
    Private nTypeOfItem As DefTypeOfItem

    Private oArticolo As clsArticoloTumbNail
    Private oCategoria As clsCategoriaTumbNail

    Public Property Articolo As clsArticoloTumbNail
      Get
        Return oArticolo
      End Get
      Set(value As clsArticoloTumbNail)
        oArticolo = value
      End Set
    End Property
    Public Property Categoria As clsCategoriaTumbNail
      Get
        Return oCategoria
      End Get
      Set(value As clsCategoriaTumbNail)
        oCategoria = value
      End Set
    End Property

    Public Sub New(idNode As Long, Text As String)
      MyBase.New()
      Me.ForeColor = Color.WhiteSmoke
      nIdNode = idNode
      Me.Text = Text
    End Sub

    Public Sub New(idNode As Long, Text As String, idParent As Long)
      MyBase.New()
      Me.ForeColor = Color.WhiteSmoke
      nIdNode = idNode
      Me.Text = Text
      nIdParent = idParent
    End Sub

    ''' <summary>
    ''' ImageKey picks the image from the image list of the owning ListView.
    ''' </summary>
    Public Sub New(idNode As Long, Text As String, idParent As Long, ImageKey As String)
      MyBase.New()
      Me.ForeColor = Color.WhiteSmoke
      nIdNode = idNode
      Me.Text = Text
      nIdParent = idParent
      Me.ImageKey = ImageKey
    End Sub

    Public Property IdNode As Long
      Get
        Return nIdNode
      End Get
      Set(value As Long)
        nIdNode = value
      End Set
    End Property
    Public Property IdParent As Long
      Get
        Return nIdParent
      End Get
      Set(value As Long)
        nIdParent = value
      End Set
    End Property

    Public Property TypeOfItem As DefTypeOfItem
      Get
        Return nTypeOfItem
      End Get
      Set(value As DefTypeOfItem)
        nTypeOfItem = value
      End Set
    End Property
  End Class

  Public Class clsToolStripMenu
    Inherits ToolStrip
    Private lAlpha As Boolean = False
    ''' <summary>
    ''' Letter string: each character becomes one button in InitAlpha.
    ''' </summary>
    Private cAlpha As String = ""
    Private lAlphaVisible As Boolean = False
    ''' <summary>
    ''' Number of letter buttons created by the last InitAlpha; visibility depends on it being
    ''' greater than 1.
    ''' </summary>
    Private nAlphaCount As Long = 0

    Private oListViewLinked As ListView
    Private lTranslateObject As Boolean = False
    Public Event AlphaSelected(cAlpha As String)
    ''' <summary>
    ''' Tracks only the letter buttons, so a rebuild removes or shows and hides them without
    ''' touching the strip's other items.
    ''' </summary>
    Public oBufferAlphaItems As New List(Of clsToolStripAlphaItem)
    Public Sub New()
      MyBase.New()
    End Sub


    Protected Overrides Sub OnPaint(e As PaintEventArgs)
      ' Paints a normal push-button face over the whole client area before the base painting, so
      ' the strip looks like a button.
      ButtonRenderer.DrawButton(e.Graphics, Me.ClientRectangle, PushButtonState.Normal)
      MyBase.OnPaint(e)
    End Sub


    Public Property TranslateObject As Boolean
      Get
        Return lTranslateObject
      End Get
      Set(value As Boolean)
        lTranslateObject = value
        ' Translates the current text once when the flag is turned on at run time; turning it off
        ' later does not restore the untranslated text.
        If lTranslateObject AndAlso Not Me.DesignMode Then
          If MyBase.Text.Trim <> "" Then
            MyBase.Text = ClassiInterfaccia.clsCulturMessages.Translate(MyBase.Text)
          End If
        End If
      End Set
    End Property

    Public Overrides Property Text As String
      Get
        Return MyBase.Text
      End Get
      Set(value As String)
        ' Blank text is stored as given and is never translated.
        If TranslateObject AndAlso Not Me.DesignMode AndAlso value.Trim <> "" Then
          MyBase.Text = ClassiInterfaccia.clsCulturMessages.Translate(value)
        Else
          MyBase.Text = value
        End If
      End Set
    End Property

    Public Property AlphaMenu As Boolean
      Get
        Return lAlpha
      End Get
      Set(value As Boolean)
        lAlpha = value
      End Set
    End Property

    Public Property AlphaListView As ListView
      Get
        Return oListViewLinked
      End Get
      Set(value As ListView)
        oListViewLinked = value
        ' A non-null list view turns on AlphaMenu and builds letters from its items as they are at
        ' assignment; InitAlpha must be called again to reflect later changes. Assigning Nothing
        ' leaves the existing buttons in place.
        If Not oListViewLinked Is Nothing Then
          AlphaMenu = True
          InitAlpha(oListViewLinked)
        End If
      End Set
    End Property

    Public Property AlphaVisible As Boolean
      Get
        Return lAlphaVisible
      End Get
      Set(value As Boolean)
        lAlphaVisible = value
        For Each X In oBufferAlphaItems
          Try
            If X.IsAphaToolStripItem Then
              ' With a single letter the button stays hidden even when visible is requested; for
              ' example, items all starting with "A" give a count of 1.
              X.Visible = (value And nAlphaCount > 1)
            End If
          Catch ex As Exception

          End Try
        Next
      End Set
    End Property

    Private Sub AlphaClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles Me.ItemClicked
      Dim oClickedItem As clsToolStripAlphaItem = Nothing
      Try
        ' The assignment casts the clicked item; for items that are not letter buttons the cast
        ' throws and is swallowed, so AlphaSelected is raised only for letter buttons, with the
        ' button's text.
        oClickedItem = e.ClickedItem
        If oClickedItem.IsAphaToolStripItem Then
          RaiseEvent AlphaSelected(oClickedItem.Text)
        End If
      Catch ex As Exception

      End Try
    End Sub

    Public ReadOnly Property AlphaCount As Long
      Get
        Return nAlphaCount
      End Get
    End Property
    Public Sub InitAlpha()
      Dim oNewStripButtonItem As ToolStripButton
      ' The removal pass runs only when the strip has items; since lFound is reset to False inside
      ' the loop, its body runs at most once.
      Dim lFound As Boolean = (Items.Count > 0)
      nAlphaCount = 0
      While lFound
        lFound = False
        For Each X In oBufferAlphaItems
          Try
            If X.IsAphaToolStripItem Then
              Items.Remove(X)
            End If
          Catch ex As Exception

          End Try
        Next
      End While
      oBufferAlphaItems.Clear()
      ' For example, cAlpha "ABM" adds buttons A, B and M and leaves the count at 3.
      For Each X In cAlpha
        oNewStripButtonItem = New clsToolStripAlphaItem(X)
        Items.Add(oNewStripButtonItem)
        oBufferAlphaItems.Add(oNewStripButtonItem)
        oNewStripButtonItem.Visible = lAlphaVisible
        nAlphaCount += 1
      Next

      ' Applies the more-than-one-letter rule once the final count is known.
      For Each X In oBufferAlphaItems
        Try
          If X.IsAphaToolStripItem Then
            X.Visible = (lAlphaVisible And nAlphaCount > 1)
          End If
        Catch ex As Exception

        End Try
      Next
    End Sub

    ''' <summary>
    ''' Takes the letters directly: every character, including spaces, becomes a button.
    ''' </summary>
    Public Sub InitAlpha(cAlpha As String)
      Me.cAlpha = cAlpha
      Me.InitAlpha()
    End Sub

    Public Sub InitAlpha(oListView As ListView)
      Dim cCharAlpha As String = ""
      ' The hidden sorted ListBox serves as a sorted set: the IndexOf check skips letters already
      ' added, and reading it back yields them in order.
      Dim oListBoxAlpha As New ListBox
      oListBoxAlpha.Sorted = True
      cAlpha = ""

      For Each X As ListViewItem In oListView.Items
        cCharAlpha = ""
        Try
          ' Substring throws for empty text; the catch turns that into "", which the next check
          ' skips.
          cCharAlpha = X.Text.Substring(0, 1).ToUpper
        Catch ex As Exception
          cCharAlpha = ""
        End Try

        ' For example, items "pane", "Pasta", "acqua" and "" give "P" and "A", and cAlpha becomes
        ' "AP".
        If cCharAlpha.Trim <> "" AndAlso oListBoxAlpha.Items.IndexOf(cCharAlpha) < 0 Then
          oListBoxAlpha.Items.Add(cCharAlpha)
        End If
      Next

      For Each X In oListBoxAlpha.Items
        cAlpha &= X.ToString
      Next
      InitAlpha()
    End Sub
  End Class

  ''' <summary>
  ''' A single letter button; IsAphaToolStripItem returning True is what marks it as a letter button
  ''' for the strip.
  ''' </summary>
  Public Class clsToolStripAlphaItem
    Inherits ToolStripButton
    Private lTranslateObject As Boolean = False

    Public Sub New(Text As String)
      MyBase.New()
      ' The flag is still False during construction, so the text is always stored untranslated;
      ' setting TranslateObject afterwards translates it.
      If lTranslateObject AndAlso Not Me.DesignMode Then
        MyBase.Text = ClassiInterfaccia.clsCulturMessages.Translate(Text)
      Else
        MyBase.Text = Text
      End If
    End Sub

    Public Property TranslateObject As Boolean
      Get
        Return lTranslateObject
      End Get
      Set(value As Boolean)
        lTranslateObject = value
        If lTranslateObject AndAlso Not Me.DesignMode Then
          MyBase.Text = ClassiInterfaccia.clsCulturMessages.Translate(MyBase.Text)
        End If
      End Set
    End Property
    Public ReadOnly Property IsAphaToolStripItem As Boolean
      Get
        Return True
      End Get
    End Property
  End Class
  ''' <summary>
  ''' Print job status codes: 0–2 are the normal waiting, in charge and processed steps, 10–11 are
  ''' timeouts, and values from 101 on are error conditions.
  ''' </summary>
  Public Enum ReflectorStatusDef
    InAttesa = 0
    InCarico = 1
    Elaborato = 2

    TimeOutDaAttesa = 10
    TimeOutDaPresaInCarico = 11

    Errore_ComunicazioneStampante = 101
    Errore_CartaEsaurita = 102
    Errore_ServerFiscaleSigillo = 103
    Errore_Importo = 104
    Errore_CoperchioAperto = 105

    Errore_DGFEPieno = 106
    Errore_SessioneOperatoreChiusa = 107
    Errore_CodiceArticoloNonTrovato = 108
    Errore_UserAbort = 109
    Errore_Generico = 110
    ' States of a Kube F printer caught mid-document (013 frmBoxBar.GetDecodeReflectorStatus).
    Errore_Segnalato = 111
    Errore_ScontrinoDaChiudere = 112
    Errore_ScontrinoDaChiuderePagamento = 113
    Errore_DaVerificare = 114
  End Enum

End Module
