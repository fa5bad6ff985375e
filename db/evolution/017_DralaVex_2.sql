-- 017 DralaVex, second file: changes to the first file and the tables that its jobs use and no start code creates.
-- A denomination's kind is a letter (B banknote, C coin: frmLayoutTagliValuta, 013 usrTagliValuta).
ALTER TABLE IMMAGINI_VALUTA MODIFY TIPO VARCHAR2(1);

-- Payment methods (frmImpostazioni, btnSaveModPag): the insert leaves IDMOD_PAG to the trigger; the
-- picture of each method (also read by 009 clsCondPag).
CREATE SEQUENCE IF NOT EXISTS SEQ_MOD_PAG START WITH 100000;
DELIMITER /
CREATE OR REPLACE TRIGGER TRG_MOD_PAG BEFORE INSERT ON MOD_PAG FOR EACH ROW
BEGIN
  IF :NEW.IDMOD_PAG IS NULL THEN :NEW.IDMOD_PAG := SEQ_MOD_PAG.NEXTVAL; END IF;
END;
/
DELIMITER ;
CREATE TABLE IF NOT EXISTS IMMAGINE_MOD_PAG (
  IDMOD_PAG NUMBER NOT NULL PRIMARY KEY,
  IMMAGINE BLOB
);

-- The printers that print a copy of what a printer prints (frmStampanti, 009 clsStampanteCopy).
CREATE TABLE IF NOT EXISTS STAMPANTI_COPY (
  IDPRINT NUMBER NOT NULL,
  IDPRINT_COPY NUMBER NOT NULL,
  CONSTRAINT PK_STAMPANTI_COPY PRIMARY KEY (IDPRINT, IDPRINT_COPY)
);

-- Plug-in functions (frmEditCodiciFunzioniExternal / frmEditCodiciFunzioniGeneriche through 009's
-- clsFunzioneTastieraExternalAssembly and clsFunzioniGenericheCollector): one row per function with its
-- DLL in PACKEG, and the further files of a keyboard function.
CREATE TABLE IF NOT EXISTS FUNZIONI_EXTERNAL_DLL (
  CODICE VARCHAR2(100) NOT NULL PRIMARY KEY,
  DESCRIZIONE VARCHAR2(255),
  NOME_DLL VARCHAR2(255),
  IDFUNZIONE NUMBER,
  IDSCONTO NUMBER,
  SCONTO_OVER_ARTICOLO NUMBER,
  PACKEG BLOB,
  DATA_INS DATE DEFAULT SYSDATE
);
CREATE TABLE IF NOT EXISTS FUNZIONI_EXTERNAL_DLL_FILES (
  CODICE VARCHAR2(100) NOT NULL,
  NOME_DLL VARCHAR2(255) NOT NULL,
  PACKEG BLOB,
  CONSTRAINT PK_FUNZIONI_EXTERNAL_DLL_FILES PRIMARY KEY (CODICE, NOME_DLL)
);
CREATE TABLE IF NOT EXISTS FUNZIONI_GENERICHE (
  CODICE VARCHAR2(100) NOT NULL PRIMARY KEY,
  AZIONE VARCHAR2(100),
  NOME_DLL VARCHAR2(255),
  DESCR VARCHAR2(255),
  ORDINE NUMBER,
  PACKEG BLOB,
  DATA_INS DATE DEFAULT SYSDATE
);

-- VAT rates given to articles: the settings refuse to delete a rate found here (frmImpostazioni.PaymentTypesAndOrders.vb).
CREATE TABLE IF NOT EXISTS IVA_ARTICOLI (
  IDIVA NUMBER NOT NULL
);

-- The workstations whose orders a till bills (frmPostazioni's "Fatturazione di Ordini/Comande di altre
-- Postazioni": one row of type 10 per till, links 0 for any workstation and category; 013's function menu
-- enables its orders-to-bill button on it; 009 lists it among the offline tables).
CREATE TABLE STAMPA_ORDINI_ALTRE_POSTAZIONI (
  IDPOSTAZIONE      NUMBER NOT NULL,
  IDTIP_DOC         NUMBER NOT NULL,
  IDPOSTAZIONE_LINK NUMBER,
  IDCATEGORIA_LINK  NUMBER
);
