''' <summary>
''' Database back-end kinds; values start at 1, so 0 names no member.
''' </summary>
Public Enum DefTipoDatabase
    Oracle = 1
    MdbAccess = 2
    Xml = 3
End Enum
