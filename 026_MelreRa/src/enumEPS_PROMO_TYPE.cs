/*
 * Three promotion kinds numbered 1 to 3; a default field holds 0, which has no name.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("C1B1D70C-D9E0-4F1C-8B17-6D276FB0B829")]
    public enum enumEPS_PROMO_TYPE {
        EPS_PROMO_EMPLOYEE = 1,
        EPS_PROMO_MENU = 2,
        EPS_PROMO_TICKET_SURPLUS = 3
    }
}
