' A test form that opens an Oracle connection in its constructor and gives it to
' UsrVariantiTastieraOrdine1 together with a clsArticolo built from 364. Button2 sends a fixed
' sequence of commands to a network printer.
Imports Priradex.Data

Imports Priradex
Imports ClassiArticolo
Imports Priradex.Data.Oracle
Imports ClassiArticolo.ClassiArticoli
Imports Printers

Namespace EvBox
Public Class frmTestObjects

    Private oCon As IConnection
    Private oDoc As clsDocumentoOrdine = Nothing
    Private oTable As DataTable

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
        Me.oCon = New CConnectionOracle()
        Me.oCon.ConnectionString = "user=<user>;password=<password>;data source=<data_source>;"
        Me.oCon.Open()
        Me.UsrVariantiTastieraOrdine1.Connection = Me.oCon
        Me.UsrVariantiTastieraOrdine1.Articolo = New ClassiArticolo.ClassiArticoli.clsArticolo(364, Me.oCon)

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim x As New clsCustomKubeEth("192.168.0.126", 9100)
        ' Everything is sent only when Open succeeds; otherwise the click does nothing.
        If x.Open() = True Then

            Dim sCmd As String

            Dim width As Int16 = 40
            Dim height As Int16 = 30


            ' The header carries width and height as single characters and is followed by
            ' width*height data bytes. Odd i gives Chr(1) and even i gives Chr(0), so the 1200
            ' bytes alternate, starting with 1.
            sCmd = Chr(&H1B) & "*" & Chr(width) & Chr(height)
            For i As Long = 1 To width * height
                If i / 2 = Math.Round(i / 2, 0) Then
                    sCmd &= Chr(0)
                Else
                    sCmd &= Chr(1)
                End If
            Next

            x.ResetDefaultSettings()
            x.PrintLine("------------------------------------------")
            x.AvanzaLinea(5)
            x.SendCommand(sCmd, False)

            sCmd = Chr(&H1D) & "/" & Chr(0)
            x.SendCommand(sCmd, False)


            x.AvanzaLinea(10)

            x.TaglioParziale()
            x.Close()
        End If
        
    End Sub
End Class
End Namespace
