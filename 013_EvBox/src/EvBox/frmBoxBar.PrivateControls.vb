' Adds a timer and an image list as private fields of frmBoxBar, reachable from every part of the
' partial class.
Imports ClassiGestionePosti
Imports ClassiInterfaccia
Imports EvBox
Imports PRINTERLIB
Imports CNF
Imports PRHW
Imports System.Drawing.Text
Imports ClassiArticolo
Imports ClassiCompositeArticolo
Imports ClasseOperatore
Imports System.Drawing.Drawing2D

Namespace EvBox

    Partial Public Class frmBoxBar
        Inherits ClassiInterfaccia.frmBase

        ''' <summary>
        ''' WithEvents lets methods of the class handle this timer's events through a Handles
        ''' clause.
        ''' </summary>
        Private WithEvents TimerClock As Timer

        Private WithEvents ImageListBarCodeSearch As System.Windows.Forms.ImageList

    End Class

End Namespace
