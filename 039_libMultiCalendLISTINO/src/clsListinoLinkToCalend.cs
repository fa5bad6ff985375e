/*
 * Adapts one article's price list to a multi-day calendar. It implements iMultiCalendItemsLink
 * over ListaPrezzi, a list of dated price periods (clsItemIdPrezzo) that the calendar reads
 * through GetValue, GetAllDataList and the period callbacks. Load fills ListaPrezzi, the VAT list
 * and the date bounds, either from an in-memory article (Articolo) or from the LISTINO and IVA
 * tables, and raises DataChanged. SetValue asks for a VAT rate (once) and a price, then folds each
 * selected period into ListaPrezzi through GetIntersezioni, which flags overlapped rows with
 * IDSTATO 1 and appends merged new rows with IDPREZZO 0. Save writes those flags and new rows
 * back, so the expected order is Load, SetValue as often as needed, then Save.
 */
using libMultiCalend;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Collections;
using System.Data;
using System.Drawing;
using Priradex.Data;
using ClassiArticolo;
using System.Windows.Forms;

namespace libMultiCalendLISTINO
{
    /// <summary>
    /// Item link for one price list (IDLISTINO) of one article. Within ListaPrezzi, IDSTATO 0 marks
    /// a live period and 1 a period flagged for removal, while IDPREZZO 0 marks a period not yet
    /// stored and a positive IDPREZZO a stored row. Save decides what to write from exactly these
    /// two fields.
    /// </summary>
    public class clsListinoLinkToCalend : iMultiCalendItemsLink
    {
        /// <summary>
        /// Needed by both branches of Load, by LoadIVA and by Save; a null value makes their first
        /// query throw.
        /// </summary>
        public IConnection Connection = null;
        /// <summary>
        /// Read only by the database branch of Save when IDLISTINO is 0, to find or create the
        /// article's LISTINI_ARTICOLI row.
        /// </summary>
        public long IDARTICOLO = 0;
        /// <summary>
        /// Price list whose rows are loaded and saved. With 0 and no Articolo, Load returns false,
        /// while Save looks up or creates a list and stores its id here, restoring the previous
        /// value if the transaction rolls back.
        /// </summary>
        public long IDLISTINO = 0;
        /// <summary>
        /// When set, Load and Save work on this article's in-memory price lists instead of the
        /// LISTINO table.
        /// </summary>
        public ClassiArticolo.ClassiArticoli.clsArticolo Articolo = null;

        /// <summary>
        /// Raised with a clsMultiCalendItemsLinkEventArgs carrying this link, after Load has read
        /// rows and after SetValue has changed ListaPrezzi.
        /// </summary>
        public event EventHandler DataChanged;

        /// <summary>
        /// One VAT rate as read from the IVA table; ScorporoIva and CalcImponibile use the
        /// truncated ARROTONDAMENTO as a count of decimal places.
        /// </summary>
        public class clsItemIVA
        {
            public long IDIVA = 0;
            public decimal PERC = 0;
            public decimal ARROTONDAMENTO = 0;
            public string DESCR = "";

            public clsItemIVA()
            {
            }

            public clsItemIVA(long nIDIVA, decimal nPERC, decimal nARROTONDAMENTO, string cDESCR)
            {
                this.IDIVA = nIDIVA;
                this.PERC = nPERC;
                this.ARROTONDAMENTO = nARROTONDAMENTO;
                this.DESCR = cDESCR;
            }
        }

        /// <summary>
        /// One dated price period. An end of DateTime.MaxValue is an open period everywhere, and
        /// FindDataRow also treats an end of MinValue as open.
        /// </summary>
        public class clsItemIdPrezzo
        {
            public long IDSTATO = 0;
            public long IDPREZZO = 0;
            public long IDLISTINO = 0;
            
            public DateTime INIZIO_IDPREZZO = DateTime.MinValue;
            public DateTime FINE_IDPREZZO = DateTime.MinValue;
            public decimal PERC_IVA = 0;
            public decimal IMPORTO = 0;
            
            private object oVALUE = null;

            public clsItemIdPrezzo()
            {
            }

            /// <summary>
            /// Assigning through the VALUE property keeps IMPORTO in step with parVALUE; IDLISTINO
            /// and PERC_IVA keep their defaults of 0.
            /// </summary>
            public clsItemIdPrezzo(long nIDPREZZO, long nIDSTATO, DateTime dINIZIO_IDPREZZO, DateTime dFINE_IDPREZZO, object parVALUE)
            {
                this.IDPREZZO = nIDPREZZO;
                this.IDSTATO = nIDSTATO;
                this.INIZIO_IDPREZZO = dINIZIO_IDPREZZO;
                this.FINE_IDPREZZO = dFINE_IDPREZZO;
                this.VALUE = parVALUE;
            }

            /// <summary>
            /// The price, or null for no price. The setter unboxes a non-null value into IMPORTO,
            /// so it must hold a boxed decimal or an InvalidCastException is thrown; setting null
            /// leaves IMPORTO at its previous amount.
            /// </summary>
            public object VALUE
            {
                get
                {
                    return this.oVALUE;
                }
                set
                {
                    this.oVALUE = value;
                    if (this.oVALUE != null)
                        this.IMPORTO = (decimal)this.oVALUE;
                }
            }

            /// <summary>
            /// Debug text: IDPREZZO 12, IDSTATO 0, a period from 1 March to 31 March and an IMPORTO
            /// of 10 give "12_0 01-03 31-03 10". Years are not shown, and a null VALUE prints NULL
            /// instead of the amount.
            /// </summary>
            public override string ToString()
            {
                string cString = this.IDPREZZO.ToString() + "_" + this.IDSTATO.ToString() + " " + this.INIZIO_IDPREZZO.Day.ToString("00") + "-" + this.INIZIO_IDPREZZO.Month.ToString("00") + " " + this.FINE_IDPREZZO.Day.ToString("00") + "-" + this.FINE_IDPREZZO.Month.ToString("00");
                if (this.oVALUE == null)
                {
                    cString += " NULL";
                }
                else
                {
                    cString += " " + this.IMPORTO.ToString();
                }
                return cString;
            }
        }
        /// <summary>
        /// VAT rate applied to new rows on Save. Load picks it from the rows' IDIVA; otherwise
        /// SetValue asks for it once and keeps it until the next Load.
        /// </summary>
        private clsItemIVA oIVA = null;
        /// <summary>
        /// Rates offered by frmGetIva, in IVA table order by IDIVA; Load replaces the list, LoadIVA
        /// appends to it.
        /// </summary>
        private List<clsItemIVA> oListaIVA = new List<clsItemIVA>();

