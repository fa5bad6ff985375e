using Borsellino;
using Borsellino.Readers;
using System;
using System.Collections.Generic;
using System.Windows;
using System.IO;
using System.Collections;
using System.Windows.Forms;
using System.Diagnostics;

namespace Borsellino
{
    /// <summary>
    /// Reader with no hardware. When BorsellinoREADER.txt changes in the executable's folder, a
    /// modal form opens for the card ID, and the loaded clsTessera becomes the current card. Every
    /// write, PIN and init call reports success without doing anything.
    /// </summary>
    public class clsCardReaderManual : IChipReader
    {
        private FileSystemWatcher oWatchFileReadTessera;

        private string cWatchFileReadTessera = "";
        private clsTessera oTesseraManualX = null;

        /// <summary>
        /// Guards oTesseraManual. The card is set from the file-watcher thread and read from
        /// callers' threads.
        /// </summary>
        private object lockTessera = new object();

        private CardState nState;

        private Exception oLastError = null;
        public Exception LastError { get { return oLastError; } set { oLastError = value; } }

        public clsCardReaderManual()
        {
            System.IO.FileInfo oFileInfo = new System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location);
            string cPath = oFileInfo.Directory.FullName;
            string cFileName = "BorsellinoREADER.txt";
            cWatchFileReadTessera = cPath + "\\" + cFileName;

            oWatchFileReadTessera = new System.IO.FileSystemWatcher();
            oWatchFileReadTessera.Path = cPath;
            oWatchFileReadTessera.Filter = cFileName;

            // Only Changed is watched. A newly created file raises Created, and that event is
            // handled only if a Changed event also fires.
            oWatchFileReadTessera.Changed += new System.IO.FileSystemEventHandler(OWatchFileReadTessera_Changed);

            oWatchFileReadTessera.EnableRaisingEvents = true;

        }

        public void SetNullTessera()
        {
            lock (lockTessera)
            {
                oTesseraManual = null;
            }
        }

        private clsTessera oTesseraManual
        {
            get { return oTesseraManualX; }
            set { oTesseraManualX = value; }
        }

        /// <summary>
        /// Ritorna il context della smart card da utilizzare . Inizializza il context se necessario
        /// </summary>
        /// <returns></returns>
        public int Context { get { return 0; } set { } }

        /// <summary>
        /// Verifica se è presente una smartcard correttamente leggibile
        /// </summary>
        public bool IsCardPresent
        {
            get
            {
                bool lResult = false;
                lock (lockTessera)
                {
                    // A card counts as present only when one has been loaded and its ID is not
                    // blank.
                    lResult = (this.oTesseraManual != null && this.oTesseraManual.IdTessera.Trim() != "");
                }
                return lResult;
            }
        }

        /// <summary>
        /// Contenuto "grezzo" della memoria scritta o letta
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public byte[] Memory { get { return new byte[0] { }; } }

        /// <summary>
        /// Numero Tessera letto dalla Smart Card
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public string Number
        {
            get
            {
                string cResult = "";

                lock (lockTessera)
                {
                    cResult = oTesseraManual != null ? oTesseraManual.IdTessera : "";
                }
                return cResult;
            }
        }

        /// <summary>
        /// Nome del Lettore che gestisce questa smartcart
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public string ReaderName { get { return "MANUAL READER"; } set { } }

        /// <summary>
        /// Se true la tessera viene usata solo in lettura
        /// </summary>
        public bool ReadOnly { get { return true; } set { } }

        /// <summary>
        /// Cambia il PIN attuale di accesso a Disco o Scrittura Chip
        /// </summary>
        /// <param name="PinNumber"></param>
        /// <returns></returns>
        public bool ChangePin(string PinNumber) { return true; }

        /// <summary>
        /// Cambia il PIN attuale di accesso a disco o scrittura chip
        /// </summary>
        /// <param name="OldPinNumber"></param>
        /// <param name="NewPinNumber"></param>
        /// <returns></returns>
        public bool ChangePin(string OldPinNumber, string NewPinNumber) { return true; }

        /// <summary>
        /// Funzione di connessione col lettore di smart card
        /// </summary>
        public bool Connect() { return true; }

        /// <summary>
        /// Funzione disconnessione dal lettore di Smart Card
        /// </summary>
        public bool Disconnect() { return true; }

        /// <summary>
        /// Inizializza il context nel caso sia richiesto (lettore di smartcard microsoft)
        /// Verifica inoltre se sul sistema è presente il lettore richiesto
        /// </summary>
        public bool InitChipCardReaderName() { return true; }

        /// <summary>
        /// Inizializza completamente la tessera ricaricabile per utilizzo reale
        /// - In Verifica l'inserimento del PIN 1 Switch (Trasferimento Denaro Disabilitato) e se errato il PIN 2 Default (Trasferimento Denaro Abilitato)
        /// - Scrive il numero di tessera in memoria
        /// - Scrive data e ora init
        /// - Cambia il PIN 1 in quello finale
        /// </summary>
        /// <param name="StartPinNumber">Primo PIN da verificare (default 11111111)</param>
        /// <param name="NewPinNumber">PIN definitvo da impostare</param>
        /// <param name="Number"> Numero tessera da impostare</param>
        /// <returns></returns>
        public bool Initialize(string StartPinNumber, string NewPinNumber, string Number, DateTime dDateInit, SortedList OtherParams)
        {
            return true;
        }


