' Hosts the UsrTastieraORDINE keyboard control in a reusable form. The constructor hands the
' control the connection and forwards its Close, ArticoloPressed and ArticoloDeleted events as
' this form's own, so callers subscribe only to the form. Properties pass values straight through
' to the control. The first activation after construction, and after each close, resets the
' keyboard to its root node and redraws it.
Imports Printers
Imports ClassiArticolo.ClassiArticoli
Imports Priradex.Data
Imports Priradex.Data.Oracle

Namespace EvBox
Public Class frmTastieraOrdine
    Private oConnection As IConnection
    ''' <summary>
    ''' True once ShowTastiera has run for the current showing; CaptureClose resets it so the next
    ''' activation rebuilds the view.
    ''' </summary>
    Private lActivated As Boolean = False
    Public Event ArticoloPressed(ByVal oArticolo As clsArticolo)
    Public Event ArticoloDeleted(ByVal IdGruppo As Long, ByVal NumRiga As Long, ByVal IdStatoAvanzamento As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine, ByVal Articolo As clsArticolo)
    Public Event CloseFormtastieraOrdine()
    Private oDocumentoOrdine As clsDocumentoOrdine = Nothing
    Private oScaleFactor As SizeF = Nothing

    Public Sub New(ByVal Connection As Priradex.Data.IConnection)
        MyBase.New()
        Me.InitializeComponent()
        Me.oConnection = Connection
        UsrTastieraORDINE.Connection = Connection
        InitHandlerTastieraOrdine()

    End Sub
    Private Sub InitHandlerTastieraOrdine()
        AddHandler UsrTastieraORDINE.Close, AddressOf CaptureClose
        AddHandler UsrTastieraORDINE.ArticoloPressed, AddressOf CaptureArticoloPressed
        AddHandler UsrTastieraORDINE.ArticoloDeleted, AddressOf CaptureArticoloDeleted
    End Sub
    Public Property ScaleFactor() As SizeF
        Get
            Return Me.oScaleFactor
        End Get

        Set(ByVal value As SizeF)

            oScaleFactor = value
            ' SizeF compared with Nothing means SizeF.Empty, so assigning (0,0) only stores the
            ' value. Form.Scale multiplies the current size, so non-empty assignments compound:
            ' setting (1.5,1.5) twice leaves the form 2.25 times its earlier size.
            If Me.oScaleFactor <> Nothing Then
                Me.UsrTastieraORDINE.ScaleFactor = value
                Me.Scale(Me.oScaleFactor)
            End If

        End Set
    End Property
    Private Sub CaptureClose()
        ' The form is hidden rather than closed, so the same instance and its control state can be
        ' shown again; DialogResult OK is set first for a caller using ShowDialog.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
        lActivated = False
        RaiseEvent CloseFormtastieraOrdine()
    End Sub
    Private Sub CaptureArticoloPressed(ByVal oArticolo As clsArticolo)
        RaiseEvent ArticoloPressed(oArticolo)
    End Sub
    Private Sub CaptureArticoloDeleted(ByVal IdGruppo As Long, ByVal NumRiga As Long, ByVal IdStatoAvanzamento As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine, ByVal Articolo As clsArticolo)
        RaiseEvent ArticoloDeleted(IdGruppo, NumRiga, IdStatoAvanzamento, Articolo)
    End Sub
    
    Public Sub ShowTastiera()
        Dim lFirstTime As Boolean = (ScaleFactor = Nothing)
        If Me.UsrTastieraORDINE.Tastiera IsNot Nothing Then
            ' Navigation restarts at the root of the keyboard tree when one is loaded; with no
            ' Tastiera only the refresh happens.
            Me.UsrTastieraORDINE.SetNodeParent(Me.UsrTastieraORDINE.Tastiera.Root)
        End If
        Me.UsrTastieraORDINE.RefreshControls()
    End Sub


    ''' <summary>
    ''' Browsable(False) keeps these pass-through values out of the designer property grid.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property NumeroGruppo() As Long
        Get
            Return CLng(UsrTastieraORDINE.NumeroGruppo)
        End Get
        Set(ByVal Value As Long)
            UsrTastieraORDINE.NumeroGruppo = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property DescUbicazioni() As String
        Get
            Return CStr(UsrTastieraORDINE.DescUbicazioni)
        End Get
        Set(ByVal Value As String)
            UsrTastieraORDINE.DescUbicazioni = Value
        End Set
    End Property

    Private Sub frmTastieraOrdine_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If lActivated = False Then
            lActivated = True
            ShowTastiera()
        End If

    End Sub
    Public Property DocumentoOrdine() As clsDocumentoOrdine
        Get
            Return oDocumentoOrdine
        End Get
        Set(ByVal value As clsDocumentoOrdine)
            ' The document is kept here and also pushed to the control, and the getter returns the
            ' stored reference.
            oDocumentoOrdine = value
            Me.UsrTastieraORDINE.DocumentoOrdine = value

        End Set
    End Property

    Public ReadOnly Property Tastiera() As ClassiArticolo.clsTastiera
        Get
            Return UsrTastieraORDINE.Tastiera
        End Get
    End Property


End Class
End Namespace
