#pragma warning disable CS1591

namespace MelreRa
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport plus the Guid make a cast of a wrapper to this type issue QueryInterface for that
    /// IID. An object that lacks the interface makes the cast throw InvalidCastException. FHidden
    /// only marks the interface as hidden in exported type information and does not restrict
    /// callers.
    /// </summary>
    [ComImport()]
    [Guid("F6CE63CF-374A-454E-9CDC-A5104336FE91")]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface MivolixFPControl___v14
    {
        /// <summary>
        /// No member sets PreserveSig, so each declared return value is the COM [out, retval] and a
        /// failing HRESULT is turned into an exception, usually COMException. The short result and
        /// a thrown exception are therefore two separate channels that callers must both handle.
        /// Here the short and int go in by value, and the returned BSTR is copied into a managed
        /// string and freed by the marshaler.
        /// </summary>
        [DispId(1610809462)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        string GetLastErrorDescription(short ErrorLevel, int ErrorCode);

        /// <summary>
        /// Because the interface binds as dual, each member takes a vtable slot in declaration
        /// order after the seven IUnknown and IDispatch slots, and each property accessor takes its
        /// own slot. Inserting, removing or reordering any member shifts every later slot, so
        /// early-bound calls would reach the wrong COM method. The DispId values only steer
        /// late-bound IDispatch calls.
        /// </summary>
        [DispId(1610809463)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opApriCassetto(short CodOpr);

        /// <summary>
        /// An enum argument crosses as its underlying integer value. Any number cast into
        /// enumEPS_PAPER, named member or not, reaches the COM side unchanged, because nothing on
        /// the managed side checks the range.
        /// </summary>
        [DispId(1610809464)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAlzoCarta(short CodOpr, enumEPS_PAPER TipoCarta);

        /// <summary>
        /// MarshalAs Currency converts the decimal into a 64-bit integer scaled by 10,000 before
        /// the call. For example, 19.99M becomes 199900, and 1.23456M is cut back to four places as
        /// 1.2346 because CURRENCY holds no fifth digit. An amount beyond about ±922 trillion does
        /// not fit, and the conversion throws OverflowException before the COM method runs.
        /// </summary>
        [DispId(1610809465)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegno(short CodOpr, [MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

        /// <summary>
        /// Members with only a leading short, like this one, pass it by value, so the caller's
        /// variable is never changed. An int variable needs an explicit cast. Under unchecked
        /// arithmetic, (short)40000 wraps to -25536, and that wrapped value is what the COM side
        /// receives.
        /// </summary>
        [DispId(1610809466)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAttivazioneEuro(short CodOpr);

        [DispId(1610809467)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opBloccoTastiera(short CodOpr);

        /// <summary>
        /// The 0.0000M default is stored as an optional-parameter constant and copied into each
        /// call site at compile time. A call written opContante(op) therefore compiles as
        /// opContante(op, 0m) and sends CURRENCY 0, which the callee cannot tell apart from an
        /// explicit zero. A change to this default reaches callers only when they are recompiled.
        /// </summary>
        [DispId(1610809468)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContante(short CodOpr, [MarshalAs(UnmanagedType.Currency)] decimal Importo = 0.0000M);

        /// <summary>
        /// ImportoValuta has the same zero default, but NValuta has none. A positional call must
        /// therefore give both shorts before any amount, and omitting only the amount sends
        /// CURRENCY 0.
        /// </summary>
        [DispId(1610809469)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteVal(short CodOpr, short NValuta, [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0.0000M);

        [DispId(1610809470)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opCorr(short CodOpr);

        /// <summary>
        /// NCartaCC is a plain short with no bound on the managed side. Zero, negative numbers and
        /// values past any table size all reach the callee exactly as given.
        /// </summary>
        [DispId(1610809471)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opCredCC(short CodOpr, short NCartaCC);

        /// <summary>
        /// With UnmanagedType.BStr, a null string reference becomes a null BSTR, not an empty one,
        /// so the callee receives a different value. Non-null text is copied as length-prefixed
        /// UTF-16, so characters after an embedded '\0' still cross. Font is a separate short
        /// passed by value.
        /// </summary>
        [DispId(1610809472)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opDatiSNoFisc(short CodOpr, short Font, [MarshalAs(UnmanagedType.BStr)] string DescRiga);

        [DispId(1610809473)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opDescAgg(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string Descr);

        /// <summary>
        /// An object return with default marshaling is converted from a VARIANT. Its runtime type
        /// depends on the VARIANT type the COM object fills in, and VT_EMPTY arrives as null.
        /// Callers must test the result before casting or unboxing it.
        /// </summary>
        [DispId(1610809474)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        object opEndSNoFisc(short CodOpr);

        [DispId(1610809475)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opIniSNoFisc(short CodOpr);

        /// <summary>
        /// NumVisore and Cursore both default to 0, so a call that gives only CodOpr and Descr
        /// sends two zero shorts. DisplayText further down has the same parameter types, order and
        /// defaults.
        /// </summary>
        [DispId(1610809476)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opMsgVisoreCortesia(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string Descr, short NumVisore = (short)0, short Cursore = (short)0);

        /// <summary>
        /// Most opProg setters, starting here, have no CodOpr: their first short is the slot
        /// argument itself (NumConf here). A caller copying the pattern of the op methods that
        /// begin with CodOpr would shift every argument by one position. Both shorts still compile,
        /// so the compiler would not catch it.
        /// </summary>
        [DispId(1610809477)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgConf(short NumConf, short Conf);

        [DispId(1610809478)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgCredCC(short NCartaCC, [MarshalAs(UnmanagedType.BStr)] string DescCartaCC);

        /// <summary>
        /// The timestamp goes in as five separate shorts in day, month, year, hour and minute
        /// order, not as a DateTime. Nothing managed validates the calendar, so a day of 31 with
        /// month 2 reaches the callee as given. SetDate later takes the same five shorts in the
        /// same order.
        /// </summary>
        [DispId(1610809479)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgDataOra(short Giorno, short Mese, short Anno, short Ore, short Minuti);

        [DispId(1610809480)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgFlag(short NumFlag, short Flag);

        /// <summary>
        /// PerOpr is a float, which holds about seven significant digits. 12.5f crosses exactly,
        /// but 0.1f arrives as 0.100000001490116…, because binary floats cannot store most decimal
        /// fractions. DescOpr is a BSTR, and CodOprSegr is a short by value.
        /// </summary>
        [DispId(1610809481)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgOpr(short NumeroOperatore, [MarshalAs(UnmanagedType.BStr)] string DescOpr, short CodOprSegr, float PerOpr);

        /// <summary>
        /// This call takes eleven arguments: three CURRENCY prices, four shorts, a CURRENCY Limite
        /// and two BSTRs. Item and NTassaRep are adjacent shorts, as are GruppoStampa and
        /// SuperGruppoMerceologico, so swapped positional values still compile. Named arguments
        /// bind by name and keep such pairs apart. SetDepartment later has the same types in the
        /// same order.
        /// </summary>
        [DispId(1610809482)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgReparto(short NReparto, [MarshalAs(UnmanagedType.BStr)] string DescReparto, [MarshalAs(UnmanagedType.Currency)] decimal Prezzo1, [MarshalAs(UnmanagedType.Currency)] decimal Prezzo2, [MarshalAs(UnmanagedType.Currency)] decimal Prezzo3, short Item, short NTassaRep, [MarshalAs(UnmanagedType.Currency)] decimal Limite, short GruppoStampa, short SuperGruppoMerceologico, [MarshalAs(UnmanagedType.BStr)] string UMFattura);

        [DispId(1610809483)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgRigaInt(short NRigaInt, [MarshalAs(UnmanagedType.BStr)] string DescInt);

        /// <summary>
        /// Aliquota travels as a 32-bit float: 22f is exact, but 4.3f becomes 4.30000019073486….
        /// Reading a rate back through a float property gives that stored approximation, not the
        /// decimal text first typed.
        /// </summary>
        [DispId(1610809484)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgTassa(short NTassa, float Aliquota);

        /// <summary>
        /// ValoreTicket is converted to CURRENCY like the other amounts, so only four decimal
        /// places survive. A negative decimal, for example -5M, passes as -50000 with no managed
        /// check.
        /// </summary>
        [DispId(1610809485)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgTicket(short NTipoTicket, [MarshalAs(UnmanagedType.BStr)] string DescTicket, [MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);

        /// <summary>
        /// ValoreValuta is a double (about fifteen significant digits), unlike the float rates and
        /// percentages elsewhere. A float variable passed here widens silently, carrying its float
        /// rounding error along. SetForeignCurrency later takes the same short, BSTR and double,
        /// plus a trailing Spare string.
        /// </summary>
        [DispId(1610809486)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgValuta(short NValuta, [MarshalAs(UnmanagedType.BStr)] string DescValuta, double ValoreValuta);

        [DispId(1610809487)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgTipoRigaInt(short NumRiga, short TipoStampa);

        /// <summary>
        /// The opRead methods like this one return only a short and have no out or ref parameter.
        /// Any further data the call produces can reach the caller only through other members of
        /// the interface, such as the getter-only properties.
        /// </summary>
        [DispId(1610809488)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadConf(short NumConf);

        [DispId(1610809489)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadCredCC(short NCartaCC);

        /// <summary>
        /// With no arguments at all, this call's only input is the COM object's own state. Its
        /// short result is the whole of what the signature returns.
        /// </summary>
        [DispId(1610809490)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDataOra();

        [DispId(1610809491)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadFlag(short NumFlag);

        /// <summary>
        /// Unlike the index-taking opRead members around it, this one takes CodOpr.
        /// opReadNumeroScontrino and opReadStato further down follow the same shape.
        /// </summary>
        [DispId(1610809492)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadMatrFisc(short CodOpr);

        [DispId(1610809493)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadOpr(short NumeroOperatore);

        [DispId(1610809494)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadReparto(short NReparto);

        [DispId(1610809495)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTassa(short NTassa);

        [DispId(1610809496)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTicket(short NTipoTicket);

        [DispId(1610809497)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadValuta(short NValuta);

        [DispId(1610809498)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTipoRigaInt(short NumRiga);

        /// <summary>
        /// TipoPrezzo (default 1) and CodProd are both optional and trailing, so a five-argument
        /// call gets both defaults. To pass CodProd but keep TipoPrezzo at 1, name the argument, as
        /// in CodProd: code. The default CodProd is a constant string, so omitting it never sends a
        /// null BSTR.
        /// </summary>
        [DispId(1610809499)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReparto(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string DescProd, [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, short Rep, short TipoPrezzo = (short)1, [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// opRepartoPercPlus and opRepartoPercMinus share an identical signature. The interface
        /// tells them apart only by slot and DispId, and a negative PercReparto is not rejected on
        /// the managed side.
        /// </summary>
        [DispId(1610809500)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoPercPlus(short CodOpr, float PercReparto);

        [DispId(1610809501)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoPercMinus(short CodOpr, float PercReparto);

        /// <summary>
        /// Qta is a short and sits between DescProd and Prezzo. opRepartoQDec below puts a float
        /// QtaDec in the same place. A fractional amount cannot be expressed here: (short)1.5
        /// truncates to 1 before the call.
        /// </summary>
        [DispId(1610809502)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoQInt(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string DescProd, short Qta, [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, short Rep, short TipoPrezzo = (short)1, [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        [DispId(1610809503)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoQDec(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string DescProd, float QtaDec, [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, short Rep, short TipoPrezzo = (short)1, [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// The Storno members mirror opReparto, opRepartoQDec and opRepartoQInt, with the same
        /// parameter order and the same TipoPrezzo and CodProd defaults. Calls can switch between
        /// the families without reordering arguments.
        /// </summary>
        [DispId(1610809504)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoStorno(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string DescProd, [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, short Rep, short TipoPrezzo = (short)1, [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        [DispId(1610809505)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoStornoQDec(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string DescProd, float QtaDec, [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, short Rep, short TipoPrezzo = (short)1, [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        [DispId(1610809506)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoStornoQInt(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string DescProd, short Qta, [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, short Rep, short TipoPrezzo = (short)1, [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        [DispId(1610809507)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoReso(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string DescProd, [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, short Rep, short TipoPrezzo = (short)1, [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        [DispId(1610809508)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoResoQInt(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string DescProd, short Qta, [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, short Rep, short TipoPrezzo = (short)1, [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// Rep is marked [In][Out] and passed by ref, so the caller must supply a variable. The
        /// marshaler copies its value in and copies the callee's value back on return, so the
        /// variable may hold a different number afterwards. opRepartoReso and opRepartoResoQInt
        /// take Rep by value instead.
        /// </summary>
        [DispId(1610809509)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoResoQDec(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string DescProd, float QtaDec, [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] [Out()] ref short Rep, short TipoPrezzo = (short)1, [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        [DispId(1610809510)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRiavvioStampaDaFineCarta(short CodOpr);

        /// <summary>
        /// NRiga and DescRiga travel separately: the short by value and the text as a BSTR. Nothing
        /// on the managed side ties the length of the text to the row number.
        /// </summary>
        [DispId(1610809511)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRigheAgg(short CodOpr, short NRiga, [MarshalAs(UnmanagedType.BStr)] string DescRiga);

        [DispId(1610809512)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRistampaScontr(short CodOpr);

        [DispId(1610809513)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSBloccoTastiera(short CodOpr);

        [DispId(1610809514)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSubTot(short CodOpr);

        /// <summary>
        /// Importo is converted to CURRENCY with four decimal places. A negative value such as
        /// -2.50M crosses as -25000, because sign and range are left entirely to the COM side.
        /// </summary>
        [DispId(1610809515)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSubTotAbbuono(short CodOpr, [MarshalAs(UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// The percentage is a float, so 10f is exact while 7.5f is also exact and 3.3f is not.
        /// Plus and Minus share this signature; which adjustment happens depends on the slot
        /// called, not on the sign of Perc.
        /// </summary>
        [DispId(1610809516)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSubTotPercPlus(short CodOpr, float Perc);

        [DispId(1610809517)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSubTotPercMinus(short CodOpr, float Perc);

        /// <summary>
        /// NTipoTicket selects by short and ValoreTicket is a separate CURRENCY. The same number in
        /// both calls is not checked against any value stored earlier through opProgTicket.
        /// </summary>
        [DispId(1610809518)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTicket(short CodOpr, short NTipoTicket, [MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);

        [DispId(1610809519)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opVoidTot(short CodOpr);

        /// <summary>
        /// The X and Z total members that follow take CodOpr, and those with a second short add
        /// NumeroOperatore or NumeroReparto. The Gior and Per variants have identical signatures,
        /// so picking the wrong one compiles without complaint.
        /// </summary>
        [DispId(1610809520)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotFinGior(short CodOpr);

        [DispId(1610809521)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotFinPer(short CodOpr);

        [DispId(1610809522)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotOprGior(short CodOpr, short NumeroOperatore);

        [DispId(1610809523)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotOprPer(short CodOpr, short NumeroOperatore);

        [DispId(1610809524)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotOreGior(short CodOpr);

        [DispId(1610809525)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotOrePer(short CodOpr);

        [DispId(1610809526)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotRepGior(short CodOpr, short NumeroReparto);

        [DispId(1610809527)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotRepPer(short CodOpr, short NumeroReparto);

        /// <summary>
        /// This method takes only CodOpr. Like every method here, its short result arrives only
        /// when the HRESULT succeeds; otherwise an exception is raised instead.
        /// </summary>
        [DispId(1610809528)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZChiusuraFisc(short CodOpr);

        [DispId(1610809529)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotFinGior(short CodOpr);

        [DispId(1610809530)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotOreGior(short CodOpr);

        [DispId(1610809531)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotOprGior(short CodOpr, short NumeroOperatore);

        [DispId(1610809532)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotFinPer(short CodOpr);

        [DispId(1610809533)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotOrePer(short CodOpr);

        [DispId(1610809534)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotOprPer(short CodOpr, short NumeroOperatore);

        [DispId(1610809535)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZFiscMem(short CodOpr);

        /// <summary>
        /// PortOpen and PortClose return void. A failure can surface only as an exception from a
        /// failing HRESULT, with no status value to inspect.
        /// </summary>
        [DispId(1610809536)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void PortOpen();

        [DispId(1610809537)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void PortClose();

        /// <summary>
        /// The bool result is converted from a VARIANT_BOOL. Zero becomes false and any nonzero
        /// value becomes true.
        /// </summary>
        [DispId(1610809538)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool PortIsOpen();

        /// <summary>
        /// Settings is read/write. The getter and setter share one DispId, but each accessor takes
        /// its own vtable slot.
        /// </summary>
        [DispId(1745027139)]
        string Settings
        {
            // The returned BSTR is copied into a new managed string and then freed. Later changes
            // on the COM side do not alter a string already read.
            [DispId(1745027139)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;

            // Assigning null sends a null BSTR, which is not the same as assigning a zero-length
            // string.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(1745027139)]
            set;
        }

        /// <summary>
        /// COMPort is a 16-bit signed value, so only -32768 to 32767 can be stored through it.
        /// Nothing managed restricts it to any smaller set.
        /// </summary>
        [DispId(1745027138)]
        short COMPort
        {
            [DispId(1745027138)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027138)]
            set;
        }

        /// <summary>
        /// EuroSettings reads and writes enumEPS_EUROSETTINGS as its underlying integer. A number
        /// outside the named members can be assigned, and can also come back on a read.
        /// </summary>
        [DispId(1745027137)]
        enumEPS_EUROSETTINGS EuroSettings
        {
            [DispId(1745027137)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027137)]
            set;
        }

        /// <summary>
        /// From here a long run of getter-only properties begins; assigning to any of them does not
        /// compile. Each read is a separate call into the COM object, and nothing in this interface
        /// makes several reads refer to one consistent moment.
        /// </summary>
        [DispId(1745027136)]
        short LastEERR
        {
            [DispId(1745027136)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027135)]
        short LastOP
        {
            [DispId(1745027135)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027134)]
        short LastOPCode
        {
            [DispId(1745027134)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027133)]
        string LastCodProd
        {
            [DispId(1745027133)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastQta is a float, so a stored 0.3 reads back as 0.300000011920929. Compare such
        /// quantities with a tolerance, not with ==.
        /// </summary>
        [DispId(1745027132)]
        float LastQta
        {
            [DispId(1745027132)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027131)]
        short LastTipoPre
        {
            [DispId(1745027131)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// A CURRENCY result is converted to decimal exactly, since it is an integer count of
        /// ten-thousandths: 199900 reads as 19.99. Unlike the input direction, this conversion
        /// cannot overflow decimal.
        /// </summary>
        [DispId(1745027130)]
        decimal LastPre
        {
            [DispId(1745027130)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027129)]
        decimal LastImp
        {
            [DispId(1745027129)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027128)]
        decimal LastImportoValuta
        {
            [DispId(1745027128)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027127)]
        short LastRep
        {
            [DispId(1745027127)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027126)]
        decimal LastSubT
        {
            [DispId(1745027126)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027125)]
        float LastPerc
        {
            [DispId(1745027125)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027124)]
        decimal LastTotFisc
        {
            [DispId(1745027124)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027123)]
        decimal LastTotNFisc
        {
            [DispId(1745027123)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027122)]
        short LastGG
        {
            [DispId(1745027122)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027121)]
        short LastMM
        {
            [DispId(1745027121)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027120)]
        decimal LastNettoPrecedente
        {
            [DispId(1745027120)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027119)]
        short LastAA
        {
            [DispId(1745027119)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027118)]
        short LastHH
        {
            [DispId(1745027118)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027117)]
        short LastMin
        {
            [DispId(1745027117)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// LastDate arrives as a COM DATE, a double whose integer part counts days and whose
        /// fraction gives time of day. A fraction of 0.25 becomes 06:00, and the double's precision
        /// limits sub-millisecond detail.
        /// </summary>
        [DispId(1745027116)]
        System.DateTime LastDate
        {
            [DispId(1745027116)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// LastNumSF and LastNumSNF are 32-bit ints, while most counters in this interface are
        /// shorts. Storing them in a short variable needs a cast and would wrap above 32767.
        /// </summary>
        [DispId(1745027115)]
        int LastNumSF
        {
            [DispId(1745027115)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027114)]
        int LastNumSNF
        {
            [DispId(1745027114)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// LastRim and LastRest are separate CURRENCY getters. Code that adds or subtracts them
        /// works in decimal after conversion, so the sums stay exact to four places.
        /// </summary>
        [DispId(1745027113)]
        decimal LastRim
        {
            [DispId(1745027113)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027112)]
        decimal LastRest
        {
            [DispId(1745027112)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027111)]
        short LastCC
        {
            [DispId(1745027111)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027110)]
        short LastNumTick
        {
            [DispId(1745027110)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027109)]
        short LastNValuta
        {
            [DispId(1745027109)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027108)]
        decimal LastSubTotFisc
        {
            [DispId(1745027108)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027107)]
        decimal LastSubTotNFisc
        {
            [DispId(1745027107)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// These Last properties cover the same fields opProgReparto takes (number, text, three
        /// prices, item, tax number, limit, two groups and unit text) with matching types. A value
        /// written through the setter can be compared with the same type read back here.
        /// </summary>
        [DispId(1745027106)]
        short LastNReparto
        {
            [DispId(1745027106)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027105)]
        string LastDescReparto
        {
            [DispId(1745027105)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027104)]
        decimal LastPrezzo1
        {
            [DispId(1745027104)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027103)]
        decimal LastPrezzo2
        {
            [DispId(1745027103)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027102)]
        decimal LastPrezzo3
        {
            [DispId(1745027102)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027101)]
        short LastItem
        {
            [DispId(1745027101)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027100)]
        short LastNTassaRep
        {
            [DispId(1745027100)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027099)]
        decimal LastLimite
        {
            [DispId(1745027099)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027098)]
        short LastGruppoStampa
        {
            [DispId(1745027098)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027097)]
        short LastSuperGruppoMerceologico
        {
            [DispId(1745027097)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027096)]
        string LastUMFattura
        {
            [DispId(1745027096)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastAliquota is a float, matching the float Aliquota parameter. A rate written as 4.3f
        /// reads back with the same binary approximation.
        /// </summary>
        [DispId(1745027095)]
        short LastNTassa
        {
            [DispId(1745027095)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027094)]
        float LastAliquota
        {
            [DispId(1745027094)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027093)]
        float LastPercReparto
        {
            [DispId(1745027093)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027092)]
        short LastNCartaCC
        {
            [DispId(1745027092)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027091)]
        string LastDescCartaCC
        {
            [DispId(1745027091)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027090)]
        short LastNTipoTicket
        {
            [DispId(1745027090)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027089)]
        string LastDescTicket
        {
            [DispId(1745027089)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027088)]
        decimal LastValoreTicket
        {
            [DispId(1745027088)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027087)]
        string LastDescValuta
        {
            [DispId(1745027087)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastValoreValuta is a double, matching opProgValuta's double argument. No float
        /// narrowing happens on the way back.
        /// </summary>
        [DispId(1745027086)]
        double LastValoreValuta
        {
            [DispId(1745027086)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027085)]
        short LastNumeroOperatore
        {
            [DispId(1745027085)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027084)]
        string LastDescOpr
        {
            [DispId(1745027084)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027083)]
        short LastCodOprSegr
        {
            [DispId(1745027083)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027082)]
        float LastPerOpr
        {
            [DispId(1745027082)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027081)]
        short LastNumFlag
        {
            [DispId(1745027081)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027080)]
        short LastFlag
        {
            [DispId(1745027080)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027079)]
        short LastNumConf
        {
            [DispId(1745027079)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027078)]
        short LastConf
        {
            [DispId(1745027078)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027077)]
        short LastNumRiga
        {
            [DispId(1745027077)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027076)]
        short LastTipoStampa
        {
            [DispId(1745027076)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// LastMatrFisc is an int, while LastMatrFiscExtended further down is a string. The two
        /// give the value in different forms, and only the string can carry non-numeric characters.
        /// </summary>
        [DispId(1745027075)]
        int LastMatrFisc
        {
            [DispId(1745027075)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// Major, Minor and Revision are three independent short getters. Reading all three takes
        /// three separate calls.
        /// </summary>
        [DispId(1745027074)]
        short Major
        {
            [DispId(1745027074)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027073)]
        short Minor
        {
            [DispId(1745027073)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027072)]
        short Revision
        {
            [DispId(1745027072)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// Members from here on come after all the earlier properties in slot order. Their DispIds
        /// jump to a new range, but early-bound calls use position, not DispId. Importo has no
        /// default here, unlike opContante.
        /// </summary>
        [DispId(1610809595)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteEntrate(short CodOpr, [MarshalAs(UnmanagedType.Currency)] decimal Importo);

        [DispId(1610809596)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteUscite(short CodOpr, [MarshalAs(UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// NContante picks the entry by short, and ImportoContante must always be given. This
        /// differs from opContante and opContanteVal, which default their amounts to zero.
        /// </summary>
        [DispId(1610809597)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteConDesc(short CodOpr, short NContante, [MarshalAs(UnmanagedType.Currency)] decimal ImportoContante);

        [DispId(1610809598)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opMsgPromo(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string DescrMsg);

        [DispId(1610809599)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgContanteConDesc(short NContante, [MarshalAs(UnmanagedType.BStr)] string DescContante);

        [DispId(1610809600)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoAbbuono(short CodOpr, [MarshalAs(UnmanagedType.Currency)] decimal ImportoAbbuono);

        /// <summary>
        /// This single getter sits between methods. Its slot falls between opRepartoAbbuono and
        /// opScontrino, so moving it would shift both neighbours.
        /// </summary>
        [DispId(1745027267)]
        short LastNContanteDesc
        {
            [DispId(1745027267)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1610809681)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opScontrino(short CodOpr);

        /// <summary>
        /// The RecCredito, Entrate and Uscite members for cash and cheques each take CodOpr and one
        /// CURRENCY. Their signatures match, so the slot chosen is the only thing that tells them
        /// apart.
        /// </summary>
        [DispId(1610809682)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteRecCredito(short CodOpr, [MarshalAs(UnmanagedType.Currency)] decimal Importo);

        [DispId(1610809683)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoRecCredito(short CodOpr, [MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

        [DispId(1610809684)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoEntrate(short CodOpr, [MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

        [DispId(1610809685)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoUscite(short CodOpr, [MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

        [DispId(1610809686)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoEntrateVal(short CodOpr, short NValuta, [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

        [DispId(1610809687)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoUsciteVal(short CodOpr, short NValuta, [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

        /// <summary>
        /// opAssegnoVal defaults ImportoValuta to zero, as opContanteVal does. The Entrate and
        /// Uscite currency variants beside it do not, so there the amount must be given.
        /// </summary>
        [DispId(1610809688)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoVal(short CodOpr, short NValuta, [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0.0000M);

        /// <summary>
        /// Numero is a 32-bit int, so values up to 2,147,483,647 pass without a cast. Most numeric
        /// arguments in this interface are shorts.
        /// </summary>
        [DispId(1610809689)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opNonCalcola(short CodOpr, int Numero);

        [DispId(1610809690)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteEntrateVal(short CodOpr, short NValuta, [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

        [DispId(1610809691)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteUsciteVal(short CodOpr, short NValuta, [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

        /// <summary>
        /// The string goes across as a BSTR unchanged. No length or character check is made on the
        /// managed side, so formatting is left to the caller and the COM object.
        /// </summary>
        [DispId(1610809692)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opPartitaIVA(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string PartitaIVA);

        [DispId(1610809693)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opCodFiscale(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string CodiceFiscale);

        /// <summary>
        /// StampaIntestazione is sent as a VARIANT_BOOL, with true as -1 and false as 0. NumFatt is
        /// a short here, while opFattura takes its number as an int.
        /// </summary>
        [DispId(1610809694)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgParFatt(short NumFatt, short NumRigheTot, short NumRigheInTesta, bool StampaIntestazione, [MarshalAs(UnmanagedType.BStr)] string DescEsenzione);

        [DispId(1610809695)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadParFatt();

        [DispId(1610809696)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadContDesc(short NContante);

        [DispId(1610809697)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotPLUGior(short CodOpr, short CodPLU);

        [DispId(1610809698)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotPLUPer(short CodOpr, short CodPLU);

        [DispId(1610809699)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotPLUGior(short CodOpr, short CodicePLU);

        [DispId(1610809700)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotPLUPer(short CodOpr, short CodicePLU);

        /// <summary>
        /// N1 and N2 are shorts by value. The managed side does not require N1 ≤ N2, so a reversed
        /// range reaches the callee as given.
        /// </summary>
        [DispId(1610809701)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZFNumPro(short CodOpr, short N1, short N2);

        /// <summary>
        /// Each date is three shorts in day, month, year order, six in all. The first triple is not
        /// compared with the second before the call.
        /// </summary>
        [DispId(1610809702)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZFDate(short CodOpr, short DD1, short MM1, short YYYY1, short DD2, short MM2, short YYYY2);

        [DispId(1610809703)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZSommaSFDate(short CodOpr, short DD1, short MM1, short YYYY1, short DD2, short MM2, short YYYY2);

        /// <summary>
        /// The opReadTotaleFinanziario members take an enumEPS_PERIODO first. Those below that name
        /// a currency, card, ticket, tax or cash entry add a second short after it.
        /// </summary>
        [DispId(1610809704)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioReparto(enumEPS_PERIODO Periodo, short NReparto);

        [DispId(1610809705)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioResi(enumEPS_PERIODO Periodo);

        [DispId(1610809706)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioStorni(enumEPS_PERIODO Periodo);

        [DispId(1610809707)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioCorrezioni(enumEPS_PERIODO Periodo);

        [DispId(1610809708)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioAnnulliScontrino(enumEPS_PERIODO Periodo);

        [DispId(1610809709)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontiVal(enumEPS_PERIODO Periodo);

        [DispId(1610809710)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontiPerc(enumEPS_PERIODO Periodo);

        [DispId(1610809711)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioMaggiorazioniPerc(enumEPS_PERIODO Periodo);

        [DispId(1610809712)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioRecCreditiContanti(enumEPS_PERIODO Periodo);

        /// <summary>
        /// NumeroValuta comes second, after the period. A call that swaps the two does not compile,
        /// because the enum and the short are distinct types.
        /// </summary>
        [DispId(1610809713)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioEntrateCont(enumEPS_PERIODO Periodo, short NumeroValuta);

        [DispId(1610809714)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioUsciteCont(enumEPS_PERIODO Periodo, short NumeroValuta);

        [DispId(1610809715)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioContantiVal(enumEPS_PERIODO Periodo, short NumeroValuta);

        [DispId(1610809716)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioContanti(enumEPS_PERIODO Periodo);

        [DispId(1610809717)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioRecCreditiAssegni(enumEPS_PERIODO Periodo);

        [DispId(1610809718)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioEntrateAssegni(enumEPS_PERIODO Periodo, short NumeroValuta);

        [DispId(1610809719)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioUsciteAssegni(enumEPS_PERIODO Periodo, short NumeroValuta);

        [DispId(1610809720)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioAssegni(enumEPS_PERIODO Periodo, short NumeroValuta);

        [DispId(1610809721)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioCredCC(enumEPS_PERIODO Periodo, short NCartaCC);

        /// <summary>
        /// NTicket and NTassa, like NCartaCC above, are plain shorts. Their range is not limited on
        /// the managed side.
        /// </summary>
        [DispId(1610809722)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioTicket(enumEPS_PERIODO Periodo, short NTicket);

        [DispId(1610809723)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioTasse(enumEPS_PERIODO Periodo, short NTassa);

        [DispId(1610809724)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioApertureCassetto(enumEPS_PERIODO Periodo);

        [DispId(1610809725)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioFatture(enumEPS_PERIODO Periodo);

        [DispId(1610809726)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioRicevute(enumEPS_PERIODO Periodo);

        [DispId(1610809727)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontriniFiscali(enumEPS_PERIODO Periodo);

        [DispId(1610809728)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontriniMemoriaFiscale(enumEPS_PERIODO Periodo);

        [DispId(1610809729)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontriniNonFiscali(enumEPS_PERIODO Periodo);

        [DispId(1610809730)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioContantiConDesc(enumEPS_PERIODO Periodo, short NContante);

        [DispId(1745027342)]
        string LastDescContante
        {
            [DispId(1745027342)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastNumFatt, LastNRigheFatt and LastNRigheBiancheFatt are shorts, and
        /// LastStampaIntestazione is a bool. They match the types opProgParFatt takes.
        /// </summary>
        [DispId(1745027341)]
        short LastNumFatt
        {
            [DispId(1745027341)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027340)]
        short LastNRigheFatt
        {
            [DispId(1745027340)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027339)]
        short LastNRigheBiancheFatt
        {
            [DispId(1745027339)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027338)]
        bool LastStampaIntestazione
        {
            [DispId(1745027338)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027337)]
        string LastDescEsenzione
        {
            [DispId(1745027337)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastNum is an int, unlike the short counters around it.
        /// </summary>
        [DispId(1745027336)]
        int LastNum
        {
            [DispId(1745027336)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027335)]
        short LastParametroDaLeggere
        {
            [DispId(1745027335)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027334)]
        short LastDatoLetto
        {
            [DispId(1745027334)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// The totals read here use mixed types: int counts, CURRENCY amounts, and a double for
        /// LastTotalePezziRepartoLetti. Summing them in code needs explicit conversions.
        /// </summary>
        [DispId(1745027333)]
        int LastTotalePezziLetti
        {
            [DispId(1745027333)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027332)]
        decimal LastTotaleImportiLetti
        {
            [DispId(1745027332)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027331)]
        int LastTotaleConteggiLetti
        {
            [DispId(1745027331)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027330)]
        decimal LastImponibileLetto
        {
            [DispId(1745027330)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027329)]
        double LastTotalePezziRepartoLetti
        {
            [DispId(1745027329)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// NumeroFattura is a 32-bit int, so 40000 passes as is, although the same number could not
        /// be given through a short parameter like opProgParFatt's NumFatt.
        /// </summary>
        [DispId(1610809811)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opFattura(short CodOpr, int NumeroFattura);

        [DispId(1610809812)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRicFiscale(short CodOpr, int NumeroRicevuta);

        /// <summary>
        /// NRigaPromo is a short and DescPromo a BSTR. The pair has the same shape as opRigheAgg,
        /// but the interface keeps them at separate slots.
        /// </summary>
        [DispId(1610809813)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opPromoAgg(short CodOpr, short NRigaPromo, [MarshalAs(UnmanagedType.BStr)] string DescPromo);

        [DispId(1610809814)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioChiusureGiornaliere(enumEPS_PERIODO Periodo);

        [DispId(1610809815)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioFiscaleGiornaliero(enumEPS_PERIODO Periodo);

        [DispId(1610809816)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioMaggiorazioniVal(enumEPS_PERIODO Periodo);

        [DispId(1610809817)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadNumeroScontrino(short CodOpr);

        /// <summary>
        /// TipoBarcode is a bare short, not an enum, so any number compiles. BarCode is sent as a
        /// BSTR, and no character check happens on the managed side.
        /// </summary>
        [DispId(1610809818)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opPrintBarcode(short CodOpr, short TipoBarcode, [MarshalAs(UnmanagedType.BStr)] string BarCode);

        /// <summary>
        /// opRepartoValPlus and opSubTotValPlus each take a single CURRENCY after CodOpr. For
        /// example, 1.5M crosses as 15000.
        /// </summary>
        [DispId(1610809819)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoValPlus(short CodOpr, [MarshalAs(UnmanagedType.Currency)] decimal ValReparto);

        [DispId(1610809820)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSubTotValPlus(short CodOpr, [MarshalAs(UnmanagedType.Currency)] decimal ValSubTotPlus);

        /// <summary>
        /// Here the float Qta comes before DescProd, the reverse of opRepartoQDec. Swapping text
        /// and quantity fails to compile. Qta and Prezzo, however, both accept an int literal, so 2
        /// and 10 in swapped places compile silently.
        /// </summary>
        [DispId(1610809821)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoLight(short CodOpr, float Qta, [MarshalAs(UnmanagedType.BStr)] string DescProd, [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, short Rep, enumEPS_ALIGNLIGHT Allineamento);

        [DispId(1610809822)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadStato(short CodOpr);

        /// <summary>
        /// FullFilePath crosses as text only. The managed side neither checks that the file exists
        /// nor resolves a relative path before the call.
        /// </summary>
        [DispId(1610809823)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgLogoGrafico([MarshalAs(UnmanagedType.BStr)] string FullFilePath);

        /// <summary>
        /// opZDGFENumPro takes one date triple (dd, MM, YYYY) followed by the N1 and N2 range,
        /// whereas opZDGFEDate takes two date triples.
        /// </summary>
        [DispId(1610809824)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZDGFENumPro(short CodOpr, short dd, short MM, short YYYY, short N1, short N2);

        [DispId(1610809825)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZDGFEDate(short CodOpr, short DD1, short MM1, short YYYY1, short DD2, short MM2, short YYYY2);

        /// <summary>
        /// FirstRead has no default, so every call must state it. The bool goes out as a
        /// VARIANT_BOOL, -1 or 0.
        /// </summary>
        [DispId(1610809826)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDGFENumPro(short CodOpr, short dd, short MM, short YYYY, short N1, short N2, bool FirstRead);

        [DispId(1610809827)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDGFEDate(short CodOpr, short DD1, short MM1, short YYYY1, short DD2, short MM2, short YYYY2, bool FirstRead);

        [DispId(1745027469)]
        string LastModel
        {
            [DispId(1745027469)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027468)]
        string LastOEM
        {
            [DispId(1745027468)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027467)]
        string LastMatrFiscExtended
        {
            [DispId(1745027467)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastTotAC is a bool converted from a VARIANT_BOOL.
        /// </summary>
        [DispId(1745027466)]
        bool LastTotAC
        {
            [DispId(1745027466)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027465)]
        string LastCPUsw
        {
            [DispId(1745027465)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027464)]
        string LastMFsw
        {
            [DispId(1745027464)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027463)]
        string LastState
        {
            [DispId(1745027463)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastNS and LastNR are ints, unlike LastNumTick and the other short counters.
        /// </summary>
        [DispId(1745027462)]
        int LastNS
        {
            [DispId(1745027462)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027461)]
        int LastNR
        {
            [DispId(1745027461)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027460)]
        string LastDGFE
        {
            [DispId(1745027460)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Retry is read/write, and each assignment is one call into the COM object. Its value is
        /// not cached on the managed side.
        /// </summary>
        [DispId(1745027459)]
        bool Retry
        {
            [DispId(1745027459)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027459)]
            set;
        }

        /// <summary>
        /// OCXBusy is getter-only, so code that polls it makes one COM call per read.
        /// </summary>
        [DispId(1745027560)]
        bool OCXBusy
        {
            [DispId(1745027560)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// TimeoutOP and TimeoutACK are read/write shorts limited to 32767. LastTimeoutOP and
        /// LastTimeoutACK below are separate getter-only members, not aliases of them.
        /// </summary>
        [DispId(1745027559)]
        short TimeoutOP
        {
            [DispId(1745027559)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027559)]
            set;
        }

        [DispId(1745027558)]
        short TimeoutACK
        {
            [DispId(1745027558)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027558)]
            set;
        }

        [DispId(1745027557)]
        short LastTimeoutOP
        {
            [DispId(1745027557)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027556)]
        short LastTimeoutACK
        {
            [DispId(1745027556)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// LenCommands is a 32-bit int sent apart from Extra. A BSTR carries its own length, and
        /// the interface does not tie the two together.
        /// </summary>
        [DispId(1610809917)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opActivateESCPOSCommand(short CodOpr, int LenCommands, bool NotUsed, [MarshalAs(UnmanagedType.BStr)] string Extra);

        /// <summary>
        /// opPaymentLight ends with a short SxDx. PrintRecTotal later takes the same leading types,
        /// but ends with an enumEPS_ALIGNLIGHT, so a value passed to one needs a cast before it
        /// fits the other.
        /// </summary>
        [DispId(1610809918)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opPaymentLight(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string DescPayment, [MarshalAs(UnmanagedType.Currency)] decimal Importo, enumPAYMENT_TYPE TypePayment, short Index, short SxDx);

        [DispId(1610809919)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opHeaderAggiuntivo(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string DescHeader);

        [DispId(1610809920)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadGranTotale();

        /// <summary>
        /// TypeMinus, Rep and SxDx are three adjacent shorts, so any order of them compiles.
        /// PrintRecAdjustment has a matching shape, but its last argument is an enum.
        /// </summary>
        [DispId(1610809921)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opValMinusLight(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string Desc, [MarshalAs(UnmanagedType.Currency)] decimal Importo, short TypeMinus, short Rep, short SxDx);

        /// <summary>
        /// In opRepartoStornoLight and opRepartoResoLight, DescProd comes before QtaDec, unlike
        /// opRepartoLight, where the quantity comes first.
        /// </summary>
        [DispId(1610809922)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoStornoLight(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string DescProd, float QtaDec, [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, short Rep, short SxDx);

        [DispId(1610809923)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoResoLight(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string DescProd, float QtaDec, [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, short Rep, short SxDx);

        /// <summary>
        /// The ten arguments include six shorts in a row: Position, Width, Lenght, HRI, HRIF, then
        /// TypeBarcode after the two Extra strings. Named arguments keep them apart. PrintBarcode
        /// later has the same types in the same order.
        /// </summary>
        [DispId(1610809924)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opPrintBarcodeExtended(short CodOpr, short Position, short Width, short Lenght, short HRI, short HRIF, [MarshalAs(UnmanagedType.BStr)] string Extra1, [MarshalAs(UnmanagedType.BStr)] string Extra2, short TypeBarcode, [MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610809925)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDGFEState(short CodOpr);

        [DispId(1610809926)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opDGFEFormat(short CodOpr);

        /// <summary>
        /// The opT members each start with RandomNumber and Keyword as shorts and take no CodOpr.
        /// opTPrintTicket adds TypePrint, FontRow and the row text.
        /// </summary>
        [DispId(1610809927)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTActiveTicketMode(short RandomNumber, short Keyword);

        [DispId(1610809928)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTOpenTicket(short RandomNumber, short Keyword);

        [DispId(1610809929)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTPrintTicket(short RandomNumber, short Keyword, short TypePrint, short FontRow, [MarshalAs(UnmanagedType.BStr)] string RowToPrint);

        [DispId(1610809930)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTCloseTicket(short RandomNumber, short Keyword);

        [DispId(1610809931)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTCancelTicket(short RandomNumber, short Keyword);

        [DispId(1610809932)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTDeactiveTicketMode(short RandomNumber, short Keyword);

        /// <summary>
        /// A setter with a BSTR parameter sends the assigned text as a new BSTR on each assignment.
        /// The getter returns a fresh managed copy.
        /// </summary>
        [DispId(1745027568)]
        string ExtendedLicenseGraphic
        {
            [DispId(1745027568)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(1745027568)]
            set;
        }

        [DispId(1745027567)]
        string ExtendedLicenseTicketing
        {
            [DispId(1745027567)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(1745027567)]
            set;
        }

        /// <summary>
        /// LastGranTotale is CURRENCY converted to decimal, and LastNumAzzeramenti is an int. The
        /// DGFE getters that follow are shorts.
        /// </summary>
        [DispId(1745027566)]
        decimal LastGranTotale
        {
            [DispId(1745027566)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027565)]
        int LastNumAzzeramenti
        {
            [DispId(1745027565)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027564)]
        short LastDGFEState
        {
            [DispId(1745027564)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027563)]
        short LastDGFEUtil
        {
            [DispId(1745027563)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027562)]
        short LastDGFENum
        {
            [DispId(1745027562)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027561)]
        bool LastIsPaymentLightGlobal
        {
            [DispId(1745027561)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// Extra is optional and comes after RowDesc. PrintRecText later declares the same
        /// parameter types, order and default.
        /// </summary>
        [DispId(1610810011)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAddRowDesc(short CodOpr, short TipoRiga, short NumRiga, short PrintFont, [MarshalAs(UnmanagedType.BStr)] string RowDesc, [MarshalAs(UnmanagedType.BStr)] string Extra = "");

        [DispId(1610810012)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadRigaInt(short NRigaInt);

        /// <summary>
        /// OutputStr takes one BSTR and returns a short. Nothing else flows back through its
        /// signature.
        /// </summary>
        [DispId(1610810013)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short OutputStr([MarshalAs(UnmanagedType.BStr)] string OutputSt);

        [DispId(1745027661)]
        string LastDescrRigaIntestazione
        {
            [DispId(1745027661)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1610810130)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opApriScontrinoFiscale(short CodOpr);

        /// <summary>
        /// TipoRichiesta is enumTipoStampaVisSubTotale, while LastTipoRichiestaSubTotal returns the
        /// different type enumSubRim. Comparing the two needs an explicit cast through their
        /// integer values.
        /// </summary>
        [DispId(1610810131)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opStampaVisSubtotale(short CodOpr, enumTipoStampaVisSubTotale TipoRichiesta, [MarshalAs(UnmanagedType.BStr)] string SpareWord);

        /// <summary>
        /// This call has the same types in the same order as SetPLU: a short code, text, three
        /// CURRENCY prices, a short, and a barcode string.
        /// </summary>
        [DispId(1610810132)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgPLUTable(short CodPLU, [MarshalAs(UnmanagedType.BStr)] string DescPLU, [MarshalAs(UnmanagedType.Currency)] decimal Price1, [MarshalAs(UnmanagedType.Currency)] decimal Price2, [MarshalAs(UnmanagedType.Currency)] decimal Price3, short NRep, [MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610810133)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgDirectPLUKey(short NKey, short CodPLU);

        [DispId(1610810134)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgPS2Key(short PS2Key, short PS2Function);

        /// <summary>
        /// The nine arguments start with NumPromotion and an enumEPS_PROMO_TYPE. DummyBytes is a
        /// required BSTR, so callers must pass a string or null.
        /// </summary>
        [DispId(1610810135)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgSalesPromotionTable(short NumPromotion, enumEPS_PROMO_TYPE TypePromotion, short CodTastiera, [MarshalAs(UnmanagedType.BStr)] string BarCode, [MarshalAs(UnmanagedType.BStr)] string DescrPromo, [MarshalAs(UnmanagedType.Currency)] decimal Price, short NRep, short CodPLU, [MarshalAs(UnmanagedType.BStr)] string DummyBytes);

        [DispId(1610810136)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadPLUTable(short CodPLU);

        [DispId(1610810137)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDirectPLUKey(short NKey);

        [DispId(1610810138)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadPS2Key(short PS2Key);

        [DispId(1610810139)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opResetTotItemAmountPLU(short CodPLU);

        [DispId(1610810140)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadSalesPromotionTable(short NumPromotion);

        /// <summary>
        /// Here the enum TypePromotion comes before NumPromotion, whereas opReadSalesPromotionTable
        /// takes NumPromotion alone.
        /// </summary>
        [DispId(1610810141)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opResetSalesPromotionTableAmount(enumEPS_PROMO_TYPE TypePromotion, short NumPromotion);

        [DispId(1610810142)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadSalesPromotionTableAmount(enumEPS_PROMO_TYPE TypePromotion, short NumPromotion);

        [DispId(1610810143)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotItemAmountPLU(short CodPLU);

        /// <summary>
        /// SocketOpen and SocketClose return 32-bit ints, not shorts.
        /// </summary>
        [DispId(1610810144)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int SocketOpen();

        [DispId(1610810145)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        int SocketClose();

        [DispId(1745027770)]
        short LastCodPLU
        {
            [DispId(1745027770)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027769)]
        string LastDescPLU
        {
            [DispId(1745027769)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027768)]
        decimal LastPrice1PLU
        {
            [DispId(1745027768)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027767)]
        decimal LastPrice2PLU
        {
            [DispId(1745027767)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027766)]
        decimal LastPrice3PLU
        {
            [DispId(1745027766)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027765)]
        short LastNRepPLU
        {
            [DispId(1745027765)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027764)]
        string LastBarcodePLU
        {
            [DispId(1745027764)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027763)]
        short LastNKey
        {
            [DispId(1745027763)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// This getter returns enumSubRim, not the enumTipoStampaVisSubTotale that
        /// opStampaVisSubtotale takes.
        /// </summary>
        [DispId(1745027762)]
        enumSubRim LastTipoRichiestaSubTotal
        {
            [DispId(1745027762)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027761)]
        decimal LastSubRim
        {
            [DispId(1745027761)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// LastTotItemPLU is a double, while LastTotAmountPLU is CURRENCY. Item totals can
        /// therefore hold fractions beyond four places, and amounts cannot.
        /// </summary>
        [DispId(1745027760)]
        double LastTotItemPLU
        {
            [DispId(1745027760)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027759)]
        decimal LastTotAmountPLU
        {
            [DispId(1745027759)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027758)]
        short LastNumPromo
        {
            [DispId(1745027758)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// LastTypePromo returns enumEPS_PROMO_TYPE, the same type taken by the promotion setter
        /// and the reset and read-amount members.
        /// </summary>
        [DispId(1745027757)]
        enumEPS_PROMO_TYPE LastTypePromo
        {
            [DispId(1745027757)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027756)]
        short LastCodKeyPromo
        {
            [DispId(1745027756)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027755)]
        string LastBarcodePromo
        {
            [DispId(1745027755)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027754)]
        string LastDescPromo
        {
            [DispId(1745027754)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027753)]
        decimal LastPricePromo
        {
            [DispId(1745027753)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027752)]
        short LastNRepPromo
        {
            [DispId(1745027752)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027751)]
        short LastCodPLUPromo
        {
            [DispId(1745027751)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// COMM_Modality, RemotePrinterIPAddress and RemotePrinterTCPPortNumber are read/write and
        /// sent one call per assignment. The address travels as free text with no managed parsing.
        /// </summary>
        [DispId(1745027750)]
        enumEPS_COMM_MODALITY COMM_Modality
        {
            [DispId(1745027750)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027750)]
            set;
        }

        [DispId(1745027749)]
        string RemotePrinterIPAddress
        {
            [DispId(1745027749)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(1745027749)]
            set;
        }

        /// <summary>
        /// A short holds at most 32767, so a port such as 50000 can be written only as its wrapped
        /// short, (short)50000, which is -15536.
        /// </summary>
        [DispId(1745027748)]
        short RemotePrinterTCPPortNumber
        {
            [DispId(1745027748)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027748)]
            set;
        }

        [DispId(1745027747)]
        short LastPS2Key
        {
            [DispId(1745027747)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027746)]
        short LastPS2Fun
        {
            [DispId(1745027746)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// LastTotOp1 and LastTotOp2 are shorts, and LastTotImp1 and LastTotImp2 are CURRENCY, so
        /// each pair mixes a count with an amount.
        /// </summary>
        [DispId(1745027745)]
        short LastTotOp1
        {
            [DispId(1745027745)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027744)]
        decimal LastTotImp1
        {
            [DispId(1745027744)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027743)]
        short LastTotOp2
        {
            [DispId(1745027743)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745027742)]
        decimal LastTotImp2
        {
            [DispId(1745027742)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// handleSocket is [In][Out] by ref, so the caller passes an int variable, which the
        /// marshaler copies in and back after return. The bool result comes from a VARIANT_BOOL.
        /// </summary>
        [DispId(1610810233)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool SocketIsOpen([In()] [Out()] ref int handleSocket);

        /// <summary>
        /// TCPConnTimeOut is a read/write short with the same 32767 ceiling as the other timeouts.
        /// </summary>
        [DispId(1745027962)]
        short TCPConnTimeOut
        {
            [DispId(1745027962)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027962)]
            set;
        }

        [DispId(1610810322)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioNoteDiCredito(enumEPS_PERIODO Periodo);

        /// <summary>
        /// Unlike most opProg setters, this one begins with CodOpr.
        /// </summary>
        [DispId(1610810414)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgMatricolaFiscale(short CodOpr, [MarshalAs(UnmanagedType.BStr)] string MatricolaFiscale);

        [DispId(1610810415)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opResetPrinter(short CodOpr);

        [DispId(1610810416)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadGranTotaleNdc();

        [DispId(1610810417)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTestPrinter(short CodOpr);

        /// <summary>
        /// ExtendedLicenseProgramming has its own accessor slots, separate from
        /// ExtendedLicenseGraphic and ExtendedLicenseTicketing, though all three are string
        /// properties.
        /// </summary>
        [DispId(1745028052)]
        string ExtendedLicenseProgramming
        {
            [DispId(1745028052)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(1745028052)]
            set;
        }

        [DispId(1745028051)]
        decimal LastGranTotaleNoteDiCredito
        {
            [DispId(1745028051)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// Importo is required and converted to CURRENCY. LastImportoContanteDesc below returns the
        /// same CURRENCY type as a decimal.
        /// </summary>
        [DispId(1610810510)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgContanteConDescPredefinito(short NContante, [MarshalAs(UnmanagedType.Currency)] decimal Importo);

        [DispId(1610810511)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadContanteConDescrizionePredefinito(short NContante);

        [DispId(1745028146)]
        decimal LastImportoContanteDesc
        {
            [DispId(1745028146)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// INVALID_SOCKET is a getter, not a constant, so each read is a COM call. It cannot appear
        /// in a const declaration or a switch case label.
        /// </summary>
        [DispId(1745028240)]
        int INVALID_SOCKET
        {
            [DispId(1745028240)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// The date goes in as three shorts, but LastDatePeriodicalCheck comes back as a DateTime.
        /// Round-tripping needs casts such as (short)value.Day, (short)value.Month and
        /// (short)value.Year.
        /// </summary>
        [DispId(1610810607)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgDatePeriodicalCheck(short Giorno, short Mese, short Anno);

        [DispId(1610810608)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDatePeriodicalCheck();

        /// <summary>
        /// opZDGFEDate2 and opReadDGFEDate2 insert an enumTipologiaScontrinoDGFE second, so
        /// arguments copied from opZDGFEDate shift by one.
        /// </summary>
        [DispId(1610810609)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZDGFEDate2(short CodOpr, enumTipologiaScontrinoDGFE TipologiaScontrino, short DD1, short MM1, short YYYY1, short DD2, short MM2, short YYYY2);

        [DispId(1610810610)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDGFEDate2(short CodOpr, enumTipologiaScontrinoDGFE TipologiaScontrino, short DD1, short MM1, short YYYY1, short DD2, short MM2, short YYYY2, bool FirstRead);

        [DispId(1745028241)]
        System.DateTime LastDatePeriodicalCheck
        {
            [DispId(1745028241)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// InitAddress is a string and BytesToRead a short, up to 32767. The matching Last getters
        /// return the address string, count and dump string separately.
        /// </summary>
        [DispId(1610810744)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opMemoryDump(enum_EPS_MEMORY_DUMP MemoryType, [MarshalAs(UnmanagedType.BStr)] string InitAddress, short BytesToRead);

        [DispId(1610810745)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opChiudiScontrinoFiscale(short CodOpr);

        /// <summary>
        /// The Spare strings in opBeginFiscalDocument, opPrintTotalAmountFiscalDocument and
        /// opEndFiscalDocument have no default, so each call must pass text or null. TotalAmount is
        /// converted to CURRENCY.
        /// </summary>
        [DispId(1610810746)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opBeginFiscalDocument(short OperatorCode, [MarshalAs(UnmanagedType.Currency)] decimal TotalAmount, short InvoiceType, [MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1610810747)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opPrintTotalAmountFiscalDocument(short OperatorCode, [MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1610810748)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opEndFiscalDocument(short OperatorCode, bool Confirmed, [MarshalAs(UnmanagedType.BStr)] string Spare);

        /// <summary>
        /// SetInvoiceParameters has the same types as opProgParFatt, while SetFiscalDocParameters
        /// ends with a second bool instead of a string.
        /// </summary>
        [DispId(1610810749)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetInvoiceParameters(short InvoiceNumber, short TotalNumberOfLines, short TotalNumberOfHeaderLines, bool PrintHeader, [MarshalAs(UnmanagedType.BStr)] string TaxExemptionDescription);

        [DispId(1610810750)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetFiscalDocParameters(short FiscalDocumentNumber, short TotalNumberOfLines, short TotalNumberOfHeaderLines, bool PrintHeader, bool DefaultPrintInvoiceOrFiscalDoc);

        /// <summary>
        /// OperationAmount and VatAmount are both CURRENCY, separated by the short VatIndex. A swap
        /// of the two amounts still compiles.
        /// </summary>
        [DispId(1610810751)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetInvoiceManagement(short OperatorCode, short InvoiceType, short OperationType, [MarshalAs(UnmanagedType.Currency)] decimal OperationAmount, short VatIndex, [MarshalAs(UnmanagedType.Currency)] decimal VatAmount, [MarshalAs(UnmanagedType.BStr)] string Spare1, [MarshalAs(UnmanagedType.BStr)] string Spare2);

        /// <summary>
        /// Thirteen CURRENCY values sit in this seventeen-argument call. Each is converted before
        /// the call, so an OverflowException from any one amount stops the call before the COM
        /// object sees it.
        /// </summary>
        [DispId(1610810752)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short FiscalDocumentRecord(short OperatorCode, short InvoiceType, [MarshalAs(UnmanagedType.Currency)] decimal Amount1, [MarshalAs(UnmanagedType.Currency)] decimal VatAmount1, [MarshalAs(UnmanagedType.Currency)] decimal GrosAmount2, [MarshalAs(UnmanagedType.Currency)] decimal VatAmount2, [MarshalAs(UnmanagedType.Currency)] decimal GrosAmount3, [MarshalAs(UnmanagedType.Currency)] decimal VatAmount3, [MarshalAs(UnmanagedType.Currency)] decimal GrosAmount4, [MarshalAs(UnmanagedType.Currency)] decimal VatAmount4, [MarshalAs(UnmanagedType.Currency)] decimal GrosAmount5, [MarshalAs(UnmanagedType.Currency)] decimal VatAmount5, [MarshalAs(UnmanagedType.Currency)] decimal GrosAmount6, [MarshalAs(UnmanagedType.Currency)] decimal VatAmount6, [MarshalAs(UnmanagedType.Currency)] decimal AdjustmentAmount, short AdjustmentType, [MarshalAs(UnmanagedType.BStr)] string Spare);

        /// <summary>
        /// SetInvoiceTrailerLine sends a number and text. GetInvoiceTrailerLine returns only a
        /// short, and the trailer number and text appear through separate getters.
        /// </summary>
        [DispId(1610810753)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetInvoiceTrailerLine(short TrailerLineNumber, [MarshalAs(UnmanagedType.BStr)] string TrailerLineDescription);

        [DispId(1610810754)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetInvoiceTrailerLine(short TrailerLineNumber);

        /// <summary>
        /// ResetCounter defaults to false, so a call giving only the enum sends VARIANT_BOOL 0.
        /// </summary>
        [DispId(1610810755)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadMaintenanceCounter(enum_EPS_MAINTENANCE_COUNTER CounterType, bool ResetCounter = false);

        [DispId(1610810756)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetInvoiceParameters();

        [DispId(1610810757)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetFiscalDocParameters();

        /// <summary>
        /// InvoiceNumber here is an int, while SetInvoiceParameters takes its number as a short.
        /// </summary>
        [DispId(1610810758)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintInvoice(short CodOpr, int InvoiceNumber);

        [DispId(1610810759)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintFiscalDocument(short CodOpr, int FiscalDocumentNumber);

        [DispId(1610810760)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short BeginFiscalReceipt(short OperatorCode);

        [DispId(1610810761)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short CloseFiscalReceipt(short OperatorCode);

        [DispId(1610810762)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecVoid(short OperatorCode);

        /// <summary>
        /// PrintRecItem takes the quantity before the description. PrintRecRefund and
        /// PrintRecVoidItem take the description first.
        /// </summary>
        [DispId(1610810763)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecItem(short OperatorCode, float Quantity, [MarshalAs(UnmanagedType.BStr)] string Description, [MarshalAs(UnmanagedType.Currency)] decimal Price, short DepartmentCode, enumEPS_ALIGNLIGHT TextAlignment);

        [DispId(1610810764)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecRefund(short OperatorCode, [MarshalAs(UnmanagedType.BStr)] string Description, float Quantity, [MarshalAs(UnmanagedType.Currency)] decimal Price, short DepartmentCode, enumEPS_ALIGNLIGHT TextAlignment);

        [DispId(1610810765)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecVoidItem(short OperatorCode, [MarshalAs(UnmanagedType.BStr)] string Description, float Quantity, [MarshalAs(UnmanagedType.Currency)] decimal Price, short DepartmentCode, enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// TypeLibFunc FHidden only hides this method in type-information browsers. It still owns a
        /// vtable slot here, and PrintRecAdjustment, with an identical parameter list, occupies a
        /// later one.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(1610810766)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecAjustment(short OperatorCode, [MarshalAs(UnmanagedType.BStr)] string Description, [MarshalAs(UnmanagedType.Currency)] decimal Amount, short TypeMinus, short DepartmentCode, enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// PaymentType and Index follow the CURRENCY Amount, and alignment comes last as
        /// enumEPS_ALIGNLIGHT.
        /// </summary>
        [DispId(1610810767)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecTotal(short OperatorCode, [MarshalAs(UnmanagedType.BStr)] string Description, [MarshalAs(UnmanagedType.Currency)] decimal Amount, enumPAYMENT_TYPE TypePayment, short Index, enumEPS_ALIGNLIGHT TextAlignment);

        [DispId(1610810768)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecSubtotal(short OperatorCode, enumTipoStampaVisSubTotale TypePrint, [MarshalAs(UnmanagedType.BStr)] string SpareWord);

        [DispId(1610810769)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecText(short OperatorCode, short RowType, short RowIndex, short RowFont, [MarshalAs(UnmanagedType.BStr)] string RowText, [MarshalAs(UnmanagedType.BStr)] string Extra = "");

        [DispId(1610810770)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetFiscalReceiptNumber(short OperatorCode);

        [DispId(1610810771)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short BeginNoFiscalReceipt(short OperatorCode);

        [DispId(1610810772)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecNormal(short OperatorCode, short Font, [MarshalAs(UnmanagedType.BStr)] string Text);

        /// <summary>
        /// MarshalAs Struct on an object return means a VARIANT, the same default opEndSNoFisc
        /// gets. The caller must test the result's runtime type before using it.
        /// </summary>
        [DispId(1610810773)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object EndNoFiscalReceipt(short OperatorCode);

        /// <summary>
        /// PrintBarcode shares opPrintBarcodeExtended's ten-argument shape and order, with
        /// BarcodeType in the same position as TypeBarcode.
        /// </summary>
        [DispId(1610810774)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintBarcode(short OperatorCode, short Position, short Width, short Lenght, short HRI, short HRIF, [MarshalAs(UnmanagedType.BStr)] string Extra1, [MarshalAs(UnmanagedType.BStr)] string Extra2, short BarcodeType, [MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610810775)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrinterStatus(short OperatorCode);

        [DispId(1610810776)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrinterReset(short OperatorCode);

        /// <summary>
        /// DisplayType and CursorPosition default to 0. Omitting both sends two zero shorts.
        /// </summary>
        [DispId(1610810777)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short DisplayText(short OperatorCode, [MarshalAs(UnmanagedType.BStr)] string Text, short DisplayType = (short)0, short CursorPosition = (short)0);

        [DispId(1610810778)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short EJStatus(short OperatorCode);

        /// <summary>
        /// FirstRead is required and last. The two date triples are not compared on the managed
        /// side.
        /// </summary>
        [DispId(1610810779)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short Get_PrintEJData(
                            short OperatorCode,
                            enumTipologiaRichiestaDGFE OperationType,
                            enumTipologiaScontrinoDGFE ReceiptType,
                            short DD1,
                            short MM1,
                            short YYYY1,
                            short DD2,
                            short MM2,
                            short YYYY2,
                            bool FirstRead);

        [DispId(1610810780)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short EJFormat(short OperatorCode);

        [DispId(1610810781)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short OpenDrawer(short OperatorCode);

        [DispId(1610810782)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short DisableKeyboard(short OperatorCode);

        [DispId(1610810783)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short EnableKeyboard(short OperatorCode);

        /// <summary>
        /// Number defaults to 0 in GetDailyData and GetHistoricData, so a one-argument call sends
        /// zero.
        /// </summary>
        [DispId(1610810784)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetDailyData(short Index, short Number = (short)0);

        [DispId(1610810785)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetHistoricData(short Index, short Number = (short)0);

        [DispId(1610810786)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short ReadGranTotal();

        [DispId(1610810787)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintZReport(short OperatorCode);

        [DispId(1610810788)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintZReport_FinancialData(short OperatorCode);

        /// <summary>
        /// The PrintFMReport members repeat the shapes of opZFNumPro, opZFDate, opZSommaSFDate and
        /// opZFiscMem with the same argument order.
        /// </summary>
        [DispId(1610810789)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintFMReportByNumber(short OperatorCode, short N1, short N2);

        [DispId(1610810790)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintFMReportByDate(short OperatorCode, short DD1, short MM1, short YYYY1, short DD2, short MM2, short YYYY2);

        [DispId(1610810791)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintFMReportSummingByDate(short OperatorCode, short DD1, short MM1, short YYYY1, short DD2, short MM2, short YYYY2);

        [DispId(1610810792)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintFMReportAll(short OperatorCode);

        /// <summary>
        /// RowIndex is a short and RowText a BSTR. GetHeaderLine returns only the status short.
        /// </summary>
        [DispId(1610810793)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetHeaderLine(short RowIndex, [MarshalAs(UnmanagedType.BStr)] string RowText);

        [DispId(1610810794)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetHeaderLine(short RowIndex);

        /// <summary>
        /// SerialNumber and PrinterModel are separate BSTRs, and no format check happens on the
        /// managed side.
        /// </summary>
        [DispId(1610810795)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetFiscalManufacturingSerialNumber(short OperatorCode, [MarshalAs(UnmanagedType.BStr)] string SerialNumber, [MarshalAs(UnmanagedType.BStr)] string PrinterModel);

        [DispId(1610810796)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetFiscalManufacturingSerialNumber(short OperatorCode);

        [DispId(1610810797)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetFiscalSerialNumber(short OperatorCode, [MarshalAs(UnmanagedType.BStr)] string FiscalSerialNumber, [MarshalAs(UnmanagedType.BStr)] string PrinterModel, [MarshalAs(UnmanagedType.BStr)] string AreaID, [MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1610810798)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetFiscalSerialNumber(short OperatorCode);

        /// <summary>
        /// Get_PrintReport takes an enum_EPS_REPORT, then ReportType and DataIndex shorts, a Spare
        /// string and the required FirstRead.
        /// </summary>
        [DispId(1610810799)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short Get_PrintReport(short OperatorCode, enum_EPS_REPORT OperationType, short ReportType, short DataIndex, [MarshalAs(UnmanagedType.BStr)] string Spare, bool FirstRead);

        /// <summary>
        /// Thirteen arguments, including date triples and ZRepStart and ZRepEnd, all pass by value.
        /// None is checked against another before the call.
        /// </summary>
        [DispId(1610810800)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short Get_PrintFMReport(short OperatorCode, enum_EPS_FM_REPORT OperationType, short ReportAmountType, short AccessDataMode, short DDStart, short MMStart, short YYYYStart, short DDEnd, short MMEnd, short YYYYEnd, short ZRepStart, short ZRepEnd, bool FirstRead);

        /// <summary>
        /// This call has twenty-one arguments, nineteen of them shorts: date triples, Z report and
        /// ticket ranges, and time-of-day components. Any swap among the shorts compiles, which
        /// named arguments prevent.
        /// </summary>
        [DispId(1610810801)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short Get_PrintEJReport(short OperatorCode, enum_EPS_DGFE_REPORT OperationType, short DocumentType, short AccessDataMode, short DDStart, short MMStart, short YYYYStart, short DDEnd, short MMEnd, short YYYYEnd, short ZRepStart, short ZRepEnd, short TicketStart, short TicketEnd, short TimeHHStart, short TimeMMStart, short TimeSSStart, short TimeHHEnd, short TimeMMEnd, short TimeSSEnd, bool FirstRead);

        /// <summary>
        /// SetDate takes the five shorts in the same order as opProgDataOra. GetDate takes none.
        /// </summary>
        [DispId(1610810802)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetDate(short dd, short MM, short YYYY, short HHour, short MMinute);

        [DispId(1610810803)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetDate();

        [DispId(1610810804)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetDepartment(short DepartmentCode, [MarshalAs(UnmanagedType.BStr)] string Description, [MarshalAs(UnmanagedType.Currency)] decimal Price1, [MarshalAs(UnmanagedType.Currency)] decimal Price2, [MarshalAs(UnmanagedType.Currency)] decimal Price3, short SingleItem, short VatCode, [MarshalAs(UnmanagedType.Currency)] decimal PriceLimit, short PrintoutGroup, short GoodsTypologyCollection, [MarshalAs(UnmanagedType.BStr)] string MeasureUnit);

        [DispId(1610810805)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetDepartment(short DepartmentCode);

        [DispId(1610810806)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetPLU(short PLUCode, [MarshalAs(UnmanagedType.BStr)] string Description, [MarshalAs(UnmanagedType.Currency)] decimal Price1, [MarshalAs(UnmanagedType.Currency)] decimal Price2, [MarshalAs(UnmanagedType.Currency)] decimal Price3, short Department, [MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610810807)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetPLU(short PLUCode);

        /// <summary>
        /// VatValue is a float, like Aliquota in opProgTassa, so 10f is exact while 4.3f is
        /// approximated.
        /// </summary>
        [DispId(1610810808)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetVatTable(short VatCode, float VatValue);

        [DispId(1610810809)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetVatTable(short VatCode);

        [DispId(1610810810)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetFlags(short FlagIdx, short FlagValue);

        [DispId(1610810811)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetFlags(short FlagIdx);

        /// <summary>
        /// SetConfigurazion and GetConfigurazion use short index and value pairs, matching
        /// opProgConf and opReadConf.
        /// </summary>
        [DispId(1610810812)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetConfigurazion(short ConfIdx, short ConfValue);

        [DispId(1610810813)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetConfigurazion(short ConfIdx);

        [DispId(1610810814)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetHeaderFont(short HeaderRowIndex, short HeaderRowFont);

        [DispId(1610810815)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetHeaderFont(short HeaderRowIndex);

        /// <summary>
        /// Alignment here is enum_EPS_DISPLAY_ALIGNMENT, not the enumEPS_ALIGNLIGHT used by
        /// PrintRecAdjustment. Passing a value from one type to the other needs an explicit cast.
        /// </summary>
        [DispId(1610810816)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecAdjustmentVoid(short OperatorCode, [MarshalAs(UnmanagedType.BStr)] string Description, [MarshalAs(UnmanagedType.Currency)] decimal Amount, short AdjustmentVoidType, short DepartmentCode, enum_EPS_DISPLAY_ALIGNMENT Alignment);

        /// <summary>
        /// PrintRecTotalVoid matches PrintRecTotal except for its alignment enum type.
        /// </summary>
        [DispId(1610810817)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecTotalVoid(short OperatorCode, [MarshalAs(UnmanagedType.BStr)] string Description, [MarshalAs(UnmanagedType.Currency)] decimal Amount, enumPAYMENT_TYPE PaymentType, short PaymentIndex, enum_EPS_DISPLAY_ALIGNMENT Alignment);

        /// <summary>
        /// The maintenance-counter getters return a bool, an enum and an int. The int counter can
        /// exceed 32767 without wrapping.
        /// </summary>
        [DispId(1745028365)]
        bool LastMaintenanceCounterReset
        {
            [DispId(1745028365)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028364)]
        enum_EPS_MAINTENANCE_COUNTER LastMaintenanceCounterType
        {
            [DispId(1745028364)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028363)]
        int LastMaintenanceCounterValue
        {
            [DispId(1745028363)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// The memory-dump getters return the type, address string, byte count and dump text in
        /// separate calls.
        /// </summary>
        [DispId(1745028362)]
        enum_EPS_MEMORY_DUMP LastMemoryDumpType
        {
            [DispId(1745028362)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028361)]
        string LastMemoryDumpHexInitAddressToRead
        {
            [DispId(1745028361)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745028360)]
        short LastMemoryDumpBytesToRead
        {
            [DispId(1745028360)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028359)]
        string LastMemoryDump
        {
            [DispId(1745028359)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// These getters carry the fields SetFiscalDocParameters takes, with matching short and
        /// bool types.
        /// </summary>
        [DispId(1745028358)]
        short LastFiscalDocNumber
        {
            [DispId(1745028358)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028357)]
        short LastFiscalDocNumberOfLines
        {
            [DispId(1745028357)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028356)]
        short LastFiscalDocNumberOfHeaderLines
        {
            [DispId(1745028356)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028355)]
        bool LastFiscalDocPrintHeader
        {
            [DispId(1745028355)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028354)]
        bool LastFiscalDocDefaultPrintFiscalDoc
        {
            [DispId(1745028354)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028353)]
        short LastTrailerLineNumber
        {
            [DispId(1745028353)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028352)]
        string LastTrailerLineDescription
        {
            [DispId(1745028352)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastFSN, LastAPPROVAL and LastAREAID are BSTR getters copied into fresh managed strings.
        /// </summary>
        [DispId(1745028351)]
        string LastFSN
        {
            [DispId(1745028351)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745028350)]
        string LastAPPROVAL
        {
            [DispId(1745028350)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745028349)]
        string LastAREAID
        {
            [DispId(1745028349)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastSec, LastZReportNumber, LastTicketNumber, LastDocType, LastRowFont,
        /// LastOperationType and LastEJRowNumber are all shorts.
        /// </summary>
        [DispId(1745028348)]
        short LastSec
        {
            [DispId(1745028348)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028347)]
        short LastZReportNumber
        {
            [DispId(1745028347)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028346)]
        short LastTicketNumber
        {
            [DispId(1745028346)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028345)]
        short LastDocType
        {
            [DispId(1745028345)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028344)]
        short LastRowFont
        {
            [DispId(1745028344)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028343)]
        short LastOperationType
        {
            [DispId(1745028343)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028342)]
        short LastEJRowNumber
        {
            [DispId(1745028342)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// LastTimeStamp is converted from a COM DATE, whose day fraction becomes the time of day.
        /// </summary>
        [DispId(1745028341)]
        System.DateTime LastTimeStamp
        {
            [DispId(1745028341)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028340)]
        string LastFMData
        {
            [DispId(1745028340)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745028339)]
        string LastReportData
        {
            [DispId(1745028339)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// OEMStringConversion is a read/write bool sent as a VARIANT_BOOL.
        /// </summary>
        [DispId(1745028546)]
        bool OEMStringConversion
        {
            [DispId(1745028546)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028546)]
            set;
        }

        [DispId(1610810929)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecAdjustment(short OperatorCode, [MarshalAs(UnmanagedType.BStr)] string Description, [MarshalAs(UnmanagedType.Currency)] decimal Amount, short TypeMinus, short DepartmentCode, enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// CurrencyCode is a short. SetForeignCurrency's rate is a double and its Spare string is
        /// required.
        /// </summary>
        [DispId(1610810930)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetForeignCurrency(short CurrencyCode);

        [DispId(1610810931)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetForeignCurrency(short CurrencyCode, [MarshalAs(UnmanagedType.BStr)] string CurrencyDescription, double CurrencyChangeRate, [MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1745028549)]
        short LastForeignCurrencyCode
        {
            [DispId(1745028549)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1745028548)]
        string LastForeignCurrencyDescription
        {
            [DispId(1745028548)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastForeignCurrencyChangeRate is a double, matching CurrencyChangeRate, so the rate
        /// keeps double precision on the way back.
        /// </summary>
        [DispId(1745028547)]
        double LastForeignCurrencyChangeRate
        {
            [DispId(1745028547)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
    }
}
