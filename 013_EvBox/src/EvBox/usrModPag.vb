Imports ClassiArticolo.ClassiArticoli

Namespace EvBox
''' <summary>
''' The payment-method panel of the till and of the bill: one button per payment method that the
''' document's payment terms (CondPag) allow and the workstation enables; a press raises
''' ModPagSelected and, when CanCloseModPag, hides the panel.
''' </summary>
Public Class usrModPag
    Inherits UserControl

    Public Event ModPagSelected(ByVal ModPag As clsModPag)

    Private oModPags As New List(Of clsModPag)
    Private oDisabled As New List(Of Long)
    Private ReadOnly pnlButtons As New FlowLayoutPanel
    Private nBtnHeight As Integer = 70

    Public Property CanCloseModPag As Boolean = True

    Public Sub New()
        pnlButtons.Dock = DockStyle.Fill
        pnlButtons.AutoScroll = True
        Me.Controls.Add(pnlButtons)
    End Sub

    ''' <summary>Loads the methods of every instalment of the terms; a non-empty workstation list keeps only its ids.</summary>
    Public Sub SetCondPag(ByVal CondPag As clsCondPag, ByVal Connection As Priradex.Data.IConnection, ByVal ListModPagClientPc As Collection)
        oModPags.Clear()
        oDisabled.Clear()
        If CondPag IsNot Nothing AndAlso CondPag.FrazioniCondPag IsNot Nothing Then
            For Each oFraz As clsFranzioneCondPag In CondPag.FrazioniCondPag
                For Each oMod As clsModPag In oFraz.ModPags
                    If oModPags.Exists(Function(m) m.IdModPag = oMod.IdModPag) Then Continue For
                    If ListModPagClientPc IsNot Nothing AndAlso ListModPagClientPc.Count > 0 AndAlso Not ListModPagClientPc.Contains(oMod.IdModPag.ToString) Then Continue For
                    oModPags.Add(oMod)
                Next
            Next
        End If
        InitButtons()
    End Sub

    ''' <summary>The purse method is enabled only with a purse that is ready and listed for the workstation.</summary>
    Public Sub SetModPagEnableBorsellino(ByVal ListModPagClientPc As Collection, ByVal oBorsellinoCOM As BorsellinoCOM.AxBorsellinoCOM, ByVal oModPagBorsellinoCOM As clsModPag, ByVal Documento As clsDocumento)
        For Each oMod As clsModPag In oModPags
            If Not oMod.Borsellino Then Continue For
            Dim lEnabled As Boolean = oBorsellinoCOM IsNot Nothing AndAlso oModPagBorsellinoCOM IsNot Nothing AndAlso oModPagBorsellinoCOM.IdModPag = oMod.IdModPag
            If lEnabled Then oDisabled.Remove(oMod.IdModPag) Else If Not oDisabled.Contains(oMod.IdModPag) Then oDisabled.Add(oMod.IdModPag)
        Next
        InitButtons()
    End Sub

    Public Sub SetModPagHeight(ByVal Height As Integer)
        If Height > 0 Then Me.Height = Height
    End Sub

    Public Sub SetModPagWidth(ByVal Width As Integer)
        If Width > 0 Then Me.Width = Width
    End Sub

    Public Function CountModPagEnabled() As Integer
        Return GetAllModPagEnabled.Count
    End Function

    Public Function GetAllModPagEnabled() As List(Of clsModPag)
        Return oModPags.FindAll(Function(m) Not oDisabled.Contains(m.IdModPag))
    End Function

    ''' <summary>The only enabled method, or Nothing when there are none or several.</summary>
    Public Function GetSingleModPagEnabled() As clsModPag
        Dim oList As List(Of clsModPag) = GetAllModPagEnabled()
        Return If(oList.Count = 1, oList(0), Nothing)
    End Function

    ''' <summary>The cash method when enabled, else the first enabled one.</summary>
    Public Function GetStandardModPagEnabled() As clsModPag
        Dim oList As List(Of clsModPag) = GetAllModPagEnabled()
        Dim oCash As clsModPag = oList.Find(Function(m) m.IsCash)
        Return If(oCash IsNot Nothing, oCash, If(oList.Count > 0, oList(0), Nothing))
    End Function

    Public Sub ShowModPag(ByVal Saldo As Decimal, ByVal IdTransactionUnita As Long)
        InitButtons()
        Me.Visible = True
        Me.BringToFront()
    End Sub

    ''' <summary>Shows the panel with cash-like and on-credit methods enabled or not.</summary>
    Public Sub ShowModPag(ByVal lCashEnabled As Boolean, ByVal lACreditoEnabled As Boolean, ByVal Saldo As Decimal)
        For Each oMod As clsModPag In oModPags
            Dim lOff As Boolean = (oMod.IsCash AndAlso Not lCashEnabled) OrElse (oMod.IsACredito AndAlso Not lACreditoEnabled)
            If lOff AndAlso Not oDisabled.Contains(oMod.IdModPag) Then oDisabled.Add(oMod.IdModPag)
            If Not lOff AndAlso Not oMod.Borsellino Then oDisabled.Remove(oMod.IdModPag)
        Next
        ShowModPag(Saldo, 0)
    End Sub

    Private Sub InitButtons()
        pnlButtons.Controls.Clear()
        For Each oMod As clsModPag In GetAllModPagEnabled()
            Dim btn As New Button With {.Text = oMod.Descr, .Tag = oMod, .Size = New Size(Math.Max(100, Me.Width - 10), nBtnHeight), .Image = oMod.Image, .TextImageRelation = TextImageRelation.ImageBeforeText}
            AddHandler btn.Click, AddressOf CaptureButtonClick
            pnlButtons.Controls.Add(btn)
        Next
    End Sub

    Private Sub CaptureButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        If CanCloseModPag Then Me.Visible = False
        RaiseEvent ModPagSelected(CType(CType(sender, Button).Tag, clsModPag))
    End Sub
End Class

''' <summary>
''' The panel the till shows while a virtual payment provider works: a message and a running
''' progress mark until StopAnimation.
''' </summary>
Public Class usrVirtualModPagPanel
    Inherits UserControl

    Private ReadOnly lblMessage As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .ForeColor = Color.White}
    Private ReadOnly oProgress As New ProgressBar With {.Dock = DockStyle.Bottom, .Style = ProgressBarStyle.Marquee, .Visible = False}

    Public Sub New()
        Me.Controls.Add(lblMessage)
        Me.Controls.Add(oProgress)
    End Sub

    Public Sub SetMessage(ByVal Message As String)
        lblMessage.Text = Message
    End Sub

    Public Sub StartAnimation()
        oProgress.Visible = True
    End Sub

    Public Sub StopAnimation()
        oProgress.Visible = False
    End Sub
End Class
End Namespace
