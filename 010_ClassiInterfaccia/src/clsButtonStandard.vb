' Standard button subclass, adding nothing to Button yet.
Imports System.Windows.Forms
Public Class clsButtonStandard
	Inherits Button

End Class
