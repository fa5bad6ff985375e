-- 013 EvBox, EVOLUTION schema: table service (MODALITA_AVVIO ORDINI) and billing (FATTURAZIONE).
-- V_OCCUPAZIONE: the occupancy rows of the places (034's OCCUPAZIONE) that 013 reads by order
-- (IDPRENOTA = the order's IDDOC) for the tables' names on a bill and the room of an order.
-- V_TURNI_OCCUPAZIONE_COR: the occupancy shifts (034's TURNI_OCCUPAZIONE) the order screen's day and
-- time-slot pickers read. RANDOM_ORDINI: the order code printed on an order ticket (IDRANDOM by IDDOC),
-- read by the ticket and the delivered-orders list; nothing in the checkout fills it.

CREATE OR REPLACE VIEW V_OCCUPAZIONE AS
SELECT IDRIGA, IDPRENOTA, IDUBICAZIONE, IDSTATO, INIZIO, FINE, QTA, INSERTED, UPDATED FROM OCCUPAZIONE;

CREATE OR REPLACE VIEW V_TURNI_OCCUPAZIONE_COR AS
SELECT WEEK_DAY, INIZIO, FINE, PRENOTABILE FROM TURNI_OCCUPAZIONE;

CREATE TABLE RANDOM_ORDINI (
  IDDOC    NUMBER NOT NULL PRIMARY KEY,
  IDRANDOM VARCHAR2(50)
);

-- The documents a table's bill is issued as besides the receipt (10) and the invoice (2): the
-- fiscal receipt (RICEVUTA_FISCALE 18, frmRicevutaFattura's RICEVUTA) and the pre-bill (PRE_CONTO 28,
-- PRECONTO, turned into a receipt or an invoice from the function menu), as 009's DefTipiDocumento numbers them.
INSERT INTO TIPO_DOCUMENTO (IDTIP_DOC, DESCR, IDCAUSALE, IDTIPO_GIACENZA, IDMODELLO, IDCOND_PAG)
SELECT 18, 'RICEVUTA FISCALE', 2, 0, 0, 1 FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM TIPO_DOCUMENTO WHERE IDTIP_DOC = 18);
INSERT INTO TIPO_DOCUMENTO (IDTIP_DOC, DESCR, IDCAUSALE, IDTIPO_GIACENZA, IDMODELLO, IDCOND_PAG)
SELECT 28, 'PRE CONTO', 2, 0, 0, 1 FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM TIPO_DOCUMENTO WHERE IDTIP_DOC = 28);
