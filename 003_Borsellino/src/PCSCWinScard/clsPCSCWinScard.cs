/*
 * Wraps a few WinSCard calls from clsPCSCWinScard_dll with fixed arguments, so callers pass only a
 * context or card handle and a reader name. SCardConnect opens an exclusive connection and returns
 * the card handle through hCard. CardInserted passes that handle to SCardStatus and turns the
 * reported state into a yes/no answer. SCardDisconnect ends the connection with the caller's
 * chosen disposition.
 */
using System.Windows.Forms;

namespace PCSCWinScard
{
    public class clsPCSCWinScard
    {


        public static int SCardStatus(int hCard, string szReaderName, ref int pcchReaderLen, ref int State, ref int Protocol, ref clsPCSCWinScard_dll.BytArray ATR, ref int ATRLen)
        {
            // Any ATR the caller passed in is replaced by a fresh 601-byte buffer before the
            // native call, so the caller sees only bytes written by this call.
            ATR = PCSCWinScard.clsPCSCWinScard_dll.GetStruct_BytArray();
            return clsPCSCWinScard_dll.SCardStatus(hCard, szReaderName, ref pcchReaderLen, ref State, ref Protocol, ref ATR, ref ATRLen);
        }





        public static bool CardInserted(ref int hCard, string szReaderName)
        {
            bool bRet = false;
            int pcchReaderLen = 256;
            int State = 0;
            int Protocol = clsPCSCWinScard_dll.SCARD_PROTOCOL_T0 | clsPCSCWinScard_dll.SCARD_PROTOCOL_T1;
            PCSCWinScard.clsPCSCWinScard_dll.BytArray ATR = PCSCWinScard.clsPCSCWinScard_dll.GetStruct_BytArray();
            // Marshal.SizeOf of the struct is 601, the size of its inline buffer, so ATRLen starts
            // at 601 and tells the native side how much room there is.
            int ATRLen = System.Runtime.InteropServices.Marshal.SizeOf(ATR);
            if (SCardStatus(hCard, szReaderName, ref pcchReaderLen, ref State, ref Protocol, ref ATR, ref ATRLen) == 0)
            {
                // This switch runs only on a zero (success) return. SCARD_UNKNOWN (0) and any
                // unlisted state fall through with bRet still false.
                switch (State)
                {
                    case clsPCSCWinScard_dll.SCARD_ABSENT:
                        bRet = false;
                        break;
                    case clsPCSCWinScard_dll.SCARD_PRESENT:
                        bRet = true;
                        break;
                    case clsPCSCWinScard_dll.SCARD_SWALLOWED:
                        bRet = true;
                        break;
                    case clsPCSCWinScard_dll.SCARD_POWERED:
                        bRet = false; //a questo viene associata la presenza quando la carta viene resettata
                        break;
                    case clsPCSCWinScard_dll.SCARD_NEGOTIABLE:
                        bRet = true;
                        break;
                    case clsPCSCWinScard_dll.SCARD_SPECIFIC:
                        bRet = true;
                        break;
                }
            }
            else
            {
                bRet = false;
            }
            return bRet;
        }








        #region "API Functions --> SCardDisconnect"

        public static int SCardDisconnect(int hCard, int Disposistion)

        {
            return clsPCSCWinScard_dll.SCardDisconnect(hCard, Disposistion);

        }
        #endregion





        #region "API Functions --> SCardConnect"

        public static int SCardConnect(int hContext, string szReaderName, ref int hCard)
        {
            // In exclusive mode no other application can open the card while this connection holds
            // it. The negotiated protocol goes into a local and is dropped.
            int shareMode = clsPCSCWinScard_dll.SCARD_SHARE_EXCLUSIVE;
            int preferedProtocols = clsPCSCWinScard_dll.SCARD_PROTOCOL_T0 | clsPCSCWinScard_dll.SCARD_PROTOCOL_T1;
            int protocol = 0;
            return clsPCSCWinScard_dll.SCardConnect(hContext, szReaderName, shareMode, preferedProtocols, ref hCard, ref protocol);

        }

        #endregion
    }
}
