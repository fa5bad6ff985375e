' Declares part of a form class derived from ClassiInterfaccia.frmBase, with a Dispose override
' that releases the designer's component container and private fields shared by the rest of the
' class, including two database connections, operators, a record set, a fiscal printer and a
' tax-free provider.
Imports Priradex.Data
Imports ClasseOperatore.clsOperatore
Imports EvBox
Imports System.Security.Cryptography
Imports libPrintDocuments
Imports EvolutionBox.EF
Imports EvBox.TaxFree
Imports ClassiArticolo.ClassiArticoli
Imports ClassiAnagrafica
Imports ClassiArticolo

Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmStorni
    Inherits ClassiInterfaccia.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True, meaning an explicit Dispose
        ' call rather than finalization, and components stays Nothing when the designer added
        ' none.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths, so base-class cleanup is never skipped.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Variabili"

    Private oConnection As Priradex.Data.IConnection, oConCinema As Priradex.Data.IConnection
    Private oClientPc As ClassiInterfaccia.ClientPC

    Private oOperatore As clsOperatoreBox
    Private dGiorno As Date
    Private oOperatoreAutorizzato As clsOperatoreBox
    Private oRSDocumenti As Priradex.Data.IRecordSet

    Private oPrinterFiscale As Printers.IPrinterFiscale

    Private oBuonoProssimoScontrino As clsCouponDocumento

    Private oTaxFreeProvider As ITaxFreeProvider
    Private oBackupImageStorni As Image
    Public oLocalitaSearch As ClassiAnagrafica.clsLocalitaSearch

    Private FatturaElettronicaProvider As ClassiAnagrafica.ICheckDatiAnagrafici
    Private oItemCheckFatturaElettronicaSent As ClassiAnagrafica.ICheckDatiAnagrafici

    ''' <summary>
    ''' Holds DateTime.MinValue until first assigned.
    ''' </summary>
    Private dLastTimeAutoScroll As DateTime
    Private oFrmStornoProvider As ClassiInterfaccia.frmWaitMessage

#End Region

End Class
End Namespace
