/*
 * Operation result codes: 0 is success, 1 to 16 name specific failures, and -1 is EERR; the later
 * members are aliases onto those same values.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("32542FC9-741B-40B7-901C-E780E3F5ED84")]
    public enum enumEPS_OP_RETVALUE {
        OP_OK = 0,
        OP_ERR_NOCOLL = 1,
        OP_ERR_PORTCLOSE = 2,
        OP_ERR_TIMEOUT = 3,
        OP_ERR_CHKS = 4,
        OP_ERR_EUROLOCK = 5,
        OP_ERR_FILENOTFOUND = 6,
        OP_ERR_ACKTIMEOUT = 7,
        OP_ERR_STXTIMEOUT = 8,
        OP_ERR_OCXBUSY = 9,
        OP_ERR_EXTENDEDGRAPHICLICENSENOTFOUND = 10,
        OP_ERR_EXTENDEDTICKETINGLICENSENOTFOUND = 11,
        OP_ERR_CREATESOCKETFAILED = 12,
        OP_ERR_TCPCONNFAILED = 13,
        OP_ERR_RECEIVE_TIMEOUT = 14,
        OP_ERR_RECEIVE_NODATA = 15,
        OP_ERR_EXTENDEDPROGRAMMINGLICENSENOTFOUND = 16,
        /// <summary>
        /// EERR is the only negative value; EpsOP_PRINTER_ERROR aliases it.
        /// </summary>
        EERR = -1,
        // Names the drivers of 021 use for the same codes (EPS_ = TM90F, EpsOP_ = TM90F v.1).
        EPS_OK = OP_OK,
        /// <summary>
        /// EPS_TIMEOUT_E and EpsOP_INVALID share value 9 with OP_ERR_OCXBUSY, so turning 9 back
        /// into a name cannot show which of the three was meant.
        /// </summary>
        EPS_TIMEOUT_E = OP_ERR_OCXBUSY,
        EpsOP_SUCCESS = OP_OK,
        EpsOP_NO_CONNECTION = OP_ERR_NOCOLL,
        EpsOP_CLOSED_PORT = OP_ERR_PORTCLOSE,
        EpsOP_TIMEOUT = OP_ERR_TIMEOUT,
        EpsOP_CHECKSUM_ERROR = OP_ERR_CHKS,
        EpsOP_EURO_SETTING_OFF = OP_ERR_EUROLOCK,
        EpsOP_NO_ANSWER = OP_ERR_ACKTIMEOUT,
        EpsOP_RX_EMPTY_STRING = OP_ERR_STXTIMEOUT,
        EpsOP_INVALID = OP_ERR_OCXBUSY,
        EpsOP_PRINTER_ERROR = EERR
    }
}