        /// <summary>
        /// Calendar bounds: MinValue and MaxValue until Load replaces them with the server's
        /// current date and that date plus 10000 days.
        /// </summary>
        private DateTime dMin = DateTime.MinValue;
        private DateTime dMax = DateTime.MaxValue;
        /// <summary>
        /// Periods the calendar shows. SetValue replaces the whole list with the result of
        /// GetIntersezioni, and Save writes it out.
        /// </summary>
        public List<clsItemIdPrezzo> ListaPrezzi = new List<clsItemIdPrezzo>();

        
        public clsListinoLinkToCalend()
        {
        }

        public DateTime MinDate()
        {
            return this.dMin;
        }
        public DateTime MaxDate()
        {
            return this.dMax;
        }

        /// <summary>
        /// Returns the first live period in list order whose start is on or before dDate and whose
        /// end is on or after it, or unset (MinValue). Only dates are compared, so times are
        /// ignored. Flagged periods are skipped, so a day that was rewritten resolves to its new
        /// row. Returns null when no period covers the day.
        /// </summary>
        clsItemIdPrezzo FindDataRow(DateTime dDate)
        {
            clsItemIdPrezzo oReturnData = null;

            foreach (clsItemIdPrezzo oTemp in ListaPrezzi)
            {
                if (oTemp.IDSTATO == 0)
                {
                    if (dDate.Date >= oTemp.INIZIO_IDPREZZO.Date)
                    {
                        if (oTemp.FINE_IDPREZZO.Date == DateTime.MinValue.Date || dDate.Date <= oTemp.FINE_IDPREZZO.Date)
                        {
                            oReturnData = oTemp;
                            break;
                        }
                    }
                }
            }
            return oReturnData;
        }
        /// <summary>
        /// Text shown for a day: the period's IMPORTO formatted as "#,##0.00 €" in the current
        /// culture. For example, 1234.5 gives "1,234.50 €" under an English culture. Returns null
        /// when no live period covers the day or its VALUE is null, and an empty string when
        /// formatting throws.
        /// </summary>
        public string GetValue(DateTime dDate)
        {
            string cString = null;
            try
            {
                clsItemIdPrezzo oData = FindDataRow(dDate);
                if (oData != null)
                {
                    if (oData.VALUE != null)
                    {
                        cString = decimal.Parse(oData.IMPORTO.ToString()).ToString("#,##0.00") + " €";
                    }
                }
            }
            catch (Exception Err)
            {
                cString = "";
            }

            return cString;
        }

        /// <summary>
        /// Every item is reported as ENTRAMBI, whatever objData holds.
        /// </summary>
        public defTipoEnabled CheckItemsEnabled(object objData)
        {
            return defTipoEnabled.ENTRAMBI;
        }

        public void TodoOnOldItemWhenIntersec(object objBase)
        {
        }

        /// <summary>
        /// Asks for a VAT rate if none is set, then for one price, and applies that price to every
        /// selected period in turn. Each period is merged into the list produced by the previous
        /// one, so later periods see earlier changes. Cancelling either dialog leaves ListaPrezzi
        /// untouched. An exception during merging is swallowed, and ListaPrezzi stays as it was
        /// after the last completed period.
        /// </summary>
        public void SetValue(List<clsSegment> oPeriods)
        {
            bool lContinue = (oIVA != null);

            if (this.oIVA == null)
            {
                frmGetIva oFrmIva = new frmGetIva(oListaIVA);
                oFrmIva.TopMost = !System.Diagnostics.Debugger.IsAttached;
                // Any result but OK, including Abort from the exit button, stops here with oIVA
                // still null, so the next call asks again.
                lContinue = oFrmIva.ShowDialog() == DialogResult.OK;
                if (lContinue)
                {
                    oIVA = oFrmIva.oIvaSelected;
                }

                oFrmIva.Close();
                oFrmIva.Dispose();
            }

            if (lContinue)
            {
                lContinue = false;
                try
                {
                    object oValue = null;
                    frmSetValue oFrmSetValue = new frmSetValue();
                    oFrmSetValue.TopMost = !System.Diagnostics.Debugger.IsAttached;
                    if (oFrmSetValue.ShowDialog() == DialogResult.OK)
                    {
                        // Either a decimal price or null; GetIntersezioni turns a null price into
                        // days without a new row.
                        oValue = oFrmSetValue.Value;
                        lContinue = true;
                    }
                    oFrmSetValue.Close();
                    oFrmSetValue.Dispose();

                    if (lContinue)
                    {
                        bool lAnyChanged = false;
                        foreach (clsSegment oTemp in oPeriods)
                        {
                            bool lSingleChanged = false;

                            // oTemp.Start and oTemp.Stop become the new segment's first and last
                            // day.
                            this.ListaPrezzi = this.GetIntersezioni(oTemp.Start, oTemp.Stop, oValue, out lSingleChanged);
                            lAnyChanged |= lSingleChanged;
                        }

                        // Listeners are notified once, after all periods are merged.
                        if (lAnyChanged)
                        {
                            this.RaiseDataChanged();
                        }
                    }
                }
                catch (Exception Err)
                {

                }
            }

        }

        /// <summary>
        /// Returns a new list holding the same item objects: reordering it does not affect
        /// ListaPrezzi, but editing an item does.
        /// </summary>
        public List<object> GetAllDataList()
        {
            List<object> oReturnList = new List<object>();
            foreach (clsItemIdPrezzo oData in this.ListaPrezzi)
            {
                oReturnList.Add(oData);
            }

            return oReturnList;
        }

        /// <summary>
        /// Every item is treated as old.
        /// </summary>
        public bool CheckItemIsOld(object objBase)
        {
            return true;
        }

