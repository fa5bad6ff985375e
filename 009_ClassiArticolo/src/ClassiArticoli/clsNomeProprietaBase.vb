' Models a property name stored as a table row keyed by idproprieta, with its description, data
' type, interval flag, format, repropose flag and printable flag. An instance is built either from
' supplied values or by the constructor that queries the given table through an IConnection and
' sets only the fields whose columns are not null. A shared cache in clsSingletonCollection is
' keyed by table name and the id as text. Callers store an instance with
' SetNomeProprietaBaseOptimized and get a copy back with GetNomeProprietaBaseOptimized, while
' ResetOptimize passes a table name to the cache's Reset. clsNomeProprietaAnagrafica fixes the
' table name to NOMI_PROPRIETA_ANAGRAFICA.
Imports Priradex.Data
Imports System.Data.OleDb
Imports ClassiInterfaccia

Namespace ClassiArticoli
Public Class clsNomeProprietaBase
    Implements iNomeProprietaBase
    Private oConnection As IConnection = Nothing
    Private cTable As String = ""
    Private nIdProprieta As Long = 0
    Private cDescr As String = ""
    Private lIntervallo As Boolean = False
    Private oTipoDato As clsTipoDato = Nothing
    Private cFormat As String
    ''' <summary>
    ''' Defaults to Nullo, which is also the value the loading constructor assigns when the column
    ''' is null.
    ''' </summary>
    Private nFlagRiproponi As iNomeProprietaBase.DefFlagRiproponi = iNomeProprietaBase.DefFlagRiproponi.Nullo
    ''' <summary>
    ''' Defaults to True, matching the loading rule that treats a null printable column as
    ''' printable.
    ''' </summary>
    Private lPrintable As Boolean = True

    ''' <summary>
    ''' Returns Nothing when nothing is cached under the key or when the lookup throws; otherwise it
    ''' returns a clone, so setting properties on the result does not touch the cached entry.
    ''' </summary>
    Public Shared Function GetNomeProprietaBaseOptimized(ByVal Table As String, ByVal IdProprieta As Long) As clsNomeProprietaBase
        Dim NomeProprietaBase As clsNomeProprietaBase = Nothing
        Try
            ' The key is the table plus the id as text, e.g. table NOMI_PROPRIETA_ANAGRAFICA and
            ' id 42 look up "42" under that table.
            Dim oTemp As clsNomeProprietaBase = clsSingletonCollection.Objects(Table, IdProprieta.ToString)
            If Not oTemp Is Nothing Then
                NomeProprietaBase = oTemp.Clone
            End If
        Catch ex As Exception
            NomeProprietaBase = Nothing
        End Try
        Return NomeProprietaBase
    End Function

    Public Shared Sub ResetOptimize(ByVal Table As String)
        clsSingletonCollection.Reset(Table)
    End Sub

    ''' <summary>
    ''' Stores the instance itself rather than a copy, so later changes the caller makes to
    ''' oNomeProprietaBase appear in subsequent clones; any exception, including one from a Nothing
    ''' argument, is swallowed.
    ''' </summary>
    Public Shared Sub SetNomeProprietaBaseOptimized(ByVal Table As String, ByVal oNomeProprietaBase As clsNomeProprietaBase)
        Try
            clsSingletonCollection.Objects(Table, oNomeProprietaBase.IdProprieta.ToString) = oNomeProprietaBase
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Used by Clone, which then fills the private fields directly.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal Table As String, ByVal IdProprieta As Long, ByVal Descrizione As String, ByVal TipoDato As clsTipoDato, ByVal Intervallo As Boolean)
        Me.Table = Table
        Me.IdProprieta = IdProprieta
        Me.Descrizione = Descrizione
        Me.TipoDato = TipoDato
        Me.Intervallo = Intervallo
    End Sub

    Public Sub New(ByVal Table As String, ByVal IdProprieta As Long, ByVal Descrizione As String, ByVal TipoDato As clsTipoDato, ByVal Intervallo As Boolean, ByVal Connection As IConnection)
        Me.Table = Table
        Me.IdProprieta = IdProprieta
        Me.Descrizione = Descrizione
        Me.TipoDato = TipoDato
        Me.Intervallo = Intervallo
        Me.Connection = Connection
    End Sub

    ''' <summary>
    ''' Loads the remaining fields from the row of Table with this id; if no row matches or the
    ''' query throws, Descrizione, TipoDato, Intervallo, Format, FlagRiproponi and Printable keep
    ''' their defaults.
    ''' </summary>
    Public Sub New(ByVal Table As String, ByVal IdProprieta As Long, ByVal Connection As IConnection)
        Me.Table = Table
        Me.IdProprieta = IdProprieta
        Me.Connection = Connection
        Try
            Dim cSql As String = ""
            Dim oRs As IRecordSet = Nothing
            cSql = "select * from " & Me.Table & " where idproprieta = " & Me.IdProprieta.ToString
            oRs = Me.Connection.ExecuteQuery(cSql)
            If Not oRs.EOF Then
                If Not oRs.Fields("descr").IsNull Then
                    Me.Descrizione = oRs.Fields("descr").Value.ToString
                End If
                If Not oRs.Fields("idtipo_dato").IsNull Then
                    ' The stored number is cast to clsTipoDato.DefTipoDato and resolved through
                    ' the same connection.
                    Me.TipoDato = New clsTipoDato(CType(CLng(oRs.Fields("idtipo_dato").Value), clsTipoDato.DefTipoDato), Me.Connection)
                End If
                If Not oRs.Fields("intervallo").IsNull Then
                    ' Any positive value marks the property as an interval; zero or a negative
                    ' value does not.
                    Me.Intervallo = (oRs.Fields("intervallo").Value > 0)
                End If
                If Not oRs.Fields("format").IsNull Then
                    Me.Format = oRs.Fields("format").Value.ToString
                End If
                ' OrElse keeps Value from being compared when the column is null; a stored value
                ' equal to Nullo also maps to Nullo, and any other value is cast to the enum.
                If oRs.Fields("flag_riproponi").IsNull OrElse oRs.Fields("flag_riproponi").Value = iNomeProprietaBase.DefFlagRiproponi.Nullo Then
                    Me.FlagRiproponi = iNomeProprietaBase.DefFlagRiproponi.Nullo
                Else
                    Me.FlagRiproponi = CType(CInt(oRs.Fields("flag_riproponi").Value), iNomeProprietaBase.DefFlagRiproponi)
                End If
                ' Printable becomes false only when the column holds a non-null value other than
                ' 1, e.g. 0 gives false while null or 1 gives true.
                If oRs.Fields("printable").IsNull OrElse oRs.Fields("printable").Value = 1 Then
                    Me.Printable = True
                Else
                    Me.Printable = False
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Public Property Connection() As IConnection Implements iNomeProprietaBase.Connection
        Get
            Return oConnection
        End Get
        Set(ByVal value As IConnection)
            oConnection = value
        End Set
    End Property
    Public Property Table() As String Implements iNomeProprietaBase.Table
        Get
            Return cTable
        End Get
        Set(ByVal value As String)
            cTable = value
        End Set
    End Property

    Public Property IdProprieta() As Long Implements iNomeProprietaBase.IdProprieta
        Get
            Return nIdProprieta
        End Get
        Set(ByVal value As Long)
            nIdProprieta = value
        End Set
    End Property

    Public Property Descrizione() As String Implements iNomeProprietaBase.Descrizione
        Get
            Return cDescr
        End Get
        Set(ByVal value As String)
            cDescr = value
        End Set
    End Property

    Public Property TipoDato() As clsTipoDato Implements iNomeProprietaBase.TipoDato
        Get
            Return oTipoDato
        End Get
        Set(ByVal value As clsTipoDato)
            oTipoDato = value
        End Set
    End Property

    Public Property Intervallo() As Boolean Implements iNomeProprietaBase.Intervallo
        Get
            Return lIntervallo
        End Get
        Set(ByVal value As Boolean)
            lIntervallo = value
        End Set
    End Property

    Public Property Format() As String Implements iNomeProprietaBase.Format
        Get
            Return cFormat
        End Get
        Set(ByVal value As String)
            cFormat = value
        End Set
    End Property

    Public Property FlagRiproponi() As iNomeProprietaBase.DefFlagRiproponi Implements iNomeProprietaBase.FlagRiproponi
        Get
            Return nFlagRiproponi
        End Get
        Set(ByVal value As iNomeProprietaBase.DefFlagRiproponi)
            nFlagRiproponi = value
        End Set
    End Property

    Public Property Printable() As Boolean Implements iNomeProprietaBase.Printable
        Get
            Return lPrintable
        End Get
        Set(ByVal value As Boolean)
            lPrintable = value
        End Set
    End Property

    ''' <summary>
    ''' Copies every field; TipoDato is cloned when present, while the connection reference is
    ''' shared between the original and the copy.
    ''' </summary>
    Public Function Clone() As clsNomeProprietaBase Implements iNomeProprietaBase.Clone
        Dim oRet As New clsNomeProprietaBase
        oRet.oConnection = Me.oConnection
        oRet.cTable = Me.cTable
        oRet.nIdProprieta = Me.nIdProprieta
        oRet.cDescr = Me.cDescr
        oRet.lIntervallo = Me.lIntervallo
        If Not Me.oTipoDato Is Nothing Then
            oRet.oTipoDato = Me.oTipoDato.Clone
        End If
        oRet.cFormat = Me.cFormat
        oRet.nFlagRiproponi = Me.nFlagRiproponi
        oRet.lPrintable = Me.lPrintable
        Return oRet
    End Function
