' Wraps an optional cash drawer driver that is located at run time. The constructor reads the
' client PC property CASH_DRAWER. When that value is not DISABILITATO and contains a colon, the
' text before the first colon is the type name it looks for in every DLL of the application folder
' that exposes ICashDrawer. The first driver whose ChiaveDLL matches and whose Init succeeds is
' kept, and Enabled, Open and IsOpen all depend on it.
Imports Priradex.Data
Imports Connection

Namespace ClassiArticoli
Public Class clsCashDrawerControl

#Region "MEMBER"
  Dim oCashDrawer As ICashDrawer = Nothing
#End Region
#Region "INIT"
  Public Sub New(ByVal oClientPc As ClassiInterfaccia.ClientPC, ByVal oConnection As Priradex.Data.IConnection)
    Dim cDriverChiave As String = ""
    Dim cProprietaCashDrawer As String = oClientPc.GetProprieta("CASH_DRAWER", "DISABILITATO")
    Dim cDllPath As String
    If cProprietaCashDrawer <> "DISABILITATO" AndAlso cProprietaCashDrawer.Contains(":") Then
      Try
        cDriverChiave = cProprietaCashDrawer.Split(":")(0)

        Dim oColInterfacce As Collection = (New InterfaceLocator()).Search(GetType(ICashDrawer), My.Application.Info.DirectoryPath, "*.DLL")
        If oColInterfacce IsNot Nothing AndAlso oColInterfacce.Count > 0 Then
          For Each oItem As Collection In oColInterfacce
            Dim oIfDriver As ICashDrawer
            cDllPath = CStr(oItem(1))
            ' CreateInstance returns Nothing when the DLL has no type with that full name, so the
            ' loop goes on to the next DLL.
            oIfDriver = System.Reflection.Assembly.LoadFile(cDllPath).CreateInstance(cDriverChiave)
            If oIfDriver IsNot Nothing AndAlso oIfDriver.ChiaveDLL = cDriverChiave Then
              If oIfDriver.Init(oConnection, oClientPc.ClientID) = False Then
                ' se fallisce l'init del cash drawer non presento errori ma di fatto il cash drawer non funziona
                Exit For
              Else
                oCashDrawer = oIfDriver
                Exit For
              End If
            End If
          Next
        End If
      Catch ex As Exception
        oCashDrawer = Nothing
      End Try
    End If
  End Sub
#End Region
#Region "PROPERTY"
  Public ReadOnly Property Enabled() As Boolean
    Get
      Return oCashDrawer IsNot Nothing
    End Get
  End Property
#End Region
#Region "METHOD"
  ''' <summary>
  ''' Open and IsOpen report False when no driver was kept and also when the driver throws.
  ''' </summary>
  Public Function Open() As Boolean
    Try
      If Enabled = True Then
        Return oCashDrawer.Open
      End If
    Catch ex As Exception
    End Try
    Return False
  End Function
  Public Function IsOpen() As Boolean
    Try
      If Enabled = True Then
        Return oCashDrawer.IsOpen
      End If
    Catch ex As Exception
    End Try
    Return False
  End Function
#End Region
End Class
End Namespace
