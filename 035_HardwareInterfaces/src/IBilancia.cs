/*
 * Declares the scale contract implemented by Aviator7000Bilancia, plus two delegates: one for
 * weight and amount notifications, one for text messages from the static Aviator7000 event.
 */
using System;
namespace HardwareInterfaces
{
    public interface IBilancia
    {
      event delegateWeightKgChanged WeightKgChanged;
        bool OpenComunication();
        bool TakeTheWeight();
        bool CloseComunication();
        Decimal PriceKg { get; set; }
        Decimal WeightKg { get; }
        Decimal Amount { get; }
        Boolean Error { get; }
        String ErrorDescription { get; }

    }

    public delegate void SCALE_DISPLAY_MESSAGE(string message);

    public delegate void delegateWeightKgChanged(Decimal WeightKg, Decimal Amount);


}
