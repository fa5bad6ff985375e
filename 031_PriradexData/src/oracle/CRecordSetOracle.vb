' Presents an Oracle query result as a cursor that can move forward and back. CRecordSetOracle is
' itself a DataTable, and its rows are read one at a time through a Decimal RecordPointer. The
' Move methods shift the pointer and EOF and BOF report the ends. Fields reads a column of the
' current row and wraps the value in a CFieldParameterOracle, which keeps it in an
' OracleParameter's Value. Close clears the rows and disposes the table.
Imports System.runtime.InteropServices
Imports System.Data.OracleClient



Namespace oracle
    <DebuggerStepThrough()>
    Public Class CRecordSetOracle
        Inherits DataTable
        Implements IRecordSet


        ''' <summary>
        ''' Zero-based index of the current row; it starts at the first row.
        ''' </summary>
        Private nRecordPointer As Decimal = 0

        Public ReadOnly Property RecordCount() As Decimal Implements IRecordSet.RecordCount
            Get
                ' Rows.Count is already a whole number, so the rounding leaves it unchanged; it is
                ' made Decimal to match RecordPointer.
                Return Math.Round(CDec(Rows.Count), 0)
            End Get

        End Property
        Public Property RecordPointer() As Decimal Implements IRecordSet.RecordPointer
            Get
                Return nRecordPointer
            End Get
            Set(ByVal Value As Decimal)
                nRecordPointer = Value
            End Set
        End Property
        Public ReadOnly Property BOF() As Boolean Implements IRecordSet.BOF
            Get
                ' True only at row 0 when at least one row exists; on an empty table BOF is false
                ' while EOF is true.
                Return ((RecordPointer = 0) And (RecordCount > 0))
            End Get
        End Property
        Public ReadOnly Property EOF() As Boolean Implements IRecordSet.EOF
            Get
                ' EOF means one past the last row, not on it. With 3 rows, pointer 2 is still
                ' readable, and EOF turns true only after MoveNext takes the pointer to 3.
                Return ((RecordPointer = RecordCount) Or (RecordCount = 0))
            End Get
        End Property
        Public ReadOnly Property HasRows() As Boolean Implements IRecordSet.HasRows
            Get
                Return (RecordCount > 0)
            End Get
        End Property
        Public ReadOnly Property CurrentDataSet() As DataSet Implements IRecordSet.CurrentDataSet
            Get
                ' DataTable.DataSet is Nothing unless this table has been added to a DataSet.
                Return (DataSet)
            End Get
        End Property
        Public ReadOnly Property CurrentDataRows() As DataRowCollection Implements IRecordSet.CurrentDataRows
            Get
                Return (Rows)
            End Get
        End Property

        <DebuggerStepThrough()>
        Function Fields(ByVal FieldNumber As Integer) As IFieldParameter Implements IRecordSet.Fields
            ' Reads the row at the pointer, so the pointer must lie between 0 and RecordCount - 1;
            ' at EOF the Rows index is out of range.
            Dim orow As DataRow = Rows(CInt(RecordPointer))
            ' A new wrapper is made on every call, so changing its Value does not write back to
            ' the row.
            Dim resultPar As New CFieldParameterOracle()
            resultPar.Value = orow(FieldNumber)
            Return resultPar
        End Function
        <DebuggerStepThrough()>
        Function Fields(ByVal FieldName As String) As IFieldParameter Implements IRecordSet.Fields

            Dim orow As DataRow = Rows(CInt(RecordPointer))
            Dim resultPar As New CFieldParameterOracle()
            resultPar.Value = orow(FieldName)
            Return resultPar

        End Function

        <DebuggerStepThrough()>
        Overridable Function MoveFirst() As Boolean Implements IRecordSet.MoveFirst
            If (RecordCount > 0) Then
                RecordPointer = 0
                Return True
            Else
                Return False
            End If
        End Function
        <DebuggerStepThrough()>
        Overridable Function MoveLast() As Boolean Implements IRecordSet.MoveLast
            If (RecordCount > 0) Then
                ' The last row index is the count minus one: with 3 rows the pointer goes to 2.
                RecordPointer = RecordCount - 1
                Return True
            Else
                Return False
            End If
        End Function
        <DebuggerStepThrough()>
        Overridable Function MoveNext() As Boolean Implements IRecordSet.MoveNext
            ' Stepping from the last row is allowed and leaves the pointer at RecordCount, which
            ' is how a loop comes to see EOF.
            If Not EOF Then
                RecordPointer += 1
                Return True
            Else
                Return False
            End If
        End Function
        <DebuggerStepThrough()>
        Overridable Function MovePrevius() As Boolean Implements IRecordSet.MovePrevius
            If Not BOF Then
                RecordPointer -= 1
                Return True
            Else
                Return False
            End If
        End Function
        <DebuggerStepThrough()>
        Overridable Function Close() As Boolean Implements IRecordSet.Close
            ' Close removes the rows before Dispose and always returns True.
            Clear()
            Dispose()
            Return True
        End Function
    End Class

    <DebuggerStepThrough()>
    Public Class CFieldParameterOracle
        Implements IFieldParameter

        ''' <summary>
        ''' Each wrapper owns its own OracleParameter, used only to hold the cell value.
        ''' </summary>
        Private oParameter As New OracleParameter

        Overridable Property Value() As Object Implements IFieldParameter.Value
            Get
                Return (oParameter.Value)

            End Get
            Set(ByVal Value As Object)
                oParameter.Value = Value
            End Set
        End Property
        Overridable Property IsNull() As Boolean Implements IFieldParameter.IsNull
            Get
                ' A database null arrives here as DBNull.Value, which is what this compares
                ' against.
                Return oParameter.Value Is DBNull.Value
            End Get
            Set(ByVal Value As Boolean)

            End Set
        End Property
    End Class
End Namespace
