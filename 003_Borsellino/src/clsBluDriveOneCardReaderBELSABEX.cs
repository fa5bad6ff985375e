/*
 * Drives a PC/SC chip-card reader through the native wrappers clsBluMemCardOne, clsWinScard and
 * clsPCSCWinScard, behind the IChipReader interface. Calls go in order: InitChipCardReaderName
 * finds the reader, Connect gets the card handle hsCard and card type nType, then come reads,
 * writes and PIN calls, then Disconnect. Read keeps the bytes in oMemory, which ReadCardInfo
 * decodes into card number and state. Initialize, VendTessera, ResetTessera and StornoVendTessera
 * verify a PIN and write fixed memory areas with read-back checks. With ReadOnly set, each PIN
 * check, PIN change and write inside them counts as succeeded without touching the card.
 */
using System;
using System.Collections.Generic;
using System.Text;

using BluDriveReaderOne;
using Borsellino;
using PCSCWinScard;
using WinScard;

namespace Borsellino
{
    /// <summary>
    /// The methods below share one card memory layout: the card number at addresses 32 to 37
    /// (ReadCardInfo reads up to 39), a six-byte date and time at 64 to 69, and a four-byte marker
    /// at 70 to 73 holding INIT or FF bytes.
    /// </summary>
    public class clsBluDriveOneCardReaderBELSABEX : Borsellino.Readers.IChipReader
    {

        #region Eventi

        /// <summary>
        /// Esposizione dell'evento
        /// </summary>
        /// <param name="Message">Messaggio</param>
        /// <param name="Counter">Progressivo</param>
        /// <param name="MaxCounter">Valore massimo</param>
        public event Borsellino.Readers.InProgressHandler InProgress;

        /// <summary>
        /// Calls the InProgress handlers only when at least one is attached; each operation passes
        /// a step counter and the step total with every message.
        /// </summary>
        protected virtual void RaiseInProgress(string Message, int Counter, int MaxCounter)
        {
            if (InProgress != null) { InProgress(Message, Counter, MaxCounter); }
        }

        #endregion



        #region Propriet - Variabili


        /// <summary>
        /// PC/SC context handle written by InitContext; InitChipCardReaderName and Disconnect
        /// release it, and Connect establishes a fresh one.
        /// </summary>
        int hContext;
        /// <summary>
        /// Card handle filled by BluMemCardConnect and used by every read, write and PIN call; it
        /// is passed by reference to CardInserted and set back to 0 after a successful disconnect.
        /// </summary>
        int hsCard;

        string cReaderName = "";
        string cNumCard = "";

        /// <summary>
        /// Bytes of the last successful Read, replaced as a whole each time; index 0 is the Start
        /// address of that read, so ReadCardInfo's fixed indexes hold only after a Read from
        /// address 0.
        /// </summary>
        byte[] oMemory;
        /// <summary>
        /// Card type from the reset in Connect; VerifyPin and ChangePin handle only 1 and 2, and
        /// with the initial 0 both return false.
        /// </summary>
        byte nType;
        /// <summary>
        /// Set only by ReadCardInfo; until then State returns the enum's default value.
        /// </summary>
        Borsellino.Readers.CardState nState;

        bool lReadOnly;


        /// <summary>
        /// Esposizione dell'ultimo errore
        /// </summary>
        public Exception LastError
        {
            get { return oLastError; }
            set { oLastError = value; }
        }

        /// <summary>
        /// Modalità di sola lettura: le operazioni di scrittura non vengono eseguite
        /// </summary>
        public bool ReadOnly
        {
            get { return lReadOnly; }
            set { lReadOnly = value; }
        }


        /// <summary>
        /// Cleared at the start of InitChipCardReaderName, Connect and Read and set by their catch
        /// blocks; the other operations leave it as it was.
        /// </summary>
        Exception oLastError;

        #endregion




        #region Metodi Generali

        /// <summary>
        /// Does nothing; ReaderName stays empty until InitChipCardReaderName or the setter fills
        /// it, and Connect relies on it being set.
        /// </summary>
        public clsBluDriveOneCardReaderBELSABEX()
        {
        }

        /// <summary>
        /// Esposizione del nome del lettore di chip card in uso
        /// </summary>
        public string ReaderName
        {
            get { return cReaderName; }
            set { cReaderName = value; }
        }

        public int Context
        {
            get { return hContext; }
            set { hContext = value; }
        }

        /// <summary>
        /// Result is true only when SCardEstablishContext returns 0, the PC/SC success code; each
        /// call writes a new handle into hContext.
        /// </summary>
        public bool InitContext()
        {
            bool InitContext = false;

            int nRis;

            nRis = clsWinScard.SCardEstablishContext(0, 0, 0, ref hContext);

            InitContext = (nRis == 0);

            return InitContext;

        }

