' Names of document types, stock categories and row states that the warehouse screens use,
' with the TIPO_DOCUMENTO ids, CATEGORIE_GIACENZA ids and STATO_AVANZAMENTO states the code stores.

''' <summary>Document types named by their TIPO_DOCUMENTO id (frmDocMagazzino).</summary>
Public Enum TIPI_DOCUMENTO As Long
    _14_ENTRATA_SOSTENIMENTO_PER_USCITA_VENDITA = 14
    _22_USCITA_SOSTENIMENTO_PER_ENTRATA_VENDITA = 22
    _26_USCITA_REFRIGERIO_PER_ENTRATA_VENDITA = 26
    _30_SCARICO_PRECONFEZIONATI_VENDITA = 30
    _32_ENTRATA_REFRIGERIO_PER_USCITA_VENDITA = 32
    _36_CARICO_PRECONFEZIONATI_VENDITA = 36
    _38_ENTRATA_SOSTENIMENTO_MATERIA_PRIMA = 38
    _40_ENTRATA_SCARTO_COTTO_PER_USCITA_VENDITA = 40
End Enum

''' <summary>Stock category of the rows (CATEGORIE_GIACENZA id 2, the normal stock).</summary>
Public Enum eCategorie As Long
    WholeSale = 2
End Enum

''' <summary>State of a new supplier order row: ordered, the state the branch confirmation lists.</summary>
Public Enum eProgressState As Long
    In_confermato = ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.ORDINATO
End Enum

Namespace Global.ClassiGlobal
    Public Class clsGlobal
        Public Class Enums
            Public Enum ENUM_TIPO_LISTINO As Long
                ACQUISTO = ClassiArticolo.ClassiArticoli.clsTipoListino.DefTipiListino.Listino_Acquisto
            End Enum
            Public Enum ENUM_TIPO_DOCUMENTO As Long
                DOCUMENTO_TRASFERIMENTO_MERCI_IN_ENTRATA = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Trasferimento
            End Enum
        End Class
    End Class
End Namespace
