Imports Priradex.Data
Imports System.IO

''' <summary>
''' One package row of VERSIONE_APPLICAZIONI (NOME_APPLICAZIONE, ORDINE): its file name and BLOB.
''' DefStatoRigaUpdate holds the STATO levels (0 = no update).
''' </summary>
Public Class clsUpdateRow
    Public Enum DefStatoRigaUpdate
        Disabilitato = 0
        Facoltativo = 1
        Obbligatorio = 2
    End Enum

    Public Connection As IConnection = Nothing
    Public ApplicationName As String = ""
    Public ApplicationPath As String = "c:\evolution\EvInstaller"
    Public Ordine As Long = 0
    Public PackegName As String = ""

    Public Sub New(ByVal Connection As IConnection, ByVal ApplicationName As String, ByVal Ordine As Long)
        Me.Connection = Connection
        Me.ApplicationName = ApplicationName
        Me.Ordine = Ordine
        Dim rs As IRecordSet = Connection.ExecuteQuery("select PACKEG_NAME from VERSIONE_APPLICAZIONI where NOME_APPLICAZIONE = :pNOME and ORDINE = :pORDINE", Parametri())
        If Not rs.EOF AndAlso Not rs.Fields("packeg_name").IsNull Then
            Me.PackegName = rs.Fields("packeg_name").Value.ToString
        End If
        rs.Close()
    End Sub

    Private Function Parametri() As clsParameters
        Dim oPar As New clsParameters(":pNOME", Me.ApplicationName)
        oPar.Add(":pORDINE", Me.Ordine)
        Return oPar
    End Function

    ''' <summary>
    ''' Writes the PACKEG BLOB to Folder\PACKEG_NAME (an empty Folder means ApplicationPath).
    ''' Returns False with the error in ex when it can't.
    ''' </summary>
    Public Function Download(ByRef ex As Exception, ByVal Folder As String) As Boolean
        Try
            If Folder.Trim = "" Then Folder = Me.ApplicationPath
            Dim rs As IRecordSet = Connection.ExecuteQuery("select PACKEG from VERSIONE_APPLICAZIONI where NOME_APPLICAZIONE = :pNOME and ORDINE = :pORDINE", Parametri())
            Dim ok As Boolean = Not rs.EOF AndAlso Not rs.Fields("packeg").IsNull AndAlso Me.PackegName.Trim <> ""
            If ok Then
                Directory.CreateDirectory(Folder)
                File.WriteAllBytes(Folder.TrimEnd("\"c) & "\" & Me.PackegName, CType(rs.Fields("packeg").Value, Byte()))
            End If
            rs.Close()
            Return ok
        Catch e As Exception
            ex = e
            Return False
        End Try
    End Function
End Class
