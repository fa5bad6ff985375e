namespace MelreRa {
    /// <summary>
    /// LastOPCode values of the journal (DGFE) reads under the names the TM90F v.1 driver uses (same values as enumEPS_OPCODE).
    /// </summary>
    public enum enumEPS_OPR_CODE {
        OPR_PRINT_DGFE_NUMPRO = enumEPS_OPCODE.OP_CODE_DGFENUMPRO_VAL,
        OPR_PRINT_DGFE_DATE = enumEPS_OPCODE.OP_CODE_DGFEDATE_VAL,
        OPR_PRINT_S_CLOSE = enumEPS_OPCODE.OP_CODE_DGFE_END
    }
}
