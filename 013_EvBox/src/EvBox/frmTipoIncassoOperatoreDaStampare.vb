' Dialog where the operator picks, with four check boxes, what to print; the caller reads the four
' read-only properties after an OK result, each mirroring one box's Checked state. Both buttons
' only set DialogResult, which closes a modally shown form, and each box's click handler flips
' that box.
Option Explicit On
Imports System.ComponentModel
Namespace EvBox
Public Class frmTipoIncassoOperatoreDaStampare

    ''' <summary>
    ''' Costruttore della maschera
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()
    End Sub
    ''' <summary>
    ''' Values are read live from the controls, so they are meaningful only while the form object
    ''' still exists, typically right after ShowDialog returns.
    ''' </summary>
    Public ReadOnly Property TipDoc As Boolean
        Get
            Return chkTipDoc.Checked
        End Get
    End Property
    Public ReadOnly Property TipDocIVA As Boolean
        Get
            Return chkTipDocIVA.Checked
        End Get
    End Property
    Public ReadOnly Property TipDocModPag As Boolean
        Get
            Return chkTipDocModPag.Checked
        End Get
    End Property
    Public ReadOnly Property ModPag As Boolean
        Get
            Return chkModPag.Checked
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Exit returns Abort rather than Cancel, so callers must test specifically for OK.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub chkTipDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTipDoc.Click
        ' Each click inverts the current state, so two clicks bring the box back to where it
        ' started.
        chkTipDoc.Checked = Not chkTipDoc.Checked
    End Sub

    Private Sub chkTipDocModPag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTipDocModPag.Click
        chkTipDocModPag.Checked = Not chkTipDocModPag.Checked
    End Sub

    Private Sub chkTipDocIVA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTipDocIVA.Click
        chkTipDocIVA.Checked = Not chkTipDocIVA.Checked
    End Sub

    Private Sub chkModPag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkModPag.Click
        chkModPag.Checked = Not chkModPag.Checked
    End Sub
End Class
End Namespace
