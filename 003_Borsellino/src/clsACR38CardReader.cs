/*
 * Drives an ACR38 smart-card reader through the PC/SC functions wrapped by ModWinsCard and exposes
 * them through IChipReader. InitChipCardReaderName opens a context, finds a reader whose name
 * contains "ACS CCID USB", stores that name and releases the context. Connect then opens a fresh
 * context, connects to the stored reader and sends a one-byte select APDU. Read, ReadCardInfo and
 * Write each fill the shared SendBuff, set SendBuffLen and the expected RecvBuffLen, then call
 * SendAPDUandDisplay, which transmits on hCard and leaves the reply in RecvBuff. Disconnect
 * unpowers the card and releases the context.
 */
using System;
using System.Text;
using Borsellino.Readers;
using Borsellino.Helpers;
using System.Collections;
using System.Windows.Forms;
namespace Borsellino
{
    
    #region Lettore ACR38
    class clsACR38CardReader : IChipReader
    {
        /**
        * Classe per l'interfacciamento al lettore ACR38 standalone
        * Viene riadattato l'esempio fornito alla lista di metodi
        * dell'interfaccia IChipReader, mantentendo tutto il codice
        * di interfacciamento del lettore in questa classe senza alterarlo.
        */
        #region "Proprietà e costanti"
        private byte nType = 0;
        /// <summary>
        /// Set only by ReadCardInfo; until it succeeds this holds the default CardState value.
        /// </summary>
        private CardState nState;
        private string cReaderName = "";
        public string ReaderName
        {
            get { return cReaderName; }
            set { cReaderName = value; }
        }

        /// <summary>
        /// Filled by reference from SCardEstablishContext; every InitContext call overwrites it, so
        /// Connect and InitChipCardReaderName each work on their own context.
        /// </summary>
        private int G_hContext = 0;
        public int Context
        {
            set { G_hContext = value; }
            get { return G_hContext; }
        }
        /// <summary>
        /// Both buffers are shared by every command, and ClearBuffers resets all 262 bytes (indices
        /// 0 to 261) before a new APDU is built.
        /// </summary>
        byte[] SendBuff = new Byte[262];
        byte[] RecvBuff = new Byte[262];
        private ModWinsCard.APDURec apdu = new ModWinsCard.APDURec();
        private ModWinsCard.SCARD_IO_REQUEST sIO = new ModWinsCard.SCARD_IO_REQUEST();
        /// <summary>
        /// Card handle from SCardConnect, used afterwards by SCardTransmit and SCardDisconnect.
        /// </summary>
        int hCard = 0;
        int ActiveProtocol = 0;
        int retcode = 0;
        int nBytesRet = 0;
        string cNumCard = "";
        string rreader = "";
        string tmpStr = "";
        bool ConnActive = false;
        /// <summary>
        /// Number of SendBuff bytes transmitted by SCardTransmit.
        /// </summary>
        private int SendBuffLen = 0;
        /// <summary>
        /// Passed by reference: the caller sets it to the reply capacity, and after SCardTransmit
        /// it holds the number of bytes actually received.
        /// </summary>
        private int RecvBuffLen = 0;
        #endregion