        /// <summary>
        /// Merges one new segment [dStart, dStop] with value oValue into ListaPrezzi and returns
        /// the replacement list without assigning it. It cuts the new segment against each live row
        /// and flags the rows it touches. It then sorts the resulting pieces by start and joins
        /// adjacent equal ones, adds them after the old rows, and sorts everything by start.
        /// Finally it drops unstored pieces that have no value and joins adjacent equal entries
        /// again. lChanged reports whether anything was flagged or added.
        /// </summary>
        private List<clsItemIdPrezzo> GetIntersezioni(DateTime dStart, DateTime dStop, object oValue, out bool lChanged)
        {
            lChanged = false;
            List<clsItemIdPrezzo> oRetList = new List<clsItemIdPrezzo>();
            List<clsItemIdPrezzo> oRetListSave = new List<clsItemIdPrezzo>();
            // Old rows still to process, in ListaPrezzi order.
            Queue cQueueListToCheck = new Queue();
            // Pieces of the new segment still to place. It starts with the whole segment as an
            // unstored live row (IDPREZZO 0, IDSTATO 0).
            Queue cQueueNuoviSegmenti = new Queue();

            foreach (clsItemIdPrezzo oTemp in this.ListaPrezzi)
            {
                cQueueListToCheck.Enqueue(oTemp);
            }
            cQueueNuoviSegmenti.Enqueue(new clsItemIdPrezzo(0, 0, dStart, dStop, oValue));

            while (cQueueListToCheck.Count > 0)
            {
                clsItemIdPrezzo oListItem = (clsItemIdPrezzo)cQueueListToCheck.Dequeue();
                // Rows already flagged for removal pass through unchanged.
                if (oListItem.IDSTATO == 0)
                {
                    bool lHasIntersec = false;
                    Queue cRestoSegment = new Queue();
                    //una volta fatta l'intersezione con tutti i nuovi segmenti aggiungo il resto
                    while (cQueueNuoviSegmenti.Count > 0)
                    {
                        clsItemIdPrezzo oNuovoSegmento = (clsItemIdPrezzo)cQueueNuoviSegmenti.Dequeue();

                        // Pieces that do not touch oListItem are set aside in cRestoSegment. The
                        // first piece that does is replaced, at the back of the queue, by what
                        // clsMultiCalend.GetIntersezione returns for it, and the scan stops there,
                        // so each old row is cut against at most one piece.
                        List<clsItemIdPrezzo> oIntersec = this.GetIntersezione(oListItem, oNuovoSegmento);
                        //se non ci sono intersezioni vado avanti
                        if (oIntersec.Count > 0)
                        {
                            //una volta trovata aggiungo gli elmenti che non si intersecano
                            lHasIntersec = true;
                            foreach (clsItemIdPrezzo oNewInters in oIntersec)
                            {
                                cQueueNuoviSegmenti.Enqueue(oNewInters);
                            }
                            break;
                        }
                        else
                        {
                            cRestoSegment.Enqueue(oNuovoSegmento);
                        }
                    }
                    // Set-aside pieces rejoin the queue behind the replacements, so no piece is
                    // lost.
                    while (cRestoSegment.Count > 0)
                    {
                        clsItemIdPrezzo oNuovoSegmento = (clsItemIdPrezzo)cRestoSegment.Dequeue();
                        cQueueNuoviSegmenti.Enqueue(oNuovoSegmento);
                    }

                    //se avevo trovato un intersezione e i segmenti che risultano sono tutti diversi allora
                    //anche oListItem deve essere modificato, quindi lo segno come da rimuovere
                    if (lHasIntersec)
                    {
                        // The old row is flagged in place, on the same object ListaPrezzi holds.
                        // It is still kept in the result so Save can write the removal.
                        oListItem.IDSTATO = 1;
                        lChanged = true;
                    }
                    oRetList.Add(oListItem);
                }
                else
                {
                    oRetList.Add(oListItem);
                }
            }

            //aggiungo i nuovi segmenti
            List<clsItemIdPrezzo> oReturnListaOrdinata = new List<clsItemIdPrezzo>();

            // Each dequeued piece is put back or replaced by at least one piece, so this queue
            // never empties and lChanged is always true on return.
            while (cQueueNuoviSegmenti.Count > 0)
            {
                lChanged = true;
                oReturnListaOrdinata.Add((clsItemIdPrezzo)cQueueNuoviSegmenti.Dequeue());
            }

            //ordino oReturnListaOrdinata per data piu vecchia

            List<clsItemIdPrezzo> oDataOrdinata = new List<clsItemIdPrezzo>();
            // Receives the pieces after adjacent equal ones are joined; these become the new rows.
            List<clsItemIdPrezzo> oListaSum = new List<clsItemIdPrezzo>();
            clsItemIdPrezzo oDataRifPrec = null;
            // Selection sort by start date: each pass picks the earliest piece not yet in
            // oDataOrdinata, and on equal starts the piece met first wins.
            foreach (clsItemIdPrezzo oTemp in oReturnListaOrdinata)
            {
                //cerco il primo date bound piu vecchio
                clsItemIdPrezzo oMinDate = null;
                foreach (clsItemIdPrezzo oTemp2 in oReturnListaOrdinata)
                {
                    if (!oDataOrdinata.Contains(oTemp2))
                    {
                        if (oMinDate == null)
                        {
                            oMinDate = oTemp2;
                        }
                        else
                        {
                            if (oTemp2.INIZIO_IDPREZZO < oMinDate.INIZIO_IDPREZZO)
                            {
                                oMinDate = oTemp2;
                            }
                        }
                    }
                }
                if (oMinDate == null)
                {
                    break;
                }
                oDataOrdinata.Add(oMinDate);

                //ora creo una lista ordinata per data andando a riunire i blocchi da solo, questo perche se disegno un segmento che interseca piu segmenti
                //magari devo riunirli da solo perche nuovo segmento non aveva nessuna uninione di segmenti disegnati, ma anche se i precedenti segmenti
                //erano disgiunti ora il nuovo segmento li unisce
                if (oDataRifPrec == null)
                {
                    // Pieces are copied, so extending an end date below never touches the objects
                    // GetIntersezione returned. The copy keeps IDPREZZO, IDSTATO, the dates and
                    // VALUE, and therefore IMPORTO.
                    oDataRifPrec = new clsItemIdPrezzo(oMinDate.IDPREZZO, oMinDate.IDSTATO, oMinDate.INIZIO_IDPREZZO, oMinDate.FINE_IDPREZZO, oMinDate.VALUE);
                    oListaSum.Add(oDataRifPrec);
                }
                else
                {
                    // Adjacent means the earlier end plus one day equals the later start exactly,
                    // times included. Two adjacent pieces that are both null, or whose boxed
                    // decimals are equal (5.0 equals 5), become one: 1–10 March at 5 and 11–20
                    // March at 5 give 1–20 March at 5. Any other pair starts a new piece.
                    if (oDataRifPrec.FINE_IDPREZZO.AddDays(1) == oMinDate.INIZIO_IDPREZZO)
                    {
                        if (oDataRifPrec.VALUE == null && oMinDate.VALUE == null)
                        {
                            //se sono NULL allora sono uguali e aggiorno
                            oDataRifPrec.FINE_IDPREZZO = oMinDate.FINE_IDPREZZO;
                        }
                        else
                        {
                            if (oDataRifPrec.VALUE != null && oMinDate.VALUE != null)
                            {
                                if (oDataRifPrec.VALUE.Equals(oMinDate.VALUE))
                                {
                                    oDataRifPrec.FINE_IDPREZZO = oMinDate.FINE_IDPREZZO;
                                }
                                else
                                {
                                    oDataRifPrec = new clsItemIdPrezzo(oMinDate.IDPREZZO, oMinDate.IDSTATO, oMinDate.INIZIO_IDPREZZO, oMinDate.FINE_IDPREZZO, oMinDate.VALUE);
                                    oListaSum.Add(oDataRifPrec);
                                }
                            }
                            else
                            {
                                oDataRifPrec = new clsItemIdPrezzo(oMinDate.IDPREZZO, oMinDate.IDSTATO, oMinDate.INIZIO_IDPREZZO, oMinDate.FINE_IDPREZZO, oMinDate.VALUE);
                                oListaSum.Add(oDataRifPrec);
                            }
                        }
                    }
                    else
                    {
                        //se non sono adiacenti aggiungo
                        oDataRifPrec = new clsItemIdPrezzo(oMinDate.IDPREZZO, oMinDate.IDSTATO, oMinDate.INIZIO_IDPREZZO, oMinDate.FINE_IDPREZZO, oMinDate.VALUE);
                        oListaSum.Add(oDataRifPrec);
                    }
                }
            }

            // Joined pieces are added after the old rows, flagged rows included.
            foreach (clsItemIdPrezzo oTemp in oListaSum)
            {
                oRetList.Add(oTemp);
            }

            //ora ordino un ultima volta per data con la somma dei blocchi
            List<clsItemIdPrezzo> oSommaOrdinata = new List<clsItemIdPrezzo>();
            // Second selection sort, over old rows and new pieces together. On equal start dates,
            // a stored row (IDPREZZO > 0) replaces an unstored current pick, so stored rows come
            // first.
            foreach (clsItemIdPrezzo oTemp in oRetList)
            {
                //cerco il primo date bound piu vecchio
                clsItemIdPrezzo oMinDate = null;
                foreach (clsItemIdPrezzo oTemp2 in oRetList)
                {
                    if (!oSommaOrdinata.Contains(oTemp2))
                    {
                        if (oMinDate == null)
                        {
                            oMinDate = oTemp2;
                        }
                        else
                        {
                            if (oTemp2.INIZIO_IDPREZZO < oMinDate.INIZIO_IDPREZZO)
                            {
                                oMinDate = oTemp2;
                            }
                            else
                            {
                                //se hanno stessa data devono essere uno nuovo e l'altro no
                                if (oTemp2.INIZIO_IDPREZZO == oMinDate.INIZIO_IDPREZZO)
                                {
                                    if (oTemp2.IDPREZZO > 0 && oMinDate.IDPREZZO == 0)
                                    {
                                        oMinDate = oTemp2;
                                    }
                                }
                            }
                        }
                    }
                }
                if (oMinDate == null)
                {
                    break;
                }
                oSommaOrdinata.Add(oMinDate);
            }


            // Entries that survive the filter below, still in start order.
            List<clsItemIdPrezzo> oListaRimonde = new List<clsItemIdPrezzo>();
            foreach (clsItemIdPrezzo oSum in oSommaOrdinata)
            {
                //aggiungo solo se legate a db altrimenti se nulle
                //quindi aggiungo solo quelle con valori non nulli
                if (oSum.IDPREZZO > 0 || (oSum.IDSTATO == 0 && oSum.VALUE != null))
                {
                    oListaRimonde.Add(oSum);
                }
            }

            //fondo quelli simili
            try
            {
                clsItemIdPrezzo oPrec = null;
                foreach (clsItemIdPrezzo oSum in oListaRimonde)
                {
                    if (oPrec == null)
                    {
                        oPrec = oSum;
                        oRetListSave.Add(oPrec);
                    }
                    else
                    {
                        // Joins consecutive entries with the same IDPREZZO and IDSTATO whose dates
                        // touch, comparing dates only. An end on DateTime.MaxValue gets no extra
                        // day, because AddDays(1) there would throw, so such an end matches only a
                        // start on that same last day. Since an unstored piece has IDPREZZO 0, it
                        // can only join another unstored piece.
                        if (oPrec.FINE_IDPREZZO.Date.AddDays((oPrec.FINE_IDPREZZO.Date == DateTime.MaxValue.Date) ? 0 : 1) == oSum.INIZIO_IDPREZZO.Date && oPrec.IDPREZZO == oSum.IDPREZZO && oPrec.IDSTATO == oSum.IDSTATO)
                        {
                            if (oPrec.VALUE != null && oSum.VALUE != null)
                            {
                                if (oPrec.VALUE.Equals(oSum.VALUE))
                                {
                                    oPrec.FINE_IDPREZZO = oSum.FINE_IDPREZZO;
                                }
                                else
                                {
                                    //è nuovo
                                    oPrec = oSum;
                                    oRetListSave.Add(oPrec);
                                }
                            }
                            else
                            {
                                if (oPrec.VALUE == null && oSum.VALUE == null)
                                {
                                    //sono entrambi nulli quindi uguali
                                    oPrec.FINE_IDPREZZO = oSum.FINE_IDPREZZO;
                                }
                                else
                                {
                                    //è nuovo
                                    oPrec = oSum;
                                    oRetListSave.Add(oPrec);
                                }
                            }
                        }
                        else
                        {
                            //è nuovo
                            oPrec = oSum;
                            oRetListSave.Add(oPrec);
                        }
                    }
                }
            }
            catch (Exception Err)
            {
                oRetListSave = oListaRimonde;
                throw;
            }

            return oRetListSave;
        }

