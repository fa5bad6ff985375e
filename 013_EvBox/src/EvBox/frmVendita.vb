' Declares the controls that the frmVendita form hosts, plus its private per-instance state. It
' also overrides Dispose so that designer-created components are released before the frmBase
' teardown runs. Each control is a WithEvents field, so other parts of the partial class can
' attach handlers through Handles clauses.
Imports Priradex.Data
Imports Priradex.Data.sqlClient.sqlConnection
Imports ClassiInterfaccia
Imports System.IO.Ports
Imports ClassiGestionePosti

Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmVendita
    Inherits ClassiInterfaccia.frmBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose call (disposing True), never from
        ' the finalizer path. The Nothing check covers forms where no component container was ever
        ' created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not disposing is true, so frmBase cleanup always happens.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because the field is declared WithEvents, assigning a new control to it moves any
    ''' Handles-bound handlers to that control.
    ''' </summary>
    Friend WithEvents UsrVenditaUbicazioni As usrVenditaUbicazioni
    Friend WithEvents pnlMenuVendita As System.Windows.Forms.Panel
    Friend WithEvents btnExit As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAggiorna As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnFatturazione As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnTavoliALL As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnTavoliWAIT_CONTO As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnTavoliWAIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnTavoliOCC As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnTavoliMERCE_PRONTA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnCassa As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnWaitPAY As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnTavoliFREE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnFaiContoLibera As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnFaiConto As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Splitter1 As ClassiInterfaccia.SplitterFrame
    Friend WithEvents btnLibera As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents btnUNLOCK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnLOCK As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnRistampaOrdine As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnMultiSelect As ClassiInterfaccia.clsBoxButton
    Friend WithEvents ImageListMultiSelect As System.Windows.Forms.ImageList
    Friend WithEvents btnOperatore As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnOccupa As ClassiInterfaccia.clsBoxButton

#Region "Membri"

    Private oConnection As IConnection
    Private oClientPC As ClientPC
    Private oOperatore As clsOperatoreBox

    ''' <summary>
    ''' Like any Boolean field, it starts as False for each new form instance until code sets it.
    ''' </summary>
    Private lCassaClicked As Boolean

#End Region

End Class
End Namespace
