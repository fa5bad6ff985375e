' Models one location node in a hierarchy of places stored in the ubicazione table. Each node
' holds its type, name, order among siblings, geometry, flow or absolute layout and an optional
' background image kept in image_back_ubicazione. A node is built either from a database id, which
' loads the row and, unless a parent object is passed, the whole ancestor chain, or as a new
' unsaved node with IdUbicazione 0. Children live in Childs keyed by their Ordine, and SaveTree,
' DeactivateTree and TreeItemsCount walk them depth-first in Ordine order without a stack,
' climbing back through Parent links. Property edits, saves, deactivations and child loads are
' forwarded up the Parent chain, so only the node with no Parent raises the class events, and the
' Loading and LoadingChilds flags keep bulk assignments from marking nodes changed.
Imports Priradex.Data
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports ClassiArticolo

Public Class clsUbicazione

#Region " Eventi "
    ''' <summary>
    ''' Raised only on a node with no Parent. LoadChild starts Hops at 1 and each ancestor passed on
    ''' the way up adds 1, so a grandchild loaded by the root's child arrives with Hops 2.
    ''' </summary>
    Public Event LoadingChildAdded(oUbicazione As clsUbicazione, oChild As clsUbicazione, Hops As Long)
    ''' <summary>
    ''' Saved, Deactivated and UbicazioneChanged likewise fire only on the top node of the Parent
    ''' chain, carrying the node where the save, deactivation or change happened.
    ''' </summary>
    Public Event Saved(oUbicazione As clsUbicazione)
    Public Event Deactivated(oUbicazione As clsUbicazione)
    Public Event UbicazioneChanged(oUbicazione As clsUbicazione)

#End Region

#Region " Variables "

    ''' <summary>
    ''' Selection and lock flags are in-memory only: their setters never mark the node changed and
    ''' Save does not write them.
    ''' </summary>
    Private lIsSelected As Boolean = False
    Private lIsLocked As Boolean = False

#End Region

#Region " Properties "

    Public Property IsSelected As Boolean
        Get
            Return lIsSelected
        End Get
        Set(value As Boolean)
            lIsSelected = value
        End Set
    End Property

    Public Property IsLocked As Boolean
        Get
            Return lIsLocked
        End Get
        Set(value As Boolean)
            lIsLocked = value
        End Set
    End Property

#End Region

#Region " New 1 "

    ''' <summary>
    ''' Loads an existing node by id, with Loading True throughout so the IdUbicazione and field
    ''' assignments do not mark it changed. Without a parent object, LoadUbicazione builds the
    ''' parent from the row's idparent, and that parent loads its own parent, up to a node whose
    ''' idparent is null or 0. When a parent object is passed, it is linked directly and no
    ''' ancestors are queried.
    ''' </summary>
    Public Sub New(IdUbicazione As Int64, Connection As IConnection, Optional ByRef UbicazioneParent As clsUbicazione = Nothing)

        Loading = True

        Me.Connection = Connection
        Me.IdUbicazione = IdUbicazione

        If UbicazioneParent Is Nothing Then
            LoadUbicazione(True)
        Else
            LoadUbicazione(False)
            ' The Parent setter does not mark the node changed, so linking here leaves Changed
            ' False as LoadUbicazione left it.
            Parent = UbicazioneParent
        End If

        Loading = False
    End Sub

#End Region

#Region " New 2 "
    ''' <summary>
    ''' Creates an unsaved node: IdUbicazione 0 makes the next Save insert a row, and IsLayoutFlow
    ''' starts True. Capacita is not taken from the type here and stays 0, and with no parent the
    ''' node is a root until AddUbicazioneChild or the Parent property links it.
    ''' </summary>
    Public Sub New(IdTipoUbicazione As Int64, Nome As String, Ordine As Int64, Connection As IConnection)

        Loading = True

        Me.Connection = Connection
        Me.IdUbicazione = 0
        Me.Nome = Nome
        Me.Ordine = Ordine
        Me.TipoUbicazione = New clsTipoUbicazione(IdTipoUbicazione, Me.Connection)
        Me.IsLayoutFlow = True
        Loading = False
    End Sub
#End Region