        /// <summary>
        /// Copies the pieces that clsMultiCalend.GetIntersezione yields for oItem and
        /// oNuovoSegmento into a list so the caller can test Count; the call passes this as the
        /// link. The caller treats an empty list as no intersection.
        /// </summary>
        List<clsItemIdPrezzo> GetIntersezione(clsItemIdPrezzo oItem, clsItemIdPrezzo oNuovoSegmento)
        {
            List<clsItemIdPrezzo> oReturnIntersect = new List<clsItemIdPrezzo>();

            foreach (clsItemIdPrezzo oTemp in clsMultiCalend.GetIntersezione(oItem, oNuovoSegmento, this))
            {
                oReturnIntersect.Add(oTemp);
            }

            return oReturnIntersect;
        }

        void RaiseDataChanged()
        {
            if (this.DataChanged != null)
                this.DataChanged(this, new clsMultiCalendItemsLinkEventArgs(this));
        }


        /// <summary>
        /// Reads every IVA row, ordered by IDIVA, into oListaIVA without clearing it first, so a
        /// second call adds the rates again. Values go through ToString and Parse in the current
        /// culture. Any failure, including a null Connection, returns false and keeps the rates
        /// read so far.
        /// </summary>
        public bool LoadIVA()
        {
            bool lReturn = true;
            IRecordSet oSQLRecordSet;
            StringBuilder oConnSqlString = new StringBuilder();
            clsParameters oParameters = new clsParameters();
            try
            {
                oConnSqlString = new StringBuilder();
                oConnSqlString.Append("SELECT IDIVA, PERC, ARROTONDAMENTO, DESCR FROM IVA ORDER BY IDIVA");
                oSQLRecordSet = (IRecordSet)Connection.ExecuteQuery(oConnSqlString.ToString());
                while (oSQLRecordSet.EOF == false)
                {
                    clsItemIVA oIva = new clsItemIVA(long.Parse(oSQLRecordSet.Fields("IDIVA").Value.ToString()), decimal.Parse(oSQLRecordSet.Fields("PERC").Value.ToString()), decimal.Parse(oSQLRecordSet.Fields("ARROTONDAMENTO").Value.ToString()), oSQLRecordSet.Fields("DESCR").Value.ToString());
                    this.oListaIVA.Add(oIva);
                    oSQLRecordSet.MoveNext();
                }
                oSQLRecordSet.Close();

            }
            catch (Exception err)
            {
                lReturn = false;                
            }

            return lReturn;
        }

