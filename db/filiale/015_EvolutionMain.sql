-- 015 EvolutionMain: a branch runs the same EVOLUTION schema as the head office. Its tables and sequences
-- are made as the head office's (db/evolution/, loaded first), and the columns of those the branch already
-- holds in reduced form are added, then its views (a view that reads one not yet made waits for the next
-- round); the start code (Evolution_CheckDatabaseTables) adds the rest when the
-- propagation connects, and the propagation brings the rows.
DELIMITER /
DECLARE
  CURSOR cTab IS SELECT TABLE_NAME FROM information_schema.TABLES t
    WHERE TABLE_SCHEMA = 'evolution' AND TABLE_TYPE IN ('BASE TABLE', 'SEQUENCE')
      AND NOT EXISTS (SELECT 1 FROM information_schema.TABLES b WHERE b.TABLE_SCHEMA = DATABASE() AND b.TABLE_NAME = t.TABLE_NAME);
  CURSOR cCol IS SELECT c.TABLE_NAME, c.COLUMN_NAME, c.COLUMN_TYPE FROM information_schema.COLUMNS c
    WHERE c.TABLE_SCHEMA = 'evolution'
      AND EXISTS (SELECT 1 FROM information_schema.TABLES b WHERE b.TABLE_SCHEMA = DATABASE() AND b.TABLE_NAME = c.TABLE_NAME AND b.TABLE_TYPE = 'BASE TABLE')
      AND NOT EXISTS (SELECT 1 FROM information_schema.COLUMNS b WHERE b.TABLE_SCHEMA = DATABASE() AND b.TABLE_NAME = c.TABLE_NAME AND b.COLUMN_NAME = c.COLUMN_NAME);
  CURSOR cView IS SELECT TABLE_NAME, VIEW_DEFINITION FROM information_schema.VIEWS v WHERE TABLE_SCHEMA = 'evolution'
      AND NOT EXISTS (SELECT 1 FROM information_schema.TABLES b WHERE b.TABLE_SCHEMA = DATABASE() AND b.TABLE_NAME = v.TABLE_NAME);
BEGIN
  FOR r IN cCol LOOP
    EXECUTE IMMEDIATE 'ALTER TABLE ' || r.TABLE_NAME || ' ADD "' || r.COLUMN_NAME || '" ' || r.COLUMN_TYPE;
  END LOOP;
  FOR r IN cTab LOOP
    EXECUTE IMMEDIATE 'CREATE TABLE ' || r.TABLE_NAME || ' LIKE evolution.' || r.TABLE_NAME;
  END LOOP;
  FOR i IN 1 .. 4 LOOP
    FOR r IN cView LOOP
      BEGIN
        EXECUTE IMMEDIATE 'CREATE VIEW ' || r.TABLE_NAME || ' AS ' || REPLACE(r.VIEW_DEFINITION, '`evolution`.', '');
      EXCEPTION WHEN OTHERS THEN NULL;
      END;
    END LOOP;
  END LOOP;
END;
/
DELIMITER ;


-- the branch's ids of the head office's prices (009 propagation of price lists)
CREATE TABLE DECODE_FILIALE_IDPREZZO (IDSOURCE NUMBER NOT NULL PRIMARY KEY, IDFILIALE NUMBER);

-- the branch gives its own ids to the rows the propagation inserts without one (their key maps through
-- DECODE_FILIALE), as the head office does
DELIMITER /
CREATE OR REPLACE TRIGGER TRG_CATEGORIA_ARTICOLI BEFORE INSERT ON CATEGORIA_ARTICOLI FOR EACH ROW
BEGIN
  IF :NEW.IDCATEGORIA IS NULL THEN :NEW.IDCATEGORIA := SEQ_CATEGORIA_ARTICOLI.NEXTVAL; END IF;
  IF :NEW.DATA_INS IS NULL THEN :NEW.DATA_INS := SYSDATE; END IF;
