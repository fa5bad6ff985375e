using System;

namespace bluMemUV
{
    /// <summary>
    /// This class summerizes the commands defined in the bluMem machine language.
    /// Commands are structure as pairs of codes consisting of CLA (Command Class) and 
    /// INS (Instruction).
    /// Response from card is always composed of SW1 (Status word 1) consisting again of SW1 and
    /// SW2.
    /// All commands return 0 for SUCCESS_NO_ERROR. Consult the environment for further
    /// description 
    /// </summary>
    public partial class Command
    {
        // some help variables
        public static int ErrorCode = 0;    // the last command error code
        /// <summary>
        /// Holds a retry count for callers; the methods shown here never write to it, they report
        /// retries through the lRetry pointer instead.
        /// </summary>
        public static int PinRetry = 0;
        public static string[] ReadersList;
        public static byte[] CurrentAtr;
        public static byte[] bDataBuffer;
        public static string DataBuffer;

        /// <summary>
        /// Card handle passed to every native call. Zero means no session, and the PIN methods then
        /// return INVALID_HANDLE without calling the card.
        /// </summary>
        static uint hCard = 0;

        /// <summary>
        /// Defines Error codes of each command
        /// </summary>
        #region <--- ERROR DEFINITION --->
        public enum Error
        {
            // error codes
            SUCCESS_NO_ERROR = 0x00000000,
            ALLOCATION_ERROR = -804256479,
            CPU_CARD = -804256480,
            SHARING_VIOLATION = -804256487,
            UNRESPONSIVE_CARD = -804256488,
            NO_SMARTCARD = -804256489,
            CHANGE_PIN = -804256490,
            WRONG_DRIVER = -804256491,
            CARD_MODE_ERROR = -804256492,
            INTERNAL_ERROR = -804256493,
            INVALID_HANDLE = -804256494,
            WRITING_FAILURE = -804256495,
            READING_FAILURE = -804256496,
            REMOVED_CARD = -804256503,
            NO_PIN_ATTEMPTS_LEFT = -804256504,
            PIN_VERIFY_FAILED = -804256505,
            PIN_VERIFY_NEEDED = -804256506,
            INVALID_MEMORY_RANGE = -804256507,
            INVALID_PARAMETER = -804256508,
            UNKNOWN_CARD = -804256509,
            INCOMPATIBLE_READER = -804256510,
            NOT_INITIALIZED = -804256511
        }
        #endregion

        /// <summary>
        /// Finalize the session with the card
        /// </summary>
        public static unsafe void FinalizeSession()
        {
            // Ends the session for the current handle; the library sets hCard back to zero.
            fixed (uint* p = &hCard) Module1.sbluMemFinalize(p);
        }
        /// <summary>
        /// String overload: the PIN is turned into bytes first, then the byte-array overload does
        /// the writing and sets the error code.
        /// </summary>
        public static int WriteCard(string Pin, byte OffSet, byte[] InBuffer)
        {
            byte[] bPin = null;
            bPin = HexToBytes(Pin);
            return Command.WriteCard(bPin, OffSet, InBuffer);
        }
        /// <summary>
        /// Verify the given Pin in integer bytes against PIN written to card
        /// All commands following VerifyPin are subject to the SLE-44X2 memory
        /// protection features.
        /// </summary>
        /// <param name="Pin">Pin as Array of Bytes</param>
        /// <param name="lRetry">Pointer to counter of left attempts.
        /// Can be less than the max. number of attempts, depending on previous
        /// verify operations except zero. Contains zero only when verifyPin Byte is read
        /// the next time. Error code is then 0x100 when the PIN is not verified.</param>
        /// <returns>SUCCESS_NO_ERROR or Error as specified in the error enum definition</returns>
        public static unsafe int VerifyPin(byte[] Pin, uint* lRetry)
        {
            int j;
            int iRes;
            // Native buffer sized to the PIN. The card library reads the PIN from unmanaged
            // memory, not from the managed array.
            byte* pPin = (byte*)Module1.vbAlloc((uint)Pin.Length);
            // The handle check comes after the allocation, so this early return skips the vbFree
            // call below.
            if (hCard == 0)
            {
                ErrorCode = (int)Command.Error.INVALID_HANDLE;
                return (int)Command.Error.INVALID_HANDLE;
            }
            for (j = 0; j < Pin.Length; j++)
            {
                pPin[j] = Pin[j];
            }
            // lRetry is written by the native call; its result is the last command error code.
            iRes = Module1.sbluMemVerifyPin(hCard, pPin, lRetry);
            ErrorCode = iRes;
            // Free only after the native call has returned, because the card library reads pPin
            // while it runs.
            Module1.vbFree(pPin);
            return iRes;
        }
        /// <summary>
        /// Hex-string form of VerifyPin. It converts the string and delegates, so the handle check
        /// and error recording happen in the byte overload.
        /// </summary>
        public static unsafe int VerifyPin(string Pin, uint* lRetry)
        {
            byte[] bPin = null;
            bPin = HexToBytes(Pin);
            return Command.VerifyPin(bPin, lRetry);
        }
        /// <summary>
        /// Change the PIN against a given Pin also in integer bytes
        /// </summary>
        /// <param name="Pin">Current Pin as Array of Bytes</param>
        /// <param name="NewPin">New Pin as Array of Bytes</param>
        /// <param name="lRetry">Remaining Retries</param>
        /// <returns>SUCCESS_NO_ERROR or Error as specified in the error enum definition</returns>
        public static unsafe int ChangePin(byte[] Pin, byte[] NewPin, uint* lRetry)
        {
            int j;
            int iRes;
            byte* pPin;
            byte* pNewPin;
            // Both buffers are allocated before the handle check, so the INVALID_HANDLE path
            // returns without freeing either one.
            pPin = (byte*)Module1.vbAlloc((uint)Pin.Length);
            pNewPin = (byte*)Module1.vbAlloc((uint)NewPin.Length);
            if (hCard == 0)
            {
                ErrorCode = (int)Command.Error.INVALID_HANDLE;
                return (int)Command.Error.INVALID_HANDLE;
            }
            for (j = 0; j < Pin.Length; j++)
            {
                pPin[j] = Pin[j];
            }
            for (j = 0; j < NewPin.Length; j++)
            {
                pNewPin[j] = NewPin[j];
            }
            // The current PIN and the new PIN are passed in that order. Retries left are reported
            // through lRetry, as in VerifyPin.
            iRes = Module1.sbluMemChangePin(hCard, pPin, pNewPin, lRetry);
            ErrorCode = iRes;
            // Both native buffers are released on every path that reaches the native call,
            // whatever its result.
            Module1.vbFree(pPin);
            Module1.vbFree(pNewPin);
            return iRes;
        }
        /// <summary>
        /// Both strings are converted before delegating, so a bad NewPin string fails before
        /// anything is sent to the card.
        /// </summary>
        public static unsafe int ChangePin(string Pin, string NewPin, uint* lRetry)
        {
            byte[] bPin = null;
            byte[] bNewPin = null;
            bPin = HexToBytes(Pin);
            bNewPin = HexToBytes(NewPin);
            return Command.ChangePin(bPin, bNewPin, lRetry);
        }
        /// <summary>
        /// Reset contents of memory card to 0x00
        /// </summary>
        /// <returns>SUCCESS_NO_ERROR or Error as specified in the error enum definition</returns>
        public static int ResetCard(string Pin)
        {
            byte[] bPin = null;
            bPin = HexToBytes(Pin);
            return Command.ResetCard(bPin);
        }
    }
}
