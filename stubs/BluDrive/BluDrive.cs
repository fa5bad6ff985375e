// Stand-in for the BluDrive reader wrappers (see the README): WinScard.clsWinScard over the PC/SC
// stand-in (stubs/winscard) and BluDriveReaderOne.clsBluMemCardOne over 001 bluMemUV, whose native
// library is the card-in-a-file stand-in (stubs/sbluMem). Only the calls 003 Borsellino makes.
using System;
using System.Runtime.InteropServices;
using System.Text;

namespace WinScard
{
    public class clsWinScard
    {
        [DllImport("winscard.dll")]
        public static extern int SCardEstablishContext(int dwScope, int pvReserved1, int pvReserved2, ref int phContext);

        [DllImport("winscard.dll")]
        public static extern int SCardReleaseContext(int hContext);

        [DllImport("winscard.dll", EntryPoint = "SCardListReadersA")]
        private static extern int SCardListReadersA(int hContext, string mszGroups, byte[] mszReaders, ref int pcchReaders);

        /// <summary>The one reader group, PC/SC's default, NUL-separated.</summary>
        public static int SCardListReaderGroups(int hContext, ref string mszGroups, ref int pcchGroups)
        {
            // The group list is fixed and hContext is ignored. The PC/SC function of this name
            // asks the resource manager for its groups and can fail on a bad context; this one
            // always returns 0.
            mszGroups = "SCard$DefaultReaders\0\0";
            pcchGroups = mszGroups.Length;
            return 0;
        }

        /// <summary>The readers of the group, NUL-separated.</summary>
        public static int SCardListReaders(int hContext, string mszGroups, ref string mszReaders, ref int pcchReaders)
        {
            int nLen = 0;
            int nRet = SCardListReadersA(hContext, mszGroups, null, ref nLen);
            if (nRet != 0) return nRet;
            byte[] aList = new byte[nLen];
            nRet = SCardListReadersA(hContext, mszGroups, aList, ref nLen);
            if (nRet == 0)
            {
                mszReaders = Encoding.ASCII.GetString(aList, 0, nLen);
                pcchReaders = nLen;
            }
            return nRet;
        }
    }
}

namespace BluDriveReaderOne
{
    /// <summary>
    /// Memory card calls of the BluDrive One reader, handed on to bluMemUV's session (one card at a
    /// time). Writing and changing the PIN need the PIN verified first, as on the card.
    /// </summary>
    public class clsBluMemCardOne
    {
        private static byte[] aVerifiedPin = null;
        private static byte nCardType = 0;

        public static int BluMemInitial(string ReaderName, int Context)
        {
            bluMemUV.Command.GetActiveReaders();
            return Array.IndexOf(bluMemUV.Command.ReadersList, ReaderName) >= 0 ? 0 : -1;
        }

        public static int BluMemCardConnect(string ReaderName, int Context, ref int hsCard)
        {
            aVerifiedPin = null;
            int nRet = bluMemUV.Command.InizializeSession((uint)Context, ReaderName);
            hsCard = nRet == 0 ? 1 : 0;
            return nRet;
        }

        /// <summary>
        /// The card type is only stored; no card is asked. BluMemCardReset later gives -1 for any
        /// type but 1.
        /// </summary>
        public static int BluMemSetCardType(int hsCard, byte CardType)
        {
            nCardType = CardType;
            return 0;
        }

        /// <summary>The memory card answers as type 1 (3-byte PIN); other types get no answer.</summary>
        public static int BluMemCardReset(int hsCard, ref byte CardState, ref byte Atr, ref int AtrLength, ref byte OutCardType)
        {
            if (nCardType != 1 || bluMemUV.Command.CurrentAtr == null) return -1;
            byte[] aAtr = bluMemUV.Command.CurrentAtr;
            unsafe
            {
                fixed (byte* p = &Atr)
                {
                    for (int i = 0; i < aAtr.Length && i < 32; i++) p[i] = aAtr[i];
                }
            }
            AtrLength = Math.Min(aAtr.Length, 32);
            CardState = 1;
            OutCardType = nCardType;
            return 0;
        }

        public static int BluMemCardRead(int hsCard, int Zone, int Start, int Length, ref byte Buffer, int BufferSize, ref int Read)
        {
            int nRet = bluMemUV.Command.ReadCard((byte)Start, Math.Min(Length, BufferSize));
            if (bluMemUV.Command.ErrorCode != 0) return bluMemUV.Command.ErrorCode;
            byte[] aData = bluMemUV.Command.bDataBuffer;
            unsafe
            {
                fixed (byte* p = &Buffer)
                {
                    for (int i = 0; i < aData.Length; i++) p[i] = aData[i];
                }
            }
            Read = aData.Length;
            return 0;
        }

        public static int BluMemCardWriteOneByte(int hsCard, int Zone, int Address, ref byte Value)
        {
            if (aVerifiedPin == null) return -1;
            return bluMemUV.Command.WriteCard(aVerifiedPin, (byte)Address, new byte[] { Value });
        }

        public static unsafe int BluMemCardVerifyPIN(int hsCard, byte PinArea, ref byte Pin, int PinLength)
        {
            byte[] aPin = ToArray(ref Pin, PinLength);
            uint nRetry = 0;
            int nRet = bluMemUV.Command.VerifyPin(aPin, &nRetry);
            aVerifiedPin = nRet == 0 ? aPin : null;
            return nRet;
        }

        public static unsafe int BluMemCardChangePIN(int hsCard, byte PinArea, ref byte NewPin, int PinLength)
        {
            if (aVerifiedPin == null) return -1;
            byte[] aNewPin = ToArray(ref NewPin, PinLength);
            uint nRetry = 0;
            int nRet = bluMemUV.Command.ChangePin(aVerifiedPin, aNewPin, &nRetry);
            if (nRet == 0) aVerifiedPin = aNewPin;
            return nRet;
        }

        private static unsafe byte[] ToArray(ref byte First, int Length)
        {
            byte[] aResult = new byte[Length];
            fixed (byte* p = &First)
            {
                for (int i = 0; i < Length; i++) aResult[i] = p[i];
            }
            return aResult;
        }
    }
}
