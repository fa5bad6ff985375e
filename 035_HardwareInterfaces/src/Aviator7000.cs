/*
 * Drives a price-computing scale over a serial line using a small framed ASCII protocol.
 * Aviator7000 writes request frames for price set, data read and status query. Its receive handler
 * collects each reply, decodes it into public result fields and sets requestCompleted or
 * scaleError. Aviator7000Bilancia adapts it to IBilancia: it parses the COM setting and opens the
 * port. For each request it sends the frame and sleeps in 100 ms steps until one of those two
 * flags is set. Each send first calls resetParameters, so flags and results left from an earlier
 * request are cleared before the new wait begins.
 */
using System;
using System.Linq;
using System.Text;
using System.IO.Ports;
using SerialPort = SerialPorts.SerialPort;


namespace HardwareInterfaces
{
    public class Aviator7000Bilancia : IBilancia
    {


        /// <summary>
        /// Protocol object, created in the constructor; it has no open port until OpenComunication
        /// succeeds.
        /// </summary>
        private Aviator7000 Bilancia;

        private Decimal nPrice;
        /// <summary>
        /// lError and cError are copies of scaleError and scaleErrorMessage, taken at the end of
        /// each PriceKg set or TakeTheWeight call; they do not change between those calls.
        /// </summary>
        private bool lError;
        String cParameters = "";
        String cError = "";


        public event delegateWeightKgChanged WeightKgChanged;

        public Aviator7000Bilancia(string Parameters)
        {
      
            // Parameters is stored as given and read only when OpenComunication runs, e.g.
            // "COM=3".
            cParameters = Parameters;
            Bilancia = new Aviator7000();

        }

        public bool OpenComunication()
        {
            bool bRet = false;
            try
            {
                string cComPort = "";
                if (!cParameters.Contains(";"))
                {
                    cParameters += ";";
                }

                // Each token is checked for the COM= prefix, and with several such tokens the last
                // one wins. For "COM= 5;X=1" the text after '=' is trimmed, so cComPort becomes
                // "COM5".
                foreach (string cToken in cParameters.Split(';'))
                {

                    if (cToken.StartsWith("COM="))
                    {
                        cComPort = "COM" + cToken.Split('=')[1].Trim();
                    }
                }

                // With no COM token the port is not opened and false is returned.
                if (cComPort.Trim() != "")
                {
                    // Line settings are fixed at 4800 baud, odd parity, 7 data bits and one stop
                    // bit. The method returns true once the port has opened.
                    bRet = Bilancia.openCom(cComPort, 4800, Parity.Odd, 7, StopBits.One) == 0;
                }
            }
            catch
            {

            }
            // Exceptions from parsing or opening are swallowed and show up only as a false result.
            return bRet;
        }

        public bool CloseComunication()
        {
            try
            {
                Bilancia.closeCom();
            }
            catch
            {

            }
            // Returns true even when closeCom fails, for instance when the port was never opened.
            return true;

        }

        public decimal PriceKg
        {
            get { return nPrice; }
            // Sends the price and blocks, polling every 100 ms. The wait has no time limit and
            // ends only when requestCompleted or scaleError is set, at once if sending fails.
            set
            {
                nPrice = value;
                try
                {
                    if (Bilancia.setScalePrice(nPrice) < 0)
                    {
                        Bilancia.scaleError = true;
                    }
                    while (!Bilancia.requestCompleted && !Bilancia.scaleError)
                    {
                        System.Threading.Thread.Sleep(100);
                    }
                }
                catch
                {
 
                }

                lError = Bilancia.scaleError;
                cError = Bilancia.scaleErrorMessage;
            }
        }

        public decimal WeightKg
        {
            // Reads the field filled by the last parsed 02 reply. It is 0 before any reply and
            // after a NAK or a parse error, because each request resets it.
            get { return Bilancia.scaleWeightKg; }

        }

        public decimal Amount
        {
            // Amount maps to scalePrice, the total price decoded from the reply, not the price per
            // kilogram.
            get { return Bilancia.scalePrice; }
        }

