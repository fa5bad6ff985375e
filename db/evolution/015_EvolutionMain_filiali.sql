-- 015 EvolutionMain: the branch the Filiali menu offers (SelectAndConnectToFiliale, frmPropagazioneGenerale).
-- Its TNS alias FILIALE is a branch schema on the stand-in: EV_DB_SCHEMA_FILIALE=filiale sends it to the
-- filiale database (db/filiale/), which runs the same EVOLUTION schema.
INSERT INTO ANAGRAFICA (IDANAGRAFICA, DESCR, RAG_SOC, IDNAZ, IDVALUTA, IDTIPO_LISTINO, IDSTATO) VALUES (15, 'FILIALE', 'FILIALE', 'IT', 'EUR', 0, 0);
INSERT INTO ANAGRAFICA_IS_FILIALE (IDANAGRAFICA) VALUES (15);
INSERT INTO FILIALI (IDANAGRAFICA, TNS_NAME, ENABLED) VALUES (15, 'FILIALE', 1);
COMMIT;
