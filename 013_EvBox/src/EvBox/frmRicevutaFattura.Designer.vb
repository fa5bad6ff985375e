Namespace EvBox
Partial Public Class frmRicevutaFattura
    Inherits ClassiInterfaccia.frmBase

    Friend WithEvents pnlVendite As System.Windows.Forms.Panel
    Friend WithEvents pnlAnagrafica As System.Windows.Forms.Panel
    Friend WithEvents pnlRicevuta As System.Windows.Forms.Panel
    Friend WithEvents pnlVenditeTop As System.Windows.Forms.Panel
    Friend WithEvents pnlTopAnagrafica As System.Windows.Forms.Panel
    Friend WithEvents btnRICEVUTA As clsBtnRicevutaFattura
    Friend WithEvents pnlItemVendite As ClassiInterfaccia.clsPanelScroll
    Friend WithEvents pnlItemAnagrafica As System.Windows.Forms.Panel
    Friend WithEvents pnlBottomRicevuta As System.Windows.Forms.Panel
    Friend WithEvents pnlBottomAnagrafica As System.Windows.Forms.Panel
    Friend WithEvents pnlBottomVendite As System.Windows.Forms.Panel
    Friend WithEvents btnAGGIUNGI As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnAnagrafica As clsBtnRicevutaFattura
    Friend WithEvents btnEliminaRICEVUTA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnArchiviaRICEVUTA As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnRIMUOVI As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEXIT As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblOrdTitle As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlTitleOrdine As System.Windows.Forms.Panel
    Friend WithEvents lblOrdTitleArticolo As ClassiInterfaccia.clsLabel
    Friend WithEvents lblOrdTitleImporto As ClassiInterfaccia.clsLabel
    Friend WithEvents lblOrdTitleQTA As ClassiInterfaccia.clsLabel
    Friend WithEvents btnEMETTI As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblRICEVUTA As ClassiInterfaccia.clsLabel
    Friend WithEvents lblDescTotaleRicevuta As ClassiInterfaccia.clsLabel
    Friend WithEvents lblSALDO As ClassiInterfaccia.clsLabel
    Friend WithEvents lblDescSaldo As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlRicevutaTop As System.Windows.Forms.Panel
    Friend WithEvents lblRicTitle As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlTitleRicevuta As System.Windows.Forms.Panel
    Friend WithEvents lblRicTitleArticolo As ClassiInterfaccia.clsLabel
    Friend WithEvents lblRicTitleImporto As ClassiInterfaccia.clsLabel
    Friend WithEvents lblRicTitleQTA As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlBottomRicevutaImporto As System.Windows.Forms.Panel
    Friend WithEvents pnlBottomSconti As System.Windows.Forms.Panel
    Friend WithEvents lblSCONTI As ClassiInterfaccia.clsLabel
    Friend WithEvents lblDescSconti As ClassiInterfaccia.clsLabel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents lblORDINI As ClassiInterfaccia.clsLabel
    Friend WithEvents lblDescTotaleOrdini As ClassiInterfaccia.clsLabel
    Friend WithEvents pnlTopRicevuta As System.Windows.Forms.Panel
    Friend WithEvents pnlTopOrdini As System.Windows.Forms.Panel
    Friend WithEvents pnlItemRicevuta As ClassiInterfaccia.clsPanelScroll
    Friend WithEvents btnArchiviaORDINE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents btnEliminaORDINE As ClassiInterfaccia.clsBoxButton
    Friend WithEvents UsrModPag As EvBox.usrModPag
    Friend WithEvents btnSave As ClassiInterfaccia.clsBoxButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblScontoTotale As ClassiInterfaccia.clsLabel
    Friend WithEvents btnScontoDocumento As ClassiInterfaccia.clsBoxButton
    Friend WithEvents lblPercScontoTot As ClassiInterfaccia.clsLabel
    Friend WithEvents btnSCONTRINO As EvBox.clsBtnRicevutaFattura
    Friend WithEvents pnlItemVenditeMAIN As ClassiInterfaccia.clsPanelMainContainer
    Friend WithEvents pnlItemRicevutaMAIN As ClassiInterfaccia.clsPanelMainContainer
    Friend WithEvents pnlFunzRICEVUTA As System.Windows.Forms.Panel
    Friend WithEvents btnChiudiFunzRICEVUTA As ClassiInterfaccia.clsBoxButton
End Class
End Namespace
