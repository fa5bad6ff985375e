' Adds one toolbar button to the user control; WithEvents lets other partial-class methods handle
' its events with Handles clauses.
Partial Public Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl

    Public WithEvents btnAggiornaWeb As System.Windows.Forms.ToolStripButton

End Class
