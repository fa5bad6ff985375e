using System;
using System.Drawing;
using System.Collections.Generic;

namespace libMultiCalend
{
    /// <summary>
    /// Interfaccia per legare gli items del controllo multi calendar con eventuali classi di appoggio esterne 
    /// </summary>
    /// <remarks>Nella implementazione degli eventi la classe deve generare l'evento DataChanged se vengono rilevate modifiche. In DataChanged il controllo registrerà il resto dell'HMI </remarks>
    public interface iMultiCalendItemsLink
    {
        /// <summary>
        /// Data minima compresa nei range degli items
        /// </summary>
        DateTime MinDate();
        /// <summary>
        /// Data massima compresa nei range degli items
        /// </summary>
        DateTime MaxDate();
        /// <summary>
        /// Il controllo può effettuare delle valutazioni sulla singola data, ad esempio effettuare un override di una data per ricevere un valore
        /// </summary>
        /// <param name="dDate">Data da zoommare</param>
        /// <remarks>Nel caso in cui si voglia restituire un valore in aggiunta al controllo (ovvero il controllo a valle di questa funzione visualizza degli elementi) baisterà non chiamare l'update di ridisegno e il controllo scriverà il testo sopra il valore</remarks>
        string GetValue(DateTime dDate);
        /// <summary>
        /// Impostazione di valori
        /// </summary>
        /// <param name="oPeriods">le date duplicate sono state gestite</param>
        void SetValue(List<clsSegment> oPeriods);
        /// <summary>
        /// Caricamento di date
        /// </summary>
        bool Load();
        /// <summary>
        /// Salvataggio atomico del valore
        /// </summary>
        /// <remarks>Avvisare il controllo per la chiamata di EndUpdate in caso di attivazione di una transazione</remarks>
        bool Save();
        /// <summary>
        /// Per consentire al controllo multicalendario di ridisegnarsi autonomamente alla variazione dei dati
        /// </summary>
        event EventHandler DataChanged;
        /// <summary>
        /// Estrae da un elemento passatosi da DataSource, il periodo
        /// </summary>
        /// <param name="item">Elemento del data source</param>
        /// <returns>Chiave = defTipoData, valore = data</returns>
        Dictionary<defTipoData, DateTime> ExtractPeriodFromItem(object item);
        /// <summary>
        /// Gestione della comparazione di date
        /// </summary>
        bool CheckItemsEqual(object FirstItem, object SecondItem);
        /// <summary>
        /// Verifica se la produzione deve rimanere abilitata o meno
        /// </summary>
        defTipoEnabled CheckItemsEnabled(object FirstItem);  
        /// <summary>
        /// Indica se l'elemento è storico, genera eccezione o restituisce Nothing se il tipo di elemento non è gestito. (DataEntity)
        /// </summary>
        bool CheckItemIsOld(object objBase);
        /// <summary>
        /// Restituisce un nuovo elemento facendo un cast, impostando il valore e impostando il parametro di fine
        /// </summary>
        /// <param name="value">valore ereditato</param>
        /// <param name="dStart">data d'inizio</param>
        /// <param name="dStop">data di fine</param>
        /// <remarks>Richiama la funzione SetDataFineItemPerIntersezione per l'elemento base se storico</remarks>
        object GetNewItemPerIntersezione(object value, DateTime dStart, DateTime dStop);
        /// <summary>
        /// Il controllo chiama sempre questa funzione quando analizza un elemento storico (ad esempio pulisce alcune proprietà per indicare l'inattività)
        /// </summary>
        void TodoOnOldItemWhenIntersec(object objBase);
        /// <summary>
        /// Imposta la data di fine per una data produzione (aspetto storico)
        /// </summary>
        /// <param name="objItem">elemento da aggiornare</param>
        /// <param name="dStop">data di fine che deve essere estrapolata</param>
        void SetDataFineItemPerIntersezione(object objItem, DateTime dStop);
        /// <summary>
        /// Analizzando la sequenza dei dati nel data link esterno restituisce tutte le date comprese nel range (incluse di inizio e fine)
        /// </summary>
        /// <remarks>Equivalente all'utilizzo di un datatable</remarks>
        List<object> GetAllDataList();
        /// <summary>
        /// Indica il paint previsto al momento in funzione della data singola
        /// </summary>
        defSingleDateOwnerPaint SingleDateOwnerPaint();
        /// <summary>
        /// Se specificato eccezione dal proprietario, il controllo non effettuerà rielaborazione automatica del paint
        /// </summary>
        void SingleDateRenderer(Graphics oGraphic, RectangleF oRectangleToDraw, DateTime dDay, bool lValidDate, bool lSelecting);
    }
}
