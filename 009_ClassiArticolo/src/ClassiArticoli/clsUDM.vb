' Models a unit of measure: its id, its description, its scales held in a Collection keyed by
' scale number as text, and a flag set when the unit has a row in udm_bilancia. Every constructor
' first looks up the shared "UDM" registry by the id as text and, on a hit, copies the cached
' instance's fields. Only the two constructors that take a connection load from the database,
' through InitIdUDM. InitIdUDM reads udm, then calls LoadScaleUdm, then reads udm_bilancia.
Namespace ClassiArticoli
Public Class clsUDM

    Private nIdUdm As Long = 0
    Private cDescr As String = ""
    Private oCon As Priradex.Data.IConnection
    ''' <summary>
    ''' Each instance owns its own Collection; scale 2, for example, is stored under the key "2",
    ''' which GetScalaUdm relies on.
    ''' </summary>
    Private oScaleUdm As New Collection
    Private lBilancia As Boolean = False

    ''' <summary>
    ''' On a miss only the id is set: there is no description, no scales and no flag, and the
    ''' instance is not registered.
    ''' </summary>
    Public Sub New(ByVal IdUdm As Long)
        Dim oUDM As clsUDM = Nothing

        Try
            oUDM = clsSingletonCollection.Objects("UDM", IdUdm.ToString)
        Catch ex As Exception

        End Try

        If oUDM Is Nothing Then
            nIdUdm = IdUdm
        Else
            nIdUdm = oUDM.nIdUdm
            oCon = oUDM.oCon
            cDescr = oUDM.cDescr
            ' The scale objects are shared with the cached unit and only the collection is new, so
            ' adding or removing scales here leaves the cached unit unchanged.
            For Each oScala As clsScalaUDM In oUDM.oScaleUdm
                Me.oScaleUdm.Add(oScala, oScala.ScalaUdm.ToString)
            Next
            lBilancia = oUDM.Bilancia
        End If
    End Sub

    Public Sub New(ByVal IdUdm As Long, ByVal Descr As String)
        Dim oUDM As clsUDM = Nothing

        Try
            oUDM = clsSingletonCollection.Objects("UDM", IdUdm.ToString)
        Catch ex As Exception

        End Try

        ' On a hit the cached description wins over the argument; on a miss the argument is kept
        ' and nothing is registered.
        If oUDM Is Nothing Then
            nIdUdm = IdUdm
            cDescr = Descr
        Else
            nIdUdm = oUDM.nIdUdm
            oCon = oUDM.oCon
            cDescr = oUDM.cDescr
            For Each oScala As clsScalaUDM In oUDM.oScaleUdm
                Me.oScaleUdm.Add(oScala, oScala.ScalaUdm.ToString)
            Next
            lBilancia = oUDM.Bilancia
        End If
    End Sub

    Public Sub New(ByVal IdUdm As Long, ByVal Connection As Priradex.Data.IConnection)
        Dim oUDM As clsUDM = Nothing

        Try
            oUDM = clsSingletonCollection.Objects("UDM", IdUdm.ToString)
        Catch ex As Exception

        End Try

        If oUDM Is Nothing Then
            nIdUdm = IdUdm
            oCon = Connection
            ' Loading comes before caching, so later instances copy the description, scales and
            ' flag already loaded. A unit whose load fails is not cached.
            If InitIdUDM() Then
                clsSingletonCollection.Objects("UDM", IdUdm.ToString) = Me
            End If
        Else
            nIdUdm = oUDM.nIdUdm
            oCon = oUDM.oCon
            cDescr = oUDM.cDescr
            For Each oScala As clsScalaUDM In oUDM.oScaleUdm
                Me.oScaleUdm.Add(oScala, oScala.ScalaUdm.ToString)
            Next
            lBilancia = oUDM.Bilancia
        End If

    End Sub

    Public Sub New(ByVal IdUdm As Long, ByVal Descr As String, ByVal Connection As Priradex.Data.IConnection)
        Dim oUDM As clsUDM = Nothing

        Try
            oUDM = clsSingletonCollection.Objects("UDM", IdUdm.ToString)
        Catch ex As Exception

        End Try

        ' The Descr argument survives only if udm has no row for this id; otherwise InitIdUDM
        ' overwrites it.
        If oUDM Is Nothing Then
            nIdUdm = IdUdm
            cDescr = Descr
            oCon = Connection
            If InitIdUDM() Then
                clsSingletonCollection.Objects("UDM", IdUdm.ToString) = Me
            End If
        Else
            nIdUdm = oUDM.nIdUdm
            oCon = oUDM.oCon
            cDescr = oUDM.cDescr
            For Each oScala As clsScalaUDM In oUDM.oScaleUdm
                Me.oScaleUdm.Add(oScala, oScala.ScalaUdm.ToString)
            Next
            lBilancia = oUDM.Bilancia
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the udm row exists and LoadScaleUdm succeeds. The scales are loaded
    ''' and the flag is set even when the udm row is missing. A Nothing connection or a query
    ''' failure raises an exception, which is caught, and the method returns False.
    ''' </summary>
    Private Function InitIdUDM() As Boolean
        Dim lRet As Boolean = False
        Dim cSQL As String = ""
        Dim oRs As Priradex.Data.IRecordSet

        Try
            If Me.Connection.State <> ConnectionState.Open Then
                Me.Connection.Open()
            End If
            If Me.Connection.State = ConnectionState.Open Then
                cSQL = "select * from udm where idudm = " & Me.IdUdm.ToString
                oRs = Me.Connection.ExecuteQuery(cSQL)
                If Not oRs.EOF Then
                    lRet = True
                    Me.cDescr = oRs.Fields("descr").Value.ToString
                End If
                oRs.Close()

                If Not LoadScaleUdm() Then
                    lRet = False
                End If

                cSQL = "select * from udm_bilancia where idudm = " & Me.IdUdm.ToString
                oRs = Me.Connection.ExecuteQuery(cSQL)
                ' The flag only records that at least one udm_bilancia row exists; its columns are
                ' not read.
                If Not oRs.EOF Then
                    lBilancia = True
                Else
                    lBilancia = False
                End If
                oRs.Close()

            End If

        Catch ex As Exception
            lRet = False
        End Try
        Return lRet

    End Function

    ''' <summary>
    ''' Clears the collection before anything else, so a failure leaves it empty or partly filled
    ''' and returns False.
    ''' </summary>
    Public Function LoadScaleUdm() As Boolean
        Dim lRet As Boolean = False
        Dim cSQL As String = ""
        Dim oRs As Priradex.Data.IRecordSet
        Dim oScala As clsScalaUDM

        ScaleUdm.Clear()
        Try
            If Me.Connection.State <> ConnectionState.Open Then
                Me.Connection.Open()
            End If
            If Me.Connection.State = ConnectionState.Open Then
                ' Ordering by scala_udm makes the collection enumerate in ascending scale order.
                cSQL = "select * from scala_udm where idudm = " & Me.IdUdm.ToString & " order by scala_udm"
                oRs = Me.Connection.ExecuteQuery(cSQL)
                While Not oRs.EOF
                    ' Each scale gets Me as its unit and, through that constructor, Me's
                    ' connection; a repeated scale number makes Add throw and ends the load with
                    ' False.
                    oScala = New clsScalaUDM(Me, oRs.Fields("scala_udm").Value, oRs.Fields("descr").Value.ToString(), oRs.Fields("sigla").Value.ToString())

                    ScaleUdm.Add(oScala, oScala.ScalaUdm.ToString)
                    oRs.MoveNext()
                End While
                oRs.Close()
                lRet = True
            End If
        Catch ex As Exception
            lRet = False
        End Try

        Return lRet
    End Function

    ''' <summary>
    ''' Returns Nothing for a scale number that is not a key, for example when LoadScaleUdm has not
    ''' run or found no such row.
    ''' </summary>
    Public Function GetScalaUdm(ByVal ScalaUdm As Long) As clsScalaUDM
        Dim oScala As clsScalaUDM = Nothing

        If Me.ScaleUdm.Contains(ScalaUdm.ToString) Then
            oScala = Me.ScaleUdm(ScalaUdm.ToString)
        End If

        Return oScala
    End Function

    ''' <summary>
    ''' Id della Udm
    ''' La Udm è la "base" di un "determinato numero" di scale
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IdUdm() As Long
        Get
            Return nIdUdm
        End Get
        Set(ByVal value As Long)
            nIdUdm = value
        End Set
    End Property

    Public Property Descr() As String
        Get
            Return cDescr
        End Get
        Set(ByVal value As String)
            cDescr = value
        End Set
    End Property

    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oCon
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            oCon = value
        End Set
    End Property

    Public Property ScaleUdm() As Collection
        Get
            Return oScaleUdm
        End Get
        Set(ByVal value As Collection)
            oScaleUdm = value
        End Set
    End Property

    Public ReadOnly Property Bilancia() As Boolean
        Get
            Return lBilancia
        End Get
    End Property

    ''' <summary>
    ''' Changes the flag in memory only; nothing is written to udm_bilancia.
    ''' </summary>
    Public Sub SetBilancia(ByVal Bilancia As Boolean)
        lBilancia = Bilancia
    End Sub

    Public Overrides Function toString() As String
        Return Me.Descr
    End Function

End Class
End Namespace
