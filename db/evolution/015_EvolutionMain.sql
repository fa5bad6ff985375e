-- 015 EvolutionMain: what a first start needs when the operator login (LOGIN_EVMAIN) is on. The start's
-- clsOperatore.CheckDatabase(conn, True) builds EVOLUTION's operator views on OPERATORI.IDSTATO_RIGA (0
-- enabled, 1 disabled) before it creates PWD_OPERATORI and copies the passwords into it, so the column
-- is needed; and one operator, whom CheckDatabase puts in the SUPERUSER group (operation EVMAIN).
-- Login admin, password admin.

ALTER TABLE OPERATORI ADD IDSTATO_RIGA NUMBER DEFAULT 0;

INSERT INTO OPERATORI (IDOPERATORE, LOGIN, PASSWORD, NOME, COGNOME) VALUES (1, 'admin', 'admin', 'Amministratore', 'Evolution');
COMMIT;

-- The launcher's work session (009 clsEvWorking: OpenWork / CloseWork at start and exit, OpenOperation /
-- CloseOperation around each menu entry); with the operator login on, the start goes on only when OpenWork
-- could write its row. IDWORK is given by the sequence and read back by OpenWork.
CREATE SEQUENCE SEQ_EV_WORKING_TIME START WITH 1 INCREMENT BY 1;

CREATE TABLE EV_WORKING_TIME (
  IDWORK       NUMBER NOT NULL PRIMARY KEY,
  IDPOSTAZIONE NUMBER,
  IDOPERATORE  NUMBER,
  INIZIO       DATE,
  FINE         DATE
);

DELIMITER /
CREATE OR REPLACE TRIGGER TRG_EV_WORKING_TIME BEFORE INSERT ON EV_WORKING_TIME FOR EACH ROW
BEGIN
  IF :NEW.IDWORK IS NULL THEN
    :NEW.IDWORK := SEQ_EV_WORKING_TIME.NEXTVAL;
  END IF;
END;
/
DELIMITER ;

CREATE TABLE EV_WORKING_DETAIL (
  IDWORK       NUMBER NOT NULL,
  IDOPERAZIONE VARCHAR2(100),
  INIZIO       DATE,
  FINE         DATE
);
