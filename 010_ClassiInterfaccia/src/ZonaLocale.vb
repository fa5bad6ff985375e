Imports Priradex.Data

''' <summary>
''' A shop zone (ZONE_LOCALE: idzona, descr) that a station belongs to. A missing row leaves
''' IdZona at the given id and Descr empty.
''' </summary>
<Serializable()> Public Class ZonaLocale
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdZona As Long)
        nIdZona = IdZona
        Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("select * from zone_locale where idzona = :pIDZONA", New clsParameters(":pIDZONA", IdZona))
        If Not oRs.EOF AndAlso Not oRs.Fields("descr").IsNull Then
            cDescr = oRs.Fields("descr").Value.ToString()
        End If
        oRs.Close()
    End Sub
    Private nIdZona As Long = 0
    Private cDescr As String = ""

    Public ReadOnly Property IdZona() As Long
        Get
            Return nIdZona
        End Get
    End Property

    Public ReadOnly Property Descr() As String
        Get
            Return cDescr
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Descr
    End Function
End Class
