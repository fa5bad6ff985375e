-- 013 EvBox, EVOLUTION schema: a till payment (009 clsPagamento) keeps its kind in PAGAMENTI.TIPO_PAGAMENTO, 'E' for
-- money taken and 'U' for money given back (a credit note, frmStorni.GenerazioneNotaDiCredito); the takings reports by
-- payment method (frmMenuFunzioni.TakingsByPaymentMethod) sign each amount by it and print the kind's name from
-- TIPO_PAGAMENTO.
ALTER TABLE PAGAMENTI MODIFY TIPO_PAGAMENTO VARCHAR2(10);
ALTER TABLE STORICO_PAGAMENTI MODIFY TIPO_PAGAMENTO VARCHAR2(10);
INSERT INTO TIPO_PAGAMENTO (TIPO, DESCR) SELECT 'E', 'INCASSO' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM TIPO_PAGAMENTO WHERE TIPO = 'E');
INSERT INTO TIPO_PAGAMENTO (TIPO, DESCR) SELECT 'U', 'USCITA' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM TIPO_PAGAMENTO WHERE TIPO = 'U');
