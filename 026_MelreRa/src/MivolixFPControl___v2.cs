namespace MelreRa
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The GUID is the interface identifier the runtime passes to QueryInterface when a COM object
    /// is cast to this type. It must match the identifier in the control's type library exactly, or
    /// the cast fails with InvalidCastException even if every member below is correct.
    /// </summary>
    [Guid("81D6F6ED-BB59-4814-81C3-7B1EA58750F4")]
    [ComImport]
    [TypeLibType(0x10)]
    public interface MivolixFPControl___v2
    {
        /// <summary>
        /// With ComImport and no InterfaceType attribute the runtime treats the interface as dual
        /// and binds early-bound calls by vtable slot, in declaration order. Members must therefore
        /// stay in exactly this order: moving, inserting or removing one shifts every later slot
        /// and silently calls a different native function. DispId matters only for late-bound
        /// IDispatch calls. The BSTR result becomes a managed string. The level is a short and the
        /// code an int, so a short status from an op method widens into ErrorCode without loss.
        /// </summary>
        [DispId(0x60030076), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetLastErrorDescription([In] short ErrorLevel, [In] int ErrorCode);
        /// <summary>
        /// Without PreserveSig, each short return is the COM retval and a failing HRESULT is raised
        /// as a COMException before any status is returned. The caller must handle both the
        /// returned short and the exception. Nothing on the managed side validates CodOpr, so zero
        /// or negative values reach the control unchanged.
        /// </summary>
        [DispId(0x60030077), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opApriCassetto([In] short CodOpr);
        /// <summary>
        /// enumEPS_PAPER is marshalled as its underlying integer. An undefined value produced by a
        /// cast, such as (enumEPS_PAPER)99, is passed through as 99 with no check here.
        /// </summary>
        [DispId(0x60030078), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opAlzoCarta([In] short CodOpr, [In] enumEPS_PAPER TipoCarta);
        /// <summary>
        /// UnmanagedType.Currency sends the decimal as a COM CURRENCY, a 64-bit integer scaled by
        /// 10,000. For example, 12.5m travels as 125000. Only four decimal places survive, so
        /// 1.23456m arrives as 1.2346, and values beyond about plus or minus 922 trillion raise
        /// OverflowException during marshalling, before the control sees the call.
        /// </summary>
        [DispId(0x60030079), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opAssegno([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);
        /// <summary>
        /// Takes only the operator code and returns a short. Whatever setting it affects is not
        /// handed back by this call; the read-write EuroSettings property is the only euro-related
        /// state visible on this interface.
        /// </summary>
        [DispId(0x6003007a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opAttivazioneEuro([In] short CodOpr);
        /// <summary>
        /// opSBloccoTastiera further down has the identical signature, and so do DisableKeyboard
        /// and EnableKeyboard. Those two carry their own dispatch IDs and slots, so they are
        /// separate COM methods, not managed aliases of these.
        /// </summary>
        [DispId(0x6003007b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opBloccoTastiera([In] short CodOpr);
        /// <summary>
        /// C# compiles the 0m default into every calling site instead of reading it from the type
        /// library. A caller that omits Importo therefore sends a CURRENCY of zero, and changing
        /// this default affects only callers recompiled against it.
        /// </summary>
        [DispId(0x6003007c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opContante([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo = 0m);
        /// <summary>
        /// Because an int literal converts to both short and decimal, argument order is easy to get
        /// wrong. opContanteVal(op, 2, 50) sends currency index 2 and amount 50.0000, while
        /// opContanteVal(op, 50, 2) also compiles and sends index 50 with amount 2.0000.
        /// </summary>
        [DispId(0x6003007d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opContanteVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0m);
        /// <summary>
        /// Takes nothing beyond the operator code, so it carries no amount or index of its own.
        /// </summary>
        [DispId(0x6003007e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opCorr([In] short CodOpr);
        /// <summary>
        /// NCartaCC is the same card index used by opProgCredCC, opReadCredCC and
        /// opReadTotaleFinanziarioCredCC, and echoed by LastNCartaCC. Callers keep one numbering
        /// across all four methods.
        /// </summary>
        [DispId(0x6003007f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opCredCC([In] short CodOpr, [In] short NCartaCC);
        /// <summary>
        /// One of three SNoFisc methods with opIniSNoFisc and opEndSNoFisc. It adds a Font short
        /// before the text line, while opDescAgg just below takes text alone. PrintRecNormal has
        /// the same shape under its own dispatch ID.
        /// </summary>
        [DispId(0x60030080), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opDatiSNoFisc([In] short CodOpr, [In] short Font, [In, MarshalAs(UnmanagedType.BStr)] string DescRiga);
        /// <summary>
        /// The description is passed as a BSTR. Its length is not limited here, so any truncation
        /// to the printer's line width is done by the control, not by the marshaller.
        /// </summary>
        [DispId(0x60030081), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opDescAgg([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string Descr);
        /// <summary>
        /// The result is a VARIANT returned boxed as object. Its managed type follows the VARIANT
        /// type the control fills in: VT_I2 becomes short, and VT_EMPTY becomes null. Callers must
        /// test the type before unboxing rather than casting straight to short. EndNoFiscalReceipt
        /// returns the same way.
        /// </summary>
        [DispId(0x60030082), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object opEndSNoFisc([In] short CodOpr);
        /// <summary>
        /// Same single-parameter shape as BeginNoFiscalReceipt, which is a separate COM method with
        /// its own slot.
        /// </summary>
        [DispId(0x60030083), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opIniSNoFisc([In] short CodOpr);
        /// <summary>
        /// NumVisore and Cursore both default to 0, inserted at the call site. To pass Cursore
        /// while keeping NumVisore at its default, use a named argument such as Cursore: 5, since
        /// positional calls cannot skip NumVisore. DisplayText has the same four-parameter shape.
        /// </summary>
        [DispId(0x60030084), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opMsgVisoreCortesia([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string Descr, [In] short NumVisore = 0, [In] short Cursore = 0);
        /// <summary>
        /// opProgConf writes a configuration value at an index and opReadConf takes only that
        /// index. The index and value names match LastNumConf and LastConf, the only place a
        /// read-back can appear. SetConfigurazion and GetConfigurazion have the same shapes.
        /// </summary>
        [DispId(0x60030085), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgConf([In] short NumConf, [In] short Conf);
        /// <summary>
        /// Pairs with opReadCredCC. The description string is echoed in LastDescCartaCC and the
        /// index in LastNCartaCC.
        /// </summary>
        [DispId(0x60030086), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgCredCC([In] short NCartaCC, [In, MarshalAs(UnmanagedType.BStr)] string DescCartaCC);
        /// <summary>
        /// No DateTime is accepted here. A caller splitting a DateTime must pass Day, Month, Year,
        /// Hour and Minute in this order, and there is no seconds parameter, so seconds are
        /// dropped. Whether Anno is two or four digits is not fixed by the signature; SetDate names
        /// the same slot YYYY.
        /// </summary>
        [DispId(0x60030087), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgDataOra([In] short Giorno, [In] short Mese, [In] short Anno, [In] short Ore, [In] short Minuti);
        /// <summary>
        /// Flag index first, value second, both short. SetFlags and GetFlags mirror opProgFlag and
        /// opReadFlag, and LastNumFlag and LastFlag carry the matching names.
        /// </summary>
        [DispId(0x60030088), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgFlag([In] short NumFlag, [In] short Flag);
        /// <summary>
        /// PerOpr is a single-precision float. A value such as 2.5 is exact, but 0.1 is stored as
        /// roughly 0.100000001, so the control may receive a slightly different number than typed.
        /// LastPerOpr returns it as float.
        /// </summary>
        [DispId(0x60030089), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgOpr([In] short NumeroOperatore, [In, MarshalAs(UnmanagedType.BStr)] string DescOpr, [In] short CodOprSegr, [In] float PerOpr);
        /// <summary>
        /// Eleven positional parameters with three Currency prices plus a Currency limit.
        /// SetDepartment has the same types in the same order. The read-back names LastNReparto,
        /// LastDescReparto, LastPrezzo1 to 3, LastItem, LastNTassaRep, LastLimite,
        /// LastGruppoStampa, LastSuperGruppoMerceologico and LastUMFattura match these parameters
        /// one for one.
        /// </summary>
        [DispId(0x6003008a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgReparto([In] short NReparto, [In, MarshalAs(UnmanagedType.BStr)] string DescReparto, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo1, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo2, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo3, [In] short Item, [In] short NTassaRep, [In, MarshalAs(UnmanagedType.Currency)] decimal Limite, [In] short GruppoStampa, [In] short SuperGruppoMerceologico, [In, MarshalAs(UnmanagedType.BStr)] string UMFattura);
        /// <summary>
        /// Pairs with opReadRigaInt, which takes only the row index. The text comes back in
        /// LastDescrRigaIntestazione, not in a property named after DescInt. SetHeaderLine and
        /// GetHeaderLine have the same shapes.
        /// </summary>
        [DispId(0x6003008b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgRigaInt([In] short NRigaInt, [In, MarshalAs(UnmanagedType.BStr)] string DescInt);
        /// <summary>
        /// Aliquota is a float. A rate of 22 or 10.5 is exact, but 4.1 becomes about 4.0999999 when
        /// widened to double on the way back through LastAliquota. Compare read-backs with a
        /// tolerance rather than with ==. SetVatTable has the same shape.
        /// </summary>
        [DispId(0x6003008c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgTassa([In] short NTassa, [In] float Aliquota);
        /// <summary>
        /// ValoreTicket is Currency, with the four-decimal limit. The index, description and value
        /// names match LastNTipoTicket, LastDescTicket and LastValoreTicket.
        /// </summary>
        [DispId(0x6003008d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgTicket([In] short NTipoTicket, [In, MarshalAs(UnmanagedType.BStr)] string DescTicket, [In, MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);
        /// <summary>
        /// Unlike the percentage parameters, the exchange value is a double, as are
        /// LastValoreValuta and the CurrencyChangeRate of SetForeignCurrency. A rate like 1.95583
        /// keeps far more digits than a float's roughly seven significant digits.
        /// </summary>
        [DispId(0x6003008e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgValuta([In] short NValuta, [In, MarshalAs(UnmanagedType.BStr)] string DescValuta, [In] double ValoreValuta);
        /// <summary>
        /// Both arguments are plain shorts. The matching read is opReadTipoRigaInt, with read-back
        /// names LastNumRiga and LastTipoStampa.
        /// </summary>
        [DispId(0x6003008f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgTipoRigaInt([In] short NumRiga, [In] short TipoStampa);
        /// <summary>
        /// Each opRead method from here to opReadTipoRigaInt takes only the index of the entry to
        /// read, or nothing, and returns a short. With no out parameters, the values fetched can
        /// reach the caller only through the get-only Last properties below.
        /// </summary>
        [DispId(0x60030090), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadConf([In] short NumConf);
        /// <summary>
        /// The card index is the only input. The description read back is exposed through
        /// LastDescCartaCC.
        /// </summary>
        [DispId(0x60030091), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadCredCC([In] short NCartaCC);
        /// <summary>
        /// Takes no argument, so it selects nothing. GetDate further down has the same empty
        /// signature under a different dispatch ID.
        /// </summary>
        [DispId(0x60030092), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadDataOra();
        /// <summary>
        /// Mirrors opProgFlag with the value parameter removed.
        /// </summary>
        [DispId(0x60030093), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadFlag([In] short NumFlag);
        /// <summary>
        /// Unlike the other reads it takes an operator code instead of an index. The interface
        /// offers two read-backs under related names: LastMatrFisc as an int and
        /// LastMatrFiscExtended as a string.
        /// </summary>
        [DispId(0x60030094), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadMatrFisc([In] short CodOpr);
        /// <summary>
        /// The operator number selects the entry. The matching read-back names are
        /// LastNumeroOperatore, LastDescOpr, LastCodOprSegr and LastPerOpr, which mirror
        /// opProgOpr's four parameters.
        /// </summary>
        [DispId(0x60030095), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadOpr([In] short NumeroOperatore);
        /// <summary>
        /// The department index is shared with opProgReparto, opXTotRepGior, opXTotRepPer and
        /// opReadTotaleFinanziarioReparto.
        /// </summary>
        [DispId(0x60030096), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadReparto([In] short NReparto);
        /// <summary>
        /// The tax index selects one entry; its rate comes back through LastAliquota as a float.
        /// </summary>
        [DispId(0x60030097), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTassa([In] short NTassa);
        /// <summary>
        /// Selects by the same ticket type index opProgTicket and opTicket use.
        /// </summary>
        [DispId(0x60030098), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTicket([In] short NTipoTicket);
        /// <summary>
        /// Selects a currency by the same NValuta index used by opContanteVal and the Val payment
        /// methods.
        /// </summary>
        [DispId(0x60030099), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadValuta([In] short NValuta);
        /// <summary>
        /// Reads the row type set by opProgTipoRigaInt for one row index.
        /// </summary>
        [DispId(0x6003009a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTipoRigaInt([In] short NumRiga);
        /// <summary>
        /// Two trailing optionals, TipoPrezzo = 1 and CodProd as a string of zero digits, are
        /// written into each caller's compiled code. The CodProd default is a string literal, so
        /// omitting it sends that text, not null. The other opReparto variants down to
        /// opRepartoResoQDec repeat these two defaults.
        /// </summary>
        [DispId(0x6003009b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReparto([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// PercReparto is a float percentage with the same precision limits as the other float
        /// rates. opRepartoPercMinus below has the identical shape, so only the method chosen sets
        /// the direction.
        /// </summary>
        [DispId(0x6003009c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRepartoPercPlus([In] short CodOpr, [In] float PercReparto);
        /// <summary>
        /// Same parameters as opRepartoPercPlus. Passing a negative percentage to either is not
        /// prevented by the signature.
        /// </summary>
        [DispId(0x6003009d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRepartoPercMinus([In] short CodOpr, [In] float PercReparto);
        /// <summary>
        /// Inserts an integer quantity Qta between the description and the price. Because Qta is
        /// short, the largest count that can be passed is 32767; a larger int needs an explicit
        /// cast and wraps, so 40000 becomes -25536.
        /// </summary>
        [DispId(0x6003009e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRepartoQInt([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// QtaDec is a float, so a quantity like 1.2 arrives as about 1.20000005. Three decimal
        /// quantities such as 0.125 are exact in binary, while 0.3 is not.
        /// </summary>
        [DispId(0x6003009f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRepartoQDec([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// Same parameter order as opReparto, with no quantity.
        /// </summary>
        [DispId(0x600300a0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRepartoStorno([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// Same order as opRepartoQDec: description, float quantity, price, department, then the
        /// two defaults.
        /// </summary>
        [DispId(0x600300a1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRepartoStornoQDec([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// Same order as opRepartoQInt, with the short quantity between description and price.
        /// </summary>
        [DispId(0x600300a2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRepartoStornoQInt([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// Same parameters as opReparto and opRepartoStorno. Only the method chosen tells the two
        /// apart on this interface.
        /// </summary>
        [DispId(0x600300a3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRepartoReso([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// Same shape as opRepartoQInt and opRepartoStornoQInt.
        /// </summary>
        [DispId(0x600300a4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRepartoResoQInt([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// Unlike every other opReparto variant, Rep is a ref short marked In and Out. The caller
        /// must pass a variable, not a literal, and the marshaller copies the value the control
        /// leaves back into that variable, so it can differ after the call.
        /// </summary>
        [DispId(0x600300a5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRepartoResoQDec([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In, Out] ref short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// Operator code only. It carries no paper type, unlike opAlzoCarta.
        /// </summary>
        [DispId(0x600300a6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRiavvioStampaDaFineCarta([In] short CodOpr);
        /// <summary>
        /// NRiga positions the extra line and DescRiga supplies its text. Both are passed through
        /// unchecked, so an out-of-range row number is left to the control to reject.
        /// </summary>
        [DispId(0x600300a7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRigheAgg([In] short CodOpr, [In] short NRiga, [In, MarshalAs(UnmanagedType.BStr)] string DescRiga);
        /// <summary>
        /// Operator code only; nothing selects which receipt, so the target is chosen by the
        /// control.
        /// </summary>
        [DispId(0x600300a8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRistampaScontr([In] short CodOpr);
        /// <summary>
        /// Identical signature to opBloccoTastiera; see that method for the matching English pair.
        /// </summary>
        [DispId(0x600300a9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opSBloccoTastiera([In] short CodOpr);
        /// <summary>
        /// The operator code is the only input. The subtotal value is exposed through LastSubT,
        /// LastSubTotFisc and LastSubTotNFisc rather than returned.
        /// </summary>
        [DispId(0x600300aa), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opSubTot([In] short CodOpr);
        /// <summary>
        /// The amount is Currency. A value like 0.005m keeps four decimals and arrives as 0.0050,
        /// while 0.00005m is below the CURRENCY resolution and does not survive.
        /// </summary>
        [DispId(0x600300ab), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opSubTotAbbuono([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);
        /// <summary>
        /// Percentage as float, as in opRepartoPercPlus, but applied through the SubTot family.
        /// </summary>
        [DispId(0x600300ac), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opSubTotPercPlus([In] short CodOpr, [In] float Perc);
        /// <summary>
        /// Same shape as opSubTotPercPlus.
        /// </summary>
        [DispId(0x600300ad), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opSubTotPercMinus([In] short CodOpr, [In] float Perc);
        /// <summary>
        /// Ticket type index plus a Currency value. opProgTicket programs a value for the same
        /// index, but here the value is passed explicitly with each call.
        /// </summary>
        [DispId(0x600300ae), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opTicket([In] short CodOpr, [In] short NTipoTicket, [In, MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);
        /// <summary>
        /// Operator code only.
        /// </summary>
        [DispId(0x600300af), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opVoidTot([In] short CodOpr);
        /// <summary>
        /// The X totals come in Gior and Per pairs from here to opXTotRepPer. The Opr and Rep
        /// variants add one short index after the operator code; the Fin and Ore variants take only
        /// the operator code.
        /// </summary>
        [DispId(0x600300b0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opXTotFinGior([In] short CodOpr);
        /// <summary>
        /// Period counterpart of opXTotFinGior with the same single parameter.
        /// </summary>
        [DispId(0x600300b1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opXTotFinPer([In] short CodOpr);
        /// <summary>
        /// The second short selects one operator. Nothing in the signature links it to CodOpr, so
        /// the caller may pass different values in the two slots.
        /// </summary>
        [DispId(0x600300b2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opXTotOprGior([In] short CodOpr, [In] short NumeroOperatore);
        /// <summary>
        /// Period counterpart of opXTotOprGior.
        /// </summary>
        [DispId(0x600300b3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opXTotOprPer([In] short CodOpr, [In] short NumeroOperatore);
        /// <summary>
        /// Operator code only, like opXTotFinGior.
        /// </summary>
        [DispId(0x600300b4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opXTotOreGior([In] short CodOpr);
        /// <summary>
        /// Period counterpart of opXTotOreGior.
        /// </summary>
        [DispId(0x600300b5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opXTotOrePer([In] short CodOpr);
        /// <summary>
        /// Selects one department by NumeroReparto. The Z family below has no Rep variant, so
        /// department totals appear only among the X methods.
        /// </summary>
        [DispId(0x600300b6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opXTotRepGior([In] short CodOpr, [In] short NumeroReparto);
        /// <summary>
        /// Period counterpart of opXTotRepGior.
        /// </summary>
        [DispId(0x600300b7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opXTotRepPer([In] short CodOpr, [In] short NumeroReparto);
        /// <summary>
        /// Operator code only. The remaining Z methods down to opZFiscMem share this shape, except
        /// the Opr variants, which add an operator number.
        /// </summary>
        [DispId(0x600300b8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opZChiusuraFisc([In] short CodOpr);
        /// <summary>
        /// Z counterpart of opXTotFinGior.
        /// </summary>
        [DispId(0x600300b9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opZTotFinGior([In] short CodOpr);
        /// <summary>
        /// Z counterpart of opXTotOreGior.
        /// </summary>
        [DispId(0x600300ba), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opZTotOreGior([In] short CodOpr);
        /// <summary>
        /// Like opXTotOprGior, the operator number is a separate short from CodOpr.
        /// </summary>
        [DispId(0x600300bb), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opZTotOprGior([In] short CodOpr, [In] short NumeroOperatore);
        /// <summary>
        /// Period counterpart of opZTotFinGior.
        /// </summary>
        [DispId(0x600300bc), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opZTotFinPer([In] short CodOpr);
        /// <summary>
        /// Period counterpart of opZTotOreGior.
        /// </summary>
        [DispId(0x600300bd), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opZTotOrePer([In] short CodOpr);
        /// <summary>
        /// Period counterpart of opZTotOprGior.
        /// </summary>
        [DispId(0x600300be), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opZTotOprPer([In] short CodOpr, [In] short NumeroOperatore);
        /// <summary>
        /// Operator code only. The fiscal memory reports with ranges are opZFNumPro, opZFDate and
        /// opZSommaSFDate further down.
        /// </summary>
        [DispId(0x600300bf), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opZFiscMem([In] short CodOpr);
        /// <summary>
        /// Returns void, so unlike the op methods it gives no short status. Failure can surface
        /// only as a COMException from a failing HRESULT or through properties read afterwards.
        /// Related connection settings are COMPort, Settings and COMM_Modality.
        /// </summary>
        [DispId(0x600300c0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PortOpen();
        /// <summary>
        /// Also void; the same failure reporting applies as for PortOpen.
        /// </summary>
        [DispId(0x600300c1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PortClose();
        /// <summary>
        /// bool marshals as VARIANT_BOOL, the COM default, and any nonzero value reads as true.
        /// This is a live query to the control, not a managed flag.
        /// </summary>
        [DispId(0x600300c2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool PortIsOpen();
        /// <summary>
        /// Both accessors are declared, so the property is read-write. Each get and set crosses
        /// into the control with nothing cached here, so reading right after a set returns what the
        /// control reports, not a remembered copy.
        /// </summary>
        [DispId(0x68030043)]
        string Settings { [DispId(0x68030043), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x68030043), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// A signed short, so any value from -32768 to 32767 can be assigned. The set accessor does
        /// no range check on the managed side.
        /// </summary>
        [DispId(0x68030042)]
        short COMPort { [DispId(0x68030042), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x68030042), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// Typed with enumEPS_EUROSETTINGS, so assigning an integer needs a cast, and undefined
        /// values pass through unchanged.
        /// </summary>
        [DispId(0x68030041)]
        enumEPS_EUROSETTINGS EuroSettings { [DispId(0x68030041), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x68030041), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// From here to Revision every property is get-only, so managed code cannot reset them.
        /// They are filled only by the control.
        /// </summary>
        [DispId(0x68030040)]
        short LastEERR { [DispId(0x68030040), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// A short like the op return values; the interface does not say which call updates it.
        /// </summary>
        [DispId(0x6803003f)]
        short LastOP { [DispId(0x6803003f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Get-only short, read like LastOP.
        /// </summary>
        [DispId(0x6803003e)]
        short LastOPCode { [DispId(0x6803003e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// A BSTR read-back whose name matches the CodProd parameter of the opReparto family.
        /// </summary>
        [DispId(0x6803003d)]
        string LastCodProd { [DispId(0x6803003d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Float, wide enough for both the short Qta and the float QtaDec quantities.
        /// </summary>
        [DispId(0x6803003c)]
        float LastQta { [DispId(0x6803003c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short, matching the type of the TipoPrezzo parameter.
        /// </summary>
        [DispId(0x6803003b)]
        short LastTipoPre { [DispId(0x6803003b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Currency read-backs like this one come back with at most four decimal places. 19.9m
        /// written earlier reads back as 19.9000m, which is equal as a decimal even though its
        /// scale differs when printed.
        /// </summary>
        [DispId(0x6803003a)]
        decimal LastPre { [DispId(0x6803003a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Currency read-back.
        /// </summary>
        [DispId(0x68030039)]
        decimal LastImp { [DispId(0x68030039), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Currency read-back matching the ImportoValuta parameter name.
        /// </summary>
        [DispId(0x68030038)]
        decimal LastImportoValuta { [DispId(0x68030038), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Short department index, the same type as Rep.
        /// </summary>
        [DispId(0x68030037)]
        short LastRep { [DispId(0x68030037), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Currency subtotal; the SubTotFisc and SubTotNFisc pair further down split the subtotal
        /// under separate names.
        /// </summary>
        [DispId(0x68030036)]
        decimal LastSubT { [DispId(0x68030036), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Float percentage, paired in type with the Perc parameters of the SubTot methods.
        /// </summary>
        [DispId(0x68030035)]
        float LastPerc { [DispId(0x68030035), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x68030034)]
        decimal LastTotFisc { [DispId(0x68030034), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Currency, the non-fiscal counterpart name of LastTotFisc.
        /// </summary>
        [DispId(0x68030033)]
        decimal LastTotNFisc { [DispId(0x68030033), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// LastGG, LastMM, LastAA, LastHH, LastMin and LastSec are separate shorts. A caller
        /// building a DateTime from them must check each range itself, since the interface does
        /// not.
        /// </summary>
        [DispId(0x68030032)]
        short LastGG { [DispId(0x68030032), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short, read together with LastGG and LastAA.
        /// </summary>
        [DispId(0x68030031)]
        short LastMM { [DispId(0x68030031), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x68030030)]
        decimal LastNettoPrecedente { [DispId(0x68030030), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Short, with the same two-or-four-digit ambiguity as the year parameters.
        /// </summary>
        [DispId(0x6803002f)]
        short LastAA { [DispId(0x6803002f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x6803002e)]
        short LastHH { [DispId(0x6803002e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x6803002d)]
        short LastMin { [DispId(0x6803002d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// DateTime is marshalled from the COM DATE type, an OLE Automation date stored as a
        /// double, so precision below about a millisecond is not kept.
        /// </summary>
        [DispId(0x6803002c)]
        DateTime LastDate { [DispId(0x6803002c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// int rather than short, so counts above 32767 fit.
        /// </summary>
        [DispId(0x6803002b)]
        int LastNumSF { [DispId(0x6803002b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// int, like LastNumSF.
        /// </summary>
        [DispId(0x6803002a)]
        int LastNumSNF { [DispId(0x6803002a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x68030029)]
        decimal LastRim { [DispId(0x68030029), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x68030028)]
        decimal LastRest { [DispId(0x68030028), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030027)]
        short LastCC { [DispId(0x68030027), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030026)]
        short LastNumTick { [DispId(0x68030026), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short, the same index type as NValuta.
        /// </summary>
        [DispId(0x68030025)]
        short LastNValuta { [DispId(0x68030025), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x68030024)]
        decimal LastSubTotFisc { [DispId(0x68030024), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x68030023)]
        decimal LastSubTotNFisc { [DispId(0x68030023), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// From here to LastUMFattura the names match opProgReparto's parameters in the same order.
        /// </summary>
        [DispId(0x68030022)]
        short LastNReparto { [DispId(0x68030022), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// BSTR read-back.
        /// </summary>
        [DispId(0x68030021)]
        string LastDescReparto { [DispId(0x68030021), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Currency. Only LastPrezzo1 to LastPrezzo3 exist, matching the three price slots.
        /// </summary>
        [DispId(0x68030020)]
        decimal LastPrezzo1 { [DispId(0x68030020), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x6803001f)]
        decimal LastPrezzo2 { [DispId(0x6803001f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x6803001e)]
        decimal LastPrezzo3 { [DispId(0x6803001e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x6803001d)]
        short LastItem { [DispId(0x6803001d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short tax index for the department.
        /// </summary>
        [DispId(0x6803001c)]
        short LastNTassaRep { [DispId(0x6803001c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x6803001b)]
        decimal LastLimite { [DispId(0x6803001b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x6803001a)]
        short LastGruppoStampa { [DispId(0x6803001a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030019)]
        short LastSuperGruppoMerceologico { [DispId(0x68030019), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x68030018)]
        string LastUMFattura { [DispId(0x68030018), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Short, the index half of opProgTassa's pair.
        /// </summary>
        [DispId(0x68030017)]
        short LastNTassa { [DispId(0x68030017), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Float. See opProgTassa for how float rates read back.
        /// </summary>
        [DispId(0x68030016)]
        float LastAliquota { [DispId(0x68030016), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Float, matching PercReparto.
        /// </summary>
        [DispId(0x68030015)]
        float LastPercReparto { [DispId(0x68030015), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030014)]
        short LastNCartaCC { [DispId(0x68030014), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x68030013)]
        string LastDescCartaCC { [DispId(0x68030013), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030012)]
        short LastNTipoTicket { [DispId(0x68030012), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x68030011)]
        string LastDescTicket { [DispId(0x68030011), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x68030010)]
        decimal LastValoreTicket { [DispId(0x68030010), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x6803000f)]
        string LastDescValuta { [DispId(0x6803000f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Double, matching ValoreValuta's type, so no float rounding is added on the way back.
        /// </summary>
        [DispId(0x6803000e)]
        double LastValoreValuta { [DispId(0x6803000e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// From here to LastPerOpr the names match opProgOpr's four parameters.
        /// </summary>
        [DispId(0x6803000d)]
        short LastNumeroOperatore { [DispId(0x6803000d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x6803000c)]
        string LastDescOpr { [DispId(0x6803000c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x6803000b)]
        short LastCodOprSegr { [DispId(0x6803000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Float.
        /// </summary>
        [DispId(0x6803000a)]
        float LastPerOpr { [DispId(0x6803000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030009)]
        short LastNumFlag { [DispId(0x68030009), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030008)]
        short LastFlag { [DispId(0x68030008), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030007)]
        short LastNumConf { [DispId(0x68030007), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030006)]
        short LastConf { [DispId(0x68030006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030005)]
        short LastNumRiga { [DispId(0x68030005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030004)]
        short LastTipoStampa { [DispId(0x68030004), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// int. LastMatrFiscExtended further down offers the same name as a string.
        /// </summary>
        [DispId(0x68030003)]
        int LastMatrFisc { [DispId(0x68030003), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Major, Minor and Revision are separate shorts. Compare them numerically in that order:
        /// 2.10.0 is later than 2.9.5 because Minor 10 exceeds 9, which a string comparison would
        /// get wrong.
        /// </summary>
        [DispId(0x68030002)]
        short Major { [DispId(0x68030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030001)]
        short Minor { [DispId(0x68030001), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030000)]
        short Revision { [DispId(0x68030000), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Currency amount with no default, unlike opContante.
        /// </summary>
        [DispId(0x600300fb), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opContanteEntrate([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);
        /// <summary>
        /// Same shape as opContanteEntrate.
        /// </summary>
        [DispId(0x600300fc), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opContanteUscite([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);
        /// <summary>
        /// NContante selects a described cash entry programmed by opProgContanteConDesc, and the
        /// amount follows as Currency.
        /// </summary>
        [DispId(0x600300fd), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opContanteConDesc([In] short CodOpr, [In] short NContante, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoContante);
        /// <summary>
        /// Operator code plus one BSTR line.
        /// </summary>
        [DispId(0x600300fe), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opMsgPromo([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescrMsg);
        /// <summary>
        /// Pairs with opReadContDesc; the description read back appears as LastDescContante and the
        /// index as LastNContanteDesc.
        /// </summary>
        [DispId(0x600300ff), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgContanteConDesc([In] short NContante, [In, MarshalAs(UnmanagedType.BStr)] string DescContante);
        /// <summary>
        /// Currency amount with no department argument, unlike the opReparto sale methods.
        /// </summary>
        [DispId(0x60030100), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRepartoAbbuono([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAbbuono);
        /// <summary>
        /// Get-only short.
        /// </summary>
        [DispId(0x680300c3)]
        short LastNContanteDesc { [DispId(0x680300c3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Operator code only.
        /// </summary>
        [DispId(0x60030151), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opScontrino([In] short CodOpr);
        /// <summary>
        /// Same shape as opContanteEntrate.
        /// </summary>
        [DispId(0x60030152), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opContanteRecCredito([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);
        /// <summary>
        /// Same shape as opAssegno.
        /// </summary>
        [DispId(0x60030153), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opAssegnoRecCredito([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);
        /// <summary>
        /// Same shape as opAssegno.
        /// </summary>
        [DispId(0x60030154), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opAssegnoEntrate([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);
        /// <summary>
        /// Same shape as opAssegno.
        /// </summary>
        [DispId(0x60030155), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opAssegnoUscite([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);
        /// <summary>
        /// Index before amount, as in opContanteVal, with the same risk of swapped literals
        /// compiling.
        /// </summary>
        [DispId(0x60030156), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opAssegnoEntrateVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);
        /// <summary>
        /// Same shape as opAssegnoEntrateVal.
        /// </summary>
        [DispId(0x60030157), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opAssegnoUsciteVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);
        /// <summary>
        /// The only Assegno method with a defaulted amount, 0m, inserted at the call site like
        /// opContanteVal's.
        /// </summary>
        [DispId(0x60030158), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opAssegnoVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0m);
        /// <summary>
        /// Numero is an int, wider than most counts here.
        /// </summary>
        [DispId(0x60030159), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opNonCalcola([In] short CodOpr, [In] int Numero);
        /// <summary>
        /// Same shape as opContanteVal but with no default on the amount.
        /// </summary>
        [DispId(0x6003015a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opContanteEntrateVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);
        /// <summary>
        /// Same shape as opContanteEntrateVal.
        /// </summary>
        [DispId(0x6003015b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opContanteUsciteVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);
        /// <summary>
        /// Passed as text, so leading zeros are kept: "01234567890" would lose its first digit if
        /// held in a numeric type. No length or checksum check happens on the managed side.
        /// </summary>
        [DispId(0x6003015c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opPartitaIVA([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string PartitaIVA);
        /// <summary>
        /// Text as well. Any format check is left to the control.
        /// </summary>
        [DispId(0x6003015d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opCodFiscale([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string CodiceFiscale);
        /// <summary>
        /// The bool marshals as VARIANT_BOOL. SetInvoiceParameters has the same five types in the
        /// same order, and the read-back names are LastNumFatt, LastNRigheFatt,
        /// LastNRigheBiancheFatt, LastStampaIntestazione and LastDescEsenzione.
        /// </summary>
        [DispId(0x6003015e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgParFatt([In] short NumFatt, [In] short NumRigheTot, [In] short NumRigheInTesta, [In] bool StampaIntestazione, [In, MarshalAs(UnmanagedType.BStr)] string DescEsenzione);
        /// <summary>
        /// Takes no argument, like GetInvoiceParameters.
        /// </summary>
        [DispId(0x6003015f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadParFatt();
        /// <summary>
        /// Reads one described cash entry by index.
        /// </summary>
        [DispId(0x60030160), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadContDesc([In] short NContante);
        /// <summary>
        /// The PLU totals come as X and Z, Gior and Per. The X pair names its second parameter
        /// CodPLU and the Z pair CodicePLU. Positional calls are unaffected, but a named argument
        /// must use the exact name of each method.
        /// </summary>
        [DispId(0x60030161), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opXTotPLUGior([In] short CodOpr, [In] short CodPLU);
        /// <summary>
        /// Period counterpart of opXTotPLUGior.
        /// </summary>
        [DispId(0x60030162), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opXTotPLUPer([In] short CodOpr, [In] short CodPLU);
        /// <summary>
        /// Z counterpart with CodicePLU.
        /// </summary>
        [DispId(0x60030163), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opZTotPLUGior([In] short CodOpr, [In] short CodicePLU);
        /// <summary>
        /// Period counterpart of opZTotPLUGior.
        /// </summary>
        [DispId(0x60030164), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opZTotPLUPer([In] short CodOpr, [In] short CodicePLU);
        /// <summary>
        /// N1 and N2 bound a numeric range. Nothing here enforces N1 &lt;= N2, so reversed bounds
        /// reach the control as given.
        /// </summary>
        [DispId(0x60030165), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opZFNumPro([In] short CodOpr, [In] short N1, [In] short N2);
        /// <summary>
        /// Two dates as six shorts, day, month, year for the start and then for the end. Passing
        /// the end first compiles without complaint.
        /// </summary>
        [DispId(0x60030166), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opZFDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);
        /// <summary>
        /// Same seven-short shape as opZFDate.
        /// </summary>
        [DispId(0x60030167), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opZSommaSFDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);
        /// <summary>
        /// The opReadTotaleFinanziario family takes an enumEPS_PERIODO first. Some members add a
        /// short index for department, currency, card, ticket, tax or described cash.
        /// </summary>
        [DispId(0x60030168), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioReparto([In] enumEPS_PERIODO Periodo, [In] short NReparto);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x60030169), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioResi([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x6003016a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioStorni([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x6003016b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioCorrezioni([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x6003016c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioAnnulliScontrino([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x6003016d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontiVal([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x6003016e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontiPerc([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period only; the Val counterpart is opReadTotaleFinanziarioMaggiorazioniVal further
        /// down.
        /// </summary>
        [DispId(0x6003016f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioMaggiorazioniPerc([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x60030170), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioRecCreditiContanti([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period plus a currency index, named NumeroValuta here where other methods use NValuta.
        /// </summary>
        [DispId(0x60030171), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioEntrateCont([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        /// <summary>
        /// Same shape as the Entrate variant.
        /// </summary>
        [DispId(0x60030172), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioUsciteCont([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        /// <summary>
        /// Period and currency index.
        /// </summary>
        [DispId(0x60030173), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioContantiVal([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        /// <summary>
        /// Period only, without the currency index of the Val variant.
        /// </summary>
        [DispId(0x60030174), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioContanti([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x60030175), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioRecCreditiAssegni([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period and currency index.
        /// </summary>
        [DispId(0x60030176), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioEntrateAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        /// <summary>
        /// Period and currency index.
        /// </summary>
        [DispId(0x60030177), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioUsciteAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        /// <summary>
        /// Period and currency index.
        /// </summary>
        [DispId(0x60030178), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        /// <summary>
        /// Period and card index.
        /// </summary>
        [DispId(0x60030179), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioCredCC([In] enumEPS_PERIODO Periodo, [In] short NCartaCC);
        /// <summary>
        /// The index is named NTicket here, not NTipoTicket as elsewhere.
        /// </summary>
        [DispId(0x6003017a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioTicket([In] enumEPS_PERIODO Periodo, [In] short NTicket);
        /// <summary>
        /// Period and tax index.
        /// </summary>
        [DispId(0x6003017b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioTasse([In] enumEPS_PERIODO Periodo, [In] short NTassa);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x6003017c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioApertureCassetto([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x6003017d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioFatture([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x6003017e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioRicevute([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x6003017f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontriniFiscali([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x60030180), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontriniMemoriaFiscale([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x60030181), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontriniNonFiscali([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period and described cash index.
        /// </summary>
        [DispId(0x60030182), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioContantiConDesc([In] enumEPS_PERIODO Periodo, [In] short NContante);
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x6803010e)]
        string LastDescContante { [DispId(0x6803010e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// The short read-backs here use opProgParFatt's names.
        /// </summary>
        [DispId(0x6803010d)]
        short LastNumFatt { [DispId(0x6803010d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x6803010c)]
        short LastNRigheFatt { [DispId(0x6803010c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x6803010b)]
        short LastNRigheBiancheFatt { [DispId(0x6803010b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// VARIANT_BOOL marshalled to bool.
        /// </summary>
        [DispId(0x6803010a)]
        bool LastStampaIntestazione { [DispId(0x6803010a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x68030109)]
        string LastDescEsenzione { [DispId(0x68030109), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// int.
        /// </summary>
        [DispId(0x68030108)]
        int LastNum { [DispId(0x68030108), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030107)]
        short LastParametroDaLeggere { [DispId(0x68030107), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030106)]
        short LastDatoLetto { [DispId(0x68030106), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// int count.
        /// </summary>
        [DispId(0x68030105)]
        int LastTotalePezziLetti { [DispId(0x68030105), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x68030104)]
        decimal LastTotaleImportiLetti { [DispId(0x68030104), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// int count.
        /// </summary>
        [DispId(0x68030103)]
        int LastTotaleConteggiLetti { [DispId(0x68030103), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x68030102)]
        decimal LastImponibileLetto { [DispId(0x68030102), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Double, unlike the int LastTotalePezziLetti, so fractional quantities fit.
        /// </summary>
        [DispId(0x68030101)]
        double LastTotalePezziRepartoLetti { [DispId(0x68030101), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// The invoice number is an int here, wider than the short NumFatt of opProgParFatt. Values
        /// above 32767 pass here but could not be passed to that setter.
        /// </summary>
        [DispId(0x600301d3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opFattura([In] short CodOpr, [In] int NumeroFattura);
        /// <summary>
        /// int receipt number, like opFattura.
        /// </summary>
        [DispId(0x600301d4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRicFiscale([In] short CodOpr, [In] int NumeroRicevuta);
        /// <summary>
        /// Row index plus BSTR text, like opRigheAgg.
        /// </summary>
        [DispId(0x600301d5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opPromoAgg([In] short CodOpr, [In] short NRigaPromo, [In, MarshalAs(UnmanagedType.BStr)] string DescPromo);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x600301d6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioChiusureGiornaliere([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x600301d7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioFiscaleGiornaliero([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x600301d8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioMaggiorazioniVal([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Operator code only; GetFiscalReceiptNumber has the same shape.
        /// </summary>
        [DispId(0x600301d9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadNumeroScontrino([In] short CodOpr);
        /// <summary>
        /// Three parameters only. opPrintBarcodeExtended and PrintBarcode take ten, including
        /// position, width and the HRI settings.
        /// </summary>
        [DispId(0x600301da), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opPrintBarcode([In] short CodOpr, [In] short TipoBarcode, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);
        /// <summary>
        /// Currency amount with no department argument.
        /// </summary>
        [DispId(0x600301db), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRepartoValPlus([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ValReparto);
        /// <summary>
        /// Currency amount.
        /// </summary>
        [DispId(0x600301dc), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opSubTotValPlus([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ValSubTotPlus);
        /// <summary>
        /// Qta comes before DescProd here, the reverse of opRepartoQDec, and Allineamento is an
        /// enumEPS_ALIGNLIGHT. PrintRecItem has this same order. Mixing orders between the two
        /// families puts the description into the wrong slot, which the compiler catches only
        /// because float and string differ.
        /// </summary>
        [DispId(0x600301dd), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRepartoLight([In] short CodOpr, [In] float Qta, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] enumEPS_ALIGNLIGHT Allineamento);
        /// <summary>
        /// Operator code only. The interface also exposes LastState as a string.
        /// </summary>
        [DispId(0x600301de), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadStato([In] short CodOpr);
        /// <summary>
        /// The full path is passed as a BSTR. Nothing on the managed side checks that the file
        /// exists.
        /// </summary>
        [DispId(0x600301df), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgLogoGrafico([In, MarshalAs(UnmanagedType.BStr)] string FullFilePath);
        /// <summary>
        /// One date as three shorts, followed by an N1 and N2 range.
        /// </summary>
        [DispId(0x600301e0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opZDGFENumPro([In] short CodOpr, [In] short dd, [In] short MM, [In] short YYYY, [In] short N1, [In] short N2);
        /// <summary>
        /// Same seven-short shape as opZFDate.
        /// </summary>
        [DispId(0x600301e1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opZDGFEDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);
        /// <summary>
        /// Same leading shape as opZDGFENumPro with a trailing FirstRead bool.
        /// </summary>
        [DispId(0x600301e2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadDGFENumPro([In] short CodOpr, [In] short dd, [In] short MM, [In] short YYYY, [In] short N1, [In] short N2, [In] bool FirstRead);
        /// <summary>
        /// Same as opZDGFEDate plus the trailing FirstRead bool.
        /// </summary>
        [DispId(0x600301e3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadDGFEDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x6803018d)]
        string LastModel { [DispId(0x6803018d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x6803018c)]
        string LastOEM { [DispId(0x6803018c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// String form next to the int LastMatrFisc.
        /// </summary>
        [DispId(0x6803018b)]
        string LastMatrFiscExtended { [DispId(0x6803018b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// VARIANT_BOOL.
        /// </summary>
        [DispId(0x6803018a)]
        bool LastTotAC { [DispId(0x6803018a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x68030189)]
        string LastCPUsw { [DispId(0x68030189), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x68030188)]
        string LastMFsw { [DispId(0x68030188), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x68030187)]
        string LastState { [DispId(0x68030187), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// int.
        /// </summary>
        [DispId(0x68030186)]
        int LastNS { [DispId(0x68030186), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// int.
        /// </summary>
        [DispId(0x68030185)]
        int LastNR { [DispId(0x68030185), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x68030184)]
        string LastDGFE { [DispId(0x68030184), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Read-write VARIANT_BOOL.
        /// </summary>
        [DispId(0x68030183)]
        bool Retry { [DispId(0x68030183), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x68030183), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// Get-only, so managed code can only observe it.
        /// </summary>
        [DispId(0x680301e8)]
        bool OCXBusy { [DispId(0x680301e8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Read-write short; the signed type limits settable values to at most 32767.
        /// </summary>
        [DispId(0x680301e7)]
        short TimeoutOP { [DispId(0x680301e7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x680301e7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// Same range rule as TimeoutOP.
        /// </summary>
        [DispId(0x680301e6)]
        short TimeoutACK { [DispId(0x680301e6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x680301e6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// Get-only counterpart name of TimeoutOP.
        /// </summary>
        [DispId(0x680301e5)]
        short LastTimeoutOP { [DispId(0x680301e5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Get-only counterpart name of TimeoutACK.
        /// </summary>
        [DispId(0x680301e4)]
        short LastTimeoutACK { [DispId(0x680301e4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// LenCommands is a separate int that the marshaller does not derive from Extra. The
        /// interface does not tie the two together, so the caller supplies it.
        /// </summary>
        [DispId(0x6003023d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opActivateESCPOSCommand([In] short CodOpr, [In] int LenCommands, [In] bool NotUsed, [In, MarshalAs(UnmanagedType.BStr)] string Extra);
        /// <summary>
        /// SxDx is a plain short. PrintRecTotal takes the same kinds of arguments but uses an
        /// enumEPS_ALIGNLIGHT in that last slot, so the two are not interchangeable without a cast.
        /// </summary>
        [DispId(0x6003023e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opPaymentLight([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescPayment, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo, [In] enumPAYMENT_TYPE TypePayment, [In] short Index, [In] short SxDx);
        /// <summary>
        /// Operator code plus one BSTR.
        /// </summary>
        [DispId(0x6003023f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opHeaderAggiuntivo([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescHeader);
        /// <summary>
        /// No argument; the value is exposed through LastGranTotale. ReadGranTotal has the same
        /// empty shape.
        /// </summary>
        [DispId(0x60030240), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadGranTotale();
        /// <summary>
        /// Same shapes as PrintRecAdjustment except the last parameter, a short here and an enum
        /// there.
        /// </summary>
        [DispId(0x60030241), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opValMinusLight([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string Desc, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo, [In] short TypeMinus, [In] short Rep, [In] short SxDx);
        /// <summary>
        /// DescProd comes before QtaDec, matching PrintRecVoidItem, unlike opRepartoLight.
        /// </summary>
        [DispId(0x60030242), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRepartoStornoLight([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short SxDx);
        /// <summary>
        /// Same order as opRepartoStornoLight; PrintRecRefund matches it with an enum alignment.
        /// </summary>
        [DispId(0x60030243), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opRepartoResoLight([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short SxDx);
        /// <summary>
        /// Ten positional parameters, with TypeBarcode and BarCode last. PrintBarcode repeats the
        /// shape. Several are adjacent shorts, so a swapped argument compiles silently.
        /// </summary>
        [DispId(0x60030244), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opPrintBarcodeExtended([In] short CodOpr, [In] short Position, [In] short Width, [In] short Lenght, [In] short HRI, [In] short HRIF, [In, MarshalAs(UnmanagedType.BStr)] string Extra1, [In, MarshalAs(UnmanagedType.BStr)] string Extra2, [In] short TypeBarcode, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);
        /// <summary>
        /// Operator code only; EJStatus has the same shape.
        /// </summary>
        [DispId(0x60030245), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadDGFEState([In] short CodOpr);
        /// <summary>
        /// Operator code only; EJFormat has the same shape.
        /// </summary>
        [DispId(0x60030246), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opDGFEFormat([In] short CodOpr);
        /// <summary>
        /// Each of the six opT methods starts with the same RandomNumber and Keyword shorts. Only
        /// opTPrintTicket adds print type, font and the row text.
        /// </summary>
        [DispId(0x60030247), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opTActiveTicketMode([In] short RandomNumber, [In] short Keyword);
        /// <summary>
        /// Same leading pair as opTActiveTicketMode.
        /// </summary>
        [DispId(0x60030248), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opTOpenTicket([In] short RandomNumber, [In] short Keyword);
        /// <summary>
        /// The row text is a BSTR after three shorts.
        /// </summary>
        [DispId(0x60030249), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opTPrintTicket([In] short RandomNumber, [In] short Keyword, [In] short TypePrint, [In] short FontRow, [In, MarshalAs(UnmanagedType.BStr)] string RowToPrint);
        /// <summary>
        /// Same pair only.
        /// </summary>
        [DispId(0x6003024a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opTCloseTicket([In] short RandomNumber, [In] short Keyword);
        /// <summary>
        /// Same pair only.
        /// </summary>
        [DispId(0x6003024b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opTCancelTicket([In] short RandomNumber, [In] short Keyword);
        /// <summary>
        /// Same pair only.
        /// </summary>
        [DispId(0x6003024c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opTDeactiveTicketMode([In] short RandomNumber, [In] short Keyword);
        /// <summary>
        /// Read-write BSTR; each access is a COM call.
        /// </summary>
        [DispId(0x680301f0)]
        string ExtendedLicenseGraphic { [DispId(0x680301f0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x680301f0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// Read-write BSTR.
        /// </summary>
        [DispId(0x680301ef)]
        string ExtendedLicenseTicketing { [DispId(0x680301ef), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x680301ef), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// Currency read-back.
        /// </summary>
        [DispId(0x680301ee)]
        decimal LastGranTotale { [DispId(0x680301ee), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// int.
        /// </summary>
        [DispId(0x680301ed)]
        int LastNumAzzeramenti { [DispId(0x680301ed), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680301ec)]
        short LastDGFEState { [DispId(0x680301ec), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680301eb)]
        short LastDGFEUtil { [DispId(0x680301eb), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680301ea)]
        short LastDGFENum { [DispId(0x680301ea), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }

        /// <summary>
        /// VARIANT_BOOL.
        /// </summary>
        [DispId(0x680301e9)]
        bool LastIsPaymentLightGlobal { [DispId(0x680301e9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Extra is optional with its default compiled into callers. PrintRecText has the same six
        /// parameters in the same order.
        /// </summary>
        [DispId(0x6003029b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opAddRowDesc([In] short CodOpr, [In] short TipoRiga, [In] short NumRiga, [In] short PrintFont, [In, MarshalAs(UnmanagedType.BStr)] string RowDesc, [In, MarshalAs(UnmanagedType.BStr)] string Extra = "");
        /// <summary>
        /// Reads one header row, whose text appears in LastDescrRigaIntestazione.
        /// </summary>
        [DispId(0x6003029c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadRigaInt([In] short NRigaInt);
        /// <summary>
        /// A single BSTR in, a short status out.
        /// </summary>
        [DispId(0x6003029d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short OutputStr([In, MarshalAs(UnmanagedType.BStr)] string OutputSt);
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x6803024d)]
        string LastDescrRigaIntestazione { [DispId(0x6803024d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// Operator code only. BeginFiscalReceipt and opChiudiScontrinoFiscale share this shape.
        /// </summary>
        [DispId(0x60030312), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opApriScontrinoFiscale([In] short CodOpr);
        /// <summary>
        /// Takes an enumTipoStampaVisSubTotale. LastTipoRichiestaSubTotal comes back typed as
        /// enumSubRim, a different enum, so comparing the two needs an explicit cast.
        /// </summary>
        [DispId(0x60030313), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opStampaVisSubtotale([In] short CodOpr, [In] enumTipoStampaVisSubTotale TipoRichiesta, [In, MarshalAs(UnmanagedType.BStr)] string SpareWord);
        /// <summary>
        /// Seven parameters, with three Currency prices, department and barcode. SetPLU has the
        /// same order, and the read-backs are LastCodPLU through LastBarcodePLU.
        /// </summary>
        [DispId(0x60030314), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgPLUTable([In] short CodPLU, [In, MarshalAs(UnmanagedType.BStr)] string DescPLU, [In, MarshalAs(UnmanagedType.Currency)] decimal Price1, [In, MarshalAs(UnmanagedType.Currency)] decimal Price2, [In, MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short NRep, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);
        /// <summary>
        /// Key index then PLU code, both short.
        /// </summary>
        [DispId(0x60030315), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgDirectPLUKey([In] short NKey, [In] short CodPLU);
        /// <summary>
        /// Key then function code, with read-backs LastPS2Key and LastPS2Fun.
        /// </summary>
        [DispId(0x60030316), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgPS2Key([In] short PS2Key, [In] short PS2Function);
        /// <summary>
        /// Nine positional parameters with an enum type first. The Currency price sits between two
        /// strings and three shorts.
        /// </summary>
        [DispId(0x60030317), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgSalesPromotionTable([In] short NumPromotion, [In] enumEPS_PROMO_TYPE TypePromotion, [In] short CodTastiera, [In, MarshalAs(UnmanagedType.BStr)] string BarCode, [In, MarshalAs(UnmanagedType.BStr)] string DescrPromo, [In, MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short NRep, [In] short CodPLU, [In, MarshalAs(UnmanagedType.BStr)] string DummyBytes);
        /// <summary>
        /// Reads one PLU by code.
        /// </summary>
        [DispId(0x60030318), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadPLUTable([In] short CodPLU);
        /// <summary>
        /// Reads one direct key by index.
        /// </summary>
        [DispId(0x60030319), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadDirectPLUKey([In] short NKey);
        /// <summary>
        /// Reads one key.
        /// </summary>
        [DispId(0x6003031a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadPS2Key([In] short PS2Key);
        /// <summary>
        /// Takes only the PLU code; no confirmation parameter exists.
        /// </summary>
        [DispId(0x6003031b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opResetTotItemAmountPLU([In] short CodPLU);
        /// <summary>
        /// Reads one promotion by number.
        /// </summary>
        [DispId(0x6003031c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadSalesPromotionTable([In] short NumPromotion);
        /// <summary>
        /// The enum comes before the number here, the reverse of opProgSalesPromotionTable's first
        /// two slots.
        /// </summary>
        [DispId(0x6003031d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opResetSalesPromotionTableAmount([In] enumEPS_PROMO_TYPE TypePromotion, [In] short NumPromotion);
        /// <summary>
        /// Same shape as the reset.
        /// </summary>
        [DispId(0x6003031e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadSalesPromotionTableAmount([In] enumEPS_PROMO_TYPE TypePromotion, [In] short NumPromotion);
        /// <summary>
        /// Totals read back through LastTotItemPLU as a double and LastTotAmountPLU as Currency.
        /// </summary>
        [DispId(0x6003031f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotItemAmountPLU([In] short CodPLU);
        /// <summary>
        /// Returns an int, not the usual short status.
        /// </summary>
        [DispId(0x60030320), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SocketOpen();
        /// <summary>
        /// Also returns an int.
        /// </summary>
        [DispId(0x60030321), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SocketClose();
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680302ba)]
        short LastCodPLU { [DispId(0x680302ba), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x680302b9)]
        string LastDescPLU { [DispId(0x680302b9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x680302b8)]
        decimal LastPrice1PLU { [DispId(0x680302b8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x680302b7)]
        decimal LastPrice2PLU { [DispId(0x680302b7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x680302b6)]
        decimal LastPrice3PLU { [DispId(0x680302b6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680302b5)]
        short LastNRepPLU { [DispId(0x680302b5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x680302b4)]
        string LastBarcodePLU { [DispId(0x680302b4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680302b3)]
        short LastNKey { [DispId(0x680302b3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// enumSubRim; see opStampaVisSubtotale for the type mismatch.
        /// </summary>
        [DispId(0x680302b2)]
        enumSubRim LastTipoRichiestaSubTotal { [DispId(0x680302b2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x680302b1)]
        decimal LastSubRim { [DispId(0x680302b1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Double.
        /// </summary>
        [DispId(0x680302b0)]
        double LastTotItemPLU { [DispId(0x680302b0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x680302af)]
        decimal LastTotAmountPLU { [DispId(0x680302af), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680302ae)]
        short LastNumPromo { [DispId(0x680302ae), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// enumEPS_PROMO_TYPE, the same type used by the promotion methods.
        /// </summary>
        [DispId(0x680302ad)]
        enumEPS_PROMO_TYPE LastTypePromo { [DispId(0x680302ad), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680302ac)]
        short LastCodKeyPromo { [DispId(0x680302ac), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x680302ab)]
        string LastBarcodePromo { [DispId(0x680302ab), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x680302aa)]
        string LastDescPromo { [DispId(0x680302aa), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x680302a9)]
        decimal LastPricePromo { [DispId(0x680302a9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680302a8)]
        short LastNRepPromo { [DispId(0x680302a8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680302a7)]
        short LastCodPLUPromo { [DispId(0x680302a7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Read-write enum; undefined cast values pass through unchecked.
        /// </summary>
        [DispId(0x680302a6)]
        enumEPS_COMM_MODALITY COMM_Modality { [DispId(0x680302a6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x680302a6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// Read-write BSTR. The text is not parsed on the managed side.
        /// </summary>
        [DispId(0x680302a5)]
        string RemotePrinterIPAddress { [DispId(0x680302a5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x680302a5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// A signed short, so only 0 to 32767 are positive. A port number like 40000 held in an int
        /// becomes -25536 when cast to short.
        /// </summary>
        [DispId(0x680302a4)]
        short RemotePrinterTCPPortNumber { [DispId(0x680302a4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x680302a4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680302a3)]
        short LastPS2Key { [DispId(0x680302a3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680302a2)]
        short LastPS2Fun { [DispId(0x680302a2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short, paired by name with LastTotImp1.
        /// </summary>
        [DispId(0x680302a1)]
        short LastTotOp1 { [DispId(0x680302a1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x680302a0)]
        decimal LastTotImp1 { [DispId(0x680302a0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x6803029f)]
        short LastTotOp2 { [DispId(0x6803029f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x6803029e)]
        decimal LastTotImp2 { [DispId(0x6803029e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// handleSocket is a ref int marked In and Out, so the caller passes a variable and the
        /// value the control leaves is copied back into it. The int type matches SocketOpen's
        /// result and INVALID_SOCKET.
        /// </summary>
        [DispId(0x60030379), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SocketIsOpen([In, Out] ref int handleSocket);
        /// <summary>
        /// Read-write short, with the same signed range as the other timeouts.
        /// </summary>
        [DispId(0x6803037a)]
        short TCPConnTimeOut { [DispId(0x6803037a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x6803037a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// Period only.
        /// </summary>
        [DispId(0x600303d2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioNoteDiCredito([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// Operator code plus the serial text as a BSTR.
        /// </summary>
        [DispId(0x6003042e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgMatricolaFiscale([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string MatricolaFiscale);
        /// <summary>
        /// Operator code only; PrinterReset has the same shape.
        /// </summary>
        [DispId(0x6003042f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opResetPrinter([In] short CodOpr);
        /// <summary>
        /// No argument; LastGranTotaleNoteDiCredito holds the matching name.
        /// </summary>
        [DispId(0x60030430), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadGranTotaleNdc();
        /// <summary>
        /// Operator code only.
        /// </summary>
        [DispId(0x60030431), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opTestPrinter([In] short CodOpr);
        /// <summary>
        /// Read-write BSTR.
        /// </summary>
        [DispId(0x680303d4)]
        string ExtendedLicenseProgramming { [DispId(0x680303d4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x680303d4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x680303d3)]
        decimal LastGranTotaleNoteDiCredito { [DispId(0x680303d3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Index then Currency amount; opReadContanteConDescrizionePredefinito reads the same
        /// index.
        /// </summary>
        [DispId(0x6003048e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgContanteConDescPredefinito([In] short NContante, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);
        /// <summary>
        /// The amount read back is exposed as LastImportoContanteDesc.
        /// </summary>
        [DispId(0x6003048f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadContanteConDescrizionePredefinito([In] short NContante);
        /// <summary>
        /// Currency.
        /// </summary>
        [DispId(0x68030432)]
        decimal LastImportoContanteDesc { [DispId(0x68030432), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }
        /// <summary>
        /// Get-only int, the same type as SocketOpen's result and the socket handle.
        /// </summary>
        [DispId(0x68030490)]
        int INVALID_SOCKET { [DispId(0x68030490), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }

        /// <summary>
        /// Takes only day, month and year, while the read-back LastDatePeriodicalCheck is a full
        /// DateTime. Compare by its Date part when only those three matter.
        /// </summary>
        [DispId(0x600304ef), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opProgDatePeriodicalCheck([In] short Giorno, [In] short Mese, [In] short Anno);
        /// <summary>
        /// No argument.
        /// </summary>
        [DispId(0x600304f0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadDatePeriodicalCheck();
        /// <summary>
        /// Same as opZDGFEDate with an enumTipologiaScontrinoDGFE inserted right after the operator
        /// code.
        /// </summary>
        [DispId(0x600304f1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opZDGFEDate2([In] short CodOpr, [In] enumTipologiaScontrinoDGFE TipologiaScontrino, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);
        /// <summary>
        /// Same as opReadDGFEDate with the same enum inserted after the operator code.
        /// </summary>
        [DispId(0x600304f2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadDGFEDate2([In] short CodOpr, [In] enumTipologiaScontrinoDGFE TipologiaScontrino, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);
        /// <summary>
        /// DateTime marshalled from COM DATE.
        /// </summary>
        [DispId(0x68030491)]
        DateTime LastDatePeriodicalCheck { [DispId(0x68030491), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }

        /// <summary>
        /// InitAddress is a string, not a number, and BytesToRead is a short. The read-backs echo
        /// the type, address text and byte count and return the dump as a string.
        /// </summary>
        [DispId(0x60030578), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opMemoryDump([In] enum_EPS_MEMORY_DUMP MemoryType, [In, MarshalAs(UnmanagedType.BStr)] string InitAddress, [In] short BytesToRead);
        /// <summary>
        /// Operator code only; CloseFiscalReceipt has the same shape.
        /// </summary>
        [DispId(0x60030579), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opChiudiScontrinoFiscale([In] short CodOpr);
        /// <summary>
        /// TotalAmount is Currency. InvoiceType is a plain short, not an enum, so nothing restricts
        /// its values here.
        /// </summary>
        [DispId(0x6003057a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opBeginFiscalDocument([In] short OperatorCode, [In, MarshalAs(UnmanagedType.Currency)] decimal TotalAmount, [In] short InvoiceType, [In, MarshalAs(UnmanagedType.BStr)] string Spare);
        /// <summary>
        /// Operator code plus a spare BSTR.
        /// </summary>
        [DispId(0x6003057b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opPrintTotalAmountFiscalDocument([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Spare);
        /// <summary>
        /// Confirmed marshals as VARIANT_BOOL.
        /// </summary>
        [DispId(0x6003057c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opEndFiscalDocument([In] short OperatorCode, [In] bool Confirmed, [In, MarshalAs(UnmanagedType.BStr)] string Spare);
        /// <summary>
        /// Same types and order as opProgParFatt under English names.
        /// </summary>
        [DispId(0x6003057d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetInvoiceParameters([In] short InvoiceNumber, [In] short TotalNumberOfLines, [In] short TotalNumberOfHeaderLines, [In] bool PrintHeader, [In, MarshalAs(UnmanagedType.BStr)] string TaxExemptionDescription);
        /// <summary>
        /// The two bools both marshal as VARIANT_BOOL. The read-back names begin with
        /// LastFiscalDoc.
        /// </summary>
        [DispId(0x6003057e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetFiscalDocParameters([In] short FiscalDocumentNumber, [In] short TotalNumberOfLines, [In] short TotalNumberOfHeaderLines, [In] bool PrintHeader, [In] bool DefaultPrintInvoiceOrFiscalDoc);
        /// <summary>
        /// Eight positional parameters with two Currency amounts separated by a short VAT index.
        /// Swapping OperationAmount and VatAmount compiles silently.
        /// </summary>
        [DispId(0x6003057f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetInvoiceManagement([In] short OperatorCode, [In] short InvoiceType, [In] short OperationType, [In, MarshalAs(UnmanagedType.Currency)] decimal OperationAmount, [In] short VatIndex, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount, [In, MarshalAs(UnmanagedType.BStr)] string Spare1, [In, MarshalAs(UnmanagedType.BStr)] string Spare2);
        /// <summary>
        /// Seventeen positional parameters: six amount and VAT pairs, all Currency, then an
        /// adjustment amount and type. Shifting any one decimal by a slot compiles, so passing VAT
        /// 22m in GrosAmount2's slot moves every later value along.
        /// </summary>
        [DispId(0x60030580), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short FiscalDocumentRecord([In] short OperatorCode, [In] short InvoiceType, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount1, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount1, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount2, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount2, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount3, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount3, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount4, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount4, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount5, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount5, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount6, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount6, [In, MarshalAs(UnmanagedType.Currency)] decimal AdjustmentAmount, [In] short AdjustmentType, [In, MarshalAs(UnmanagedType.BStr)] string Spare);
        /// <summary>
        /// Line number then text; the read-backs are LastTrailerLineNumber and
        /// LastTrailerLineDescription.
        /// </summary>
        [DispId(0x60030581), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetInvoiceTrailerLine([In] short TrailerLineNumber, [In, MarshalAs(UnmanagedType.BStr)] string TrailerLineDescription);
        /// <summary>
        /// Reads one trailer line by number.
        /// </summary>
        [DispId(0x60030582), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetInvoiceTrailerLine([In] short TrailerLineNumber);
        /// <summary>
        /// ResetCounter defaults to false at the call site. Passing true is the only way to request
        /// a reset, and LastMaintenanceCounterReset exposes a matching name.
        /// </summary>
        [DispId(0x60030583), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short opReadMaintenanceCounter([In] enum_EPS_MAINTENANCE_COUNTER CounterType, [In] bool ResetCounter = false);
        /// <summary>
        /// No argument.
        /// </summary>
        [DispId(0x60030584), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetInvoiceParameters();
        /// <summary>
        /// No argument.
        /// </summary>
        [DispId(0x60030585), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetFiscalDocParameters();
        /// <summary>
        /// int invoice number, like opFattura.
        /// </summary>
        [DispId(0x60030586), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintInvoice([In] short CodOpr, [In] int InvoiceNumber);
        /// <summary>
        /// int document number.
        /// </summary>
        [DispId(0x60030587), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintFiscalDocument([In] short CodOpr, [In] int FiscalDocumentNumber);
        /// <summary>
        /// Operator code only.
        /// </summary>
        [DispId(0x60030588), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short BeginFiscalReceipt([In] short OperatorCode);
        /// <summary>
        /// Operator code only.
        /// </summary>
        [DispId(0x60030589), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short CloseFiscalReceipt([In] short OperatorCode);
        /// <summary>
        /// Operator code only.
        /// </summary>
        [DispId(0x6003058a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintRecVoid([In] short OperatorCode);
        /// <summary>
        /// Quantity comes before Description, the same order as opRepartoLight.
        /// </summary>
        [DispId(0x6003058b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintRecItem([In] short OperatorCode, [In] float Quantity, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);
        /// <summary>
        /// Description comes before Quantity, like PrintRecVoidItem and the Light storno and reso
        /// methods.
        /// </summary>
        [DispId(0x6003058c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintRecRefund([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In] float Quantity, [In, MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);
        /// <summary>
        /// Same shape as PrintRecRefund.
        /// </summary>
        [DispId(0x6003058d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintRecVoidItem([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In] float Quantity, [In, MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);
        /// <summary>
        /// TypeLibFunc 0x40 is the FHidden flag of TypeLibFuncFlags, which hides the method from
        /// type library browsers. PrintRecAdjustment further down has exactly the same parameter
        /// list in its own slot.
        /// </summary>
        [DispId(0x6003058e), TypeLibFunc((short) 0x40), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintRecAjustment([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short TypeMinus, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);
        /// <summary>
        /// TypePayment and Index come before an enumEPS_ALIGNLIGHT alignment. opPaymentLight uses a
        /// short there instead.
        /// </summary>
        [DispId(0x6003058f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintRecTotal([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] enumPAYMENT_TYPE TypePayment, [In] short Index, [In] enumEPS_ALIGNLIGHT TextAlignment);
        /// <summary>
        /// Same shape as opStampaVisSubtotale.
        /// </summary>
        [DispId(0x60030590), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintRecSubtotal([In] short OperatorCode, [In] enumTipoStampaVisSubTotale TypePrint, [In, MarshalAs(UnmanagedType.BStr)] string SpareWord);
        /// <summary>
        /// Same shape as opAddRowDesc, including the optional Extra.
        /// </summary>
        [DispId(0x60030591), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintRecText([In] short OperatorCode, [In] short RowType, [In] short RowIndex, [In] short RowFont, [In, MarshalAs(UnmanagedType.BStr)] string RowText, [In, MarshalAs(UnmanagedType.BStr)] string Extra = "");
        /// <summary>
        /// Operator code only.
        /// </summary>
        [DispId(0x60030592), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetFiscalReceiptNumber([In] short OperatorCode);
        /// <summary>
        /// Operator code only.
        /// </summary>
        [DispId(0x60030593), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short BeginNoFiscalReceipt([In] short OperatorCode);
        /// <summary>
        /// Same shape as opDatiSNoFisc.
        /// </summary>
        [DispId(0x60030594), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintRecNormal([In] short OperatorCode, [In] short Font, [In, MarshalAs(UnmanagedType.BStr)] string Text);
        /// <summary>
        /// Returns a boxed VARIANT, like opEndSNoFisc, so its type must be tested before unboxing.
        /// </summary>
        [DispId(0x60030595), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object EndNoFiscalReceipt([In] short OperatorCode);
        /// <summary>
        /// Same ten-parameter shape as opPrintBarcodeExtended.
        /// </summary>
        [DispId(0x60030596), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintBarcode([In] short OperatorCode, [In] short Position, [In] short Width, [In] short Lenght, [In] short HRI, [In] short HRIF, [In, MarshalAs(UnmanagedType.BStr)] string Extra1, [In, MarshalAs(UnmanagedType.BStr)] string Extra2, [In] short BarcodeType, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);
        /// <summary>
        /// Operator code only.
        /// </summary>
        [DispId(0x60030597), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrinterStatus([In] short OperatorCode);
        /// <summary>
        /// Operator code only.
        /// </summary>
        [DispId(0x60030598), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrinterReset([In] short OperatorCode);
        /// <summary>
        /// Same shape and zero defaults as opMsgVisoreCortesia.
        /// </summary>
        [DispId(0x60030599), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short DisplayText([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Text, [In] short DisplayType = 0, [In] short CursorPosition = 0);
        /// <summary>
        /// Operator code only.
        /// </summary>
        [DispId(0x6003059a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short EJStatus([In] short OperatorCode);
        /// <summary>
        /// Two enum types, two six-short dates, then FirstRead. Both dates follow the day, month,
        /// year order used throughout.
        /// </summary>
        [DispId(0x6003059b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short Get_PrintEJData([In] short OperatorCode, [In] enumTipologiaRichiestaDGFE OperationType, [In] enumTipologiaScontrinoDGFE ReceiptType, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);
        /// <summary>
        /// Operator code only.
        /// </summary>
        [DispId(0x6003059c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short EJFormat([In] short OperatorCode);
        /// <summary>
        /// Same shape as opApriCassetto.
        /// </summary>
        [DispId(0x6003059d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short OpenDrawer([In] short OperatorCode);
        /// <summary>
        /// Same shape as opBloccoTastiera.
        /// </summary>
        [DispId(0x6003059e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short DisableKeyboard([In] short OperatorCode);
        /// <summary>
        /// Same shape as opSBloccoTastiera.
        /// </summary>
        [DispId(0x6003059f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short EnableKeyboard([In] short OperatorCode);
        /// <summary>
        /// Number defaults to 0 at the call site.
        /// </summary>
        [DispId(0x600305a0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetDailyData([In] short Index, [In] short Number = 0);
        /// <summary>
        /// Same shape and default as GetDailyData.
        /// </summary>
        [DispId(0x600305a1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetHistoricData([In] short Index, [In] short Number = 0);
        /// <summary>
        /// No argument, like opReadGranTotale.
        /// </summary>
        [DispId(0x600305a2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short ReadGranTotal();
        /// <summary>
        /// Operator code only.
        /// </summary>
        [DispId(0x600305a3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintZReport([In] short OperatorCode);
        /// <summary>
        /// Operator code only.
        /// </summary>
        [DispId(0x600305a4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintZReport_FinancialData([In] short OperatorCode);
        /// <summary>
        /// Same shape as opZFNumPro.
        /// </summary>
        [DispId(0x600305a5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintFMReportByNumber([In] short OperatorCode, [In] short N1, [In] short N2);
        /// <summary>
        /// Same shape as opZFDate.
        /// </summary>
        [DispId(0x600305a6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintFMReportByDate([In] short OperatorCode, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);
        /// <summary>
        /// Same shape as opZSommaSFDate.
        /// </summary>
        [DispId(0x600305a7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintFMReportSummingByDate([In] short OperatorCode, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);
        /// <summary>
        /// Operator code only, like opZFiscMem.
        /// </summary>
        [DispId(0x600305a8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintFMReportAll([In] short OperatorCode);
        /// <summary>
        /// Row index then text, like opProgRigaInt.
        /// </summary>
        [DispId(0x600305a9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetHeaderLine([In] short RowIndex, [In, MarshalAs(UnmanagedType.BStr)] string RowText);
        /// <summary>
        /// Reads one header row by index.
        /// </summary>
        [DispId(0x600305aa), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetHeaderLine([In] short RowIndex);
        /// <summary>
        /// Two BSTRs after the operator code.
        /// </summary>
        [DispId(0x600305ab), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetFiscalManufacturingSerialNumber([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string SerialNumber, [In, MarshalAs(UnmanagedType.BStr)] string PrinterModel);
        /// <summary>
        /// Operator code only.
        /// </summary>
        [DispId(0x600305ac), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetFiscalManufacturingSerialNumber([In] short OperatorCode);
        /// <summary>
        /// Four BSTRs after the operator code; the read-back names include LastFSN and LastAREAID.
        /// </summary>
        [DispId(0x600305ad), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetFiscalSerialNumber([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string FiscalSerialNumber, [In, MarshalAs(UnmanagedType.BStr)] string PrinterModel, [In, MarshalAs(UnmanagedType.BStr)] string AreaID, [In, MarshalAs(UnmanagedType.BStr)] string Spare);
        /// <summary>
        /// Operator code only.
        /// </summary>
        [DispId(0x600305ae), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetFiscalSerialNumber([In] short OperatorCode);
        /// <summary>
        /// Takes an enum_EPS_REPORT, two shorts, a spare string and the trailing FirstRead bool.
        /// </summary>
        [DispId(0x600305af), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short Get_PrintReport([In] short OperatorCode, [In] enum_EPS_REPORT OperationType, [In] short ReportType, [In] short DataIndex, [In, MarshalAs(UnmanagedType.BStr)] string Spare, [In] bool FirstRead);
        /// <summary>
        /// Thirteen parameters: two date triples, then a start and end Z report number, then
        /// FirstRead. The adjacent shorts make a slot shift compile silently.
        /// </summary>
        [DispId(0x600305b0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short Get_PrintFMReport([In] short OperatorCode, [In] enum_EPS_FM_REPORT OperationType, [In] short ReportAmountType, [In] short AccessDataMode, [In] short DDStart, [In] short MMStart, [In] short YYYYStart, [In] short DDEnd, [In] short MMEnd, [In] short YYYYEnd, [In] short ZRepStart, [In] short ZRepEnd, [In] bool FirstRead);
        /// <summary>
        /// Twenty-one positional parameters, including date, Z report, ticket and time ranges with
        /// separate hour, minute and second shorts. Start and end values alternate group by group,
        /// so check each start against its end.
        /// </summary>
        [DispId(0x600305b1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short Get_PrintEJReport([In] short OperatorCode, [In] enum_EPS_DGFE_REPORT OperationType, [In] short DocumentType, [In] short AccessDataMode, [In] short DDStart, [In] short MMStart, [In] short YYYYStart, [In] short DDEnd, [In] short MMEnd, [In] short YYYYEnd, [In] short ZRepStart, [In] short ZRepEnd, [In] short TicketStart, [In] short TicketEnd, [In] short TimeHHStart, [In] short TimeMMStart, [In] short TimeSSStart, [In] short TimeHHEnd, [In] short TimeMMEnd, [In] short TimeSSEnd, [In] bool FirstRead);
        /// <summary>
        /// Same five-short shape as opProgDataOra, again without seconds.
        /// </summary>
        [DispId(0x600305b2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetDate([In] short dd, [In] short MM, [In] short YYYY, [In] short HHour, [In] short MMinute);
        /// <summary>
        /// No argument.
        /// </summary>
        [DispId(0x600305b3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetDate();
        /// <summary>
        /// Same types and order as opProgReparto.
        /// </summary>
        [DispId(0x600305b4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetDepartment([In] short DepartmentCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Price1, [In, MarshalAs(UnmanagedType.Currency)] decimal Price2, [In, MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short SingleItem, [In] short VatCode, [In, MarshalAs(UnmanagedType.Currency)] decimal PriceLimit, [In] short PrintoutGroup, [In] short GoodsTypologyCollection, [In, MarshalAs(UnmanagedType.BStr)] string MeasureUnit);
        /// <summary>
        /// Reads one department by code.
        /// </summary>
        [DispId(0x600305b5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetDepartment([In] short DepartmentCode);
        /// <summary>
        /// Same shape as opProgPLUTable.
        /// </summary>
        [DispId(0x600305b6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetPLU([In] short PLUCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Price1, [In, MarshalAs(UnmanagedType.Currency)] decimal Price2, [In, MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short Department, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);
        /// <summary>
        /// Reads one PLU by code.
        /// </summary>
        [DispId(0x600305b7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetPLU([In] short PLUCode);
        /// <summary>
        /// Same shape as opProgTassa, with a float rate.
        /// </summary>
        [DispId(0x600305b8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetVatTable([In] short VatCode, [In] float VatValue);
        /// <summary>
        /// Reads one VAT entry.
        /// </summary>
        [DispId(0x600305b9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetVatTable([In] short VatCode);
        /// <summary>
        /// Same shape as opProgFlag.
        /// </summary>
        [DispId(0x600305ba), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetFlags([In] short FlagIdx, [In] short FlagValue);
        /// <summary>
        /// Reads one flag.
        /// </summary>
        [DispId(0x600305bb), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetFlags([In] short FlagIdx);
        /// <summary>
        /// Same shape as opProgConf.
        /// </summary>
        [DispId(0x600305bc), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetConfigurazion([In] short ConfIdx, [In] short ConfValue);
        /// <summary>
        /// Reads one configuration value.
        /// </summary>
        [DispId(0x600305bd), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetConfigurazion([In] short ConfIdx);
        /// <summary>
        /// Row index then font.
        /// </summary>
        [DispId(0x600305be), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetHeaderFont([In] short HeaderRowIndex, [In] short HeaderRowFont);
        /// <summary>
        /// Reads one row's font.
        /// </summary>
        [DispId(0x600305bf), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetHeaderFont([In] short HeaderRowIndex);
        /// <summary>
        /// Uses enum_EPS_DISPLAY_ALIGNMENT, a different type from the enumEPS_ALIGNLIGHT of the
        /// other PrintRec methods. Values of one need an explicit cast to pass as the other.
        /// </summary>
        [DispId(0x600305c0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintRecAdjustmentVoid([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short AdjustmentVoidType, [In] short DepartmentCode, [In] enum_EPS_DISPLAY_ALIGNMENT Alignment);
        /// <summary>
        /// Same alignment enum as PrintRecAdjustmentVoid; otherwise shaped like PrintRecTotal.
        /// </summary>
        [DispId(0x600305c1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintRecTotalVoid([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] enumPAYMENT_TYPE PaymentType, [In] short PaymentIndex, [In] enum_EPS_DISPLAY_ALIGNMENT Alignment);
        /// <summary>
        /// VARIANT_BOOL.
        /// </summary>
        [DispId(0x6803050d)]
        bool LastMaintenanceCounterReset { [DispId(0x6803050d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// The same enum type as opReadMaintenanceCounter's parameter.
        /// </summary>
        [DispId(0x6803050c)]
        enum_EPS_MAINTENANCE_COUNTER LastMaintenanceCounterType { [DispId(0x6803050c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// int.
        /// </summary>
        [DispId(0x6803050b)]
        int LastMaintenanceCounterValue { [DispId(0x6803050b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// The same enum type as opMemoryDump's first parameter.
        /// </summary>
        [DispId(0x6803050a)]
        enum_EPS_MEMORY_DUMP LastMemoryDumpType { [DispId(0x6803050a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// The address comes back as text, matching the string InitAddress parameter.
        /// </summary>
        [DispId(0x68030509)]
        string LastMemoryDumpHexInitAddressToRead { [DispId(0x68030509), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Short byte count.
        /// </summary>
        [DispId(0x68030508)]
        short LastMemoryDumpBytesToRead { [DispId(0x68030508), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// The dump comes back as a BSTR.
        /// </summary>
        [DispId(0x68030507)]
        string LastMemoryDump { [DispId(0x68030507), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030506)]
        short LastFiscalDocNumber { [DispId(0x68030506), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030505)]
        short LastFiscalDocNumberOfLines { [DispId(0x68030505), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030504)]
        short LastFiscalDocNumberOfHeaderLines { [DispId(0x68030504), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// VARIANT_BOOL.
        /// </summary>
        [DispId(0x68030503)]
        bool LastFiscalDocPrintHeader { [DispId(0x68030503), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// VARIANT_BOOL.
        /// </summary>
        [DispId(0x68030502)]
        bool LastFiscalDocDefaultPrintFiscalDoc { [DispId(0x68030502), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }

        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x68030501)]
        short LastTrailerLineNumber { [DispId(0x68030501), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x68030500)]
        string LastTrailerLineDescription { [DispId(0x68030500), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x680304ff)]
        string LastFSN { [DispId(0x680304ff), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x680304fe)]
        string LastAPPROVAL { [DispId(0x680304fe), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x680304fd)]
        string LastAREAID { [DispId(0x680304fd), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Short, the seconds field missing from the date setters.
        /// </summary>
        [DispId(0x680304fc)]
        short LastSec { [DispId(0x680304fc), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680304fb)]
        short LastZReportNumber { [DispId(0x680304fb), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680304fa)]
        short LastTicketNumber { [DispId(0x680304fa), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680304f9)]
        short LastDocType { [DispId(0x680304f9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680304f8)]
        short LastRowFont { [DispId(0x680304f8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680304f7)]
        short LastOperationType { [DispId(0x680304f7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680304f6)]
        short LastEJRowNumber { [DispId(0x680304f6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// DateTime marshalled from COM DATE.
        /// </summary>
        [DispId(0x680304f5)]
        DateTime LastTimeStamp { [DispId(0x680304f5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x680304f4)]
        string LastFMData { [DispId(0x680304f4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x680304f3)]
        string LastReportData { [DispId(0x680304f3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Read-write VARIANT_BOOL.
        /// </summary>
        [DispId(0x680305c2)]
        bool OEMStringConversion { [DispId(0x680305c2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x680305c2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// Same parameter list as the hidden PrintRecAjustment above, in its own vtable slot with
        /// its own dispatch ID.
        /// </summary>
        [DispId(0x60030631), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short PrintRecAdjustment([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short TypeMinus, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);
        /// <summary>
        /// Reads one currency by code.
        /// </summary>
        [DispId(0x60030632), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short GetForeignCurrency([In] short CurrencyCode);
        /// <summary>
        /// The exchange rate is a double, like opProgValuta's ValoreValuta, with a spare BSTR last.
        /// </summary>
        [DispId(0x60030633), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        short SetForeignCurrency([In] short CurrencyCode, [In, MarshalAs(UnmanagedType.BStr)] string CurrencyDescription, [In] double CurrencyChangeRate, [In, MarshalAs(UnmanagedType.BStr)] string Spare);
        /// <summary>
        /// Short.
        /// </summary>
        [DispId(0x680305c5)]
        short LastForeignCurrencyCode { [DispId(0x680305c5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// BSTR.
        /// </summary>
        [DispId(0x680305c4)]
        string LastForeignCurrencyDescription { [DispId(0x680305c4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Double, so the rate written by SetForeignCurrency comes back without float rounding.
        /// </summary>
        [DispId(0x680305c3)]
        double LastForeignCurrencyChangeRate { [DispId(0x680305c3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
    }
}
