-- 028 GestioneOperatori, CONCESSION schema: what the Concession sync of operators reads and writes
-- (frmOperatore.SaveConcession): the bar tills' users, and where the concession servers keep their
-- Access (.mdb) copy of them. No server is listed: a site adds its own (SYNC_SERVERS.PATH_MDB or
-- the SYNC_MDB_TO_ORACLE property CINEMA_PATH_MDB_SERVER_CONCESSION).

CREATE TABLE UTENTI (
  CODICE        NUMBER NOT NULL PRIMARY KEY,
  LOGIN         VARCHAR2(50),
  PASSWORD      VARCHAR2(50),
  LIVELLO       NUMBER,
  ULTIMOACCESSO DATE DEFAULT SYSDATE,
  NOME          VARCHAR2(5)
);

CREATE TABLE SYNC_MDB_TO_ORACLE (
  PROPERTY VARCHAR2(100) NOT NULL PRIMARY KEY,
  VALUE    VARCHAR2(1000)
);

CREATE TABLE SYNC_SERVERS (
  IDSERVER    NUMBER NOT NULL PRIMARY KEY,
  NOME        VARCHAR2(50),
  PATH_MDB    VARCHAR2(1000),
  PATH_CONFIG VARCHAR2(1000)
);
