' Keeps the text lines of one note, identified by a table, a key column, a record id and a type
' id, in a SortedList keyed by line number. The constructor stores those values and then loads
' both the note type and the lines, so Table, FieldId, Id and Connection must be set before either
' load runs. AddRiga appends a line, and AddText splits multi-line text before appending. Save
' rewrites every stored line for the same id and type, and Delete removes them.
Imports System.Collections.Generic
Imports Priradex
Imports Priradex.Data
Imports C = Priradex.Data

Namespace ClassiArticoli
    Public Class clsNota
        Implements INota

        Private oConnection As IConnection = Nothing

        Private cTable As String = ""
        Private cFieldId As String
        Private nId As Long = 0
        Private nIdTipo As Long = 0

        Private oTipo As ITipoNota = Nothing

        ''' <summary>
        ''' Maps line number to line text. Keys come from num_riga when lines are loaded, and
        ''' continue from Count + 1 when lines are appended.
        ''' </summary>
        Private oRighe As New SortedList()

        ''' <summary>
        ''' IdTipo is kept only in a private field, so it filters loading, saving and deleting but
        ''' cannot be changed after construction.
        ''' </summary>
        Public Sub New(ByVal Table As String, ByVal FieldId As String, ByVal Id As Long, ByVal IdTipo As Long, ByVal Connection As IConnection)

            Me.Connection = Connection
            Me.Table = Table
            Me.FieldId = FieldId
            Me.Id = Id
            nIdTipo = IdTipo

            'inizializzo i dati
            InitTipoNota()
            InitNota()

        End Sub

        Public Property Connection() As IConnection Implements INota.Connection
            Get
                Return oConnection
            End Get
            Set(ByVal value As IConnection)
                oConnection = value
            End Set
        End Property

        Public Property Id As Long Implements INota.Id
            Get
                Return nId
            End Get
            Set(ByVal value As Long)
                nId = value
            End Set
        End Property

        Public Property Righe As SortedList Implements INota.Righe
            Get
                Return oRighe
            End Get
            Set(ByVal value As SortedList)
                oRighe = value
            End Set
        End Property

        Public Property Table() As String Implements INota.Table
            Get
                Return cTable
            End Get
            Set(ByVal value As String)
                cTable = value
            End Set
        End Property

        Public Property FieldId() As String Implements INota.FieldId
            Get
                Return cFieldId
            End Get
            Set(ByVal value As String)
                cFieldId = value
            End Set
        End Property

        Public Property TipoNota() As ITipoNota Implements INota.TipoNota
            Get
                Return oTipo
            End Get
            Set(ByVal value As ITipoNota)
                oTipo = value
            End Set
        End Property

        ''' <summary>
        ''' Only the tables NOTE_DOCUMENTI and NOTE_VENDITE map to a type table; for example,
        ''' NOTE_VENDITE reads its type from TIPO_NOTE_VENDITE. Any other table leaves TipoNota as
        ''' Nothing.
        ''' </summary>
        Private Sub InitTipoNota()
            Select Case Table
                Case "NOTE_DOCUMENTI"
                    oTipo = New clsTipoNotaGenerico("TIPO_NOTE_DOCUMENTI", nIdTipo, Connection)
                Case "NOTE_VENDITE"
                    oTipo = New clsTipoNotaGenerico("TIPO_NOTE_VENDITE", nIdTipo, Connection)
            End Select
        End Sub
        ''' <summary>
        ''' Righe is emptied first. Because the exception is caught and ignored, a failed query
        ''' leaves the list empty or partly filled.
        ''' </summary>
        Private Sub InitNota()
            Righe.Clear()
            Try
                ' With Id 5 and type 2, this selects the rows whose key column equals 5 and whose
                ' idtipo is 2, sorted by num_riga.
                Dim cSQL As String = "select * from " & Table & " where " & FieldId & " = " & Id.ToString & _
                                    " and idtipo = " & nIdTipo.ToString & _
                                    " order by num_riga"

                Dim oRec As IRecordSet
                oRec = Connection.ExecuteQuery(cSQL)


                While Not oRec.EOF
                    ' Each num_riga value becomes the key and the note column becomes the text. A
                    ' repeated num_riga makes SortedList.Add throw, which silently ends the load.
                    oRighe.Add(oRec.Fields("num_riga").Value, ((oRec.Fields("note").Value).ToString))
                    oRec.MoveNext()
                End While

                oRec.Close()

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Lines are replaced rather than updated: all rows for this id and type are deleted, then
        ''' one row is inserted per entry of Righe, in key order. When TransactionInProgess is True
        ''' the commit is left to the caller. Any exception makes the function return False instead
        ''' of propagating.
        ''' </summary>
        Public Function Save(ByVal TransactionInProgess As Boolean) As Boolean

            Dim Result As Boolean = False

            Dim cSQL As String = ""

            Try

                'prima volta cancello tutte le righe: poi, inserisco quelle presenti
                '(potrei anche tentarre un UPDATE...)
                cSQL = "delete from " & Table & " where " & FieldId & " = " & Id.ToString & _
                                                " and idtipo = " & nIdTipo.ToString
                Connection.ExecuteQuery(cSQL)

                For Each oItem As DictionaryEntry In Righe

                    cSQL = "insert into " & Table & " (" & FieldId & ", idtipo, num_riga, note)"
                    cSQL = cSQL & " values "
                    cSQL = cSQL & " ("
                    cSQL = cSQL & " " & Id.ToString & ","
                    cSQL = cSQL & " " & nIdTipo.ToString & ","
                    ' The SortedList key is written as num_riga, so the numbering held in Righe is
                    ' what the next load returns.
                    cSQL = cSQL & " " & oItem.Key.ToString & ","
                    ' Single quotes in the text are doubled so they stay inside the SQL string
                    ' literal.
                    cSQL = cSQL & " '" & oItem.Value.ToString.Replace("'", "''") & "'"
                    cSQL = cSQL & " )"
                    Connection.ExecuteQuery(cSQL)

                Next

                If Not TransactionInProgess Then
                    Connection.ExecuteQuery("commit")
                End If
                Result = True

            Catch ex As Exception
                Result = False
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Removes every row for this id and type and commits at once, whatever the caller's
        ''' transaction state. The lines held in Righe are not cleared.
        ''' </summary>
        Public Function Delete() As Boolean

            Dim Result As Boolean = False

            Try

                Dim cSQL As String = "delete from " & Table & " where " & FieldId & " = " & Id.ToString & _
                            " and idtipo = " & nIdTipo.ToString

                Connection.ExecuteQuery(cSQL)
                Connection.ExecuteQuery("COMMIT")
                Result = True

            Catch ex As Exception
                Result = False
            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Splits the text on CRLF, CR and LF and appends each non-blank piece as a separate line.
        ''' Text with no line break is appended whole, even if it is blank.
        ''' </summary>
        Public Sub AddText(ByVal Text As String)

            Dim bContinue As Boolean = (Text.Contains(vbCrLf) OrElse Text.Contains(vbCr) OrElse Text.Contains(vbLf))

            If bContinue Then

                Dim cKey As String = ""
                Dim oCommah As New Collection
                Dim olist As New SortedList
                oCommah.Add(vbCrLf)
                oCommah.Add(vbCr)
                oCommah.Add(vbLf)

                ' The working list starts with the full text. Later rebuilds use keys Count + 1,
                ' which grow in insertion order, so the SortedList keeps the pieces in their
                ' original sequence.
                olist.Add(olist.Count, Text)

                ' Each pass tries every separator; a pass that finds no separator in any piece
                ' ends the loop.
                While bContinue

                    bContinue = False

                    For Each cKey In oCommah

                        Dim bThisKey As Boolean = False

                        For Each oItem As DictionaryEntry In olist
                            If CStr(oItem.Value).Contains(cKey) Then
                                bThisKey = True
                            End If
                        Next

                        If bThisKey Then
                            bContinue = True
                            'esplodo
                            Dim olistNext As New SortedList

                            ' The current pieces are copied out so the list can be cleared and
                            ' refilled with the split result while the copy is iterated.
                            For Each oItem As DictionaryEntry In olist
                                olistNext.Add(oItem.Key, oItem.Value)
                            Next

                            olist.Clear()
                            For Each oItem As DictionaryEntry In olistNext

                                Dim Value As String = oItem.Value ' posso fare il cast senza controllo perchè ora so che c'è 

                                If Value.Contains(cKey) Then

                                    For Each cTextRed As String In Value.Split(cKey)

                                        olist.Add(olist.Count + 1, cTextRed)

                                    Next

                                Else

                                    olist.Add(olist.Count + 1, Value)

                                End If

                            Next

                        End If

                    Next

                End While


                If olist.Count > 0 Then

                    For Each oItem As DictionaryEntry In olist

                        Dim Text1 As String = oItem.Value

                        ' Pieces that are empty or only whitespace are dropped, such as the gap
                        ' between two consecutive line breaks.
                        If Text1.Trim <> "" Then
                            AddRiga(Text1)
                        End If

                    Next

                End If

            Else

                AddRiga(Text)

            End If

        End Sub

        ''' <summary>
        ''' The new key is Righe.Count + 1, so after loading lines numbered 1 to 3 the next line
        ''' gets 4. If the existing keys are not exactly 1 to Count, that key may already be taken,
        ''' and SortedList.Add throws.
        ''' </summary>
        Public Sub AddRiga(ByVal cText As String)
            Righe.Add(Righe.Count + 1, cText)
        End Sub

    End Class
End Namespace
