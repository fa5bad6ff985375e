' Declares an empty class in the EvBox namespace that defines no members.
Imports ClassiInterfaccia



Namespace EvBox
Public Class frmListaDocumenti


End Class
End Namespace