#Region " New 3 "
    ''' <summary>
    ''' Same as the previous constructor, but the parent is loaded fresh from the database by
    ''' IdParent, together with its own ancestor chain; that parent object does not gain this node
    ''' in its Childs.
    ''' </summary>
    Public Sub New(IdTipoUbicazione As Int64, Nome As String, Ordine As Int64, IdParent As Int64, Connection As IConnection)

        Loading = True

        Me.Connection = Connection
        Me.IdUbicazione = 0
        Me.Nome = Nome
        Me.Ordine = Ordine
        Me.TipoUbicazione = New clsTipoUbicazione(IdTipoUbicazione, Me.Connection)
        Me.IsLayoutFlow = True
        Me.Parent = New clsUbicazione(IdParent, Me.Connection)
        Loading = False
    End Sub


#End Region

#Region " New 4 "
    ''' <summary>
    ''' Links to an existing parent object without adding this node to the parent's Childs, so the
    ''' tree walks reach it only after AddUbicazioneChild on that parent.
    ''' </summary>
    Public Sub New(IdTipoUbicazione As Int64, Nome As String, Ordine As Int64, oParent As clsUbicazione, Connection As IConnection)

        Loading = True

        Me.Connection = Connection
        Me.IdUbicazione = 0
        Me.Nome = Nome
        Me.Ordine = Ordine
        Me.TipoUbicazione = New clsTipoUbicazione(IdTipoUbicazione, Me.Connection)
        Me.IsLayoutFlow = True
        Me.Parent = oParent
        Loading = False
    End Sub

#End Region

#Region " LoadUbicazione "

    ''' <summary>
    ''' Fills the fields from the ubicazione row for IdUbicazione; if no row matches, the fields
    ''' keep their current values. LoadParent False is passed when the caller links the parent
    ''' itself, so no separate ancestor chain is queried.
    ''' </summary>
    Private Sub LoadUbicazione(LoadParent As Boolean)

        Try

            Loading = True

            Dim sSQL = "Select * from ubicazione where idubicazione = " & IdUbicazione.ToString
            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL)

            If Not oRs.EOF Then


                ' These assignments run with Loading True, so none of the setters marks the node
                ' changed.
                Nome = oRs.Fields("nome").Value.ToString
                TipoUbicazione = New clsTipoUbicazione(CLng(oRs.Fields("idtipo_ubicazione").Value), Connection)
                Ordine = CLng(oRs.Fields("ordine").Value)
                Top = CSng(oRs.Fields("top").Value)
                Left = CSng(oRs.Fields("left").Value)
                Height = CSng(oRs.Fields("height").Value)
                Width = CSng(oRs.Fields("width").Value)
                ' A null idanagrafica leaves IdAnagrafica at 0, which Save then writes back as 0.
                If Not oRs.Fields("idanagrafica").IsNull Then IdAnagrafica = CLng(oRs.Fields("idanagrafica").Value)
                ' Capacity is copied from the node type, not read from the row's capacita column
                ' that Save writes.
                Capacita = TipoUbicazione.Capacita

                ' A null or 0 idparent means a top-level node, and Parent then stays Nothing.
                If Not oRs.Fields("idparent").IsNull AndAlso
                   Not oRs.Fields("idparent").Value = 0 Then
                    If LoadParent Then
                        Me.Parent = New clsUbicazione(CLng(oRs.Fields("idparent").Value), Connection)
                    End If
                End If

                ' The layout column holds -1 for absolute placement and 0 to 3 for the four
                ' FlowDirection values, matching what Save writes. Any other value falls back to
                ' flow LeftToRight, so 7 loads as LeftToRight.
                If oRs.Fields("layout").Value = -1 Then
                    IsLayoutFlow = False
                    Layout = FlowDirection.LeftToRight
                Else
                    IsLayoutFlow = True
                    Select Case oRs.Fields("layout").Value
                        Case 0
                            Layout = FlowDirection.LeftToRight
                        Case 1
                            Layout = FlowDirection.TopDown
                        Case 2
                            Layout = FlowDirection.RightToLeft
                        Case 3
                            Layout = FlowDirection.BottomUp
                        Case Else
                            Layout = FlowDirection.LeftToRight
                    End Select
                End If

                ' The background image is fetched only when the type has GestionePosti set.
                ' Otherwise ImageInterna is cleared, and a later Save of this node deletes the
                ' stored image row.
                If Me.GestionePosti Then
                    ImageInterna = GetImageBackUbicazione(Connection, IdUbicazione)
                Else
                    ImageInterna = Nothing
                End If

            End If

            oRs.Close()

            ' Setting Changed to False only clears the flag; it never notifies the parent.
            Changed = False

            Loading = False

        Catch ex As Exception
            ' A failure propagates to the caller with Loading still True, so later setter calls on
            ' this instance will not mark it changed.
            Throw
        End Try


    End Sub

#End Region