        /// <summary>
        /// Inizializza la propriet ReaderName
        /// </summary>
        /// <returns>true se inizializzata correttamente</returns>
        public bool InitChipCardReaderName()
        {
            // Opens a context, lists the reader groups, then lists the readers of the first group
            // only, and keeps the first reader whose name matches. The result is false when the
            // context cannot be opened, a listing call fails, no reader matches or an exception is
            // caught; a caught exception is stored in LastError.
            oLastError = null;

            bool InitChipCardReaderName = false;

            try
            {
                if (InitContext())
                {

                    int nRis;


                    char[] oSplitter = new char[1];
                    // The listing calls give names in one string with NUL characters between
                    // entries, so NUL is the split separator.
                    oSplitter[0] = Convert.ToChar(0);

                    string aGroups = Convert.ToChar(0).ToString();
                    int pcchGroups = -1;

                    try
                    {
                        nRis = clsWinScard.SCardListReaderGroups(hContext, ref aGroups, ref pcchGroups);

                        if (nRis == 0)
                        {
                            // Only aTempGroup[0] is used below; readers in any other group are
                            // never listed.
                            string[] aTempGroup = aGroups.Split(oSplitter);

                            string mszReaders = Convert.ToChar(0).ToString();
                            Int32 pcchReaders = -1;

                            if (clsWinScard.SCardListReaders(hContext, aTempGroup[0], ref mszReaders, ref pcchReaders) == 0)
                            {
                                char[] SplitChr = new char[1];
                                SplitChr[0] = Convert.ToChar(0);

                                string[] ReadersList = mszReaders.Split(SplitChr);

                                // ToUpper makes the match case-insensitive; the loop stops at the
                                // first hit, and when nothing matches cReaderName keeps whatever
                                // value it had.
                                foreach (string str in ReadersList)
                                {
                                    //	Lettori BELSABEX
                                    if (str.ToUpper().Contains("BLUTRONICS BLUDRIVE")) // Nome del lettore belsabex
                                    {
                                        cReaderName = str;
                                        InitChipCardReaderName = true;
                                        break;
                                    }
                                }

                            }
                        }

                        // The context is released whether or not a reader was found, but only when
                        // no exception was thrown above; Connect opens its own context later.
                        clsWinScard.SCardReleaseContext(hContext);

                    }
                    catch (Exception ex_pcsc)
                    {
                        oLastError = ex_pcsc;
                        InitChipCardReaderName = false;
                    }

                }
            }
            catch (Exception ex)
            {
                oLastError = ex;
                InitChipCardReaderName = false;
            }

            return InitChipCardReaderName;
        }

        /// <summary>
        /// Walks a list of NUL-terminated strings ended by an empty string, adds each to aList and
        /// returns how many were added: A, NUL, BC, NUL, NUL adds A and BC and returns 2. The input
        /// must end in that final NUL pair, since an empty string or a missing terminator runs past
        /// the end and throws IndexOutOfRangeException.
        /// </summary>
        private int _SplitMultiString(string msz, System.Collections.IList aList)
        {

            int iString;
            int i = 0;
            int iTemp = 0;

            while (msz[iTemp] != '\0')
            {
                // find null terminator
                iString = iTemp;
                // skip to the end of the string
                while (msz[iString] != '\0')
                    iString++;
                // Add the new string to the list
                aList.Add(msz.Substring(iTemp, iString - iTemp));
                //add the substring to the ArrayList
                i++;
                //Count the words
                iTemp = iString + 1;
                // Skip the nil character; two for Unicode strings
            }

            return i;
        }

        /// <summary>
        /// Esegue le operazioni di connessione con il chip Reader
        /// </summary>
        /// <returns></returns>
        public bool Connect()
        {
            // Opens a new context, initialises the reader named by ReaderName and connects to get
            // hsCard. If a card is present, it tries card types 1 to 4 with a reset each, stopping
            // at the first that succeeds with a type above 0 and storing that type in nType. The
            // result reflects only the context, initialise and connect steps: with no card
            // present, or when no type answers, it still returns true and nType keeps its old
            // value.
            oLastError = null;

            bool Connect = false;

            try
            {
                int iStatus = 0;

                //	Presuppongo sempre il nome del lettore inizializzato
                Connect = InitContext();

                if (Connect)
                {

                    //	Inizializzo il lettore
                    iStatus = clsBluMemCardOne.BluMemInitial(ReaderName, Context);
                    Connect = (iStatus == 0);
                }

                if (Connect)
                {
                    iStatus = clsBluMemCardOne.BluMemCardConnect(ReaderName, Context, ref hsCard);

                    Connect = (iStatus == 0);

                    if (!Connect)
                    {
                        Connect = false;
                    }
                }

                if (Connect && IsCardPresent)
                {

                    byte lCardState = 0;
                    // The native call writes the ATR through a reference to the first element, so
                    // the 32-byte array serves as its buffer and iAtrLenght gives how many bytes
                    // were filled.
                    byte[] aCardATR = new byte[32];
                    int iAtrLenght = 0;

                    byte lOutCardType = 0;

                    byte lProtocol = 0;

                    for (lProtocol = 1; lProtocol <= 4; lProtocol++)
                    {
                        iStatus = clsBluMemCardOne.BluMemSetCardType(hsCard, lProtocol);

                        if (iStatus == 0)
                        {

                            iStatus = clsBluMemCardOne.BluMemCardReset(hsCard, ref lCardState, ref aCardATR[0] , ref iAtrLenght, ref lOutCardType);

                            if ((iStatus == 0) && (lOutCardType > 0))
                            {
                                string sTempATR = "";

                                for (int i = 0; i < iAtrLenght;i++ )
                                {
                                    // ToString("X") writes no leading zero, so bytes 0x3B and 0x04
                                    // give 3B4; the string stays local to this loop.
                                    sTempATR += aCardATR[i].ToString("X");
                                }

                                nType = lOutCardType;

                                Connect = true;
                                break;
                            }

                        }
                    }
                }
            }
            catch (Exception ex)
            {
                oLastError = ex;
                Connect = false;
            }

            return Connect;
        }

