/*
 * Drives a smart card reader through the Windows winscard context functions and the bluMemUV
 * command library, and exposes the IChipReader operations of reading, writing and PIN handling
 * over a memory card. Connect establishes a context held in a static handle and opens a library
 * session on the reader name found by InitChipCardReaderName, so both must run before any card
 * access. Card bytes flow from the library's shared data buffer into the Memory array.
 * ReadCardInfo decodes the card number at offsets 32–39 and a state marker at 70–73 from that
 * array. Initialize, VendTessera, ResetTessera and StornoVendTessera each verify a PIN, store it
 * as the write PIN, and then write blocks that are read back and compared. With ReadOnly set,
 * these four operations skip every card access and report success.
 */
using Borsellino;
using Borsellino.Readers;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;
using System.Data.SqlClient;
using bluMemUV;

namespace Borsellino
{
    /// <summary>
    /// Outcomes are reported as a bool. Only InitContext, InitChipCardReaderName and Connect copy
    /// error details into LastError, so a false result from the other operations can come with
    /// LastError unchanged.
    /// </summary>
    public class clsBluDriveOneCardReaderVELVITOR : IChipReader
    {

        /// <summary>
        /// Establishes the smart card resource manager context.
        /// A resource manager context must be established before any other resource manager functions are called.
        /// </summary>
        /// <param name="dwScope">Specifies the scope of the smart card resource manager context.</param>
        /// <param name="pvReserved1">Reserved; ignored.</param>
        /// <param name="pvReserved2">Reserved; ignored.</param>
        /// <param name="phContext">Pointer to the resulting handle that can be used by an application to specify the resource manager context in subsequent smart card function calls.</param>
        /// <returns>
        /// 0 = If successful. 
        /// A nonzero error code is returned if an error occurs.
        /// With the following specific value defined:
        ///  SCARD_S_SUCCESS (0x00000000)  No error was encountered. 
        /// </returns>
        [DllImport("winscard.dll")]
        public static extern int SCardEstablishContext(int dwScope, int pvReserved1, int pvReserved2, ref IntPtr phContext);

        /// <summary>
        /// Closes an established resource manager context, freeing any resources allocated under that context, including any smart card reader handles acquired using SCardConnect.<br></br>
        /// Any outstanding SCardGetStatusChange or SCardGetStatusChangeA calls for readers within the context will immediately return with SCARD_E_CANCELLED.
        /// </summary>
        /// <param name="hContext">Specifies the resource manager context to be released.</param>
        /// <returns>
        /// 0 = If successful. 
        /// A nonzero error code is returned if an error occurs.
        /// With the following specific values defined:
        ///   SCARD_S_SUCCESS(0x00000000)  No error was encountered. 
        /// </returns>
        [DllImport("winscard.dll")]
        public static extern int SCardReleaseContext(IntPtr hContext);

        /// <summary>
        /// Static, so all instances share one context handle: each Connect overwrites it, and each
        /// Disconnect releases whatever handle it holds at that moment.
        /// </summary>
        private static IntPtr hContext = (IntPtr)0;
        /// <summary>
        /// Nome del Lettore da utilizzare
        /// </summary>
        private string cReaderName = "";
        private int nCard;

        /// <summary>
        /// Card number decoded by ReadCardInfo from offsets 32–39; it stays empty until a read
        /// succeeds.
        /// </summary>
        private string cNumCard = "";
        /// <summary>
        /// Write passes this PIN to the library on every call. The multi-step operations set it to
        /// the PIN that last verified just before each write, so a direct Write call uses whatever
        /// value was stored last, which is empty at first.
        /// </summary>
        private string cWritePin = "";
        /// <summary>
        /// Holds only the bytes from the most recent successful Read, with index 0 at that read's
        /// start offset. After WriteAndCheckRead it covers just the rewritten block, not the whole
        /// card, and it is null before any read.
        /// </summary>
        private byte[] oMemory = null;
        /// <summary>
        /// When true, the multi-step operations treat every PIN check, write and PIN change as
        /// successful without touching the card.
        /// </summary>
        private bool lReadOnly = false;

        /// <summary>
        /// Holds the enum's default value until ReadCardInfo succeeds, and a failed read leaves the
        /// previous state in place.
        /// </summary>
        private CardState nState;

        /// <summary>
        /// Connect and InitChipCardReaderName clear this field at entry. InitContext only sets it
        /// on failure.
        /// </summary>
        private Exception oLastError = null;

        public bool ReadOnly
        {
            get { return lReadOnly; }
            set { lReadOnly = value; }
        }
        public Exception LastError { get { return oLastError; } set { oLastError = value; } }

