/*
 * Declares P/Invoke bindings to the Windows smart-card API in WinSCard.dll, together with the
 * constants and structures those calls take: scopes, share modes, dispositions, protocols, reader
 * states, attribute IDs and error codes. String parameters go through the A-suffixed (ANSI) entry
 * points, and every handle is carried as int. BytArray is the common byte buffer, fixed by its
 * marshaling attribute at 601 inline bytes. GetStruct_BytArray and GetStruct_SCARD_READERSTATE
 * hand out instances whose arrays are already allocated at that size.
 */
using System.Runtime.InteropServices;

namespace PCSCWinScard

{

    public static class clsPCSCWinScard_dll
    {

        #region "Private Constant"

        public const int MINTIMEOUT = 0;

        public const int MAX_READERS = 8;



        /// <summary>
        /// Attribute classes: an attribute ID carries its class number in its upper 16 bits, as
        /// VENDOR_NAME and ATR_STRING below show.
        /// </summary>
        public const int SCARD_CLASS_VENDOR_INFO = 1;

        public const int SCARD_CLASS_COMMUNICATIONS = 2;

        public const int SCARD_CLASS_PROTOCOL = 3;

        public const int SCARD_CLASS_POWER_MGMT = 4;

        public const int SCARD_CLASS_SECURITY = 5;

        public const int SCARD_CLASS_MECHANICAL = 6;

        public const int SCARD_CLASS_VENDOR_DEFINED = 7;

        public const int SCARD_CLASS_IFD_PROTOCOL = 8;

        public const int SCARD_CLASS_ICC_STATE = 9;

        public const int SCARD_CLASS_SYSTEM = 0x7fff;



        /// <summary>
        /// 1 &lt;&lt; 16 is 0x10000; OR with 0x0100 gives 0x10100, which is 65792.
        /// </summary>
        public const int SCARD_ATTR_VENDOR_NAME = (SCARD_CLASS_VENDOR_INFO << 16) | 0x0100;

        /// <summary>
        /// From here on the IDs are written as decimal literals instead of being built from a
        /// class. They go unchanged as dwAttrId to SCardGetAttrib or SCardSetAttrib.
        /// </summary>
        public const int SCARD_ATTR_VENDOR_IFD_TYPE = 275;

        public const int SCARD_ATTR_VENDOR_IFD_VERSION = 274;

        public const int SCARD_ATTR_VENDOR_IFD_SERIAL_NO = 275;

        public const int SCARD_ATTR_CHANNEL_ID = 308;



        public const int SCARD_ATTR_ASYNC_PROTOCOL_TYPES = 310;

        public const int SCARD_ATTR_DEFAULT_CLK = 311;

        public const int SCARD_ATTR_MAX_CLK = 310;

        public const int SCARD_ATTR_DEFAULT_DATA_RATE = 311;

        public const int SCARD_ATTR_MAX_DATA_RATE = 310;

        public const int SCARD_ATTR_MAX_IFSD = 311;

        public const int SCARD_ATTR_SYNC_PROTOCOL_TYPES = 310;



        public const int SCARD_ATTR_POWER_MGMT_SUPPORT = 377;



        public const int SCARD_ATTR_USER_TO_CARD_AUTH_DEVICE = 346;

        public const int SCARD_ATTR_USER_AUTH_INPUT_DEVICE = 346;



        public const int SCARD_ATTR_CHARACTERISTICS = 380;



        public const int SCARD_ATTR_CURRENT_PROTOCOL_TYPE = 657;

        public const int SCARD_ATTR_CURRENT_CLK = 658;

        public const int SCARD_ATTR_CURRENT_F = 659;

        public const int SCARD_ATTR_CURRENT_D = 660;

        public const int SCARD_ATTR_CURRENT_N = 661;

        public const int SCARD_ATTR_CURRENT_W = 662;

        public const int SCARD_ATTR_CURRENT_IFSC = 663;

        public const int SCARD_ATTR_CURRENT_IFSD = 664;

        public const int SCARD_ATTR_CURRENT_BWT = 665;

        public const int SCARD_ATTR_CURRENT_CWT = 666;