        /// <summary>
        /// Esposizione della presenza o meno del chip
        /// </summary>
        public bool IsCardPresent
        {
            // Each read of this property queries the reader again; hsCard goes by reference, so
            // the call may change the stored handle.
            get
            {
                return clsPCSCWinScard.CardInserted(ref hsCard, ReaderName);
            }
        }


        /// <summary>
        /// Disconnette il chip card reader
        /// </summary>
        /// <returns></returns>
        public bool Disconnect()
        {
            // Disconnects with disposition 0, which in PC/SC leaves the card as it is, zeroes
            // hsCard only on success and then releases the context either way. A caught exception
            // makes the method report true.
            bool Disconnect = false;

            try
            {

                Disconnect = clsPCSCWinScard_dll.SCardDisconnect(hsCard, 0) == 0;

                if (Disconnect)
                {
                    hsCard = 0;
                }

                clsWinScard.SCardReleaseContext(hContext);
            }
            catch
            {
                Disconnect = true;
            }

            return Disconnect;
        }



        public bool Read()
        {
            // Reads 255 bytes from address 0, so when the reader returns them all, oMemory indexes
            // equal card addresses 0 to 254 and cover the number and marker areas that
            // ReadCardInfo decodes.
            return Read(0, 255);
        }

        /// <summary>
        /// Esegue la lettura delle informazioni dalla tessera
        /// </summary>
        /// <returns></returns>
        public bool ReadCardInfo()
        {

            // The number is rebuilt from bytes 32 to 39 and the state from the number and the
            // marker at 70 to 73; when Read fails nothing is decoded, and Number and State keep
            // their previous values.
            bool Read_CardInfo = Read();

            if (Read_CardInfo)
            {
                cNumCard = "";
                for (int i = 32; i <= 39; i++)
                {
                    // A 255 at 32 to 37 is taken as 0, so a blank card still gives a full-length
                    // number; a 255 at 38 or 39 ends the number there.
                    if (oMemory[i] == 255)
                    {
                        //	In caso di anomalie
                        //	Se il primo carattere  255 perch la tessera  vergine
                        //	Se dal secondo carattere in poi  255 allora aggiungo uno zero
                        //	fino a quando il numero di tessera non  completo
                        if (i <= 37)
                        {
                            cNumCard = cNumCard + "0";
                            continue;
                        }
                        else
                        {
                            //	2011/07/08  Aggiunto in caso di errore
                            //	Esco se incontro il carattere 255 dopo aver letto il numero di tessera
                            break;
                        }
                    }

                    char[] Temp = System.Text.Encoding.UTF8.GetChars(oMemory, i, 1);


                    // cNumber is the text 0,1,2 and so on up to 9, and the byte's code is looked
                    // for inside it, so only codes 0 to 9 match. Byte 5 adds the digit 5, while
                    // byte 0x41 has code 65, which is not in the text, so it adds the character A.
                    string cNumber = "0".Trim() + "," + "1".Trim() + "," + "2".Trim() + "," + "3".Trim() + "," + "4".Trim() + "," + "5".Trim() + "," + "6".Trim() + "," + "7".Trim() + "," + "8".Trim() + "," + "9".Trim();
                    if (cNumber.Contains(((int)Temp[0]).ToString()))
                    {
                        cNumCard = cNumCard + ((int)Temp[0]).ToString();
                    }
                    else  //	2010/11/22
                    {
                        cNumCard = cNumCard + Temp[0].ToString();
                    }
                }

                nState = Borsellino.Readers.CardState.Usable;

                // An empty or all-zero number means Virgin: a blank card of 255s gives 000000 from
                // bytes 32 to 37, stops at byte 38, and is reported Virgin.
                if ((cNumCard.Trim() == "") || (cNumCard == new string('0', cNumCard.Length)))
                {
                    nState = Borsellino.Readers.CardState.Virgin;
                }
                else
                {
                    string cTempo = "";
                    // Bytes 70 to 73 spell INIT after Initialize or StornoVendTessera; any other
                    // content, including FF bytes that read as 0000, leaves the card Usable.
                    for (int i = 70; i <= 73; i++)
                    {
                        if (oMemory[i] == 255)
                        {
                            cTempo = cTempo + "0";
                            continue;
                        }

                        char[] Temp = System.Text.Encoding.UTF8.GetChars(oMemory, i, 1);
                        cTempo = cTempo + Temp[0].ToString();
                    }

                    if (cTempo == "INIT")
                    {
                        nState = Borsellino.Readers.CardState.Initialized;
                    }
                    else
                    {
                        nState = Borsellino.Readers.CardState.Usable;
                    }
                }
            }

            return Read_CardInfo;
        }

