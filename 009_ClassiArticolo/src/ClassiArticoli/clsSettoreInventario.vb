' Models an inventory sector and loads the list of sectors from SETTORI_INVENTARIO. GetSettori
' builds one object per row through the four-argument constructor, which sets the values through
' the public properties.
Imports Priradex.Data

Namespace ClassiArticoli
''' <summary>
''' Classe che descrive un settore per l'inventario
''' </summary>
Public Class clsSettoreInventario

    Private nIdSettore As Long = 0
    Private cBarCode As String = ""
    Private lEnabled As Boolean = True
    Private cDescr As String = ""

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The arguments run id, bar code, description, enabled, which differs from both the assignment
    ''' order below and the column order of the query.
    ''' </summary>
    Public Sub New(ByVal nIdSettore As Long, ByVal cBarCode As String, ByVal cDescr As String, ByVal lEnabled As Boolean)
        IdSettore = nIdSettore
        BarCode = cBarCode
        Enabled = lEnabled
        Descr = cDescr
    End Sub

    ''' <summary>
    ''' IdSettore
    ''' </summary>
    Public Property IdSettore() As Long
        Get
            Return nIdSettore
        End Get
        Set(ByVal value As Long)
            nIdSettore = value
        End Set
    End Property

    ''' <summary>
    ''' Bar Code
    ''' </summary>
    Public Property BarCode() As String
        Get
            Return cBarCode
        End Get
        Set(ByVal value As String)
            cBarCode = value
        End Set
    End Property

    ''' <summary>
    ''' Abilitato
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Return lEnabled
        End Get
        Set(ByVal value As Boolean)
            lEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Descrizione
    ''' </summary>
    Public Property Descr() As String
        Get
            Return cDescr
        End Get
        Set(ByVal value As String)
            cDescr = value
        End Set
    End Property

    ''' <summary>
    ''' Restituisce tutti i settori
    ''' </summary>
    Public Shared Function GetSettori(ByVal Connection As IConnection, ByVal OnlyEnabled As Boolean) As List(Of clsSettoreInventario)
        ' Returns sectors ordered by IDSETTORE, optionally only the enabled ones. On any error,
        ' the list read up to that point is returned.
        Dim Settori As New List(Of clsSettoreInventario)

        Try
            Dim sSQL As New System.Text.StringBuilder
            sSQL.Append("SELECT IDSETTORE, BAR_CODE, ENABLED, DESCR FROM SETTORI_INVENTARIO")
            If OnlyEnabled Then
                sSQL.Append(" WHERE ENABLED = 1")
            End If
            sSQL.Append(" ORDER BY IDSETTORE")

            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL.ToString)
            Do While Not oRs.EOF
                ' With OnlyEnabled, the row is checked again for ENABLED = 1, as in the WHERE
                ' clause; without it, every row is kept.
                If Not OnlyEnabled OrElse (OnlyEnabled AndAlso oRs.Fields("ENABLED").Value = 1) Then
                    ' Enabled is True only when ENABLED equals exactly 1, so a stored value of 2
                    ' gives False.
                    Settori.Add(New clsSettoreInventario(oRs.Fields("IDSETTORE").Value, _
                                                        oRs.Fields("BAR_CODE").Value.ToString, _
                                                        oRs.Fields("DESCR").Value.ToString, _
                                                        (oRs.Fields("ENABLED").Value = 1)))
                End If
                oRs.MoveNext()
            Loop
            oRs.Close()
        Catch ex As Exception

        End Try

        Return Settori
    End Function


End Class
End Namespace
