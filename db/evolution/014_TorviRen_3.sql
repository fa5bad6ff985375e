-- 014 TorviRen, inventory (MdlDocEntrataUscita.Inventario -> 012 frmInventario.CreaDocumentoInventario):
-- the causals of the inventory rows (clsDocumento.DefTipiDocumento.SCARICO_INVENTARIO = 82, stock found above
-- the book stock comes in; SCARICO_INVENTARIO_VENDITA = 84, stock found below goes out). Each has a causal
-- type of its own: the sales unload (009 clsScaricoVendite) joins an article's causal type to one causal,
-- so a second causal of the goods-in/out types would unload a sale twice.
INSERT INTO TIPO_CAUSALE (IDTIPO_CAUSALE, DESCR, TIPO_MOVIMENTO, CARICO, SCARICO) VALUES (82, 'CARICO INVENTARIO', 'E', 'A', 'N');
INSERT INTO TIPO_CAUSALE (IDTIPO_CAUSALE, DESCR, TIPO_MOVIMENTO, CARICO, SCARICO) VALUES (84, 'SCARICO INVENTARIO', 'U', 'N', 'A');
INSERT INTO CAUSALI (IDCAUSALE, DESCR, IDTIPO_CAUSALE) VALUES (82, 'SCARICO INVENTARIO', 82);
INSERT INTO CAUSALI (IDCAUSALE, DESCR, IDTIPO_CAUSALE) VALUES (84, 'SCARICO INVENTARIO VENDITA', 84);
-- The article flags that frmInventario reads as numbers (the article editor always writes them) default to 0.
ALTER TABLE ARTICOLI MODIFY IDFLAG_SERIALE NUMBER DEFAULT 0;
ALTER TABLE ARTICOLI MODIFY DECIMALI NUMBER DEFAULT 0;
ALTER TABLE ARTICOLI MODIFY PREZZO_VARIABILE NUMBER DEFAULT 0;
-- The movements the inventory snapshot reads for the previous definitive count (frmInventario
-- QueryCreateInventarioINV_ARTICOLI, 009 clsArticolo, 014 clsSaverProviderEntrataMerce).
CREATE OR REPLACE VIEW V_MOVIMENTI AS SELECT * FROM MOVIMENTI;
