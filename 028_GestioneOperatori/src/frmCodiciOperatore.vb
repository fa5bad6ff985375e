' Lets the user view and edit an operator's identification codes, held in a SortedList keyed by
' code type. The constructor copies the barcode (key 1) and magnetic-stripe (key 2) values into
' two string buffers. Choosing a type in the combo box loads that type's buffer into the text box,
' and typing writes the text back to it. Save rebuilds the list from the buffers and returns OK,
' while Exit returns Abort.
Imports ClasseOperatore.clsMultiLanguageOperatori

Public Class frmCodiciOperatore

    ''' <summary>
    ''' Combo box item pairing a code-type key with its translated label. ToString returns Descr so
    ''' the combo box shows the label, and Id is matched against the keys of ListaCodici.
    ''' </summary>
    Private Class clsTipoCodice
        Public Id As Int64 = 0
        Public Descr As String = ""

        Public Sub New(ByVal Id As Int64, ByVal Descr As String)
            Me.Id = Id
            Me.Descr = Descr
        End Sub

        Public Overrides Function ToString() As String
            Return Descr
        End Function
    End Class

    Private nTipo As Int64 = 0
    ''' <summary>
    ''' Starts as an empty list so the constructor can add default entries when it receives Nothing.
    ''' </summary>
    Private oLista As New SortedList

    ''' <summary>
    ''' Set while a handler writes txtCodice.Text itself, so txtCodice_TextChanged does not copy
    ''' that text back into a buffer.
    ''' </summary>
    Private lAssign As Boolean = False

    Private cBarCode As String = ""
    Private cBandaMagnetica As String = ""

    Public Sub New(ByVal ListaCodici As SortedList)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitTipoCodice()

        If ListaCodici IsNot Nothing Then
            ' The caller's list object is kept by reference, so btnSave_Click clears and refills
            ' that same instance.
            Me.ListaCodici = ListaCodici
        Else
            Me.ListaCodici.Add(CLng("1"), "") 'BARCODE
            Me.ListaCodici.Add(CLng("2"), "") 'BANDA MAGNETICA
            Me.ListaCodici.Add(CLng("3"), "") 'IMPRONTE DIGITALI
            Me.ListaCodici.Add(CLng("4"), "") 'IRIDE OCULARE
        End If

        For Each oItem As DictionaryEntry In Me.ListaCodici
            ' Keys are compared through ToString, so both the Long keys added here and the Integer
            ' keys added by btnSave_Click match. Types 3 and 4 get no buffer.
            If oItem.Key.ToString = "1" Then
                cBarCode = oItem.Value.ToString
            ElseIf oItem.Key.ToString = "2" Then
                cBandaMagnetica = oItem.Value.ToString
            End If
        Next

        ' Start on BarCode so typed text always has a buffer to go into.
        Me.cmbTipoCodice.SelectedIndex = 0

        Me.Label1.Text = ml_string(Me.Label1.Text)
        Me.Label2.Text = ml_string(Me.Label2.Text)

        Me.btnExit.Text = ml_string(Me.btnExit.Text)
        Me.btnMostraPassword.Text = ml_string(Me.btnMostraPassword.Text)
        Me.btnSave.Text = ml_string(Me.btnSave.Text)

    End Sub

    Public Property ListaCodici() As SortedList
        Get
            Return Me.oLista
        End Get
        Set(ByVal value As SortedList)
            Me.oLista = value
        End Set
    End Property


    Private Sub InitTipoCodice()
        Me.cmbTipoCodice.Items.Clear()
        Me.cmbTipoCodice.Items.Add(New clsTipoCodice(1, ml_string("BarCode")))
        Me.cmbTipoCodice.Items.Add(New clsTipoCodice(2, ml_string("Banda Magnetica")))
        Me.cmbTipoCodice.Items.Add(New clsTipoCodice(3, ml_string("Impronte Digitali")))
        Me.cmbTipoCodice.Items.Add(New clsTipoCodice(4, ml_string("Iride Oculare")))
    End Sub


    Private Sub cmbTipoCodice_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbTipoCodice.SelectedIndexChanged
        Dim oTipo As clsTipoCodice
        If Me.cmbTipoCodice.SelectedItem IsNot Nothing Then
            Try
                oTipo = CType(Me.cmbTipoCodice.SelectedItem, clsTipoCodice)
                lAssign = True
                ' Types 3 and 4 match neither branch, so the box stays empty for them.
                Me.txtCodice.Text = ""
                If oTipo.Id = 1 Then
                    Me.txtCodice.Text = cBarCode
                ElseIf oTipo.Id = 2 Then
                    Me.txtCodice.Text = cBandaMagnetica
                End If
                lAssign = False
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub txtCodice_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtCodice.TextChanged
        Dim oTipo As clsTipoCodice
        ' Only user typing reaches this branch. Typing while type 3 or 4 is selected is stored
        ' nowhere.
        If lAssign = False Then
            If Me.cmbTipoCodice.SelectedItem IsNot Nothing Then
                Try
                    oTipo = CType(Me.cmbTipoCodice.SelectedItem, clsTipoCodice)
                    lAssign = True
                    If oTipo.Id = 1 Then
                        cBarCode = Me.txtCodice.Text
                    ElseIf oTipo.Id = 2 Then
                        cBandaMagnetica = Me.txtCodice.Text
                    End If
                    lAssign = False
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        ' Abort closes the dialog without touching ListaCodici.
        DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        ' After saving, the list holds at most keys 1 and 2. A code of only spaces, such as "   ",
        ' trims to empty and is left out, while non-blank codes are stored untrimmed.
        ListaCodici.Clear()
        If cBarCode.Trim <> "" Then
            ListaCodici.Add(1, cBarCode)
        End If

        If cBandaMagnetica.Trim <> "" Then
            ListaCodici.Add(2, cBandaMagnetica)
        End If
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnMostraPassword_Click(sender As System.Object, e As System.EventArgs) Handles btnMostraPassword.Click
        ' Char.MinValue means no masking. The button label names what the next click will do.
        If txtCodice.PasswordChar = Char.MinValue Then
            txtCodice.PasswordChar = CChar("*")
            btnMostraPassword.Text = ml_string("Mostra Codici")
        Else
            txtCodice.PasswordChar = Char.MinValue
            Me.btnMostraPassword.Text = ml_string("Nascondi Codici")
        End If
    End Sub


End Class