End Class
''' <summary>
''' Classe rappresentante un generico nome di proprieta` associato con tutti i campi di anagrafica
''' </summary>
Public Class clsNomeProprietaAnagrafica
    Inherits clsNomeProprietaBase

    ''' <summary>
    ''' Each constructor forwards to the base with the table fixed to NOMI_PROPRIETA_ANAGRAFICA, so
    ''' the cache and the query always use that table name.
    ''' </summary>
    Public Sub New(ByVal IdProprieta As Long, ByVal Descrizione As String, ByVal TipoDato As clsTipoDato, ByVal Intervallo As Boolean)
        MyBase.New("NOMI_PROPRIETA_ANAGRAFICA", IdProprieta, Descrizione, TipoDato, Intervallo)
    End Sub

    Public Sub New(ByVal IdProprieta As Long, ByVal Descrizione As String, ByVal TipoDato As clsTipoDato, ByVal Intervallo As Boolean, ByVal Connection As IConnection)
        MyBase.New("NOMI_PROPRIETA_ANAGRAFICA", IdProprieta, Descrizione, TipoDato, Intervallo, Connection)
    End Sub

    ''' <summary>
    ''' Loads the remaining fields from the NOMI_PROPRIETA_ANAGRAFICA row for IdProprieta through
    ''' the base loading constructor.
    ''' </summary>
    Public Sub New(ByVal IdProprieta As Long, ByVal Connection As IConnection)
        MyBase.New("NOMI_PROPRIETA_ANAGRAFICA", IdProprieta, Connection)
    End Sub

End Class
End Namespace
