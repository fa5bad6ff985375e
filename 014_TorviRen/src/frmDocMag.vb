' Declares part of a Windows Forms form derived from frmBase, with its disposal override, designer
' controls for a barcode group box, panels and header labels, and the form's state fields. These
' fields hold a data connection, document and registry objects, a saver provider, search forms,
' in-grid editor controls, and a grid and row reference.
Imports ClassiInterfaccia
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports MelnoTia
Imports IConnection
Imports libPrintDocuments
Imports libWebAppFiliali

Imports Priradex.Data

Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel
Imports System.IO.FileStream

Imports Newtonsoft.Json

Imports Newtonsoft.Json.Converters
Imports Newtonsoft

Imports daReport

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDocMag
    Inherits ClassiInterfaccia.frmBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only when disposing is True and it exists, so a finalizer call
        ' or a form without designer components skips it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs after the form's own components on both paths.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents allows Handles clauses on these controls, and Friend exposes them to the whole
    ''' assembly.
    ''' </summary>
    Friend WithEvents pnlCatGiacenza As System.Windows.Forms.Panel
    Friend WithEvents pnlSpace As System.Windows.Forms.Panel
    Friend WithEvents grpBarCode As System.Windows.Forms.GroupBox
    Friend WithEvents txtBarCode As System.Windows.Forms.TextBox
    Friend WithEvents lblBarCode As ClassiInterfaccia.clsLabel
    Friend WithEvents chkLockColonnaEdit As System.Windows.Forms.CheckBox
    Friend WithEvents lblIntestazione As ClassiInterfaccia.clsLabel
    Friend WithEvents lblCodDoc As ClassiInterfaccia.clsLabel
    Friend WithEvents lblBarCodeRiferimento As System.Windows.Forms.Label

    ''' <summary>
    ''' Dim at class level declares Private fields, so this state is reachable only inside the form.
    ''' </summary>
    Dim Connection As Priradex.Data.IConnection
    Dim ClientPc As ClassiInterfaccia.ClientPC

    Dim MiaAzienda As ClassiArticolo.ClassiArticoli.clsAnagrafica
    Dim oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento
    Dim CategoriaAnagrafica As ClassiArticolo.ClassiArticoli.clsCategoriaAnagrafica
    Dim oAnagraficaArticoli As ClassiArticolo.ClassiArticoli.clsAnagrafica
    Dim oSaverProvider As mdlDocMovimentiMagazzino.ISaverProviderMovimentiMagazzino

    Dim oFrmRicercaArticolo As ClassiArticolo.frmRicercaArticolo
    Dim oFrmMainArticoli As MelnoTia.frmMainArticoli

    Dim oUsrEditArticolo As usrRowEditSearchDocMag
    Dim oCmbUdm As usrRowEditSearchDocMag.ComboBoxExRaiseTab
    Dim oCmbIva As usrRowEditSearchDocMag.ComboBoxExRaiseTab

    Dim oTxtEditValue As ClassiInterfaccia.clsTextBoxNumber

    Dim oCurrentGridEdit As DataGridView
    Dim oCurrentRowParent As DataGridViewRow

    ''' <summary>
    ''' Declared Public, unlike the fields around it, so code outside the form can assign it.
    ''' </summary>
    Public DocImportFrom As ClassiArticolo.ClassiArticoli.clsDocumento

    ''' <summary>
    ''' A non-generic SortedList orders entries by key, and keys must be unique, non-Nothing and
    ''' mutually comparable, or Add throws.
    ''' </summary>
    Dim oListArticoloPropose As SortedList
    Dim oFrmListArticoloPropose As Form

End Class