        /// <summary>
        /// Returns false if an exception escapes or the request cannot be sent. Scale-side failures such as NAK or an
        /// unparsable frame show up through Error and ErrorDescription instead.
        /// </summary>
        public bool TakeTheWeight()
        {
            bool bRet = true;
            try
            {
          
                if (Bilancia.readScaleData() < 0)
                {
                    bRet = false;
                    Bilancia.scaleError = true;
                }
                // Waits for the receive handler. After a failed send, scaleError was set just
                // above, so the loop is skipped.
                while (!Bilancia.requestCompleted && !Bilancia.scaleError)
                {
                    System.Threading.Thread.Sleep(100);
                }

                // The event is raised after every finished wait, including a NAK or a failed send,
                // when both values are still 0 from the reset.
                if (WeightKgChanged != null)
                {
                    WeightKgChanged(WeightKg, Amount);
                }
         
            }
            catch
            {
                bRet = false;
            }

            lError = Bilancia.scaleError;
            cError = Bilancia.scaleErrorMessage;


            return bRet;
        }
        
    
        
        public bool Error
        {
            get { return lError; }
    
        }

        public string ErrorDescription
        {
            get { return cError; }
        }

    }



    /// <summary>
    /// Only one request can be in flight at a time, because every send clears the shared result
    /// fields and buffer that the receive handler writes into.
    /// </summary>
    public class Aviator7000
    {
        static int SCALE_ERROR = 15;

        SerialPort portStandard = new SerialPort("COM3", 4800, Parity.Odd, 7);

        SerialPort port;

        /* PROTOCOLLO AVIATOR 7000
        */
        const short SCALE_PRICE_TAG = 19;
        /// <summary>
        /// Field offsets inside a 02 reply are counted from the STX byte: weight (5 digits) at 6,
        /// price per kg (6 digits) at 12, total price (6 digits) at 19.
        /// </summary>
        const short SCALE_PRICE_KG_TAG = 12;
        const short SCALE_WEIGHT_KG_TAG = 6;



        /// <summary>
        /// Two-character info-type codes, compared with the two ASCII bytes after STX. Codes 01 and
        /// 08 are sent as the bytes 0x30 0x31 and 0x30 0x38.
        /// </summary>
        const string SET_BASIC_PRICE = "01";
        const string WEIGHT_PRICE_TOTALPRICE = "02";
        const string STATUS_INFORMATION_RESPONSE = "09";
        const string STATUS_INFORMATION_REQUEST = "08";

        //codici di risposta
        const string S_NO_ERROR = "00";
        const string S_GENERAL_ERROR = "01"; //error all conditions
        const string S_SCALE_OVERLOAD = "32";


        const int STX = 0x02;
        const int ETX = 0x03;
        const int EOT = 0x04;
        const int ENQ = 0x05;
        const int ESC = 0x1B;
        const int ACK = 0x06;
        const int NAK = 0x15;


        //parametri di risposta comandi
        public decimal scalePrice = 0;
        public decimal scalePriceKG = 0;
        public decimal scaleWeightKg = 0;

        //parametri per gestione errori
        public string scaleStatusMessage = "";
        public string scaleErrorMessage = "";
        public bool scaleError = false;
        /// <summary>
        /// Set by the receive handler when a reply is finished: on a NAK, on an ACK without
        /// automatic checkout, or on a parsed ETX frame. The wrapper polls it.
        /// </summary>
        public bool requestCompleted = false;
        /// <summary>
        /// When true, an ACK is answered with ETX ENQ on a fresh buffer instead of finishing the
        /// request, so the reply to that follow-up ends the wait.
        /// </summary>
        public bool checkOutAutomatic = false;
    


        /// <summary>
        /// Accumulates reply bytes across receive events; each send replaces it with an empty array
        /// before writing.
        /// </summary>
        byte[] buffer;

        public event DelegatePesoRicevuto PesoRicevuto;




        public delegate void DelegatePesoRicevuto(Aviator7000 Aviator);

        /*
        *     Write PRICE/KG
         1° char = EOT - CHR(4)
         2° char = STX - CHR(2)
         TYPE INFO = "01"
         ESC - CHR(27)
         PREZZO IN EURO - CENTESIMI (6DIGIT)
         ESC - CHR(27)
         3° char = ETX - CHR(3)
        */
        public int setScalePrice(decimal decimalPrice)
        {
            resetParameters();
            buffer = new byte[0];
        
            // The price is sent in cents as digits padded to six: 12.345 becomes 1234 (the cast
            // truncates) and then "001234". PadLeft never shortens, so prices from 10000.00 up
            // give seven or more digits.
            int i = (int) (decimalPrice * 100);
            string cPrice = i.ToString().PadLeft(6, '0');

       
            try
            {
                // Frame: EOT STX, type "01", ESC, price digits, ESC, ETX. Returns -1 if the write
                // throws, otherwise 1; the scale's ACK or NAK arrives later through
                // port_DataReceived.
                port.Write
                (
                RetAsciiChar(EOT) +
                RetAsciiChar(STX) +
                RetAsciiChar(0x30) + RetAsciiChar(0x31) +
                RetAsciiChar(ESC) + cPrice + RetAsciiChar(ESC) +
                RetAsciiChar(ETX)
                );
            }
            catch(Exception ex)
            {
                return -1;
            }



            return 1;


        }


