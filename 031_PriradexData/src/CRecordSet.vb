Imports System.Runtime.InteropServices

''' <summary>
''' A DataSet used as a record set. Every row operation reads Tables(0), so a table must be
''' loaded before any member is used.
''' </summary>
Public Class CRecordSet
    Inherits DataSet
    Implements IRecordSet

    Private nRecordPointer As Decimal = 0
    Private nRecordCounter As Decimal = 0

    Public ReadOnly Property RecordCount() As Decimal Implements IRecordSet.RecordCount
        Get
            ' Tables(0) throws when the set holds no table, so RecordCount, EOF, BOF and
            ' HasRows all depend on a loaded first table.
            Return Math.Round(CDec(Tables(0).Rows.Count), 0)
        End Get

    End Property

    ''' <summary>
    ''' restituisce la posizione corrente nel recordset
    ''' se gestione questo valore ovviamente il recordset sara' spostabilein avanti indietro ecc.
    ''' </summary>
    Public Property RecordPointer() As Decimal Implements IRecordSet.RecordPointer
        Get
            RecordPointer = 0
        End Get
        Set(ByVal Value As Decimal)
        End Set
    End Property
    Public ReadOnly Property BOF() As Boolean Implements IRecordSet.BOF
        Get
            ' True only at index 0 with rows present. An empty set is EOF instead.
            Return ((RecordPointer = 0) And (RecordCount > 0))
        End Get
    End Property
    Public ReadOnly Property EOF() As Boolean Implements IRecordSet.EOF
        Get
            ' RecordCount is the position one past the last row. With 4 rows, EOF is true at
            ' pointer 4.
            Return ((RecordPointer = RecordCount) Or (RecordCount = 0))
        End Get
    End Property
    Public ReadOnly Property HasRows() As Boolean Implements IRecordSet.HasRows
        Get
            Return (RecordCount > 0)
        End Get
    End Property
    ''' <summary>
    ''' The record set is the DataSet, so it returns itself.
    ''' </summary>
    Public ReadOnly Property CurrentDataSet() As DataSet Implements IRecordSet.CurrentDataSet
        Get
            Return (Me)
        End Get
    End Property
    Public ReadOnly Property CurrentDataRows() As DataRowCollection Implements IRecordSet.CurrentDataRows
        Get
            ' Only the first table's rows are exposed. Any further tables in the set are not
            ' reachable through this interface.
            Return (Tables(0).Rows)
        End Get
    End Property


    ''' <summary>
    ''' Restituisce uno dei Fields in base alla posizione numerica 
    ''' </summary>
    ''' <param name="FieldNumber">Numero del campo di cui fare l'accessi, numerazione parte da zero a n,
    ''' ricordarsi di passare un valore >= 0 e al piu uguale al numero dei campi disponibili</param>
    ''' <returns>Un IFieldParameter che conterra o rappresentera il valore richiesto del </returns>
    Function Fields(ByVal FieldNumber As Integer) As IFieldParameter Implements IRecordSet.Fields
        Dim oCell As Object = Tables(0).Rows(CInt(RecordPointer))(FieldNumber)
        If TypeOf oCell Is IFieldParameter Then Return CType(oCell, IFieldParameter)
        Dim resultPar As New CFieldParameter()
        resultPar.Value = oCell
        Return resultPar
    End Function


    ''' <summary>
    ''' Restituisce uno dei Fields in base al nome del campo
    ''' </summary>
    ''' <param name="FieldName">Nome del Campo di cui si vuole accedere ala value</param>
    ''' <returns>Un IFieldParameter che conterra o rappresentera il valore richiesto del </returns>
    Function Fields(ByVal FieldName As String) As IFieldParameter Implements IRecordSet.Fields

        ' Same precondition as the by-number overload: the pointer must be on a row, not at
        ' RecordCount.
        Dim orow As DataRow = Tables(0).Rows(CInt(RecordPointer))
        Dim resultPar As New CFieldParameter()

        resultPar.Value = orow(FieldName)
        Return resultPar


    End Function

    Overridable Function MoveFirst() As Boolean Implements IRecordSet.MoveFirst
        If (RecordCount > 0) Then
            RecordPointer = 0
            Return True
        Else
            Return False
        End If
    End Function

    Overridable Function MoveLast() As Boolean Implements IRecordSet.MoveLast
        If (RecordCount > 0) Then
            ' Last valid index. With 4 rows this is 3.
            RecordPointer = RecordCount - 1
            Return True
        Else
            Return False
        End If
    End Function
    Overridable Function MoveNext() As Boolean Implements IRecordSet.MoveNext
        If Not EOF Then
            ' This can advance from the last row to RecordCount. The caller must check EOF
            ' before reading fields.
            RecordPointer += 1
            Return True
        Else
            Return False
        End If
    End Function

    Overridable Function MovePrevius() As Boolean Implements IRecordSet.MovePrevius
        If Not BOF Then
            RecordPointer -= 1
            Return True
        Else
            Return False
        End If

    End Function


    Overridable Function Close() As Boolean Implements IRecordSet.Close
        ' The rows are emptied before disposing, so a held reference finds no rows.
        Clear()
        Dispose()
        Return True
    End Function
End Class

Public Class CFieldParameter
    Implements IFieldParameter

    Private oParameter As Object = New Object



    Overridable Property Value() As Object Implements IFieldParameter.Value
        Get
            Return (oParameter)

        End Get
        Set(ByVal Value As Object)
            oParameter = Value
        End Set
    End Property

    ''' <summary>
    ''' Only DBNull reports as null. Nothing is not treated as null.
    ''' </summary>
    Overridable Property IsNull() As Boolean Implements IFieldParameter.IsNull
        Get
            Return (oParameter Is DBNull.Value)
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
End Class