        public const int SCARD_ATTR_CURRENT_EBC_ENCODING = 667;

        public const int SCARD_ATTR_EXTENDED_BWT = 668;



        public const int SCARD_ATTR_ICC_PRESENCE = 930;

        public const int SCARD_ATTR_ICC_INTERFACE_STATUS = 931;

        public const int SCARD_ATTR_CURRENT_IO_STATE = 930;

        /// <summary>
        /// 9 &lt;&lt; 16 is 0x90000; OR with 0x0303 gives 0x90303, which is 590595. This is the
        /// attribute that returns the card's ATR.
        /// </summary>
        public const int SCARD_ATTR_ATR_STRING = (SCARD_CLASS_ICC_STATE << 16) | 0x0303;

        public const int SCARD_ATTR_ICC_TYPE_PER_ATR = 934;



        public const int SCARD_ATTR_ESC_RESET = 41086;

        public const int SCARD_ATTR_ESC_CANCEL = 41087;

        public const int SCARD_ATTR_ESC_AUTHREQUEST = 41087;

        public const int SCARD_ATTR_MAXINPUT = 41087;



        public const int SCARD_ATTR_DEVICE_UNIT = 589807;

        public const int SCARD_ATTR_DEVICE_IN_USE = 589806;

        public const int SCARD_ATTR_DEVICE_FRIENDLY_NAME_A = 589807;

        public const int SCARD_ATTR_DEVICE_SYSTEM_NAME_A = 589806;

        public const int SCARD_ATTR_DEVICE_FRIENDLY_NAME_W = 589807;

        public const int SCARD_ATTR_DEVICE_SYSTEM_NAME_W = 589806;

        public const int SCARD_ATTR_SUPRESS_T1_IFS_REQUEST = 589807;

        public const int SCARD_ATTR_DEVICE_FRIENDLY_NAME = 589807;

        public const int SCARD_ATTR_DEVICE_SYSTEM_NAME = 589806;



        /// <summary>
        /// Passed as dwScope to SCardEstablishContext, which fills phContext with the context
        /// handle later given to SCardConnect, SCardListReaders and SCardGetStatusChange.
        /// </summary>
        public const int SCARD_SCOPE_USER = 0;

        public const int SCARD_SCOPE_TERMINAL = 1;

        public const int SCARD_SCOPE_SYSTEM = 2;



        /// <summary>
        /// Every WinSCard function returns 0 on success. CardInserted compares against a literal 0
        /// rather than this name.
        /// </summary>
        public const int SCARD_S_SUCCESS = 0;

        /// <summary>
        /// Largest possible ATR. BytArray's 601-byte buffer is much larger, so any ATR fits in it.
        /// </summary>
        public const int SCARD_ATR_LENGTH = 33;



        /// <summary>
        /// Flags for dwCurrenState and dwEventState in SCARD_READERSTATE. Apart from UNAWARE (0),
        /// each is its own bit, so flags combine with |, for example PRESENT | INUSE = 0x0120, and
        /// are tested with &amp;.
        /// </summary>
        public const int SCARD_STATE_UNAWARE = 0x0000;

        public const int SCARD_STATE_IGNORE = 0x0001;

        public const int SCARD_STATE_CHANGED = 0x0002;

        public const int SCARD_STATE_UNKNOWN = 0x0004;

        public const int SCARD_STATE_UNAVAILABLE = 0x0008; /* Status unavailable. */

        public const int SCARD_STATE_EMPTY = 0x0010;

        public const int SCARD_STATE_PRESENT = 0x0020;

        public const int SCARD_STATE_ATRMATCH = 0x0040;

        public const int SCARD_STATE_EXCLUSIVE = 0x0080;

        public const int SCARD_STATE_INUSE = 0x0100;

        public const int SCARD_STATE_MUTE = 0x0200;

        public const int SCARD_STATE_UNPOWERED = 0x0400;



        /// <summary>
        /// Values for dwShareMode in SCardConnect. clsPCSCWinScard.SCardConnect always passes
        /// EXCLUSIVE.
        /// </summary>
        public const int SCARD_SHARE_EXCLUSIVE = 1;