        /// <summary>
        /// Esegue la lettura delle informazioni dalla tessera
        /// </summary>
        /// <param name="Start">Posizione da byte di partenza</param>
        /// <param name="Lenght">Lunghezza dei byte da leggere</param>
        /// <returns></returns>
        public bool Read(int Start, int Length)
        {
            // Reads through a 70000-byte native buffer and copies only the nLenRetv bytes returned
            // into a new oMemory; on failure oMemory keeps its previous bytes and false is
            // returned.
            oLastError = null;

            bool Read = false;

            try
            {
                byte[] aPointer = new byte[70000];
                int nLenRetv = 0;

                if (clsBluMemCardOne.BluMemCardRead(hsCard, 0, Start, Length, ref aPointer[0], 70000, ref nLenRetv) == 0)
                {
                    oMemory = new byte[nLenRetv];
                    for (int i = 0; i < nLenRetv; i++)
                    {
                        oMemory[i] = aPointer[i];
                    }
                    
                    Read = true;
                }
            }
            catch (Exception ex)
            {
                oLastError = ex;
                Read = false;
            }

            return Read;
        }

        /// <summary>
        /// Esegue la scrittura dei dati su chipcard
        /// </summary>
        /// <param name="Buffer">Array di byte da scrivere</param>
        /// <param name="Start">Posizione di partenza</param>
        /// <returns></returns>
        public bool Write(byte[] Buffer, int Start)
        {
            // Writes one byte per native call at Start plus its index and stops at the first
            // failure, leaving the bytes before it written. An empty buffer returns false, and
            // this method ignores ReadOnly, which its callers test.
            Boolean Write = false;

            int Lenght = Buffer.Length;

            for (int i = 0; i < Lenght; i++)
            {
                if (BluDriveReaderOne.clsBluMemCardOne.BluMemCardWriteOneByte(hsCard, 0, Start + i, ref Buffer[i]) == 0)
                {
                    Write = true;
                }
                else
                {
                    Write = false;
                    break;
                }
            }

            return Write;
        }

        /// <summary>
        /// Esegue la vendita tessera
        /// </summary>
        /// <param name="StartPinNumber">Pin di partenza</param>
        /// <param name="NewPinNumber">Nuovo Pin</param>
        /// <returns></returns>
        public bool VendTessera(string StartPinNumber, string NewPinNumber)
        {
            // Tries StartPinNumber and then NewPinNumber, pausing 500 ms after success. It then
            // writes four FF bytes at 70 with a read-back check, which replaces the INIT marker so
            // that ReadCardInfo reports the card Usable. The result is the PIN outcome combined
            // with the write outcome.
            bool Initialize = false;
            string cPin = "";

            int iProgress = 0;
            int iMaxProgress = 2;
            int iTempo = 500;

            System.Collections.ArrayList oErr = new System.Collections.ArrayList();

            iProgress++;
            RaiseInProgress("Inizializzazione: Verifica PIN", iProgress, iMaxProgress);


            oErr.Add("Prima Verifica PIN " + StartPinNumber + " " + Initialize.ToString());
            if (ReadOnly)
            {
                Initialize = true;
            }
            else
            {
                Initialize = VerifyPin(StartPinNumber);
            }

            if (Initialize)
            {
                cPin = StartPinNumber;
            }
            else
            {
                if (ReadOnly)
                {
                    Initialize = true;
                }
                else
                {
                    Initialize = VerifyPin(NewPinNumber);
                }

                oErr.Add("Seconda Verifica PIN " + NewPinNumber + " " + Initialize.ToString());

                if (Initialize)
                {
                    cPin = NewPinNumber;
                }
            }

            oErr.Add("Verifica PIN " + cPin + " " + Initialize.ToString());

            if (Initialize)
            {
                System.Threading.Thread.Sleep(iTempo);
            }

            if (Initialize)
            {
                RaiseInProgress("Verifica PIN OK", iProgress, iMaxProgress);
            }
            else
            {
                RaiseInProgress("Verifica PIN Fallita", iProgress, iMaxProgress);
            }

            string cColumn_2;
            byte[] apointer = new byte[4];

            // PadLeft(2, '0') leaves FF unchanged, so all four bytes become 255.
            cColumn_2 = "FF".PadLeft(2, '0');
            byte intTemp;

            intTemp = byte.Parse(cColumn_2, System.Globalization.NumberStyles.HexNumber);
            apointer[0] = intTemp;

            cColumn_2 = "FF".PadLeft(2, '0');
            intTemp = byte.Parse(cColumn_2, System.Globalization.NumberStyles.HexNumber);
            apointer[1] = intTemp;

            cColumn_2 = "FF".PadLeft(2, '0');
            intTemp = byte.Parse(cColumn_2, System.Globalization.NumberStyles.HexNumber);
            apointer[2] = intTemp;

            cColumn_2 = "FF".PadLeft(2, '0');
            intTemp = byte.Parse(cColumn_2, System.Globalization.NumberStyles.HexNumber);
            apointer[3] = intTemp;

            // This write runs only when the PIN check above passed. Its outcome then decides the
            // return value.
            if (ReadOnly)
            {
                Initialize = true;
            }
            else if (Initialize)
            {
                Initialize = WriteAndCheckRead(apointer, 70);
            }

            oErr.Add("Scrittura Data e Ora + FF FF FF FF perchè anche venduta " + Initialize.ToString());

            if (Initialize)
            {
                System.Threading.Thread.Sleep(iTempo);
            }

            return Initialize;
        }

