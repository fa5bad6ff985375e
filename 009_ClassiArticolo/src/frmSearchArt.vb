''' <summary>
''' Dialog form that keeps its SearchValue in step with the UsrTxtSearch control through that
''' control's SearchTextChanged event, and whose two buttons set DialogResult to OK or Abort so the
''' caller can read SearchValue afterwards.
''' </summary>
Public Class frmSearchArt
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Stays empty until the first change event, even if the dialog is confirmed.
    ''' </summary>
    Private cSearchValue As String = ""

    ''' <summary>
    ''' The handler is attached after InitializeComponent, because UsrTxtSearch is created there.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        AddHandler UsrTxtSearch.SearchTextChanged, AddressOf CaptureSearchTextChanged


    End Sub

    Public Property SearchValue() As String
        Get
            Return cSearchValue
        End Get
        Set(ByVal value As String)
            cSearchValue = value
        End Set
    End Property


    Private Sub CaptureSearchTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        SearchValue = UsrTxtSearch.SearchValue
    End Sub


    Private Sub btnEXIT_SEARCH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT_SEARCH.Click
        DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnOK_SEARCH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK_SEARCH.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