        public const int SCARD_SHARE_SHARED = 2;

        public const int SCARD_SHARE_DIRECT = 3;



        /// <summary>
        /// Dispositions for SCardDisconnect and SCardEndTransaction. They say what happens to the
        /// card afterwards, from leaving it as it is (0) to ejecting it (3).
        /// </summary>
        public const int SCARD_LEAVE_CARD = 0;

        public const int SCARD_RESET_CARD = 1;

        public const int SCARD_UNPOWER_CARD = 2;

        public const int SCARD_EJECT_CARD = 3;



        /// <summary>
        /// These codes have bit 31 set, which puts them above int.MaxValue, so they are declared
        /// uint. The imports below return int, where the same bits read as negative: 0x80100001
        /// comes back as -2146435071.
        /// </summary>
        public const uint SCARD_F_INTERNAL_ERROR = 0x80100001;



        public const uint SCARD_E_CANCELLED = 0x80100002;



        public const uint SCARD_E_INVALID_HANDLE = 0x80100003;



        public const uint SCARD_E_INVALID_PARAMETER = 0x80100004;



        public const uint SCARD_E_INVALID_TARGET = 0x80100005;



        public const uint SCARD_E_NO_MEMORY = 0x80100006;



        public const uint SCARD_F_WAITED_TOO_LONG = 0x80100007;



        public const uint SCARD_E_INSUFFICIENT_BUFFER = 0x80100008;



        public const uint SCARD_E_UNKNOWN_READER = 0x80100009;



        public const uint SCARD_E_TIMEOUT = 0x8010000a;



        public const uint SCARD_E_SHARING_VIOLATION = 0x8010000b;



        public const uint SCARD_E_NO_SMARTCARD = 0x8010000c;



        public const uint SCARD_E_UNKNOWN_CARD = 0x8010000d;



        public const uint SCARD_E_CANT_DISPOSE = 0x8010000e;



        public const uint SCARD_E_PROTO_MISMATCH = 0x8010000f;



        public const uint SCARD_E_NOT_READY = 0x80100010;



        public const uint SCARD_E_INVALID_VALUE = 0x80100011;



        public const uint SCARD_E_SYSTEM_CANCELLED = 0x80100012;



        public const uint SCARD_F_COMM_ERROR = 0x80100013;



        public const uint SCARD_F_UNKNOWN_ERROR = 0x80100014;



        public const uint SCARD_E_INVALID_ATR = 0x80100015;



        public const uint SCARD_E_NOT_TRANSACTED = 0x80100016;



        public const uint SCARD_E_READER_UNAVAILABLE = 0x80100017;



        public const uint SCARD_P_SHUTDOWN = 0x80100018;



        public const uint SCARD_E_PCI_TOO_SMALL = 0x80100019;



        public const uint SCARD_E_READER_UNSUPPORTED = 0x8010001a;



        public const uint SCARD_E_DUPLICATE_READER = 0x8010001b;



        public const uint SCARD_E_CARD_UNSUPPORTED = 0x8010001c;



        public const uint SCARD_E_NO_SERVICE = 0x8010001d;



        public const uint SCARD_E_SERVICE_STOPPED = 0x8010001e;



        public const uint SCARD_W_UNSUPPORTED_CARD = 0x80100065;



        public const uint SCARD_W_UNRESPONSIVE_CARD = 0x80100066;



        public const uint SCARD_W_UNPOWERED_CARD = 0x80100067;



        public const uint SCARD_W_RESET_CARD = 0x80100068;



        public const uint SCARD_W_REMOVED_CARD = 0x80100069;





        /// <summary>
        /// Protocol bit flags used for dwPrefProtocol and for the protocol returned. T0 | T1 = 3
        /// lets the driver pick either one, and that is the value SCardConnect and CardInserted
        /// pass.
        /// </summary>
        public const int SCARD_PROTOCOL_UNDEFINED = 0x0000;

        /// <summary>
        /// T0
        /// </summary>

        public const int SCARD_PROTOCOL_T0 = 0x0001;
        /// <summary>
        /// T1
        /// </summary>

