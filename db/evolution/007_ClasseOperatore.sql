-- 007 ClasseOperatore, EVOLUTION schema: the operator table that clsOperatore.SaveOperatore writes
-- (EVOLUTION.OPERATORI, the same layout as CINEMA's) and that 009's schema check reads in its views
-- (V_OPERAZIONI_OPERATORI); no start code creates it. An operator saved from CINEMA keeps its id here,
-- one saved from EVOLUTION takes the next of SEQ_OPERATORI.

CREATE SEQUENCE SEQ_OPERATORI START WITH 2 INCREMENT BY 1;

CREATE TABLE OPERATORI (
  IDOPERATORE NUMBER NOT NULL PRIMARY KEY,
  LOGIN       VARCHAR2(100),
  PASSWORD    VARCHAR2(50),
  NOME        VARCHAR2(50),
  COGNOME     VARCHAR2(50),
  TELEFONO    VARCHAR2(50),
  EMAIL       VARCHAR2(100),
  INIZIO      DATE,
  FINE        DATE
);

DELIMITER /
CREATE OR REPLACE TRIGGER TRG_OPERATORI BEFORE INSERT ON OPERATORI FOR EACH ROW
BEGIN
  IF :NEW.IDOPERATORE IS NULL THEN
    :NEW.IDOPERATORE := SEQ_OPERATORI.NEXTVAL;
  END IF;
END;
/
DELIMITER ;

-- An operator's bar code, magnetic stripe and badge, as CINEMA holds them (db/cinema/007_ClasseOperatore.sql):
-- 028 writes them here too (codici_operatori@dblink_evolution) when EVOLUTION_ENABLED, and the till reads them.
CREATE TABLE CODICI_OPERATORI (
  IDOPERATORE     NUMBER NOT NULL,
  BAR_CODE        VARCHAR2(100),
  BANDA_MAGNETICA VARCHAR2(200),
  OGGETTO         BLOB
);
