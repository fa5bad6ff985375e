/*
 * Wraps two native smart-card libraries behind bool-returning methods that report failures through
 * ref err_message and err_code, mapping native results with getErrorMessage and managed exceptions
 * with setExceptionMessage or fixed negative codes. Most card operations come in two forms: a
 * plain one that acts on the library's implicit card and an ML one that takes a slot number. On
 * top of these, smartCardReaders forms a pool whose entries move through SmartCardStatus values.
 * InitReadersQueue detects and matches cards, InitializeReadersQueue verifies their PINs, and
 * GetReaderFromQueue and PutReaderInQueue lock and unlock them. ReleaseReader, HookReader and
 * IsThereAtLeastOneCardIn finalize, re-initialize or recover slots. A slot must be set up by
 * Initialize, which also starts its timer, before PIN, record or seal calls.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;


namespace SIAELib.SmartCardLibrary
{
    /// <summary>
    /// One instance owns the pool state (smartCardReaders, readers, smartCardRecords), and every
    /// pool method walks or changes these shared lists in place.
    /// </summary>
    public class SCLibrary
    {
        /// <summary>
        /// Result codes of the native calls. getErrorMessage has a case for each of these; any
        /// other value falls to its default text with the number appended.
        /// </summary>
        private const int C_OK = 0;
        private const int C_CONTEXT_ERROR = 1;
        private const int C_NOT_INITIALIZED = 2;
        private const int C_ALREADY_INITIALIZED = 3;
        private const int C_NO_CARD = 4;
        private const int C_UNKNOWN_CARD = 5;
        /// <summary>
        /// These larger values are matched as whole ints, so a native result must equal one of them
        /// exactly to get its named message.
        /// </summary>
        private const int C_WRONG_LENGTH = 0x00006282;
        private const int C_WRONG_TYPE = 0x00006981;
        private const int C_NOT_AUTHORIZED = 0x00006982;
        private const int C_PIN_BLOCKED = 0x00006983;
        private const int C_WRONG_DATA = 0x00006A80;
        private const int C_FILE_NOT_FOUND = 0x00006A82;
        private const int C_RECORD_NOT_FOUND = 0x00006A83;
        private const int C_WRONG_LEN = 0x00006A85;
        private const int C_UNKNOWN_OBJECT = 0x00006A88;
        private const int C_ALREADY_EXISTS = 0x00006A89;
        private const int C_GENERIC_ERROR = 0x0000FFFF;
        /// <summary>
        /// C_IS_CARD_IN is the native isCardIn result for a present card. C_CARD_IS_NOT_IN is never
        /// returned by the library in this code; the managed isCardIn wrapper sets it itself.
        /// </summary>
        private const int C_IS_CARD_IN = 32;
        private const int C_CARD_IS_NOT_IN = 33;
        private const int C_WRONG_PIN = 0x000063C4;
        private const int HASH_SHA1 = 1;
        private const int HASH_MD5 = 2;
        IntPtr pDisplayMsgFuncAddress;
        byte[] bArray;
        /// <summary>
        /// Shared MessageManager instance, assigned by both constructors.
        /// </summary>
        public MessageManager mm;



        ulong Msg;
        /// <summary>
        /// The imports use ANSI strings passed as byte arrays built with Encoding.ASCII by the
        /// wrappers. PKCS7Sign forwards bInitialize unchanged, and it also uses the same value to
        /// decide whether to initialize and finalize the slot itself.
        /// </summary>
        [DllImport("libSIAEp7.dll", EntryPoint = "PKCS7SignML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int PKCS7SignML(byte[] pin, int slot, byte[] szInputFileName, byte[] szOutputFileName, int bInitialize);
        [DllImport("libSIAEp7.dll", EntryPoint="SMIMESignML", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int SMIMESignML(byte[] pin, int slot, byte[] szOutputFilePath, byte[] szFrom, byte[] szTo, byte[] szSubject, byte[] szOtherHeaders, byte[] szBody, byte[] szAttachments, int dwFlags, int bInitialize);
        /// <summary>
        /// Fills a 4-byte buffer, which GetLibSiaeVersion turns into dotted hex.
        /// </summary>
        [DllImport("libSIAE.dll", EntryPoint = "LibSiaeVersion", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int LibSiaeVersion(byte[] nVersione);
        /// <summary>
        /// The managed wrappers below reuse the names of these private imports. Overload resolution
        /// picks the import when only native arguments are given: Initialize(nSlot) is native,
        /// while Initialize(nSlot, ref msg, ref code) is the wrapper.
        /// </summary>
        [DllImport("libSIAE.dll", EntryPoint="Initialize", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int Initialize(int nSlot);
        [DllImport("libSIAE.dll", EntryPoint="Finalize", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int Finalize();
        [DllImport("libSIAE.dll", EntryPoint = "FinalizeML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int FinalizeML(int nSlot);
        [DllImport("libSIAE.dll", EntryPoint="StatoTimer", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int StatoTimer();
        [DllImport("libSIAE.dll", EntryPoint="TimerStart", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int TimerStart(int nSlot);
        [DllImport("libSIAE.dll", EntryPoint="TimerStop", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int TimerStop(int nSlot);
        [DllImport("libSIAE.dll", EntryPoint="Select", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int Select(ushort fid);
        [DllImport("libSIAE.dll", EntryPoint = "SelectML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int SelectML(ushort fid, int nSlot);
        /// <summary>
        /// Len is passed by reference, so the library can report how many bytes it used or needs.
        /// </summary>
        [DllImport("libSIAE.dll", EntryPoint="ReadBinary", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int ReadBinary(ushort Offset, [MarshalAs(UnmanagedType.LPArray,SizeParamIndex=2)] byte[] Buffer, ref int Len);
        [DllImport("libSIAE.dll", EntryPoint = "ReadBinaryML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int ReadBinaryML(ushort Offset, [MarshalAs(UnmanagedType.LPArray, SizeParamIndex = 2)] byte[] Buffer, ref int Len, int nSlot);
        /// <summary>
        /// The wrappers call this twice. The first call passes a null buffer so the library writes
        /// the record size into Len; the second passes a buffer of exactly that size.
        /// </summary>
        [DllImport("libSIAE.dll", EntryPoint="ReadRecord", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int ReadRecord(int nRec, [MarshalAs(UnmanagedType.LPArray,SizeParamIndex=2)] byte[] Buffer, ref int Len);
        [DllImport("libSIAE.dll", EntryPoint = "ReadRecordML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int ReadRecordML(int nRec, [MarshalAs(UnmanagedType.LPArray, SizeParamIndex = 2)] byte[] Buffer, ref int Len, int nSlot);
        /// <summary>
        /// Declared as 8 bytes; GetSN and GetSNML always pass an 8-byte array.
        /// </summary>
        [DllImport("libSIAE.dll", EntryPoint="GetSN", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int GetSN([MarshalAs(UnmanagedType.LPArray,SizeConst=8)] byte[] serial);
        [DllImport("libSIAE.dll", EntryPoint = "GetSNML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int GetSNML([MarshalAs(UnmanagedType.LPArray, SizeConst = 8)] byte[] serial, int nSlot);
        /// <summary>
        /// Declared as 9 bytes. The wrappers append "\0" to the PIN, so an 8-digit PIN, the length
        /// InitializeReadersQueue enforces in manual mode, becomes exactly 9 bytes.
        /// </summary>
        [DllImport("libSIAE.dll", EntryPoint="VerifyPIN", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int VerifyPIN(int nPIN, [MarshalAs(UnmanagedType.LPArray,SizeConst=9)] byte[] pin);
        [DllImport("libSIAE.dll", EntryPoint = "VerifyPINML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int VerifyPINML(int nPIN, [MarshalAs(UnmanagedType.LPArray, SizeConst = 9)] byte[] pin, int nSlot);
        [DllImport("libSIAE.dll", EntryPoint="ChangePIN", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int ChangePIN(int nPIN, [MarshalAs(UnmanagedType.LPArray,SizeConst=9)] byte[] Oldpin, [MarshalAs(UnmanagedType.LPArray,SizeConst=9)] byte[] Newpin);
        [DllImport("libSIAE.dll", EntryPoint = "ChangePINML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int ChangePINML(int nPIN, [MarshalAs(UnmanagedType.LPArray, SizeConst = 9)] byte[] Oldpin, [MarshalAs(UnmanagedType.LPArray, SizeConst = 9)] byte[] Newpin, int nSlot);
        [DllImport("libSIAE.dll", EntryPoint="UnblockPIN", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int UnblockPIN(int nPIN, [MarshalAs(UnmanagedType.LPArray,SizeConst=9)] byte[] Puk, [MarshalAs(UnmanagedType.LPArray,SizeConst=9)] byte[] Newpin);
        [DllImport("libSIAE.dll", EntryPoint = "UnblockPINML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int UnblockPINML(int nPIN, [MarshalAs(UnmanagedType.LPArray, SizeConst = 9)] byte[] Puk, [MarshalAs(UnmanagedType.LPArray, SizeConst = 9)] byte[] Newpin, int nSlot);
        /// <summary>
        /// The counter comes back as an out uint; the wrappers copy it straight into their ref
        /// argument.
        /// </summary>
        [DllImport("libSIAE.dll", EntryPoint="ReadCounter", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int ReadCounter(out uint value);
        [DllImport("libSIAE.dll", EntryPoint = "ReadCounterML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int ReadCounterML(out uint value, int nSlot);
        [DllImport("libSIAE.dll", EntryPoint="ReadBalance", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int ReadBalance(out uint value);
        [DllImport("libSIAE.dll", EntryPoint = "ReadBalanceML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int ReadBalanceML(out uint value, int nSlot);
        /// <summary>
        /// Date/time, serial and mac are each declared as 8 bytes. The seal wrappers supply
        /// "MMddHHmm" as ASCII for the date and receive the counter through cnt.
        /// </summary>
        [DllImport("libSIAE.dll", EntryPoint="ComputeSigillo", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int ComputeSigillo([MarshalAs(UnmanagedType.LPArray,SizeConst=8)] byte[] Data_Ora, uint Prezzo, [MarshalAs(UnmanagedType.LPArray,SizeConst=8)] byte[] SN, [MarshalAs(UnmanagedType.LPArray,SizeConst=8)] byte[] mac, out uint cnt);
        [DllImport("libSIAE.dll", EntryPoint = "ComputeSigilloML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int ComputeSigilloML([MarshalAs(UnmanagedType.LPArray, SizeConst = 8)] byte[] Data_Ora, uint Prezzo, [MarshalAs(UnmanagedType.LPArray, SizeConst = 8)] byte[] SN, [MarshalAs(UnmanagedType.LPArray, SizeConst = 8)] byte[] mac, out uint cnt, int nSlot);
        /// <summary>
        /// The Ex variants take no serial argument; the other seal variants receive the serial
        /// explicitly.
        /// </summary>
        [DllImport("libSIAE.dll", EntryPoint="ComputeSigilloEx", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int ComputeSigilloEx([MarshalAs(UnmanagedType.LPArray,SizeConst=8)] byte[] Data_Ora, uint Prezzo, [MarshalAs(UnmanagedType.LPArray,SizeConst=8)] byte[] mac, out uint cnt);
        [DllImport("libSIAE.dll", EntryPoint="ComputeSigilloExML", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int ComputeSigilloExML([MarshalAs(UnmanagedType.LPArray, SizeConst = 8)] byte[] Data_Ora, uint Prezzo, [MarshalAs(UnmanagedType.LPArray, SizeConst = 8)] byte[] mac, out uint cnt, int nSlot);
        [DllImport("libSIAE.dll", EntryPoint = "ComputeSigilloFast", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int ComputeSigilloFast([MarshalAs(UnmanagedType.LPArray, SizeConst = 8)] byte[] Data_Ora, uint Prezzo, [MarshalAs(UnmanagedType.LPArray, SizeConst = 8)] byte[] SN, [MarshalAs(UnmanagedType.LPArray, SizeConst = 8)] byte[] mac, out uint cnt);
        [DllImport("libSIAE.dll", EntryPoint = "ComputeSigilloFastML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int ComputeSigilloFastML([MarshalAs(UnmanagedType.LPArray, SizeConst = 8)] byte[] Data_Ora, uint Prezzo, [MarshalAs(UnmanagedType.LPArray, SizeConst = 8)] byte[] SN, [MarshalAs(UnmanagedType.LPArray, SizeConst = 8)] byte[] mac, out uint cnt, int nSlot);
        [DllImport("libSIAE.dll", EntryPoint="Padding", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int Padding([MarshalAs(UnmanagedType.LPArray,SizeParamIndex=1)] byte[] toPad, int Len, [MarshalAs(UnmanagedType.LPArray)] byte[] Padded);
        [DllImport("libSIAE.dll", EntryPoint="Hash", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int Hash(int mec, [MarshalAs(UnmanagedType.LPArray,SizeParamIndex=2)] byte[] toHash, int Len, [MarshalAs(UnmanagedType.LPArray,SizeConst=32)] byte[] Hashed);
        [DllImport("libSIAE.dll", EntryPoint="GetKeyID", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern byte GetKeyID(int nSlot);
        [DllImport("libSIAE.dll", EntryPoint = "GetKeyIDML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern byte GetKeyIDML(int nSlot);
        /// <summary>
        /// Takes 24 input bytes and writes up to 32 output bytes, per the SizeConst values.
        /// </summary>
        [DllImport("libSIAE.dll", EntryPoint="Sign", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int Sign(int kx, [MarshalAs(UnmanagedType.LPArray,SizeConst=24)] byte[] toSign, [MarshalAs(UnmanagedType.LPArray,SizeConst=32)] byte[] Signed);
        [DllImport("libSIAE.dll", EntryPoint = "SignML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int SignML(int kx, [MarshalAs(UnmanagedType.LPArray, SizeConst = 24)] byte[] toSign, [MarshalAs(UnmanagedType.LPArray, SizeConst = 32)] byte[] Signed, int nSlot);
        /// <summary>
        /// Certificate imports are called first with a null array to learn dim, then with an array
        /// of dim bytes.
        /// </summary>
        [DllImport("libSIAE.dll", EntryPoint="GetCertificate", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int GetCertificate([Out, MarshalAs(UnmanagedType.LPArray, ArraySubType=UnmanagedType.I1, SizeParamIndex=1)] byte[] cert, out int dim);
        [DllImport("libSIAE.dll", EntryPoint = "GetCertificateML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int GetCertificateML([Out, MarshalAs(UnmanagedType.LPArray, ArraySubType = UnmanagedType.I1, SizeParamIndex = 1)] byte[] cert, out int dim, int nSlot);
        [DllImport("libSIAE.dll", EntryPoint = "GetCACertificateML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int GetCACertificateML([Out, MarshalAs(UnmanagedType.LPArray, ArraySubType = UnmanagedType.I1, SizeParamIndex = 1)] byte[] cert, out int dim, int nSlot);
        [DllImport("libSIAE.dll", EntryPoint = "GetSIAECertificateML", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int GetSIAECertificateML([Out, MarshalAs(UnmanagedType.LPArray, ArraySubType = UnmanagedType.I1, SizeParamIndex = 1)] byte[] cert, out int dim, int nSlot);
        [DllImport("libSIAE.dll", EntryPoint="ImpostaTimeout", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int ImpostaTimeout(int ValoreTimeout);
        /// <summary>
        /// Returns C_IS_CARD_IN when the slot holds a card. The managed isCardIn overload turns
        /// every other value into false.
        /// </summary>
        [DllImport("libSIAE.dll", EntryPoint="isCardIn", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int isCardIn(int nSlot);
        /// <summary>
        /// The result is treated as a bit mask of occupied slots. GetCardsNumber(ref string...)
        /// renders it as a binary string.
        /// </summary>
        [DllImport("libSIAE.dll", EntryPoint="GetCardsNumber", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int GetCardsNumber();
        [DllImport("libSIAE.dll", EntryPoint = "GetReadersNumber", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.StdCall)]
        private static extern int GetReadersNumber();
        [DllImport("libSIAE.dll", EntryPoint="MessageRequest", CharSet=CharSet.Ansi, CallingConvention=CallingConvention.StdCall)]
        private static extern int MessageRequest(IntPtr Wnd, ulong Msg);


        /// <summary>
        /// Signs inputFileName into a .p7m file through PKCS7SignML, timing only the native call
        /// into elapsedMs. When bInitialize is 0 the method initializes nSlot itself first,
        /// returning early if that fails, and finalizes the slot afterwards; any other value leaves
        /// slot setup to the caller and the library. On failure it returns false with the library's
        /// code, with -999 for an exception around the native phase, or with -99 plus the exception
        /// text when encoding the arguments fails.
        /// </summary>
        public bool PKCS7Sign(string sPin, string inputFileName, string outputFileName, int bInitialize, ref long elapsedMs, ref string err_message, ref int err_code, int nSlot)
        {
            int err = 0;

            // An empty or null output name is derived from the input: "doc.xml" becomes
            // "doc.xml.p7m". The next test only looks for "p7m" after the first character.
            // "out.p7m" is kept, "out.pdf" becomes "out.pdf.p7m", and "p7m.bin" also gets the
            // suffix because IndexOf returns 0.
            if (String.IsNullOrEmpty(outputFileName)) outputFileName = inputFileName + ".p7m";
            if (outputFileName.IndexOf("p7m") <= 0) outputFileName += ".p7m";
            try
            {
                // GetBytes throws on a null string, which lands in the outer catch with -99.
                // Non-ASCII characters, such as accented letters in a path, are encoded as '?'.
                byte[] pin = Encoding.ASCII.GetBytes(sPin);
                byte[] szInputFileName = Encoding.ASCII.GetBytes(inputFileName);
                byte[] szOutputFileName = Encoding.ASCII.GetBytes(outputFileName);
                try
                {
                    if (bInitialize == 0)
                    {
                        if (!Initialize(nSlot, ref err_message, ref err_code))
                        {
                            return false;
                        }
                    }
                    var sw = System.Diagnostics.Stopwatch.StartNew();
                    // Finalizing happens before the result is checked, so the slot is released
                    // whether or not signing succeeded. FinalizeML resets err_message and err_code
                    // on entry. On success they therefore end up holding FinalizeML's outcome,
                    // while a signing error overwrites them just below.
                    err = PKCS7SignML(pin, nSlot, szInputFileName, szOutputFileName, bInitialize);
                    sw.Stop();
                    elapsedMs = sw.ElapsedMilliseconds;
                    if (bInitialize == 0)
                    {
                        FinalizeML(ref err_message, ref err_code, nSlot);
                    }
                    if (err != 0)
                    {
                        err_code = err;
                        err_message = getErrorMessage(err_code);

                        return false;
                    }
                }
                catch (Exception p)
                {
                    // The -999 message comes from getErrorMessage, which has no case for it, so it
                    // reads "Errore sconosciuto -999" and the exception text is not kept.
                    err_code = -999;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
            }
            catch (Exception ex)
            {
                err_code = -99;
                err_message = ex.Message;
                return false;
            }
            return true;
        }



        /// <summary>
        /// Builds and signs an S/MIME message through SMIMESignML, passing every string as ASCII
        /// bytes with dwFlags fixed at 0. Unlike PKCS7Sign, it does not initialize or finalize the
        /// slot and does not set elapsedMs; slot readiness is left to the caller and to the
        /// bInitialize value the library receives. A null argument throws in GetBytes and gives
        /// -99. An exception from the native call gives -999 with the exception text, and a nonzero
        /// library result is mapped through getErrorMessage.
        /// </summary>
        public bool SMIMESign(string sPin, string OutputFilePath, string From, string To, string Subject, string OtherHeaders, string Body, string Attachments, int bInitialize, ref long elapsedMs, ref string err_message, ref int err_code, int nSlot)
        {
            int err = 0;
            int dwFlags = 0;
            try
            {
                byte[] pin = Encoding.ASCII.GetBytes(sPin);
                byte[] szOutputFilePath = Encoding.ASCII.GetBytes(OutputFilePath);
                byte[] szFrom = Encoding.ASCII.GetBytes(From);
                byte[] szTo = Encoding.ASCII.GetBytes(To);
                byte[] szSubject = Encoding.ASCII.GetBytes(Subject);
                byte[] szOtherHeaders = Encoding.ASCII.GetBytes(OtherHeaders);
                byte[] szBody = Encoding.ASCII.GetBytes(Body);
                byte[] szAttachments = Encoding.ASCII.GetBytes(Attachments);

                try
                {
                    err = SMIMESignML(pin, nSlot, szOutputFilePath,
                        szFrom, szTo, szSubject, szOtherHeaders, szBody, szAttachments,
                        dwFlags, bInitialize);

                }
                catch (Exception p)
                {
                    err_code = -999;
                    err_message = p.Message;

                    return false;
                }


            }
            catch (Exception ex)
            {
                err_code = -99;
                err_message = ex.Message;

                return false;
            }
            if (err != 0)
            {
                err_code = err;
                err_message = getErrorMessage(err_code);

                return false;
            }
            else return true;
        }


        /// <summary>
        /// Reads the card certificate for nSlot in two passes: a null buffer to get its size in
        /// dim, then a buffer of dim bytes to receive it. The filling call's result decides
        /// success. On success with a non-empty outputFilePath, the raw bytes are written to that
        /// file, replacing any existing one. Exceptions, including file errors, return false with
        /// -1000.
        /// </summary>
        public bool GetCertificate(string outputFilePath, ref byte[] Certificate, string err_message, ref int err_code, int nSlot)
        {
            int err = 0;
            int dim = 0;
            try
            {
                err = GetCertificateML(null, out dim, nSlot);
                Certificate = new byte[dim];
                err = GetCertificateML(Certificate, out dim, nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
                if (!string.IsNullOrEmpty(outputFilePath)) System.IO.File.WriteAllBytes(outputFilePath, Certificate);
            }
            catch (Exception ex)
            {
                err_code = -1000;
                err_message = ex.Message;
                return false;
            }
            return true;
        }


        /// <summary>
        /// Same two-pass read as GetCertificate, but through the CA certificate import. Certificate
        /// is replaced with a new array sized by the first call before the second call runs.
        /// </summary>
        public bool GetCACertificate(string outputFilePath, ref byte[] Certificate, string err_message, ref int err_code, int nSlot)
        {
            int err = 0;
            int dim = 0;
            try
            {
                err = GetCACertificateML(null, out dim, nSlot);
                Certificate = new byte[dim];
                err = GetCACertificateML(Certificate, out dim, nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
                if (!string.IsNullOrEmpty(outputFilePath)) System.IO.File.WriteAllBytes(outputFilePath, Certificate);
            }
            catch (Exception ex)
            {
                err_code = -1000;
                err_message = ex.Message;
                return false;
            }
            return true;
        }


        /// <summary>
        /// Same two-pass pattern for the third certificate import. A file is written only after a
        /// successful read, and any exception maps to -1000.
        /// </summary>
        public bool GetSIAECertificate(string outputFilePath, ref byte[] Certificate, string err_message, ref int err_code, int nSlot)
        {
            int err = 0;
            int dim = 0;
            try
            {
                err = GetSIAECertificateML(null, out dim, nSlot);
                Certificate = new byte[dim];
                err = GetSIAECertificateML(Certificate, out dim, nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
                if (!string.IsNullOrEmpty(outputFilePath)) System.IO.File.WriteAllBytes(outputFilePath, Certificate);
            }
            catch (Exception ex)
            {
                err_code = -1000;
                err_message = ex.Message;
                return false;
            }
            return true;
        }

        // Define a delegate which sets a custom Notify function of type NotifyEventHandler
        // This member function has to be placed within the class, which adds an event.
        public delegate void NotifyEventHandler(string text);  // Define the Type

        public event NotifyEventHandler Notify;                //Add an Event

        // Added readers section
        public List<SmartCardReader> smartCardReaders = new List<SmartCardReader>();
        public Queue<SmartCardReader> smartCardReadersQueue = new Queue<SmartCardReader>();
        /// <summary>
        /// InitReadersQueue adds one Reader per slot here, with or without a card, while
        /// smartCardReaders receives only matched, enabled cards. Neither list is cleared by these
        /// methods, so entries accumulate across calls.
        /// </summary>
        public List<Reader> readers = new List<Reader>();
        // End readers section

        //hashtable for smartcard records conten
        Hashtable smartCardRecords = new Hashtable();
        /// <summary>
        /// Both constructors only fetch the shared MessageManager instance; the pool lists start
        /// empty.
        /// </summary>
        public SCLibrary()
        {
            mm = MessageManager.Instance;
        }


        /// <summary>
        /// Sets up the same state as the parameterless constructor.
        /// </summary>
        public SCLibrary(string Message)
        {
            mm = MessageManager.Instance;
        }

        public void init()
        {
        }


        // Get Readers Number
        public bool GetReaders(ref int nSlots, ref string cardsInReaders, ref string err_message, ref int err_code)
        {
            // Outputs start cleared, so a failed lookup leaves nSlots at 0 and cardsInReaders
            // empty rather than holding stale values.
            cardsInReaders = "";
            nSlots = 0;

            err_message = "";
            err_code = 0;


            try
            {
                // Both queries run even when the first fails, and their results are not acted on.
                // Each wrapper clears err_message and err_code on entry, so afterwards only the
                // second query's error is left, and the method still returns true.
                if (!GetReadersNumber(ref nSlots, ref err_message, ref err_code))
                {
                }
                if (!GetCardsNumber(ref cardsInReaders, ref err_message, ref err_code))
                {
                }

                // When readers exist but no card bit is set, the map is filled with one '0' per
                // slot: three readers give "000". With at least one card the string is left as
                // GetCardsNumber produced it.
                if (nSlots > 0 && String.IsNullOrEmpty(cardsInReaders))
                    cardsInReaders = new String('0', nSlots);


            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return true;

        }


        // Inizializza la coda delle smartcard presenti nei lettori
        public bool InitReadersQueue(List<SmartCard> smartCards, ref string err_message, ref int err_code)
        {
            // Builds the pool. For each slot flagged as holding a card, the slot is finalized,
            // initialized and its serial read. The serial is then matched against smartCards, and
            // a known, enabled card gets a SmartCardReader added to smartCardReaders. Every slot
            // in the map gets a Reader in readers recording the outcome. Inner failures only set
            // statuses; false is returned only for an exception.
            string cardsInReaders = "";
            int nSlots = 0;

            err_message = "";
            err_code = 0;

            try
            {
                if (!GetReadersNumber(ref nSlots, ref err_message, ref err_code))
                {
                }
                if (!GetCardsNumber(ref cardsInReaders, ref err_message, ref err_code))
                {
                }

                if (nSlots > 0 && String.IsNullOrEmpty(cardsInReaders))
                    cardsInReaders = new String('0', nSlots);

                int i = 0;
                // The binary string lists the highest slot first, so it is reversed to make i the
                // slot number. GetCardsNumber returning 6 gives "110", read as slot 0 empty and
                // slots 1 and 2 with cards. No leading zeros are produced, so with four readers
                // slot 3 gets no Reader unless the string was padded.
                foreach (var item in Enumerable.Reverse(cardsInReaders.ToCharArray()))
                {
                    Reader rdr = new Reader();
                    rdr.nSlot = i;
                    if (item == '1')
                    {
                        rdr.isCardIn = true;
                        string SN = "";
                        if (!FinalizeML(ref err_message, ref err_code, i)) { }        // For security reasons, we must re-initialize the device, to be sure the card is in "fresh" condition
                        if (Initialize(i, ref err_message, ref err_code))
                        {
                            // A card is accepted only if its serial equals an entry's SnCard and
                            // that entry's Enabled is above 0. An accepted card becomes
                            // Initialized. An unknown or disabled card is NotInitialized, a serial
                            // that cannot be read or is empty gives Critical, and a failed
                            // Initialize gives NotInitialized. No slot is finalized again on these
                            // paths.
                            if (GetSNML(ref SN, ref err_message, ref err_code, i) && !String.IsNullOrEmpty(SN))
                            {
                                // Valutiamo se la smartcard inserita nel lettore fa parte dell'elenco delle smartcards ufficiali
                                int index = smartCards.FindIndex(item1 => item1.SnCard == SN);
                                // Se fa parte dell'elenco... 
                                if (index >= 0 && smartCards[index].Enabled > 0)
                                {
                                    rdr.SerialNumber = smartCards[index].SnCard;
                                    rdr.Status = (int)SmartCardStatus.Initialized;
                                    // The pool entry copies slot, serial, system code and the
                                    // stored PIN; the later PIN steps use that stored PIN. Enabled
                                    // is true on this path because the branch already required
                                    // Enabled > 0.
                                    var scr = new SmartCardReader(i, smartCards[index].SnCard, smartCards[index].CodiceSistema, smartCards[index].smartCode.Pin);
                                    scr.isCardIn = true;
                                    scr.Status = (int)SmartCardStatus.Initialized;
                                    scr.Enabled = smartCards[index].Enabled > 0;
                                    scr.smartCard = smartCards[index];
                                    smartCardReaders.Add(scr);

                                }
                                else
                                {

                                    rdr.Status = (int)SmartCardStatus.NotInitialized;
                                }
                            }
                            else
                            {
                                rdr.Status = (int)SmartCardStatus.Critical;
                            }
                        }
                        else
                        {
                            rdr.Status = (int)SmartCardStatus.NotInitialized;
                        }

                    }
                    else
                    {
                        rdr.isCardIn = false;
                        // se non è stata inserita la carta vai pure avanti a leggere l'eventuale successivo lettore, ma non attivare la verifca del pin
                    }
                    // Each flagged or unflagged slot adds exactly one Reader, in slot order, and i
                    // advances only here.
                    readers.Add(rdr);
                    i++;
                }

            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return true;

        }


        // Esegue la verifica del PIN su ogni smartcard abilitata inserita nel lettore
        public bool InitializeReadersQueue(Boolean PinVerificationManually, ref string err_message, ref int err_code)
        {
            // Verifies the PIN of each pool entry that is enabled, has a card and is still
            // Initialized. Entries already PinVerified, Locked or Released are skipped, so
            // repeating the call does not send their PIN again. The first rejected PIN stops the
            // whole loop and returns false, leaving later entries Initialized.
            err_message = "";
            err_code = 0;

            try
            {
                foreach (var item in smartCardReaders)
                {
                    // Verifica il Pin SOLO se la smartcard è abilitata e se la carta è stata trovata
                    if (item.Enabled && item.isCardIn && item.Status == (int)SmartCardStatus.Initialized)
                    {
                        if (PinVerificationManually)
                        {
                            // Manual mode repeats the prompt until the card accepts a PIN or the
                            // user confirms leaving. Cancelling the input box and then answering
                            // No to the exit question goes on with whatever pinNumber holds after
                            // the dialog.
                            while (true) // loop forever
                            {
                                string pinNumber = "";
                                if (InputBoxCSharp.InputBox(ref pinNumber, "PIN:", @"Inserire il Pin per la smart card " + item.SerialNumber, new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)))) != System.Windows.Forms.DialogResult.OK)
                                {
                                    string sMessageBoxText1 = @"Vuoi davvero abbandonare?";
                                    string sCaption1 = "Esci";
                                    MessageBoxButtons btns1 = MessageBoxButtons.YesNo;
                                    MessageBoxIcon icn1 = MessageBoxIcon.Question;

                                    DialogResult rslt1 = MessageBox.Show(sMessageBoxText1, sCaption1, btns1, icn1);
                                    if (rslt1 == DialogResult.Yes)
                                    {
                                        err_message = " Smart Card: " + item.SerialNumber + ": operazione di richiesta PIN annullata dall'utente.";
                                        return false;
                                    }
                                }

                                // Only a PIN whose trimmed length is exactly 8 is accepted. A
                                // wrong length shows a warning and asks again, and the untrimmed
                                // text is what gets compared and sent afterwards.
                                if (pinNumber == "" || pinNumber.Trim().Length != 8)
                                {
                                    err_message = " Smart Card: " + item.SerialNumber + ": la lunghezza del Pin è errata (la lunghezza del PIN deve essere di 8 cifre.)";
                                    MessageBox.Show(@"Errore! " + err_message, @"Attenzione!", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                }
                                else
                                {
                                    // A PIN differing from the stored one needs confirmation, and
                                    // No restarts the prompt. After the card accepts it, the typed
                                    // PIN replaces item.Pin. Later automatic verifications, such
                                    // as in InitializeReader, then send the PIN the card accepted.
                                    if (pinNumber != item.Pin)
                                    {
                                        string sMessageBoxText1 = @" Smart Card: " + item.SerialNumber + @": il Pin inserito differisce con il valore presente nel database. Vuoi proseguire ugualmente con la verifica del PIN sulla Smart Card?";
                                        string sCaption1 = @"Prosegui";
                                        MessageBoxButtons btns1 = MessageBoxButtons.YesNo;
                                        MessageBoxIcon icn1 = MessageBoxIcon.Question;

                                        DialogResult rslt1 = MessageBox.Show(sMessageBoxText1, sCaption1, btns1, icn1);
                                        if (rslt1 != DialogResult.Yes)
                                        {
                                            continue;
                                        }
                                    }
                                    // A rejection by the card ends the whole method rather than
                                    // prompting again. The serial is prefixed to the library
                                    // message.
                                    if (!VerifyPINML(pinNumber, ref err_message, ref err_code, item.nSlot))
                                    {
                                        err_message = " Smart Card: " + item.SerialNumber + ": " + err_message;
                                        return false;
                                    }
                                    item.Status = (int)SmartCardStatus.PinVerified;
                                    if (item.Pin != pinNumber) item.Pin = pinNumber;
                                    break;
                                }
                            }
                        }
                        else
                        {
                            // Automatic mode sends the stored PIN without asking; success marks
                            // the entry PinVerified.
                            if (!VerifyPINML(item.Pin, ref err_message, ref err_code, item.nSlot))
                            {
                                err_message = " Smart Card: " + item.SerialNumber + ": " + err_message;
                                return false;
                            }
                            item.Status = (int)SmartCardStatus.PinVerified;
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return true;

        }


        // Reinizializza una carta esistente
        public bool InitializeReader(SmartCardReader smartCardReader, ref string readerMessage, ref string err_message, ref int err_code)
        {
            // Re-runs the slot lifecycle for one existing pool entry: finalize, initialize, read
            // the serial, then verify the stored PIN, ending in PinVerified with a success text in
            // readerMessage. The PIN is sent only when the serial read equals the entry's
            // SerialNumber and the entry is enabled and marked as having a card. Any earlier
            // failure returns false with readerMessage empty, and the slot may still be
            // initialized.
            err_message = "";
            err_code = 0;
            readerMessage = "";
            try
            {
                // per security reasons, we must re-initialize the device, to be sure the card is in "fresh" condition
                if (!FinalizeML(ref err_message, ref err_code, smartCardReader.nSlot)) { }

                string SN = "";
                if (Initialize(smartCardReader.nSlot, ref err_message, ref err_code))
                {
                    if (GetSNML(ref SN, ref err_message, ref err_code, smartCardReader.nSlot) && !String.IsNullOrEmpty(SN))
                    {
                        smartCardReader.Status = (int)SmartCardStatus.Initialized;
                        // The Status test always holds right after the assignment above. What
                        // actually decides is Enabled, isCardIn and the serial match; a different
                        // card in the slot returns false with the entry left Initialized.
                        if (smartCardReader.Enabled && smartCardReader.isCardIn && smartCardReader.Status == (int)SmartCardStatus.Initialized && smartCardReader.SerialNumber == SN)
                        {
                            if (!VerifyPINML(smartCardReader.Pin, ref err_message, ref err_code, smartCardReader.nSlot))
                            {
                                readerMessage = String.Format("Non e' stato possibile reinizializzare la Carta {0}: errore: {1}", SN, err_message);
                                return false;
                            }
                            smartCardReader.Status = (int)SmartCardStatus.PinVerified;
                            readerMessage = String.Format("Carta {0} reinizializzata correttamente", SN);
                        }
                        else
                            return false;
                    }
                    else
                        return false;
                }
                else
                    return false;
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return true;
        }


        // Rilascia le smartcard nel lettore: sgancio la libreria per il lettore libero, ma non torno indietro "mestando" le carte già certificate
        public bool FinalizeReadersQueue(ref string err_message, ref int err_code)
        {
            // Finalizes every pool slot and marks each entry NotInitialized whatever FinalizeML
            // reports; entries stay in the list. Because each FinalizeML resets the error pair,
            // err_message and err_code end up holding the last slot's result.
            err_message = "";
            err_code = 0;

            try
            {
                foreach (var item in smartCardReaders)
                {
                    try
                    {
                        // A failure on one slot must not stop the others being released, so each
                        // slot has its own catch.
                        FinalizeML(ref err_message, ref err_code, item.nSlot);
                        item.Status = (int)SmartCardStatus.NotInitialized;
                    }
                    catch (Exception ex)
                    {
                        // I don't care what happened...
                    }
                }
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return true;
        }


        // Restituisce il riferimento ad uno SmartCardReader dalla coda e ne imposta lo stato a "In uso"
        public bool GetReaderFromQueue(ref SmartCardReader scr, ref string err_message, ref int err_code)
        {
            // Hands out the first PinVerified entry in list order and marks it Locked, so a later
            // call picks a different card. It returns false, with scr untouched, when none is
            // free. scr is the pool's own object, so status changes made through it are seen by
            // the pool.
            err_message = "";
            err_code = 0;

            try
            {
                foreach (var item in smartCardReaders)
                {
                    if (item.Status == (int)SmartCardStatus.PinVerified)
                    {
                        item.Status = (int)SmartCardStatus.Locked;
                        scr = item;
                        return true;
                    }
                }
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return false;
        }


        // Restituisce la smartcard nella coda settando lo stato a "Inizializzata"
        public bool PutReaderInQueue(SmartCardReader scr, ref string err_message, ref int err_code)
        {
            // Finds the entry by SerialNumber, not by reference, and only a Locked entry is set
            // back to PinVerified. A card that is not Locked, or whose serial is not in the pool,
            // gives false with no change. With two entries sharing a serial, the first Locked one
            // is returned.
            err_message = "";
            err_code = 0;

            try
            {
                foreach (var item in smartCardReaders)
                {
                    if ((item.SerialNumber == scr.SerialNumber) && (item.Status == (int)SmartCardStatus.Locked))
                    {
                        item.Status = (int)SmartCardStatus.PinVerified;
                        return true;
                    }
                }
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return false;
        }


        // Restituisce in maniera "safe" una smartcard dal lettore
        public bool ReleaseReader(ref SmartCardReader scr, ref string err_message, ref int err_code)
        {
            // Releases the first PinVerified entry in list order, not a chosen card, by finalizing
            // its slot and marking it Released. If that FinalizeML fails, the loop moves on to the
            // next PinVerified entry and the failed one keeps its status. HookReader is the step
            // that brings Released entries back.
            err_message = "";
            err_code = 0;

            try
            {
                foreach (var item in smartCardReaders)
                {
                    if (item.Status == (int)SmartCardStatus.PinVerified)
                    {
                        if (FinalizeML(ref err_message, ref err_code, item.nSlot))
                        {
                            item.Status = (int)SmartCardStatus.Released;
                            scr = item;
                            // Ritorno la smartcard che ho sganciato
                            return true;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return false;
        }


        public bool HookReader(ref SmartCardReader scr, ref string err_message, ref int err_code)
        {
            // Takes the first Released entry whose InitializeReader succeeds. That call already
            // sets PinVerified, so the assignment here repeats it. The readerMessage it produces
            // is not passed out, and entries whose re-initialization fails stay Released while the
            // search continues.
            string readerMessage = "";
            err_message = "";
            err_code = 0;

            try
            {
                foreach (var item in smartCardReaders)
                {
                    if (item.Status == (int)SmartCardStatus.Released)
                    {
                        if (InitializeReader(item, ref readerMessage, ref err_message, ref err_code))
                        {
                            item.Status = (int)SmartCardStatus.PinVerified;
                            scr = item;
                            return true;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return false;
        }


        public bool ResetSmartCard(SmartCardReader scr, ref string readerMessage, ref string err_message, ref int err_code)
        {
            // Acts only on entries marked CardNotInserted; any other status returns false without
            // touching the slot. Success goes through the full InitializeReader sequence, so the
            // stored PIN is sent to the card again.
            err_message = "";
            err_code = 0;
            try
            {
                if (scr.Status == (int)SmartCardStatus.CardNotInserted)
                {
                    if (InitializeReader(scr, ref readerMessage, ref err_message, ref err_code))
                    {
                        scr.Status = (int)SmartCardStatus.PinVerified;
                        return true;
                    }
                }

            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return false;
        }

        public bool IsThereAtLeastOneCardIn(ref SmartCardReader scr, Boolean tryToReset, ref string readerMessage, ref string err_message, ref int err_code)
        {
            // Finds a usable card, optionally first repairing pool entries whose card was removed
            // or reinserted. Presence is checked through the native call each time, so the result
            // reflects the readers now rather than the cached statuses.
            string explainText = "";
            err_message = "";
            err_code = 0;
            Boolean isIn = false;
            readerMessage = "";
            try
            {

                // Repair pass, only when tryToReset is set. A CardNotInserted entry whose slot now
                // has a card is fully re-initialized. A PinVerified entry whose card is gone is
                // marked CardNotInserted, then presence is asked once more and, if the card
                // answers, it is reset at once.
                if (tryToReset)
                {
                    // Resets the old smartcard readers that weren't been freed "on exit"
                    foreach (var item in smartCardReaders)
                    {
                        if (item.Status == (int)SmartCardStatus.CardNotInserted) // if a smartcard appears removed, then we try to reset it
                        {
                            if ((isCardIn(item.nSlot, ref isIn, ref err_message, ref err_code) && isIn))
                            {
                                if (ResetSmartCard(item, ref readerMessage, ref err_message, ref err_code))
                                {
                                    // Messages from successful resets collect in explainText. The
                                    // finally block copies them to readerMessage on every exit:
                                    // success, not found, or exception.
                                    explainText += "  " + readerMessage + err_message;
                                }
                            }
                        }
                        if (item.Status == (int)SmartCardStatus.PinVerified) // only if it has been fully initialized ...
                        {
                            if ((isCardIn(item.nSlot, ref isIn, ref err_message, ref err_code) && isIn))
                                continue;

                            item.Status = (int)SmartCardStatus.CardNotInserted;
                            if ((isCardIn(item.nSlot, ref isIn, ref err_message, ref err_code) && isIn))
                            {
                                if (ResetSmartCard(item, ref readerMessage, ref err_message, ref err_code))
                                {
                                    explainText += readerMessage + err_message;
                                }
                            }
                        }
                    }
                }



                // Returns the first PinVerified entry whose slot still reports a card. Each
                // PinVerified entry found empty on the way is demoted to CardNotInserted, so a
                // later call with tryToReset can recover it. If nothing qualifies it returns false
                // and scr is left as passed in.
                foreach (var item in smartCardReaders)
                {
                    if (item.Status == (int)SmartCardStatus.PinVerified)
                    {
                        if ((isCardIn(item.nSlot, ref isIn, ref err_message, ref err_code) && isIn))
                        {
                            scr = item;
                            return true;
                        }

                        item.Status = (int)SmartCardStatus.CardNotInserted;
                    }


                }
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }
            finally
            {
                readerMessage = explainText;
            }

            return false;
        }


        /// <summary>
        /// Presence is tested on scr.nSlot. An absent card, or a failing presence call, also marks
        /// scr CardNotInserted, which ResetSmartCard and IsThereAtLeastOneCardIn later look for.
        /// </summary>
        public bool IsCardIn(SmartCardReader scr, int nSlot, ref string err_message, ref int err_code)
        {
            err_message = "";
            err_code = 0;
            Boolean isIn = false;

            try
            {
                if ((isCardIn(scr.nSlot, ref isIn, ref err_message, ref err_code) && isIn))
                {
                    return true;
                }
                scr.Status = (int)SmartCardStatus.CardNotInserted;

            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return false;
        }


        /// <summary>
        /// Indexes the pool by position. Position equals slot number only when every slot up to
        /// nSlot holds a known, enabled card, because InitReadersQueue adds entries just for those:
        /// cards matched in slots 1 and 2 sit at positions 0 and 1. An index outside the list
        /// throws ArgumentOutOfRangeException, which is reported as false with its message.
        /// </summary>
        public bool getSmartCardRef(ref SmartCardReader scr, int nSlot, ref string err_message, ref int err_code)
        {
            err_message = "";
            err_code = 0;

            try
            {
                scr = smartCardReaders[nSlot];
            }
            catch (Exception ex)
            {
                err_message = ex.Message;
                return false;
            }

            return true;
        }


        
        public bool GetLibSiaeVersion(ref string nVERSION, ref string err_message, ref int err_code)
        {
            byte[] version = new byte[4];
            int err = 0;

            try
            {
                err = LibSiaeVersion(version);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
                err_code = err;
                nVERSION = ByteArrayToString(version, ".");
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }

            return true;


        }


        // Get Cards Number
        public bool GetCardsNumber(ref string cardsInserted, ref string err_message, ref int err_code)
        {
            // The native result is rendered in base 2 with the highest set bit first: 5 gives
            // "101". A result of 0 leaves cardsInserted unchanged, which callers set to empty
            // beforehand. A negative result would produce a 32-character string of bits.
            int err = 0;
            err_message = "";
            err_code = 0;

            try
            {
                err = GetCardsNumber();
                if (err != 0)
                {
                    string binaryString = Convert.ToString(err, 2);
                    cardsInserted = binaryString;
                }
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }

            return true;

        }


        // Get Readers Number
        public bool GetReadersNumber(ref int nSlot, ref string err_message, ref int err_code)
        {
            // The native count is copied without checks; callers act on it only when it is above
            // 0.
            int readers;
            err_message = "";
            err_code = 0;
            try
            {
                readers = GetReadersNumber();
                nSlot = readers;
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }
            return true;

        }




        // Verifica se la carta è stata riconosciuta dal lettore
        public bool isCardIn(int nSlot, ref Boolean isIn, ref string err_message, ref int err_code)
        {
            // Managed overload of the import. It returns true with isIn set only when the native
            // call gives C_IS_CARD_IN. Any other value, including native error codes, becomes
            // C_CARD_IS_NOT_IN with a fixed message, and the native value is not kept.
            int card;
            err_message = "";
            err_code = 0;
            try
            {
                card = isCardIn(nSlot);
                if (card == SCLibrary.C_IS_CARD_IN)
                    isIn = true;
                else
                {
                    isIn = false;
                    err_code = SCLibrary.C_CARD_IS_NOT_IN;
                    err_message = "Carta o Lettore non presenti";

                    return false;
                }

            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }
            return true;
        }


        // Inizializza la smartcard
        public bool Initialize(int nSlot, ref string err_message, ref int err_code)
        {
            // Initializes the slot and then starts its timer, and both must succeed. If TimerStart
            // fails, the slot stays initialized while false is returned with the message prefixed
            // by "Timer Error: ". The seal methods need this to have run, since they expect a
            // repeated native Initialize on the slot to report C_ALREADY_INITIALIZED.
            int err = 0;
            err_message = "";
            err_code = 0;


            try
            {
                err = Initialize(nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);

                    return false;
                }
                err = TimerStart(nSlot);

                if (err != 0)
                {
                    err_code = err;
                    err_message = "Timer Error: " + getErrorMessage(err_code);

                    return false;
                }
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }
            return true;
        }


        // Rimuove la smartcard
        public bool Finalize(ref string err_message, ref int err_code)
        {
            // Acts on the library's implicit card; pool code uses FinalizeML with an explicit slot
            // instead.
            int err = 0;
            err_message = "";
            err_code = 0;

            try
            {
                err = Finalize();
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);

                    return false;
                }
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }
            return true;
        }


        // Rimuove la smartcard
        public bool FinalizeML(ref string err_message, ref int err_code, int nSlot)
        {
            // Releases one slot. Pool methods call it before re-initializing a slot, often
            // ignoring the result, but it resets err_message and err_code on entry either way.
            int err = 0;
            err_message = "";
            err_code = 0;

            try
            {
                err = FinalizeML(nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }
            return true;
        }


        public int StatoTimer(ref string err_message, ref int err_code)
        {
            // Passes the native timer state straight through; -1 is returned when the call throws.
            err_message = "";
            err_code = 0;
            try
            {
                return (StatoTimer());
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return (-1);
            }
        }


        public bool TimerStart(ref string err_message, ref int err_code, int nSlot)
        {
            // Starts the slot's timer on its own; Initialize already does this after a successful
            // native initialize.
            int err = 0;
            err_message = "";
            err_code = 0;

            try
            {
                err = TimerStart(nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }
            return true;

        }


        // Stop the timer
        public bool TimerStop(ref string err_message, ref int err_code, int nSlot)
        {
            // Stops the slot's timer, reporting the native result through the usual error pair.
            int err = 0;
            err_message = "";
            err_code = 0;
            try
            {
                err = TimerStop(nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }
            return true;
        }


        // Chiamata unica per "spedire" le selezioni delle carte in base ai valori - per retrocompatibilità
        public bool Select(ushort fid, ref string err_message, ref int err_code)
        {
            // Selects one file on the implicit card. Unlike InitFS, it resets the error pair
            // before calling.
            int err = 0;
            err_message = "";
            err_code = 0;
            try
            {
                err = Select(fid);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);

                    return false;
                }
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }
            return true;
        }


        // Chiamata unica per "spedire" le selezioni delle carte in base ai valori - per retrocompatibilità
        public bool SelectML(ushort fid, ref string err_message, ref int err_code, int nSlot)
        {
            // Slot-aware form of Select, used by PIN methods to reach files on a specific reader.
            int err = 0;
            err_message = "";
            err_code = 0;
            try
            {
                err = SelectML(fid, nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }

            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }
            return true;
        }


        public bool InitFS(ref string err_message, ref int err_code)
        {
            // Walks the same four-step selection path that VerifyPIN uses before presenting the
            // PIN. err holds the result of the final Select when it is tested. On success the
            // error pair is left as passed in.
            int err = 0;
            try
            {
                err = Select(0x3F00);
                err = Select(0x0000);
                err = Select(0x1112);
                err = Select(0x1000);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }
            return true;
        }


        public bool InitFSML(ref string err_message, ref int err_code, int nSlot)
        {
            // Slot-aware form of InitFS, selecting the same four files in the same order on nSlot.
            int err = 0;
            try
            {
                err = SelectML(0x3F00, nSlot);
                err = SelectML(0x0000, nSlot);
                err = SelectML(0x1112, nSlot);
                err = SelectML(0x1000, nSlot);

                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }
            return true;
        }

        // Serve per leggere TUTTI i record contenuti sulla smartcard
        public bool ReadRecords(ref Hashtable hRecords, ref string records, ref string err_message, ref int err_code)
        {
            // Reads records 1 to 15 of the record file reached by the four-step path. Each
            // record's bytes are decoded as ASCII with NUL padding trimmed, then stored three
            // ways: in smartCardRecords (rebuilt on every call), in the caller's hRecords keyed by
            // record number, and as a line "Record n. i ->> text" appended to records. The first
            // failing record stops the loop, keeping earlier entries. hRecords must be non-null
            // and free of keys 1 to 15, or Add throws and the method returns false with -1.
            int err = 0;
            byte[] pData;
            int dim = 0;
            // Clear tutti i records
            smartCardRecords = new Hashtable();
            try
            {
                err = Select(0x3F00);
                err = Select(0x0000);
                err = Select(0x1111);
                err = Select(0xEFFF);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
                // The bound is exclusive, so exactly 15 records are read: i runs 1..15.
                for (int i = 1; i < 16; i++)
                {
                    dim = 0;
                    // Size query first, with dim at 0 and a null buffer. Only the data read's
                    // result is checked, and a record of size 0 yields an empty string.
                    err = ReadRecord(i, null, ref dim);
                    pData = new byte[dim];
                    err = ReadRecord(i, pData, ref dim);
                    if (err != 0)
                    {
                        err_code = err;
                        err_message = getErrorMessage(err_code);
                        return false;
                    }
                    Encoding ascii = Encoding.ASCII;
                    string record = ascii.GetString(pData).Trim('\0');
                    smartCardRecords.Add(i, record);
                    hRecords.Add(i, record);
                    records += "Record n. " + i + " ->> " + record + "\r\n";
                }
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }
            return true;
        }


        // Serve per leggere un singolo record contenuto sulla smartcard
        public bool ReadRecord(int nRecord, ref string record, ref string err_message, ref int err_code)
        {
            // Same selection path and size-then-data read as ReadRecords, for a single record
            // number. record is assigned only on success.
            int err = 0;
            byte[] pData;
            int dim = 0;
            try
            {
                err = Select(0x3F00);
                err = Select(0x0000);
                err = Select(0x1111);
                err = Select(0xEFFF);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
                dim = 0;
                err = ReadRecord(nRecord, null, ref dim);
                pData = new byte[dim];
                err = ReadRecord(nRecord, pData, ref dim);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
                Encoding ascii = Encoding.ASCII;
                string r = ascii.GetString(pData).Trim('\0');
                record = r;
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }
            return true;
        }


        public bool GetSN(ref string SN, ref string err_message, ref int err_code)
        {
            // The serial arrives as 8 ASCII bytes; trailing NULs are trimmed, so "AB12" followed
            // by four zero bytes comes out as "AB12".
            byte[] serial = new byte[8];
            int err = 0;

            try
            {
                err = GetSN(serial);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
                Encoding ascii = Encoding.ASCII;
                SN = ascii.GetString(serial).Trim('\0');
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }

            return true;

        }


        /// <summary>
        /// Slot-aware serial read. InitReadersQueue and InitializeReader treat an empty result as
        /// failure even when this returns true.
        /// </summary>
        public bool GetSNML(ref string SN, ref string err_message, ref int err_code, int nSlot)
        {
            byte[] serial = new byte[8];
            int err = 0;

            try
            {
                err = GetSNML(serial, nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
                Encoding ascii = Encoding.ASCII;
                SN = ascii.GetString(serial).Trim('\0');
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }

            return true;

        }


        public bool ReadBalance(ref uint Balance, ref string err_message, ref int err_code)
        {
            // Unlike most wrappers, an exception here returns false without setting err_message or
            // err_code.
            int err = 0;

            try
            {
                err = ReadBalance(out Balance);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
            }
            catch (Exception ex)
            {
                return false;
            }

            return true;

        }


        // Legge il Credito rimanente rimanente
        public bool ReadBalanceML(ref uint Balance, ref string err_message, ref int err_code, int nSlot)
        {
            // Slot-aware balance read; exceptions are handled the same way as in ReadBalance, with
            // the error pair left unset.
            int err = 0;

            try
            {
                err = ReadBalanceML(out Balance, nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
            }
            catch (Exception ex)
            {
                return false;
            }

            return true;

        }


        // Legge il contatore
        public bool ReadCounter(ref uint Counter, ref string err_message, ref int err_code)
        {
            // Reads the counter from the implicit card; the native out value goes straight into
            // Counter.
            int err = 0;

            try
            {
                err = ReadCounter(out Counter);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }

            return true;

        }


        // Legge il contatore
        public bool ReadCounterML(ref uint Counter, ref string err_message, ref int err_code, int nSlot)
        {
            // Slot-aware counter read with the usual native-code and exception reporting.
            int err = 0;

            try
            {
                err = ReadCounterML(out Counter, nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }

            return true;

        }


        // Verifica il numero di Pin
        public bool VerifyPIN(string sPin, ref string err_message, ref int err_code)
        {
            // A trailing NUL is appended before encoding, so an 8-digit PIN becomes the 9 bytes
            // the import declares. The four-step path is selected first and PIN reference 1 is
            // verified; a card result equal to C_WRONG_PIN maps to "Pin Errato".
            byte[] pin = Encoding.ASCII.GetBytes(sPin + "\0");
            int err = 0;


            try
            {
                err = Select(0x3F00);
                err = Select(0x0000);
                err = Select(0x1112);
                err = Select(0x1000);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
                err = VerifyPIN(1, pin);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }

            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }

            return true;

        }


        /// <summary>
        /// Slot-aware PIN check that every pool method relies on to reach PinVerified. It uses the
        /// same selection path and PIN reference 1 on nSlot.
        /// </summary>
        public bool VerifyPINML(string sPin, ref string err_message, ref int err_code, int nSlot)
        {
            byte[] pin = Encoding.ASCII.GetBytes(sPin + "\0");
            int err = 0;


            try
            {
                err = SelectML(0x3F00, nSlot);
                err = SelectML(0x0000, nSlot);
                err = SelectML(0x1112, nSlot);
                err = SelectML(0x1000, nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
                err = VerifyPINML(1, pin, nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }

            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }

            return true;

        }


        // Cambia il Pin della Smart Card
        public bool ChangePIN(string oldPin, string newPin, ref string err_message, ref int err_code)
        {
            // Changes PIN reference 1 without a prior Select, on whatever file the card currently
            // has selected. Both PINs get a trailing NUL like in VerifyPIN.
            byte[] pin = Encoding.ASCII.GetBytes(oldPin + "\0");
            byte[] newpin = Encoding.ASCII.GetBytes(newPin + "\0");
            int err = 0;

            try
            {
                err = ChangePIN(1, pin, newpin);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }
            
            return true;

        }


        // Cambia il Pin della Smart Card
        public bool ChangePINML(string oldPin, string newPin, ref string err_message, ref int err_code, int nSlot)
        {
            // Unlike ChangePIN, one file is selected on nSlot first, and a failed selection stops
            // before the change is attempted.
            byte[] pin = Encoding.ASCII.GetBytes(oldPin + "\0");
            byte[] newpin = Encoding.ASCII.GetBytes(newPin + "\0");
            int err = 0;

            try
            {
                err = SelectML(0x0000, nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
                err = ChangePINML(1, pin, newpin, nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }

            return true;

        }


        // Sblocca il Pin della Smart Card
        public bool UnblockPIN(string Puk, string newPin, ref string err_message, ref int err_code)
        {
            // Unblocks PIN reference 1 with the PUK and sets the new PIN; both strings are
            // NUL-terminated before encoding, and no file is selected first.
            byte[] puk = Encoding.ASCII.GetBytes(Puk + "\0");
            byte[] newpin = Encoding.ASCII.GetBytes(newPin + "\0");

            int err = 0;
            try
            {
                err = UnblockPIN(1, puk, newpin);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }
            return true;

        }


        // Sblocca il Pin della Smart Card
        public bool UnblockPINML(string Puk, string newPin, ref string err_message, ref int err_code, int nSlot)
        {
            // Slot-aware unblock; like ChangePINML, it selects one file on nSlot before sending
            // PUK and new PIN.
            byte[] puk = Encoding.ASCII.GetBytes(Puk + "\0");
            byte[] newpin = Encoding.ASCII.GetBytes(newPin + "\0");

            int err = 0;
            try
            {
                err = SelectML(0x0000, nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }

                err = UnblockPINML(1, puk, newpin, nSlot);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }
            return true;

        }


        // Dynamic version
        public bool ComputeSigillo(DateTime DataOra, uint Prezzo, ref string Sigillo, ref uint Counter, ref string err_message, ref int err_code)
        {
            // Computes a seal with the card in slot 0 only. The date is sent as the 8 ASCII
            // characters of "MMddHHmm", so 15 March 14:05 gives "03151405". The serial is read
            // from the card. The card must then answer present, and a repeated native Initialize
            // must report C_ALREADY_INITIALIZED; otherwise C_NO_CARD or C_NOT_INITIALIZED is
            // reported. For a slot not set up yet, that check itself initializes it and the call
            // still fails, without the timer Initialize(int, ref, ref) would start.
            byte[] temp = new byte[8];
            byte[] serial = new byte[8];
            byte[] mac = new byte[8];
            int nSlot = 0;

            // Prendo lo smartcard serial number dalla scheda
            temp = Encoding.ASCII.GetBytes(DataOra.ToString("MMddHHmm"));
            int err = 0;

            try
            {
                err = GetSN(serial);
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }

                if (isCardIn(nSlot) == SCLibrary.C_IS_CARD_IN && Initialize(nSlot) == SCLibrary.C_ALREADY_INITIALIZED)
                    err = ComputeSigillo(temp, Prezzo, serial, mac, out Counter);
                else
                {
                    // The else branch repeats both native calls to choose the code. Absence is
                    // checked first, so a missing card reports C_NO_CARD even if the slot is also
                    // uninitialized.
                    if (isCardIn(nSlot) != SCLibrary.C_IS_CARD_IN) err_code = SCLibrary.C_NO_CARD;
                    else if (Initialize(nSlot) != SCLibrary.C_ALREADY_INITIALIZED) err_code = SCLibrary.C_NOT_INITIALIZED;
                    err_message = getErrorMessage(err_code);
                    return false;

                }
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
                // The 8-byte mac becomes colon-separated uppercase hex, for example
                // "1A:2B:3C:4D:5E:6F:70:81"; Counter already holds the native counter value.
                Sigillo = ByteArrayToString(mac, ":");
            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }

            return true;

        }


        // Dynamic version
        public bool ComputeSigillo(DateTime DataOra, uint Prezzo, ref string Sigillo, ref uint Counter, string SerialNumber, ref string err_message, ref int err_code)
        {
            // Same slot-0 preconditions as the overload above. The serial sent is a fixed ASCII
            // string rather than one read from the card, the fast native routine computes the
            // seal, and Sigillo is hex without separators: 16 characters for 8 bytes.
            byte[] temp = new byte[8];
            byte[] serial = new byte[8];
            byte[] mac = new byte[8];
            int nSlot = 0;

            // Prendo lo smartcard serial number dalla scheda
            temp = Encoding.ASCII.GetBytes(DataOra.ToString("MMddHHmm"));
            int err = 0;

            try
            {
                serial = Encoding.ASCII.GetBytes("A0108703");


                if (isCardIn(nSlot) == SCLibrary.C_IS_CARD_IN && Initialize(nSlot) == SCLibrary.C_ALREADY_INITIALIZED)
                {
                    // The stopwatch value stays local to this block and is not reported.
                    var sw = System.Diagnostics.Stopwatch.StartNew();
                    err = ComputeSigilloFast(temp, Prezzo, serial, mac, out Counter);
                    sw.Stop();
                    var elapsedMs = sw.ElapsedMilliseconds;
                }
                else
                {
                    if (isCardIn(nSlot) != SCLibrary.C_IS_CARD_IN) err_code = SCLibrary.C_NO_CARD;
                    else if (Initialize(nSlot) != SCLibrary.C_ALREADY_INITIALIZED) err_code = SCLibrary.C_NOT_INITIALIZED;
                    err_message = getErrorMessage(err_code);
                    return false;

                }
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
                Sigillo = ByteArrayToString(mac, "");
                SerialNumber = Encoding.Default.GetString(serial);

            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }

            return true;

        }


        // Dynamic version
        public bool ComputeSigilloFast(DateTime DataOra, uint Prezzo, ref string Sigillo, ref uint Counter, string SerialNumber, ref string err_message, ref int err_code)
        {
            // Same flow as the ComputeSigillo overload with a serial argument, with its own fixed
            // serial string and no timing. Sigillo is again undelimited hex.
            byte[] temp = new byte[8];
            byte[] serial = new byte[8];
            byte[] mac = new byte[8];
            int nSlot = 0;

            // Prendo lo smartcard serial number dalla scheda
            temp = Encoding.ASCII.GetBytes(DataOra.ToString("MMddHHmm"));
            int err = 0;

            try
            {
                serial = Encoding.ASCII.GetBytes("A0139319");

                if (isCardIn(nSlot) == SCLibrary.C_IS_CARD_IN && Initialize(nSlot) == SCLibrary.C_ALREADY_INITIALIZED)
                {
                    err = ComputeSigilloFast(temp, Prezzo, serial, mac, out Counter);
                }
                else
                {
                    if (isCardIn(nSlot) != SCLibrary.C_IS_CARD_IN) err_code = SCLibrary.C_NO_CARD;
                    else if (Initialize(nSlot) != SCLibrary.C_ALREADY_INITIALIZED) err_code = SCLibrary.C_NOT_INITIALIZED;
                    err_message = getErrorMessage(err_code);
                    return false;

                }
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
                Sigillo = ByteArrayToString(mac, "");
                SerialNumber = Encoding.Default.GetString(serial);

            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }

            return true;


        }




        // Dynamic version
        public bool ComputeSigilloFastML(DateTime DataOra, uint Prezzo, ref string Sigillo, ref uint Counter, string SerialNumber, ref string err_message, ref int err_code, int nSlot)
        {
            // Slot-aware seal. The caller's serial is encoded as ASCII and sent with the date and
            // price to the slot's fast seal routine. The presence and C_ALREADY_INITIALIZED checks
            // run on nSlot, so InitReadersQueue, InitializeReader or Initialize must have set up
            // that slot. A null SerialNumber throws in GetBytes and is reported with -1; the
            // import declares 8 serial bytes.
            byte[] temp = new byte[8];
            byte[] serial = new byte[8];
            byte[] mac = new byte[8];

            // Prendo lo smartcard serial number dalla scheda
            temp = Encoding.ASCII.GetBytes(DataOra.ToString("MMddHHmm"));
            int err = 0;

            try
            {
                serial = Encoding.ASCII.GetBytes(SerialNumber);

                if (isCardIn(nSlot) == SCLibrary.C_IS_CARD_IN && Initialize(nSlot) == SCLibrary.C_ALREADY_INITIALIZED)
                {
                    err = ComputeSigilloFastML(temp, Prezzo, serial, mac, out Counter, nSlot);
                }
                else
                {
                    if (isCardIn(nSlot) != SCLibrary.C_IS_CARD_IN) err_code = SCLibrary.C_NO_CARD;
                    else if (Initialize(nSlot) != SCLibrary.C_ALREADY_INITIALIZED) err_code = SCLibrary.C_NOT_INITIALIZED;
                    err_message = getErrorMessage(err_code);
                    return false;

                }
                if (err != 0)
                {
                    err_code = err;
                    err_message = getErrorMessage(err_code);
                    return false;
                }
                // Sigillo is the 8 mac bytes as 16 uppercase hex characters with no separators.
                Sigillo = ByteArrayToString(mac, "");
                SerialNumber = Encoding.Default.GetString(serial);

            }
            catch (Exception ex)
            {
                setExceptionMessage(ex, ref err_message, ref err_code);
                return false;
            }

            return true;

        }


        // Serve per rilevare gli errori dalle librerie
        private string getErrorMessage(int cod)
        {
            // Unlisted values, including the negative codes set by the signing methods, yield
            // "Errore sconosciuto" plus the number: -999 gives "Errore sconosciuto -999". Native
            // results that match no named constant are shown the same way in decimal.
            string result;
            switch (cod)
            {

                case C_OK:
                    result = "OK";
                    break;

                case C_CONTEXT_ERROR:
                    result = "Context Error";
                    break;

                case C_NOT_INITIALIZED:
                    result = "Not Initialized";
                    break;

                case C_ALREADY_INITIALIZED:
                    result = "Already Initialized";
                    break;

                case C_NO_CARD:
                    result = "No Card";
                    break;

                case C_UNKNOWN_CARD:
                    result = "Unknown Card";
                    break;

                case C_WRONG_LENGTH:
                    result = "Wrong Length";
                    break;

                case C_WRONG_TYPE:
                    result = "Wrong Type";
                    break;

                case C_NOT_AUTHORIZED:
                    result = "Not Authorized";
                    break;

                case C_PIN_BLOCKED:
                    result = "Pin Blocked";
                    break;

                case C_WRONG_DATA:
                    result = "Wrong Data";
                    break;

                case C_FILE_NOT_FOUND:
                    result = "File Not Found";
                    break;

                case C_RECORD_NOT_FOUND:
                    result = "Record Not Found";
                    break;

                case C_WRONG_LEN:
                    result = "Wrong Len";
                    break;

                case C_UNKNOWN_OBJECT:
                    result = "Unknown Object";
                    break;

                case C_ALREADY_EXISTS:
                    result = "Already Exist";
                    break;

                case C_GENERIC_ERROR:
                    result = "Errore Generico";
                    break;

                case C_WRONG_PIN:
                    result = "Pin Errato";
                    break;


                default:
                    result = "Errore sconosciuto " + cod.ToString();
                    break;
            }

            return result;
        }


        /// <summary>
        /// Every managed exception caught by the card wrappers becomes err_code -1 with the
        /// exception text. This keeps it apart from native results and from the -99, -999 and -1000
        /// codes used by the signing and certificate methods.
        /// </summary>
        private void setExceptionMessage(Exception e, ref string err_message, ref int err_code)
        {
            err_code = -1;
            err_message = e.Message;
        }


        /// <summary>
        /// BitConverter gives uppercase hex pairs joined by '-'. Replacing the dash lets callers
        /// choose ":" for "0A:FF", "" for "0AFF" or "." for version strings. A null array throws
        /// ArgumentNullException.
        /// </summary>
        public static string ByteArrayToString(byte[] ba, string format)
        {
            return BitConverter.ToString(ba).Replace("-", format);

        }


    }
}