        /*
        * >>>READ DATA
          LETTURA SEMPLICE DEI DATI DELLA BILANCIA
         1° char = EOT - CHR(4)
         2° char = ENQ - CHR(5)
        */
        public int readScaleData()
        {
            resetParameters();
            buffer = new byte[0];


          
            try
            {
                // The read request is just EOT ENQ; the scale answers with a framed reply that
                // parseScaleMessage decodes.
                port.Write
                (
                RetAsciiChar(EOT) +
                RetAsciiChar(ENQ) 
                );


             
            }
            
           catch(Exception ex)
            {
                return -1;
            }



            return 1;


        }



        public int getScaleStatus()
        {
            resetParameters();
            buffer = new byte[0];
            try
            {
                // Sends EOT STX "08" ETX. A reply of type 09 stores its two status characters in
                // scaleStatusMessage.
                port.Write
                (
                RetAsciiChar(EOT) +
                RetAsciiChar(STX) +
                RetAsciiChar(0x30) +
                RetAsciiChar(0x38) +
                RetAsciiChar(ETX)
                );
            }
            catch(Exception ex)
            {
                return -1;
            }



            return 1;


        }

        /*
        *   Apertura COM LEGGI TENDINA
        */
        public int openCom(String comPort, int velocity, Parity parity, int bit, StopBits stopbit)
        {
            try
            {
    
                // Each call creates a new port object that replaces any earlier one.
                port = new SerialPort(comPort, velocity, parity, bit, stopbit);
                port.ReadBufferSize = 1024;
                port.Open();
                // The handler is attached only after Open succeeds. If opening throws, -1 is
                // returned and no handler is attached.
                port.DataReceived += port_DataReceived;
               
               

            }
            catch (Exception ex)
            {
                return -1;
            }


            return 0;

        }
        /*
        *   Chiusura COM LEGGI TENDINA
        */

        public int closeCom()
        {
            try
            {
                // If openCom never ran, port is null, this call throws and -1 is returned.
                port.Close();
                port.DataReceived -= port_DataReceived;

            }
            catch (Exception ex)
            {

                return -1;
            }

            return 1;
        }

        /*
         * L'evento reagisce alla ricezione
        */
        private void port_DataReceived(object sender, SerialDataReceivedEventArgs e)
        {

     
            // Appends whatever is waiting to buffer: it grows by BytesToRead, then shrinks to the
            // count actually read. E.g. 5 stored bytes plus 3 pending give length 8, or 7 if Read
            // returns 2.
            int i = buffer.Length;
       
            int count = port.BytesToRead;
            Array.Resize<byte>(ref buffer,buffer.Length + count);

            int read = port.Read(buffer, i, count);
            Array.Resize<byte>(ref buffer, i + read);

          
            // The reply type is judged by the first stored byte, so a reply that starts with NAK
            // or ACK is handled as soon as that byte arrives.
            if (buffer[0] == NAK)
            {
               
                scaleError = true;
                scaleErrorMessage = "NAK";
                requestCompleted = true;

                onEventMessage("OPERAZIONE DI LETTURA TERMINATA");


            }
            else if (buffer[0] == ACK)
            {
                if (this.checkOutAutomatic)
                {
                   buffer = new byte[0];
                   port.Write(RetAsciiChar(ETX) + RetAsciiChar(ENQ));
                }
                else
                {
                    requestCompleted = true;
                    onEventMessage("OPERAZIONE DI INVIO TERMINATA");

                }
            }
        else if (buffer[buffer.Length - 1] == ETX)
        {
            parseScaleMessage(buffer);
        }
        else
        {
            int iBTR = port.BytesToRead;
        }
    }

