/*
 * Two period choices: EPS_GIORNALIERO is 1 and EPS_PERIODICO is 2.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("BED7E8B5-4804-4988-BB74-7590C1802971")]
    public enum enumEPS_PERIODO {
        EPS_GIORNALIERO = 1,
        EPS_PERIODICO = 2
    }
}
