/*
 * Payment kinds; value 4 is unused, and the later members are aliases of 0 to 3 under two other
 * naming schemes.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("51A753F7-0B6C-42F3-A8D0-FF90AEFF3FA4")]
    public enum enumPAYMENT_TYPE {
        PAY_CASH = 0,
        PAY_CHECK = 1,
        PAY_CC = 2,
        PAY_TICKET = 3,
        /// <summary>
        /// PAY_CASH_FOREIGNCURRENCY, at 5, is the only kind with no alias.
        /// </summary>
        PAY_CASH_FOREIGNCURRENCY = 5,
        CASH = PAY_CASH,
        CHECK = PAY_CHECK,
        CREDITCARD = PAY_CC,
        TICKET = PAY_TICKET,
        EpsPOS_PAYMENT_CA = PAY_CASH,
        EpsPOS_PAYMENT_CH = PAY_CHECK,
        EpsPOS_PAYMENT_CC = PAY_CC,
        EpsPOS_PAYMENT_BR = PAY_TICKET
    }
}
