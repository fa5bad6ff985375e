' Writes an operator file for one till. The caller sets PathFile, Cassa and the operator fields.
' Save then builds the target name from PathFile and the till's Id, and writes an [OPERATORI]
' header followed by the line from GetStringToSave. Cassa must be assigned before FileName,
' GetStringToSave or Save is used.
Imports System.IO

Public Class clsFileOperatoreCassa

    Private nCassa As Long = 0
    Private nCodice As Long = 0
    Private cPassword As String = ""
    Private cNome As String = ""

    Private cPathFile As String = ""
    Private oCassa As clsCassaConcession

    Public Sub New()

    End Sub

    Public Property PathFile As String
        Get
            Return cPathFile
        End Get
        Set(Value As String)
            cPathFile = Value
        End Set
    End Property

    ''' <summary>
    ''' Example: PathFile "C:\x" with Cassa.Id 5 gives C:\x\operatore.5; a path already ending in a
    ''' backslash is not given a second one.
    ''' </summary>
    Public ReadOnly Property FileName As String
        Get
            Dim cRis As String = PathFile.Trim
            If cRis.EndsWith("\") = False Then
                cRis = cRis & "\"
            End If
            cRis = cRis & "operatore." & Cassa.Id.ToString
            Return cRis
        End Get
    End Property

    Public Property Cassa As clsCassaConcession
        Get
            Return oCassa
        End Get
        Set(Value As clsCassaConcession)
            oCassa = Value
        End Set
    End Property

    Public Property Codice As Long
        Get
            Return nCodice
        End Get
        Set(Value As Long)
            nCodice = Value
        End Set
    End Property

    Public Property Password As String
        Get
            Return cPassword
        End Get
        Set(Value As String)
            cPassword = Value
        End Set
    End Property

    Public Property Nome As String
        Get
            Return cNome
        End Get
        Set(Value As String)
            cNome = Value
        End Set
    End Property

    Public Function GetStringToSave() As String
        ' Builds a colon-separated line in which Codice is padded to two digits (7 becomes 07),
        ' Password and Comm are trimmed, Nome is written as is, and the till's Id and Comm close
        ' the line.
        Return "Operatore2=2" & ":" & Format(Codice, "00") & ":" & Password.Trim & ":" & Nome & ":7:1:54:0:0:0" & ":" & oCassa.Id.ToString & ":" & oCassa.Comm.Trim
    End Function

    ''' <summary>
    ''' Crea il file
    ''' </summary>
    ''' <returns>True Creato - False in errore</returns>
    Public Function Save(Optional BackupFile As String = "") As Boolean
        Dim bRis As Boolean = False
        Try
            ' Any existing file is removed first, so the new content fully replaces it.
            If System.IO.File.Exists(FileName) = True Then
                IO.File.Delete(FileName)
            End If
            Using file As StreamWriter = IO.File.CreateText(FileName)
                file.WriteLine("[OPERATORI]")
                file.WriteLine(GetStringToSave)
            End Using
            ' Success is marked once the main file is written, but an exception while writing the
            ' backup turns the result back to False.
            bRis = True
            'Creo sempre il backup anche con il nome 
            If BackupFile.Trim = "" = False Then
                Using fileBK As StreamWriter = IO.File.CreateText(BackupFile)
                    fileBK.WriteLine("[OPERATORI]")
                    fileBK.WriteLine(GetStringToSave)
                End Using
            End If
        Catch ex As Exception
            bRis = False
        End Try
        Return bRis
    End Function

End Class
