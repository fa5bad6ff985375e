-- 015 EvolutionMain: the branch the Filiali menu offers (SelectAndConnectToFiliale, frmPropagazioneGenerale).
-- Its TNS alias FILIALE is a branch schema on the stand-in: EV_DB_SCHEMA_FILIALE=filiale sends it to the
-- filiale database (db/filiale/), which runs the same EVOLUTION schema.
-- Enabled and in the company category, with the VAT, payment and stock type that 008's list (and so the
-- supplier order's "Altre Filiali" picker) joins; its stock is its own, not kept here.
INSERT INTO ANAGRAFICA (IDANAGRAFICA, DESCR, RAG_SOC, IDNAZ, IDVALUTA, IDTIPO_LISTINO, IDSTATO, IDCATEGORIA, IDIVA, IDMOD_PAG, IDCOND_PAG, IDTIPO_GIACENZA) VALUES (15, 'FILIALE', 'FILIALE', 'IT', 'EUR', 0, 1, 1, 1, 1, 1, 0);
INSERT INTO ANAGRAFICA_IS_FILIALE (IDANAGRAFICA) VALUES (15);
INSERT INTO FILIALI (IDANAGRAFICA, TNS_NAME, ENABLED) VALUES (15, 'FILIALE', 1);
-- An order between branches names them by their head-office ids (014 GetMioOrdineFornitoreAFiliale): this
-- office is its own company (1), and the branch is 15 here as at the head office, where the propagation sets
-- the branch's own MIO_IDFILIALE.
INSERT INTO MIO_IDFILIALE (IDFILIALE_DWH) VALUES (1);
INSERT INTO DECODE_FILIALE (TABLE_NAME, COLUMN_NAME, IDSOURCE, IDFILIALE) VALUES ('ANAGRAFICA', 'IDANAGRAFICA', 15, 15);
COMMIT;
