''' <summary>
''' Calls into the native driver of the Custom KUBE F fiscal printer (VbCEF, a Windows device
''' library that is not part of the suite). Each call returns 0 on success and the driver's error
''' code in nError. VbCEFRead fills the buffer with the printer's answer and its length.
''' </summary>
Public Module mdlCustomKube
    Public Declare Function VbCEFOpen Lib "VbCEF.dll" (ByVal nPort As Integer, ByVal nBaudRate As Integer, ByVal nParity As Byte, ByVal nDataBits As Byte, ByVal nStopBits As Byte, ByVal nFlow As Byte, ByRef nError As Integer) As Integer
    Public Declare Function VbCEFClose Lib "VbCEF.dll" (ByRef nError As Integer) As Integer
    Public Declare Function VbCEFWrite Lib "VbCEF.dll" (ByVal cCommand As String, ByRef nError As Integer) As Integer
    Public Declare Function VbCEFRead Lib "VbCEF.dll" (ByVal arBuffer() As Byte, ByRef nLength As Integer, ByRef nError As Integer) As Integer
End Module

''' <summary>
''' The same driver as called by the Romanian model (clsCustomKubeF_Romania names it through this class).
''' </summary>
Public NotInheritable Class mdlCustomKube_Romania
    Public Declare Function VbCEFOpen Lib "VbCEF.dll" (ByVal nPort As Integer, ByVal nBaudRate As Integer, ByVal nParity As Byte, ByVal nDataBits As Byte, ByVal nStopBits As Byte, ByVal nFlow As Byte, ByRef nError As Integer) As Integer
    Public Declare Function VbCEFClose Lib "VbCEF.dll" (ByRef nError As Integer) As Integer
    Public Declare Function VbCEFWrite Lib "VbCEF.dll" (ByVal cCommand As String, ByRef nError As Integer) As Integer
    Public Declare Function VbCEFRead Lib "VbCEF.dll" (ByVal arBuffer() As Byte, ByRef nLength As Integer, ByRef nError As Integer) As Integer
End Class
