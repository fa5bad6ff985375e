using System;

namespace libMultiCalend
{
    /// <summary>
    /// Periodo selezionato sul calendario (date di inizio e fine comprese)
    /// </summary>
    public class clsSegment
    {
        public DateTime Start;
        public DateTime Stop;

        public clsSegment(DateTime dStart, DateTime dStop)
        {
            Start = dStart;
            Stop = dStop;
        }
    }

    /// <summary>
    /// Argomento dell'evento DataChanged: il link che ha modificato i dati
    /// </summary>
    public class clsMultiCalendItemsLinkEventArgs : EventArgs
    {
        public iMultiCalendItemsLink ItemsLink;

        public clsMultiCalendItemsLinkEventArgs(iMultiCalendItemsLink oItemsLink)
        {
            ItemsLink = oItemsLink;
        }
    }
}
