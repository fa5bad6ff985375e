' Models one scale of a unit of measure, identified by the unit id and a scale number, with a
' description, an abbreviation and an external code. The constructors that take a connection or a
' clsUDM first look up the shared "SCALA_UDM" registry under the key "IdUdm.Scala"; unit 3 with
' scale 2 gives "3.2". On a hit they copy the cached instance's fields. On a miss they set the
' unit and the scale, load the rest through InitScalaUdm and register themselves. The constructors
' that receive a description set fields directly and touch neither the registry nor the database.
Namespace ClassiArticoli
Public Class clsScalaUDM

    ''' <summary>
    ''' The unit object can be shared: a cached scale's unit is copied by reference, and
    ''' clsUDM.LoadScaleUdm passes itself in.
    ''' </summary>
    Private oUnitaMisura As clsUDM
    Private nScalaUDM As Long = 0
    Private cDescr As String = ""
    Private cSigla As String = ""
    Private cCodExtern As String = ""
    Private oCon As Priradex.Data.IConnection

    ''' <summary>
    ''' Builds the unit through clsUDM's id-only constructor, without a connection, so nothing is
    ''' loaded and the scale is not registered.
    ''' </summary>
    Public Sub New(ByVal IdUdm As Long, ByVal ScalaUdm As Long)
        oUnitaMisura = New clsUDM(IdUdm)
        nScalaUDM = ScalaUdm
    End Sub

    Public Sub New(ByVal IdUdm As Long, ByVal ScalaUdm As Long, ByVal Descr As String)
        oUnitaMisura = New clsUDM(IdUdm)
        nScalaUDM = ScalaUdm
        cDescr = Descr
    End Sub

    Public Sub New(ByVal IdUdm As Long, ByVal ScalaUdm As Long, ByVal Descr As String, ByVal Sigla As String)
        oUnitaMisura = New clsUDM(IdUdm)
        nScalaUDM = ScalaUdm
        cDescr = Descr
        cSigla = Sigla
    End Sub

    Public Sub New(ByVal IdUdm As Long, ByVal ScalaUdm As Long, ByVal Connection As Priradex.Data.IConnection)
        Dim oScala As clsScalaUDM = Nothing

        Try
            ' A lookup that throws is treated as a miss.
            oScala = clsSingletonCollection.Objects("SCALA_UDM", IdUdm.ToString & "." & ScalaUdm.ToString)
        Catch ex As Exception

        End Try

        If oScala Is Nothing Then
            oUnitaMisura = New clsUDM(IdUdm, Connection)
            nScalaUDM = ScalaUdm
            Me.Connection = Connection
            ' Registration follows whatever InitScalaUdm returns, so a scale with no row is cached
            ' with an empty description and sigla, and later instances copy those values.
            InitScalaUdm()
            clsSingletonCollection.Objects("SCALA_UDM", IdUdm.ToString & "." & ScalaUdm.ToString) = Me
        Else
            oUnitaMisura = oScala.oUnitaMisura
            nScalaUDM = oScala.nScalaUDM
            ' On a hit the Connection argument is ignored and the cached instance's connection is
            ' used.
            Me.Connection = oScala.oCon
            cDescr = oScala.cDescr
            cSigla = oScala.cSigla
            cCodExtern = oScala.cCodExtern
        End If

    End Sub
    Public Sub New(ByVal oUdm As clsUDM, ByVal ScalaUdm As Long)
        Dim oScala As clsScalaUDM = Nothing

        Try
            oScala = clsSingletonCollection.Objects("SCALA_UDM", oUdm.IdUdm.ToString & "." & ScalaUdm.ToString)
        Catch ex As Exception

        End Try

        If oScala Is Nothing Then
            oUnitaMisura = oUdm
            nScalaUDM = ScalaUdm
            ' Loading happens only when the passed unit carries a connection; otherwise the
            ' instance is registered with an empty description, sigla and external code.
            If oUdm.Connection IsNot Nothing Then
                Me.Connection = oUdm.Connection
                InitScalaUdm()
            ElseIf Me.Connection IsNot Nothing Then
                InitScalaUdm()
            End If
            ' The unit part of the key comes from IdUdm, which reads the unit just assigned, so it
            ' matches the lookup key built from oUdm.IdUdm.
            clsSingletonCollection.Objects("SCALA_UDM", IdUdm.ToString & "." & ScalaUdm.ToString) = Me
        Else
            oUnitaMisura = oScala.oUnitaMisura
            nScalaUDM = oScala.nScalaUDM
            Me.Connection = oScala.oCon
            cDescr = oScala.cDescr
            cSigla = oScala.cSigla
            cCodExtern = oScala.cCodExtern
        End If

    End Sub
    Public Sub New(ByVal oUdm As clsUDM, ByVal ScalaUdm As Long, ByVal Connection As Priradex.Data.IConnection)
        Dim oScala As clsScalaUDM = Nothing

        Try
            oScala = clsSingletonCollection.Objects("SCALA_UDM", oUdm.IdUdm.ToString & "." & ScalaUdm.ToString)
        Catch ex As Exception

        End Try

        If oScala Is Nothing Then
            oUnitaMisura = oUdm
            nScalaUDM = ScalaUdm
            Me.Connection = Connection
            InitScalaUdm()
            clsSingletonCollection.Objects("SCALA_UDM", IdUdm.ToString & "." & Me.ScalaUdm.ToString) = Me
        Else
            oUnitaMisura = oScala.oUnitaMisura
            nScalaUDM = oScala.nScalaUDM
            Me.Connection = oScala.oCon
            cDescr = oScala.cDescr
            cSigla = oScala.cSigla
            cCodExtern = oScala.cCodExtern
        End If
    End Sub
    ''' <summary>
    ''' Takes the connection from the unit when it has one, but runs no query and does not register.
    ''' </summary>
    Public Sub New(ByVal oUdm As clsUDM, ByVal ScalaUdm As Long, ByVal Descr As String)
        oUnitaMisura = oUdm
        nScalaUDM = ScalaUdm
        Me.Descr = Descr
        If oUdm.Connection IsNot Nothing Then
            Me.Connection = oUdm.Connection
        End If
    End Sub

    ''' <summary>
    ''' clsUDM.LoadScaleUdm builds its scales here from values already read from scala_udm, so no
    ''' query and no registry entry are needed.
    ''' </summary>
    Public Sub New(ByVal oUdm As clsUDM, ByVal ScalaUdm As Long, ByVal Descr As String, ByVal Sigla As String)
        oUnitaMisura = oUdm
        nScalaUDM = ScalaUdm
        cDescr = Descr
        cSigla = Sigla
        If oUdm.Connection IsNot Nothing Then
            Me.Connection = oUdm.Connection
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when a scala_udm row exists for this unit and scale; without a connection,
    ''' with no row, or on any exception it returns False.
    ''' </summary>
    Private Function InitScalaUdm() As Boolean
        Dim lRet As Boolean = False
        Dim cSQL As String = ""
        Dim oRs As Priradex.Data.IRecordSet

        Try
            If Me.Connection IsNot Nothing Then
                ' Opens the connection if needed; the second check then skips the queries when
                ' opening did not leave it open.
                If Me.Connection.State <> ConnectionState.Open Then
                    Me.Connection.Open()
                End If
            End If
            If Me.Connection IsNot Nothing Then
                If Me.Connection.State = ConnectionState.Open Then
                    cSQL = "select * from scala_udm where " & _
                            " IdUdm = " & Me.oUnitaMisura.IdUdm.ToString & _
                            " and " & _
                            " scala_udm = " & Me.nScalaUDM.ToString
                    oRs = Me.Connection.ExecuteQuery(cSQL)
                    If Not oRs.EOF Then
                        Me.Descr = oRs.Fields("descr").Value.ToString
                        Me.Sigla = oRs.Fields("sigla").Value.ToString
                        lRet = True
                    End If
                    oRs.Close()

                    'Per recuperare il codice esterno della scala
                    If lRet Then
                        cSQL = "select * from decode_udm" & _
                                " where idudm = " & Me.oUnitaMisura.IdUdm.ToString & _
                                " and scala_udm = " & Me.nScalaUDM.ToString
                        oRs = Me.Connection.ExecuteQuery(cSQL)
                        If Not oRs.EOF Then
                            If Not oRs.Fields("cod_extern").IsNull Then
                                Me.CodExtern = oRs.Fields("cod_extern").Value.ToString
                            End If
                        End If
                        oRs.Close()
                    End If


                End If
            End If

        Catch ex As Exception
            lRet = False
        End Try

        Return lRet

    End Function

    ''' <summary>
    ''' Reads and writes go through the held clsUDM, so setting IdUdm or DescrIdUdm changes that
    ''' object for every scale that shares it; the registry key is not updated.
    ''' </summary>
    Public Property IdUdm() As Long
        Get
            Return Me.oUnitaMisura.IdUdm
        End Get
        Set(ByVal value As Long)
            Me.oUnitaMisura.IdUdm = value
        End Set
    End Property

    Public Property DescrIdUdm() As String
        Get
            Return Me.oUnitaMisura.Descr
        End Get
        Set(ByVal value As String)
            Me.oUnitaMisura.Descr = value
        End Set
    End Property

    Public Property Udm() As clsUDM
        Get
            Return oUnitaMisura
        End Get
        Set(ByVal value As clsUDM)
            oUnitaMisura = value
        End Set
    End Property

    ''' <summary>
    ''' Id della Scala
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ScalaUdm() As Long
        Get
            Return nScalaUDM
        End Get
        Set(ByVal value As Long)
            nScalaUDM = value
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

    Public Property Sigla() As String
        Get
            Return cSigla
        End Get
        Set(ByVal value As String)
            cSigla = value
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

    ''' <summary>
    ''' Recupera il codice esterno della scala udm
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CodExtern() As String
        Get
            Return cCodExtern
        End Get
        Set(ByVal value As String)
            cCodExtern = value
        End Set
    End Property

    ''' <summary>
    ''' Displays as its description, which is empty when nothing was loaded.
    ''' </summary>
    Public Overrides Function toString() As String
        Return Me.Descr
    End Function
End Class
End Namespace