        #region "Metodi privati"
        /// <summary>
        /// Zeroing both buffers stops bytes from an earlier, longer command or reply from being
        /// sent again or misread as new data.
        /// </summary>
        private void ClearBuffers()
        {
            long I = 0;
            for (I = 0; I <= 261; I++)
            {
                RecvBuff[I] = 0;
                SendBuff[I] = 0;
            }
        }
        /// <summary>
        /// SendType picks how tmpStr is built from the reply: 0 keeps only the status word, 1 turns
        /// a 90 00 reply into "ATR: " plus the data bytes, 2 turns a 90 00 reply into every byte
        /// including the status. For a reply AA BB 90 00 this gives "90 00 ", "ATR: AA BB " and "AA
        /// BB 90 00 ". The return value is only the PC/SC code; the status word is checked by the
        /// callers.
        /// </summary>
        private int SendAPDUandDisplay(int SendType, string ApduIn)
        {
            int I = 0;
            sIO.dwProtocol = ActiveProtocol;
            // Eight is the byte size of SCARD_IO_REQUEST, with its two 32-bit fields; the same
            // structure serves as send and receive header.
            sIO.cbPciLength = 8;
            tmpStr = "";
            retcode = ModWinsCard.SCardTransmit(hCard, ref sIO, ref SendBuff[0], SendBuffLen, ref sIO, ref RecvBuff[0], ref RecvBuffLen);
            if (retcode == 0)
            {
                switch (SendType)
                {
                    case 0:
                        // The last two received bytes are the status word SW1 SW2.
                        for (I = RecvBuffLen - 2; I <= (RecvBuffLen - 1); I++)
                        {
                            tmpStr = tmpStr + string.Format("{0:x2}", RecvBuff[I]).ToUpper() + " ";
                        }
                        break;
                    case 1:
                        for (I = RecvBuffLen - 2; I <= (RecvBuffLen - 1); I++)
                        {
                            tmpStr = tmpStr + string.Format("{0:x2}", RecvBuff[I]).ToUpper() + " ";
                        }
                        // Each byte is appended with a trailing space, so success text is exactly
                        // "90 00 ".
                        if (tmpStr == "90 00 ") //questo è l'ack di esecuzione senza errori
                        {
                            tmpStr = "ATR: ";
                            // Stops at RecvBuffLen - 3 so the two status bytes are left out of the
                            // ATR text.
                            for (I = 0; I <= (RecvBuffLen - 3); I++)
                            {
                                tmpStr = tmpStr + string.Format("{0:x2}", RecvBuff[I]).ToUpper() + " ";
                            }
                        }
                        break;
                    case 2:
                        for (I = RecvBuffLen - 2; I <= (RecvBuffLen - 1); I++)
                        {
                            tmpStr = tmpStr + string.Format("{0:x2}", RecvBuff[I]).ToUpper() + " ";
                        }
                        if (tmpStr == "90 00 ")
                        {
                            tmpStr = "";
                            for (I = 0; I <= (RecvBuffLen - 1); I++)
                            {
                                tmpStr = tmpStr + string.Format("{0:x2}", RecvBuff[I]).ToUpper() + " ";
                            }
                        }
                        break;

                }
            }
            return retcode;
        }
        #endregion
        #region "Metodi pubblici"