        /// <summary>
        /// Nome del Lettore che gestisce questa smartcart
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public string ReaderName
        {
            get { return cReaderName; }
            set { cReaderName = value; }
        }

        /// <summary>
        /// Contesto di utilizzo dell'interfaccia lettore
        /// Se 0, indica l'utilizzo diretto dei dispositivi COM o Seriali
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public int Context
        {
            // Always reports 0 and discards assignments; the real context lives in the static
            // hContext.
            get { return 0; }
            set { }
        }

        /// <summary>
        /// Inizializza il context nel caso sia richiesto (lettore di smartcard microsoft)
        /// </summary>
        /// <returns></returns>
        public bool InitContext()
        {
            bool lResult = false;

            // On success the new handle is written into the static hContext through the ref
            // parameter.
            int nRetVal = SCardEstablishContext(2,           // SCARD_SCOPE_SYSTEM
                                                   0,           // reserved
                                                   0,           // reserved
                                                   ref hContext);
            // On failure the return code is kept in LastError. On success LastError is left as it
            // was, which is why Connect clears it first.
            if (nRetVal != 0)
            {
                oLastError = new Exception("Errore InitContext() nRetVal = " + nRetVal.ToString());
            }

            lResult = (nRetVal == 0);
            return lResult;
        }

        /// <summary>
        /// Keeps the first listed reader whose upper-cased name contains the fixed substring, so
        /// the match ignores case. With no match it returns false, leaves LastError null and leaves
        /// ReaderName unchanged.
        /// </summary>
        public bool InitChipCardReaderName()
        {
            bool lResult = false;
            oLastError = null;
            try
            {
                // Called before ReadersList is enumerated; the loop below works on the list this
                // call leaves in the library.
                bluMemUV.Command.GetActiveReaders();
                foreach (String cItem in bluMemUV.Command.ReadersList)
                {
                    if (cItem.ToUpper().Contains("BLUTRONICS BLUDRIVE"))
                    {
                        cReaderName = cItem;
                        lResult = true;
                        break;
                    }
                }
            }
            catch (Exception e)
            {
                oLastError = e;
                lResult = false;
            }
            return lResult;
        }
        /// <summary>
        /// Connette il Lettore alla smartcard presente oppure ritorna false.
        /// verificare la corretta connessione anche con l'apposita property CardPresent
        /// </summary>
        /// <returns></returns>
        public bool Connect()
        {
            bool lResult = false;
            oLastError = null;

            try
            {
                // A fresh context is established on every Connect, replacing the shared static
                // handle.
                lResult = InitContext();
                if (lResult)
                {
                    // The context handle is narrowed to an unsigned 32-bit value for the library
                    // call; a zero result means the session opened.
                    lResult = (BluDriveCardTwo.InizializeSession((uint)(int)hContext, cReaderName) == 0);
                    if (!lResult)
                    {
                        if (BluDriveCardTwo.ErrorBluDriveCardTwo != null)
                        {
                            oLastError = BluDriveCardTwo.ErrorBluDriveCardTwo;
                        }
                        // On a failed session, both the library session and the context are
                        // released, so a later Connect starts from scratch.
                        BluDriveCardTwo.FinalizeSession();
                        SCardReleaseContext(hContext);
                    }
                    else
                    {
                        // Even when the session starts, any error the library reports is kept in
                        // LastError.
                        if (BluDriveCardTwo.ErrorBluDriveCardTwo != null)
                        {
                            oLastError = BluDriveCardTwo.ErrorBluDriveCardTwo;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Exceptions are wrapped with the method name, so callers get false instead of a
                // throw.
                oLastError = new Exception("clsBluDriveOneCardReaderVELVITOR.Connect() ERROR " + ex.ToString());
                lResult = false;
            }
            return lResult;
        }

        /// <summary>
        /// Funzione disconnessione dal lettore di Smart Card
        /// </summary>
        public bool Disconnect()
        {
            bool lResult = false;

            try
            {
                // Both releases run unconditionally. Success only means neither call threw; the
                // return value of SCardReleaseContext does not affect the result.
                BluDriveCardTwo.FinalizeSession();
                SCardReleaseContext(hContext);

                lResult = true;
            }
            catch
            {
                lResult = false;
            }

            return lResult;
        }

        /// <summary>
        /// Legge la smartcard dal suo inizio
        /// </summary>
        /// <returns></returns>
        public bool Read()
        {
            // Reads 255 bytes from offset 0, which covers every field ReadCardInfo decodes, up to
            // offset 73.
            return Read(0, 255);
        }

        /// <summary>
        /// Legge sulla Smart Card la quantità di bytes richiesta  nella Memory
        /// </summary>
        /// <param name="Start"></param>
        /// <param name="Length"></param>
        /// <returns></returns>
        public bool Read(int Start, int Length)
        {
            bool lResult = false;
            try
            {
                byte[] nMemory = new byte[70000];

                int nLength = Length;

                // Start is narrowed to a byte, so only offsets 0–255 reach the library unchanged.
                BluDriveCardTwo.ReadCard((byte)Start, Length);


                // Success is judged only by the library's global error code left by ReadCard; any
                // exception, including a buffer shorter than Length, gives false.
                if (bluMemUV.Command.ErrorCode == 0)
                {
                    lResult = true;
                    string cRisultato = Utility.ByteToHex(Command.bDataBuffer, true, Utility.PacketSize.Size16);

                    // Memory is replaced by a new array of exactly Length bytes copied from the
                    // library's shared buffer, so index 0 matches card offset Start. A failed read
                    // keeps the previous Memory.
                    oMemory = new byte[nLength];
                    for (int i = 0; i < nLength; i++)
                    {
                        oMemory[i] = Command.bDataBuffer[i];
                    }
                }
            }

            catch
            {
                lResult = false;
            }

            return lResult;
        }


        /// <summary>
        /// Estrae dalla smartcard i dati (dinamici) relativi alla tessera
        /// </summary>
        /// <returns></returns>
        public bool ReadCardInfo()
        {
            // Reading starts at offset 0, so the Memory indices below equal card addresses.
            bool lResult = Read();

            if (lResult)
            {
                cNumCard = "";
                // The number bytes span 32–39. A 0xFF byte is an unwritten position and becomes
                // '0', but at 38 or 39 it ends the number. Example: Initialize writes six bytes at
                // 32–37 and leaves 38 at 0xFF, so the loop stops after six characters.
                for (int i = 32; i <= 39; i++)
                {
                    if (oMemory[i] == 0xff)
                    {
                        if (i > 37)
                        {
                            break;
                        }
                        cNumCard += "0";
                    }
                    else
                    {
                        char[] arr;
                        arr = System.Text.Encoding.UTF8.GetChars(oMemory, i, 1);

                        // A byte whose value is 0–9 is appended as that digit, matching how
                        // Initialize stores digits; any other byte is appended as its character.
                        // Example: 0x07 gives "7" and 0x41 gives "A". Only the values 0–9 match,
                        // because an int's decimal text never contains a comma.
                        if ("0,1,2,3,4,5,6,7,8,9".Contains(((int)arr[0]).ToString()))
                        {
                            cNumCard += ((int)arr[0]).ToString();
                        }
                        else
                        {
                            cNumCard += arr[0].ToString();
                        }
                    }
                }

                // An empty number, or one made only of zeros, marks a never-initialized card.
                // Example: 0xFF at 32–38 yields "000000", so the state is Virgin.
                if ((cNumCard.Trim() == "") || (cNumCard == "0".PadRight(cNumCard.Length, '0' )))
                {
                    nState = CardState.Virgin;
                }
                else
                {
                    string cInit = "";

                    // Offsets 70–73 hold the tail of the 10-byte block written at 64. It reads
                    // "INIT" after Initialize or StornoVendTessera, and four 0xFF bytes after
                    // VendTessera or a sold Initialize.
                    for (int i = 70; i <= 73; i++)
                    {
                        if (oMemory[i] == 0xff)
                        {
                            cInit += "0";
                        }
                        else
                        {
                            char[] arr;
                            arr = System.Text.Encoding.UTF8.GetChars(oMemory, i, 1);
                            cInit += arr[0];
                        }
                    }

                    if (cInit == "INIT")
                    {
                        nState = CardState.Initialized;
                    }
                    else
                    {
                        // Any other marker counts as usable, including the "0000" that four 0xFF
                        // bytes decode to.
                        nState = CardState.Usable;
                        
                    }
                }
            }


            return lResult;
        }

        /// <summary>
        /// Scrive su smartcard il contenuto della Memory partendo da una posizione Start
        /// </summary>
        /// <param name="Buffer"></param>
        /// <param name="Start"></param>
        /// <returns></returns>
        public bool Write(byte[] Buffer, int Start)
        {
            int SizeBuf = Buffer.Length;

            // Uses the stored cWritePin, which callers must have set to a verified PIN. Start is
            // narrowed to a byte, as in Read.
            BluDriveCardTwo.WriteCard(cWritePin, (byte) Start, Buffer);
            // The result reflects only the library's global error code; Memory is not updated by a
            // write.
            return bluMemUV.Command.ErrorCode == 0;
        }


        /// <summary>
        /// Contenuto "grezzo" della memoria scritta o letta
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public byte[] Memory
        {
            // Returns the field itself, so callers see it replaced on the next Read.
            get { return oMemory; }
        }

        /// <summary>
        /// Numero Tessera letto dalla Smart Card
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        public string Number
        {
            get { return cNumCard; }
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
            // Reading Type always throws NotSupportedException.
            get { throw new NotSupportedException(); }
        }

        /// <summary>
        /// Stato dell Tessera
        /// </summary>
        public CardState State
        {
            get { return this.nState; }
        }


        public bool IsCardPresent
        {
            // Reads the library's own card-present flag rather than any state held by this
            // instance.
            get { return BluDriveCardTwo.CardPresent; }
        }

        public unsafe bool VerifyPin(string PinNumber)
        {
            // The library writes an unlock time through this pointer. The value is discarded, and
            // only the global error code decides the result.
            uint nUnlockTimeSecond_ = 0;

            bluMemUV.Command.VerifyPin(PinNumber, &nUnlockTimeSecond_);

            return bluMemUV.Command.ErrorCode == 0;
        }

        public unsafe bool ChangePin(string PinNumber)
        {
            uint nUnlockTimeSecond_ = 0;

            // Passes an empty string as the old PIN; success is judged only by the library's error
            // code.
            bluMemUV.Command.ChangePin("", PinNumber, &nUnlockTimeSecond_);


            return bluMemUV.Command.ErrorCode == 0;
        }

        public unsafe bool ChangePin(string OldPinNumber, string NewPinNumber)
        {
            uint nUnlockTimeSecond_ = 0;

            bluMemUV.Command.ChangePin(OldPinNumber, NewPinNumber, &nUnlockTimeSecond_);


            return bluMemUV.Command.ErrorCode == 0;
        }


        /// <summary>
        /// Inizializza completamente la tessera come carta ricaricabile per utilizzo reale
        /// - In Verifica l'inserimento del PIN 1 Switch (Trasferimento Denaro Disabilitato) e se errato il PIN 2 Default (Trasferimento Denaro Abilitato)
        /// - Scrive il numero di tessera in memoria
        /// - Scrive data e ora init
        /// - Cambia il PIN 1 in quello finale
        /// </summary>
        /// <param name="StartPinNumber">Primo PIN da verificare (default 11111111)</param>
        /// <param name="NewPinNumber">PIN definitvo da impostare</param>
        /// <param name="Number"> Numero tessera da impostare</param>
        /// <param name="dDateInit"> Data Ora di oinizializzazione</param>
        /// <param name="OtherParams">Parametri Eventuali (es. forzatura stato = Venduta ) </param>
        /// <returns></returns>
        public bool Initialize(string StartPinNumber, string NewPinNumber, string Number, DateTime dDateInit, SortedList OtherParams)
        {
            // Any step that yields false skips all later steps, and that false is returned. The
            // progress event reports steps 1 to 4 as each one begins.
            bool lResult = false;

            string cPin = "";

            int nStep = 0;
            int nTotalSteps = 4;

            int nWaitMs = 500;

            ArrayList aMsgs = new ArrayList();

            nStep += 1;
            RaiseInProgress("Inizializzazione: Verifica PIN", nStep, nTotalSteps);

            // Il Pin di riferimento (Bulgaria) è già l'ultimo. deve funzionare al primo tentativo
            if (ReadOnly)
            {
                lResult = true;
            }
            else
            {
                // The final PIN is tried first, so a card that already carries it passes;
                // otherwise StartPinNumber is tried. cPin records whichever PIN verified and is
                // used for every later write and for the final change.
                lResult = this.VerifyPin(NewPinNumber);
            }

            aMsgs.Add("Verifica PIN " + StartPinNumber + " " + lResult.ToString());

            if (lResult)
            {
                cPin = NewPinNumber;
            }
            else
            {
                if (ReadOnly)
                {
                    lResult = true;
                }
                else
                {
                    lResult = this.VerifyPin(StartPinNumber);
                }
                aMsgs.Add("Seconda Verifica PIN " + NewPinNumber + " " + lResult.ToString());
                if (lResult)
                {
                    cPin = StartPinNumber;
                }
            }

            if (lResult)
            {
                byte[] nBufferNumber = new byte[6];

                // Number must have at least six characters, or Substring throws out of this
                // method. A digit is stored as its value, so '5' becomes 0x05, because a single
                // digit reads the same in hex. Any other character is stored as its code, so 'A'
                // becomes 65, and codes above 255 make byte.Parse throw. This is the encoding
                // ReadCardInfo decodes.
                for (int i = 0; i < 6; i++)
                {
                    if ("0123456789".Contains(Number.Substring(i, 1)))
                    {
                        nBufferNumber[i] = byte.Parse(Number.Substring(i, 1), System.Globalization.NumberStyles.HexNumber);
                    }
                    else
                    {
                        nBufferNumber[i] = byte.Parse(((int)(Number.Substring(i, 1).ToCharArray()[0])).ToString());
                    }
                }

                nStep += 1;
                RaiseInProgress("Inizializzazione: Scrittura Numero Tessera", nStep, nTotalSteps);

                // Write reads the PIN from this field, so it is set right before each write.
                cWritePin = cPin;
                if (ReadOnly)
                {
                    lResult = true;
                }
                else
                {
                    // Writes the six number bytes at offsets 32–37 and checks them by reading them
                    // back.
                    lResult = this.WriteAndCheckRead(nBufferNumber, 32);
                }
                if (lResult == false)
                {
                    // On a failed write, the method waits, verifies the PIN again and retries the
                    // write once. A second failure ends the method with false.
                    System.Threading.Thread.Sleep(nWaitMs);
                    if (ReadOnly)
                    {
                        lResult = true;
                    }
                    else
                    {
                        lResult = this.VerifyPin(cPin);
                    }
                    aMsgs.Add("Errata scrittura Numero tessera, Verifica PIN " + cPin + " " + lResult.ToString());
                    if (lResult)
                    {
                        System.Threading.Thread.Sleep(nWaitMs);

                        cWritePin = cPin;
                        if (ReadOnly)
                        {
                            lResult = true;
                        }
                        else
                        {
                            lResult = this.WriteAndCheckRead(nBufferNumber, 32);
                        }

                    }

                }
                aMsgs.Add("Scrittura Numero Tessera " + Number + " " + lResult.ToString());
                if (lResult)
                {
                    // After a pause, the PIN is verified again before the next write.
                    System.Threading.Thread.Sleep(nWaitMs);
                    if (ReadOnly)
                    {
                        lResult = true;
                    }
                    else
                    {
                        lResult = this.VerifyPin(cPin);
                    }
                }
                if (lResult)
                {
                    nStep += 1;
                    RaiseInProgress("Inizializzazione: Scrittura Data e Ora operazione", nStep, nTotalSteps);
                    // The ten bytes written at 64 fill 64–69 with the timestamp and 70–73 with the
                    // marker that ReadCardInfo inspects.
                    nBufferNumber = new byte[4 + 6];

                    // The two decimal digits of each component are parsed as hex, giving one
                    // packed BCD byte. Example: 2024-03-15 10:45:30 becomes 24 03 15 10 45 30 in
                    // hex, keeping only the last two year digits.
                    nBufferNumber[0] = byte.Parse(dDateInit.Year.ToString("0000").Substring(2, 2), System.Globalization.NumberStyles.HexNumber);
                    nBufferNumber[1] = byte.Parse(dDateInit.Month.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                    nBufferNumber[2] = byte.Parse(dDateInit.Day.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                    nBufferNumber[3] = byte.Parse(dDateInit.Hour.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                    nBufferNumber[4] = byte.Parse(dDateInit.Minute.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                    nBufferNumber[5] = byte.Parse(dDateInit.Second.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                    // Only the key's presence selects the sold marker; its value is never read.
                    // Without the key, "INIT" is written and the card reads back as Initialized;
                    // with it, four 0xFF bytes make the card read back as Usable.
                    if (OtherParams == null || (OtherParams.ContainsKey("TESSERA_VENDUTA") == false))
                    {
                        nBufferNumber[6] = byte.Parse(((int)'I').ToString());
                        nBufferNumber[7] = byte.Parse(((int)'N').ToString());
                        nBufferNumber[8] = byte.Parse(((int)'I').ToString());
                        nBufferNumber[9] = byte.Parse(((int)'T').ToString());
                    }
                    else
                    {
                        nBufferNumber[6] = byte.Parse("FF", System.Globalization.NumberStyles.HexNumber);
                        nBufferNumber[7] = byte.Parse("FF", System.Globalization.NumberStyles.HexNumber);
                        nBufferNumber[8] = byte.Parse("FF", System.Globalization.NumberStyles.HexNumber);
                        nBufferNumber[9] = byte.Parse("FF", System.Globalization.NumberStyles.HexNumber);
                    }

                    cWritePin = cPin;
                    // In read-only mode lResult keeps the true value it already had, so the later
                    // steps still run.
                    if (this.lReadOnly == true)
                    {
                        this.lReadOnly = true;
                    }
                    else
                    {
                        lResult = this.WriteAndCheckRead(nBufferNumber, 64);
                    }
                    if (OtherParams == null || (OtherParams.ContainsKey("TESSERA_VENDUTA") == false))
                    {
                        aMsgs.Add("Scrittura Data e Ora + INIT " + lResult.ToString());
                    }
                    else
                    {
                        aMsgs.Add("Scrittura Data e Ora + FF FF FF FF perchè anche venduta " + lResult.ToString());
                    }
                }
                if (lResult)
                {
                    // After a pause, the PIN is verified again before the PIN change.
                    System.Threading.Thread.Sleep(nWaitMs);

                    if (ReadOnly)
                    {
                        lResult = true;
                    }
                    else
                    {
                        lResult = this.VerifyPin(cPin);
                    }
                }
                if (lResult)
                {
                    nStep += 1;
                    RaiseInProgress("Inizializzazione: Assegnazione nuovo PIN", nStep, nTotalSteps);

                    // The PIN is changed only when the start PIN was the one that verified. A card
                    // already on NewPinNumber keeps it, and this step succeeds.
                    if (cPin != NewPinNumber)
                    {
                        if (ReadOnly)
                        {
                            lResult = true;
                        }
                        else
                        {
                            lResult = this.ChangePin(cPin, NewPinNumber);
                        }
                    }
                    aMsgs.Add("Impostazione nuovo PIN " + NewPinNumber + " " + lResult.ToString());

                }

                // The final pause runs only after full success.
                if (lResult)
                    System.Threading.Thread.Sleep(500);

            }

            return lResult;
        }

        /// <summary>
        /// Imposta la tessera come venduta
        /// - Verifica il PIN definitivo e se errato il PIN iniziale
        /// - Sostituisce il marcatore INIT con FF FF FF FF
        /// </summary>
        /// <param name="StartPinNumber">Primo PIN da verificare (default 11111111)</param>
        /// <param name="NewPinNumber">PIN definitvo da impostare</param>
        /// <returns></returns>
        public bool VendTessera(string StartPinNumber, string NewPinNumber)
        {
            // Uses the same PIN fallback as Initialize, trying the final PIN first and then the
            // start PIN, and never changes the PIN.
            bool lResult = false;

            int nStep = 0;
            int nTotalSteps = 2;

            int nWaitMs = 500;

            string cPin = "";


            ArrayList aMsgs = new ArrayList();

            nStep += 1;
            RaiseInProgress("Inizializzazione: Verifica PIN", nStep, nTotalSteps);

            // Il Pin di riferimento (Bulgaria) è già l'ultimo. deve funzionare al primo tentativo
            aMsgs.Add("Prima Verifica PIN " + StartPinNumber + " " + lResult.ToString());
            if (ReadOnly)
            {
                lResult = true;
            }
            else
            {
                lResult = this.VerifyPin(NewPinNumber);
            }
            if (lResult)
            {
                cPin = NewPinNumber;
            }
            else
            {
                if (ReadOnly)
                {
                    lResult = true;
                }
                else
                {
                    lResult = this.VerifyPin(StartPinNumber);
                }
                aMsgs.Add("Seconda Verifica PIN " + NewPinNumber + " " + lResult.ToString());
                if (lResult)
                {
                    cPin = StartPinNumber;
                }
                else

                {
                    lResult = false;
                }
            }
            aMsgs.Add("Verifica PIN " + cPin + " " + lResult.ToString());
            if (lResult)
            {
                System.Threading.Thread.Sleep(nWaitMs);
            }

            if (lResult)
            {
                RaiseInProgress("Verifica PIN OK", nStep, nTotalSteps);
            }
            else
            {
                RaiseInProgress("Verifica PIN Fallita", nStep, nTotalSteps);
            }


            if (lResult)
            {

                byte[] nBufferDateTime = new byte[4];

                nBufferDateTime[0] = byte.Parse("FF", System.Globalization.NumberStyles.HexNumber);
                nBufferDateTime[1] = byte.Parse("FF", System.Globalization.NumberStyles.HexNumber);
                nBufferDateTime[2] = byte.Parse("FF", System.Globalization.NumberStyles.HexNumber);
                nBufferDateTime[3] = byte.Parse("FF", System.Globalization.NumberStyles.HexNumber);

                // Write reads the PIN from this field, so it is set just before the write.
                cWritePin = cPin;
                if (ReadOnly)
                {
                    lResult = true;
                }
                else
                {
                    // Writes 0xFF over the marker at 70–73 and leaves the number at 32 and the
                    // timestamp at 64–69 untouched, so ReadCardInfo then reports Usable.
                    lResult = this.WriteAndCheckRead(nBufferDateTime, 70);
                }

                aMsgs.Add("Scrittura Data e Ora + FF FF FF FF perchè anche venduta " + lResult.ToString());

            }

            if (lResult)
            {
                System.Threading.Thread.Sleep(nWaitMs);
            }

            return lResult;
        }


        /// <summary>
        /// Tries PinNumber first and VerginPinNumber second, then wipes the number block. It then
        /// restores VerginPinNumber as the PIN when the card was on the other one.
        /// </summary>
        public bool ResetTessera(string PinNumber, string VerginPinNumber)
        {
            bool lResult = false;

            string cPin = "";

            int nStep = 0;
            int nTotalSteps = 2;

            int nWaitMs = 500;


            ArrayList aMsgs = new ArrayList();

            nStep += 1;
            RaiseInProgress("Reset Tessera: Verifica PIN", nStep, nTotalSteps);

            // Il Pin di riferimento (Bulgaria) è già l'ultimo. deve funzionare al primo tentativo
            if (ReadOnly)
            {
                lResult = true;
            }
            else
            {
                lResult = this.VerifyPin(PinNumber);
            }
            if (lResult)
            {
                cPin = PinNumber;
            }
            else
            {
                // The pause runs only before the fallback PIN check.
                System.Threading.Thread.Sleep(nWaitMs);
                if (ReadOnly)
                {
                    lResult = true;
                }
                else
                {
                    lResult = this.VerifyPin(VerginPinNumber);
                }
                aMsgs.Add("Seconda Verifica PIN " + VerginPinNumber + " " + lResult.ToString());
                if (lResult)
                {
                    cPin = VerginPinNumber;
                }
            }

            // The pause and the writing message happen even when both PIN checks failed; the write
            // itself is then skipped.
            System.Threading.Thread.Sleep(nWaitMs);
            RaiseInProgress("Reset Tessera: Scrittura...", nStep, nTotalSteps);

            if (lResult)
            {
                // The 100-byte buffer written at 32 covers offsets 32–131. Its first six bytes are
                // 0xFF and the rest stay 0, which also zeroes the timestamp at 64–69 and the
                // marker at 70–73. ReadCardInfo then decodes 32–37 as "000000" and 38–39 (0x00, a
                // value in 0–9) as "00". The result is "00000000", which gives state Virgin.
                byte[] nBufferNumber = new byte[100];

                for (int i = 0; i < 6; i++)
                {
                    nBufferNumber[i] = byte.Parse("FF", System.Globalization.NumberStyles.HexNumber);
                }

                cWritePin = cPin;
                if (ReadOnly)
                {
                    lResult = true;
                }
                else
                {
                    lResult = this.WriteAndCheckRead(nBufferNumber, 32);
                }
            }

            if (lResult)
            {
                if (ReadOnly)
                {
                    lResult = true;
                }
                else
                {
                    // The PIN is verified again before any PIN change.
                    lResult = this.VerifyPin(cPin);
                }
            }
            if (lResult)
            {
                // The change runs only when PinNumber was the PIN that verified; a card already on
                // VerginPinNumber keeps it.
                if (cPin != VerginPinNumber)
                {
                    nStep += 1;
                    RaiseInProgress("Inizializzazione: Assegnazione PIN originale", nStep, nTotalSteps);

                    if (cPin != VerginPinNumber)
                    {
                        if (ReadOnly)
                        {
                            lResult = true;
                        }
                        else
                        {
                            lResult = this.ChangePin(cPin, VerginPinNumber);
                        }
                    }
                    aMsgs.Add("Impostazione PIN originale " + VerginPinNumber + " " + lResult.ToString());
                }

            }
            // The final message reports the outcome. nStep is 2 only if a PIN change was
            // attempted, otherwise it stays 1.
            if (lResult)
            {
                RaiseInProgress("Formattazione Tessera terminata con successo.", nStep, nTotalSteps);
            }
            else
            {
                RaiseInProgress("Formattazione Fallita !!!.", nStep, nTotalSteps);

            }
            return lResult;
        }

        /// <summary>
        /// Verifies PinNumber first and VerginPinNumber second. It then writes a fresh timestamp
        /// and the "INIT" marker back at 64–73, so ReadCardInfo again reports Initialized; the PIN
        /// is left as it is.
        /// </summary>
        public bool StornoVendTessera(string PinNumber, string VerginPinNumber, DateTime dDateInit)
        {
            bool lResult = false;

            string cPin = "";

            int nStep = 0;
            int nTotalSteps = 2;

            int nWaitMs = 500;


            ArrayList aMsgs = new ArrayList();

            nStep += 1;
            RaiseInProgress("Storno Vendita: Verifica PIN", nStep, nTotalSteps);

            // Il Pin di riferimento (Bulgaria) è già l'ultimo. deve funzionare al primo tentativo
            if (ReadOnly)
            {
                lResult = true;
            }
            else
            {
                lResult = this.VerifyPin(PinNumber);
            }
            aMsgs.Add("Verifica PIN " + PinNumber + " " + lResult.ToString());
            if (lResult)
            {
                cPin = PinNumber;
            }
            else
            {
                System.Threading.Thread.Sleep(nWaitMs);
                if (ReadOnly)
                {
                    lResult = true;
                }
                else
                {
                    lResult = this.VerifyPin(VerginPinNumber);
                }
                aMsgs.Add("Seconda Verifica PIN " + VerginPinNumber + " " + lResult.ToString());
                if (lResult)
                {
                    cPin = VerginPinNumber;
                }
            }

            // The pause and the writing message happen even when both PIN checks failed; the write
            // itself is then skipped.
            System.Threading.Thread.Sleep(nWaitMs);
            RaiseInProgress("Storno Vendita: Scrittura INIT", nStep, nTotalSteps);

            if (lResult)
            {
                // Same layout as in Initialize: six packed BCD timestamp bytes at 64–69, then
                // "INIT" at 70–73.
                byte[] nBufferNumber = new byte[4 + 6];

                nBufferNumber[0] = byte.Parse(dDateInit.Year.ToString("0000").Substring(2, 2), System.Globalization.NumberStyles.HexNumber);
                nBufferNumber[1] = byte.Parse(dDateInit.Month.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                nBufferNumber[2] = byte.Parse(dDateInit.Day.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                nBufferNumber[3] = byte.Parse(dDateInit.Hour.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                nBufferNumber[4] = byte.Parse(dDateInit.Minute.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                nBufferNumber[5] = byte.Parse(dDateInit.Second.ToString("00"), System.Globalization.NumberStyles.HexNumber);
                nBufferNumber[6] = byte.Parse(((int)'I').ToString());
                nBufferNumber[7] = byte.Parse(((int)'N').ToString());
                nBufferNumber[8] = byte.Parse(((int)'I').ToString());
                nBufferNumber[9] = byte.Parse(((int)'T').ToString());

                cWritePin = cPin;
                if (ReadOnly)
                {
                    lResult = true;
                }
                else
                {
                    lResult = this.WriteAndCheckRead(nBufferNumber, 64);
                }
            }

            return lResult;
        }

        /// <summary>
        /// Funzione di utilità. Verifica se la Scrittura va a buon fine rileggendo i dati scritti
        /// </summary>
        /// <param name="Buffer"></param>
        /// <param name="Start"></param>
        /// <returns></returns>
        private bool WriteAndCheckRead(byte[] Buffer, int Start)
        {
            // Writes the buffer, reads the same range back into Memory and compares the bytes,
            // stopping at the first mismatch. Example: writing 6 bytes at 32 rereads 32–37 into
            // Memory[0..5]. An empty buffer passes as long as both the write and the read succeed.
            bool lResult = false;

            // Copio il buffer perchè poi ho problemi di reference
            byte[] cBufferCopy = new byte[Buffer.Length];
            for (int i = 0; i < Buffer.Length; i++)
            {
                cBufferCopy[i] = Buffer[i];
            }

            // Write uses cWritePin, which the caller must set first.
            lResult = this.Write(Buffer, Start);
            if (lResult)
            {
                // The reread replaces Memory with just this block, so Memory[i] lines up with
                // Buffer[i] and the full-card image from ReadCardInfo is gone.
                lResult = this.Read(Start, cBufferCopy.Length);
                if (lResult)
                {
                    for (int i = 0; i < Buffer.Length; i++)
                    {
                        lResult = oMemory[i] == cBufferCopy[i];
                        if (lResult == false)
                            break;
                    }
                }
                else
                {
                    lResult = false;
                }
            }
            else
            {
                lResult = false;
            }

            return lResult;
        }


        /// <summary>
        /// Callers subscribe to follow the steps of the multi-step card operations.
        /// </summary>
        public event InProgressHandler InProgress;
        /// <summary>
        /// Raises the event only when a handler is attached. Counter is the current step and
        /// MaxCounter the step total.
        /// </summary>
        protected virtual void RaiseInProgress(string Message, int Counter, int MaxCounter)
        {
            if (InProgress != null)
            {
                InProgress(Message, Counter, MaxCounter);
            }
        }
    }
}