        /*
        * 
        *Manipola il messaggio ricevuto dall'evento
        */
        private int parseScaleMessage(byte[] buffer)
        {
         
            // Decoding starts at the first STX. With none, pos ends at buffer.Length, reading the
            // type bytes throws, and the catch records the error.
            string infoType = "";
            int pos = 0;

            try
            {
          
                //struttura messaggio: CHR(2)BYTE_TYPE_INFO + DATI COMANDO
                for (pos = 0; pos < buffer.Length; pos++)
                {
                    if (buffer[pos] == STX)
                        break;
                }

                infoType = RetAsciiChar(buffer[pos + 1]) + RetAsciiChar(buffer[pos + 2]);


                // Any other type code leaves the result fields at their reset values but still
                // completes the request below.
                switch (infoType)
                {
                    //WEIGHT/PRICE, TOTAL PRICE INFORMATION



                    case WEIGHT_PRICE_TOTALPRICE:

                        // Each field is read as ASCII digits at a fixed offset from STX and then
                        // scaled, e.g. price digits "001250" give 12.50.
                        scalePrice =
                    Decimal.Parse(
                    RetAsciiChar(buffer[pos + SCALE_PRICE_TAG + 0]) +
                    RetAsciiChar(buffer[pos + SCALE_PRICE_TAG + 1]) +
                    RetAsciiChar(buffer[pos + SCALE_PRICE_TAG + 2]) +
                    RetAsciiChar(buffer[pos + SCALE_PRICE_TAG + 3]) +
                    RetAsciiChar(buffer[pos + SCALE_PRICE_TAG + 4]) +
                    RetAsciiChar(buffer[pos + SCALE_PRICE_TAG + 5])) / 100;

                        scalePriceKG =
                    Decimal.Parse(
                    RetAsciiChar(buffer[pos + SCALE_PRICE_KG_TAG + 0]) +
                    RetAsciiChar(buffer[pos + SCALE_PRICE_KG_TAG + 1]) +
                    RetAsciiChar(buffer[pos + SCALE_PRICE_KG_TAG + 2]) +
                    RetAsciiChar(buffer[pos + SCALE_PRICE_KG_TAG + 3]) +
                    RetAsciiChar(buffer[pos + SCALE_PRICE_KG_TAG + 4]) +
                    RetAsciiChar(buffer[pos + SCALE_PRICE_KG_TAG + 5])) / 100;

                        // Weight is five digits in kilograms with three decimals: "01250" gives
                        // 1.250.
                        scaleWeightKg =
                        Decimal.Parse(
                            RetAsciiChar(buffer[pos + SCALE_WEIGHT_KG_TAG + 0]) +
                            RetAsciiChar(buffer[pos + SCALE_WEIGHT_KG_TAG + 1]) +
                            RetAsciiChar(buffer[pos + SCALE_WEIGHT_KG_TAG + 2]) +
                            RetAsciiChar(buffer[pos + SCALE_WEIGHT_KG_TAG + 3]) +
                            RetAsciiChar(buffer[pos + SCALE_WEIGHT_KG_TAG + 4])

                        ) / 1000;
                        break;





                    case STATUS_INFORMATION_RESPONSE:



                        // A status reply carries its two status characters at offsets 4 and 5 from
                        // STX.
                        scaleStatusMessage = RetAsciiChar(buffer[pos + 4]) + RetAsciiChar(buffer[pos + 5]);
                        
                        break;



                }

            }
            catch (Exception ex)
            {
                scaleError = true;
                scaleErrorMessage = ex.Message;
            }

            // The request is marked complete even after a parse failure, so the polling loop also
            // ends on that path, with scaleError set.
            requestCompleted = true;
            onEventMessage("OPERAZIONE DI LETTURA TERMINATA");



            return 1;
        }

        /*
         * Return Ascii Code
        */

        int RetAsciiCode(string MyString)
        {

            if (MyString.Length == 0)
                return 0;

            if (MyString.Length > 1)
                MyString = MyString[0].ToString();


            char Word;
            Word = Convert.ToChar(MyString);

            return Word;
        }

        String RetAsciiChar(int AsciiCode)
        {
            // Turns a code into a one-character string; frames are built by joining these strings,
            // and the port writes the string.
            return Convert.ToChar(AsciiCode).ToString();


        }

        /*
         Evento da associare per ricevere i messaggi della bilancia
        */
       
        private static void onEventMessage(String message)
        {
            // EventMessage is static, so its subscribers receive messages from every Aviator7000
            // instance.
            if (EventMessage != null)
            {
                EventMessage(message);
            }
        
        }

        public static event SCALE_DISPLAY_MESSAGE EventMessage;


        /*
         * Resetta proprietà
        */
        void resetParameters()
        {
            // scaleStatusMessage and checkOutAutomatic are not cleared here.
            scalePrice = 0;
            scalePriceKG = 0;
            scaleWeightKg = 0;

            scaleErrorMessage = "";
            scaleError = false;
            requestCompleted = false;
        }



    }



}