        /*--------------------ESEGUE IL CONNECT AL CONTESTO--------------------*/
        public bool InitContext()
        {
            // Establish the context.
            retcode = ModWinsCard.SCardEstablishContext(0, 0, 0, ref G_hContext);
            // Any nonzero return from SCardEstablishContext counts as failure.
            return (retcode == 0);
        }
        /*--------------------CICLO FINO A TROVARE IL LETTORE ACR38--------------------*/
        public bool InitChipCardReaderName()
        {
            bool lResult = false;
            int readersLen = 0;
            int p = 0;
            string buf = "";

            if (InitContext())
            {
                //recupera i nomi dei lettori che corrispondono ai criteri di ricerca
                retcode = ModWinsCard.SCardListReaders(G_hContext, null, null, ref readersLen);
                if (retcode == ModWinsCard.SCARD_S_SUCCESS)
                {
                    // The first SCardListReaders call, with no buffer, returned the needed size in
                    // readersLen; the second fills a multi-string of names, each ended by a zero
                    // byte, with one more zero after the last.
                    byte[] readersBuffer = new byte[readersLen];
                    retcode = ModWinsCard.SCardListReaders(G_hContext, null, readersBuffer, ref readersLen);

                    // The outer loop ends on the empty name (the final zero); the inner loop
                    // copies one name byte by byte as characters.
                    while (readersBuffer[p] != 0)
                    {
                        while (readersBuffer[p] != 0)
                        {
                            buf += (char)readersBuffer[p];
                            p++;
                        }

                        // Substring match, so the first reader whose name contains the text is
                        // chosen and the search stops.
                        if (buf.Contains("ACS CCID USB"))
                        {
                            cReaderName = buf;
                            lResult = true;
                            break;
                        }
                        else
                        {
                            buf = "";
                            // Steps over the zero separator to the start of the next name.
                            p++;
                        }
                    }
                }

                // The context is released whether or not a reader was found; Connect establishes a
                // new one.
                ModWinsCard.SCardReleaseContext(G_hContext);
            }
            return lResult;
        }
        /*--------------------ESEGUE LA RICERCA DEL LETTORE--------------------*/
        public bool Connect()
        {
            bool lResult = false;
            //ricerca il lettore
            lResult = InitContext();
            if (lResult)
            {
                // Connect to a card.
                retcode = ModWinsCard.SCardConnect(G_hContext, cReaderName, ModWinsCard.SCARD_SHARE_SHARED, ModWinsCard.SCARD_PROTOCOL_T0, ref hCard, ref ActiveProtocol);
                // Uses shared access and the T=0 protocol on cReaderName, so
                // InitChipCardReaderName must have stored a name first; ActiveProtocol is later
                // copied into sIO.
                lResult = (retcode == 0);
            }
            //
            if (lResult)
            {
                ClearBuffers();
                //Send the appropriate APDU to ACR38 smart card reader to listen the connected cards.
                SendBuff[0] = 0xFF;
                // Class FF pseudo-APDU with Lc = 1 and a single data byte.
                SendBuff[1] = 0xA4;
                SendBuff[2] = 0x00;
                SendBuff[3] = 0x00;
                SendBuff[4] = 0x01;
                SendBuff[5] = 0x06;
                SendBuffLen = 6;
                // Reply capacity, not an expected length.
                RecvBuffLen = 255;
                string tmp = "";
                for (int i = 0; i < SendBuffLen; i++)
                    tmp += string.Format("{0:x2}", SendBuff[i]).ToUpper() + " ";

                retcode = SendAPDUandDisplay(2, tmp);
                // Success depends only on the transmit code; the status word is not checked here.
                lResult = (retcode == 0);
            }
            return lResult;
        }
        /*--------------------------------------------------------------------------*/
        public bool Disconnect()
        {
            // The context is released only when the disconnect returns 0.
            retcode = ModWinsCard.SCardDisconnect(hCard, ModWinsCard.SCARD_UNPOWER_CARD);
            if (retcode == 0)
                retcode = ModWinsCard.SCardReleaseContext(G_hContext);
            return (retcode == 0);
        }
        /*-----------------------LEGGE RAM DI TESSERA-----------------------------------*/
        public bool Read()
        {
            // Reads 255 bytes from address 0, the span ReadCardInfo needs for offsets 32 to 73.
            return Read(0, 255);
        }
        public bool Read(int Start, int Length)
        {
            int i;
            bool lResult = false;

            ClearBuffers();
            SendBuff[0] = 0xFF;
            SendBuff[1] = 0xB0;
            SendBuff[2] = 0x00;
            // Convert.ToByte with base 10 parses the decimal text, so Start and Length must lie in
            // 0 to 255 or an OverflowException is thrown; Start 32 becomes 0x20.
            SendBuff[3] = Convert.ToByte(Start.ToString(), 10);
            SendBuff[4] = Convert.ToByte(Length.ToString(), 10);
            SendBuffLen = 5;
            // Room for the data plus status word; for Length 255 this is 261, inside the 262-byte
            // buffer.
            RecvBuffLen = SendBuff[4] + 6;
            tmpStr = "";
            for (i = 0; i < SendBuffLen; i++)
            {
                tmpStr += string.Format("{0:x2}", SendBuff[i]).ToUpper() + " ";
            }
            retcode = SendAPDUandDisplay(2, tmpStr);
            // Requires a successful transmit, at least two bytes back and a final status of 90 00.
            lResult = (retcode == 0) && RecvBuffLen >= 2 && RecvBuff[RecvBuffLen - 2] == 0x90 && RecvBuff[RecvBuffLen - 1] == 0x00;
            if (lResult)
            {
                tmpStr = "";
                // Only the first Length bytes are data; the raw reply also stays in RecvBuff for
                // Memory.
                for (i = 0; i < SendBuff[4]; i++)
                {
                    tmpStr += System.Convert.ToChar(RecvBuff[i]);
                }
            }
            return lResult;
        }
        /*-----------------------------------------------------------------------*/
        public bool ReadCardInfo()
        {
            Boolean lResult;
            lResult = Read();
            if (lResult)
            {
                int i;
                Char[] idPos;
                cNumCard = "";
                // Card number comes from the six bytes at offsets 32 to 37.
                for (i = 32; i <= 37; i++)
                {
                    // An erased byte, 0xFF, is read as the digit 0.
                    if (RecvBuff[i] == 255)
                    {
                        cNumCard += "0";
                    }
                    else
                    {
                        // Raw bytes 0 to 9 become their digit, since only their decimal codes
                        // appear in charset; other bytes are appended as characters, so 0x35 gives
                        // '5' and 0x41 gives 'A'. A single byte of 0x80 or more decodes in UTF-8
                        // to the replacement character.
                        char[] idnpos = Encoding.UTF8.GetChars(RecvBuff, i, 1);
                        string charset = "0,1,2,3,4,5,6,7,8,9";
                        if (charset.Contains(((int)idnpos[0]).ToString()))
                            cNumCard += ((int)idnpos[0]).ToString();
                        else
                            cNumCard += idnpos[0];
                    }
                }
                // With all six positions '0' (from 0xFF, byte 0 or ASCII '0') the card counts as
                // virgin.
                if (cNumCard == "0".PadRight(cNumCard.Length, '0'))
                    nState = CardState.Virgin;   // scheda vergine
                else
                {
                    string x = "";
                    // Bytes 70 to 73 are compared with the text "INIT"; 0xFF again maps to '0'.
                    for (i = 70; i <= 73; i++)
                    {
                        if (RecvBuff[i] == 255)
                        {
                            x += "0";
                        }
                        else
                        {
                            idPos = Encoding.UTF8.GetChars(RecvBuff, i, 1);
                            x += idPos[0];
                        }
                    }
                    if (x == "INIT")
                        nState = CardState.Initialized;   // scheda iniziata 
                    else
                        nState = CardState.Usable;   // scheda iniziata e prelevata
                }
            }
            return lResult;
        }
        /*-----------------------------------------------------------------------*/
        public bool Write(byte[] Buffer, int Start)
        {
            bool lResult = false;
            ClearBuffers();
            SendBuff[0] = 0xFF;
            SendBuff[1] = 0xD0;
            SendBuff[2] = 0x00;
            SendBuff[3] = Convert.ToByte(Start.ToString(), 10);
            // The data length must fit in one byte; with Buffer of 4 bytes and Start 16 the header
            // is FF D0 00 10 04.
            SendBuff[4] = Convert.ToByte(Buffer.Length.ToString(), 10);

            for (int i = 0; i < Buffer.Length; i++)
            {
                // Skipping zero bytes gives the same result, since ClearBuffers already zeroed
                // SendBuff.
                if (Buffer[i] != 0)
                    SendBuff[i + 5] = Buffer[i];
            }

            // Five header bytes plus the data, e.g. 9 for four data bytes.
            SendBuffLen = SendBuff[4] + 5; //parte fissa del comando di scrittura
            // A write reply holds only the status word.
            RecvBuffLen = 2;
            tmpStr = "";
            for (int i = 0; i < SendBuffLen; i++)
                tmpStr += string.Format("{0:x2}", SendBuff[i]).ToUpper() + " ";

            retcode = SendAPDUandDisplay(0, tmpStr);
            lResult = (retcode == 0) && RecvBuffLen >= 2 && RecvBuff[RecvBuffLen - 2] == 0x90 && RecvBuff[RecvBuffLen - 1] == 0x00;

            return lResult;
        }
        #endregion

