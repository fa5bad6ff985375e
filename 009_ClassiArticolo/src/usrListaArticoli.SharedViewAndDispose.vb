' Holds view settings shared by every usrListaArticoli instance and releases the control's
' designer components on disposal.
Imports System.Drawing.Imaging
Imports ClassiInterfaccia
Imports ImageResizer
Partial Public Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl

  ''' <summary>
  ''' Shared fields hold one value per process, so a change made through one list applies to all
  ''' others.
  ''' </summary>
  Public Shared SharedTypeViewCategorie As DefTypeViewCategorie = DefTypeViewCategorie.Icon
  Public Shared SharedCategorieExpanded As Boolean = False
  Public Shared SharedTypeViewArticoli As View = View.LargeIcon
  Public Shared SharedTypeViewFirstTime As Boolean = True
  Public Shared SharedClientPC As ClientPC = Nothing

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True, meaning explicit disposal rather
        ' than finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form

End Class