        public const int SCARD_PROTOCOL_T1 = 0x0002;



        public const int SCARD_PROTOCOL_RAW = 0x00010000;

        /// <summary>
        /// T0 or T1
        /// </summary>

        public const uint SCARD_PROTOCOL_DEFAULT = 0x80000000;







        /// <summary>
        /// Values of SCardStatus's State out-parameter. They run in sequence from 0 to 6 and are
        /// not flags, so CardInserted matches them by equality in a switch.
        /// </summary>
        public const int SCARD_UNKNOWN = 0;

        public const int SCARD_ABSENT = 1;

        public const int SCARD_PRESENT = 2;

        public const int SCARD_SWALLOWED = 3;

        public const int SCARD_POWERED = 4;

        public const int SCARD_NEGOTIABLE = 5;

        public const int SCARD_SPECIFIC = 6;

        #endregion

        #region "Structure"



        /// <summary>
        /// Holds the five header bytes of an ISO 7816 command (class, instruction, P1, P2, P3) plus
        /// its data. SCardTransmit takes BytArray buffers, so a command must be copied into a
        /// BytArray before it is sent.
        /// </summary>
        public struct APDURec

        {

            public byte bCLA;

            public byte bINS;

            public byte bP1;

            public byte bP2;

            public byte bP3;

            public byte[] Data;

            public bool IsSend;

        }



        /// <summary>
        /// One buffer type serves ATRs, transmit send and receive data, and attribute values. A
        /// length argument next to it in each call says how many bytes count.
        /// </summary>
        public struct BytArray

        {

            /// <summary>
            /// ByValArray with SizeConst 601 marshals the array inline as exactly 601 bytes.
            /// GetStruct_BytArray allocates an array of that same length.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 601)]
            public byte[] byBytes;

        }



        /// <summary>
        /// Both fields are private, so code outside the struct cannot set the protocol or the
        /// length.
        /// </summary>
        public struct SCARD_IO_REQUEST

        {

            private int dwProtocol;

            private int cbPciLength;

        }



        /// <summary>
        /// Entry for SCardGetStatusChange. szReader names the reader, dwCurrenState holds the state
        /// the caller last saw and dwEventState receives the new one, both as SCARD_STATE_* flags.
        /// lAtrLen and rgbAtr return the card's ATR.
        /// </summary>
        public struct SCARD_READERSTATE

        {

            public string szReader;

            public string pvUserData;

            public int dwCurrenState;

            public int dwEventState;

            public int lAtrLen;

            /// <summary>
            /// Embedded inline as 601 bytes, so its array must exist before the struct is
            /// marshaled. GetStruct_SCARD_READERSTATE allocates it.
            /// </summary>
            public BytArray rgbAtr;

        }

        #endregion



        //Establishes a new Context for communication with the Smart Card Resource Maanger.

        #region Api Declaration

        [DllImport("WinScard.dll", EntryPoint = "SCardEstablishContext")]
        public static extern int SCardEstablishContext(int dwScope, int pvReserved1, int pvReserved2, ref int phContext);





        /// <summary>
        /// Releases a context obtained from SCardEstablishContext.
        /// </summary>
        [DllImport("WinScard.dll", EntryPoint = "SCardReleaseContext")]
        public static extern int SCardReleaseContext(int hContext);





        /// <summary>
        /// The A entry point takes szReaderName as an ANSI string. hCard receives the card handle,
        /// and ActiveProtocol receives the protocol actually picked from dwPrefProtocol.
        /// </summary>
        [DllImport("WinScard.dll", EntryPoint = "SCardConnectA")]
        public static extern int SCardConnect(int hContext, string szReaderName, int dwShareMode, int dwPrefProtocol, ref int hCard, ref int ActiveProtocol);





        [DllImport("WinScard.dll", EntryPoint = "SCardDisconnect")]
        public static extern int SCardDisconnect(int hCard, int Disposistion);



