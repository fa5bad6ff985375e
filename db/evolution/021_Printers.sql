-- 021 Printers, EVOLUTION schema: the printer registry's TIPO holds the two-letter code of
-- TipoStampanteConvert ('FS', 'NR', ...) that clsPrinter and 009's start code write. STAMPANTI itself is
-- created with 009's tables, and its SERIAL_NUMBER and DATA_ULTIMA_VERIFICA columns by 009's start code.
ALTER TABLE STAMPANTI MODIFY TIPO VARCHAR2(2);