        /// <summary>
        /// Esegue le operazioni di inizializzazione della tessera
        /// </summary>
        /// <param name="StartPinNumber">Pin di partenza</param>
        /// <param name="NewPinNumber">Nuovo Pin</param>
        /// <param name="Number">Numero di Tessera</param>
        /// <param name="dDateInit">Data e Ora dell'inizializzazione</param>
        /// <param name="OtherParams">Altri Parametri (es: TESSERA_VENDUTA)</param>
        /// <returns></returns>
        public bool Initialize(string StartPinNumber, string NewPinNumber, string Number, DateTime dDateInit, System.Collections.SortedList OtherParams)
        {
            // Runs four steps with progress events: open the card with StartPinNumber or else
            // NewPinNumber, write the six-byte number at 32, write date, time and marker at 64,
            // then change to NewPinNumber. Between steps it pauses 500 ms and verifies the working
            // PIN again, and any failure skips all later steps and returns false.
            bool Initialize = false;
            string cPin = "";

            int iProgress = 0;
            int iMaxProgress = 4;
            int iTempo = 500;

            System.Collections.ArrayList oErr = new System.Collections.ArrayList();

            iProgress++;
            RaiseInProgress("Inizializzazione: Verifica PIN", iProgress, iMaxProgress);

            if (ReadOnly)
            {
                Initialize = true;
            }
            else
            {
                Initialize = VerifyPin(StartPinNumber);
            }
            oErr.Add("Verifica PIN " + StartPinNumber + " " + Initialize.ToString());

            if (Initialize)
            {
                cPin = StartPinNumber;
            }
            else
            {
                if (ReadOnly)
                {
                    Initialize = true;
                }
                else
                {
                    Initialize = VerifyPin(NewPinNumber);
                }
                
                oErr.Add("Seconda Verifica PIN " + NewPinNumber + " " + Initialize.ToString());

                if (Initialize)
                {
                    cPin = NewPinNumber;
                }
            }

            if (Initialize)
            {
                // Number must have at least six characters, or Substring throws, which nothing
                // here catches. A digit is stored as its value, so 7 becomes byte 7, matching how
                // ReadCardInfo turns codes 0 to 9 back into digits. Any other character is stored
                // as its code, so A becomes 65, and codes over 255 make byte.Parse throw.
                byte[] apointer = new byte[6];
                for (int i = 0; i < 6; i++)
                {
                    if ("0123456789".Contains(Number.Substring(i, 1)))
                    {
                        apointer[i] = byte.Parse(Number.Substring(i, 1), System.Globalization.NumberStyles.HexNumber);
                    }
                    else  //	2010/11/22
                    {
                        apointer[i] = byte.Parse(((int) Number.Substring(i, 1).ToCharArray()[0]).ToString());
                    }
                }

                iProgress++;
                RaiseInProgress("Inizializzazione: Scrittura Numero Tessera", iProgress, iMaxProgress);

                if (ReadOnly)
                {
                    Initialize = true;
                }
                else
                {
                    Initialize = WriteAndCheckRead(apointer, 32);
                }

                // A failed number write is retried once, after a 500 ms pause and a fresh
                // verification with the PIN that worked.
                if (!(Initialize))
                {
                    System.Threading.Thread.Sleep(iTempo);

                    if (ReadOnly)
                    {
                        Initialize = true;
                    }
                    else
                    {
                        Initialize = VerifyPin(cPin);
                    }

                    oErr.Add("Errata scrittura Numero tessera, Verifica PIN " + cPin + " " + Initialize.ToString());

                    if (Initialize)
                    {
                        System.Threading.Thread.Sleep(iTempo);

                        if (ReadOnly)
                        {
                            Initialize = true;
                        }
                        else
                        {
                            Initialize = WriteAndCheckRead(apointer, 32);
                        }

                    
                    }
                }

                oErr.Add("Scrittura Numero Tessera " + Number + " " + Initialize.ToString());



                if (Initialize)
                {
                    System.Threading.Thread.Sleep(iTempo);

                    if (ReadOnly)
                    {
                        Initialize = true;
                    }
                    else
                    {
                        Initialize = VerifyPin(cPin);
                    }
                }

                if (Initialize)
                {
                    iProgress++;
                    RaiseInProgress("Inizializzazione: Scrittura Data e Ora operazione", iProgress, iMaxProgress);

                    apointer = new byte[10];


                    // Each date part is written as its two decimal digits read as hex, so minute
                    // 45 becomes byte 0x45, and the year keeps only its last two digits.
                    apointer[0] = byte.Parse(dDateInit.Year.ToString("0000").Substring(2, 2), System.Globalization.NumberStyles.HexNumber);
                    apointer[1] = byte.Parse(dDateInit.Month.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                    apointer[2] = byte.Parse(dDateInit.Day.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                    apointer[3] = byte.Parse(dDateInit.Hour.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                    apointer[4] = byte.Parse(dDateInit.Minute.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                    apointer[5] = byte.Parse(dDateInit.Second.ToString("00"), System.Globalization.NumberStyles.HexNumber);

                    // Without a TESSERA_VENDUTA key, or with OtherParams null, the marker bytes at
                    // 70 to 73 spell INIT and the card reads as Initialized. With the key they are
                    // FF, as after VendTessera, and the card reads as Usable.
                    if (OtherParams == null || OtherParams.ContainsKey("TESSERA_VENDUTA") == false)
                    {
                        apointer[6] = byte.Parse(((int)('I')).ToString());
                        apointer[7] = byte.Parse(((int)('N')).ToString());
                        apointer[8] = byte.Parse(((int)('I')).ToString());
                        apointer[9] = byte.Parse(((int)('T')).ToString());
                    }

                    else
                    {
                        apointer[6] = byte.Parse("FF", System.Globalization.NumberStyles.HexNumber);
                        apointer[7] = byte.Parse("FF", System.Globalization.NumberStyles.HexNumber);
                        apointer[8] = byte.Parse("FF", System.Globalization.NumberStyles.HexNumber);
                        apointer[9] = byte.Parse("FF", System.Globalization.NumberStyles.HexNumber);
                    }

                    if (ReadOnly)
                    {
                        Initialize = true;
                    }
                    else
                    {
                        Initialize = WriteAndCheckRead(apointer, 64);
                    }

                    if (OtherParams == null || OtherParams.ContainsKey("TESSERA_VENDUTA") == false)
                    {
                        oErr.Add("Scrittura Data e Ora + INIT " + Initialize.ToString());
                    }
                    else
                    {
                        oErr.Add("Scrittura Data e Ora + FF FF FF FF perchè anche venduta " + Initialize.ToString());
                    }

                }

                if (Initialize)
                {
                    System.Threading.Thread.Sleep(iTempo);

                    if (ReadOnly)
                    {
                        Initialize = true;
                    }
                    else
                    {
                        Initialize = VerifyPin(cPin);
                    }
                }

                if (Initialize)
                {
                    iProgress++;
                    RaiseInProgress("Inizializzazione: Assegnazione nuovo PIN", iProgress, iMaxProgress);

                    // The PIN is changed only when the card was opened with StartPinNumber; if
                    // NewPinNumber already opened it, no change is needed and the step succeeds.
                    if (cPin != NewPinNumber)
                    {
                        if (ReadOnly)
                        {
                            Initialize = true;
                        }
                        else
                        {
                            Initialize = ChangePin(NewPinNumber);
                        }
                    }

                    oErr.Add("Impostazione nuovo PIN " + NewPinNumber + " " + Initialize.ToString());
                }

                if (Initialize)
                {
                    System.Threading.Thread.Sleep(iTempo);
                }
            }

            return Initialize;
        }

        /// <summary>
        /// Esegue le operazioni di Reset della tessera
        /// </summary>
        /// <param name="PinNumber">PIN</param>
        /// <param name="VerginPinNumber">Pin della tessera vergine</param>
        /// <returns></returns>
        public bool ResetTessera(string PinNumber, String VerginPinNumber)
        {
            // Opens the card with PinNumber or else the virgin PIN, writes 100 bytes at 32,
            // verifies again and, if PinNumber opened the card, sets the virgin PIN back. The 100
            // bytes are six FF then 94 zeros, reaching address 131. A later read gives 000000 from
            // the FF bytes and 00 from the zeros at 38 and 39, so ReadCardInfo reports Virgin. The
            // zeros also overwrite the date and marker at 64 to 73.
            bool Reset = false;
            string cPin = "";

            int iProgress = 0;
            int iMaxProgress = 2;
            int iTempo = 500;

            System.Collections.ArrayList oErr = new System.Collections.ArrayList();

            iProgress++;
            RaiseInProgress("Reset Tessera: Verifica PIN", iProgress, iMaxProgress);

            if (ReadOnly)
            {
                Reset = true;
            }
            else
            {
                Reset = VerifyPin(PinNumber);
            }

            if (Reset)
            {
                cPin = PinNumber;
            }
            else
            {
                System.Threading.Thread.Sleep(iTempo);

                if (ReadOnly)
                {
                    Reset = true;
                }
                else
                {
                    Reset = VerifyPin(VerginPinNumber);
                }

                oErr.Add("Seconda Verifica PIN " + VerginPinNumber + " " + Reset.ToString());

                if (Reset)
                {

                    cPin = VerginPinNumber;
                }
            }

            // This pause and the progress message run even when both PIN checks failed; the write
            // is skipped in that case.
            System.Threading.Thread.Sleep(iTempo);

            RaiseInProgress("Reset Tessera: Scrittura...", iProgress, iMaxProgress);

            if (Reset)
            {
                byte[] AzzeraTessera = new byte[100];
                for (int i = 0; i < 6; i++)
                {
                    AzzeraTessera[i] = byte.Parse("FF", System.Globalization.NumberStyles.HexNumber);
                }

                if (ReadOnly)
                {
                    Reset = true;
                }
                else
                {
                    Reset = WriteAndCheckRead(AzzeraTessera, 32);
                }
            }

            if (Reset)
            {
                if (ReadOnly)
                {
                    Reset = true;
                }
                else
                {
                    Reset = VerifyPin(cPin);
                }
            }
            // The virgin PIN is restored only when PinNumber opened the card; cPin is empty when
            // both checks failed, but Reset is then false and this step never runs.
            if (Reset)
            {
                if (cPin != VerginPinNumber)
                {
                    iProgress++;
                    RaiseInProgress("Inizializzazione: Assegnazione PIN originale", iProgress, iMaxProgress);

                    if (cPin != VerginPinNumber)
                    {
                        if (ReadOnly)
                        {
                            Reset = true;
                        }
                        else
                        {
                            Reset = ChangePin(VerginPinNumber);
                        }
                    }

                    oErr.Add("Impostazione PIN originale " + VerginPinNumber + " " + Reset.ToString());
                }
            }

            if (Reset)
            {
                RaiseInProgress("Formattazione Tessera terminata con successo.", iProgress, iMaxProgress);
            }
            else
            {
                RaiseInProgress("Formattazione Fallita !!!.", iProgress, iMaxProgress);
            }

            return Reset;
        }

        /// <summary>
        /// Esegue lo storno della vendita tessera
        /// </summary>
        /// <param name="PinNumber">PIN</param>
        /// <param name="VerginPinNumber">Pin della tessera vergine</param>
        /// <param name="dDateInit">Data e Ora di riinizializzazione tessera</param>
        /// <returns></returns>
        public bool StornoVendTessera(string PinNumber, String VerginPinNumber, DateTime dDateInit)
        {
            // Opens the card with PinNumber or else the virgin PIN, then writes the date of
            // dDateInit and the INIT marker at 64 with a read-back check, so ReadCardInfo
            // afterwards reports Initialized. Unlike ResetTessera, it leaves the number and PIN
            // unchanged.
            bool Reset = false;
            int iProgress = 0;
            int iMaxProgress = 2;
            int iTempo = 500;

            System.Collections.ArrayList oErr = new System.Collections.ArrayList();

            iProgress++;
            RaiseInProgress("Storno Vendita: Verifica PIN", iProgress, iMaxProgress);


            if (ReadOnly)
            {
                Reset = true;
            }
            else
            {
                Reset = VerifyPin(PinNumber);
            }
            oErr.Add("Verifica PIN " + PinNumber + " " + Reset.ToString());

            if (Reset == false)
            {
                System.Threading.Thread.Sleep(iTempo);

                if (ReadOnly)
                {
                    Reset = true;
                }
                else
                {
                    Reset = VerifyPin(VerginPinNumber);
                }
                oErr.Add("Seconda Verifica PIN " + VerginPinNumber + " " + Reset.ToString());
            }

            System.Threading.Thread.Sleep(iTempo);

            RaiseInProgress("Storno Vendita: Scrittura INIT", iProgress, iMaxProgress);
            if (Reset)
            {
                byte[] AzzeraTessera = new byte[10];

                // The date is encoded as in Initialize: two decimal digits read as hex.
                AzzeraTessera[0] = byte.Parse(dDateInit.Year.ToString("0000").Substring(2, 2), System.Globalization.NumberStyles.HexNumber);
                AzzeraTessera[1] = byte.Parse(dDateInit.Month.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                AzzeraTessera[2] = byte.Parse(dDateInit.Day.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                AzzeraTessera[3] = byte.Parse(dDateInit.Hour.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                AzzeraTessera[4] = byte.Parse(dDateInit.Minute.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                AzzeraTessera[5] = byte.Parse(dDateInit.Second.ToString("00"), System.Globalization.NumberStyles.HexNumber);

                AzzeraTessera[6] = byte.Parse(((int)('I')).ToString());
                AzzeraTessera[7] = byte.Parse(((int)('N')).ToString());
                AzzeraTessera[8] = byte.Parse(((int)('I')).ToString());
                AzzeraTessera[9] = byte.Parse(((int)('T')).ToString());


                if (ReadOnly)
                {
                    Reset = true;
                }
                else
                {
                    Reset = WriteAndCheckRead(AzzeraTessera, 64);
                }
            }

            return Reset;
        }

        /// <summary>
        /// Copies Buffer first, because each byte goes to the native write by reference. It then
        /// writes at Start, reads the same length back and compares byte by byte from oMemory[0].
        /// Afterwards oMemory holds only that range, so call Read again before relying on Memory
        /// indexes.
        /// </summary>
        private Boolean WriteAndCheckRead(byte[] Buffer, int Start)
        {
            Boolean Write = false;
            byte[] ByteToCompare = new byte[Buffer.Length];

            for (int i = 0; i < Buffer.Length; i++)
            {
                ByteToCompare[i] = Buffer[i];
            }


            Write = this.Write(Buffer, Start);
            if (Write)
            {
                Write = Read(Start, ByteToCompare.Length);

                if (Write)
                {
                    for (int i = 0; i < Buffer.Length; i++)
                    {
                        Write = oMemory[i] == ByteToCompare[i];
                        if (!Write)
                        { break; }
                    }
                }
            }


            return Write;
        }




        /// <summary>
        /// Verifica del Pin
        /// </summary>
        /// <param name="Pin">Pin di riferimento</param>
        /// <returns></returns>
        public bool VerifyPin(string Pin)
        {
            // Type 1 takes six hex characters as three bytes, so 1A2B3C gives 0x1A 0x2B 0x3C,
            // passed with the value 1; type 2 takes four hex characters as two bytes, passed with
            // the value 0. Any other nType returns false without a card call, and a short or
            // non-hex PIN throws here since nothing catches it.
            Boolean VerifyPin = false;

            switch (nType)
            {
                case 1:
                    byte[] PinVerificaByte = new byte[3];
                    PinVerificaByte[0] = byte.Parse(Pin.Substring(0, 2), System.Globalization.NumberStyles.HexNumber);
                    PinVerificaByte[1] = byte.Parse(Pin.Substring(2, 2), System.Globalization.NumberStyles.HexNumber);
                    PinVerificaByte[2] = byte.Parse(Pin.Substring(4, 2), System.Globalization.NumberStyles.HexNumber);
                    VerifyPin = BluDriveReaderOne.clsBluMemCardOne.BluMemCardVerifyPIN(hsCard, 1, ref PinVerificaByte[0], 3) == 0;
                    break;
                case 2:
                    byte[] PinVerificaByte2 = new byte[2];
                    PinVerificaByte2[0] = byte.Parse(Pin.Substring(0, 2), System.Globalization.NumberStyles.HexNumber);
                    PinVerificaByte2[1] = byte.Parse(Pin.Substring(2, 2), System.Globalization.NumberStyles.HexNumber);
                    VerifyPin = BluDriveReaderOne.clsBluMemCardOne.BluMemCardVerifyPIN(hsCard, 0, ref PinVerificaByte2[0], 2) == 0;
                    break;
            }

            return VerifyPin;
        }

        /// <summary>
        /// Impostazione nuovo Pin
        /// </summary>
        /// <param name="PinNumber">Pin</param>
        /// <returns></returns>
        public bool ChangePin(String PinNumber)
        {
            // Encodes the new PIN exactly as VerifyPin does and sends it to the card; the callers
            // verify the current PIN just before calling it.
            Boolean ChangePin = false;

            switch (nType)
            {
                case 1:
                    byte[] PinVerificaByte = new byte[3];
                    PinVerificaByte[0] = byte.Parse(PinNumber.Substring(0, 2), System.Globalization.NumberStyles.HexNumber);
                    PinVerificaByte[1] = byte.Parse(PinNumber.Substring(2, 2), System.Globalization.NumberStyles.HexNumber);
                    PinVerificaByte[2] = byte.Parse(PinNumber.Substring(4, 2), System.Globalization.NumberStyles.HexNumber);
                    ChangePin = BluDriveReaderOne.clsBluMemCardOne.BluMemCardChangePIN(hsCard, 1, ref PinVerificaByte[0], 3) == 0;
                    break;
                case 2:
                    byte[] PinVerificaByte2 = new byte[2];
                    PinVerificaByte2[0] = byte.Parse(PinNumber.Substring(0, 2), System.Globalization.NumberStyles.HexNumber);
                    PinVerificaByte2[1] = byte.Parse(PinNumber.Substring(2, 2), System.Globalization.NumberStyles.HexNumber);
                    ChangePin = BluDriveReaderOne.clsBluMemCardOne.BluMemCardChangePIN(hsCard, 0, ref PinVerificaByte2[0], 2) == 0;
                    break;
            }

            return ChangePin;
        }

        /// <summary>
        /// Impostazione nuovo Pin
        /// </summary>
        /// <param name="OldPinNumber">Pin attuale</param>
        /// <param name="NewPinNumber">Nuovo Pin</param>
        /// <returns></returns>
        public bool ChangePin(string OldPinNumber, string NewPinNumber)
        {
            // Returns false in every case without reaching the card: at once for an empty
            // OldPinNumber, otherwise through the initial value.
            Boolean ChangePin = false;

            if (OldPinNumber == "")
            {
                return false;
            }


            return ChangePin;
        }




        #endregion Metodi Generali



        #region Proprieta

        /// <summary>
        /// Contenuto della tessera
        /// </summary>
        public byte[] Memory
        {
            // Returns the oMemory array itself, so changes made through it alter the stored bytes;
            // it is null until the first successful Read.
            get { return oMemory; }
        }

        /// <summary>
        /// Numero di tessera
        /// </summary>
        public string Number
        {
            get { return cNumCard; }
        }


        /// <summary>
        /// Always returns an empty string.
        /// </summary>
        public string Tipology
        {
            get
            {
                return "";
            }
        }

        /// <summary>
        /// Stato della tessera
        /// </summary>
        public Borsellino.Readers.CardState State
        {
            get { return nState; }
        }


        public byte Type
        {
            get { return nType; }
        }


        #endregion Proprieta




    }
}
