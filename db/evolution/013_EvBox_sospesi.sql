-- 013 EvBox, EVOLUTION schema: a receipt put aside at the till (FNZ_SOSPESO_SAVE, frmBoxBar
-- SospesoSaveScontrino) is saved as document type 42 (009's DocumentoSospesoScontrino), which the
-- list of suspended receipts (frmListaDoc, FNZ_SOSPESO_LOAD) reads back. The row as 009's
-- clsTipoDocumento.InitDatabaseTipoDocumento describes it: a sale, pay-and-print terms, no stock.
INSERT INTO TIPO_DOCUMENTO (IDTIP_DOC, DESCR, IDCAUSALE, IDTIPO_GIACENZA, IDMODELLO, IDCOND_PAG)
SELECT 42, 'SCONTRINO SOSPESO', 2, 0, 0, 1 FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM TIPO_DOCUMENTO WHERE IDTIP_DOC = 42);
