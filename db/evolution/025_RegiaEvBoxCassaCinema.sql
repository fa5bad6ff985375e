-- 025 RegiaEvBoxCassaCinema, evolution schema: which bar articles stand behind each cinema receipt code, and
-- the receipt options the cinema till reads (013 frmBoxBar).
CREATE TABLE IF NOT EXISTS ARTICOLI_CINEMA (IDARTICOLO NUMBER NOT NULL, CODICE_CINEMA VARCHAR2(30) NOT NULL);
CREATE TABLE IF NOT EXISTS ARTICOLI_CINEMA_PARAMS (PROPERTY VARCHAR2(100) NOT NULL, VALUE VARCHAR2(4000));
