/*
 * Frames, encrypts and exchanges text messages over TCP between instances on the local machine.
 * Each frame is a four-digit ASCII decimal length followed by that many payload bytes;
 * ClasseConverter builds and parses frames and applies DES with Base64 to request bodies. A
 * ClasseConnessioneSocketBorsellino instance keeps one connection open, reads it asynchronously,
 * reassembles frames across reads in HandleData and raises DataReceived once per message, while
 * DoSend writes framed replies. The static SendMessageToServer overloads are the client side: they
 * open a short connection to localhost, send one encrypted request and return the plain reply, or
 * a text starting with "#ERROR#"; one overload runs the exchange on a worker thread with a
 * ten-second limit.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Borsellino;
using System.Net.Sockets;
using System.IO;
using System.Text;
using System.Security.Cryptography;
using log4net;
namespace Borsellino
{
	/// <summary>
	/// Stateless helpers used by both ends of a connection, so framing and encryption match on
	/// sender and receiver.
	/// </summary>
	public class ClasseConverter
	{
        /// <summary>
        /// Reads four bytes from the stream's current position and parses them as a decimal number,
        /// e.g. "0012" gives 12, leaving the stream past the header; a non-digit header makes
        /// int.Parse throw.
        /// </summary>
        public static int ReadDataLength(Stream source)
		{
			byte[] b = new byte[4];
			source.Read(b, 0, 4);
			return int.Parse(Encoding.Default.GetString(b));
		}

        /// <summary>
        /// Reads from the current position to the end and drops the first four characters, the
        /// length header; HandleData passes a fresh stream holding exactly one frame, so the result
        /// is that frame's payload alone.
        /// </summary>
        public static string ConvertToString(Stream source)
		{
			byte[] b = new byte[source.Length];
			source.Read(b, 0, b.Length);
			return Encoding.Default.GetString(b).Substring(4);
		}

        /// <summary>
        /// Builds a frame from the ASCII payload preceded by its byte count zero-padded to four
        /// digits, e.g. "ABC" becomes "0003ABC" (7 bytes); Encoding.ASCII turns non-ASCII
        /// characters into '?'.
        /// </summary>
        public static byte[] ComposePackegToSend(string Data)
		{
			byte[] b = Encoding.ASCII.GetBytes(Data);
			byte[] txt_l = Encoding.ASCII.GetBytes(b.Length.ToString("0000"));
			byte[] res = new byte[b.Length + txt_l.Length];
			txt_l.CopyTo(res, 0);
			// The payload goes at offset 4, right after the four-byte header that ReadDataLength
			// and HandleData expect.
			b.CopyTo(res, 4);
			return res;
		}

        #region ENCRYPTION

        /// <summary>
        /// Returns one of two fixed 8-byte arrays for Mode 1 or 2, and an empty array for any other
        /// mode.
        /// </summary>
        static private byte[] GetKeys(int Mode)
        {
            if (Mode == 1)
            {
                return new byte[] { 1, 2, 3, 4, 5, 6, 7, 8 };
            }
            else if (Mode == 2)
            {
                return new byte[] { 0x8, 0x7, 0x6, 0x5, 0x4, 0x3, 0x2, 0x1 };
            }
            else
            {
                return new byte[] { };
            }
        }

        /// <summary>
        /// Encrypts the UTF-8 bytes with DES, using the first eight characters of strKey as key and
        /// the fixed IV, then Base64-encodes the ciphertext; with DESCryptoServiceProvider defaults
        /// this is CBC with PKCS7 padding, so Decrypt must use the same key and IV.
        /// </summary>
        public static string Encrypt(string stringToEncrypt)
        {
            string strKey = "PLACEHOLDER_KEY";
            byte[] key = new byte[] { };
            byte[] IV = new byte[] { 10, 20, 30, 40, 50, 60, 70, 80 };
            key = Encoding.UTF8.GetBytes(strKey.Substring(0, 8));
            byte[] inputByteArray;
            DESCryptoServiceProvider des = new DESCryptoServiceProvider();
            inputByteArray = Encoding.UTF8.GetBytes(stringToEncrypt);
            MemoryStream ms = new MemoryStream();
            CryptoStream cs = new CryptoStream(ms, des.CreateEncryptor(key, IV), CryptoStreamMode.Write);
            cs.Write(inputByteArray, 0, inputByteArray.Length);
            // FlushFinalBlock writes the padded last block; without it the end of the ciphertext
            // would be missing from ms.
            cs.FlushFinalBlock();
            return Convert.ToBase64String(ms.ToArray());
        }

        /// <summary>
        /// Reverses Encrypt: Base64-decodes, DES-decrypts with the same key and IV, and reads the
        /// bytes as UTF-8; invalid Base64 or padding throws, and when called from a received frame
        /// that exception ends up in ConnessioneLastError via HandleData.
        /// </summary>
        public static string Decrypt(string stringToDecrypt)
        {
            string strKey = "PLACEHOLDER_KEY";
            byte[] key = new byte[] { };
            byte[] IV = new byte[] { 10, 20, 30, 40, 50, 60, 70, 80 };
            byte[] inputByteArray = new byte[stringToDecrypt.Length];
            key = Encoding.UTF8.GetBytes(strKey.Substring(0, 8));
            DESCryptoServiceProvider des = new DESCryptoServiceProvider();
            // Spaces are turned back into '+' before decoding, so Base64 text whose '+' signs
            // became spaces still decodes.
            inputByteArray = Convert.FromBase64String(stringToDecrypt.Replace(" ", "+"));
            MemoryStream ms = new MemoryStream();
            CryptoStream cs = new CryptoStream(ms, des.CreateDecryptor(key, IV), CryptoStreamMode.Write);
            cs.Write(inputByteArray, 0, inputByteArray.Length);
            cs.FlushFinalBlock();
            return Encoding.UTF8.GetString(ms.ToArray());
        }
        #endregion
    }

    /// <summary>
    /// One end of a connection; the receive fields below are used only by ConnectTo and the read
    /// callback chain, while DoSend may be called from other threads.
    /// </summary>
    public class ClasseConnessioneSocketBorsellino
    {
        /// <summary>
        /// Text of the last exception caught while receiving or sending; failures are recorded here
        /// rather than thrown to callers.
        /// </summary>
        public string ConnessioneLastError = "";
        private TcpClient oClient;
        private NetworkStream oNetworkStream;
        /// <summary>
        /// Receive buffer of ReceiveBufferSize-1 bytes, refilled by each BeginRead; HandleData also
        /// reuses it to carry the leftover bytes of a following frame.
        /// </summary>
        private byte[] oBuffer;
        /// <summary>
        /// Accumulates the current frame, header included, across reads.
        /// </summary>
        private MemoryStream oBufferStream;
        /// <summary>
        /// Total size of the current frame: declared payload length plus the four header bytes.
        /// </summary>
        private int nDataLength;
        /// <summary>
        /// Parser state: 0 means no frame started, 1 means collecting the header, 2 means header
        /// read and collecting the payload.
        /// </summary>
        private int State;
        //gestione eventi
        public delegate void EventHandlerDataReceived(object Data);
        public event EventHandlerDataReceived DataReceived;
        public delegate void EventHandlerConnectionClosed();
        public event EventHandlerConnectionClosed ConnectionClosed;

        public void ConnectTo(string HostName, int Port)
        {
            // Opens a blocking connection to the host, then continues as the TcpClient overload.
            ConnectTo(new TcpClient(HostName, Port));
        }

        /// <summary>
        /// Takes over an already connected client and starts the asynchronous read chain; OnReceive
        /// re-arms the read after every chunk, so this is the one call that starts reception.
        /// </summary>
        public void ConnectTo(TcpClient Client)
        {
            oClient = Client;
            oNetworkStream = oClient.GetStream();
            oBuffer = new byte[oClient.ReceiveBufferSize - 1];
            oNetworkStream.BeginRead(oBuffer, 0, oClient.ReceiveBufferSize - 1, OnReceive, null);
        }

        public void Disconnect()
        {
            if (oClient != null)
            {
                // Closing the stream and client ends the pending read, which OnReceive sees as a
                // zero count and reports as a closed connection.
                oNetworkStream.Close();
                oClient.Close();
                oClient = null;
            }
        }

        /// <summary>
        /// Callback of each BeginRead; a zero count, or any exception from EndRead, is taken as the
        /// peer closing and raises ConnectionClosed without starting another read.
        /// </summary>
        private void OnReceive(IAsyncResult ar)
        {
            int count = 0;
            try { count = oClient.GetStream().EndRead(ar); }
            catch { count = 0; }
            if (count > 0)
            {
                try { HandleData(count); }
                catch (Exception ex) { ConnessioneLastError = ex.ToString(); }
                finally
                {
                    // Re-arming in finally keeps the connection reading even when processing a
                    // chunk threw.
                    try { oNetworkStream.BeginRead(oBuffer, 0, oBuffer.Length, OnReceive, null); }
                    catch (Exception ex) { ConnessioneLastError = ex.ToString(); }
                }
            }
            else { OnConnectionClosed(); }
        }

        /// <summary>
        /// Reassembles frames from chunks that may split or join messages. Example: chunk
        /// "0003ABC0002X" is stored in state 1, the header gives nDataLength 7, the first 7 bytes
        /// yield "ABC" and the state returns to 0; the 5 leftover bytes are copied into oBuffer and
        /// handled by a recursive call, which reads header 2 (nDataLength 6) and waits in state 2;
        /// a next chunk "Y" brings the stream to 6 bytes and yields "XY".
        /// </summary>
        private void HandleData(int count)
        {
            try
            {
                if (State == 0)
                {
                    oBufferStream = new MemoryStream();
                    State = 1;
                }
                // In state 1 every chunk is appended, so a header split across reads is completed
                // before it is parsed.
                if (State == 1) { oBufferStream.Write(oBuffer, 0, count); }
                // The header is parsed once, on the first chunk that brings the buffer to four
                // bytes; that chunk was already appended above, so the else branch does not append
                // it a second time.
                if (oBufferStream.Length >= 4 && State < 2)
                {
                    oBufferStream.Position = 0;
                    nDataLength = ClasseConverter.ReadDataLength(oBufferStream) + 4;
                    // Seeking back to the end lets later chunks append after the bytes already
                    // held.
                    oBufferStream.Seek(0, SeekOrigin.End);
                    State = 2;
                }
                else if (State == 2) { oBufferStream.Write(oBuffer, 0, count); }
                // A frame is complete once the buffer holds at least nDataLength bytes, which can
                // happen in the same call that parsed the header.
                if (State == 2 && oBufferStream.Length >= nDataLength)
                {
                    oBufferStream.Position = 0;
                    // Only the first nDataLength bytes are copied into the new stream, so bytes of
                    // a following frame stay out of this message.
                    string strData = ClasseConverter.ConvertToString(new MemoryStream(oBufferStream.ToArray(), 0, nDataLength));
                    OnMessageReceived(strData);
                    // The state is reset before leftovers are handled, so the recursive call
                    // starts a new frame buffer.
                    State = 0;
                    if (oBufferStream.Length > nDataLength)
                    {
                        // Bytes past this frame belong to the next one; they are moved to the
                        // start of oBuffer and processed as if they were a fresh chunk.
                        int leftbytes = int.Parse(oBufferStream.Length.ToString()) - nDataLength;
                        oBufferStream.Position = nDataLength;
                        oBufferStream.Read(oBuffer, 0, leftbytes);
                        HandleData(leftbytes);
                    }
                }
            }
            catch (Exception ex) { ConnessioneLastError = ex.ToString(); }
        }

        /// <summary>
        /// Frames the text and writes it in one go, without encrypting it; ConnectTo must have run
        /// first, since lock needs a non-null stream, and the lock keeps concurrent senders from
        /// interleaving their frames.
        /// </summary>
        public void DoSend(string Data)
        {
            MemoryStream ms = new MemoryStream(ClasseConverter.ComposePackegToSend(Data));
            lock (oNetworkStream)
            {
                try { ms.WriteTo(oNetworkStream); }
                catch (Exception ex) { ConnessioneLastError = ex.ToString(); }
                finally { }
            }
        }

        /// <summary>
        /// Raises DataReceived with the frame payload as a string, on the read callback thread
        /// rather than the UI thread; subclasses override it to handle each complete message.
        /// </summary>
        public virtual void OnMessageReceived(object Data)
        {
            if (DataReceived != null)
            {
                DataReceived(Data);
            }
        }

        private void OnConnectionClosed()
        {
            if (ConnectionClosed != null)
            { 
                ConnectionClosed();
            }
        }

        /// <summary>
        /// Connects to localhost, sends the encrypted, framed request and takes the reply from a
        /// single Read call: the first four characters give the length and that many characters
        /// after them are returned. The reply is read as plain ASCII, matching servers that answer
        /// through DoSend. Any failure, including a refused connection, returns "#ERROR#" followed
        /// by the exception text.
        /// </summary>
        public static string SendMessageToServer(string Data, int port)
        {

            string ret = "";
            try
            {

             TcpClient oClient = new TcpClient();
             oClient.Connect("localhost", port);
             NetworkStream oNetworkStream = oClient.GetStream();
             byte[] oSend = ClasseConverter.ComposePackegToSend(ClasseConverter.Encrypt(Data));
             if (oNetworkStream.CanRead && oNetworkStream.CanWrite)
             {
                oNetworkStream.Write(oSend, 0, oSend.Length);
             }
             byte[] oBuffer = new byte[oClient.ReceiveBufferSize];
             oNetworkStream.Read(oBuffer, 0, oClient.ReceiveBufferSize);
             int length = int.Parse(Encoding.ASCII.GetString(oBuffer, 0, 4));
             ret = Encoding.ASCII.GetString(oBuffer, 4, length);
             oClient.Close();
            }
            catch (Exception ex)
            {

                ret = "#ERROR#" + ex.ToString();
            }
            return ret;
        }

        /// <summary>
        /// Hand-off between the caller and the worker thread of the three-argument overload: the
        /// caller sets data and port, the worker writes the reply and clears sendingDifferentThread
        /// when done.
        /// </summary>
        private static string DataDifferentThread = "";

        private static int portDifferentThread = 0;
        private static string retDifferentThread = "";

        private static bool sendingDifferentThread = false;

        /// <summary>
        /// Serialises background sends, since they all share the static hand-off fields above.
        /// </summary>
        private static readonly object lockDifferentThread = new object();

        /// <summary>
        /// With lSendInDifferentThread false this behaves like the two-argument overload; with true
        /// it runs the exchange on a worker thread and polls it, so a server that never answers
        /// blocks the caller for only about ten seconds.
        /// </summary>
        public static string SendMessageToServer(string Data, int port, bool lSendInDifferentThread)
        {
            string ret = "";

            if (lSendInDifferentThread)
            {
                lock (lockDifferentThread)
                {
                    DataDifferentThread = Data;
                    portDifferentThread = port;
                    retDifferentThread = "";
                    sendingDifferentThread = true;


                    System.Threading.Thread tmpThread = new System.Threading.Thread(SendMessageToServerDifferentThread);

                    bool TimerUp = false;

                    double millisecondiPassati = 0;
                    System.DateTime dtInit = System.DateTime.Now;

                    tmpThread.Start();

                    while (true)
                    {
                        // Elapsed time is measured from just before the thread started; completion
                        // is checked every 100 ms.
                        millisecondiPassati = (DateTime.Now - dtInit).TotalMilliseconds;

                        if (sendingDifferentThread == false)
                        {
                            TimerUp = false;
                            break;
                        }
                        else
                        {

                            // After 10000 ms the worker is aborted and a timeout is reported
                            // instead of waiting further on the socket.
                            if (millisecondiPassati > 10000)
                            {
                                clsDriverTessera.logger.Debug("SendMessageToServer(DifferentThread): TIMEOUT Data = " + Data + " port = " + port.ToString() + " millisendi passati = " + millisecondiPassati.ToString());
                                TimerUp = true;
                                tmpThread.Abort();
                                break;
                            }
                            else
                            {
                                clsDriverTessera.logger.Debug("SendMessageToServer(DifferentThread): Attendo risposta Data = " + Data + " port = " + port.ToString() + " millisendi passati = " + millisecondiPassati.ToString());
                                System.Threading.Thread.Sleep(100);
                            }
                        }

                    }

                    if (!TimerUp)
                    {
                        clsDriverTessera.logger.Debug("SendMessageToServer(DifferentThread): Risposta ricevuta Data = " + Data + " port = " + port.ToString() + " millisendi passati = " + millisecondiPassati.ToString());
                    }

                    ret = retDifferentThread;

                    // A blank result means either a timeout or a reply whose payload was blank,
                    // since worker failures already store an "#ERROR#" text; both become "#ERROR#"
                    // results so callers can test a single prefix.
                    if (ret.Trim() == "")
                    {
                        if (TimerUp)
                        {
                            ret = "#ERROR#TimeOut";
                        }
                        else
                        {
                            ret = "#ERROR#Exception";
                        }
                    }

                    clsDriverTessera.logger.Debug("SendMessageToServer(DifferentThread): Ret = " + ret);
                }

            }
            else
            {


                try
                {

                    TcpClient oClient = new TcpClient();
                    oClient.Connect("localhost", port);
                    NetworkStream oNetworkStream = oClient.GetStream();
                    byte[] oSend = ClasseConverter.ComposePackegToSend(ClasseConverter.Encrypt(Data));
                    if (oNetworkStream.CanRead && oNetworkStream.CanWrite)
                    {
                        oNetworkStream.Write(oSend, 0, oSend.Length);
                    }
                    byte[] oBuffer = new byte[oClient.ReceiveBufferSize];
                    oNetworkStream.Read(oBuffer, 0, oClient.ReceiveBufferSize);
                    int length = int.Parse(Encoding.ASCII.GetString(oBuffer, 0, 4));
                    ret = Encoding.ASCII.GetString(oBuffer, 4, length);
                    oClient.Close();
                }
                catch (Exception ex)
                {

                    ret = "#ERROR#" + ex.ToString();
                }




            }

            return ret;
        }

        /// <summary>
        /// Worker body: the same exchange as the two-argument overload, but reading its inputs from
        /// and writing its result to the static fields; clearing sendingDifferentThread after the
        /// result is stored is what tells the polling caller the result is ready.
        /// </summary>
        private static void SendMessageToServerDifferentThread()
        {
            clsDriverTessera.logger.Debug("SendMessageToServerDifferentThread START");
            try
            {

                TcpClient oClient = new TcpClient();
                oClient.Connect("localhost", portDifferentThread);
                NetworkStream oNetworkStream = oClient.GetStream();
                byte[] oSend = ClasseConverter.ComposePackegToSend(ClasseConverter.Encrypt(DataDifferentThread));
                if (oNetworkStream.CanRead && oNetworkStream.CanWrite)
                {
                    oNetworkStream.Write(oSend, 0, oSend.Length);
                }
                byte[] oBuffer = new byte[oClient.ReceiveBufferSize];
                oNetworkStream.Read(oBuffer, 0, oClient.ReceiveBufferSize);
                int length = int.Parse(Encoding.ASCII.GetString(oBuffer, 0, 4));
                retDifferentThread = Encoding.ASCII.GetString(oBuffer, 4, length);
                oClient.Close();
            }
            catch (Exception ex)
            {

                retDifferentThread = "#ERROR#" + ex.ToString();
            }
            clsDriverTessera.logger.Debug("SendMessageToServerDifferentThread end");
            sendingDifferentThread = false;
        }

	}
}
