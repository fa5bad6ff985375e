-- 009 ClassiArticolo, EVOLUTION schema: F_TABLE_COSTO_ARTICOLO(IDARTICOLO, DATA), the cost of an article at a
-- date, which the views of 009's schema check (V_COMB_VARIANTI_DETT_COSTI[_N]) and 009/012's queries read as
-- TABLE(F_TABLE_COSTO_ARTICOLO(..)) and no start code creates. Its row: the cost price taken (IDPREZZO, its
-- supplier IDANAGRAFICA), the unit cost gross and net (IMPORTO and IMPONIBILE per LISTINO.QTA_UNI) and the unit
-- scale they refer to (the article's SCALA_UDM). The cost is the article's highest active purchase price
-- (TIPO_LISTINO.TIPO 1) valid at the date, open-ended prices first on a tie, as clsArticolo.GetListinoDiCostoPiuAlto
-- takes it: one row, none when the article has no such price.
-- Oracle holds it as a function returning a collection of an object type; MariaDB has neither, so it is written
-- here in the form the Oracle stand-in gives such a function (stubs/OracleClient/ObjectTypes.cs): the types as
-- rows of stubs_meta.ora_types, the function returning its rows as a JSON array of attribute arrays, its comment
-- naming the collection type.

REPLACE INTO stubs_meta.ora_types (owner, type_name, typecode, attributes, elem_type, created) VALUES
  (DATABASE(), 'OBJ_ROW_COSTO_ARTICOLO', 'OBJECT',
   'IDARTICOLO NUMBER, IDPREZZO NUMBER, IDANAGRAFICA NUMBER, COSTO_LORDO NUMBER, COSTO_NETTO NUMBER, SCALA_UDM NUMBER', NULL, NOW()),
  (DATABASE(), 'OBJ_TABLE_COSTO_ARTICOLO', 'COLLECTION', NULL, 'OBJ_ROW_COSTO_ARTICOLO', NOW());

DELIMITER $$
CREATE OR REPLACE FUNCTION F_TABLE_COSTO_ARTICOLO (nIdArticolo IN NUMBER, dData IN DATE)
  RETURN LONGTEXT COMMENT 'OBJ_TABLE_COSTO_ARTICOLO'
IS
  v_tab LONGTEXT;
BEGIN
  v_tab := JSON_ARRAY();
  FOR curcosti IN (SELECT LISTINI_ARTICOLI.IDARTICOLO, LISTINO.IDPREZZO, LISTINI_ARTICOLI.IDANAGRAFICA,
                          LISTINO.IMPORTO / NVL(LISTINO.QTA_UNI, 1) AS COSTO_LORDO,
                          LISTINO.IMPONIBILE / NVL(LISTINO.QTA_UNI, 1) AS COSTO_NETTO, ARTICOLI.SCALA_UDM
                     FROM LISTINI_ARTICOLI, TIPO_LISTINO, LISTINO, ARTICOLI
                    WHERE LISTINI_ARTICOLI.IDARTICOLO = nIdArticolo
                      AND TIPO_LISTINO.IDTIPO_LISTINO = LISTINI_ARTICOLI.IDTIPO_LISTINO
                      AND TIPO_LISTINO.TIPO = 1
                      AND LISTINO.IDLISTINO = LISTINI_ARTICOLI.IDLISTINO
                      AND LISTINO.IDSTATO = 0
                      AND LISTINO.INIZIO_IDPREZZO <= dData
                      AND (LISTINO.FINE_IDPREZZO IS NULL OR LISTINO.FINE_IDPREZZO >= dData)
                      AND ARTICOLI.IDARTICOLO = LISTINI_ARTICOLI.IDARTICOLO
                    ORDER BY LISTINO.IMPORTO DESC, DECODE(LISTINO.FINE_IDPREZZO, NULL, 0, 1), LISTINO.INIZIO_IDPREZZO)
  LOOP
    v_tab := JSON_ARRAY_APPEND(v_tab, '$', JSON_EXTRACT(JSON_ARRAY(curcosti.IDARTICOLO, curcosti.IDPREZZO,
      curcosti.IDANAGRAFICA, curcosti.COSTO_LORDO, curcosti.COSTO_NETTO, curcosti.SCALA_UDM), '$'));
    EXIT;
  END LOOP;
  RETURN v_tab;
END;
$$
DELIMITER ;
