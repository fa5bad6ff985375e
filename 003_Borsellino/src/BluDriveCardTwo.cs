using System;
using Borsellino;
using PCSCWinScard;

namespace Borsellino
{
    /// <summary>
    /// Static facade over bluMemUV.Command holding the state of a single card session, so only one
    /// session per process is tracked.
    /// </summary>
    public class BluDriveCardTwo
    {
        private static bool lCardPresent;
        static Exception oErrorBluDriveCardTwo;
       
        /// <summary>
        /// Fa il logout dalla carta e azzera le variabili
        /// </summary>
        public static void FinalizeSession()
        {
            // The flag is cleared before the library call, so CardPresent reads false even if
            // FinalizeSession throws.
            lCardPresent= false;
            bluMemUV.Command.FinalizeSession();
        }

        /// <summary>
        /// Restituisce il numero di lettori attivi
        /// </summary>
        public static int GetActiveReaders()
        {
            return bluMemUV.Command.GetActiveReaders();
        }


        /// <summary>
        /// recupera il messaggio di errore associato al codice ritornato
        /// </summary>
        /// <returns></returns>       
        public static string GetErrorMsg()
        {
            return bluMemUV.Command.GetErrorMsg();
        }

        /// <summary>
        /// Inizializza una sessione di lavoro con la carta
        /// </summary>
        /// <param name="hCardContext"></param>
        /// <param name="sReaderName"></param>
        /// <returns></returns>
        public static int InizializeSession(uint hCardContext, string  sReaderName)
        {
             int nRet = 0;
            // The error from a previous call is cleared first, so ErrorBluDriveCardTwo only ever
            // reflects this call.
            oErrorBluDriveCardTwo  = null;
            lCardPresent = false;
            try
            {
                try
                {
                    nRet = bluMemUV.Command.InizializeSession(hCardContext, sReaderName);
                    // A non-zero return means the session was not opened, and it is recorded as an
                    // error instead of being thrown.
                    if (nRet != 0)
                    {
                        oErrorBluDriveCardTwo = new Exception("BluDriveCardYwo.InizializeSession CARTA NON PRESENTE nRet " + nRet.ToString());
                    }
                }
                catch (Exception ex)
                {
                    // Exceptions from the library are caught here and stored, not rethrown; in
                    // that case nRet is set to -1.
                    oErrorBluDriveCardTwo = new Exception("BluDriveCardYwo.InizializeSession ERRORE1 " + ex.ToString());
                    nRet = -1;
                }
            }
            catch (Exception ex)
            {
                oErrorBluDriveCardTwo = new Exception("BluDriveCardYwo.InizializeSession ERRORE2 " + ex.ToString());
                ex.ToString();
                nRet = -1;
            }
            // CardPresent is true only when the library returned 0 without throwing.
            lCardPresent = (nRet == 0 );
            return nRet;
        }


        public static bool CardPresent
        {
            get { return lCardPresent; }
        }

        /// <summary>
        /// Legge il contenuto della memoria della carta premente
        /// </summary>
        /// <param name="OffSet"></param>
        /// <param name="LenToRead"></param>
        /// <returns></returns>
        public static int ReadCard(byte OffSet, int LenToRead)
        {
            // The offset is a byte, so only offsets 0 to 255 can be requested.
            return  bluMemUV.Command.ReadCard(OffSet, LenToRead);
        }

        /// <summary>
        /// Blocca la scheda del pin passato in input restituendo il contatori dei tentativi rimatenti 
        /// 0 è andata bene
        /// </summary>
        /// <param name="Pin"></param>
        /// <returns></returns>

        public static int ResetCard(byte[] Pin)
        {
            return bluMemUV.Command.ResetCard(Pin );
        }

        public static int ResetCard(String Pin)
        {
            return bluMemUV.Command.ResetCard(Pin);
        }

        /// <summary>
        /// Verifica il pin con il numero di tentativi rimanenti
        /// Restituisce -2 o -1 in caso di errore
        /// </summary>
        /// <param name="Pin"></param>
        /// <param name="lRetry"></param>
        /// <returns></returns>
        public unsafe static int VerifyPin(byte[] Pin, uint lRetry)
        {
            // The retry count is passed by pointer to a local copy, so any value the library
            // writes back never reaches the caller.
            return  bluMemUV.Command.VerifyPin(Pin, &lRetry );
        }

        public unsafe static int VerifyPin(String Pin, uint lRetry)
        {
            return bluMemUV.Command.VerifyPin(Pin, &lRetry);
        }


        /// <summary>
        /// Cambia il pin con il numero di tentativi rimanenti
        /// Restituisce -2 o -1 in caso di errore
        /// </summary>
        /// <param name="Pin"></param>
        /// <param name="NewPin"></param>
        /// <param name="lRetry"></param>
        /// <returns></returns>    
        public unsafe static int ChangePin(String Pin, String NewPin, uint lRetry)
        {
            // The remaining-attempts count written through this pointer is lost when the method
            // returns, as it is in VerifyPin.
            return  bluMemUV.Command.ChangePin(Pin , NewPin , &lRetry );
        }

        /// <summary>
        /// Scrive sulla carta premuta
        /// Parametri
        /// Pin
        /// offset dove deve scrivere 
        /// InBuffere il buffer da scrivere
        /// </summary>
        /// <param name="Pin"></param>
        /// <param name="OffSet"></param>
        /// <param name="InBuffer"></param>
        /// <returns></returns>
        public static int WriteCard(byte[] Pin, byte OffSet, byte[] InBuffer)
        {
                return bluMemUV.Command.WriteCard(Pin, OffSet, InBuffer);
                
        }

        public static int WriteCard(String Pin, byte OffSet, byte[] InBuffer)
        {
                return bluMemUV.Command.WriteCard(Pin, OffSet, InBuffer);
        }
        public static Exception ErrorBluDriveCardTwo 
        {
            get { return  oErrorBluDriveCardTwo ; }
        }

    }
}
