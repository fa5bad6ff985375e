using System;
using System.Collections;

namespace Borsellino.Readers
{
    /// <summary>
    /// State of the card in the reader, as the readers decode it from the chip (or, for the manual
    /// reader, as clsTessera.Load derives it from B_TESSERE).
    /// </summary>
    public enum CardState
    {
        Unknown,
        Undefined,
        Virgin,
        Initialized,
        Usable
    }

    /// <summary>
    /// Progress of a multi-step card operation (initialize, sell, reset, reverse): message, step
    /// done, steps in all.
    /// </summary>
    public delegate void InProgressHandler(string Message, int Counter, int MaxCounter);

    /// <summary>
    /// Contract of a card reader as clsDriverTessera and frmSingolaTessera use it; implemented by
    /// clsCardReaderManual, clsBluDriveOneCardReaderVELVITOR and clsBluDriveOneCardReaderBELSABEX.
    /// </summary>
    public interface IChipReader
    {
        int Context { get; set; }
        string ReaderName { get; set; }
        bool ReadOnly { get; set; }
        Exception LastError { get; set; }
        bool IsCardPresent { get; }
        byte[] Memory { get; }
        string Number { get; }
        string Tipology { get; }
        byte Type { get; }
        CardState State { get; }

        bool InitChipCardReaderName();
        bool Connect();
        bool Disconnect();
        bool Read();
        bool Read(int Start, int Length);
        bool ReadCardInfo();
        bool Write(byte[] Buffer, int Start);
        bool VerifyPin(string PinNumber);
        bool ChangePin(string PinNumber);
        bool ChangePin(string OldPinNumber, string NewPinNumber);
        bool Initialize(string StartPinNumber, string NewPinNumber, string Number, DateTime dDateInit, SortedList OtherParams);
        bool VendTessera(string StartPinNumber, string NewPinNumber);
        bool ResetTessera(string PinNumber, string VerginPinNumber);
        bool StornoVendTessera(string PinNumber, string VerginPinNumber, DateTime dDateInit);

        event InProgressHandler InProgress;
    }
}

// Named only in using directives of the readers and the card class.
namespace Borsellino.Helpers { }
namespace Borsellino.BorsellinoBL { }
namespace Borsellino.BorsellinoBL.Oracle { }
namespace blutronics.blumemUV { }