        /// <summary>
        /// BeginTransaction and EndTransaction bracket a run of commands so that no other context
        /// reaches the card in between. EndTransaction takes a SCARD_*_CARD disposition.
        /// </summary>
        [DllImport("WinScard.dll", EntryPoint = "SCardBeginTransaction")]
        public static extern int SCardBeginTransaction(int hCard);



        [DllImport("WinScard.dll", EntryPoint = "SCardEndTransaction")]
        public static extern int SCardEndTransaction(int hCard, int Disposition);



        [DllImport("WinScard.dll", EntryPoint = "SCardState")]
        public static extern int SCardState(int hCard, ref int State, ref int Protocol, ref byte ATR, ref int ATRLen);





        //Obtains the current status of a smart card reader.

        [DllImport("WinScard.dll", EntryPoint = "SCardStatusA")]
        public static extern int SCardStatus(int hCard, string szReaderName, ref int pcchReaderLen, ref int State, ref int Protocol, ref BytArray ATR, ref int ATRLen);





        //Directly passes unalterred data to the card.

        [DllImport("WinScard.dll", EntryPoint = "SCardTransmit")]
        public static extern int SCardTransmit(int hCard, int pioSendRequest, ref BytArray SendBuff, int SendBuffLen, int pioRecvRequest, ref BytArray RecvBuff, ref int RecvBuffLen);





        //Retrieves the list of smart card readers that are currently present on the Context connection.
        //The names come back in the caller's preallocated string, each ended by a NUL.

        [DllImport("WinScard.dll", EntryPoint = "SCardListReadersA")]
        public static extern int SCardListReaders(int hContext, string mzGroup, [MarshalAs(UnmanagedType.VBByRefStr)] ref string ReaderList, out int pcchReaders);





        //Cancels all outstanding transactions and attempts on the Context Handle.

        [DllImport("WinScard.dll", EntryPoint = "SCardCancel")]
        public static extern int SCardCancel(int hContext);





        //Sets an attribute to card reader.

        [DllImport("WinScard.dll", EntryPoint = "SCardSetAttrib")]
        public static extern int SCardSetAttrib(int hCard, int dwAttrId, ref BytArray pbAttr, int lAttrLen);





        //Blocks execution until the current availability of the cards in a specified set changes.

        [DllImport("WinScard.dll", EntryPoint = "SCardGetStatusChangeA")]
        public static extern int SCardGetStatusChange(int hContext, int dwTimeOut, ref SCARD_READERSTATE rgReaderStates, int cReaders);





        //Sends a direct control command to the smart card reader.

        [DllImport("WinScard.dll", EntryPoint = "SCardControl")]
        public static extern int SCardControl(int hCard, int dwControlCode, int lpInBuffer, int lSizeofBuffer, ref object lpReceiveBuffer, int lpReceiveBufferSize, ref int lpBytesReturned);





        //Gets reader attribute.

        [DllImport("WinScard.dll", EntryPoint = "SCardGetAttrib")]
        public static extern int SCardGetAttrib(int hCard, int dwAttrId, ref int BytArraypbAttr, ref int pcbAttrLen);
        #endregion



        #region "Funzioni ausiliarie"
        //i byte abbinati ai BytArray vengono azzerati soltanto quando viene inizializzato il BytArray stesso 
        public static BytArray GetStruct_BytArray()
        {
            BytArray tBytArray = new BytArray();
            tBytArray = new BytArray();
            // The length of 601 matches SizeConst on byBytes, so the managed array and the
            // marshaled inline buffer are the same size.
            tBytArray.byBytes = new byte[601];
            return tBytArray;
        }



        //i byte abbinati ai BytArray vengono azzerati soltanto quando viene inizializzato il BytArray stesso 
        public static SCARD_READERSTATE GetStruct_SCARD_READERSTATE()
        {
            SCARD_READERSTATE tSCARD_READERSTATE = new SCARD_READERSTATE();
            // A default-constructed struct has a null rgbAtr.byBytes. This call gives it a
            // 601-byte array before the struct reaches SCardGetStatusChange.
            tSCARD_READERSTATE.rgbAtr = GetStruct_BytArray();
            return tSCARD_READERSTATE;
        }
        #endregion
    }
}
