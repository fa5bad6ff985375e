-- 030 EvChiusuraFiscaleAutomatica, EVOLUTION schema: this machine as the workstation the automatic fiscal
-- close runs on. The program finds it through ClientPC(connection, 0), which compares the machine name as
-- it is (not hashed); the stand-in server runs on this machine, so its host name is the machine name.
INSERT INTO POSTAZIONI (DESCR, STRINGID, TIPO, IDZONA) VALUES ('Chiusura fiscale automatica', @@hostname, 1, 0);
