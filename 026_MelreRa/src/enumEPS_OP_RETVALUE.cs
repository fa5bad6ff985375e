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
        /// Negative, so a check such as "result &gt; 0" does not catch it.
        /// </summary>
        EERR = -1
    }
}
