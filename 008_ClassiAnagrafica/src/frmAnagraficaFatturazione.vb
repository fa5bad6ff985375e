' Designer-side part of frmAnagraficaFatturazione, a form derived from frmBase: it releases the
' designer component container on disposal and declares the form's event-bound controls and
' private state fields.
Imports Priradex.Data
Imports ClassiInterfaccia
Imports ClassiInterfaccia.usrTextBox
Imports ClassiInterfaccia.clsNumberPadForm
Imports ClassiArticolo.ClassiArticoli
Imports libPrintDocuments.Stampe

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAnagraficaFatturazione
    Inherits ClassiInterfaccia.frmBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only when disposing is True, and it may be Nothing if no
        ' component was ever added.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's Dispose runs in every case, after the container.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses receive these controls' events.
    ''' </summary>
    Friend WithEvents chkHelpLocalita As ClassiInterfaccia.clsCheckBox
    Friend WithEvents btnCheckPartitaIva As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCaptureQRCode As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCaptureQRCodeFIND As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnCheckCF As ClassiInterfaccia.clsBoxButton

    Private oConnection As IConnection

    Private oCategoriaDefault As clsCategoriaAnagrafica
    Private oCheckAnagraficaResult As clsCheckAnagrafica
    Private oCheckerAnagraficaProvider As ICheckDatiAnagrafici
    ''' <summary>
    ''' Shared, so one value holds for every instance of this form; it starts False.
    ''' </summary>
    Public Shared AnagraficaProviderDisabled As Boolean = False
End Class