END;
/
CREATE OR REPLACE TRIGGER TRG_ARTICOLI BEFORE INSERT ON ARTICOLI FOR EACH ROW
BEGIN
  IF :NEW.IDARTICOLO IS NULL THEN :NEW.IDARTICOLO := SEQ_ARTICOLI.NEXTVAL; END IF;
  IF :NEW.DATA_INS IS NULL THEN :NEW.DATA_INS := SYSDATE; END IF;
END;
/
CREATE OR REPLACE TRIGGER TRG_CODICI_SCONTO BEFORE INSERT ON CODICI_SCONTO FOR EACH ROW
BEGIN
  IF :NEW.IDSCONTO IS NULL THEN :NEW.IDSCONTO := SEQ_IDSCONTO.NEXTVAL; END IF;
END;
/
DELIMITER ;
-- the branch keeps provisional supplier orders, which the head office confirms (015 08_ORDINI_FILIALI)
INSERT INTO PROPRIETA_GENERALI (PROPRIETA, VALORE, INSERTED, UPDATED) VALUES ('FLG_ORDINI_PROVVISORI', 'ABILITATO', SYSDATE, SYSDATE);
COMMIT;

-- the branch's own base rows (document types, causals, stock types, units, currencies) as a new install
-- holds them: the head office's, into each of these tables that is still empty
DELIMITER /
DECLARE
  cCols VARCHAR2(4000);
BEGIN
  FOR r IN (SELECT TABLE_NAME FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE() AND TABLE_TYPE = 'BASE TABLE'
              AND UPPER(TABLE_NAME) IN ('TIPO_DOCUMENTO', 'CAUSALI', 'TIPO_CAUSALE', 'TIPO_GIACENZA', 'UDM', 'SCALA_UDM', 'VALUTA')) LOOP
    SELECT GROUP_CONCAT(CONCAT('"', c.COLUMN_NAME, '"')) INTO cCols FROM information_schema.COLUMNS c
      WHERE c.TABLE_SCHEMA = DATABASE() AND c.TABLE_NAME = r.TABLE_NAME
        AND EXISTS (SELECT 1 FROM information_schema.COLUMNS e WHERE e.TABLE_SCHEMA = 'evolution' AND e.TABLE_NAME = c.TABLE_NAME AND e.COLUMN_NAME = c.COLUMN_NAME);
    EXECUTE IMMEDIATE 'INSERT INTO ' || r.TABLE_NAME || ' (' || cCols || ') SELECT ' || cCols || ' FROM evolution.' || r.TABLE_NAME
      || ' WHERE NOT EXISTS (SELECT 1 FROM ' || r.TABLE_NAME || ')';
  END LOOP;
END;
/
DELIMITER ;

-- the branch's own operator (a branch runs its own till and operators; the propagation brings none), who
-- logs in for the branch returns (06_STORNI_FILIALI, operation STORNO_CASSA_BAR): admin/admin in the
-- SUPERUSER group, as at the head office. The group grants ALL, and the return by name for the
-- operations view that the schema check makes on a branch (it lists the operations granted as they are).
INSERT INTO OPERATORI (IDOPERATORE, LOGIN, PASSWORD, NOME, COGNOME, IDSTATO_RIGA) VALUES (1, 'admin', 'admin', 'Amministratore', 'Filiale', 0);
INSERT INTO OPERAZIONI (IDOPERAZIONE, DESCRIZIONE) VALUES ('ALL', 'Tutte le Operazioni');
INSERT INTO OPERAZIONI (IDOPERAZIONE, DESCRIZIONE) VALUES ('STORNO_CASSA_BAR', 'Storno Cassa Bar');
INSERT INTO GRUPPI_OPERATORI (IDGRUPPO, NOME) VALUES (2, 'SUPERUSER');
INSERT INTO GRUPPI_OPERATORI_LINK (IDGRUPPO, IDOPERATORE) VALUES (2, 1);
INSERT INTO OPERAZIONI_ABILITATE_GRUPPI (IDOPERAZIONE, IDGRUPPO) VALUES ('ALL', 2);
INSERT INTO OPERAZIONI_ABILITATE_GRUPPI (IDOPERAZIONE, IDGRUPPO) VALUES ('STORNO_CASSA_BAR', 2);
COMMIT;
