' Declares part of a designer-generated form built on frmBase, with two labels, three check boxes,
' fields for a workstation record, a data connection and two flags, plus two fixed text constants.
Imports ClassiAnagrafica
Imports ClassiArticolo
Imports ClassiGestionePosti
Imports ClassiInterfaccia

Imports IConnection
Imports System.Drawing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPostazioni
    Inherits ClassiInterfaccia.frmBase

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets Handles clauses in this class bind to these controls' events.
    ''' </summary>
    Friend WithEvents ClsLabel22 As ClassiInterfaccia.clsLabel
    Friend WithEvents chkScontoSoloRighe As ClassiInterfaccia.clsCheckBox
    Friend WithEvents chkCouponModalitaSconto As ClassiInterfaccia.clsCheckBox
    Friend WithEvents ClsLabel23 As ClassiInterfaccia.clsLabel
    Friend WithEvents chkRICERCA_CASSA As ClassiInterfaccia.clsCheckBox

    ''' <summary>
    ''' Dim at class level makes these fields private to the form.
    ''' </summary>
    Dim oPostazione As ClientPC
    Dim oConnection As Priradex.Data.IConnection

    Dim IsCinemaExist As Boolean

    Dim lFirstActivation As Boolean

#Region "Constants"
    ''' <summary>
    ''' Compile-time Italian strings, each a fixed text.
    ''' </summary>
    Const constMOD_CHECK_STAMPANTE_PRIMO As String = "Solo sul primo dello scontrino"
    Const constMOD_CHECK_STAMPANTE_MAI As String = "Mai, solo prima di stampare"

#End Region


End Class
