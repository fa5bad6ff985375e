-- 015 EvolutionMain: the head office's functions, procedures and triggers on the branch, as its tables and views
-- (015_EvolutionMain.sql): the propagation's steps run them on the branch (009 PropagazioneDistintaBase rebuilds
-- DISTINTA_BASE_ESPANSA from F_LISTA_DISTINTE_PERIODO; the order printers, keyboards and others are inserted
-- without an id, which the branch's trigger gives from its own sequence), and so do the branch's own programs.
-- Each is made as the head office holds it, on the branch's own tables (a call that names the head office's
-- schema names the branch's); the object types the table functions return go with them (stubs_meta.ora_types).
INSERT IGNORE INTO stubs_meta.ora_types (owner, type_name, typecode, attributes, elem_type, created)
  SELECT DATABASE(), type_name, typecode, attributes, elem_type, NOW() FROM stubs_meta.ora_types WHERE owner = 'evolution';
DELIMITER /
DECLARE
  CURSOR cProc IS SELECT p.type, p.name, CONVERT(p.param_list USING utf8mb4) AS params, p.returns,
      CONVERT(p.comment USING utf8mb4) AS note, CONVERT(p.body USING utf8mb4) AS cBody FROM mysql.proc p
    WHERE p.db = 'evolution'
      AND NOT EXISTS (SELECT 1 FROM mysql.proc b WHERE b.db = DATABASE() AND b.name = p.name AND b.type = p.type);
  CURSOR cTrg IS SELECT t.TRIGGER_NAME, t.ACTION_TIMING, t.EVENT_MANIPULATION, t.EVENT_OBJECT_TABLE, t.ACTION_STATEMENT
    FROM information_schema.TRIGGERS t WHERE t.TRIGGER_SCHEMA = 'evolution'
      AND NOT EXISTS (SELECT 1 FROM information_schema.TRIGGERS b WHERE b.TRIGGER_SCHEMA = DATABASE() AND b.TRIGGER_NAME = t.TRIGGER_NAME)
    ORDER BY t.EVENT_OBJECT_TABLE, t.ACTION_ORDER;
BEGIN
  FOR r IN cProc LOOP
    EXECUTE IMMEDIATE 'CREATE ' || r.type || ' "' || r.name || '" (' || r.params || ')'
      || CASE WHEN r.type = 'FUNCTION' THEN ' RETURN ' || r.returns END
      || ' COMMENT ''' || REPLACE(r.note, '''', '''''') || ''' ' || REGEXP_REPLACE(r.cBody, '(?i)\bevolution\.', '');
  END LOOP;
  FOR r IN cTrg LOOP
    EXECUTE IMMEDIATE 'CREATE TRIGGER "' || r.TRIGGER_NAME || '" ' || r.ACTION_TIMING || ' ' || r.EVENT_MANIPULATION || ' ON '
      || r.EVENT_OBJECT_TABLE || ' FOR EACH ROW ' || REGEXP_REPLACE(r.ACTION_STATEMENT, '(?i)\bevolution\.', '');
  END LOOP;
END;
/
DELIMITER ;

-- The branch's archive of the discount codes the propagation replaces (009 mdlPropagazione.Codes archives the old row
-- first, in the order of its select); only a branch holds it.
CREATE TABLE CODICI_SCONTO_ARCHIVE (
  IDSCONTO        NUMBER NOT NULL,
  DESCR           VARCHAR2(255),
  PERC            NUMBER,
  FLAG_RIGHE      NUMBER,
  DATA_ARCHIVE    DATE,
  INIZIO_VALIDITA DATE,
  FINE_VALIDITA   DATE,
  ID_EVO_DISCOUNT VARCHAR2(100),
  QTA_MIN         NUMBER,
  QTA_SCONTATA    NUMBER
);
