using System.Windows.Forms;

namespace libMultiCalend
{
    /// <summary>
    /// Enumerazione gestita dal controllo per distinguere le date di inizio e fine dai periodi
    /// </summary>
    public enum defTipoData
    {
        /// <summary>
        /// La data è considerata una data d'inizio
        /// </summary>
        StartDate = 1,
        /// <summary>
        /// La data è considerata una data di fine
        /// </summary>
        EndDate = 2,
        /// <summary>
        /// Nome usato dai chiamanti per StartDate
        /// </summary>
        INIZIO = StartDate,
        /// <summary>
        /// Nome usato dai chiamanti per EndDate
        /// </summary>
        FINE = EndDate
    }
    /// <summary>
    /// Indica i tipi di abilitazione restituiti come risultato della verifica comparazione di produzioni
    /// </summary>
    public enum defTipoEnabled
    {
        /// <summary>
        /// Nessuna operazione
        /// </summary>
        NoneToAppend = 0,
        /// <summary>
        /// Nessuna operazione
        /// </summary>
        NoneToRemove = Enabled,
        /// <summary>
        /// Produzione abilitata
        /// </summary>
        Enabled = 1,
        /// <summary>
        /// Produzione precedentemente disabilitata ma da riabilitare
        /// </summary>
        DisabledToAppend = 2,
        /// <summary>
        /// Produzione da disabilitare
        /// </summary>
        DisabledNotAppend = 3,
        /// <summary>
        /// Nomi usati dai chiamanti per Enabled
        /// </summary>
        ENTRAMBI = Enabled,
        DA_STAMPARE = Enabled,
    }

    /// <summary>
    /// Indica il tipo di paint potenziale da visvoleggiare sulla data singola
    /// </summary>
    public enum defSingleDateOwnerPaint
    {
        /// <summary>
        /// No specificata
        /// </summary>
        None,
        /// <summary>
        /// Paint effettuato in aggiunta ai colori standard
        /// </summary>
        Additive,
        /// <summary>
        /// Paint effettuato dal proprietario
        /// </summary>
        Owner,
        /// <summary>
        /// Nomi usati dai chiamanti per None e Additive
        /// </summary>
        NESSUNO = None,
        PAINT = Additive
    }

}