        /// <summary>
        /// With Articolo set, rows come from the in-memory article and DB errors propagate;
        /// otherwise, with IDLISTINO &gt; 0, they come from LISTINO and every error is swallowed
        /// with false returned. Returns false also with no article and IDLISTINO 0.
        /// </summary>
        public bool Load()
        {
            // Everything is reset first, so a reload never mixes with earlier rows or an earlier
            // VAT choice.
            if (this.Articolo != null)
            {
                frmWait oFrmWait = new frmWait("Caricamento...");
                this.dMin = DateTime.MinValue;
                this.dMax = DateTime.MaxValue;
                this.ListaPrezzi = new List<clsItemIdPrezzo>();
                oIVA = null;
                oListaIVA = new List<clsItemIVA>();
                long lIdIvaList = 0;

                IRecordSet oSQLRecordSet;
                StringBuilder oConnSqlString = new StringBuilder();
                clsParameters oParameters = new clsParameters();
                oConnSqlString = new StringBuilder();
                oConnSqlString.Append("SELECT IDIVA, PERC, ARROTONDAMENTO, DESCR FROM IVA ORDER BY IDIVA");
                oSQLRecordSet = (IRecordSet)Connection.ExecuteQuery(oConnSqlString.ToString());
                while (oSQLRecordSet.EOF == false)
                {
                    clsItemIVA oIva = new clsItemIVA(long.Parse(oSQLRecordSet.Fields("IDIVA").Value.ToString()), decimal.Parse(oSQLRecordSet.Fields("PERC").Value.ToString()), decimal.Parse(oSQLRecordSet.Fields("ARROTONDAMENTO").Value.ToString()), oSQLRecordSet.Fields("DESCR").Value.ToString());
                    this.oListaIVA.Add(oIva);
                    oSQLRecordSet.MoveNext();
                }
                oSQLRecordSet.Close();


                // The server's current date (SYSDATE from DUAL) sets the calendar's lower bound,
                // and the upper bound is 10000 days later, about 27 years.
                oSQLRecordSet = (IRecordSet)this.Connection.ExecuteQuery("SELECT SYSDATE AS DATA_CORRENTE FROM DUAL");
                this.dMin = (DateTime)oSQLRecordSet.Fields("DATA_CORRENTE").Value;
                this.dMax = this.dMin.AddDays(10000);
                oSQLRecordSet.Close();

                foreach (ClassiArticolo.ClassiArticoli.clsListinoArticolo oListino in this.Articolo.ListiniArticolo)
                {
                    foreach (ClassiArticolo.ClassiArticoli.clsListino oList in oListino.Listini)
                    {
                        // Only the list matching IDLISTINO and only its live rows are taken. An
                        // end of MinValue or MaxValue is stored as MaxValue, the open end used
                        // throughout.
                        if (oListino.IdListino == this.IDLISTINO)
                        {
                            if (oList.IdStato == 0)
                            {
                                clsItemIdPrezzo oItem = new clsItemIdPrezzo();
                                oItem.IDPREZZO = oList.IdPrezzo;
                                oItem.IDLISTINO = oListino.IdListino;
                                oItem.IDSTATO = oList.IdStato;
                                oItem.INIZIO_IDPREZZO = oList.InizioIdPrezzo;
                                if (oList.FineIdPrezzo != DateTime.MinValue && oList.FineIdPrezzo != DateTime.MaxValue)
                                {
                                    oItem.FINE_IDPREZZO = oList.FineIdPrezzo;
                                }
                                else
                                {
                                    oItem.FINE_IDPREZZO = DateTime.MaxValue;
                                }
                                oItem.VALUE = oList.Lordo;
                                // The VAT id of the last live row read wins, and it selects oIVA
                                // below.
                                lIdIvaList = oList.Iva.IdIva;

                                this.ListaPrezzi.Add(oItem);
                            }
                        }
                    }
                }


                // DataChanged fires before oIVA is chosen.
                this.RaiseDataChanged();
                // With a known VAT id, oIVA is set here, so SetValue will not ask for a rate. An
                // id missing from oListaIVA leaves oIVA null.
                if (lIdIvaList > 0)
                {
                    foreach (clsItemIVA oRifIva in this.oListaIVA)
                    {
                        if (lIdIvaList == oRifIva.IDIVA)
                        {
                            this.oIVA = oRifIva;
                            break;
                        }
                    }
                }

                oFrmWait.Close();
                oFrmWait.Dispose();

                return true;
            }
            else
            {
                if (this.IDLISTINO > 0)
                {
                    // Database branch: ListaPrezzi and the VAT list are reset inside the try, so
                    // after a failure they hold whatever was read before it.
                    frmWait oFrmWait = new frmWait("Caricamento...");
                    bool lLoaded = true;

                    try
                    {
                        this.dMin = DateTime.MinValue;
                        this.dMax = DateTime.MaxValue;
                        this.ListaPrezzi = new List<clsItemIdPrezzo>();
                        oIVA = null;
                        oListaIVA = new List<clsItemIVA>();
                        long lIdIvaList = 0;

                        IRecordSet oSQLRecordSet;
                        StringBuilder oConnSqlString = new StringBuilder();
                        clsParameters oParameters = new clsParameters();
                        oConnSqlString = new StringBuilder();
                        oConnSqlString.Append("SELECT IDIVA, PERC, ARROTONDAMENTO, DESCR FROM IVA ORDER BY IDIVA");
                        oSQLRecordSet = (IRecordSet)Connection.ExecuteQuery(oConnSqlString.ToString());
                        while (oSQLRecordSet.EOF == false)
                        {
                            clsItemIVA oIva = new clsItemIVA(long.Parse(oSQLRecordSet.Fields("IDIVA").Value.ToString()), decimal.Parse(oSQLRecordSet.Fields("PERC").Value.ToString()), decimal.Parse(oSQLRecordSet.Fields("ARROTONDAMENTO").Value.ToString()), oSQLRecordSet.Fields("DESCR").Value.ToString());
                            this.oListaIVA.Add(oIva);
                            oSQLRecordSet.MoveNext();
                        }
                        oSQLRecordSet.Close();


                        oConnSqlString = new StringBuilder();
                        oParameters = new clsParameters();

                        oConnSqlString.Append("SELECT");
                        oConnSqlString.Append(" SYSDATE AS DATA_CORRENTE,");
                        oConnSqlString.Append(" IVA.PERC,");
                        oConnSqlString.Append(" LISTINO.IDSTATO, ");
                        oConnSqlString.Append(" LISTINO.IDLISTINO, ");
                        oConnSqlString.Append(" LISTINO.IDPREZZO, ");
                        oConnSqlString.Append(" LISTINO.IDIVA, ");
                        oConnSqlString.Append(" LISTINO.INIZIO_IDPREZZO, ");
                        oConnSqlString.Append(" LISTINO.FINE_IDPREZZO, ");
                        oConnSqlString.Append(" LISTINO.IMPORTO ");
                        oConnSqlString.Append(" FROM LISTINO, IVA ");
                        oConnSqlString.Append(" WHERE ");
                        oConnSqlString.Append(" LISTINO.IDLISTINO = :pIDLISTINO ");
                        oConnSqlString.Append(" AND ");
                        oConnSqlString.Append(" LISTINO.IDIVA = IVA.IDIVA ");
                        // Rows come sorted by start date, then IDPREZZO, which is also the order
                        // FindDataRow scans them in.
                        oConnSqlString.Append(" ORDER BY LISTINO.INIZIO_IDPREZZO, LISTINO.IDPREZZO");
                        oParameters.Add(":pIDLISTINO", this.IDLISTINO);
                        oSQLRecordSet = (IRecordSet)this.Connection.ExecuteQuery(oConnSqlString.ToString(), oParameters);
                        // With no rows, the current date needs its own query because it normally
                        // comes with the first row; DataChanged is then not raised.
                        if (oSQLRecordSet.EOF)
                        {
                            oSQLRecordSet.Close();

                            oSQLRecordSet = (IRecordSet)this.Connection.ExecuteQuery("SELECT SYSDATE AS DATA_CORRENTE FROM DUAL");
                            this.dMin = (DateTime)oSQLRecordSet.Fields("DATA_CORRENTE").Value;
                            this.dMax = this.dMin.AddDays(10000);
                            oSQLRecordSet.Close();
                        }
                        else
                        {
                            // Each row carries SYSDATE, and the first one sets dMin.
                            this.dMin = (DateTime)oSQLRecordSet.Fields("DATA_CORRENTE").Value;
                            this.dMax = this.dMin.AddDays(10000);
                            while (oSQLRecordSet.EOF == false)
                            {
                                // Flagged rows stay out of ListaPrezzi, but the IDIVA of every row
                                // is read, flagged ones included, so the last row in start-date
                                // order decides oIVA.
                                if (long.Parse(oSQLRecordSet.Fields("IDSTATO").Value.ToString()) == 0)
                                {
                                    clsItemIdPrezzo oItem = new clsItemIdPrezzo();
                                    oItem.IDPREZZO = long.Parse(oSQLRecordSet.Fields("IDPREZZO").Value.ToString());
                                    oItem.IDLISTINO = long.Parse(oSQLRecordSet.Fields("IDLISTINO").Value.ToString());
                                    oItem.IDSTATO = long.Parse(oSQLRecordSet.Fields("IDSTATO").Value.ToString());
                                    oItem.INIZIO_IDPREZZO = (DateTime)oSQLRecordSet.Fields("INIZIO_IDPREZZO").Value;
                                    
                                    // A NULL end in the table is an open period, kept as
                                    // DateTime.MaxValue.
                                    if (!oSQLRecordSet.Fields("FINE_IDPREZZO").IsNull)
                                        oItem.FINE_IDPREZZO = (DateTime)oSQLRecordSet.Fields("FINE_IDPREZZO").Value;
                                    else
                                        oItem.FINE_IDPREZZO = DateTime.MaxValue;
                                    oItem.VALUE = decimal.Parse(oSQLRecordSet.Fields("IMPORTO").Value.ToString());

                                    this.ListaPrezzi.Add(oItem);
                                }
                                lIdIvaList = long.Parse(oSQLRecordSet.Fields("IDIVA").Value.ToString());
                                oSQLRecordSet.MoveNext();
                            }
                            oSQLRecordSet.Close();

                            this.RaiseDataChanged();
                        }

                        if (lIdIvaList > 0)
                        {
                            foreach (clsItemIVA oRifIva in this.oListaIVA)
                            {
                                if (lIdIvaList == oRifIva.IDIVA)
                                {
                                    this.oIVA = oRifIva;
                                    break;
                                }
                            }
                        }
                    }
                    catch { lLoaded = false; }

                    oFrmWait.Close();
                    oFrmWait.Dispose();


                    return lLoaded;
                }
                else
                    return false;

            }
        }

