-- 013 EvBox, EVOLUTION schema. Bills split per person or in scalar rows (frmRicevutaFattura.EmissionePerPersona)
-- sell the per-person article at each share's amount, a variable price that 009 clsArticolo.GetCreateIDPrezzoVariabile
-- adds to LISTINO without a rounding; the document's deadlines sum round(..., ARROTONDAMENTO), so a price row takes
-- the two decimals clsListino assumes when it reads none.
ALTER TABLE LISTINO MODIFY ARROTONDAMENTO NUMBER DEFAULT 2;

-- A till payment (009 clsPagamento, PAGAMENTI by IDSCAD) belongs to its deadline's document: the wallet (003
-- clsUtilizzoDettaglio.LoadPagamentoEvolution) charges a prepaid card for the payment read with its document by
-- PAGAMENTI.IDDOC, which the till's insert leaves to the database.
DELIMITER /
CREATE OR REPLACE TRIGGER TRG_PAGAMENTI_IDDOC BEFORE INSERT ON PAGAMENTI FOR EACH ROW
DECLARE
  nIdDoc NUMBER;
BEGIN
  IF :NEW.IDDOC IS NULL THEN
    SELECT MAX(IDDOC) INTO nIdDoc FROM SCADENZE WHERE IDSCAD = :NEW.IDSCAD;
    :NEW.IDDOC := nIdDoc;
  END IF;
END;
/
DELIMITER ;
