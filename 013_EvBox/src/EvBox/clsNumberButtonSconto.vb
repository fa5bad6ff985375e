' Defines a box button whose CanFocus always reads False and ignores assignments.
Namespace EvBox
Public Class clsNumberButtonSconto : Inherits ClassiInterfaccia.clsBoxButton

    Protected Property CanFocus As Boolean
        Set(value As Boolean)
        End Set
        Get
            Return False
        End Get
    End Property
End Class
End Namespace
