/*
 * Operation codes in separate numeric blocks: 1051 and 1171 to 1183, 2020 to 2021, 3020 to 3022,
 * and 3100 to 3105.
 */
using System.Runtime.InteropServices;

namespace MelreRa {
    [Guid("6295385D-643F-4AE9-BAA9-4553B54352E2")]
    public enum enumEPS_OPCODE {
        OP_CODE_CONT_RIM = 1171,
        OP_CODE_CONT_REST = 1172,
        OP_CODE_CONTVAL_RIM = 1173,
        OP_CODE_CONTVAL_REST = 1174,
        OP_CODE_ASSEG_RIM = 1175,
        OP_CODE_ASSEG_REST = 1176,
        OP_CODE_ASSEGVAL_RIM = 1177,
        OP_CODE_ASSEGVAL_REST = 1178,
        OP_CODE_TICKET_RIM = 1179,
        OP_CODE_TICKET_REST = 1180,
        /// <summary>
        /// OP_CODE_SUBT sits alone at 1051, outside the 1171 to 1183 run around it.
        /// </summary>
        OP_CODE_SUBT = 1051,
        OP_CODE_SUBT_RIM = 1181,
        OP_CODE_CONTDESC_RIM = 1182,
        OP_CODE_CONTDESC_REST = 1183,
        OP_CODE_DGFENUMPRO_VAL = 3100,
        OP_CODE_DGFEDATE_VAL = 3101,
        OP_CODE_DGFE_END = 3102,
        OP_CODE_DGFEDATE2_VAL = 3103,
        /// <summary>
        /// No member has 3104, so the DGFE block jumps from 3103 to 3105.
        /// </summary>
        OP_CODE_DGFE_VAL = 3105,
        OP_CODE_FM_PRINTED = 3020,
        OP_CODE_FM_VAL = 3021,
        OP_CODE_FM_END = 3022,
        OP_CODE_REPORT_VAL = 2020,
        OP_CODE_REPORT_END = 2021
    }
}
