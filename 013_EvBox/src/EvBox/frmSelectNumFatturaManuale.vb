' Lets the user choose an invoice number on an on-screen numeric keypad, starting from a given
' value and able to go back to the number read from the document progressive. Every change goes
' through NumeroFattura, which updates the label and the restore button. The caller reads
' NumeroFattura after OK or Abort.
Imports Priradex.Data

Namespace EvBox
Public Class frmSelectNumFatturaManuale
    Inherits ClassiInterfaccia.frmBase

    Private oConnection As IConnection
    Private nNumFattura As Long = 0
    Private nNumFatturaDefault As Long = 0
    ''' <summary>
    ''' When True, the next digit replaces the whole number instead of being appended to it.
    ''' </summary>
    Private lFirstPress As Boolean = True

    Public Sub New(ByVal Connection As IConnection, ByVal nNumFattura As Long)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.oConnection = Connection
        ' The default must be read before NumeroFattura is set, because the setter compares
        ' against it to enable the restore button.
        nNumFatturaDefault = ClassiArticolo.ClassiArticoli.clsProgressivoDocumento.GetProgressivoDocumentoReadOnly(oConnection, 2, 0)
        Me.NumeroFattura = nNumFattura
        'Non permetto di modificare il numero fattura, se non nel caso che si torni indietro
        lFirstPress = True
    End Sub


    Public Property NumeroFattura() As Long
        Get
            Return nNumFattura
        End Get
        Set(ByVal pVal As Long)
            nNumFattura = pVal
            Me.lblNumFattura.Text = nNumFattura.ToString.Trim
            ' Restore is enabled only when the value differs from the default, e.g. default 150
            ' and value 148 enables it.
            Me.btnRESTORE.Enabled = (nNumFattura <> nNumFatturaDefault)
        End Set
    End Property

    Private Sub RestoreNumFatturaDefault()
        nNumFatturaDefault = ClassiArticolo.ClassiArticoli.clsProgressivoDocumento.GetProgressivoDocumentoReadOnly(oConnection, 2, 0)
        Me.NumeroFattura = nNumFatturaDefault
        'Non permetto di modificare il numero fattura, se non nel caso che si torni indietro
        lFirstPress = True
    End Sub

    Private Sub btnABORT_Click(sender As System.Object, e As System.EventArgs) Handles btnABORT.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnRESTORE_Click(sender As System.Object, e As System.EventArgs) Handles btnRESTORE.Click
        RestoreNumFatturaDefault()
    End Sub

    Private Sub btnSAVE_Click(sender As System.Object, e As System.EventArgs) Handles btnSAVE.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

#Region "GESTIONE INPUT NUMERICO"
    Private Sub UsrKeyboardNumeric_ButtonPressed(oTasto As ClassiInterfaccia.usrTasto) Handles UsrKeyboardNumeric.ButtonPressed
        If (oTasto.ValueChar = "DELETE") Then
            Me.NumeroFattura = 0
            Me.lFirstPress = True
            Return
        End If
        If (oTasto.ValueChar = "ENTER") Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Return
        End If

        ' A zero value or a fresh start replaces the number, so pressing 7 after DELETE gives 7,
        ' not 07.
        If (Me.NumeroFattura = 0) OrElse (lFirstPress = True) Then
            Me.NumeroFattura = CLng(oTasto.ValueChar)
        Else
            ' The digit is appended as text, e.g. 12 then 3 gives "123"; if the result exceeds
            ' Int64, the parse fails and the press is ignored.
            Dim sTemp As String = Me.NumeroFattura.ToString.Trim & oTasto.ValueChar
            Try
                Dim nTemp As Int64 = Int64.Parse(sTemp)
                Me.NumeroFattura = nTemp
            Catch ex As Exception

            End Try
        End If
        ' Any later digit now extends the number until DELETE or restore sets the flag again.
        lFirstPress = False
    End Sub
#End Region


End Class
End Namespace
