Imports ClassiInterfaccia
Imports ClassiArticolo
Partial Class usrTastiera
    Inherits System.Windows.Forms.UserControl

End Class
