' Describes how the properties of one model are laid out. Each clsStileRigaModello entry gives a
' property id or field name, its grid row and column, its visibility, its read-only state and a
' format string. clsStileModello owns a clsModelloProprieta, whose Table, IdModello and Connection
' select the style table (STILE_MODELLI_ followed by that Table) and the rows for that model.
' LoadStileModello fills Layout from those rows, SaveStileModello writes Layout back inside one
' transaction, and MaxRow and MaxCol scan Layout for the grid size. Modello must be set, through a
' constructor or the property, before loading or saving.
Imports System.Collections.Generic
Imports Priradex
Imports Priradex.Data
Imports C = Priradex.Data


Namespace ClassiArticoli
    ''' <summary>
    ''' Every constructor except the parameterless one creates a new clsModelloProprieta from its
    ''' arguments; the parameterless one leaves Modello as Nothing.
    ''' </summary>
    Public Class clsStileModello

        Private oModello As clsModelloProprieta = Nothing
        ''' <summary>
        ''' Holds clsStileRigaModello objects. MaxRow, MaxCol and SaveStileModello cast every item
        ''' to that type, so any other object stored here makes them throw.
        ''' </summary>
        Private oLayout As New Collection

        Private nMaxRow As Long = 0
        Private nMaxCol As Long = 0

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Builds a new clsModelloProprieta from the given model's Table, IdModello, Descrizione,
        ''' NomiProprieta and Connection, instead of storing the given instance.
        ''' </summary>
        Public Sub New(ByVal Modello As clsModelloProprieta)
            Me.Modello = New clsModelloProprieta(Modello.Table, Modello.IdModello, Modello.Descrizione, Modello.NomiProprieta, Modello.Connection)
        End Sub

        Public Sub New(ByVal Table As String, ByVal Connection As Priradex.Data.IConnection)
            Me.Modello = New clsModelloProprieta(Table, Connection)
        End Sub

        Public Sub New(ByVal Table As String, ByVal IdModello As Long, ByVal Connection As Priradex.Data.IConnection)
            Me.Modello = New clsModelloProprieta(Table, IdModello, Connection)
        End Sub

        Public Sub New(ByVal Table As String, ByVal IdModello As Long, ByVal Descrizione As String)
            Me.Modello = New clsModelloProprieta(Table, IdModello, Descrizione)
        End Sub

        Public Sub New(ByVal Table As String, ByVal IdModello As Long, ByVal Descrizione As String, ByVal Connection As IConnection)
            Me.Modello = New clsModelloProprieta(Table, IdModello, Descrizione, Connection)
        End Sub

        Public Sub New(ByVal Table As String, ByVal IdModello As Long, ByVal Descrizione As String, ByVal NomiProprieta As Collection, ByVal Connection As IConnection)
            Me.Modello = New clsModelloProprieta(Table, IdModello, Descrizione, NomiProprieta, Connection)
        End Sub


        Public Property Modello() As clsModelloProprieta
            Get
                Return oModello
            End Get
            Set(value As clsModelloProprieta)
                oModello = value
            End Set
        End Property

        Public Property Layout() As Collection
            Get
                Return oLayout
            End Get
            Set(value As Collection)
                oLayout = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the largest Row among the layout entries, or 0 when Layout is Nothing or empty;
        ''' for entries in rows 1, 3 and 2 it returns 3. The value is recomputed on every read.
        ''' </summary>
        Public ReadOnly Property MaxRow As Long
            Get

                Dim n As Long = 0

                If Not Layout Is Nothing AndAlso Layout.Count > 0 Then

                    For Each Proprieta As clsStileRigaModello In Layout
                        n = Math.Max(n, Proprieta.Row)
                    Next

                End If

                Return n

            End Get
        End Property


        ''' <summary>
        ''' Same scan as MaxRow, applied to Col; a layout with columns 2 and 4 gives 4.
        ''' </summary>
        Public ReadOnly Property MaxCol As Long
            Get

                Dim n As Long = 0

                If Not Layout Is Nothing AndAlso Layout.Count > 0 Then

                    For Each Proprieta As clsStileRigaModello In Layout
                        n = Math.Max(n, Proprieta.Col)
                    Next

                End If

                Return n

            End Get
        End Property

        ''' <summary>
        ''' Clears Layout and rebuilds it from the rows for this model, adding one entry per row in
        ''' the order the query returns them. Null columns fall back to the defaults below. Any
        ''' exception is rethrown, so Layout may be left partly filled.
        ''' </summary>
        Public Sub LoadStileModello()

            Try

                Dim cSQL As String = ""
                Dim oRec As IRecordSet = Nothing
                Dim oStileRiga As clsStileRigaModello = Nothing

                'svuoto 
                Layout.Clear()

                ' The style table name is STILE_MODELLI_ plus Modello.Table, so each model table
                ' has its own style table, filtered here by the model id.
                cSQL = "select * from STILE_MODELLI_" & Modello.Table & " where idmodello = " & Modello.IdModello.ToString
                oRec = oModello.Connection.ExecuteQuery(cSQL)

                ' Every one of these values is reassigned in both branches for each row, so no
                ' value carries over from one row into the next.
                Dim _IdProprieta As Long = 0
                Dim _NomeCampo As String = ""
                Dim _Row As Long = 0
                Dim _Col As Long = 0
                Dim _Visible As Boolean = True
                Dim _ReadOnly As Boolean = False
                Dim _Format As String = ""

                While Not oRec.EOF

                    If oRec.Fields("idproprieta").IsNull Then
                        _IdProprieta = 0
                    Else
                        _IdProprieta = CLng(oRec.Fields("idproprieta").Value)
                    End If


                    If oRec.Fields("nome_campo").IsNull Then
                        _NomeCampo = ""
                    Else
                        _NomeCampo = CStr(oRec.Fields("nome_campo").Value)
                    End If

                    If oRec.Fields("num_row").IsNull Then
                        _Row = 0
                    Else
                        _Row = CLng(oRec.Fields("num_row").Value)
                    End If

                    If oRec.Fields("num_col").IsNull Then
                        _Col = 0
                    Else
                        _Col = CLng(oRec.Fields("num_col").Value)
                    End If

                    If oRec.Fields("visible").IsNull Then
                        _Visible = True
                    Else
                        ' Visible is stored inverted: a stored 0 means visible, any other value
                        ' means hidden, and null means visible.
                        _Visible = (oRec.Fields("visible").Value = 0)
                    End If

                    If oRec.Fields("readonly").IsNull Then
                        _ReadOnly = False
                    Else
                        ' ReadOnly uses the direct sense: only a stored 1 means read-only, while
                        ' null or any other value means editable.
                        _ReadOnly = (oRec.Fields("readonly").Value = 1)
                    End If

                    If oRec.Fields("format").IsNull Then
                        _Format = ""
                    Else
                        _Format = CStr(oRec.Fields("format").Value)
                    End If

                    oStileRiga = New clsStileRigaModello(_IdProprieta, _NomeCampo, _Row, _Col, _Visible, _ReadOnly, _Format)
                    Layout.Add(oStileRiga)

                    oRec.MoveNext()

                End While
                oRec.Close()


            Catch ex As Exception
                Throw
            End Try

        End Sub

        ''' <summary>
        ''' Deletes all style rows of this model and inserts one row per Layout entry, all between
        ''' BeginTransaction and EndTransaction. On any exception it calls RollBack and returns
        ''' False.
        ''' </summary>
        Public Function SaveStileModello() As Boolean

            Dim Result As Boolean = False



            Try

                Dim cSQL As String = ""

                Modello.Connection.BeginTransaction()

                cSQL = "delete from STILE_MODELLI_" & Modello.Table & " where IDMODELLO = " & Modello.IdModello.ToString
                Modello.Connection.ExecuteNonQuery(cSQL, False)

                ' Entries are written in Layout order, with rows and columns stored as given;
                ' nothing checks for two entries in the same cell.
                For Each RowStyleModello As clsStileRigaModello In Layout

                    cSQL = "insert into STILE_MODELLI_" & Modello.Table
                    cSQL = cSQL & " ("
                    cSQL = cSQL & " IDMODELLO,"
                    cSQL = cSQL & " IDPROPRIETA,"
                    cSQL = cSQL & " NOME_CAMPO,"
                    cSQL = cSQL & " NUM_ROW,"
                    cSQL = cSQL & " NUM_COL,"
                    cSQL = cSQL & " VISIBLE,"
                    cSQL = cSQL & " READONLY,"
                    cSQL = cSQL & " FORMAT)"
                    cSQL = cSQL & " values"
                    cSQL = cSQL & " ("
                    cSQL = cSQL & " " & Modello.IdModello.ToString & ","
                    cSQL = cSQL & " " & RowStyleModello.IdProprieta.ToString & ","
                    ' Text values have their single quotes doubled so they stay inside the SQL
                    ' literals.
                    cSQL = cSQL & " '" & RowStyleModello.NomeCampo.Replace("'", "''") & "',"
                    cSQL = cSQL & " " & RowStyleModello.Row.ToString & ","
                    cSQL = cSQL & " " & RowStyleModello.Col.ToString & ","
                    ' Visible is written as 0 and hidden as 1, mirroring the inverted reading in
                    ' LoadStileModello, so a saved layout reloads with the same visibility.
                    cSQL = cSQL & (" " & IIf(RowStyleModello.Visible, "0", "1") & ",")
                    ' ReadOnlyCol is written as 1 or 0, matching the direct reading on load.
                    cSQL = cSQL & (" " & IIf(RowStyleModello.ReadOnlyCol, "1", "0") & ",")
                    cSQL = cSQL & " '" & RowStyleModello.[Format].Replace("'", "''") & "'"
                    cSQL = cSQL & " )"
                    Modello.Connection.ExecuteNonQuery(cSQL, False)

                Next
                Modello.Connection.EndTransaction()
                Result = True

            Catch ex As Exception
                Modello.Connection.RollBack()
                Result = False
            End Try

            Return Result

        End Function


    End Class

    ''' <summary>
    ''' One layout cell for a property. IdProprieta is inherited from clsStileProprieta; this class
    ''' adds the grid position, the display flags and the format. FieldCount starts at 1, and
    ''' LinkedField starts as an empty SortedList.
    ''' </summary>
    Public Class clsStileRigaModello
        Inherits clsStileProprieta


        Private cNomeCampo As String = ""

        Private nRow As Long = 0
        Private nCol As Long = 0

        Private lVisible As Boolean = True
        Private lReadOnly As Boolean = False

        Private cFormat As String = ""

        Private nFieldCount As Long = 1
        Private oLinkedField As New SortedList()


        Public Sub New()

        End Sub

        ''' <summary>
        ''' Values are assigned through the properties in the same order that LoadStileModello reads
        ''' them from one style row.
        ''' </summary>
        Public Sub New(ByVal IdProprieta As Long, ByVal NomeCampo As String, ByVal Row As Long, ByVal Col As Long, ByVal Visible As Boolean, ByVal ReadOnlyCol As Boolean, ByVal Format As String)

            Me.IdProprieta = IdProprieta
            Me.NomeCampo = NomeCampo
            Me.Row = Row
            Me.Col = Col
            Me.Visible = Visible
            Me.ReadOnlyCol = ReadOnlyCol
            Me.Format = Format

        End Sub

        Public Property NomeCampo() As String
            Get
                Return cNomeCampo
            End Get
            Set(value As String)
                cNomeCampo = value
            End Set
        End Property

        Public Property Row() As Long
            Get
                Return nRow
            End Get
            Set(value As Long)
                nRow = value
            End Set
        End Property

        Public Property Col() As Long
            Get
                Return nCol
            End Get
            Set(value As Long)
                nCol = value
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return lVisible
            End Get
            Set(value As Boolean)
                lVisible = value
            End Set
        End Property

        Public Property ReadOnlyCol() As Boolean
            Get
                Return lReadOnly
            End Get
            Set(value As Boolean)
                lReadOnly = value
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

        Public Property FieldCount() As Long
            Get
                Return nFieldCount
            End Get
            Set(value As Long)
                nFieldCount = value
            End Set
        End Property

        Public Property LinkedField() As SortedList
            Get
                Return oLinkedField
            End Get
            Set(value As SortedList)
                oLinkedField = value
            End Set
        End Property

    End Class
End Namespace
