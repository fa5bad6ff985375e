/*
 * Binds a multi-calendar to the LISTINI_PREZZI rows of one article in one price list, so that
 * calendar edits become SQL on that table. Callers set Connection, IDARTICOLO and IDLISTINO first.
 * Load then builds LISTA_IDPREZZO from a windowed query and matches each row to a validity period
 * that CheckValidita fetched just before. The calendar overrides delete, copy, move and preset
 * rows by their start timestamp, mostly normalised through TRUNC, which asks the database to do
 * the rounding. The delete, copy and move overrides then call Aggiorna. CreateDefaultPrezzo fills
 * the NEW_ fields that CreaPeriodo and Save insert. DuplicateFromInTo and
 * TranslateFromForDaysInThis reset NEW_IDPREZZO to -1, so Save refuses until those fields are
 * filled again.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

using Priradex.Data;

using libMultiCalend;

namespace libMultiCalendLISTINO
{

// ----------------------------------------------------------------------------
    public class clsListinoLinkToCalend : clsMultiCalendItemsLink
    {
        /// <summary>
        /// One row of LISTINI_VALIDITA_ARTICOLI joined with its campaign and state descriptions. In
        /// the id fields, -1 means GetVALIDITA found no row, while CheckIDPREZZO's fallback uses 0
        /// instead.
        /// </summary>
        public class clsItemVALIDITA
        {
            /// <summary>
            /// Bounds of the validity period, read from VIGORE_DAL and VIGORE_AL; both stay
            /// MinValue when nothing matched.
            /// </summary>
            public DateTime DAL = DateTime.MinValue;
            public DateTime AL = DateTime.MinValue;
            public long IDSTATO = -1;
            public long IDMOTIVO_CONGELAMENTO = -1;
            public double AGGIUNTA_PERC_RIBASSO = 0;
            public long IDLISTINO = -1;
            public string NOME = "";
            public double IMPORTO = 0;
            public string DESCRIZIONE_STATO = "";
            public string DESCRIZIONE_LISTINO = "";
            public clsItemVALIDITA(DateTime pDAL,DateTime pAL,long pIDSTATO,long pIDMOTIVO_CONGELAMENTO,double pAGGIUNTA_PERC_RIBASSO,
                                   long pIDLISTINO,string pNOME,double pIMPORTO,
                                   string pDESCRIZIONE_STATO,string pDESCRIZIONE_LISTINO)
            {
                DAL = pDAL;
                AL = pAL;
                IDSTATO = pIDSTATO;
                IDMOTIVO_CONGELAMENTO = pIDMOTIVO_CONGELAMENTO;
                AGGIUNTA_PERC_RIBASSO = pAGGIUNTA_PERC_RIBASSO;
                IDLISTINO = pIDLISTINO;
                NOME = pNOME;
                IMPORTO = pIMPORTO;
                DESCRIZIONE_STATO = pDESCRIZIONE_STATO;
                DESCRIZIONE_LISTINO = pDESCRIZIONE_LISTINO;
            }
        }
        /// <summary>
        /// Holds the article's VAT entry with the latest DECORRENZA, which LoadIVA writes into
        /// ITEM_ARTICOLO_IVA.
        /// </summary>
        public class clsItemIVA
        {
            public DateTime DAL = DateTime.MinValue;
            public double PERCENTUALE = 0;
            public string NOME = "";
            public long IDIVA = 0;
            public string CODICE = "";
        }
        /// <summary>
        /// One price row as the calendar sees it. The *_IDPREZZO pair is the row's own interval,
        /// read from LISTINI_PREZZI. Load copies the *_VALIDITA pair, the state fields and NOME
        /// from the matched validity period.
        /// </summary>
        public class clsItemIdPrezzo
        {
            public DateTime INIZIO_IDPREZZO = DateTime.MinValue;
            /// <summary>
            /// Set to the start of the next row of the same list and article, or to
            /// DateTime.MaxValue for the last row. For example, a row starting on 1 Mar, followed
            /// by one on 1 Jun, runs from 1 Mar to 1 Jun.
            /// </summary>
            public DateTime FINE_IDPREZZO = DateTime.MinValue;
            public DateTime INIZIO_VALIDITA = DateTime.MinValue;
            public DateTime FINE_VALIDITA = DateTime.MinValue;
            public long IDSTATO = 0;
            public long IDMOTIVO_CONGELAMENTO = 0;
            public double AGGIUNTA_PERC_RIBASSO = 0;
            public long IDPREZZO = 0;
            public double IMPORTO = 0;
            public long IDTIPO_DEROGA = 0;
            public string IVATA_RESA = "";
            public long IDUNITA_ATTIVA = 0;
            public string NOME = "";
        }
        public clsItemVALIDITA CLASSI = new clsItemVALIDITA( DateTime.MinValue,DateTime.MinValue,-1,-1,0,-1,"",0,"","");
        /// <summary>
        /// CheckValidita fills this in ascending VIGORE_DAL order, and only CheckIDPREZZO reads it.
        /// Because CheckIDPREZZO returns the first match, this order decides which period wins when
        /// several overlap a price row.
        /// </summary>
        private List<clsItemVALIDITA> LISTA_VALIDITA = new List<clsItemVALIDITA>();
        /// <summary>
        /// Must be assigned before any query method runs. Save uses it outside a try block, so a
        /// null or failing connection there reaches the caller.
        /// </summary>
        public Priradex.Data.IConnection Connection = null;
        public clsItemIVA ITEM_ARTICOLO_IVA = new clsItemIVA();
        public long IDARTICOLO = -1;
        /// <summary>
        /// Load rebuilds this in ascending INIZIO_IDPREZZO order, and GetAllDataList hands it out.
        /// </summary>
        private List<clsItemIdPrezzo> LISTA_IDPREZZO = new List<clsItemIdPrezzo>();
        public long IDLISTINO = -1;
        /// <summary>
        /// A value of -1 means no default price is prepared. Save and PreSetDatesTo refuse to
        /// insert while it is -1, and CreateDefaultPrezzo sets it to 0 or to the latest default
        /// price.
        /// </summary>
        private long NEW_IDPREZZO = -1;
        private long NEW_IDTIPO_DEROGA = -1;
        private string NEW_IVATA_RESA = "";
        /// <summary>
        /// Limits Load's empty-result fallback to one nested reload per outer call, instead of
        /// unbounded recursion.
        /// </summary>
        private bool IN_DEFAULT_LOAD = false;

        public clsListinoLinkToCalend()
        {
        }
        /// <summary>
        /// Returns a new list on each call, so callers can't add or remove entries in
        /// LISTA_IDPREZZO, though the items are the same objects.
        /// </summary>
        public override List<object> GetAllDataList()
        {
            List<object> L = new List<object>();
            foreach(clsItemIdPrezzo I in LISTA_IDPREZZO)
            {
                L.Add(I);
            }
            return L;
        }
        /// <summary>
        /// Reads only the first row, which is the entry with the latest DECORRENZA for the article
        /// in Connection.CurrentAzienda with no sottoconto. With no rows, ITEM_ARTICOLO_IVA keeps
        /// its previous values. Exceptions are swallowed, and fields set before the failing parse
        /// stay set. For example, a NULL IDIVA from the LEFT JOIN makes the first long.Parse throw,
        /// so nothing changes.
        /// </summary>
        public void LoadIVA()
        {
            try
            {
                StringBuilder S = new StringBuilder();
                IRecordSet RS;
                S.Append("SELECT B.IDIVA,B.CODICE,A.DECORRENZA,B.PERCENTUALE,B.NOME FROM RIGHE_ALIQUOTE_ARTICOLI A");
                S.Append(" LEFT JOIN IVA B ON ( B.IDIVA = A.IDIVA )");
                S.Append(" WHERE  A.IDARTICOLO = :pIDARTICOLO");
                S.Append("   AND  A.IDAZIENDA  = :pIDAZIENDA");
                S.Append("   AND  A.IDSOTTOCONTO IS NULL");
                S.Append("   AND  A.IDTIPO_SOTTOCONTO IS NULL");
                S.Append(" ORDER BY A.DECORRENZA DESC");
                clsParameters P = new clsParameters();
                P.Add(":pIDARTICOLO",IDARTICOLO);
                P.Add(":pIDAZIENDA",Connection.CurrentAzienda);
                RS = (IRecordSet) Connection.ExecuteQuery(S.ToString(),P);
                if(!RS.EOF)
                {
                    ITEM_ARTICOLO_IVA.IDIVA = long.Parse(RS.Fields("IDIVA").Value.ToString());
                    ITEM_ARTICOLO_IVA.CODICE = RS.Fields("CODICE").Value.ToString();
                    ITEM_ARTICOLO_IVA.DAL = DateTime.Parse(RS.Fields("DECORRENZA").Value.ToString());
                    ITEM_ARTICOLO_IVA.NOME = RS.Fields("NOME").Value.ToString();
                    ITEM_ARTICOLO_IVA.PERCENTUALE = double.Parse(RS.Fields("PERCENTUALE").Value.ToString());
                }
                RS.Close();
            }
            catch(Exception E)
            {
            }
        }
        /// <summary>
        /// Inserts one row for the current list and article and returns true. It returns false,
        /// without touching the database, while any of the four ids is -1. Unlike the other writers
        /// it has no try block, so database errors reach the caller.
        /// </summary>
        public override bool Save()
        {
            if(NEW_IDPREZZO == -1) {return false;}
            if(NEW_IDTIPO_DEROGA == -1) {return false;}
            if(IDARTICOLO == -1) {return false;}
            if(IDLISTINO == -1) {return false;}
            StringBuilder S = new StringBuilder();
            clsParameters P = new clsParameters();
            S.Append("INSERT INTO LISTINI_PREZZI (");
            S.Append(" IDLISTINO,");
            S.Append(" IDARTICOLO,");
            S.Append(" INIZIO_IDPREZZO,");
            S.Append(" INIZIO_VALIDITA,");
            S.Append(" IDPREZZO,");
            S.Append(" IVATA_RESA,");
            S.Append(" TIPO)");
            S.Append(" VALUES(");
            S.Append(" :pIDLISTINO,");
            S.Append(" :pIDARTICOLO,");
            // INIZIO_IDPREZZO becomes one day before the earliest start still in the future,
            // compared in UTC. For example, with future starts on 10 and 20 May, it is 9 May at
            // the same time of day. With no future row, MIN is NULL and so is the inserted value.
            S.Append(" (SELECT MIN(B.INIZIO_IDPREZZO)");
            S.Append(" FROM LISTINI_PREZZI B");
            S.Append(" WHERE B.INIZIO_IDPREZZO > SYS_EXTRACT_UTC(SYSTIMESTAMP)");
            S.Append(" AND B.IDLISTINO = :pIDLISTINO1");
            S.Append(" AND B.IDARTICOLO = :pIDARTICOLO1 ) - :pINTERVAL, ");
            // INIZIO_VALIDITA is derived the same way, from the earliest future INIZIO_VALIDITA,
            // and doesn't depend on the first subquery.
            S.Append(" (SELECT MIN(B.INIZIO_VALIDITA)");
            S.Append(" FROM LISTINI_PREZZI B");
            S.Append(" WHERE B.INIZIO_VALIDITA > SYS_EXTRACT_UTC(SYSTIMESTAMP)");
            S.Append(" AND B.IDLISTINO = :pIDLISTINO2");
            S.Append(" AND B.IDARTICOLO = :pIDARTICOLO2 ) - :pINTERVAL2,");
            S.Append(" :pIDPREZZO,");
            S.Append(" :pIVATA_RESA,");
            S.Append(" :pTIPO)");
            P.Add(":pIDLISTINO",IDLISTINO);
            P.Add(":pIDARTICOLO",IDARTICOLO);
            P.Add(":pIDLISTINO1",IDLISTINO);
            P.Add(":pIDARTICOLO1",IDARTICOLO);
            P.Add(":pIDLISTINO2",IDLISTINO);
            P.Add(":pIDARTICOLO2",IDARTICOLO);
            P.Add(":pINTERVAL",new TimeSpan(1,0,0,0));
            P.Add(":pINTERVAL2",new TimeSpan(1,0,0,0));
            P.Add(":pIDPREZZO",NEW_IDPREZZO);
            P.Add(":pTIPO",long.Parse("1"));
            P.Add(":pIVATA_RESA",NEW_IVATA_RESA);
            Connection.Execute(S.ToString(),P);
            return  true;
        }
        /// <summary>
        /// Returns the validity period covering pDay. The ordering prefers the latest VIGORE_DAL,
        /// then the latest VIGORE_AL, then the highest IMPORTO, but the IMPORTO passed on is always
        /// 0. With no row, or an error before the first parse, the result has MinValue dates and -1
        /// ids. An error partway through a row keeps the fields already parsed.
        /// </summary>
        public clsItemVALIDITA GetVALIDITA(DateTime pDay)
        {
            DateTime DAL = DateTime.MinValue;
            DateTime AL = DateTime.MinValue;
            long IDSTATO = -1;
            long IDMOTIVO_CONGELAMENTO = -1;
            double AGGIUNTA_PERC_RIBASSO = 0;
            // This local shadows the IDLISTINO field, so the field is left untouched by this
            // method.
            long IDLISTINO = -1;
            string NOME = "";
            string DESCRIZIONE_LISTINO = "";
            string DESCRIZIONE_STATO = "";
            try
            {
                StringBuilder S = new StringBuilder();
                S.Append("SELECT VIGORE_DAL,VIGORE_AL,A.IDSTATO,A.IDMOTIVO_CONGELAMENTO,A.AGGIUNTA_PERC_RIBASSO,A.IDLISTINO,B.NOME,");
                S.Append(" B.DESCRIZIONE DESCRIZIONE_LISTINO,");
                S.Append(" IMPORTO,C.DESCRIZIONE DESCRIZIONE_STATO ");
                S.Append(" FROM LISTINI_VALIDITA_ARTICOLI A");
                S.Append(" LEFT JOIN V_CAMPAGNE B ON ( B.IDCAMPAGNA = A.IDLISTINO )");
                S.Append(" LEFT JOIN T_TIPI_STATO C ON ( C.IDTIPO_STATO = A.IDSTATO )");
                S.Append(" WHERE A.IDARTICOLO = :pIDARTICOLO");
                // Both bounds are inclusive and compare full timestamps. A period whose VIGORE_AL
                // is 31 May 00:00 matches pDay 31 May 00:00 but not 31 May 10:00.
                S.Append(" AND A.VIGORE_DAL <= :pDAY");
                S.Append(" AND A.VIGORE_AL >= :pDAY2");
                S.Append(" ORDER BY VIGORE_DAL DESC,VIGORE_AL DESC,IMPORTO DESC");
                clsParameters P = new clsParameters();
                P.Add(":pIDARTICOLO",IDARTICOLO);
                P.Add(":pDAY",pDay);
                P.Add(":pDAY2",pDay);
                IRecordSet RS = (IRecordSet) Connection.ExecuteQuery(S.ToString(),P);
                if(!RS.EOF)
                {
                    DAL = DateTime.Parse(RS.Fields("VIGORE_DAL").Value.ToString());
                    AL = DateTime.Parse(RS.Fields("VIGORE_AL").Value.ToString());
                    IDSTATO = long.Parse(RS.Fields("IDSTATO").Value.ToString());
                    IDMOTIVO_CONGELAMENTO = long.Parse(RS.Fields("IDMOTIVO_CONGELAMENTO").Value.ToString());
                    AGGIUNTA_PERC_RIBASSO = double.Parse(RS.Fields("AGGIUNTA_PERC_RIBASSO").Value.ToString());
                    IDLISTINO = long.Parse(RS.Fields("IDLISTINO").Value.ToString());
                    NOME = RS.Fields("NOME").Value.ToString();
                    DESCRIZIONE_LISTINO = RS.Fields("DESCRIZIONE_LISTINO").Value.ToString();
                    DESCRIZIONE_STATO = RS.Fields("DESCRIZIONE_STATO").Value.ToString();
                }
                RS.Close();
            }
            catch(Exception E)
            {
            }
            return new clsItemVALIDITA(DAL,AL,IDSTATO,IDMOTIVO_CONGELAMENTO,AGGIUNTA_PERC_RIBASSO,
                                       IDLISTINO,NOME,0,DESCRIZIONE_STATO,DESCRIZIONE_LISTINO);
        }
        /// <summary>
        /// Rebuilds LISTA_VALIDITA with the article's periods, from every list since IDLISTINO
        /// isn't filtered, whose VIGORE_DAL or VIGORE_AL lies inside CAL's visible range, bounds
        /// inclusive. The list is cleared first, so after a failed query Load matches against an
        /// empty list and every price row gets CheckIDPREZZO's fallback.
        /// </summary>
        private void CheckValidita()
        {
            LISTA_VALIDITA.Clear();
            try
            {
                StringBuilder S = new StringBuilder();
                S.Append("SELECT VIGORE_DAL,VIGORE_AL,A.IDSTATO,A.IDMOTIVO_CONGELAMENTO,A.AGGIUNTA_PERC_RIBASSO,A.IDLISTINO,B.NOME,");
                S.Append(" B.DESCRIZIONE DESCRIZIONE_LISTINO,");
                S.Append(" IMPORTO,C.DESCRIZIONE DESCRIZIONE_STATO ");
                S.Append(" FROM LISTINI_VALIDITA_ARTICOLI A");
                S.Append(" LEFT JOIN V_CAMPAGNE B ON ( B.IDCAMPAGNA = A.IDLISTINO )");
                S.Append(" LEFT JOIN T_TIPI_STATO C ON ( C.IDTIPO_STATO = A.IDSTATO )");
                S.Append(" WHERE A.IDARTICOLO = :pIDARTICOLO");
                S.Append(" AND ((VIGORE_DAL BETWEEN :pDAL AND :pAL)");
                S.Append("  OR (VIGORE_AL BETWEEN :pDAL2 AND :pAL2))");
                S.Append(" ORDER BY VIGORE_DAL ASC,VIGORE_AL ASC");
                clsParameters P = new clsParameters();
                P.Add(":pIDARTICOLO",IDARTICOLO);
                P.Add(":pDAL",CAL.VisibleMinDate);
                P.Add(":pAL",CAL.VisibleMaxDate);
                P.Add(":pDAL2",CAL.VisibleMinDate);
                P.Add(":pAL2",CAL.VisibleMaxDate);
                IRecordSet RS = (IRecordSet) Connection.ExecuteQuery(S.ToString(),P);
                // A parse failure on one row ends the loop through the catch, and the periods
                // added before it stay in the list.
                while(!RS.EOF)
                {
                    clsItemVALIDITA I = new clsItemVALIDITA(DateTime.Parse(RS.Fields("VIGORE_DAL").Value.ToString()),
                                      DateTime.Parse(RS.Fields("VIGORE_AL").Value.ToString()),
                                      long.Parse(RS.Fields("IDSTATO").Value.ToString()),
                                      long.Parse(RS.Fields("IDMOTIVO_CONGELAMENTO").Value.ToString()),
                                      double.Parse(RS.Fields("AGGIUNTA_PERC_RIBASSO").Value.ToString()),
                                      long.Parse(RS.Fields("IDLISTINO").Value.ToString()),
                                      RS.Fields("NOME").Value.ToString(),
                                      0,
                                      RS.Fields("DESCRIZIONE_STATO").Value.ToString(),
                                      RS.Fields("DESCRIZIONE_LISTINO").Value.ToString());
                    LISTA_VALIDITA.Add(I);
                    RS.MoveNext();
                }
                RS.Close();
            }
            catch(Exception E)
            {
            }
        }
        /// <summary>
        /// Calls CheckValidita first because each price row takes its validity data from
        /// LISTA_VALIDITA, so that list must be current. Errors are swallowed, and any rows added
        /// before the failure are kept.
        /// </summary>
        public void Load()
        {
            LISTA_IDPREZZO.Clear();
            CheckValidita();
            try
            {
                StringBuilder S = new StringBuilder();
                S.Append("SELECT A.INIZIO_IDPREZZO,A.FINE_IDPREZZO,A.IDPREZZO,A.IVATA_RESA FROM");
                // LEAD runs in the inner query over every row of the list and article, before the
                // outer date filter. This way a row's end is the next row's start even when that
                // next row lies outside the visible range.
                S.Append(" (SELECT LEAD(INIZIO_IDPREZZO) OVER (ORDER BY INIZIO_IDPREZZO) FINE_IDPREZZO,");
                S.Append(" INIZIO_IDPREZZO,IDPREZZO,IVATA_RESA");
                S.Append(" FROM LISTINI_PREZZI WHERE IDARTICOLO = :pIDARTICOLO AND IDLISTINO = :pIDLISTINO");
                S.Append(" ) A WHERE");
                // A row is kept when its end or its start lies in the visible range, or when it
                // spans the whole range. For a visible May, each of these would qualify: 1 Apr→10
                // May, 15 May→open and 1 Jan→1 Aug. A row from 1 Jan→1 Mar would not.
                S.Append(" (FINE_IDPREZZO BETWEEN :pDAL6 AND :pAL7 ");
                S.Append("  OR INIZIO_IDPREZZO BETWEEN :pDAL1 AND :pAL1 ");
                S.Append("  OR ((FINE_IDPREZZO > :pAL3 OR FINE_IDPREZZO IS NULL) AND INIZIO_IDPREZZO < :pDAL4))");
                S.Append(" ORDER BY A.INIZIO_IDPREZZO ASC");
                clsParameters P = new clsParameters();
                P.Add(":pIDARTICOLO",IDARTICOLO);
                P.Add(":pIDLISTINO",IDLISTINO);
                P.Add(":pDAL",CAL.VisibleMinDate);
                P.Add(":pAL",CAL.VisibleMaxDate);
                P.Add(":pDAL1",CAL.VisibleMinDate);
                P.Add(":pAL1",CAL.VisibleMaxDate);
                P.Add(":pAL3",CAL.VisibleMaxDate);
                P.Add(":pDAL4",CAL.VisibleMinDate);
                P.Add(":pDAL6",CAL.VisibleMinDate);
                P.Add(":pAL7",CAL.VisibleMaxDate);
                IRecordSet RS = (IRecordSet) Connection.ExecuteQuery(S.ToString(),P);
                while(!RS.EOF)
                {
                    clsItemIdPrezzo I = new clsItemIdPrezzo();
                    I.INIZIO_IDPREZZO = DateTime.Parse(RS.Fields("INIZIO_IDPREZZO").Value.ToString());
                    // LEAD gives NULL for the last row, which becomes DateTime.MaxValue.
                    // CheckIDPREZZO's comparisons then treat that row as open-ended, and the form
                    // prints no end date for it.
                    I.FINE_IDPREZZO = RS.Fields("FINE_IDPREZZO").Value == DBNull.Value ? DateTime.MaxValue : DateTime.Parse(RS.Fields("FINE_IDPREZZO").Value.ToString());
                    I.IDPREZZO = long.Parse(RS.Fields("IDPREZZO").Value.ToString());
                    I.IVATA_RESA = RS.Fields("IVATA_RESA").Value.ToString();
                    clsItemVALIDITA V;
                    // The matched period supplies the validity dates, state, freeze reason,
                    // discount and NOME. IMPORTO is never set here and stays 0.
                    V =	CheckIDPREZZO(I);
                    I.INIZIO_VALIDITA = V.DAL;
                    I.FINE_VALIDITA = V.AL;
                    I.IDSTATO = V.IDSTATO;
                    I.IDMOTIVO_CONGELAMENTO = V.IDMOTIVO_CONGELAMENTO;
                    I.AGGIUNTA_PERC_RIBASSO = V.AGGIUNTA_PERC_RIBASSO;
                    I.NOME = V.NOME;
                    LISTA_IDPREZZO.Add(I);
                    RS.MoveNext();
                }
                RS.Close();
            }
            catch(Exception E)
            {
            }
            // When nothing was found, CreateDefaultPrezzo prepares the NEW_ fields and Load runs
            // once more with the flag set, so the inner call can't enter this block again. The
            // flag is cleared after that call returns.
            if(LISTA_IDPREZZO.Count == 0 && !IN_DEFAULT_LOAD)
            {
                IN_DEFAULT_LOAD = true;
                CreateDefaultPrezzo();
                Load();
                IN_DEFAULT_LOAD = false;
            }
        }
        /// <summary>
        /// Prepares a default price but doesn't insert it. It takes the row with the latest
        /// INIZIO_IDPREZZO among the article's lists of IDTIPO_LISTINO 0. The fields become 0 and
        /// empty as soon as the query returns, so -1 survives only when the query itself throws. A
        /// later parse error keeps 0 or whatever was parsed before it.
        /// </summary>
        private void CreateDefaultPrezzo()
        {
            NEW_IDPREZZO = -1;
            NEW_IDTIPO_DEROGA = -1;
            NEW_IVATA_RESA = "";
            try
            {
                StringBuilder S = new StringBuilder();
                S.Append("SELECT A.INIZIO_IDPREZZO,A.FINE_IDPREZZO,A.IDPREZZO,A.IDTIPO_DEROGA,A.IVATA_RESA FROM");
                S.Append(" (SELECT LEAD(INIZIO_IDPREZZO) OVER (ORDER BY INIZIO_IDPREZZO) FINE_IDPREZZO,");
                S.Append(" INIZIO_IDPREZZO,IDPREZZO,IDTIPO_DEROGA,IVATA_RESA");
                S.Append(" FROM LISTINI_PREZZI WHERE IDLISTINO IN (SELECT IDLISTINO FROM T_LISTINI_ARTICOLI WHERE IDTIPO_LISTINO = 0 AND IDARTICOLO = :pIDARTICOLO2) AND IDARTICOLO = :pIDARTICOLO) A ORDER");
                S.Append(" BY INIZIO_IDPREZZO DESC");
                clsParameters P = new clsParameters();
                P.Add(":pIDARTICOLO",IDARTICOLO);
                P.Add(":pIDARTICOLO2",IDARTICOLO);
                IRecordSet RS = (IRecordSet) Connection.ExecuteQuery(S.ToString(),P);
                NEW_IDPREZZO = 0;
                NEW_IDTIPO_DEROGA = 0;
                NEW_IVATA_RESA = "";
                if(!RS.EOF)
                {
                    NEW_IDPREZZO = long.Parse(RS.Fields("IDPREZZO").Value.ToString());
                    NEW_IDTIPO_DEROGA = long.Parse(RS.Fields("IDTIPO_DEROGA").Value.ToString());
                    NEW_IVATA_RESA = RS.Fields("IVATA_RESA").Value.ToString();
                }
                RS.Close();
            }
            catch(Exception E)
            {
            }
        }
        /// <summary>
        /// Returns the first period in LISTA_VALIDITA whose start or end lies inside the price
        /// row's interval, bounds inclusive. For example, row 1–31 May matches a period of 20 Apr–5
        /// May through its end. A period that begins before the row and ends after it passes
        /// neither test. With no match, the fallback has MinValue dates and 0 ids rather than -1.
        /// </summary>
        private clsItemVALIDITA CheckIDPREZZO(clsItemIdPrezzo pItem)
        {
            foreach(clsItemVALIDITA V in LISTA_VALIDITA)
            {
                if((V.DAL >= pItem.INIZIO_IDPREZZO  & V.DAL <= pItem.FINE_IDPREZZO)
                    || (V.AL <= pItem.FINE_IDPREZZO & V.AL >= pItem.INIZIO_IDPREZZO))
                    {
                        return V;
                    }
            }
            clsItemVALIDITA V1;
            V1 = new clsItemVALIDITA(DateTime.MinValue,DateTime.MinValue,
                                    0,0,0,0,"",0,"","");
            return V1;
        }

        #region IMultiCalendItemsLink implementation
        /// <summary>
        /// Returns false only when the query succeeds and finds no row of this list and article
        /// starting on or before pDay. Any error, and any non-zero count, gives true.
        /// </summary>
        public override bool CheckDateOverExist(DateTime pDay)
        {
            try
            {
                StringBuilder S = new StringBuilder();
                clsParameters P = new clsParameters();
                S.Append("SELECT COUNT(*) TROVATO FROM LISTINI_PREZZI WHERE IDARTICOLO = :pIDARTICOLO");
                S.Append(" AND INIZIO_IDPREZZO <= :pINIZIO_IDPREZZO");
                S.Append(" AND IDLISTINO = :pIDLISTINO");
                P.Add(":pIDARTICOLO",IDARTICOLO);
                P.Add(":pINIZIO_IDPREZZO",pDay);
                P.Add(":pIDLISTINO",IDLISTINO);
                IRecordSet RS = (IRecordSet) Connection.ExecuteQuery(S.ToString(),P);
                if(!RS.EOF)
                {
                    if(int.Parse(RS.Fields("TROVATO").Value.ToString()) == 0)
                    {
                        return false;
                    }
                }
                RS.Close();
            }
            catch(Exception E)
            {
            }
            return true;
        }
        /// <summary>
        /// Deletes each start in turn, then calls Aggiorna once. It returns true whatever the
        /// deletes did, since EliminaPeriodo swallows its errors.
        /// </summary>
        public override bool DeleteFromInThis(List<DateTime> pDateFrom)
        {
            foreach(DateTime D in pDateFrom)
            {
                EliminaPeriodo(D);
            }
            Aggiorna();
            return true;
        }
        /// <summary>
        /// Does nothing when a loaded row already starts on pDateTo's calendar day, whatever the
        /// time. Otherwise it prepares the default price and inserts a row on that day, but only if
        /// the default query ran. LISTA_IDPREZZO is not reloaded here.
        /// </summary>
        public override void PreSetDatesTo(DateTime pDateTo)
        {
            foreach(clsItemIdPrezzo I in LISTA_IDPREZZO)
            {
                if(I.INIZIO_IDPREZZO.Year == pDateTo.Year
                    && I.INIZIO_IDPREZZO.Month == pDateTo.Month
                    && I.INIZIO_IDPREZZO.Day == pDateTo.Day) {return;}
            }
            NEW_IDPREZZO = -1;
            CreateDefaultPrezzo();
            if(NEW_IDPREZZO != -1) {CreaPeriodo(pDateTo);}
        }
        /// <summary>
        /// Copies every source start onto every target, so 2 sources and 3 targets make 6 copy
        /// attempts. With a single target, a copy is blocked when any row starts within one second
        /// of the target. With several targets, only an exact start match blocks it. NEW_IDPREZZO
        /// ends at -1, so Save refuses until CreateDefaultPrezzo runs again.
        /// </summary>
        public override bool DuplicateFromInTo(List<DateTime> pDateFrom, List<DateTime> pDateTo)
        {
            foreach(DateTime D1 in pDateFrom)
            {
                foreach(DateTime D2 in pDateTo)
                {
                    if(pDateTo.Count == 1)
                    {
                        CopiaPeriodoNew(D1,new TimeSpan(0,0,1),new TimeSpan(0,0,-1),D2);
                    }
                    else
                    {
                        CopiaPeriodoNew(D1,new TimeSpan(0,0,1),new TimeSpan(0,0,0),D2);
                    }
                }
            }
            Aggiorna();
            NEW_IDPREZZO = -1;
            Aggiorna();
            return true;
        }
        /// <summary>
        /// Moves each start by pDays whole days. Forward moves run latest first and backward moves
        /// earliest first, so a row never lands on a start that is still waiting to move. Shifting
        /// starts on the 1st and 2nd by +1 in ascending order would move the 1st onto the 2nd, and
        /// the next update would then move both rows.
        /// </summary>
        public override bool TranslateFromForDaysInThis(List<DateTime> pDateFrom, int pDays)
        {
            TimeSpan T;
            T = new TimeSpan(pDays,0,0,0);
            foreach(DateTime D in (pDays > 0 ? pDateFrom.OrderByDescending(x => x) : pDateFrom.OrderBy(x => x)))
            {
                MuoviPeriodo(D,T);
            }
            NEW_IDPREZZO = -1;
            Aggiorna();
            return true;
        }

        #endregion
        /// <summary>
        /// Deletes the row whose start equals pDataDa after TRUNC, with an exact match. It returns
        /// true even when the statement fails.
        /// </summary>
        private bool EliminaPeriodo(DateTime pDataDa)
        {
            try
            {
                StringBuilder S = new StringBuilder();
                S.Append("DELETE FROM LISTINI_PREZZI"
                    +" WHERE IDLISTINO = :pIDLISTINO"
                    +" AND IDARTICOLO = :pIDARTICOLO"
                    +" AND INIZIO_IDPREZZO = :pINIZIO_IDPREZZO");
                clsParameters P = new clsParameters();
                P.Add(":pIDLISTINO",IDLISTINO);
                P.Add(":pIDARTICOLO",IDARTICOLO);
                P.Add(":pINIZIO_IDPREZZO",TRUNC(pDataDa,new TimeSpan(0)));
                Connection.Execute(S.ToString(),P);
            }
            catch(Exception E)
            {
            }
            return true;
        }
        /// <summary>
        /// Shifts both start columns by the same interval. pDataDa is bound as given rather than
        /// through TRUNC, so it matches only a stored start that is exactly equal.
        /// </summary>
        private bool MuoviPeriodo(DateTime pDataDa,TimeSpan pDays)
        {
            try
            {
                StringBuilder S = new StringBuilder();
                S.Append("UPDATE LISTINI_PREZZI SET"
                    +" INIZIO_IDPREZZO = INIZIO_IDPREZZO + :pDays,"
                    +" INIZIO_VALIDITA = INIZIO_VALIDITA + :pDays2"
                    +" WHERE IDLISTINO = :pIDLISTINO"
                    +" AND IDARTICOLO = :pIDARTICOLO"
                    +" AND INIZIO_IDPREZZO = :pINIZIO_IDPREZZO");
                clsParameters P = new clsParameters();
                P.Add(":pIDLISTINO",IDLISTINO);
                P.Add(":pIDARTICOLO",IDARTICOLO);
                P.Add(":pDays",pDays);
                P.Add(":pDays2",pDays);
                P.Add(":pINIZIO_IDPREZZO",pDataDa);
                Connection.Execute(S.ToString(),P);
            }
            catch(Exception E)
            {
            }
            return true;
        }
        /// <summary>
        /// Inserts a copy of the row starting at TRUNC(pDateIn), placed at TRUNC(pDateTo) and
        /// keeping the source's price, deroga and IVATA_RESA. The insert is skipped when a row of
        /// the same list and article already starts between TRUNC(pDateTo)+pDeltaDaSotto and
        /// TRUNC(pDateTo)-pDeltaDaSotto.
        /// </summary>
        private bool CopiaPeriodoNew(DateTime pDateIn,TimeSpan pDeltaDaSopra,TimeSpan pDeltaDaSotto,DateTime pDateTo)
        {
            try
            {
                StringBuilder S = new StringBuilder();
                S.Append("INSERT INTO LISTINI_PREZZI (");
                S.Append(" IDLISTINO,");
                S.Append(" IDARTICOLO,");
                S.Append(" INIZIO_IDPREZZO,");
                S.Append(" INIZIO_VALIDITA,");
                S.Append(" IDPREZZO,");
                S.Append(" IDTIPO_DEROGA,");
                S.Append(" IVATA_RESA,");
                S.Append(" TIPO)");
                S.Append(" SELECT");
                S.Append(" IDLISTINO,");
                S.Append(" IDARTICOLO,");
                // Since the WHERE fixes INIZIO_IDPREZZO at TRUNC(pDateIn), this evaluates to
                // TRUNC(pDateTo). For example, copying 3 May 00:00 to 10 May gives 10 May 00:00.
                S.Append(" :pDateTo - (:pDateIn - INIZIO_IDPREZZO),");
                // INIZIO_VALIDITA keeps its offset from the source, shifted by the untruncated
                // pDateTo - pDateIn. A validity start of 4 May, copied from 3 May to 10 May,
                // becomes 11 May.
                S.Append(" :pDateTo2 - (:pDateIn2 - INIZIO_VALIDITA),");
                S.Append(" IDPREZZO,");
                S.Append(" IDTIPO_DEROGA,");
                S.Append(" IVATA_RESA,");
                S.Append(" TIPO");
                S.Append(" FROM LISTINI_PREZZI");
                S.Append(" WHERE IDLISTINO = :pIDLISTINO");
                S.Append(" AND IDARTICOLO = :pIDARTICOLO");
                S.Append(" AND INIZIO_IDPREZZO = :pINIZIO_IDPREZZO");
                S.Append(" AND NOT EXISTS");
                S.Append(" (SELECT 1 FROM LISTINI_PREZZI A WHERE A.IDLISTINO = :pIDLISTINO2");
                S.Append(" AND A.IDARTICOLO = :pIDARTICOLO2");
                // A pDeltaDaSotto of -1 second gives the range target-1s to target+1s, and 0
                // collapses it to the target itself. A positive delta would make the lower bound
                // exceed the upper, so nothing would ever block the copy.
                S.Append(" AND A.INIZIO_IDPREZZO BETWEEN :pINIZIO_IDPREZZO2 + :pDeltaDaSotto");
                S.Append(" AND :pINIZIO_IDPREZZO3 - :pDeltaDaSotto2)");
                clsParameters P = new clsParameters();
                P.Add(":pIDLISTINO",IDLISTINO);
                P.Add(":pIDARTICOLO",IDARTICOLO);
                P.Add(":pDateTo",TRUNC(pDateTo,new TimeSpan(0)));
                P.Add(":pDateTo2",pDateTo);
                P.Add(":pDateIn",TRUNC(pDateIn,new TimeSpan(0)));
                P.Add(":pDateIn2",pDateIn);
                P.Add(":pINIZIO_IDPREZZO",TRUNC(pDateIn,new TimeSpan(0)));
                P.Add(":pIDLISTINO2",IDLISTINO);
                P.Add(":pIDARTICOLO2",IDARTICOLO);
                P.Add(":pINIZIO_IDPREZZO2",TRUNC(pDateTo,new TimeSpan(0)));
                P.Add(":pDeltaDaSotto",pDeltaDaSotto);
                P.Add(":pINIZIO_IDPREZZO3",TRUNC(pDateTo,new TimeSpan(0)));
                P.Add(":pDeltaDaSotto2",pDeltaDaSotto);
                Connection.Execute(S.ToString(),P);
            }
            catch(Exception E)
            {
            }
            return true;
        }
        /// <summary>
        /// Inserts a row that starts, and is valid from, pDateTo after TRUNC. It uses the prepared
        /// NEW_IDPREZZO and NEW_IVATA_RESA with TIPO 1. Errors are swallowed and true is returned.
        /// </summary>
        private bool CreaPeriodo(DateTime pDateTo)
        {
            try
            {
                StringBuilder S = new StringBuilder();
                S.Append("INSERT INTO LISTINI_PREZZI (");
                S.Append(" IDLISTINO,");
                S.Append(" IDARTICOLO,");
                S.Append(" INIZIO_IDPREZZO,");
                S.Append(" INIZIO_VALIDITA,");
                S.Append(" IDPREZZO,");
                S.Append(" IVATA_RESA,");
                S.Append(" TIPO)");
                S.Append(" VALUES(");
                S.Append(" :pIDLISTINO,");
                S.Append(" :pIDARTICOLO,");
                S.Append(" :pINIZIO_IDPREZZO,");
                S.Append(" :pINIZIO_VALIDITA,");
                S.Append(" :pIDPREZZO,");
                S.Append(" :pIVATA_RESA,");
                S.Append(" :pTIPO)");
                clsParameters P = new clsParameters();
                P.Add(":pIDLISTINO",IDLISTINO);
                P.Add(":pIDARTICOLO",IDARTICOLO);
                P.Add(":pINIZIO_IDPREZZO",TRUNC(pDateTo,new TimeSpan(0)));
                P.Add(":pINIZIO_VALIDITA",TRUNC(pDateTo,new TimeSpan(0)));
                P.Add(":pIDPREZZO",NEW_IDPREZZO);
                P.Add(":pIVATA_RESA",NEW_IVATA_RESA);
                P.Add(":pTIPO",long.Parse("1"));
                Connection.Execute(S.ToString(),P);
            }
            catch(Exception E)
            {
            }
            return true;
        }
        /// <summary>
        /// Has the database apply Oracle's TRUNC with the 'SS' format to pDate and then add pDays,
        /// so each call costs one round trip. The value comes back through its string form and
        /// DateTime.Parse. It returns DateTime.MinValue when no row comes back or any error occurs.
        /// </summary>
        private DateTime TRUNC(DateTime pDate,TimeSpan pDays)
        {
            try
            {
                StringBuilder S = new StringBuilder();
                clsParameters P = new clsParameters();
                S.Append("SELECT TRUNC(CAST(:pDATE AS TIMESTAMP),'SS') + CAST(:pDays AS INTERVAL DAY TO SECOND) TODAY FROM DUAL");
                P.Add(":pDATE",pDate);
                P.Add(":pDays",pDays);
                IRecordSet RS = (IRecordSet) Connection.ExecuteQuery(S.ToString(),P);
                DateTime D = DateTime.MinValue;
                if(!RS.EOF)
                {
                    D = DateTime.Parse(RS.Fields("TODAY").Value.ToString());
                }
                RS.Close();
                return D;
            }
            catch(Exception E)
            {
            }
            return DateTime.MinValue;
        }
    }
// ----------------------------------------------------------------------------
}