        /// <summary>
        /// Legge la smartcard dal suo inizio
        /// </summary>
        /// <returns></returns>
        public bool Read()
        {
            return true;
        }


        /// <summary>
        /// Legge sulla Smart Card la quantità di bytes richiesta  nella Memory
        /// </summary>
        /// <param name="Start"></param>
        /// <param name="Length"></param>
        /// <returns></returns>
        public bool Read(int Start, int Length)
        {
            return true;
        }

        private void OWatchFileReadTessera_Changed(object sender, System.IO.FileSystemEventArgs e)
        {
            // This runs on a FileSystemWatcher thread pool thread, so the form opened from here is
            // not on the UI thread.
            ReadCardInfo();
        }

        /// <summary>
        /// Sblocca e reimposta una smartcard nella sua situazione originale come se fosse mai stata letta o utilizzata
        /// </summary>
        /// <param name="PinNumber"></param>
        /// <param name="VerginPinNumber"></param>
        /// <returns></returns>
        public bool ResetTessera(string PinNumber, string VerginPinNumber)
        {
            lock (lockTessera)
            {
                // Resetting only forgets the current manual card; no data is written anywhere.
                oTesseraManual = null;
            }

            return true;
        }

        /// <summary>
        /// Annulla gli effetti di una vendita ripristinando la Smart Card per farne un altra vendita
        /// </summary>
        /// <param name="PinNumber"></param>
        /// <param name="VerginPinNumber"></param>
        /// <returns></returns>
        public bool StornoVendTessera(string PinNumber, string VerginPinNumber, DateTime dDateInit)
        {
            return true;
        }

        /// <summary>
        /// Funzione che imposta minimale con informazioni di tessera venduta
        /// </summary>
        /// <param name="StartPinNumber"></param>
        /// <param name="NewPinNumber"></param>
        /// <returns></returns>
        public bool VendTessera(string StartPinNumber, string NewPinNumber)
        {
            return true;
        }
        /// <summary>
        /// Verifica del PIN attuale per accedre a disco o scrittura chip
        /// </summary>
        /// <param name="PinNumber"></param>
        /// <returns></returns>

        public bool VerifyPin(string PinNumber)
        {
            return true;
        }

        /// <summary>
        /// Scrive su smartcard il contenuto della Memory partendo da una posizione Start
        /// </summary>
        /// <param name="Buffer"></param>
        /// <param name="Start"></param>
        /// <returns></returns>
        public bool Write(byte[] Buffer, int Start)
        {
            return true;
        }

        /// <summary>
        /// Stato dell Tessera
        /// </summary>
        public CardState State
        {
            get { return this.nState; }
        }

        /// <summary>
        /// Tipologia della tessera
        /// </summary>
        public string Tipology
        {
            get { return ""; }
        }

        public byte Type
        {
            get { throw new NotSupportedException(); }
        }


        public event InProgressHandler InProgress;

        public void ForceReadCardInfo()
        {
            this.OpenFormToReadCard();
        }

        public bool ReadCardInfo()
        {



            try
            {
                // The trigger file is deleted first, which makes it act as a one-shot signal. Up
                // to 100 tries are made, 100 ms apart, while another process may still hold the
                // file; the form opens even if it could not be deleted.
                if (File.Exists(cWatchFileReadTessera))
                {
                    long nCounter = 0;
                    while (nCounter < 100 && File.Exists(cWatchFileReadTessera))
                    {
                        nCounter += 1;
                        try
                        {
                            File.Delete(cWatchFileReadTessera);
                        }
                        catch (Exception)
                        {
                            // Non cancell
                            System.Threading.Thread.Sleep(100);
                        }

                    }


                    this.OpenFormToReadCard();
                }
            }
            catch (Exception)
            {
            }


            return true;
        }

        private void OpenFormToReadCard()
        {
            // This flag is cleared only when the form is cancelled. After a confirmed ID it stays
            // set.
            clsDriverTessera.InLetturaTesseraManuale = true;

            // The lock stays held while the modal form is open, so IsCardPresent and Number block
            // until the user closes it.
            lock (lockTessera)
            {

                oTesseraManual = null;

                frmCaptureIdTessera frmId = new frmCaptureIdTessera(1);

                frmId.TopMost = true;

                if (frmId.ShowDialog() == DialogResult.OK)
                {
                    Application.DoEvents();
                    // Loads the card record for the typed ID from the shared database connection.
                    clsTessera oTess = new clsTessera(clsDriverTessera.Connection, frmId.IdTessera, 1);
                    oTess.Load();

                    oTesseraManual = oTess;
                }
                else
                {
                    clsDriverTessera.InLetturaTesseraManuale = false;
                }

                frmId.Close();
                frmId.Dispose();
            }
        }
    }
}