#Region " GetImageBackUbicazione "
    ''' <summary>
    ''' Returns Nothing when there is no row, the image column is null, or reading or decoding
    ''' fails. The MemoryStream is left open because an Image created from a stream needs that
    ''' stream for its lifetime.
    ''' </summary>
    Public Shared Function GetImageBackUbicazione(Connection As IConnection, IdUbicazione As Int64) As Image

        Dim oImmagine As Image = Nothing

        Try

            Dim sSQL = "Select * from image_back_ubicazione where idubicazione = " & IdUbicazione.ToString
            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL)

            If Not oRs.EOF AndAlso Not oRs.Fields("image").IsNull Then
                Dim oImage() As Byte = oRs.Fields("image").Value
                oImmagine = Image.FromStream(New MemoryStream(oImage))
            End If

            oRs.Close()

        Catch ex As Exception
            oImmagine = Nothing
        End Try

        Return oImmagine

    End Function
#End Region

#Region " SaveTree "

    ''' <summary>
    ''' Saves this node, runs DeactivateTree on the in-memory descendants, then saves each
    ''' descendant again in pre-order. Save writes the enabled column from each node's Enabled flag,
    ''' so a descendant ends up enabled unless its Enabled was set False. Returns False as soon as a
    ''' step fails: earlier committed writes stay, and descendants not yet reached remain disabled.
    ''' </summary>
    Public Function SaveTree() As Boolean

        Dim lRet As Boolean = False

        Try

            If Not Me.Connection Is Nothing AndAlso
               Me.Connection.State = ConnectionState.Open Then

                lRet = Me.Save

                If lRet Then

                    lRet = DeactivateTree()

                    If lRet Then
                        ' Example walk: root R with children A (Ordine 1) and B (Ordine 2), A
                        ' having child A1. A is saved and has children, so A1 follows; A1 is A's
                        ' last child, so the walk climbs to A. A is already recorded, so the walk
                        ' moves to R's next child after Ordine 1, which is B. B is R's last child,
                        ' so the walk climbs to R and stops because R's id equals IdUbicazione.
                        Dim oUbicazioneActual As clsUbicazione = GetFirstChild()
                        ' Saved ids are recorded as string keys, so a node reached again while
                        ' climbing back is not saved twice.
                        Dim oCollectionAlreadySaved As New Collection
                        Dim lContinue As Boolean = False
                        ' The loop ends only on a Nothing node or on reaching a node whose id
                        ' equals this one, so every descendant's Parent chain must lead back to a
                        ' node with this IdUbicazione.
                        Do While lRet AndAlso
                            Not oUbicazioneActual Is Nothing AndAlso
                            Not oUbicazioneActual.IdUbicazione = IdUbicazione
                            lContinue = False
                            ' A new node gets its id from Save, so it is recorded under that new
                            ' id after the insert.
                            If oUbicazioneActual.IdUbicazione = 0 Then
                                lRet = oUbicazioneActual.Save
                                If lRet Then
                                    lContinue = True
                                    oCollectionAlreadySaved.Add(oUbicazioneActual.IdUbicazione, oUbicazioneActual.IdUbicazione.ToString())
                                End If

                            Else
                                If Not oCollectionAlreadySaved.Contains(oUbicazioneActual.IdUbicazione.ToString()) Then
                                    lRet = oUbicazioneActual.Save
                                    If lRet Then
                                        lContinue = True
                                        oCollectionAlreadySaved.Add(oUbicazioneActual.IdUbicazione, oUbicazioneActual.IdUbicazione.ToString())
                                    End If
                                End If

                            End If

                            ' A node visited now descends to its lowest-Ordine child. A leaf, or a
                            ' node already visited on the way back up, moves to the next sibling
                            ' by Ordine, or climbs to its parent when it is that parent's last
                            ' child.
                            If lRet Then
                                If lContinue Then
                                    If oUbicazioneActual.Childs.Count > 0 Then
                                        oUbicazioneActual = oUbicazioneActual.GetFirstChild
                                    Else
                                        If Not oUbicazioneActual.Parent Is Nothing Then
                                            If oUbicazioneActual.Parent.GetLastChild.IdUbicazione = oUbicazioneActual.IdUbicazione Then
                                                oUbicazioneActual = oUbicazioneActual.Parent
                                            Else
                                                oUbicazioneActual = oUbicazioneActual.Parent.GetNextChild(oUbicazioneActual.Ordine)
                                            End If
                                        End If

                                    End If
                                Else
                                    If Not oUbicazioneActual.Parent Is Nothing Then
                                        If oUbicazioneActual.Parent.GetLastChild.IdUbicazione = oUbicazioneActual.IdUbicazione Then
                                            oUbicazioneActual = oUbicazioneActual.Parent
                                        Else
                                            oUbicazioneActual = oUbicazioneActual.Parent.GetNextChild(oUbicazioneActual.Ordine)
                                        End If
                                    End If
                                End If
                            End If


                        Loop
                    End If

                End If


            End If

        Catch ex As Exception
            lRet = False
        End Try

        Return lRet

    End Function

#End Region

#Region " Save "

    ''' <summary>
    ''' Writes this node with an update when a row with IdUbicazione exists and an insert otherwise,
    ''' so a new node with id 0 and an id whose row is missing are both inserted with a new id. Each
    ''' statement is followed by an explicit commit. The image row is then replaced, Changed is
    ''' cleared and the Saved event is forwarded to the root. Returns False without writing when the
    ''' connection is missing or not open.
    ''' </summary>
    Public Function Save() As Boolean

        Dim lRet As Boolean = False

        Try


            If Not Me.Connection Is Nothing AndAlso
               Me.Connection.State = ConnectionState.Open Then


                Dim sql = "Select * from ubicazione where idubicazione = " & IdUbicazione.ToString

                Dim rs As IRecordSet = Connection.ExecuteQuery(sql)

                If Not rs.EOF Then

                    'Esiste quindi è un update.
                    sql = "update ubicazione"
                    sql = sql + " Set "

                    ' IdParent is 0 for a node without Parent, which makes it top-level when
                    ' reloaded.
                    sql = sql + " idparent = " & IdParent.ToString & ","
                    sql = sql + " idtipo_ubicazione = " & TipoUbicazione.IdTipoUbicazione.ToString & ","
                    sql = sql & " posti = " & IIf(GestionePosti, "1", "0") & ","
                    sql = sql + " capacita = " & Capacita.ToString.Replace(",", ".") & ","
                    ' Single quotes are doubled, so a name such as L'aula becomes 'L''aula' inside
                    ' the literal.
                    sql = sql + " nome = '" & Nome.Replace("'", "''") & "',"
                    sql = sql & " enabled = " & IIf(Enabled, "1", "0") & ","
                    sql = sql + " idanagrafica = " & IdAnagrafica.ToString & ","
                    sql = sql + " ordine = " & Ordine.ToString & ","
                    ' Single values are formatted with the current culture, so a comma decimal
                    ' separator is turned into a point for SQL: a Top of 12.5 formatted as 12,5 is
                    ' written as 12.5.
                    sql = sql + " top = " & Top.ToString.Replace(",", ".") & ","
                    sql = sql + " left = " & Left.ToString.Replace(",", ".") & ","
                    sql = sql + " width = " & Width.ToString.Replace(",", ".") & ","
                    sql = sql + " height = " & Height.ToString.Replace(",", ".") & ","
                    ' CStr on the FlowDirection value writes its number, for example TopDown as 1,
                    ' and -1 marks absolute layout, the encoding LoadUbicazione reads back.
                    sql = sql & " layout = " & IIf(IsLayoutFlow, CStr(Layout), "-1")

                    sql = sql + " where"
                    sql = sql + " idubicazione = " & IdUbicazione.ToString

                    Connection.ExecuteNonQuery(sql)
                    Connection.ExecuteNonQuery("commit")

                    lRet = True

                Else

                    'Non esiste quindi è un insert.
                    sql = "insert into ubicazione "
                    sql = sql + " ("
                    sql = sql + " idparent,"
                    sql = sql + " idtipo_ubicazione,"
                    sql = sql + " posti,"
                    sql = sql + " capacita,"
                    sql = sql + " nome,"
                    sql = sql + " enabled,"
                    sql = sql + " idanagrafica,"
                    sql = sql + " ordine,"
                    sql = sql + " top,"
                    sql = sql + " left,"
                    sql = sql + " width,"
                    sql = sql + " height,"
                    sql = sql & " layout"

                    sql = sql + " )"
                    sql = sql + " values"
                    sql = sql + " ("

                    sql = sql + " " & IdParent.ToString & ","
                    sql = sql + " " & TipoUbicazione.IdTipoUbicazione.ToString & ","
                    sql = sql & " " & IIf(GestionePosti, "1", "0") & ","
                    sql = sql + " " & Capacita.ToString.Replace(",", ".") & ","
                    sql = sql + " '" & Nome.Replace("'", "''") & "',"
                    sql = sql & " " & IIf(Enabled, "1", "0") & ","
                    sql = sql + " " & IdAnagrafica.ToString & ","
                    sql = sql + " " & Ordine.ToString & ","
                    sql = sql + " " & Top.ToString.Replace(",", ".") & ","
                    sql = sql + " " & Left.ToString.Replace(",", ".") & ","
                    sql = sql + " " & Width.ToString.Replace(",", ".") & ","
                    sql = sql + " " & Height.ToString.Replace(",", ".") & ","
                    sql = sql & " " & IIf(IsLayoutFlow, CStr(Layout), "-1")

                    sql = sql + " )"

                    ' The id is stored in the field, so the insert does not mark the node
                    ' changed.
                    nIdUbicazione = Convert.ToInt64(Connection.ExecuteNonQuery(sql, "idubicazione"))

                    Connection.ExecuteNonQuery("commit")

                    lRet = True

                End If

                ' The image row is always deleted. Only when ImageInterna is set is it re-created
                ' with a null image, which SaveStream then fills with a JPEG encoding, whatever
                ' format the image came from. Saving without an image therefore removes any stored
                ' one.
                If lRet Then

                    sql = "delete from image_back_ubicazione where idubicazione = " & IdUbicazione.ToString
                    Connection.ExecuteNonQuery(sql)
                    Connection.ExecuteNonQuery("commit")

                    If Not ImageInterna Is Nothing Then
                        sql = "insert into image_back_ubicazione (idubicazione, image) values ( " & IdUbicazione.ToString & ", null)"
                        Connection.ExecuteNonQuery(sql)
                        Connection.ExecuteNonQuery("commit")

                        Dim oToolBoxImgChange = New MemoryStream()
                        ImageInterna.Save(oToolBoxImgChange, ImageFormat.Jpeg)
                        Connection.SaveStream("image_back_ubicazione", "image", "idubicazione = " & IdUbicazione.ToString, oToolBoxImgChange)
                        Connection.ExecuteNonQuery("commit")
                    End If


                End If

                ' Clearing Changed here does not propagate; the root's own flag stays as
                ' ChildChangedSendToParent last set it.
                Changed = False

                ChildSavedSendToParent(Me)

            End If

        Catch ex As Exception

            ' Statements already committed before the failure, such as the row update, remain in
            ' the database.
            lRet = False

        End Try

        Return lRet

    End Function