        /// <summary>
        /// Writes ListaPrezzi back according to its two flags. Stored rows flagged for removal get
        /// state 1, and unstored live rows are added with oIVA's rate. Stored live rows and
        /// unstored flagged pieces are left alone. With Articolo set, the changes go into the
        /// article objects only; otherwise they go to the database in one transaction, and the
        /// result tells whether it committed.
        /// </summary>
        public bool Save()
        {
            bool lReturn = false;

            if (this.Articolo != null)
            {
                foreach (clsItemIdPrezzo oItem in this.ListaPrezzi)
                {
                    if (oItem.IDPREZZO > 0)
                    {
                        if (oItem.IDSTATO == 1)
                        {
                            // Every in-memory row of this price list with the same IdPrezzo gets
                            // IdStato 1; no row is removed from Listini.
                            foreach (ClassiArticolo.ClassiArticoli.clsListinoArticolo oListino in this.Articolo.ListiniArticolo)
                            {
                                if (oListino.IdListino == this.IDLISTINO)
                                {
                                    foreach (ClassiArticolo.ClassiArticoli.clsListino oList in oListino.Listini)
                                    {
                                        if (oList.IdPrezzo == oItem.IDPREZZO)
                                        {
                                            oList.IdStato = 1;
                                        }
                                    }
                                }
                            }
                        }
                    }
                    else
                    {
                        if (oItem.IDSTATO == 0)
                        {
                            //aggiungere
                            foreach (ClassiArticolo.ClassiArticoli.clsListinoArticolo oListino in this.Articolo.ListiniArticolo)
                            {
                                if (oListino.IdListino == this.IDLISTINO)
                                {
                                    // New in-memory rows get the price, start and end date; an
                                    // open end stays unset. oIVA must be set here, otherwise
                                    // this throws.
                                    ClassiArticolo.ClassiArticoli.clsListino objListino = new ClassiArticolo.ClassiArticoli.clsListino(0, this.oIVA.IDIVA, this.Connection);
                                    objListino.Lordo = oItem.IMPORTO;
                                    objListino.InizioIdPrezzo = oItem.INIZIO_IDPREZZO;
                                    if (oItem.FINE_IDPREZZO.Date != DateTime.MinValue.Date && oItem.FINE_IDPREZZO.Date != DateTime.MaxValue.Date)
                                        objListino.FineIdPrezzo = oItem.FINE_IDPREZZO;
                                    oListino.Listini.Add(objListino);
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                //update
                frmWait oFrmWait = new frmWait("Salvataggio...");
                // Kept so a rollback can restore IDLISTINO when this save assigned a new list id.
                long nIDLISTINO = this.IDLISTINO;

                try
                {
                    this.Connection.BeginTransaction();

                    StringBuilder oConnSqlString;
                    clsParameters oParameters;
                    IRecordSet oSQLRecordSet;

                    // No list id yet: reuse the article's LISTINI_ARTICOLI row with IDTIPO_LISTINO
                    // 0, IDANAGRAFICA 0 and IDVALUTA 'EUR', if one exists.
                    if (this.IDLISTINO == 0)
                    {
                        oConnSqlString = new StringBuilder();

                        oParameters = new clsParameters(":pIDARTICOLO", this.IDARTICOLO);
                        oConnSqlString.Append("SELECT IDLISTINO FROM LISTINI_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO AND IDTIPO_LISTINO = 0 AND IDANAGRAFICA = 0 AND IDVALUTA = 'EUR'");
                        oSQLRecordSet = (IRecordSet)this.Connection.ExecuteQuery(oConnSqlString.ToString(), oParameters);
                        if (!oSQLRecordSet.EOF && !oSQLRecordSet.Fields("IDLISTINO").IsNull)
                        {
                            this.IDLISTINO = long.Parse(oSQLRecordSet.Fields("IDLISTINO").Value.ToString());
                        }
                        oSQLRecordSet.Close();
                    }

                    // Still none: take the next value of seq_idlistino and insert a
                    // LISTINI_ARTICOLI row with the same fixed keys, inside the same transaction.
                    if (this.IDLISTINO == 0)
                    {
                        oConnSqlString = new StringBuilder();
                        oConnSqlString.Append("select seq_idlistino.nextval as idlistino from dual");
                        oSQLRecordSet = (IRecordSet)this.Connection.ExecuteQuery(oConnSqlString.ToString());
                        if (!oSQLRecordSet.EOF && !oSQLRecordSet.Fields("IDLISTINO").IsNull)
                        {
                            this.IDLISTINO = long.Parse(oSQLRecordSet.Fields("IDLISTINO").Value.ToString());
                        }
                        oSQLRecordSet.Close();
                        if (this.IDLISTINO > 0)
                        {
                            oConnSqlString = new StringBuilder();
                            oConnSqlString.Append("INSERT INTO LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) VALUES (:pIDLISTINO, :pIDARTICOLO, :pIDANAGRAFICA, :pIDTIPO_LISTINO, :pIDVARIANTE, :pIDVALUTA)");
                            oParameters = new clsParameters();
                            oParameters.Add(":pIDLISTINO", this.IDLISTINO);
                            oParameters.Add(":pIDARTICOLO", this.IDARTICOLO);
                            oParameters.Add(":pIDANAGRAFICA", 0);
                            oParameters.Add(":pIDTIPO_LISTINO", 0);
                            oParameters.Add(":pIDVARIANTE", 0);
                            oParameters.Add(":pIDVALUTA", "EUR");
                            this.Connection.ExecuteNonQuery(oConnSqlString.ToString(), oParameters, false);
                        }
                    }


                    foreach (clsItemIdPrezzo oItem in this.ListaPrezzi)
                    {
                        if (oItem.IDPREZZO > 0)
                        {
                            // The LISTINO row stays in the table with IDSTATO 1, and Load skips
                            // such rows.
                            if (oItem.IDSTATO == 1)
                            {
                                //delete logico
                                oConnSqlString = new StringBuilder();
                                oParameters = new clsParameters();
                                oConnSqlString.Append("UPDATE LISTINO SET IDSTATO = 1 WHERE IDPREZZO = :pIDPREZZO");
                                oParameters.Add(":pIDPREZZO", oItem.IDPREZZO);
                                this.Connection.ExecuteNonQuery(oConnSqlString.ToString(), oParameters, false);
                            }
                        }
                        else
                        {
                            if (oItem.IDSTATO == 0)
                            {
                                oConnSqlString = new StringBuilder();
                                oParameters = new clsParameters();
                                oConnSqlString.Append("INSERT INTO LISTINO");
                                oConnSqlString.Append(" (IDSTATO  , IDLISTINO  , IMPONIBILE  , IDIVA  , QTA_MIN, QTA_MAX, INIZIO_IDPREZZO  , FINE_IDPREZZO  , DATA_INS, DATA_AGG, PREZZO_VARIABILE, QTA_UNI  , IMPORTO  , VAL_IVA  , ARROTONDAMENTO  )");
                                oConnSqlString.Append(" VALUES");
                                // An open end (MinValue or MaxValue) is written as SQL NULL. The
                                // parameter list below adds :pFINE_IDPREZZO under the same test,
                                // so both conditions must stay identical.
                                if (oItem.FINE_IDPREZZO.Date != DateTime.MinValue.Date && oItem.FINE_IDPREZZO.Date != DateTime.MaxValue.Date)
                                {                                    
                                    // Each new row gets a minimum quantity of 1, no maximum,
                                    // PREZZO_VARIABILE 0 and the server time for both DATA_INS and
                                    // DATA_AGG.
                                    oConnSqlString.Append(" (:pIDSTATO, :pIDLISTINO, :pIMPONIBILE, :pIDIVA, 1      , NULL   , :pINIZIO_IDPREZZO, :pFINE_IDPREZZO, SYSDATE , SYSDATE , 0               , :pQTA_UNI, :pIMPORTO, :pVAL_IVA, :pARROTONDAMENTO)");
                                }
                                else
                                {                                    
                                    oConnSqlString.Append(" (:pIDSTATO, :pIDLISTINO, :pIMPONIBILE, :pIDIVA, 1      , NULL   , :pINIZIO_IDPREZZO, NULL           , SYSDATE , SYSDATE , 0               , :pQTA_UNI, :pIMPORTO, :pVAL_IVA, :pARROTONDAMENTO)");
                                }
                                oParameters.Add(":pIDSTATO", 0);
                                oParameters.Add(":pIDLISTINO", this.IDLISTINO);
                                // IMPONIBILE and VAL_IVA are split from the gross IMPORTO using
                                // oIVA's rate and decimal places. A null oIVA throws here and
                                // rolls the whole save back.
                                oParameters.Add(":pIMPONIBILE", this.CalcImponibile(oItem.IMPORTO, this.oIVA.PERC, this.oIVA.ARROTONDAMENTO));
                                oParameters.Add(":pIDIVA", this.oIVA.IDIVA);
                                oParameters.Add(":pINIZIO_IDPREZZO", oItem.INIZIO_IDPREZZO);
                                if (oItem.FINE_IDPREZZO.Date != DateTime.MinValue.Date && oItem.FINE_IDPREZZO.Date != DateTime.MaxValue.Date)
                                {
                                    oParameters.Add(":pFINE_IDPREZZO", oItem.FINE_IDPREZZO);
                                }
                                oParameters.Add(":pQTA_UNI", 1);
                                oParameters.Add(":pIMPORTO", oItem.IMPORTO);
                                oParameters.Add(":pVAL_IVA", this.ScorporoIva(oItem.IMPORTO, this.oIVA.PERC, this.oIVA.ARROTONDAMENTO));
                                oParameters.Add(":pARROTONDAMENTO", this.oIVA.ARROTONDAMENTO);

                                this.Connection.ExecuteNonQuery(oConnSqlString.ToString(), oParameters, false);
                            }
                        }
                    }

                    lReturn = true;
                }
                catch (Exception err)
                {
                    lReturn = false;
                }

                // Commit only when every statement succeeded; otherwise roll back and restore the
                // list id from before the save.
                if (lReturn == true)
                    this.Connection.EndTransaction();
                else
                {
                    this.Connection.RollBack();
                    this.IDLISTINO = nIDLISTINO;
                }

                oFrmWait.Close();
                oFrmWait.Dispose();
            }

            return lReturn;
        }

        /// <summary>
        /// Extracts the VAT contained in a gross amount: net = gross / (1 + rate/100), VAT = gross
        /// − net, rounded half away from zero to the truncated ARROTONDAMENTO as decimal places.
        /// For example, 10.00 at 22 with 2 places gives a net of 8.19672… and a VAT of 1.80327…,
        /// which rounds to 1.80. A negative place count, or one above 28, makes Math.Round throw.
        /// </summary>
        private decimal ScorporoIva(decimal nImporto, decimal nPercIva, decimal nArrotondamento)
        {
            int nRound = (int)Math.Truncate(nArrotondamento);
            decimal nImponibile = nImporto / (1 + (nPercIva / 100));
            decimal nIva = nImporto - nImponibile;
            return Math.Round(nIva, nRound, MidpointRounding.AwayFromZero);
        }
        /// <summary>
        /// Net amount as gross minus the rounded VAT, rounded again: 10.00 at 22 with 2 places
        /// gives 10.00 − 1.80 = 8.20. Net plus VAT therefore equals the gross whenever the gross
        /// has no more decimals than the place count.
        /// </summary>
        private decimal CalcImponibile(decimal nImporto, decimal nPercIva, decimal nArrotondamento)
        {
            int nRound = (int)Math.Truncate(nArrotondamento);
            decimal nIva = this.ScorporoIva(nImporto, nPercIva, nArrotondamento);
            return Math.Round(nImporto - nIva, nRound, MidpointRounding.AwayFromZero);
        }

        /// <summary>
        /// Builds an unstored live copy of objBase for dStart to dStop, carrying IDLISTINO,
        /// IMPORTO, PERC_IVA and VALUE. IDPREZZO 0 makes Save insert it as a new row. objBase must
        /// be a clsItemIdPrezzo or the cast throws.
        /// </summary>
        public object GetNewItemPerIntersezione(object objBase, System.DateTime dStart, System.DateTime dStop)
        {
            clsItemIdPrezzo clNew = new clsItemIdPrezzo();
            clsItemIdPrezzo clBase = (clsItemIdPrezzo)objBase;
            clNew.INIZIO_IDPREZZO = dStart;
            clNew.FINE_IDPREZZO = dStop;
            clNew.IDLISTINO = clBase.IDLISTINO;
            clNew.IDPREZZO = 0;
            clNew.IDSTATO = 0;
            clNew.IMPORTO = clBase.IMPORTO;
            clNew.PERC_IVA = clBase.PERC_IVA;
            clNew.VALUE = clBase.VALUE;

            return clNew;
        }

        /// <summary>
        /// Moves the item's end date in place; the item must be a clsItemIdPrezzo.
        /// </summary>
        public void SetDataFineItemPerIntersezione(object objItem, DateTime dStop)
        {
            ((clsItemIdPrezzo)objItem).FINE_IDPREZZO = dStop;
        }

        /// <summary>
        /// Returns the item's start and end under INIZIO and FINE. When item is null or not a
        /// clsItemIdPrezzo, the exception is swallowed and MinValue and MaxValue are returned.
        /// </summary>
        public Dictionary<defTipoData, DateTime> ExtractPeriodFromItem(object item)
        {
            Dictionary<defTipoData, DateTime> oDictRet = new Dictionary<defTipoData,DateTime>();
            oDictRet.Add(defTipoData.INIZIO, DateTime.MinValue);
            oDictRet.Add(defTipoData.FINE, DateTime.MaxValue);
            try
            {
                clsItemIdPrezzo clNew = (clsItemIdPrezzo)item;
                oDictRet[defTipoData.INIZIO] = clNew.INIZIO_IDPREZZO;
                oDictRet[defTipoData.FINE] = clNew.FINE_IDPREZZO;
            }
            catch (Exception Err)
            {
            }

            return oDictRet;
        }

        /// <summary>
        /// Two nulls are equal and one null is not. Otherwise both must be clsItemIdPrezzo, or the
        /// cast exception propagates, and they match on IMPORTO, IDLISTINO and PERC_IVA only;
        /// dates, IDPREZZO, IDSTATO and VALUE are not compared.
        /// </summary>
        public bool CheckItemsEqual(object object1, object object2)
        {
            bool lRet = false;
            try
            {
                if (object1 == null && object2 == null)
                {
                    lRet = true;
                }
                else if (object1 != null && object2 == null)
                {
                    lRet = false;
                }
                else if (object1 == null && object2 != null)
                {
                    lRet = false;
                }
                else
                {
                    clsItemIdPrezzo cl1 = (clsItemIdPrezzo)object1;
                    clsItemIdPrezzo cl2 = (clsItemIdPrezzo)object2;

                    lRet = (cl1.IMPORTO.Equals(cl2.IMPORTO) && cl1.IDLISTINO == cl2.IDLISTINO && cl1.PERC_IVA == cl2.PERC_IVA);
                }
            }
            catch (Exception Err)
            {
                throw;
            }

            return lRet;
        }

        public defSingleDateOwnerPaint SingleDateOwnerPaint()
        {
            return defSingleDateOwnerPaint.NESSUNO;
        }

        /// <summary>
        /// Only looks the day up through GetValue and ignores any exception; nothing is drawn on
        /// oGraphic.
        /// </summary>
        public void SingleDateRenderer(Graphics oGraphic, RectangleF oRectangleToDraw, DateTime dDay, bool lValidDate,bool lSelecting)
        {
            try
            {
                this.GetValue(dDay);
            }

            catch
            {
            }
        }
    }
}
