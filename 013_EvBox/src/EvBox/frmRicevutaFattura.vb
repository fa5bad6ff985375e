' Designer-side declarations for a form derived from ClassiInterfaccia.frmBase: the component
' container plus its buttons and panels, with a Dispose override that releases the container.
Imports Priradex.Data
Imports ClassiInterfaccia
Imports System.Drawing.Printing
Imports ClassiArticolo.ClassiArticoli
Imports ClassiGestionePosti
Imports ClassiAnagrafica
Imports CyreRix
Imports EvDigitalSignLib

Imports libTicketoEvolution
Imports ClassiInterfaccia.ClsCommon
Imports EvXmlData.Serialize
Imports EvXmlData.Item
Imports System.Threading
Imports ClassiInterfaccia.clsIva


Namespace EvBox
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRicevutaFattura
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' May stay Nothing, so Dispose checks it before disposing it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents btnContoPerPersona As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnFunctionRICEVUTA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlFunzORDINE As System.Windows.Forms.Panel
    Friend WithEvents btnChiudiFunzORDINE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnFunctionORDINE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAGGIUNGI_RIGA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents pnlItemTavoli As System.Windows.Forms.Panel
    Friend WithEvents btnContoScalare As ClassiInterfaccia.clsBoxButton
    ''' <summary>
    ''' Unlike the other buttons, typed as clsBtnRicevutaFattura rather than clsBoxButton.
    ''' </summary>
    Friend WithEvents btnPRECONTO As clsBtnRicevutaFattura
    Friend WithEvents btnScontoDocumentoTOP As ClassiInterfaccia.clsBoxButton

    Const SECONDS_TIMER_FATTURA_MOUSE_DOWN As Long = 2000

#Region " Contro Scalare Temporaneo"
#End Region

#Region " Fattura Elettronica"
#End Region


    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose; when disposing is False, as from a
        ' finalizer, managed objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs whatever disposing is, so frmBase can release its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class

End Namespace
