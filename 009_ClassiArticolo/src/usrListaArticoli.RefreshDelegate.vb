' Declares a nested delegate type for methods that take no arguments and return nothing.
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math 'mat
Imports ClassiInterfaccia
Imports mdlBaseClasses
Imports <xmlns:ns="Foglio1">

Partial Public Class usrListaArticoli

    Delegate Sub DelegateRefreshListaArticoli()

End Class