#End Region

#Region " DeactivateMe "

    ''' <summary>
    ''' Sets enabled = 0 only on this node's row. It does not touch descendants or the Enabled
    ''' property, then forwards the Deactivated event to the root.
    ''' </summary>
    Public Function DeactivateMe() As Boolean

        Dim lRet As Boolean = False

        Try


            If Not Me.Connection Is Nothing AndAlso
               Me.Connection.State = ConnectionState.Open Then

                Dim sql = "update ubicazione set enabled = 0 where idubicazione = " & IdUbicazione.ToString

                Connection.ExecuteNonQuery(sql)
                Connection.ExecuteNonQuery("commit")

                lRet = True

                ChildDeactivatedSendToParent(Me)

            End If

        Catch ex As Exception

            lRet = False

        End Try


        Return lRet

    End Function

#End Region

#Region " DeactivateTree "

    ''' <summary>
    ''' Disables in the database every saved node reachable from this instance's in-memory Childs,
    ''' using the same pre-order walk as SaveTree; this node itself is not disabled. Returns True
    ''' only when the connection is open and every DeactivateMe call succeeds.
    ''' </summary>
    Public Function DeactivateTree() As Boolean

        Dim lRet As Boolean = False

        Try

            If Not Me.Connection Is Nothing AndAlso
               Me.Connection.State = ConnectionState.Open Then
                lRet = True

                Dim oUbicazioneActual As clsUbicazione

                oUbicazioneActual = New clsUbicazione(Me.IdUbicazione, Me.Connection)

                If Not oUbicazioneActual Is Nothing Then
                    oUbicazioneActual.LoadChild(True)
                End If

                ' The walk starts from this instance's own Childs, in Ordine order.
                oUbicazioneActual = GetFirstChild()
                Dim oCollectionAlreadyDeactivate As New Collection
                Dim lContinue As Boolean = False
                Do While lRet AndAlso
                    Not oUbicazioneActual Is Nothing AndAlso
                    Not oUbicazioneActual.IdUbicazione = IdUbicazione
                    lContinue = False
                    ' An unsaved node has no row to disable. Leaving lContinue False moves the
                    ' walk to its next sibling or up, so that node's own children are not visited.
                    If oUbicazioneActual.IdUbicazione = 0 Then
                        lRet = True
                        If lRet Then
                            lContinue = False
                        End If
                    Else
                        If Not oCollectionAlreadyDeactivate.Contains(oUbicazioneActual.IdUbicazione.ToString()) Then
                            lRet = oUbicazioneActual.DeactivateMe
                            If lRet Then
                                lContinue = True
                                oCollectionAlreadyDeactivate.Add(oUbicazioneActual.IdUbicazione, oUbicazioneActual.IdUbicazione.ToString())
                            End If
                        End If

                    End If

                    If lRet Then
                        If lContinue Then
                            If oUbicazioneActual.Childs.Count > 0 Then
                                oUbicazioneActual = oUbicazioneActual.GetFirstChild
                            Else
                                If Not oUbicazioneActual.Parent Is Nothing Then
                                    If oUbicazioneActual.Parent.GetLastChild.IdUbicazione = oUbicazioneActual.IdUbicazione Then
                                        oUbicazioneActual = oUbicazioneActual.Parent
                                    Else
                                        oUbicazioneActual = oUbicazioneActual.Parent.GetNextChild(oUbicazioneActual.Ordine)
                                    End If
                                End If
                            End If
                        Else
                            If Not oUbicazioneActual.Parent Is Nothing Then
                                If oUbicazioneActual.Parent.GetLastChild.IdUbicazione = oUbicazioneActual.IdUbicazione Then
                                    oUbicazioneActual = oUbicazioneActual.Parent
                                Else
                                    oUbicazioneActual = oUbicazioneActual.Parent.GetNextChild(oUbicazioneActual.Ordine)
                                End If
                            End If
                        End If
                    End If


                Loop

            End If

        Catch ex As Exception
            lRet = False
        End Try

        Return lRet

    End Function
#End Region

#Region " Properties "

    Private oConnection As IConnection = Nothing
    Public Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As IConnection)
            oConnection = value
        End Set
    End Property

    Private lChanged As Boolean = False
    ''' <summary>
    ''' Setting True is ignored while Loading. Otherwise it forwards the change to the root, whose
    ''' ChildChangedSendToParent copies the flag into its own lChanged and raises UbicazioneChanged.
    ''' Setting False just clears this node's flag without notifying anyone.
    ''' </summary>
    Public Property Changed() As Boolean
        Get
            Return lChanged
        End Get
        Set(ByVal value As Boolean)
            If value = False Then
                lChanged = value
                If lChanged Then
                    ChildChangedSendToParent(Me)
                End If
            Else

                If Not Loading Then
                    lChanged = value
                    If lChanged Then
                        ChildChangedSendToParent(Me)
                    End If
                End If

            End If
        End Set
    End Property

    Private nIdUbicazione As Int64 = 0
    Public Property IdUbicazione() As Int64
        Get
            Return nIdUbicazione
        End Get
        Set(ByVal value As Int64)
            ' Unlike the other setters, this one marks the node changed even when the value is
            ' unchanged.
            nIdUbicazione = value
            Changed = True
        End Set
    End Property

    Private cNome As String = ""
    Public Property Nome() As String
        Get
            Return cNome
        End Get
        Set(ByVal value As String)
            If Not cNome = value Then Changed = True
            cNome = value
        End Set
    End Property

    ''' <summary>
    ''' Parent is a plain link: setting it neither marks the node changed nor adds the node to the
    ''' parent's Childs.
    ''' </summary>
    Private oParent As clsUbicazione = Nothing
    Public Property Parent() As clsUbicazione
        Get
            Return oParent
        End Get
        Set(ByVal value As clsUbicazione)
            oParent = value
        End Set
    End Property

    Public ReadOnly Property IdParent() As Int64
        Get
            If Not oParent Is Nothing Then
                Return oParent.IdUbicazione
            Else
                Return 0
            End If
        End Get
    End Property

    Private oTipoUbicazione As clsTipoUbicazione = Nothing

    Public Property TipoUbicazione() As clsTipoUbicazione
        Get
            Return oTipoUbicazione
        End Get
        Set(ByVal value As clsTipoUbicazione)
            oTipoUbicazione = value
        End Set
    End Property

    Public ReadOnly Property IdTipoUbicazione() As Int64
        Get
            If TipoUbicazione Is Nothing Then
                Return 0
            Else
                Return TipoUbicazione.IdTipoUbicazione
            End If

        End Get
    End Property

    Public ReadOnly Property DescrTipoUbicazione() As String
        Get
            If TipoUbicazione Is Nothing Then
                Return ""
            Else
                Return TipoUbicazione.Descr
            End If
        End Get
    End Property

    ''' <summary>
    ''' Read from the type on each call, so replacing TipoUbicazione changes it at once; Save writes
    ''' it into the posti column.
    ''' </summary>
    Public ReadOnly Property GestionePosti() As Boolean
        Get
            If TipoUbicazione Is Nothing Then
                Return False
            Else
                Return TipoUbicazione.GestionePosti
            End If
        End Get
    End Property

    Private nCapacita As Int64 = 0
    Public Property Capacita() As Int64
        Get
            Return nCapacita
        End Get
        Set(ByVal value As Int64)
            If Not nCapacita = value Then Changed = True
            nCapacita = value
        End Set
    End Property

    Private lGestionePosti As Boolean = False
    Private nIdAnagrafica As Int64 = 0
    Private nOrdine As Int64 = 0

    Public Property Ordine() As Int64
        Get
            Return nOrdine
        End Get
        Set(ByVal value As Int64)
            If Not nOrdine = value Then Changed = True
            nOrdine = value
        End Set
    End Property

    Private nTop As Single = 0
    Public Property Top() As Single
        Get
            Return nTop
        End Get
        Set(ByVal value As Single)
            ' Position edits mark the node changed only under a parent with absolute layout
            ' (IsLayoutFlow False). Under a flow parent, or with no parent, the value is still
            ' stored and saved, but without a change notification.
            If Not Parent Is Nothing AndAlso Not Parent.IsLayoutFlow Then
                If Not nTop = value Then Changed = True
            End If
            nTop = value
        End Set
    End Property
    Private nLeft As Single = 0
    Public Property Left() As Single
        Get
            Return nLeft
        End Get
        Set(ByVal value As Single)
            If Not Parent Is Nothing AndAlso Not Parent.IsLayoutFlow Then
                If Not nLeft = value Then Changed = True
            End If
            nLeft = value
        End Set
    End Property

    Private nHeight As Single = 0
    Public Property Height() As Single
        Get
            Return nHeight
        End Get
        Set(ByVal value As Single)
            If Not nHeight = value Then Changed = True
            nHeight = value
        End Set
    End Property

    Private nWidth As Single = 0
    Public Property Width() As Single
        Get
            Return nWidth
        End Get
        Set(ByVal value As Single)
            If Not nWidth = value Then Changed = True
            nWidth = value
        End Set
    End Property

    ''' <summary>
    ''' A zero Width or Height falls back to the type's Size: Width 0 with a type Size of 80 by 40
    ''' and Height 30 gives a rectangle 80 wide and 30 high. CInt rounds half to even, so a Left of
    ''' 12.5 becomes 12 and 13.5 becomes 14.
    ''' </summary>
    Public ReadOnly Property UbicazioneRectangle() As Rectangle
        Get
            Return New Rectangle(CInt(Me.Left),
                                 CInt(Me.Top),
                                 CInt(If(Me.Width = 0 AndAlso Not TipoUbicazione Is Nothing, TipoUbicazione.Size.Width, Me.Width)),
                                 CInt(If(Me.Height = 0 AndAlso Not TipoUbicazione Is Nothing, TipoUbicazione.Size.Height, Me.Height)))
        End Get
    End Property

    Private nLayout As FlowDirection = FlowDirection.LeftToRight
    Public Property Layout() As FlowDirection
        Get
            Return nLayout
        End Get
        Set(ByVal value As FlowDirection)
            If Not nLayout = value Then Changed = True
            nLayout = value
        End Set
    End Property

    ''' <summary>
    ''' New nodes set this True in their constructors; a loaded node gets False only when its layout
    ''' column is -1.
    ''' </summary>
    Private lLayoutFlow As Boolean = False
    Public Property IsLayoutFlow() As Boolean
        Get
            Return lLayoutFlow
        End Get
        Set(ByVal value As Boolean)
            If Not lLayoutFlow = value Then Changed = True
            lLayoutFlow = value
        End Set
    End Property

    Public Property IdAnagrafica() As Int64
        Get
            Return nIdAnagrafica
        End Get
        Set(ByVal value As Int64)
            If Not nIdAnagrafica = value Then Changed = True
            nIdAnagrafica = value
        End Set
    End Property

    ''' <summary>
    ''' Disabling cascades recursively to every in-memory child, but enabling does not re-enable
    ''' them, and neither marks the node changed. The value reaches the database only through Save.
    ''' </summary>
    Private lEnabled As Boolean = True
    Public Property Enabled() As Boolean
        Get
            Return lEnabled
        End Get
        Set(ByVal value As Boolean)
            lEnabled = value
            If Not lEnabled Then
                For Each oUbi As clsUbicazione In Childs
                    oUbi.Enabled = False
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Counts this node plus each distinct descendant in the in-memory tree, using the same
    ''' stack-free walk as SaveTree, so R with children A and B and A's child A1 gives 4. Nodes are
    ''' keyed by Nome followed by the id, so two unsaved siblings with the same name share a key and
    ''' the second is neither counted nor descended into.
    ''' </summary>
    Public ReadOnly Property TreeItemsCount As Long
        Get
            Dim nCount As Long = 1

            Dim oChild As clsUbicazione = GetFirstChild()
            Dim CollectionName As New Collection
            Dim lContinue As Boolean = False
            Do While Not oChild Is Nothing AndAlso Not oChild.IdUbicazione = IdUbicazione
                lContinue = False
                If Not CollectionName.Contains(oChild.Nome & oChild.IdUbicazione.ToString()) Then
                    nCount = nCount + 1
                    lContinue = True
                    CollectionName.Add(oChild.IdUbicazione, oChild.Nome & oChild.IdUbicazione.ToString())
                End If

                If lContinue Then
                    If oChild.Childs.Count > 0 Then
                        oChild = oChild.GetFirstChild
                    Else
                        If Not oChild.Parent Is Nothing Then
                            If oChild.Parent.GetLastChild.IdUbicazione = oChild.IdUbicazione Then
                                oChild = oChild.Parent
                            Else
                                oChild = oChild.Parent.GetNextChild(oChild.Ordine)
                            End If
                        End If

                    End If
                Else
                    If Not oChild.Parent Is Nothing Then
                        If oChild.Parent.GetLastChild.IdUbicazione = oChild.IdUbicazione Then
                            oChild = oChild.Parent
                        Else
                            oChild = oChild.Parent.GetNextChild(oChild.Ordine)
                        End If
                    End If
                End If
            Loop

            Return nCount

        End Get
    End Property

    ''' <summary>
    ''' While True, Changed cannot be set to True; every constructor and LoadUbicazione wrap their
    ''' assignments in it.
    ''' </summary>
    Private xlLoading As Boolean = False
    Public Property Loading() As Boolean
        Get
            Return xlLoading
        End Get
        Set(ByVal value As Boolean)
            xlLoading = value
        End Set
    End Property

    ''' <summary>
    ''' While True, adding or removing children and drawing new order numbers do not mark the node
    ''' changed; LoadChild sets it around its own additions.
    ''' </summary>
    Private xlLoadingChilds As Boolean = False
    Public Property LoadingChilds() As Boolean
        Get
            Return xlLoadingChilds
        End Get
        Set(ByVal value As Boolean)
            xlLoadingChilds = value

        End Set
    End Property

    Private oImageInterna As Image = Nothing
    Public Property ImageInterna() As Image
        Get
            Return oImageInterna
        End Get
        Set(ByVal value As Image)
            oImageInterna = value
        End Set
    End Property

#End Region

#Region "Function"

    ''' <summary>
    ''' Returns Nome, so a node shown through ToString displays its name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Nome
    End Function

#End Region

#Region " SendToParent "

    ''' <summary>
    ''' Climbs the Parent chain adding 1 per level, so when that chain is the loaded tree, the Hops
    ''' raised at the root equals the new child's depth below the root.
    ''' </summary>
    Private Sub ChildLoadedSendToParent(oUbicazione As clsUbicazione, oChild As clsUbicazione, nHops As Int64)

        If Me.Parent Is Nothing Then
            RaiseEvent LoadingChildAdded(oUbicazione, oChild, nHops)
        Else
            Me.Parent.ChildLoadedSendToParent(oUbicazione, oChild, nHops + 1)
        End If

    End Sub

    Private Sub ChildSavedSendToParent(oUbicazione As clsUbicazione)

        If Me.Parent Is Nothing Then
            RaiseEvent Saved(oUbicazione)
        Else
            Me.Parent.ChildSavedSendToParent(oUbicazione)
        End If

    End Sub

    Private Sub ChildDeactivatedSendToParent(oUbicazione As clsUbicazione)

        If Me.Parent Is Nothing Then
            RaiseEvent Deactivated(oUbicazione)
        Else
            Me.Parent.ChildDeactivatedSendToParent(oUbicazione)
        End If

    End Sub

    ''' <summary>
    ''' Only the root copies the originating node's flag into its own lChanged, so after any
    ''' descendant change the root reports Changed True until it is saved or reloaded.
    ''' </summary>
    Private Sub ChildChangedSendToParent(oUbicazione As clsUbicazione)

        If Me.Parent Is Nothing Then
            lChanged = oUbicazione.Changed
            RaiseEvent UbicazioneChanged(oUbicazione)
        Else
            Me.Parent.ChildChangedSendToParent(oUbicazione)
        End If

    End Sub
#End Region

#Region " Child "

    ''' <summary>
    ''' Rebuilds Childs from the enabled rows whose idparent is this node, ordered by ordine, and
    ''' reports each one to the root through LoadingChildAdded. With LoadAllTree, each child is
    ''' linked to this node and loads its own children recursively. Without it, the child is built
    ''' with no parent argument, so its constructor loads a separate parent object from the database
    ''' and AddUbicazioneChild leaves that link in place. A failure, such as two rows sharing an
    ''' ordine and so the same Childs key, stops loading at that row.
    ''' </summary>
    Public Sub LoadChild(Optional LoadAllTree As Boolean = False)

        Try

            LoadingChilds = True

            ' Clearing does not reset the order counter, so GetNewChildOrder keeps counting from
            ' the largest Ordine seen before.
            Childs.Clear()

            Dim sSQL = "select * from ubicazione where idparent = " & IdUbicazione.ToString & " and enabled = 1 order by ordine"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL)
            Dim oUbicazione As clsUbicazione = Nothing
            While Not oRs.EOF

                oUbicazione = New clsUbicazione(CLng(oRs.Fields("idubicazione").Value), Connection, IIf(LoadAllTree, Me, Nothing))
                ChildLoadedSendToParent(Me, oUbicazione, 1)

                If LoadAllTree Then
                    oUbicazione.LoadChild(LoadAllTree)
                End If

                AddUbicazioneChild(oUbicazione)
                oRs.MoveNext()

            End While

            oRs.Close()

            LoadingChilds = False

        Catch ex As Exception
            LoadingChilds = False
        End Try

    End Sub

    ''' <summary>
    ''' Keyed by the child's Ordine as a string, so Ordine must be unique among siblings; a second
    ''' child with the same Ordine makes Collection.Add throw.
    ''' </summary>
    Private oChilds As New Collection
    Public Property Childs() As Collection
        Get
            Return oChilds
        End Get
        Set(ByVal value As Collection)
            oChilds = value
        End Set
    End Property
    ''' <summary>
    ''' Also raises the order counter to the child's Ordine when that is higher, so adding a child
    ''' with Ordine 5 makes the next GetNewChildOrder return 6.
    ''' </summary>
    Public Sub AddUbicazioneChild(oUbicazioneChild As clsUbicazione)

        If Not LoadingChilds Then
            Changed = True
        End If

        If oUbicazioneChild.Ordine > nChildCounterOrdine Then
            nChildCounterOrdine = oUbicazioneChild.Ordine
        End If

        Childs.Add(oUbicazioneChild, oUbicazioneChild.Ordine.ToString)

        ' A child made without a parent joins this node, so the tree walks can climb back from it
        ' and Save writes this node as its idparent.
        If oUbicazioneChild.Parent Is Nothing Then oUbicazioneChild.Parent = Me

    End Sub

    ''' <summary>
    ''' Removes by Ordine key, so whichever child has that Ordine is taken out, and a missing key
    ''' does nothing. The child's Parent and the order counter are left unchanged.
    ''' </summary>
    Public Sub RemoveUbicazioneChild(oUbicazioneChild As clsUbicazione)

        If Childs.Contains(oUbicazioneChild.Ordine.ToString) Then
            Childs.Remove(oUbicazioneChild.Ordine.ToString)

            If Not LoadingChilds Then
                Changed = True
            End If
        End If

    End Sub

    Private nChildCounterOrdine As Int64 = 0

    Public ReadOnly Property ChildMaxOrder() As Long
        Get
            Return nChildCounterOrdine
        End Get
    End Property

    ''' <summary>
    ''' Order numbers only grow: with the counter at 3 this returns 4 even if a child with Ordine 2
    ''' was removed, so numbers are never reused.
    ''' </summary>
    Public Function GetNewChildOrder() As Long
        If Not LoadingChilds Then
            Changed = True
        End If
        nChildCounterOrdine += 1
        Return nChildCounterOrdine
    End Function

    ''' <summary>
    ''' Returns the child with the lowest Ordine, or Nothing when there are no children; on a tie
    ''' the earlier child in the collection wins.
    ''' </summary>
    Public Function GetFirstChild() As clsUbicazione

        Dim oRet As clsUbicazione = Nothing
        If Childs.Count > 0 Then
            For Each oUbi As clsUbicazione In Childs
                If oRet Is Nothing Then
                    oRet = oUbi
                Else
                    If oRet.Ordine > oUbi.Ordine Then
                        oRet = oUbi
                    End If
                End If
            Next
        End If

        Return oRet

    End Function

    ''' <summary>
    ''' Mirror of GetFirstChild for the highest Ordine; the walks compare its id with the current
    ''' node's to decide when to climb back up.
    ''' </summary>
    Public Function GetLastChild() As clsUbicazione

        Dim oRet As clsUbicazione = Nothing
        If Childs.Count > 0 Then
            For Each oUbi As clsUbicazione In Childs
                If oRet Is Nothing Then
                    oRet = oUbi
                Else
                    If oRet.Ordine < oUbi.Ordine Then
                        oRet = oUbi
                    End If
                End If
            Next
        End If

        Return oRet

    End Function

    ''' <summary>
    ''' Copies the children in collection insertion order, which is ascending Ordine only when they
    ''' were added that way, as LoadChild does.
    ''' </summary>
    Public Function GetChildsList() As List(Of clsUbicazione)
        Dim oRet As List(Of clsUbicazione) = New List(Of clsUbicazione)
        For Each oUbi As clsUbicazione In Childs
            oRet.Add(oUbi)
        Next
        Return oRet
    End Function


    ''' <summary>
    ''' Returns the child with the smallest Ordine strictly greater than the one given: with
    ''' children 1, 3 and 7, passing 3 gives 7 and passing 7 gives Nothing.
    ''' </summary>
    Public Function GetNextChild(Ordine As Int64) As clsUbicazione

        Dim oRet As clsUbicazione = Nothing
        If Childs.Count > 0 Then
            For Each oUbi As clsUbicazione In Childs
                If oUbi.Ordine > Ordine Then
                    If oRet Is Nothing Then
                        oRet = oUbi
                    Else
                        If oRet.Ordine > oUbi.Ordine Then
                            oRet = oUbi
                        End If
                    End If
                End If

            Next
        End If

        Return oRet
    End Function


#End Region

End Class
