using System;
using System.Runtime.InteropServices;
using System.Text;

namespace bluMemUV
{
    public partial class Command
    {
        /// <summary>
        /// Opens a session with the card in the named reader; sets hCard and CurrentAtr.
        /// </summary>
        public static unsafe int InizializeSession(uint hContext, string ReaderName)
        {
            byte[] name = Encoding.ASCII.GetBytes(ReaderName + "\0");
            byte[] atr = new byte[36];
            int atrLen = atr.Length;
            int iRes;
            uint h = 0;
            fixed (byte* pName = name)
            fixed (byte* pAtr = atr)
            {
                iRes = Module1.sbluMemInizialize(hContext, &h, (sbyte*)pName, pAtr, &atrLen);
            }
            ErrorCode = iRes;
            if (iRes == 0)
            {
                hCard = h;
                CurrentAtr = new byte[atrLen];
                Array.Copy(atr, CurrentAtr, atrLen);
            }
            return iRes;
        }

        /// <summary>
        /// Fills ReadersList with the names of the active readers and returns how many there are.
        /// </summary>
        public static unsafe int GetActiveReaders()
        {
            byte[] list = new byte[1024];
            int len = list.Length;
            int iRes;
            fixed (byte* pList = list)
            {
                iRes = Module1.sbluMemGetActiveReaders((sbyte*)pList, &len);
            }
            ErrorCode = iRes;
            if (iRes != 0)
            {
                ReadersList = new string[0];
                return iRes;
            }
            ReadersList = Encoding.ASCII.GetString(list, 0, len).Split(new[] { '\0' }, StringSplitOptions.RemoveEmptyEntries);
            return ReadersList.Length;
        }

        /// <summary>
        /// Reads Len bytes from OffSet into bDataBuffer (and as hex into DataBuffer).
        /// </summary>
        public static unsafe int ReadCard(byte OffSet, int Len)
        {
            byte[] buf = new byte[Len];
            int read = 0;
            int iRes;
            fixed (byte* pBuf = buf)
            {
                iRes = Module1.sbluMemRead(hCard, OffSet, Len, pBuf, &read);
            }
            ErrorCode = iRes;
            if (iRes == 0)
            {
                bDataBuffer = new byte[read];
                Array.Copy(buf, bDataBuffer, read);
                DataBuffer = Utility.ByteToHex(bDataBuffer, false);
            }
            return iRes;
        }

        /// <summary>
        /// Verifies the Pin, then writes InBuffer to the card from OffSet.
        /// </summary>
        public static unsafe int WriteCard(byte[] Pin, byte OffSet, byte[] InBuffer)
        {
            uint lRetry = 0;
            int iRes = VerifyPin(Pin, &lRetry);
            if (iRes == 0)
            {
                fixed (byte* pBuf = InBuffer)
                {
                    iRes = Module1.sbluMemWrite(hCard, OffSet, pBuf, InBuffer.Length);
                }
            }
            ErrorCode = iRes;
            return iRes;
        }

        /// <summary>
        /// Verifies the Pin, then sets the card memory to 0x00.
        /// </summary>
        public static unsafe int ResetCard(byte[] Pin)
        {
            uint lRetry = 0;
            int iRes = VerifyPin(Pin, &lRetry);
            if (iRes == 0)
            {
                iRes = Module1.sbluMemCardReset(hCard);
            }
            ErrorCode = iRes;
            return iRes;
        }

        /// <summary>
        /// Name of the last error code (see Error).
        /// </summary>
        public static string GetErrorMsg()
        {
            return Enum.IsDefined(typeof(Error), ErrorCode) ? ((Error)ErrorCode).ToString() : "ERROR " + ErrorCode.ToString();
        }

        /// <summary>
        /// PIN given as hex digits, e.g. "FFFFFF".
        /// </summary>
        public static byte[] HexToBytes(string Hex)
        {
            return Utility.GetBytesFromHexString(Hex);
        }
    }
}

/// <summary>
/// The reader library's functions, called through the BluDrive library (libsbluMem; its stand-in is
/// in stubs/sbluMem), and the native buffers that Command hands to them.
/// </summary>
internal partial class Module1
{
    [DllImport("sbluMem", CallingConvention = CallingConvention.Cdecl)]
    public static extern unsafe int sbluMemChangePin(uint hCard, byte* pin, byte* newPin, uint* retry);

    [DllImport("sbluMem", CallingConvention = CallingConvention.Cdecl)]
    public static extern int sbluMemCardReset(uint hCard);

    [DllImport("sbluMem", CallingConvention = CallingConvention.Cdecl)]
    public static extern unsafe int sbluMemWrite(uint hCard, int offset, byte* buffer, int length);

    [DllImport("sbluMem", CallingConvention = CallingConvention.Cdecl)]
    public static extern unsafe int sbluMemVerifyPin(uint hCard, byte* pin, uint* retry);

    [DllImport("sbluMem", CallingConvention = CallingConvention.Cdecl)]
    public static extern unsafe int sbluMemRead(uint hCard, int offset, int length, byte* buffer, int* readLength);

    [DllImport("sbluMem", CallingConvention = CallingConvention.Cdecl)]
    public static extern unsafe int sbluMemFinalize(uint* hCard);

    [DllImport("sbluMem", CallingConvention = CallingConvention.Cdecl)]
    public static extern unsafe int sbluMemInizialize(uint hContext, uint* hCard, sbyte* readerName, byte* atr, int* atrLength);

    [DllImport("sbluMem", CallingConvention = CallingConvention.Cdecl)]
    public static extern unsafe int sbluMemGetActiveReaders(sbyte* readers, int* length);

    internal static unsafe void* vbAlloc(uint size)
    {
        return (void*)Marshal.AllocHGlobal((int)size);
    }

    internal static unsafe void vbFree(void* p)
    {
        Marshal.FreeHGlobal((IntPtr)p);
    }
}
