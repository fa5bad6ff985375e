' Enums for date value kinds and for a validity start or end.
Namespace ClassiArticoli

    Public Enum TipoValoreData
        EditData = 1
        Immediato = 2
        Indefinito = 3
    End Enum

    Public Enum TipoDataValidita
        Inizio = 1
        Fine = 2
    End Enum

End Namespace
