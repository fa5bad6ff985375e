-- 029 libPrintDocuments, EVOLUTION schema: the column layout of printed documents per document type
-- (IDTIP_DOC 0 = the shared layout; TIPO_RIGA 'B' body, 'F' footer; ALIGN a ContentAlignment value), the
-- translations of the printed captions and the logo of each document type (IDTIP_DOC 0 = any type).
-- No start code creates them; with no rows the code's built-in layout applies.

CREATE TABLE LAYOUT_PRINT_TIPDOC (
  IDTIP_DOC    NUMBER NOT NULL,
  TIPO_RIGA    VARCHAR2(1) NOT NULL,
  POS_COLONNA  NUMBER NOT NULL,
  NOME_COLONNA VARCHAR2(50),
  DESC_COLONNA VARCHAR2(100),
  PERCENTUALE  NUMBER,
  ALIGN        NUMBER,
  PRIMARY KEY (IDTIP_DOC, TIPO_RIGA, POS_COLONNA)
);

CREATE TABLE LAYOUT_PRINT_TRANSLATE (
  DESCR           VARCHAR2(200) NOT NULL PRIMARY KEY,
  TRANSLATE_DESCR VARCHAR2(200)
);

CREATE TABLE IMMAGINI_TIPO_DOCUMENTO (
  IDTIP_DOC NUMBER NOT NULL PRIMARY KEY,
  IMMAGINE  BLOB
);
