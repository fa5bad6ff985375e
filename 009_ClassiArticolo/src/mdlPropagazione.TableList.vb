' Registers, in a fixed order, the Oracle tables that clsPropagazione works on, attaching column
' rules to each one. InitListTables first runs the schema check on TargetConnection. It then
' builds 94 clsTable_Prp descriptors, each bound to TargetConnection and to this instance, sets
' flags on their columns through GetColumn, and hands each one to Addtable. Progress goes through
' the shared Optimizer object: the macro counter and label are set once, Length is fixed to the
' table count, and Counter advances once before every table. Any exception stops the sequence, is
' logged, and makes the result False.
Imports System.Data.OracleClient
Imports MetaLibrary_Net.clsMetaMonitor
Imports System.Drawing
Imports Microsoft.Win32

Imports ClassiArticolo.mdlBaseClasses

Partial Public Module mdlPropagazione


    Partial Public Class clsPropagazione
        
#Region "Init list tables"

        ''' <summary>
        ''' Returns True when every table was registered and False as soon as anything in the Try
        ''' block throws. Tables are added to Me one at a time, so a failure partway through leaves
        ''' the tables registered up to that point in place. The caller only learns that the
        ''' sequence did not finish.
        ''' </summary>
        Private Function InitListTables() As Boolean
            ' Assigning the result to the function name up front means the normal path needs no
            ' explicit Return. Only the Catch changes the outcome, to False.
            InitListTables = True
            ' The macro step is counted before the Try, so it is counted even when the schema
            ' check or a table setup then fails.
            Optimizer.MacroContatore += 1

            ' A single variable is reused for all 94 descriptors. Each block must finish
            ' configuring its descriptor before calling Addtable, because the next New points the
            ' variable at a different table.
            Dim MyTbl As clsTable_Prp

            ' The label is set outside the Try, so it is already the current macro operation if
            ' the schema check below throws.
            Optimizer.MacroOperazione = "Inizializzazione vincoli"

            Try
                ' The schema check runs before any descriptor is built, because every clsTable_Prp
                ' below is created against this same TargetConnection. If the check throws, the
                ' Catch returns False and no table has been registered.
                Evolution_CheckDatabaseTables(TargetConnection)

                'impostazione della lunghezza del processo
                Optimizer.Length = 94

                ' Length was set to 94, and every table block increments Counter exactly once, for
                ' 94 increments in all. ARTICOLI_VARIANTI and MOD_ARTICOLO_VARIANTI_VENDITA each
                ' count twice because each is registered twice with a different query. Adding or
                ' removing a block means changing Length too, or the two numbers drift apart.
                Optimizer.Counter += 1

                ' This block shows the shape used by the plain lookup tables through
                ' TIPO_DOCUMENTO: build the descriptor by table name, mark the key column with
                ' Search, then register it. GetColumn takes the exact column name as it appears in
                ' the table.
                MyTbl = New clsTable_Prp("ATTRIBUTI", TargetConnection, Me)
                MyTbl.GetColumn("IDATTR").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("TIPO_DATO", TargetConnection, Me)
                MyTbl.GetColumn("IDTIPO_DATO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("ERRORI", TargetConnection, Me)
                MyTbl.GetColumn("IDERRORE").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("ESTENSIONE_FILE", TargetConnection, Me)
                MyTbl.GetColumn("IDESTENSIONE").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("GIORNI_SETTIMANA", TargetConnection, Me)
                MyTbl.GetColumn("IDGIORNO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("STATO_RIGA", TargetConnection, Me)
                MyTbl.GetColumn("IDSTATO_RIGA").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("STATI_FLAG", TargetConnection, Me)
                MyTbl.GetColumn("IDSTATO_FLAG").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("FLAG_SERIALE", TargetConnection, Me)
                MyTbl.GetColumn("IDFLAG").Search = True
                ' FLAG_SERIALE is the first table whose DATA_INS and DATA_AGG are both marked
                ' NoCompareForUpdate. Most later tables that have both timestamps mark the pair
                ' together. The exceptions flag only one of them: DATA_INS alone for the variant
                ' tables, ARTICOLI_SCONTRINI_CORTESIA and ANAGRAFICA_IS_FILIALE, and DATA_AGG
                ' alone for the two image tables.
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True

                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("TIPO_CARICO_SCARICO", TargetConnection, Me)
                ' The key column here is TIPO rather than an ID-prefixed name. TIPO_MOVIMENTO,
                ' TIPO_SCADENZA, TIPO_PAGAMENTO and TIPO_ANAGRAFICA follow the same pattern, so
                ' key names cannot be derived from table names.
                MyTbl.GetColumn("TIPO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("TIPO_CATEGORIE_GIACENZA", TargetConnection, Me)
                MyTbl.GetColumn("IDTIPO").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("TIPO_GIACENZA", TargetConnection, Me)
                MyTbl.GetColumn("IDTIPO_GIACENZA").Search = True

                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("TIPO_MOVIMENTO", TargetConnection, Me)
                MyTbl.GetColumn("TIPO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("CAMPI_CRITERI_GIAC", TargetConnection, Me)
                MyTbl.GetColumn("IDCAMPO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("OPERAZIONI", TargetConnection, Me)
                MyTbl.GetColumn("IDOPERAZIONE").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("CRITERI_GIACENZA", TargetConnection, Me)
                MyTbl.GetColumn("IDCRITERIO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("DESC_CRITERI_GIAC", TargetConnection, Me)
                MyTbl.GetColumn("IDCRITERIO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("TIPO_CAUSALE", TargetConnection, Me)
                MyTbl.GetColumn("IDTIPO_CAUSALE").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("CAUSALI", TargetConnection, Me)
                MyTbl.GetColumn("IDCAUSALE").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("TIPO_LISTINO", TargetConnection, Me)
                MyTbl.GetColumn("IDTIPO_LISTINO").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("LISTINO_FASCE", TargetConnection, Me)
                ' Two columns are marked Search, so the key is the pair IDTIPO_LISTINO plus
                ' IDGIORNO. FRAZIONI_COND_PAG, the MODELLI_ tables, SCALA_UDM, LAYOUT_TAGLI_VALUTA
                ' and IMMAGINI_VALUTA use the same pattern with their own pairs.
                MyTbl.GetColumn("IDTIPO_LISTINO").Search = True
                MyTbl.GetColumn("IDGIORNO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("TIPO_SCADENZA", TargetConnection, Me)
                MyTbl.GetColumn("TIPO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1


                MyTbl = New clsTable_Prp("TIPO_PAGAMENTO", TargetConnection, Me)
                MyTbl.GetColumn("TIPO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1


                MyTbl = New clsTable_Prp("CODICI_SCONTO", TargetConnection, Me)
                ' CODICI_SCONTO is the first table whose own key gets a UseDecodeFiliale string in
                ' "TABLE.COLUMN" form, and it has no Search column at all. Every UseDecodeFiliale
                ' string in this method names either the table being configured or a table
                ' registered earlier. Keep that order when moving or inserting blocks.
                MyTbl.GetColumn("IDSCONTO").UseDecodeFiliale = "CODICI_SCONTO.IDSCONTO"
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("MOD_PAG", TargetConnection, Me)
                MyTbl.GetColumn("IDMOD_PAG").UseDecodeFiliale = "MOD_PAG.IDMOD_PAG"
                ' A key that is decoded against its own table usually also gets a sequence named
                ' SEQ_ plus the table name. The only exception in the method is
                ' MODELLI_SCONTRINI_CORTESIA, which uses SEQ_IDCORTESIA. Because the key itself is
                ' decoded, MOD_PAG is searched by DESCR instead.
                MyTbl.GetColumn("IDMOD_PAG").SequenceName = "SEQ_MOD_PAG"
                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                ' IDSCONTO points at CODICI_SCONTO.IDSCONTO, the key of the table registered one
                ' block above. The string must match the one set on CODICI_SCONTO character for
                ' character.
                MyTbl.GetColumn("IDSCONTO").UseDecodeFiliale = "CODICI_SCONTO.IDSCONTO"
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("COND_PAG", TargetConnection, Me)
                ' Unlike MOD_PAG, COND_PAG marks its decoded and sequenced key as a Search column
                ' as well. It has no DESCR search.
                MyTbl.GetColumn("IDCOND_PAG").Search = True
                MyTbl.GetColumn("IDCOND_PAG").UseDecodeFiliale = "COND_PAG.IDCOND_PAG"
                MyTbl.GetColumn("IDCOND_PAG").SequenceName = "SEQ_COND_PAG"
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("FRAZIONI_COND_PAG", TargetConnection, Me)
                MyTbl.GetColumn("IDCOND_PAG").Search = True
                ' The child table FRAZIONI_COND_PAG reuses the exact "COND_PAG.IDCOND_PAG" string
                ' of its parent registered just above. RIGA completes the pair with IDCOND_PAG as
                ' the search key.
                MyTbl.GetColumn("IDCOND_PAG").UseDecodeFiliale = "COND_PAG.IDCOND_PAG"
                MyTbl.GetColumn("RIGA").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("TIPO_DOCUMENTO", TargetConnection, Me)
                MyTbl.GetColumn("IDTIP_DOC").Search = True
                Me.Addtable(MyTbl)

                ''nomi modelli

                Optimizer.Counter += 1

                ' The five NOMI_MODELLI_ blocks share one shape: a sequenced key decoded against
                ' itself, plus DESCR as the search column. They must stay ahead of MODELLI_,
                ' STILE_MODELLI_LISTINI, CATEGORIA_ARTICOLI and ARTICOLI, which all decode model
                ' ids against these tables.
                MyTbl = New clsTable_Prp("NOMI_MODELLI_ANAGRAFICA", TargetConnection, Me)
                MyTbl.GetColumn("IDMODELLO").SequenceName = "SEQ_NOMI_MODELLI_ANAGRAFICA"
                MyTbl.GetColumn("IDMODELLO").UseDecodeFiliale = "NOMI_MODELLI_ANAGRAFICA.IDMODELLO"
                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("NOMI_MODELLI_ARTICOLI", TargetConnection, Me)
                MyTbl.GetColumn("IDMODELLO").SequenceName = "SEQ_NOMI_MODELLI_ARTICOLI"
                MyTbl.GetColumn("IDMODELLO").UseDecodeFiliale = "NOMI_MODELLI_ARTICOLI.IDMODELLO"
                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("NOMI_MODELLI_DOCUMENTI", TargetConnection, Me)
                MyTbl.GetColumn("IDMODELLO").SequenceName = "SEQ_NOMI_MODELLI_DOCUMENTI"
                MyTbl.GetColumn("IDMODELLO").UseDecodeFiliale = "NOMI_MODELLI_DOCUMENTI.IDMODELLO"
                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("NOMI_MODELLI_LISTINI", TargetConnection, Me)
                MyTbl.GetColumn("IDMODELLO").SequenceName = "SEQ_NOMI_MODELLI_LISTINI"
                MyTbl.GetColumn("IDMODELLO").UseDecodeFiliale = "NOMI_MODELLI_LISTINI.IDMODELLO"
                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("NOMI_MODELLI_VENDITE", TargetConnection, Me)
                MyTbl.GetColumn("IDMODELLO").SequenceName = "SEQ_NOMI_MODELLI_VENDITE"
                MyTbl.GetColumn("IDMODELLO").UseDecodeFiliale = "NOMI_MODELLI_VENDITE.IDMODELLO"
                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                'nomi proprietà
                Optimizer.Counter += 1

                ' The six NOMI_PROPRIETA_ blocks repeat the NOMI_MODELLI_ shape for property
                ' names. In this method, NOMI_PROPRIETA_ADDIZIONALI is the only one that no later
                ' table decodes against.
                MyTbl = New clsTable_Prp("NOMI_PROPRIETA_ADDIZIONALI", TargetConnection, Me)
                MyTbl.GetColumn("IDPROPRIETA").SequenceName = "SEQ_NOMI_PROPRIETA_ADDIZIONALI"
                MyTbl.GetColumn("IDPROPRIETA").UseDecodeFiliale = "NOMI_PROPRIETA_ADDIZIONALI.IDPROPRIETA"

                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("NOMI_PROPRIETA_ANAGRAFICA", TargetConnection, Me)
                MyTbl.GetColumn("IDPROPRIETA").SequenceName = "SEQ_NOMI_PROPRIETA_ANAGRAFICA"
                MyTbl.GetColumn("IDPROPRIETA").UseDecodeFiliale = "NOMI_PROPRIETA_ANAGRAFICA.IDPROPRIETA"

                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("NOMI_PROPRIETA_ARTICOLI", TargetConnection, Me)
                MyTbl.GetColumn("IDPROPRIETA").SequenceName = "SEQ_NOMI_PROPRIETA_ARTICOLI"
                MyTbl.GetColumn("IDPROPRIETA").UseDecodeFiliale = "NOMI_PROPRIETA_ARTICOLI.IDPROPRIETA"

                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("NOMI_PROPRIETA_DOCUMENTI", TargetConnection, Me)
                MyTbl.GetColumn("IDPROPRIETA").SequenceName = "SEQ_NOMI_PROPRIETA_DOCUMENTI"
                MyTbl.GetColumn("IDPROPRIETA").UseDecodeFiliale = "NOMI_PROPRIETA_DOCUMENTI.IDPROPRIETA"

                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("NOMI_PROPRIETA_LISTINI", TargetConnection, Me)
                MyTbl.GetColumn("IDPROPRIETA").SequenceName = "SEQ_NOMI_PROPRIETA_LISTINI"
                MyTbl.GetColumn("IDPROPRIETA").UseDecodeFiliale = "NOMI_PROPRIETA_LISTINI.IDPROPRIETA"

                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("NOMI_PROPRIETA_VENDITE", TargetConnection, Me)
                MyTbl.GetColumn("IDPROPRIETA").SequenceName = "SEQ_NOMI_PROPRIETA_VENDITE"
                MyTbl.GetColumn("IDPROPRIETA").UseDecodeFiliale = "NOMI_PROPRIETA_VENDITE.IDPROPRIETA"

                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                'modelli
                Optimizer.Counter += 1

                ' Each MODELLI_ table searches and decodes both columns of its pair against the
                ' matching NOMI_ tables. Here IDMODELLO maps to NOMI_MODELLI_ANAGRAFICA and
                ' IDPROPRIETA to NOMI_PROPRIETA_ANAGRAFICA. The suffix must agree in both strings,
                ' or one side would be decoded against the wrong dictionary.
                MyTbl = New clsTable_Prp("MODELLI_ANAGRAFICA", TargetConnection, Me)
                MyTbl.GetColumn("IDMODELLO").Search = True
                MyTbl.GetColumn("IDMODELLO").UseDecodeFiliale = "NOMI_MODELLI_ANAGRAFICA.IDMODELLO"
                MyTbl.GetColumn("IDPROPRIETA").Search = True
                MyTbl.GetColumn("IDPROPRIETA").UseDecodeFiliale = "NOMI_PROPRIETA_ANAGRAFICA.IDPROPRIETA"
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("MODELLI_ARTICOLI", TargetConnection, Me)
                MyTbl.GetColumn("IDMODELLO").Search = True
                MyTbl.GetColumn("IDMODELLO").UseDecodeFiliale = "NOMI_MODELLI_ARTICOLI.IDMODELLO"
                MyTbl.GetColumn("IDPROPRIETA").Search = True
                MyTbl.GetColumn("IDPROPRIETA").UseDecodeFiliale = "NOMI_PROPRIETA_ARTICOLI.IDPROPRIETA"
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("MODELLI_DOCUMENTI", TargetConnection, Me)
                MyTbl.GetColumn("IDMODELLO").Search = True
                MyTbl.GetColumn("IDMODELLO").UseDecodeFiliale = "NOMI_MODELLI_DOCUMENTI.IDMODELLO"
                MyTbl.GetColumn("IDPROPRIETA").Search = True
                MyTbl.GetColumn("IDPROPRIETA").UseDecodeFiliale = "NOMI_PROPRIETA_DOCUMENTI.IDPROPRIETA"
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("MODELLI_LISTINI", TargetConnection, Me)
                MyTbl.GetColumn("IDMODELLO").Search = True
                MyTbl.GetColumn("IDMODELLO").UseDecodeFiliale = "NOMI_MODELLI_LISTINI.IDMODELLO"
                MyTbl.GetColumn("IDPROPRIETA").Search = True
                MyTbl.GetColumn("IDPROPRIETA").UseDecodeFiliale = "NOMI_PROPRIETA_LISTINI.IDPROPRIETA"
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("MODELLI_VENDITE", TargetConnection, Me)
                MyTbl.GetColumn("IDMODELLO").Search = True
                MyTbl.GetColumn("IDMODELLO").UseDecodeFiliale = "NOMI_MODELLI_VENDITE.IDMODELLO"
                MyTbl.GetColumn("IDPROPRIETA").Search = True
                MyTbl.GetColumn("IDPROPRIETA").UseDecodeFiliale = "NOMI_PROPRIETA_VENDITE.IDPROPRIETA"
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                ' Among the STATO_ tables, only STATO_ANAGRAFICA, STATO_ARTICOLI and
                ' STATO_DOCUMENTI get a sequence on IDSTATO, and none of them decodes it.
                ' STATO_ANAGRAFICA and STATO_AVANZAMENTO also skip the timestamp flags that the
                ' other STATO_ tables set.
                MyTbl = New clsTable_Prp("STATO_ANAGRAFICA", TargetConnection, Me)
                MyTbl.GetColumn("IDSTATO").Search = True
                MyTbl.GetColumn("IDSTATO").SequenceName = "SEQ_STATO_ANAGRAFICA"

                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("STATO_ARTICOLI", TargetConnection, Me)
                MyTbl.GetColumn("IDSTATO").Search = True
                MyTbl.GetColumn("IDSTATO").SequenceName = "SEQ_STATO_ARTICOLI"
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("STATO_AVANZAMENTO", TargetConnection, Me)
                MyTbl.GetColumn("IDSTATO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("STATO_DOCUMENTI", TargetConnection, Me)
                MyTbl.GetColumn("IDSTATO").Search = True
                MyTbl.GetColumn("IDSTATO").SequenceName = "SEQ_STATO_DOCUMENTI"
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("STATO_GIACENZE", TargetConnection, Me)
                MyTbl.GetColumn("IDSTATO").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1

                MyTbl = New clsTable_Prp("STATO_MOVIMENTI", TargetConnection, Me)
                MyTbl.GetColumn("IDSTATO").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("STATO_PAGAMENTI", TargetConnection, Me)
                MyTbl.GetColumn("IDSTATO").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("STATO_SCADENZE", TargetConnection, Me)
                MyTbl.GetColumn("IDSTATO").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                ' TIPO_ANAGRAFICA is keyed by TIPO. Its column of the same name reappears as a
                ' Search column on CATEGORIA_ANAGRAFICA below.
                MyTbl = New clsTable_Prp("TIPO_ANAGRAFICA", TargetConnection, Me)
                MyTbl.GetColumn("TIPO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("TIPO_NOTE_ANAGRAFICA", TargetConnection, Me)
                ' The three TIPO_NOTE_ tables share the NOMI_ shape: a self-decoded key with its
                ' own sequence, searched by DESCR.
                MyTbl.GetColumn("IDTIPO").UseDecodeFiliale = "TIPO_NOTE_ANAGRAFICA.IDTIPO"
                MyTbl.GetColumn("IDTIPO").SequenceName = "SEQ_TIPO_NOTE_ANAGRAFICA"
                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("TIPO_NOTE_DOCUMENTI", TargetConnection, Me)
                MyTbl.GetColumn("IDTIPO").UseDecodeFiliale = "TIPO_NOTE_DOCUMENTI.IDTIPO"
                MyTbl.GetColumn("IDTIPO").SequenceName = "SEQ_TIPO_NOTE_DOCUMENTI"
                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("TIPO_NOTE_VENDITE", TargetConnection, Me)
                MyTbl.GetColumn("IDTIPO").UseDecodeFiliale = "TIPO_NOTE_VENDITE.IDTIPO"
                MyTbl.GetColumn("IDTIPO").SequenceName = "SEQ_TIPO_NOTE_VENDITE"
                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("CATEGORIA_ANAGRAFICA", TargetConnection, Me)
                ' CATEGORIA_ANAGRAFICA is searched by the DESCR and TIPO_ANAGRAFICA pair, so two
                ' categories with the same description under different types stay distinct. It
                ' must precede ANAGRAFICA, which decodes IDCATEGORIA against it.
                MyTbl.GetColumn("IDCATEGORIA").UseDecodeFiliale = "CATEGORIA_ANAGRAFICA.IDCATEGORIA"
                MyTbl.GetColumn("IDCATEGORIA").SequenceName = "SEQ_CATEGORIA_ANAGRAFICA"
                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("TIPO_ANAGRAFICA").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("CATEGORIE_GIACENZA", TargetConnection, Me)
                MyTbl.GetColumn("IDCATEGORIA").Search = True
                ' CATEGORIE_GIACENZA has a sequence but no decode, and its key stays a plain
                ' Search column.
                MyTbl.GetColumn("IDCATEGORIA").SequenceName = "SEQ_CATEGORIE_GIACENZA"
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("CATEGORIE_NOTE_ANAGRAFICA", TargetConnection, Me)
                MyTbl.GetColumn("CATEGORIA_NOTE").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("UDM", TargetConnection, Me)
                ' UDM, UDM_BILANCIA and SCALA_UDM all search on IDUDM, and SCALA_UDM adds
                ' SCALA_UDM to form a pair. Only UDM and SCALA_UDM flag the timestamps.
                MyTbl.GetColumn("IDUDM").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("UDM_BILANCIA", TargetConnection, Me)
                MyTbl.GetColumn("IDUDM").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("SCALA_UDM", TargetConnection, Me)
                MyTbl.GetColumn("IDUDM").Search = True
                MyTbl.GetColumn("SCALA_UDM").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("VALUTA", TargetConnection, Me)
                ' VALUTA is registered ahead of LAYOUT_TAGLI_VALUTA and IMMAGINI_VALUTA, both of
                ' which search on the IDVALUTA and VALORE pair.
                MyTbl.GetColumn("IDVALUTA").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("LAYOUT_TAGLI_VALUTA", TargetConnection, Me)
                MyTbl.GetColumn("IDVALUTA").Search = True
                MyTbl.GetColumn("VALORE").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("TIPI_CARD", TargetConnection, Me)
                MyTbl.GetColumn("IDTIPO_CARD").UseDecodeFiliale = "TIPI_CARD.IDTIPO_CARD"
                ' The decoded IDTIPO_CARD is not searched. Instead eight descriptive columns, from
                ' LEN_CODE to CHIAVE_DLL, are all marked Search, which is the widest search set in
                ' the method.
                MyTbl.GetColumn("LEN_CODE").Search = True
                MyTbl.GetColumn("START_SENTINEL").Search = True
                MyTbl.GetColumn("END_SENTINEL").Search = True
                MyTbl.GetColumn("FORMAT").Search = True
                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("START_WITH").Search = True
                MyTbl.GetColumn("END_WITH").Search = True
                MyTbl.GetColumn("CHIAVE_DLL").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("STILE_MODELLI_LISTINI", TargetConnection, Me)
                MyTbl.GetColumn("IDMODELLO").Search = True
                ' STILE_MODELLI_LISTINI searches and decodes IDMODELLO against
                ' NOMI_MODELLI_LISTINI, which is registered well above.
                MyTbl.GetColumn("IDMODELLO").UseDecodeFiliale = "NOMI_MODELLI_LISTINI.IDMODELLO"
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("IVA", TargetConnection, Me)
                ' IVA's key is decoded against itself, and rows are searched by the PERC, REPARTO
                ' and DESCR triple. IVA must precede ANAGRAFICA, which decodes IDIVA against it.
                MyTbl.GetColumn("IDIVA").UseDecodeFiliale = "IVA.IDIVA"
                MyTbl.GetColumn("PERC").Search = True
                MyTbl.GetColumn("REPARTO").Search = True
                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("ANAGRAFICA", TargetConnection, Me)
                ' The custom query skips every row with IDANAGRAFICA up to 3. It sorts parentless
                ' rows (NVL turns a null parent into 0) first, then groups the rest by parent id.
                ' Example: rows 7 and 10 with no parent and row 5 with parent 10 get the sort keys
                ' (0,7), (0,10) and (10,5), so they come out as 7, 10, 5.
                MyTbl.QueryReadData = "SELECT * FROM ANAGRAFICA WHERE IDANAGRAFICA > 3 ORDER BY NVL(IDANAGRAFICA_SUPERIORE,0), IDANAGRAFICA"
                ' All five decode strings name tables already registered: ANAGRAFICA itself,
                ' CATEGORIA_ANAGRAFICA, IVA, MOD_PAG and COND_PAG.
                MyTbl.GetColumn("IDANAGRAFICA").UseDecodeFiliale = "ANAGRAFICA.IDANAGRAFICA"
                MyTbl.GetColumn("IDCATEGORIA").UseDecodeFiliale = "CATEGORIA_ANAGRAFICA.IDCATEGORIA"
                MyTbl.GetColumn("IDIVA").UseDecodeFiliale = "IVA.IDIVA"
                MyTbl.GetColumn("IDMOD_PAG").UseDecodeFiliale = "MOD_PAG.IDMOD_PAG"
                MyTbl.GetColumn("IDCOND_PAG").UseDecodeFiliale = "COND_PAG.IDCOND_PAG"
                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                'PROPRIETA_ANAGRAFICA
                MyTbl = New clsTable_Prp("PROPRIETA_ANAGRAFICA", TargetConnection, Me)
                ' Both columns of the pair are searched and decoded, with IDANAGRAFICA against the
                ' ANAGRAFICA registered just above and IDPROPRIETA against
                ' NOMI_PROPRIETA_ANAGRAFICA.
                MyTbl.GetColumn("IDANAGRAFICA").Search = True
                MyTbl.GetColumn("IDANAGRAFICA").UseDecodeFiliale = "ANAGRAFICA.IDANAGRAFICA"
                MyTbl.GetColumn("IDPROPRIETA").Search = True
                MyTbl.GetColumn("IDPROPRIETA").UseDecodeFiliale = "NOMI_PROPRIETA_ANAGRAFICA.IDPROPRIETA"
                Me.Addtable(MyTbl)

                'CODICI_STATISTICI
                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("CODICI_STATISTICI", TargetConnection, Me)
                ' CODICI_STATISTICI is searched by CODICE while IDSTATISTICO is decoded. It must
                ' precede CATEGORIA_ARTICOLI, which decodes IDSTATISTICO against it.
                MyTbl.GetColumn("CODICE").Search = True
                MyTbl.GetColumn("IDSTATISTICO").UseDecodeFiliale = "CODICI_STATISTICI.IDSTATISTICO"
                Me.Addtable(MyTbl)
                'CATEGORIA_ARTICOLI

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("CATEGORIA_ARTICOLI", TargetConnection, Me)
                ' The query returns the constant 0 as IDCATEGORIA_PADRE for every row, while still
                ' sorting by the real parent. For example, a category with parent 4 is read with
                ' parent 0 but is placed after all categories whose real parent is null or 0.
                MyTbl.QueryReadData = "SELECT IDCATEGORIA, DESCR, 0 AS IDCATEGORIA_PADRE, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO, IDSTATO_RIGA, IDATTR, DATA_INS, DATA_AGG, IDSTATISTICO, RIEPILOGO_ENABLED, IDPRINT_SOFT FROM CATEGORIA_ARTICOLI ORDER BY NVL(IDCATEGORIA_PADRE,0), IDCATEGORIA"
                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("IDCATEGORIA").UseDecodeFiliale = "CATEGORIA_ARTICOLI.IDCATEGORIA"
                MyTbl.GetColumn("IDMODELLO_ARTICOLO").UseDecodeFiliale = "NOMI_MODELLI_ARTICOLI.IDMODELLO"
                MyTbl.GetColumn("IDMODELLO_LISTINO").UseDecodeFiliale = "NOMI_MODELLI_LISTINI.IDMODELLO"
                MyTbl.GetColumn("IDSTATISTICO").UseDecodeFiliale = "CODICI_STATISTICI.IDSTATISTICO"
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("DECODE_CATEGORIA_ARTICOLI", TargetConnection, Me)
                ' DECODE_CATEGORIA_ARTICOLI searches and decodes IDCATEGORIA against
                ' CATEGORIA_ARTICOLI, registered just above.
                MyTbl.GetColumn("IDCATEGORIA").Search = True
                MyTbl.GetColumn("IDCATEGORIA").UseDecodeFiliale = "CATEGORIA_ARTICOLI.IDCATEGORIA"
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("ARTICOLI", TargetConnection, Me)
                ' ARTICOLI is searched by CODICE, and its key is decoded against itself. Every
                ' block after it that has an IDARTICOLO or IDVARIANTE column decodes that column
                ' against ARTICOLI.IDARTICOLO, so ARTICOLI must stay ahead of all of them.
                MyTbl.GetColumn("IDARTICOLO").UseDecodeFiliale = "ARTICOLI.IDARTICOLO"
                MyTbl.GetColumn("CODICE").Search = True
                MyTbl.GetColumn("IDCATEGORIA").UseDecodeFiliale = "CATEGORIA_ARTICOLI.IDCATEGORIA"
                MyTbl.GetColumn("IDMODELLO_ARTICOLO").UseDecodeFiliale = "NOMI_MODELLI_ARTICOLI.IDMODELLO"
                MyTbl.GetColumn("IDMODELLO_LISTINO").UseDecodeFiliale = "NOMI_MODELLI_LISTINI.IDMODELLO"
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("ARTICOLI_TIPO_CAUSALE", TargetConnection, Me)
                ' The key is IDARTICOLO plus TIPO_MOVIMENTO. Only IDARTICOLO is decoded.
                MyTbl.GetColumn("IDARTICOLO").Search = True
                MyTbl.GetColumn("IDARTICOLO").UseDecodeFiliale = "ARTICOLI.IDARTICOLO"
                MyTbl.GetColumn("TIPO_MOVIMENTO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("PROPRIETA_ARTICOLI", TargetConnection, Me)
                ' PROPRIETA_ARTICOLI sets DeleteBefore while still searching on the decoded
                ' IDARTICOLO and IDPROPRIETA pair.
                MyTbl.DeleteBefore = True
                MyTbl.GetColumn("IDARTICOLO").UseDecodeFiliale = "ARTICOLI.IDARTICOLO"
                MyTbl.GetColumn("IDPROPRIETA").UseDecodeFiliale = "NOMI_PROPRIETA_ARTICOLI.IDPROPRIETA"
                MyTbl.GetColumn("IDARTICOLO").Search = True
                MyTbl.GetColumn("IDPROPRIETA").Search = True

                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("ARTICOLI_VARIANTI", TargetConnection, Me)
                MyTbl.DeleteBefore = True
                ' This first pass over ARTICOLI_VARIANTI reads only category-level rows:
                ' IDARTICOLO null or 0 and IDCATEGORIA above 0. For example, IDARTICOLO 0 with
                ' IDCATEGORIA 12 is read here. A row with IDARTICOLO 40 and null IDCATEGORIA goes
                ' to the next pass. A row where both are 5, or both are 0, is read by neither
                ' pass.
                MyTbl.QueryReadData = "SELECT IDCATEGORIA, IDARTICOLO, IDVARIANTE, TIPO, DATA_INS FROM ARTICOLI_VARIANTI WHERE NVL(IDARTICOLO, 0) = 0 AND NVL(IDCATEGORIA, 0) > 0"
                MyTbl.GetColumn("IDCATEGORIA").UseDecodeFiliale = "CATEGORIA_ARTICOLI.IDCATEGORIA"
                ' IDVARIANTE is decoded against ARTICOLI.IDARTICOLO, so variant ids are handled as
                ' article ids.
                MyTbl.GetColumn("IDVARIANTE").UseDecodeFiliale = "ARTICOLI.IDARTICOLO"
                MyTbl.GetColumn("IDCATEGORIA").Search = True
                MyTbl.GetColumn("IDVARIANTE").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("ARTICOLI_VARIANTI", TargetConnection, Me)
                ' This second pass reads the article-level rows, with IDARTICOLO above 0 and
                ' IDCATEGORIA null or 0. Unlike the first pass, it sets no DeleteBefore and marks
                ' no Search column, and it decodes both IDARTICOLO and IDVARIANTE against
                ' ARTICOLI.
                MyTbl.QueryReadData = "SELECT IDCATEGORIA, IDARTICOLO, IDVARIANTE, TIPO, DATA_INS FROM ARTICOLI_VARIANTI WHERE NVL(IDARTICOLO, 0) > 0 AND NVL(IDCATEGORIA, 0) = 0"
                MyTbl.GetColumn("IDARTICOLO").UseDecodeFiliale = "ARTICOLI.IDARTICOLO"
                MyTbl.GetColumn("IDVARIANTE").UseDecodeFiliale = "ARTICOLI.IDARTICOLO"
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                'MOD_ARTICOLO_VARIANTI_VENDITA

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("MOD_ARTICOLO_VARIANTI_VENDITA", TargetConnection, Me)
                ' MOD_ARTICOLO_VARIANTI_VENDITA is split into the same two passes with the same
                ' WHERE filters as ARTICOLI_VARIANTI. This category-level pass decodes only
                ' IDCATEGORIA, though both key columns are searched.
                MyTbl.QueryReadData = "SELECT IDCATEGORIA, IDARTICOLO, QTA_MINIMA, QTA_MASSIMA, DATA_INS FROM MOD_ARTICOLO_VARIANTI_VENDITA WHERE NVL(IDARTICOLO, 0) = 0 AND NVL(IDCATEGORIA, 0) > 0"
                MyTbl.GetColumn("IDCATEGORIA").UseDecodeFiliale = "CATEGORIA_ARTICOLI.IDCATEGORIA"
                MyTbl.GetColumn("IDCATEGORIA").Search = True
                MyTbl.GetColumn("IDARTICOLO").Search = True

                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("MOD_ARTICOLO_VARIANTI_VENDITA", TargetConnection, Me)
                ' This article-level pass decodes only IDARTICOLO and searches both columns.
                ' Neither pass of this table sets DeleteBefore.
                MyTbl.QueryReadData = "SELECT IDCATEGORIA, IDARTICOLO, QTA_MINIMA, QTA_MASSIMA, DATA_INS FROM MOD_ARTICOLO_VARIANTI_VENDITA WHERE NVL(IDARTICOLO, 0) > 0 AND NVL(IDCATEGORIA, 0) = 0"
                MyTbl.GetColumn("IDARTICOLO").UseDecodeFiliale = "ARTICOLI.IDARTICOLO"
                MyTbl.GetColumn("IDCATEGORIA").Search = True
                MyTbl.GetColumn("IDARTICOLO").Search = True

                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                'Propagazione MOD_ARTICOLO_VARIANT_EDIT 
                'imposto DeleteBefore ad true poichè non ho nessuna chiave da confrontare
                'nella tabella MOD_ARTICOLO_VARIANT_EDIT
                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("MOD_ARTICOLO_VARIANTI_EDIT", TargetConnection, Me)
                MyTbl.DeleteBefore = True
                MyTbl.GetColumn("IDARTICOLO").UseDecodeFiliale = "ARTICOLI.IDARTICOLO"

                'Ricerco solo per IDARTICOLO perchè l'anagrafica articolo in filiale deve essere aggiornato
                'al centrale,dopo il riavvio sulla centrale è possibile che il center crei
                'chiavi diverse della stessa variante. Es. (centrale)
                '                                           MY_ID   MY_ALIAS   MY_IDARTICOLO MY_ALIAS_ART   MY_SORT 
                '17/06/2009	16:09:11	28202		        0 VERDURA	28201         CARNE VITELLO	1 
                '17/06/2009	16:09:11	28212		        0 VERDURA	28201         CARNE VITELLO	3 
                '17/06/2009	16:09:11	28213	            0 VERDURA	28201         CARNE VITELLO	4 
                '17/06/2009	16:09:11	28203		        0 VERDURA	28201         CARNE VITELLO	2 

                MyTbl.GetColumn("IDARTICOLO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("ARTICOLI_DA_PESARE", TargetConnection, Me)
                ' ARTICOLI_DA_PESARE, ARTICOLI_PROTETTI, ARTICOLI_GIACENZA_NEGATIVA and
                ' ART_VIEW_DIBA_VEN share one shape: DeleteBefore plus a single IDARTICOLO that is
                ' both decoded and searched.
                MyTbl.DeleteBefore = True
                MyTbl.GetColumn("IDARTICOLO").UseDecodeFiliale = "ARTICOLI.IDARTICOLO"
                MyTbl.GetColumn("IDARTICOLO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("ARTICOLI_PROTETTI", TargetConnection, Me)
                MyTbl.DeleteBefore = True
                MyTbl.GetColumn("IDARTICOLO").UseDecodeFiliale = "ARTICOLI.IDARTICOLO"
                MyTbl.GetColumn("IDARTICOLO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("ARTICOLI_GIACENZA_NEGATIVA", TargetConnection, Me)
                MyTbl.DeleteBefore = True
                MyTbl.GetColumn("IDARTICOLO").UseDecodeFiliale = "ARTICOLI.IDARTICOLO"
                MyTbl.GetColumn("IDARTICOLO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("ART_VIEW_DIBA_VEN", TargetConnection, Me)
                MyTbl.DeleteBefore = True
                MyTbl.GetColumn("IDARTICOLO").UseDecodeFiliale = "ARTICOLI.IDARTICOLO"
                MyTbl.GetColumn("IDARTICOLO").Search = True
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("ARTICOLI_ANAGRAFICA", TargetConnection, Me)
                ' The inner join reads only link rows whose article and customer ids both exist in
                ' ARTICOLI and ANAGRAFICA on the source side. The join is against the whole
                ' ANAGRAFICA table, not against the filtered query set on the ANAGRAFICA
                ' descriptor above.
                MyTbl.QueryReadData = "select ARTICOLI_ANAGRAFICA.* FROM ARTICOLI_ANAGRAFICA, ARTICOLI, ANAGRAFICA where " &
                                      "ARTICOLI_ANAGRAFICA.IDARTICOLO = ARTICOLI.IDARTICOLO and ARTICOLI_ANAGRAFICA.IDANAGRAFICA = ANAGRAFICA.IDANAGRAFICA"
                MyTbl.DeleteBefore = True
                MyTbl.GetColumn("IDANAGRAFICA").UseDecodeFiliale = "ANAGRAFICA.IDANAGRAFICA"
                MyTbl.GetColumn("IDARTICOLO").UseDecodeFiliale = "ARTICOLI.IDARTICOLO"

                MyTbl.GetColumn("IDANAGRAFICA").Search = True
                MyTbl.GetColumn("IDARTICOLO").Search = True
                Me.Addtable(MyTbl)

                'FUNZIONI ARTICOLI
                'FUNZIONI_ARTICOLI_CODE
                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("FUNZIONI_ARTICOLI_CODE", TargetConnection, Me)
                ' FUNZIONI_ARTICOLI_CODE is registered before FUNZIONI_ARTICOLI_LINK, and its
                ' IDFUNZIONE is a plain Search key with no decode.
                MyTbl.GetColumn("IDFUNZIONE").Search = True
                Me.Addtable(MyTbl)

                'FUNZIONI_ARTICOLI_LINK
                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("FUNZIONI_ARTICOLI_LINK", TargetConnection, Me)
                ' From here on, FUNZIONI_ARTICOLI_LINK, ARTICOLI_COUPON, FUNZIONI_EXTERNAL_DLL,
                ' ARTICOLI_SCONTRINI_CORTESIA and ANAGRAFICA_IS_FILIALE set DeleteBefore without
                ' marking any Search column. The comment on MOD_ARTICOLO_VARIANTI_EDIT gives the
                ' same setting for a table without a key to compare.
                MyTbl.DeleteBefore = True
                MyTbl.GetColumn("IDARTICOLO").UseDecodeFiliale = "ARTICOLI.IDARTICOLO"
                Me.Addtable(MyTbl)

                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("ARTICOLI_COUPON", TargetConnection, Me)
                MyTbl.DeleteBefore = True
                MyTbl.GetColumn("IDARTICOLO").UseDecodeFiliale = "ARTICOLI.IDARTICOLO"
                Me.Addtable(MyTbl)

                'modalità di pagamento
                Optimizer.Counter += 1
                ' MODPAG_PROVIDERS is registered with no column settings and no DeleteBefore, so
                ' it relies entirely on the descriptor's defaults.
                MyTbl = New clsTable_Prp("MODPAG_PROVIDERS", TargetConnection, Me)
                Me.Addtable(MyTbl)

                'funzioni external DLL
                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("FUNZIONI_EXTERNAL_DLL", TargetConnection, Me)
                ' FUNZIONI_EXTERNAL_DLL sets only DeleteBefore and no column rules.
                MyTbl.DeleteBefore = True
                Me.Addtable(MyTbl)

                'MODELLI SCONTRINI CORTESIA
                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("MODELLI_SCONTRINI_CORTESIA", TargetConnection, Me)
                ' The key sequence here is SEQ_IDCORTESIA, the one name that does not follow the
                ' SEQ_ plus table pattern. The block must stay ahead of
                ' ARTICOLI_SCONTRINI_CORTESIA, which decodes IDCORTESIA against it.
                MyTbl.GetColumn("IDCORTESIA").UseDecodeFiliale = "MODELLI_SCONTRINI_CORTESIA.IDCORTESIA"
                MyTbl.GetColumn("IDCORTESIA").SequenceName = "SEQ_IDCORTESIA"
                MyTbl.GetColumn("DESCR").Search = True
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                ''ARTICOLI SCONTRINI CORTESIA
                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("ARTICOLI_SCONTRINI_CORTESIA", TargetConnection, Me)
                ' Both link columns are decoded, with IDARTICOLO against ARTICOLI and IDCORTESIA
                ' against the table just above. Only DATA_INS is excluded from comparison.
                MyTbl.DeleteBefore = True
                MyTbl.GetColumn("IDARTICOLO").UseDecodeFiliale = "ARTICOLI.IDARTICOLO"
                MyTbl.GetColumn("IDCORTESIA").UseDecodeFiliale = "MODELLI_SCONTRINI_CORTESIA.IDCORTESIA"
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                'anagrafica filiale (solo per il system transfert)
                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("ANAGRAFICA_IS_FILIALE", TargetConnection, Me)
                MyTbl.DeleteBefore = True
                ' IDANAGRAFICA is decoded against ANAGRAFICA, registered well above. Only DATA_INS
                ' is flagged.
                MyTbl.GetColumn("IDANAGRAFICA").UseDecodeFiliale = "ANAGRAFICA.IDANAGRAFICA"
                MyTbl.GetColumn("DATA_INS").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                'immagine modalità di pagamanto
                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("IMMAGINE_MOD_PAG", TargetConnection, Me)
                MyTbl.GetColumn("IDMOD_PAG").Search = True
                MyTbl.GetColumn("IDMOD_PAG").UseDecodeFiliale = "MOD_PAG.IDMOD_PAG"
                ' The IMMAGINE column is marked as a BLOB image and tied to DATA_AGG through
                ' UseThisForUpdate, while DATA_AGG itself is flagged NoCompareForUpdate. The key
                ' IDMOD_PAG is searched and decoded against MOD_PAG.
                MyTbl.GetColumn("IMMAGINE").UseThisForUpdate = "DATA_AGG"
                MyTbl.GetColumn("IMMAGINE").IsBlobImage = True
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                Me.Addtable(MyTbl)

                'immagini valute
                Optimizer.Counter += 1
                MyTbl = New clsTable_Prp("IMMAGINI_VALUTA", TargetConnection, Me)
                ' IMMAGINI_VALUTA uses the same IMMAGINE and DATA_AGG settings as
                ' IMMAGINE_MOD_PAG, keyed by the IDVALUTA and VALORE pair with no decode.
                MyTbl.GetColumn("IDVALUTA").Search = True
                MyTbl.GetColumn("VALORE").Search = True
                MyTbl.GetColumn("IMMAGINE").UseThisForUpdate = "DATA_AGG"
                MyTbl.GetColumn("DATA_AGG").NoCompareForUpdate = True
                MyTbl.GetColumn("IMMAGINE").IsBlobImage = True
                Me.Addtable(MyTbl)

            Catch ex As Exception
                ' Any exception from the schema check, a constructor, GetColumn or Addtable lands
                ' here. It is logged with its message and is not rethrown, so the caller sees only
                ' the Boolean result.
                Optimizer.SendOutput("Errore di inizializzazione tabelle della filiale.", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)

                ' This overrides the True assigned at the start. Tables registered before the
                ' failure remain added to Me.
                Return False
            End Try
        End Function

#End Region

    End Class


End Module
