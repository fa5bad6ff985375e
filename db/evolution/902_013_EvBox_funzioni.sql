-- 013 EvBox, EVOLUTION schema: what the till's returns (frmStorni) read and write beyond the shared
-- tables. Columns from 013's SQL. A void records who did it and who allowed it (STORNI_AUTORIZZATI,
-- IDVEND 0 for a whole document); payments taken through a provider (a POS) are listed per document
-- and workstation (DOC_PAG_PROVIDER, written at payment in frmBoxBar.Payments); a void of a tax-free
-- document keeps the credit note number it takes (TAXFREE_VOID).
CREATE TABLE IF NOT EXISTS STORNI_AUTORIZZATI (
  DATA_INS                DATE,
  IDDOC                   NUMBER NOT NULL,
  IDVEND                  NUMBER DEFAULT 0,
  IDOPERATORE             NUMBER DEFAULT 0,
  IDOPERATORE_AUTORIZZATO NUMBER DEFAULT 0
);

CREATE TABLE IF NOT EXISTS DOC_PAG_PROVIDER (
  IDDOC         NUMBER NOT NULL,
  IDPOSTAZIONE  NUMBER,
  IDMOD_PAG     NUMBER NOT NULL,
  IDMOD_PAG_DOC NUMBER
);

CREATE TABLE IF NOT EXISTS TAXFREE_VOID (
  IDDOC    NUMBER NOT NULL,
  ANNO_NCC NUMBER,
  NUM_NCC  NUMBER
);
