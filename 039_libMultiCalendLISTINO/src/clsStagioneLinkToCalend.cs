/*
 * Maps calendar days to season codes taken from a list of season items, and answers the calendar's
 * link interface for those items. GetValue scans the list in order and returns the code of the
 * first item with STATO 0 whose date range covers the day. An end date equal to DateTime.MinValue
 * counts as open-ended. SetValue shows a modal dialog offering two fixed seasons, reads the
 * confirmed choice, disposes the form, and raises DataChanged only when its change flag ends up
 * set. The intersection helpers cast plain objects back to clsItemStagione and build or trim
 * items, keeping STATO and the same season reference.
 */
using libMultiCalend;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace libMultiCalendLISTINO
{
    public class clsStagioneLinkToCalend : iMultiCalendItemsLink
    {
        /// <summary>
        /// Scanned in list order by GetValue, so when ranges overlap the earlier item wins.
        /// </summary>
        private List<clsItemStagione> ListaStagioni = new List<clsItemStagione>();
        /// <summary>
        /// The bounds reported by MinDate and MaxDate start at the widest range DateTime allows.
        /// </summary>
        DateTime dMin = DateTime.MinValue;

        DateTime dMax = DateTime.MaxValue;

        public DateTime MinDate()
        {
            return dMin;
        }

        public DateTime MaxDate()
        {
            return dMax;
        }

        /// <summary>
        /// Only the Date parts are compared, so times of day are ignored. For example, an item
        /// running 1 Jun to 30 Sep with STATO 0 and code "A" gives "A" for 15 Jul. When nothing
        /// matches, for 1 Oct, the result is the empty string.
        /// </summary>
        public string GetValue(DateTime dDate)
        {
            clsItemStagione oValue = null;

            foreach (var oSegment in ListaStagioni)
            {
                // A FINE_STAGIONE at MinValue skips the upper check, so the item covers every day
                // from its start onward.
                if (oSegment.STATO == 0 && dDate.Date >= oSegment.INIZIO_STAGIONE.Date && (oSegment.FINE_STAGIONE.Date == DateTime.MinValue.Date || dDate.Date <= oSegment.FINE_STAGIONE.Date))
                {
                    oValue = oSegment;
                    break;
                }
            }

            if (oValue != null)
                return oValue.STAGIONE.CODICE;

            return "";
        }

        public defTipoEnabled CheckItemsEnabled(object objData)
        {
            return defTipoEnabled.DA_STAMPARE;
        }

        public void TodoOnOldItemWhenIntersec(object objBase)
        {

        }

        public bool CheckItemIsOld(object objBase)
        {
            return true;
        }

        public void SetValue(List<clsSegment> oPeriods)
        {

            // The choice is limited to the two seasons built here, "A" and "B".
            frmGetCodiceStagione oForm = new frmGetCodiceStagione(new List<clsStagione> 
        {
            new clsStagione("A","stagione A"),
            new clsStagione("B","stagione B")

        });

            // Both conditions are needed, because Abort or a closed form leaves oStagione null.
            Boolean lConfirmed = ((oForm.ShowDialog() == DialogResult.OK) && (oForm.oStagione != null));

            string cCodice = null;
            if (lConfirmed)
                cCodice = oForm.oStagione.CODICE;
            else
                cCodice = null;

            // The form is closed and disposed right after the choice is read, and before any
            // periods are handled.
            oForm.Close();
            oForm.Dispose();
            oForm = null;

            if (lConfirmed)
            {
                bool lCambiato = false;
                foreach (clsSegment oSegment in oPeriods)
                {

                    bool lCambiatoQuesto = false;
                    lCambiato |= lCambiatoQuesto;
                }

                if (lCambiato)
                    RaiseDataChanged();

            }
        }

        public bool Load()
        {
            return true;
        }

        public bool Save()
        {
            return true;
        }

        /// <summary>
        /// Sends this link both as sender and inside the event args, and does nothing when no
        /// handler is attached.
        /// </summary>
        private void RaiseDataChanged()
        {
            if (DataChanged != null)
                DataChanged(this, new clsMultiCalendItemsLinkEventArgs(this));
        }

        public class clsStagione
        {
            public string CODICE = "";
            public string DESCRIZIONE = "";
            public clsStagione() { }
            public clsStagione(string cCODICE, string cDESCRIZIONE)
            {
                CODICE = cCODICE;
                DESCRIZIONE = cDESCRIZIONE;
            }
        }
        public class clsItemStagione
        {
            /// <summary>
            /// Keeping the default MinValue end date makes the item open-ended for GetValue.
            /// </summary>
            public DateTime INIZIO_STAGIONE = DateTime.MinValue;
            public DateTime FINE_STAGIONE = DateTime.MinValue;
            /// <summary>
            /// GetValue considers only items whose STATO is 0.
            /// </summary>
            public long STATO;
            public clsStagione STAGIONE = new clsStagione();

            public clsItemStagione()
            {
            }

            /// <summary>
            /// Stores the given clsStagione reference, so items built this way share one season
            /// object.
            /// </summary>
            public clsItemStagione(DateTime dINIZIO_STAGIONE, DateTime dFINE_STAGIONE, long nSTATO, clsStagione oSTAGIONE)
            {
                INIZIO_STAGIONE = dINIZIO_STAGIONE;
                FINE_STAGIONE = dFINE_STAGIONE;
                STATO = nSTATO;
                STAGIONE = oSTAGIONE;
            }

            public clsItemStagione(DateTime dINIZIO_STAGIONE, DateTime dFINE_STAGIONE, long nSTATO, string cCODICE, string cDESCRIZIONE)
            {
                INIZIO_STAGIONE = dINIZIO_STAGIONE;
                FINE_STAGIONE = dFINE_STAGIONE;
                STATO = nSTATO;
                STAGIONE = new clsStagione(cCODICE, cDESCRIZIONE);
            }
        }

        #region iMultiCalendItemsLink (EVENTI)

        public event EventHandler DataChanged;

        #endregion

        #region iMultiCalendItemsLink (VIRTUAL)
        /// <summary>
        /// Throws InvalidCastException if the item is not a clsItemStagione.
        /// </summary>
        public Dictionary<defTipoData, DateTime> ExtractPeriodFromItem(object item)
        {
            clsItemStagione oItem = (clsItemStagione)item;
            return new Dictionary<defTipoData, DateTime> { { defTipoData.INIZIO, oItem.INIZIO_STAGIONE }, { defTipoData.FINE, oItem.FINE_STAGIONE } };
        }

        /// <summary>
        /// Two nulls are equal, and exactly one null is unequal. If either item has a null
        /// STAGIONE, the pair counts as equal. Otherwise the CODICE strings decide, compared by
        /// ordinal string equality.
        /// </summary>
        public bool CheckItemsEqual(object object1, object object2)
        {
            if (object1 == null && object2 == null)
                return true;
            if (object1 == null || object2 == null)
                return false;

            clsItemStagione oItem1 = (clsItemStagione)object1;
            clsItemStagione oItem2 = (clsItemStagione)object2;
            if (oItem1.STAGIONE == null || oItem2.STAGIONE == null)
                return true;

            return oItem1.STAGIONE.CODICE == oItem2.STAGIONE.CODICE;
        }

        /// <summary>
        /// The new item spans dStart to dStop and copies STATO and the very same STAGIONE reference
        /// from the base item.
        /// </summary>
        public object GetNewItemPerIntersezione(object objBase, DateTime dStart, DateTime dStop)
        {
            clsItemStagione oValueBase = (clsItemStagione)objBase;
            return new clsItemStagione(dStart, dStop, oValueBase.STATO, oValueBase.STAGIONE);
        }

        /// <summary>
        /// Changes the end date in place on the existing item and creates no new one.
        /// </summary>
        public void SetDataFineItemPerIntersezione(object objItem, DateTime dStop)
        {
            ((clsItemStagione)objItem).FINE_STAGIONE = dStop;
        }

        /// <summary>
        /// Builds a new list, so adding to or removing from it leaves ListaStagioni alone, but its
        /// elements are the same item objects.
        /// </summary>
        public List<object> GetAllDataList()
        {
            List<object> oListaTutti = new List<object>();
            foreach (clsItemStagione oItem in ListaStagioni)
                oListaTutti.Add(oItem);
            return oListaTutti;
        }

        /// <summary>
        /// Passes this link to clsMultiCalend.GetIntersezione and casts each object it returns back
        /// to clsItemStagione.
        /// </summary>
        private List<clsItemStagione> GetIntersezione(clsItemStagione oItem, clsItemStagione oNuovoSegmento)
        {
            List<clsItemStagione> oValues = new List<clsItemStagione>();
            foreach (object item in clsMultiCalend.GetIntersezione(oItem, oNuovoSegmento, this))
                oValues.Add((clsItemStagione)item);
            return oValues;
        }

        public defSingleDateOwnerPaint SingleDateOwnerPaint()
        {
            return defSingleDateOwnerPaint.PAINT;
        }

        public void SingleDateRenderer(Graphics oGraphic, RectangleF oRectangleToDraw, DateTime dDay, bool lValidDate, bool lSelecting)
        {

        }
        #endregion
    }
}