        #region IChipReader

        /// <summary>
        /// Returns the live RecvBuff array, so its contents reflect the last command sent by any
        /// method.
        /// </summary>
        public byte[] Memory
        {
            get
            {
                return RecvBuff;
            }
        }

        /// <summary>
        /// Empty until ReadCardInfo succeeds.
        /// </summary>
        public string Number
        {
            get
            {
                return cNumCard;
            }
        }

        public string Tipology
        {
            get
            {
                return "";
            }
        }

        /// <summary>
        /// nType starts at 0 and no method here changes it.
        /// </summary>
        public byte Type
        {
            get
            {
                return nType;
            }
        }

        public CardState State
        {
            get
            {
                return nState;
            }
        }

        #region Metodi non utilizzati

        /// <summary>
        /// These interface members throw NotSupportedException, so callers must not use them with
        /// this reader.
        /// </summary>
        public bool VerifyPin(string PinNumber)
        {
            throw new NotSupportedException();
        }

        public bool ChangePin(string PinNumber)
        {
            throw new NotSupportedException();
        }

        public bool Initialize(string StartPinNumber, string NewPinNumber, string Number, DateTime dDateInit, SortedList OtherParams)
        {
            throw new NotSupportedException();
        }

        public bool VendTessera(string StartPinNumber, string NewPinNumber)
        {
            throw new NotSupportedException();
        }

        public bool ResetTessera(string PinNumber, string VerginPinNumber)
        {
            throw new NotSupportedException();
        }

        public bool StornoVendTessera(string PinNumber, string VerginPinNumber, DateTime dDateInit)
        {
            throw new NotSupportedException();
        }
        #endregion

        // evento in progress
        private InProgressHandler inProgressHandler;
        public event InProgressHandler InProgress
        {
            // MethodImplOptions.Synchronized makes add and remove lock on the instance, so
            // concurrent subscriptions do not lose handlers.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add { inProgressHandler += value; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove { inProgressHandler -= value; }
        }
        #endregion

    }
    #endregion
}
