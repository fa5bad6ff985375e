' Declares the frmListaDerivati class, which defines no members of its own here.
Imports System.Data.SqlClient
Imports ClassiInterfaccia

Public Class frmListaDerivati


End Class
