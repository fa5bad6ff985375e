-- 015 EvolutionMain: what a first start needs when the operator login (LOGIN_EVMAIN) is on. The start's
-- clsOperatore.CheckDatabase(conn, True) builds EVOLUTION's operator views on OPERATORI.IDSTATO_RIGA (0
-- enabled, 1 disabled) before it creates PWD_OPERATORI and copies the passwords into it, so the column
-- is needed; and one operator in the SUPERUSER group, which holds the operation ALL (so also EVMAIN).
-- Login admin, password admin. The launcher's CheckDatabase seeds no group (OnlyEvolution), and the
-- schema check copies the group links and grants from CINEMA only where CINEMA's start already made
-- them, so the group stands here as a new install's CheckDatabase(conn, False) makes it, in its layout.

ALTER TABLE OPERATORI ADD IDSTATO_RIGA NUMBER DEFAULT 0;

INSERT INTO OPERATORI (IDOPERATORE, LOGIN, PASSWORD, NOME, COGNOME) VALUES (1, 'admin', 'admin', 'Amministratore', 'Evolution');

CREATE TABLE GRUPPI_OPERATORI (IDGRUPPO NUMBER NOT NULL, NOME VARCHAR2(50) NOT NULL, IDPARENT NUMBER DEFAULT 0 NOT NULL);
CREATE TABLE GRUPPI_OPERATORI_LINK (IDGRUPPO NUMBER NOT NULL, IDOPERATORE NUMBER NOT NULL);
CREATE TABLE OPERAZIONI_ABILITATE_GRUPPI (IDOPERAZIONE VARCHAR2(50) NOT NULL, IDGRUPPO NUMBER NOT NULL);
-- ALL stands in OPERAZIONI too, as CheckDatabase puts it in an empty table: the V_OPERAZIONI_OPERATORI that
-- 009's schema check makes (when a till or warehouse starts first) lists only grants found in OPERAZIONI
CREATE TABLE OPERAZIONI (IDOPERAZIONE VARCHAR2(50) NOT NULL PRIMARY KEY, DESCRIZIONE VARCHAR2(100) NOT NULL);
INSERT INTO OPERAZIONI (IDOPERAZIONE, DESCRIZIONE) VALUES ('ALL', 'TUTTE LE OPERAZIONI');
-- id 2: below the ids of SEQ_GRUPPI_OPERATORI (from 10), which CheckDatabase makes
INSERT INTO GRUPPI_OPERATORI (IDGRUPPO, NOME) VALUES (2, 'SUPERUSER');
INSERT INTO GRUPPI_OPERATORI_LINK (IDGRUPPO, IDOPERATORE) VALUES (2, 1);
INSERT INTO OPERAZIONI_ABILITATE_GRUPPI (IDOPERAZIONE, IDGRUPPO) VALUES ('ALL', 2);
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

-- The web update plug-in (009 clsWebUpdateDllProvider: Regia 09_WEB_UPDATE, and the check of the start):
-- SetupDll stores the DLL that implements IWebUpdate, CreateInstance / CheckDll write it next to the
-- program and load it. No start code creates the table.
CREATE TABLE WEBUPDATE_DLL (
  NOME_DLL VARCHAR2(255),
  DESCR    VARCHAR2(255),
  DATA_INS DATE,
  PACKEG   BLOB
);
