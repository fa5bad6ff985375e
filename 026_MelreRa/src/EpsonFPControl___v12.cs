#pragma warning disable 1591

namespace MelreRa
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid makes the runtime treat the interface as the component's IID when
    /// it casts a COM object to it, instead of as a managed interface to implement; FHidden only
    /// hides it in type-library viewers. No InterfaceType attribute is given, so it is taken as
    /// dual: early-bound calls use vtable slots in declaration order. Inserting, removing or
    /// reordering any member therefore sends later calls to the wrong native function. Late-bound
    /// IDispatch callers use the DispId values instead, so those must not change either.
    /// </summary>
    [ComImport()]
    [Guid("246D2EB5-201E-4396-9778-16FE7DFFD922")]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface EpsonFPControl___v12
    {
        /// <summary>
        /// The BSTR result is copied into a new managed string, and the native BSTR is freed by the
        /// marshaler. ErrorLevel travels as a 16-bit value and ErrorCode as a 32-bit one, so only
        /// the second argument can carry codes above 32767. It is one of the few members returning
        /// text directly rather than through a property.
        /// </summary>
        [DispId(1610809462)]
        [return: MarshalAsAttribute(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        string GetLastErrorDescription([In()] short ErrorLevel, [In()] int ErrorCode);

        /// <summary>
        /// Takes only the short CodOpr and returns the component's short unchanged. Like every
        /// method here it has no managed body, so there is no place in this file to add checks or
        /// logging. Any such code belongs in a wrapper class.
        /// </summary>
        [DispId(1610809463)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opApriCassetto([In()] short CodOpr);

        /// <summary>
        /// The enumEPS_PAPER argument is passed as its underlying integer. A value cast from an
        /// integer outside the enum's members therefore reaches the component with no check on this
        /// side.
        /// </summary>
        [DispId(1610809464)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAlzoCarta([In()] short CodOpr, [In()] enumEPS_PAPER TipoCarta);

        /// <summary>
        /// MarshalAs Currency converts the decimal to an OLE CY, a 64-bit integer scaled by 10,000,
        /// so at most four decimal places survive: 12.34m travels as 123400. An amount outside
        /// about plus or minus 922 trillion cannot be converted, and the call fails before it
        /// reaches the component.
        /// </summary>
        [DispId(1610809465)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegno([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

        /// <summary>
        /// Same one-short-in, one-short-out shape as opApriCassetto. Nothing in the declaration
        /// links it to the read/write EuroSettings property beyond the shared wording.
        /// </summary>
        [DispId(1610809466)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAttivazioneEuro([In()] short CodOpr);

        /// <summary>
        /// opSBloccoTastiera further down has the identical signature, and so do DisableKeyboard
        /// and EnableKeyboard. Picking the wrong one of these compiles without complaint.
        /// </summary>
        [DispId(1610809467)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opBloccoTastiera([In()] short CodOpr);

        /// <summary>
        /// Importo is optional with a default of 0.0000m. C# copies default values into each
        /// calling site when that caller is compiled, so a caller that omits it sends a CY of 0. If
        /// this default changes, callers keep the old value until they are recompiled.
        /// </summary>
        [DispId(1610809468)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContante([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.Currency)] decimal Importo = 0.0000m);

        /// <summary>
        /// Follows the same optional-amount pattern as opContante, with NValuta inserted before the
        /// amount. Because callers can pass the three arguments by position, the order must stay as
        /// declared.
        /// </summary>
        [DispId(1610809469)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteVal([In()] short CodOpr, [In()] short NValuta, [In(), MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0.0000m);

        [DispId(1610809470)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opCorr([In()] short CodOpr);

        /// <summary>
        /// NCartaCC is the same short-typed name taken by opProgCredCC, opReadCredCC and
        /// opReadTotaleFinanziarioCredCC, and it matches the getter-only LastNCartaCC.
        /// </summary>
        [DispId(1610809471)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opCredCC([In()] short CodOpr, [In()] short NCartaCC);

        /// <summary>
        /// DescRiga is marshaled as a BSTR, a length-prefixed UTF-16 string, so text is not
        /// narrowed on the managed side. A null reference is passed as a null BSTR pointer.
        /// </summary>
        [DispId(1610809472)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opDatiSNoFisc([In()] short CodOpr, [In()] short Font, [In(), MarshalAs(UnmanagedType.BStr)] string DescRiga);

        /// <summary>
        /// Same CodOpr-plus-BSTR shape as opMsgPromo, opPartitaIVA, opCodFiscale and
        /// opHeaderAggiuntivo. Only the method chosen tells the component what the text is for.
        /// </summary>
        [DispId(1610809473)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opDescAgg([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string Descr);

        /// <summary>
        /// Returns object marshaled as Struct, meaning a VARIANT, unlike the short results around
        /// it. The runtime turns whatever VARIANT type the component sets into the matching boxed
        /// managed value, or null for an empty VARIANT, so callers must test the type before
        /// casting. EndNoFiscalReceipt declares the same shape.
        /// </summary>
        [DispId(1610809474)]
        [return: MarshalAsAttribute(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        object opEndSNoFisc([In()] short CodOpr);

        /// <summary>
        /// Shares the SNoFisc stem with opDatiSNoFisc and opEndSNoFisc. Its single-short signature
        /// is the same as BeginNoFiscalReceipt's.
        /// </summary>
        [DispId(1610809475)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opIniSNoFisc([In()] short CodOpr);

        /// <summary>
        /// NumVisore and Cursore both default to 0 at the call site, so callers may pass only
        /// CodOpr and Descr. Optional parameters must follow required ones, so Descr can never be
        /// omitted. DisplayText repeats this four-parameter shape with the same defaults.
        /// </summary>
        [DispId(1610809476)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opMsgVisoreCortesia([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string Descr, [In()] short NumVisore = 0, [In()] short Cursore = 0);

        /// <summary>
        /// Takes NumConf and Conf. opReadConf takes NumConf alone, and getter-only shorts
        /// LastNumConf and LastConf carry the same names. Most Prog and Read pairs in this
        /// interface follow this pattern, and SetConfigurazion shares this signature.
        /// </summary>
        [DispId(1610809477)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgConf([In()] short NumConf, [In()] short Conf);

        /// <summary>
        /// Each parameter has a getter-only property of the same name and type: LastNCartaCC and
        /// LastDescCartaCC.
        /// </summary>
        [DispId(1610809478)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgCredCC([In()] short NCartaCC, [In(), MarshalAs(UnmanagedType.BStr)] string DescCartaCC);

        /// <summary>
        /// Date and time come as five separate shorts in day, month, year, hour, minute order
        /// rather than as a DateTime. No calendar check happens on the managed side, so a day of 31
        /// with a month of 2 is marshaled exactly as given. SetDate takes the same five shorts in
        /// the same order.
        /// </summary>
        [DispId(1610809479)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgDataOra([In()] short Giorno, [In()] short Mese, [In()] short Anno, [In()] short Ore, [In()] short Minuti);

        /// <summary>
        /// Same two-short shape as SetFlags. LastNumFlag and LastFlag are getter-only shorts with
        /// matching names.
        /// </summary>
        [DispId(1610809480)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgFlag([In()] short NumFlag, [In()] short Flag);

        /// <summary>
        /// PerOpr is a 32-bit float, so 22.1f is really 22.1000003814697 and reads back that way
        /// through LastPerOpr. The four parameters mirror LastNumeroOperatore, LastDescOpr,
        /// LastCodOprSegr and LastPerOpr in name and type.
        /// </summary>
        [DispId(1610809481)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgOpr([In()] short NumeroOperatore, [In(), MarshalAs(UnmanagedType.BStr)] string DescOpr, [In()] short CodOprSegr, [In()] float PerOpr);

        /// <summary>
        /// There are eleven positional parameters, with runs of the same type next to each other:
        /// three Currency prices, then the shorts Item and NTassaRep. A swapped pair therefore
        /// still compiles. Each parameter has a getter-only counterpart, from LastNReparto to
        /// LastUMFattura, with a matching type, and SetDepartment declares the same type sequence.
        /// </summary>
        [DispId(1610809482)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgReparto([In()] short NReparto, [In(), MarshalAs(UnmanagedType.BStr)] string DescReparto, [In(), MarshalAs(UnmanagedType.Currency)] decimal Prezzo1, [In(), MarshalAs(UnmanagedType.Currency)] decimal Prezzo2, [In(), MarshalAs(UnmanagedType.Currency)] decimal Prezzo3, [In()] short Item, [In()] short NTassaRep, [In(), MarshalAs(UnmanagedType.Currency)] decimal Limite, [In()] short GruppoStampa, [In()] short SuperGruppoMerceologico, [In(), MarshalAs(UnmanagedType.BStr)] string UMFattura);

        /// <summary>
        /// Its key is the short NRigaInt, which opReadRigaInt also takes. DescInt is marshaled as a
        /// BSTR.
        /// </summary>
        [DispId(1610809483)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgRigaInt([In()] short NRigaInt, [In(), MarshalAs(UnmanagedType.BStr)] string DescInt);

        /// <summary>
        /// Aliquota is a 32-bit float, so a rate such as 22.1 arrives as about 22.1000004. The pair
        /// mirrors LastNTassa and LastAliquota, and SetVatTable has the same shape.
        /// </summary>
        [DispId(1610809484)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgTassa([In()] short NTassa, [In()] float Aliquota);

        /// <summary>
        /// ValoreTicket is Currency, so it keeps four decimals. The three parameters correspond by
        /// name and type to LastNTipoTicket, LastDescTicket and LastValoreTicket.
        /// </summary>
        [DispId(1610809485)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgTicket([In()] short NTipoTicket, [In(), MarshalAs(UnmanagedType.BStr)] string DescTicket, [In(), MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);

        /// <summary>
        /// ValoreValuta is a double rather than Currency. It keeps about 15 to 16 significant
        /// digits and is not cut to four decimals like the CY amounts. LastValoreValuta is also a
        /// double, and SetForeignCurrency takes these three types plus a Spare string.
        /// </summary>
        [DispId(1610809486)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgValuta([In()] short NValuta, [In(), MarshalAs(UnmanagedType.BStr)] string DescValuta, [In()] double ValoreValuta);

        /// <summary>
        /// Mirrors LastNumRiga and LastTipoStampa. opReadTipoRigaInt takes NumRiga alone.
        /// </summary>
        [DispId(1610809487)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgTipoRigaInt([In()] short NumRiga, [In()] short TipoStampa);

        /// <summary>
        /// Takes only the key and has no out parameter, so the short result is the only thing
        /// returned by the call itself. The Read methods that follow share this shape.
        /// </summary>
        [DispId(1610809488)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadConf([In()] short NumConf);

        [DispId(1610809489)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadCredCC([In()] short NCartaCC);

        /// <summary>
        /// Takes no argument. LastGG, LastMM, LastAA, LastHH, LastMin and LastSec are shorts named
        /// after the fields that opProgDataOra sets, plus seconds. LastDate exposes a DateTime.
        /// </summary>
        [DispId(1610809490)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDataOra();

        [DispId(1610809491)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadFlag([In()] short NumFlag);

        /// <summary>
        /// LastMatrFisc is an int and LastMatrFiscExtended is a BSTR, so two property types sit
        /// alongside this single-short method.
        /// </summary>
        [DispId(1610809492)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadMatrFisc([In()] short CodOpr);

        /// <summary>
        /// Its key is the same short NumeroOperatore that opProgOpr takes first.
        /// </summary>
        [DispId(1610809493)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadOpr([In()] short NumeroOperatore);

        [DispId(1610809494)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadReparto([In()] short NReparto);

        [DispId(1610809495)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTassa([In()] short NTassa);

        [DispId(1610809496)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTicket([In()] short NTipoTicket);

        [DispId(1610809497)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadValuta([In()] short NValuta);

        [DispId(1610809498)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTipoRigaInt([In()] short NumRiga);

        /// <summary>
        /// TipoPrezzo defaults to 1, and CodProd is an optional BSTR whose default comes from
        /// DefaultParameterValue. Both defaults are compiled into the caller. A caller who wants to
        /// set CodProd but keep TipoPrezzo must name the argument or pass 1 explicitly. Prezzo is
        /// Currency, so 3.999999m is converted to four decimals.
        /// </summary>
        [DispId(1610809499)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReparto([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string DescProd, [In(), MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In()] short TipoPrezzo = 1, [In(), MarshalAs(UnmanagedType.BStr), Optional(), DefaultParameterValueAttribute("0000000000000000000000000000000000000000")] string CodProd);

        /// <summary>
        /// PercReparto is a float, and opRepartoPercMinus has the identical signature. At this
        /// level only the method chosen, not the sign of the value, tells an increase from a
        /// decrease.
        /// </summary>
        [DispId(1610809500)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoPercPlus([In()] short CodOpr, [In()] float PercReparto);

        [DispId(1610809501)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoPercMinus([In()] short CodOpr, [In()] float PercReparto);

        /// <summary>
        /// Qta is a short, so whole quantities run from 1 to 32767 and larger counts cannot be
        /// passed. opRepartoQDec takes a float quantity instead.
        /// </summary>
        [DispId(1610809502)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoQInt([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] short Qta, [In(), MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In()] short TipoPrezzo = 1, [In(), MarshalAs(UnmanagedType.BStr), Optional(), DefaultParameterValueAttribute("0000000000000000000000000000000000000000")] string CodProd);

        /// <summary>
        /// QtaDec is a 32-bit float: 1.1f is really about 1.10000002, and above 16,777,216 not
        /// every integer can be represented. Fractional or very large quantities may therefore
        /// arrive slightly off.
        /// </summary>
        [DispId(1610809503)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoQDec([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] float QtaDec, [In(), MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In()] short TipoPrezzo = 1, [In(), MarshalAs(UnmanagedType.BStr), Optional(), DefaultParameterValueAttribute("0000000000000000000000000000000000000000")] string CodProd);

        /// <summary>
        /// Has exactly the same parameter list as opReparto, defaults included. Only the method and
        /// its DispId differ.
        /// </summary>
        [DispId(1610809504)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoStorno([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string DescProd, [In(), MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In()] short TipoPrezzo = 1, [In(), MarshalAs(UnmanagedType.BStr), Optional(), DefaultParameterValueAttribute("0000000000000000000000000000000000000000")] string CodProd);

        /// <summary>
        /// Same parameter order as opRepartoQDec: the float quantity sits between DescProd and
        /// Prezzo.
        /// </summary>
        [DispId(1610809505)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoStornoQDec([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] float QtaDec, [In(), MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In()] short TipoPrezzo = 1, [In(), MarshalAs(UnmanagedType.BStr), Optional(), DefaultParameterValueAttribute("0000000000000000000000000000000000000000")] string CodProd);

        /// <summary>
        /// Same as opRepartoQInt, with the short quantity capped at 32767.
        /// </summary>
        [DispId(1610809506)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoStornoQInt([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] short Qta, [In(), MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In()] short TipoPrezzo = 1, [In(), MarshalAs(UnmanagedType.BStr), Optional(), DefaultParameterValueAttribute("0000000000000000000000000000000000000000")] string CodProd);

        /// <summary>
        /// Declares the same shape and defaults as opReparto and opRepartoStorno.
        /// </summary>
        [DispId(1610809507)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoReso([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string DescProd, [In(), MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In()] short TipoPrezzo = 1, [In(), MarshalAs(UnmanagedType.BStr), Optional(), DefaultParameterValueAttribute("0000000000000000000000000000000000000000")] string CodProd);

        /// <summary>
        /// Mirrors opRepartoQInt with a short Qta and the same optional TipoPrezzo and CodProd.
        /// </summary>
        [DispId(1610809508)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoResoQInt([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] short Qta, [In(), MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In()] short TipoPrezzo = 1, [In(), MarshalAs(UnmanagedType.BStr), Optional(), DefaultParameterValueAttribute("0000000000000000000000000000000000000000")] string CodProd);

        /// <summary>
        /// Unlike every sibling, it passes Rep as an [In, Out] ref short. The caller must supply an
        /// assignable variable, not a literal. The component may write a new value into it, and the
        /// caller sees that value after the call returns.
        /// </summary>
        [DispId(1610809509)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoResoQDec([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] float QtaDec, [In(), MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In(), Out()] ref short Rep, [In()] short TipoPrezzo = 1, [In(), MarshalAs(UnmanagedType.BStr), Optional(), DefaultParameterValueAttribute("0000000000000000000000000000000000000000")] string CodProd);

        [DispId(1610809510)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRiavvioStampaDaFineCarta([In()] short CodOpr);

        /// <summary>
        /// NRiga and DescRiga choose a row and its text. opPromoAgg and opAddRowDesc take a similar
        /// row index plus text.
        /// </summary>
        [DispId(1610809511)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRigheAgg([In()] short CodOpr, [In()] short NRiga, [In(), MarshalAs(UnmanagedType.BStr)] string DescRiga);

        /// <summary>
        /// Same single-short shape as opApriCassetto and many other methods. Picking the wrong one
        /// compiles without complaint.
        /// </summary>
        [DispId(1610809512)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRistampaScontr([In()] short CodOpr);

        [DispId(1610809513)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSBloccoTastiera([In()] short CodOpr);

        /// <summary>
        /// Takes no amount. The getter-only properties LastSubT, LastSubTotFisc and LastSubTotNFisc
        /// expose Currency totals under related names.
        /// </summary>
        [DispId(1610809514)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSubTot([In()] short CodOpr);

        /// <summary>
        /// Importo is Currency and has no default, unlike opContante's amount.
        /// </summary>
        [DispId(1610809515)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSubTotAbbuono([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// Perc is a float, and opSubTotPercMinus has the identical signature. Only the method
        /// chosen distinguishes them.
        /// </summary>
        [DispId(1610809516)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSubTotPercPlus([In()] short CodOpr, [In()] float Perc);

        [DispId(1610809517)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSubTotPercMinus([In()] short CodOpr, [In()] float Perc);

        /// <summary>
        /// NTipoTicket is the same short key taken by opProgTicket and opReadTicket, and
        /// ValoreTicket is again Currency.
        /// </summary>
        [DispId(1610809518)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTicket([In()] short CodOpr, [In()] short NTipoTicket, [In(), MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);

        [DispId(1610809519)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opVoidTot([In()] short CodOpr);

        /// <summary>
        /// The opX and opZ methods from here to opZTotOprPer come in Gior and Per pairs with
        /// identical signatures. Picking the wrong one of a pair compiles, and only the DispId
        /// differs.
        /// </summary>
        [DispId(1610809520)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotFinGior([In()] short CodOpr);

        [DispId(1610809521)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotFinPer([In()] short CodOpr);

        /// <summary>
        /// NumeroOperatore is a second short after CodOpr, so the two adjacent shorts can be
        /// swapped without a compile error.
        /// </summary>
        [DispId(1610809522)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotOprGior([In()] short CodOpr, [In()] short NumeroOperatore);

        [DispId(1610809523)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotOprPer([In()] short CodOpr, [In()] short NumeroOperatore);

        [DispId(1610809524)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotOreGior([In()] short CodOpr);

        [DispId(1610809525)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotOrePer([In()] short CodOpr);

        /// <summary>
        /// NumeroReparto follows CodOpr as a second short, with the same risk of swapping the two.
        /// </summary>
        [DispId(1610809526)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotRepGior([In()] short CodOpr, [In()] short NumeroReparto);

        [DispId(1610809527)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotRepPer([In()] short CodOpr, [In()] short NumeroReparto);

        /// <summary>
        /// Single-short signature, like opZTotFinGior and PrintZReport below.
        /// </summary>
        [DispId(1610809528)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZChiusuraFisc([In()] short CodOpr);

        [DispId(1610809529)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotFinGior([In()] short CodOpr);

        [DispId(1610809530)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotOreGior([In()] short CodOpr);

        [DispId(1610809531)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotOprGior([In()] short CodOpr, [In()] short NumeroOperatore);

        [DispId(1610809532)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotFinPer([In()] short CodOpr);

        [DispId(1610809533)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotOrePer([In()] short CodOpr);

        [DispId(1610809534)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotOprPer([In()] short CodOpr, [In()] short NumeroOperatore);

        /// <summary>
        /// Same signature as PrintFMReportAll further down.
        /// </summary>
        [DispId(1610809535)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZFiscMem([In()] short CodOpr);

        /// <summary>
        /// Returns void, so the component can only report failure through a failing HRESULT, which
        /// the runtime raises as an exception such as COMException.
        /// </summary>
        [DispId(1610809536)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void PortOpen();

        /// <summary>
        /// Also void, so it has the same exception-only way of reporting failure as PortOpen.
        /// </summary>
        [DispId(1610809537)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void PortClose();

        /// <summary>
        /// In COM interop a bool return is marshaled as VARIANT_BOOL, where -1 means true and 0
        /// means false. The runtime turns it into a managed bool.
        /// </summary>
        [DispId(1610809538)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool PortIsOpen();

        /// <summary>
        /// A read/write BSTR property; the setter's parameter is also marshaled as BSTR. The same
        /// DispId is repeated on the property and both accessors so that late-bound get and put
        /// reach one dispatch member.
        /// </summary>
        [DispId(1745027139)]
        string Settings
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027139)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027139)]
            [param: In()]
            [param: MarshalAsAttribute(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Read/write short, with a range of -32768 to 32767.
        /// </summary>
        [DispId(1745027138)]
        short COMPort
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027138)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027138)]
            [param: In()]
            set;
        }

        /// <summary>
        /// Read/write enum, passed as its underlying integer in both directions.
        /// </summary>
        [DispId(1745027137)]
        enumEPS_EUROSETTINGS EuroSettings
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027137)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027137)]
            [param: In()]
            set;
        }

        /// <summary>
        /// From here on, most Last properties have only a getter, so managed code can read them but
        /// never set them. Each read is its own call into the component, so several readings
        /// reflect separate moments rather than one snapshot.
        /// </summary>
        [DispId(1745027136)]
        short LastEERR
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027136)]
            get;
        }

        /// <summary>
        /// A getter-only short. LastOPCode next to it is a separate short under its own DispId.
        /// </summary>
        [DispId(1745027135)]
        short LastOP
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027135)]
            get;
        }

        [DispId(1745027134)]
        short LastOPCode
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027134)]
            get;
        }

        /// <summary>
        /// The BSTR return is copied into a new managed string on every read, so repeated reads
        /// give distinct string objects.
        /// </summary>
        [DispId(1745027133)]
        string LastCodProd
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027133)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// A float, so a quantity such as 2.5 reads back exactly but 0.1 reads as about
        /// 0.100000001.
        /// </summary>
        [DispId(1745027132)]
        float LastQta
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027132)]
            get;
        }

        [DispId(1745027131)]
        short LastTipoPre
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027131)]
            get;
        }

        /// <summary>
        /// The Currency return is converted from CY back to decimal, so it never has more than four
        /// decimal places: the CY integer 123450 becomes 12.345m.
        /// </summary>
        [DispId(1745027130)]
        decimal LastPre
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027130)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027129)]
        decimal LastImp
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027129)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027128)]
        decimal LastImportoValuta
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027128)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// A short, matching the type of the Rep parameter in the opReparto family.
        /// </summary>
        [DispId(1745027127)]
        short LastRep
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027127)]
            get;
        }

        /// <summary>
        /// Currency, like the other Last amounts. It is read back as a decimal with at most four
        /// decimals.
        /// </summary>
        [DispId(1745027126)]
        decimal LastSubT
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027126)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// A float, matching the Perc parameter of opSubTotPercPlus and opSubTotPercMinus.
        /// </summary>
        [DispId(1745027125)]
        float LastPerc
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027125)]
            get;
        }

        [DispId(1745027124)]
        decimal LastTotFisc
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027124)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027123)]
        decimal LastTotNFisc
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027123)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// LastGG, LastMM, LastAA, LastHH and LastMin are separate shorts. Combining them into a
        /// DateTime is left to the caller, and an invalid combination would throw in the DateTime
        /// constructor.
        /// </summary>
        [DispId(1745027122)]
        short LastGG
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027122)]
            get;
        }

        [DispId(1745027121)]
        short LastMM
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027121)]
            get;
        }

        /// <summary>
        /// Currency, read back as a decimal with at most four decimals.
        /// </summary>
        [DispId(1745027120)]
        decimal LastNettoPrecedente
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027120)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027119)]
        short LastAA
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027119)]
            get;
        }

        [DispId(1745027118)]
        short LastHH
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027118)]
            get;
        }

        [DispId(1745027117)]
        short LastMin
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027117)]
            get;
        }

        /// <summary>
        /// COM interop marshals DateTime as an OLE DATE. That is a double counting days from the
        /// OLE base date, with the fraction giving the time of day, so a fraction of .5 is noon.
        /// </summary>
        [DispId(1745027116)]
        System.DateTime LastDate
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027116)]
            get;
        }

        /// <summary>
        /// LastNumSF and LastNumSNF are 32-bit ints, not shorts, so they can exceed 32767.
        /// </summary>
        [DispId(1745027115)]
        int LastNumSF
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027115)]
            get;
        }

        [DispId(1745027114)]
        int LastNumSNF
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027114)]
            get;
        }

        /// <summary>
        /// LastRim and LastRest are both Currency values returned as decimals.
        /// </summary>
        [DispId(1745027113)]
        decimal LastRim
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027113)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027112)]
        decimal LastRest
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027112)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// A short, like the other single-index Last properties around it.
        /// </summary>
        [DispId(1745027111)]
        short LastCC
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027111)]
            get;
        }

        [DispId(1745027110)]
        short LastNumTick
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027110)]
            get;
        }

        [DispId(1745027109)]
        short LastNValuta
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027109)]
            get;
        }

        /// <summary>
        /// LastSubTotFisc and LastSubTotNFisc are both Currency.
        /// </summary>
        [DispId(1745027108)]
        decimal LastSubTotFisc
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027108)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027107)]
        decimal LastSubTotNFisc
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027107)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// The first of the properties whose names and types match opProgReparto's parameters one
        /// for one, through LastUMFattura.
        /// </summary>
        [DispId(1745027106)]
        short LastNReparto
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027106)]
            get;
        }

        [DispId(1745027105)]
        string LastDescReparto
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027105)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastPrezzo1, LastPrezzo2 and LastPrezzo3 are three Currency getters that match
        /// opProgReparto's three price parameters in order.
        /// </summary>
        [DispId(1745027104)]
        decimal LastPrezzo1
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027104)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027103)]
        decimal LastPrezzo2
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027103)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027102)]
        decimal LastPrezzo3
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027102)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027101)]
        short LastItem
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027101)]
            get;
        }

        /// <summary>
        /// A short that matches opProgReparto's NTassaRep, while LastNTassa below matches
        /// opProgTassa's NTassa.
        /// </summary>
        [DispId(1745027100)]
        short LastNTassaRep
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027100)]
            get;
        }

        [DispId(1745027099)]
        decimal LastLimite
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027099)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027098)]
        short LastGruppoStampa
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027098)]
            get;
        }

        [DispId(1745027097)]
        short LastSuperGruppoMerceologico
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027097)]
            get;
        }

        /// <summary>
        /// The last of the opProgReparto counterparts; it is a BSTR like UMFattura.
        /// </summary>
        [DispId(1745027096)]
        string LastUMFattura
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027096)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027095)]
        short LastNTassa
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027095)]
            get;
        }

        /// <summary>
        /// A float that matches opProgTassa's Aliquota, with the same single-precision rounding.
        /// </summary>
        [DispId(1745027094)]
        float LastAliquota
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027094)]
            get;
        }

        /// <summary>
        /// A float that matches the PercReparto parameter of opRepartoPercPlus and
        /// opRepartoPercMinus.
        /// </summary>
        [DispId(1745027093)]
        float LastPercReparto
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027093)]
            get;
        }

        /// <summary>
        /// LastNCartaCC and LastDescCartaCC match opProgCredCC's two parameters in name and type.
        /// </summary>
        [DispId(1745027092)]
        short LastNCartaCC
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027092)]
            get;
        }

        [DispId(1745027091)]
        string LastDescCartaCC
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027091)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastNTipoTicket, LastDescTicket and LastValoreTicket match opProgTicket's parameters.
        /// </summary>
        [DispId(1745027090)]
        short LastNTipoTicket
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027090)]
            get;
        }

        [DispId(1745027089)]
        string LastDescTicket
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027089)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027088)]
        decimal LastValoreTicket
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027088)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// LastDescValuta and LastValoreValuta match opProgValuta's description and double rate. No
        /// LastNValutaProg exists; LastNValuta is declared earlier.
        /// </summary>
        [DispId(1745027087)]
        string LastDescValuta
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027087)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// A double, not Currency, so it keeps the full precision of a double rate.
        /// </summary>
        [DispId(1745027086)]
        double LastValoreValuta
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027086)]
            get;
        }

        /// <summary>
        /// LastNumeroOperatore, LastDescOpr, LastCodOprSegr and LastPerOpr match opProgOpr's four
        /// parameters.
        /// </summary>
        [DispId(1745027085)]
        short LastNumeroOperatore
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027085)]
            get;
        }

        [DispId(1745027084)]
        string LastDescOpr
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027084)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027083)]
        short LastCodOprSegr
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027083)]
            get;
        }

        [DispId(1745027082)]
        float LastPerOpr
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027082)]
            get;
        }

        /// <summary>
        /// LastNumFlag and LastFlag match opProgFlag's parameters.
        /// </summary>
        [DispId(1745027081)]
        short LastNumFlag
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027081)]
            get;
        }

        [DispId(1745027080)]
        short LastFlag
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027080)]
            get;
        }

        /// <summary>
        /// LastNumConf and LastConf match opProgConf's parameters.
        /// </summary>
        [DispId(1745027079)]
        short LastNumConf
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027079)]
            get;
        }

        [DispId(1745027078)]
        short LastConf
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027078)]
            get;
        }

        /// <summary>
        /// LastNumRiga and LastTipoStampa match opProgTipoRigaInt's parameters.
        /// </summary>
        [DispId(1745027077)]
        short LastNumRiga
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027077)]
            get;
        }

        [DispId(1745027076)]
        short LastTipoStampa
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027076)]
            get;
        }

        /// <summary>
        /// An int, while opReadMatrFisc takes and returns shorts. LastMatrFiscExtended exposes a
        /// BSTR form.
        /// </summary>
        [DispId(1745027075)]
        int LastMatrFisc
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027075)]
            get;
        }

        /// <summary>
        /// Major, Minor and Revision are three separate getter-only shorts. Any combined form, such
        /// as 2, 10 and 3 written as "2.10.3", has to be built by the caller.
        /// </summary>
        [DispId(1745027074)]
        short Major
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027074)]
            get;
        }

        [DispId(1745027073)]
        short Minor
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027073)]
            get;
        }

        [DispId(1745027072)]
        short Revision
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027072)]
            get;
        }

        /// <summary>
        /// DispIds jump here from the 1610809538 run to 1610809595, leaving gaps. Late-bound
        /// callers depend on exact values, so the numbers cannot be changed to close the gaps.
        /// </summary>
        [DispId(1610809595)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteEntrate([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// Same signature as opContanteEntrate; only the method distinguishes the two.
        /// </summary>
        [DispId(1610809596)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteUscite([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// NContante is the short key that opProgContanteConDesc and opReadContDesc also take, and
        /// ImportoContante is Currency.
        /// </summary>
        [DispId(1610809597)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteConDesc([In()] short CodOpr, [In()] short NContante, [In(), MarshalAs(UnmanagedType.Currency)] decimal ImportoContante);

        [DispId(1610809598)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opMsgPromo([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string DescrMsg);

        /// <summary>
        /// Mirrors LastNContanteDesc and LastDescContante by name and type.
        /// </summary>
        [DispId(1610809599)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgContanteConDesc([In()] short NContante, [In(), MarshalAs(UnmanagedType.BStr)] string DescContante);

        /// <summary>
        /// ImportoAbbuono is Currency with no default.
        /// </summary>
        [DispId(1610809600)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoAbbuono([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.Currency)] decimal ImportoAbbuono);

        /// <summary>
        /// Property DispIds also jump, to 1745027267, away from the run that ended at 1745027072.
        /// </summary>
        [DispId(1745027267)]
        short LastNContanteDesc
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027267)]
            get;
        }

        /// <summary>
        /// Single-short signature. opApriScontrinoFiscale, opChiudiScontrinoFiscale,
        /// BeginFiscalReceipt and CloseFiscalReceipt share the same shape.
        /// </summary>
        [DispId(1610809681)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opScontrino([In()] short CodOpr);

        [DispId(1610809682)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteRecCredito([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// The opAssegno variants from here through opAssegnoVal pair a CodOpr with a Currency
        /// amount, and the Val forms add a short NValuta.
        /// </summary>
        [DispId(1610809683)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoRecCredito([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

        [DispId(1610809684)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoEntrate([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

        [DispId(1610809685)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoUscite([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

        [DispId(1610809686)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoEntrateVal([In()] short CodOpr, [In()] short NValuta, [In(), MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

        [DispId(1610809687)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoUsciteVal([In()] short CodOpr, [In()] short NValuta, [In(), MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

        /// <summary>
        /// Like opContanteVal, ImportoValuta defaults to 0.0000m and that value is compiled into
        /// callers.
        /// </summary>
        [DispId(1610809688)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoVal([In()] short CodOpr, [In()] short NValuta, [In(), MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0.0000m);

        /// <summary>
        /// Numero is a 32-bit int, unlike the short indexes elsewhere.
        /// </summary>
        [DispId(1610809689)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opNonCalcola([In()] short CodOpr, [In()] int Numero);

        [DispId(1610809690)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteEntrateVal([In()] short CodOpr, [In()] short NValuta, [In(), MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

        [DispId(1610809691)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteUsciteVal([In()] short CodOpr, [In()] short NValuta, [In(), MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

        /// <summary>
        /// PartitaIVA is passed as a BSTR. No length or format check happens on the managed side.
        /// </summary>
        [DispId(1610809692)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opPartitaIVA([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string PartitaIVA);

        /// <summary>
        /// CodiceFiscale is likewise passed through unchanged as a BSTR.
        /// </summary>
        [DispId(1610809693)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opCodFiscale([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string CodiceFiscale);

        /// <summary>
        /// StampaIntestazione travels as VARIANT_BOOL. The five parameters match LastNumFatt,
        /// LastNRigheFatt, LastNRigheBiancheFatt, LastStampaIntestazione and LastDescEsenzione in
        /// type, and SetInvoiceParameters declares the same shape.
        /// </summary>
        [DispId(1610809694)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgParFatt([In()] short NumFatt, [In()] short NumRigheTot, [In()] short NumRigheInTesta, [In()] bool StampaIntestazione, [In(), MarshalAs(UnmanagedType.BStr)] string DescEsenzione);

        /// <summary>
        /// Takes no argument; its counterparts are the LastNumFatt group of properties.
        /// </summary>
        [DispId(1610809695)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadParFatt();

        [DispId(1610809696)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadContDesc([In()] short NContante);

        /// <summary>
        /// CodPLU is a short, so PLU codes are limited to 32767 here, as in opProgPLUTable.
        /// </summary>
        [DispId(1610809697)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotPLUGior([In()] short CodOpr, [In()] short CodPLU);

        [DispId(1610809698)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotPLUPer([In()] short CodOpr, [In()] short CodPLU);

        [DispId(1610809699)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotPLUGior([In()] short CodOpr, [In()] short CodicePLU);

        [DispId(1610809700)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotPLUPer([In()] short CodOpr, [In()] short CodicePLU);

        /// <summary>
        /// N1 and N2 are shorts that bound a numeric range, so neither can exceed 32767.
        /// PrintFMReportByNumber has the same shape.
        /// </summary>
        [DispId(1610809701)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZFNumPro([In()] short CodOpr, [In()] short N1, [In()] short N2);

        /// <summary>
        /// Two dates, start then end, each given as day, month, year shorts. A four-digit year fits
        /// a short easily. PrintFMReportByDate repeats this shape.
        /// </summary>
        [DispId(1610809702)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZFDate([In()] short CodOpr, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2);

        /// <summary>
        /// Same seven-parameter shape as opZFDate and PrintFMReportSummingByDate. Only the method
        /// distinguishes them.
        /// </summary>
        [DispId(1610809703)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZSommaSFDate([In()] short CodOpr, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2);

        /// <summary>
        /// Each opReadTotaleFinanziario method takes an enumEPS_PERIODO first, and some add a short
        /// index. None returns data directly; the related getters LastTotalePezziLetti,
        /// LastTotaleImportiLetti, LastTotaleConteggiLetti, LastImponibileLetto and
        /// LastTotalePezziRepartoLetti are typed int, Currency, int, Currency and double.
        /// </summary>
        [DispId(1610809704)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioReparto([In()] enumEPS_PERIODO Periodo, [In()] short NReparto);

        [DispId(1610809705)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioResi([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809706)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioStorni([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809707)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioCorrezioni([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809708)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioAnnulliScontrino([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809709)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontiVal([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809710)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontiPerc([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809711)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioMaggiorazioniPerc([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809712)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioRecCreditiContanti([In()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// The Entrate, Uscite and ContantiVal variants add a short NumeroValuta after the period.
        /// </summary>
        [DispId(1610809713)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioEntrateCont([In()] enumEPS_PERIODO Periodo, [In()] short NumeroValuta);

        [DispId(1610809714)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioUsciteCont([In()] enumEPS_PERIODO Periodo, [In()] short NumeroValuta);

        [DispId(1610809715)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioContantiVal([In()] enumEPS_PERIODO Periodo, [In()] short NumeroValuta);

        [DispId(1610809716)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioContanti([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809717)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioRecCreditiAssegni([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809718)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioEntrateAssegni([In()] enumEPS_PERIODO Periodo, [In()] short NumeroValuta);

        [DispId(1610809719)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioUsciteAssegni([In()] enumEPS_PERIODO Periodo, [In()] short NumeroValuta);

        [DispId(1610809720)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioAssegni([In()] enumEPS_PERIODO Periodo, [In()] short NumeroValuta);

        /// <summary>
        /// NCartaCC here has the same name and type as in opCredCC.
        /// </summary>
        [DispId(1610809721)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioCredCC([In()] enumEPS_PERIODO Periodo, [In()] short NCartaCC);

        [DispId(1610809722)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioTicket([In()] enumEPS_PERIODO Periodo, [In()] short NTicket);

        [DispId(1610809723)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioTasse([In()] enumEPS_PERIODO Periodo, [In()] short NTassa);

        [DispId(1610809724)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioApertureCassetto([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809725)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioFatture([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809726)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioRicevute([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809727)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontriniFiscali([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809728)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontriniMemoriaFiscale([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809729)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontriniNonFiscali([In()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// NContante has the same name and type as in opContanteConDesc.
        /// </summary>
        [DispId(1610809730)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioContantiConDesc([In()] enumEPS_PERIODO Periodo, [In()] short NContante);

        /// <summary>
        /// LastDescContante is a BSTR that matches opProgContanteConDesc's DescContante.
        /// </summary>
        [DispId(1745027342)]
        string LastDescContante
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027342)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027341)]
        short LastNumFatt
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027341)]
            get;
        }

        [DispId(1745027340)]
        short LastNRigheFatt
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027340)]
            get;
        }

        [DispId(1745027339)]
        short LastNRigheBiancheFatt
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027339)]
            get;
        }

        [DispId(1745027338)]
        bool LastStampaIntestazione
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027338)]
            get;
        }

        [DispId(1745027337)]
        string LastDescEsenzione
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027337)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// An int, so it can hold values above the short range used by most Last properties.
        /// </summary>
        [DispId(1745027336)]
        int LastNum
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027336)]
            get;
        }

        [DispId(1745027335)]
        short LastParametroDaLeggere
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027335)]
            get;
        }

        [DispId(1745027334)]
        short LastDatoLetto
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027334)]
            get;
        }

        [DispId(1745027333)]
        int LastTotalePezziLetti
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027333)]
            get;
        }

        [DispId(1745027332)]
        decimal LastTotaleImportiLetti
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027332)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027331)]
        int LastTotaleConteggiLetti
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027331)]
            get;
        }

        [DispId(1745027330)]
        decimal LastImponibileLetto
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027330)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// A double, unlike the int LastTotalePezziLetti, so fractional counts can be represented.
        /// </summary>
        [DispId(1745027329)]
        double LastTotalePezziRepartoLetti
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027329)]
            get;
        }

        /// <summary>
        /// NumeroFattura is a 32-bit int. PrintInvoice takes the same short and int pair.
        /// </summary>
        [DispId(1610809811)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opFattura([In()] short CodOpr, [In()] int NumeroFattura);

        /// <summary>
        /// Same short-plus-int shape as opFattura and PrintFiscalDocument.
        /// </summary>
        [DispId(1610809812)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRicFiscale([In()] short CodOpr, [In()] int NumeroRicevuta);

        /// <summary>
        /// NRigaPromo is a short row index, and DescPromo is a BSTR.
        /// </summary>
        [DispId(1610809813)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opPromoAgg([In()] short CodOpr, [In()] short NRigaPromo, [In(), MarshalAs(UnmanagedType.BStr)] string DescPromo);

        [DispId(1610809814)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioChiusureGiornaliere([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809815)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioFiscaleGiornaliero([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809816)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioMaggiorazioniVal([In()] enumEPS_PERIODO Periodo);

        [DispId(1610809817)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadNumeroScontrino([In()] short CodOpr);

        /// <summary>
        /// A shorter form than opPrintBarcodeExtended: just CodOpr, a short type and the BSTR code.
        /// </summary>
        [DispId(1610809818)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opPrintBarcode([In()] short CodOpr, [In()] short TipoBarcode, [In(), MarshalAs(UnmanagedType.BStr)] string BarCode);

        /// <summary>
        /// ValReparto is Currency. opSubTotValPlus has the same shape.
        /// </summary>
        [DispId(1610809819)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoValPlus([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.Currency)] decimal ValReparto);

        [DispId(1610809820)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSubTotValPlus([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.Currency)] decimal ValSubTotPlus);

        /// <summary>
        /// Here Qta comes before DescProd, unlike opRepartoQDec, where the description comes first.
        /// PrintRecItem repeats this order and the enumEPS_ALIGNLIGHT last parameter.
        /// </summary>
        [DispId(1610809821)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoLight([In()] short CodOpr, [In()] float Qta, [In(), MarshalAs(UnmanagedType.BStr)] string DescProd, [In(), MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In()] enumEPS_ALIGNLIGHT Allineamento);

        [DispId(1610809822)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadStato([In()] short CodOpr);

        /// <summary>
        /// The path goes over as a plain BSTR. Nothing managed resolves or checks it before the
        /// component receives it.
        /// </summary>
        [DispId(1610809823)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgLogoGrafico([In(), MarshalAs(UnmanagedType.BStr)] string FullFilePath);

        /// <summary>
        /// One date (dd, MM, YYYY) followed by a numeric range (N1, N2), all shorts.
        /// </summary>
        [DispId(1610809824)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZDGFENumPro([In()] short CodOpr, [In()] short dd, [In()] short MM, [In()] short YYYY, [In()] short N1, [In()] short N2);

        [DispId(1610809825)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZDGFEDate([In()] short CodOpr, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2);

        /// <summary>
        /// FirstRead is the only bool and travels as VARIANT_BOOL, -1 or 0. The other arguments
        /// match opZDGFENumPro's.
        /// </summary>
        [DispId(1610809826)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDGFENumPro([In()] short CodOpr, [In()] short dd, [In()] short MM, [In()] short YYYY, [In()] short N1, [In()] short N2, [In()] bool FirstRead);

        /// <summary>
        /// Same date-range layout as opZDGFEDate, plus the VARIANT_BOOL FirstRead.
        /// </summary>
        [DispId(1610809827)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDGFEDate([In()] short CodOpr, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2, [In()] bool FirstRead);

        /// <summary>
        /// LastModel, LastOEM, LastMatrFiscExtended, LastCPUsw, LastMFsw, LastState and LastDGFE
        /// are getter-only BSTRs, each copied into a new managed string per read.
        /// </summary>
        [DispId(1745027469)]
        string LastModel
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027469)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027468)]
        string LastOEM
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027468)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027467)]
        string LastMatrFiscExtended
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027467)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// A getter-only bool, marshaled from VARIANT_BOOL.
        /// </summary>
        [DispId(1745027466)]
        bool LastTotAC
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027466)]
            get;
        }

        [DispId(1745027465)]
        string LastCPUsw
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027465)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027464)]
        string LastMFsw
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027464)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027463)]
        string LastState
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027463)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastNS and LastNR are 32-bit ints.
        /// </summary>
        [DispId(1745027462)]
        int LastNS
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027462)]
            get;
        }

        [DispId(1745027461)]
        int LastNR
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027461)]
            get;
        }

        [DispId(1745027460)]
        string LastDGFE
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027460)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// A read/write bool, sent and received as VARIANT_BOOL.
        /// </summary>
        [DispId(1745027459)]
        bool Retry
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027459)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027459)]
            [param: In()]
            set;
        }

        /// <summary>
        /// Getter-only, so code can poll it but cannot clear it.
        /// </summary>
        [DispId(1745027560)]
        bool OCXBusy
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027560)]
            get;
        }

        /// <summary>
        /// TimeoutOP and TimeoutACK are read/write shorts, capped at 32767 in whatever unit the
        /// component uses. LastTimeoutOP and LastTimeoutACK are separate getter-only shorts.
        /// </summary>
        [DispId(1745027559)]
        short TimeoutOP
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027559)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027559)]
            [param: In()]
            set;
        }

        [DispId(1745027558)]
        short TimeoutACK
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027558)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027558)]
            [param: In()]
            set;
        }

        [DispId(1745027557)]
        short LastTimeoutOP
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027557)]
            get;
        }

        [DispId(1745027556)]
        short LastTimeoutACK
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027556)]
            get;
        }

        /// <summary>
        /// LenCommands is an int and Extra a BSTR. Every parameter is marshaled whatever its name
        /// says, NotUsed included.
        /// </summary>
        [DispId(1610809917)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opActivateESCPOSCommand([In()] short CodOpr, [In()] int LenCommands, [In()] bool NotUsed, [In(), MarshalAs(UnmanagedType.BStr)] string Extra);

        /// <summary>
        /// Takes enumPAYMENT_TYPE, a short Index and a short SxDx. PrintRecTotal has the same order
        /// but an enumEPS_ALIGNLIGHT in the last slot.
        /// </summary>
        [DispId(1610809918)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opPaymentLight([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string DescPayment, [In(), MarshalAs(UnmanagedType.Currency)] decimal Importo, [In()] enumPAYMENT_TYPE TypePayment, [In()] short Index, [In()] short SxDx);

        [DispId(1610809919)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opHeaderAggiuntivo([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string DescHeader);

        /// <summary>
        /// Takes no argument. LastGranTotale and LastNumAzzeramenti are the getters of related
        /// name, typed Currency and int.
        /// </summary>
        [DispId(1610809920)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadGranTotale();

        /// <summary>
        /// PrintRecAdjustment has the same first five types but an enumEPS_ALIGNLIGHT where this
        /// method has the short SxDx.
        /// </summary>
        [DispId(1610809921)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opValMinusLight([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string Desc, [In(), MarshalAs(UnmanagedType.Currency)] decimal Importo, [In()] short TypeMinus, [In()] short Rep, [In()] short SxDx);

        /// <summary>
        /// opRepartoStornoLight and opRepartoResoLight share this signature, with a float quantity
        /// and a short SxDx.
        /// </summary>
        [DispId(1610809922)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoStornoLight([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] float QtaDec, [In(), MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In()] short SxDx);

        [DispId(1610809923)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoResoLight([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] float QtaDec, [In(), MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] short Rep, [In()] short SxDx);

        /// <summary>
        /// Ten parameters, seven of them shorts, and Lenght is spelled that way. Parameter names
        /// are part of the metadata, so callers using named arguments must write Lenght.
        /// PrintBarcode repeats the same spelling and order.
        /// </summary>
        [DispId(1610809924)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opPrintBarcodeExtended([In()] short CodOpr, [In()] short Position, [In()] short Width, [In()] short Lenght, [In()] short HRI, [In()] short HRIF, [In(), MarshalAs(UnmanagedType.BStr)] string Extra1, [In(), MarshalAs(UnmanagedType.BStr)] string Extra2, [In()] short TypeBarcode, [In(), MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610809925)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDGFEState([In()] short CodOpr);

        /// <summary>
        /// Same single-short shape as EJFormat.
        /// </summary>
        [DispId(1610809926)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opDGFEFormat([In()] short CodOpr);

        /// <summary>
        /// All six opT methods take the same two shorts, RandomNumber and Keyword, first.
        /// opTPrintTicket adds row arguments.
        /// </summary>
        [DispId(1610809927)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTActiveTicketMode([In()] short RandomNumber, [In()] short Keyword);

        [DispId(1610809928)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTOpenTicket([In()] short RandomNumber, [In()] short Keyword);

        /// <summary>
        /// TypePrint and FontRow are shorts, and RowToPrint is a BSTR.
        /// </summary>
        [DispId(1610809929)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTPrintTicket([In()] short RandomNumber, [In()] short Keyword, [In()] short TypePrint, [In()] short FontRow, [In(), MarshalAs(UnmanagedType.BStr)] string RowToPrint);

        [DispId(1610809930)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTCloseTicket([In()] short RandomNumber, [In()] short Keyword);

        [DispId(1610809931)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTCancelTicket([In()] short RandomNumber, [In()] short Keyword);

        [DispId(1610809932)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTDeactiveTicketMode([In()] short RandomNumber, [In()] short Keyword);

        /// <summary>
        /// ExtendedLicenseGraphic, ExtendedLicenseTicketing and ExtendedLicenseProgramming are
        /// read/write BSTR properties marshaled the same way as Settings.
        /// </summary>
        [DispId(1745027568)]
        string ExtendedLicenseGraphic
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027568)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027568)]
            [param: In()]
            [param: MarshalAsAttribute(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027567)]
        string ExtendedLicenseTicketing
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027567)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027567)]
            [param: In()]
            [param: MarshalAsAttribute(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Currency, read back as a decimal with at most four decimals.
        /// </summary>
        [DispId(1745027566)]
        decimal LastGranTotale
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027566)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// An int, so it can go past 32767.
        /// </summary>
        [DispId(1745027565)]
        int LastNumAzzeramenti
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027565)]
            get;
        }

        /// <summary>
        /// LastDGFEState, LastDGFEUtil and LastDGFENum are getter-only shorts.
        /// </summary>
        [DispId(1745027564)]
        short LastDGFEState
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027564)]
            get;
        }

        [DispId(1745027563)]
        short LastDGFEUtil
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027563)]
            get;
        }

        [DispId(1745027562)]
        short LastDGFENum
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027562)]
            get;
        }

        /// <summary>
        /// A getter-only bool from VARIANT_BOOL.
        /// </summary>
        [DispId(1745027561)]
        bool LastIsPaymentLightGlobal
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027561)]
            get;
        }

        /// <summary>
        /// Extra is optional, with a default supplied through DefaultParameterValue, so callers may
        /// omit it. PrintRecText declares the same six-parameter shape.
        /// </summary>
        [DispId(1610810011)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAddRowDesc([In()] short CodOpr, [In()] short TipoRiga, [In()] short NumRiga, [In()] short PrintFont, [In(), MarshalAs(UnmanagedType.BStr)] string RowDesc, [In(), Optional(), MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] string Extra);

        /// <summary>
        /// Takes the same NRigaInt key as opProgRigaInt. LastDescrRigaIntestazione is a getter-only
        /// BSTR.
        /// </summary>
        [DispId(1610810012)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadRigaInt([In()] short NRigaInt);

        /// <summary>
        /// A single BSTR argument with no operator code, unlike most methods here.
        /// </summary>
        [DispId(1610810013)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short OutputStr([In(), MarshalAs(UnmanagedType.BStr)] string OutputSt);

        [DispId(1745027661)]
        string LastDescrRigaIntestazione
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027661)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1610810130)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opApriScontrinoFiscale([In()] short CodOpr);

        /// <summary>
        /// Takes enumTipoStampaVisSubTotale, while LastTipoRichiestaSubTotal is typed as the
        /// separate enum enumSubRim. Values read back are therefore not the same type as values
        /// passed in. PrintRecSubtotal has this method's shape.
        /// </summary>
        [DispId(1610810131)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opStampaVisSubtotale([In()] short CodOpr, [In()] enumTipoStampaVisSubTotale TipoRichiesta, [In(), MarshalAs(UnmanagedType.BStr)] string SpareWord);

        /// <summary>
        /// The seven parameters match LastCodPLU, LastDescPLU, LastPrice1PLU through LastPrice3PLU,
        /// LastNRepPLU and LastBarcodePLU in type. SetPLU declares the same sequence.
        /// </summary>
        [DispId(1610810132)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgPLUTable([In()] short CodPLU, [In(), MarshalAs(UnmanagedType.BStr)] string DescPLU, [In(), MarshalAs(UnmanagedType.Currency)] decimal Price1, [In(), MarshalAs(UnmanagedType.Currency)] decimal Price2, [In(), MarshalAs(UnmanagedType.Currency)] decimal Price3, [In()] short NRep, [In(), MarshalAs(UnmanagedType.BStr)] string BarCode);

        /// <summary>
        /// Links a short key number to a short PLU code. opReadDirectPLUKey takes NKey alone.
        /// </summary>
        [DispId(1610810133)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgDirectPLUKey([In()] short NKey, [In()] short CodPLU);

        /// <summary>
        /// PS2Key and PS2Function mirror LastPS2Key and LastPS2Fun.
        /// </summary>
        [DispId(1610810134)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgPS2Key([In()] short PS2Key, [In()] short PS2Function);

        /// <summary>
        /// Nine parameters. All but DummyBytes have getter-only counterparts, from LastNumPromo to
        /// LastCodPLUPromo, with matching types, including the enumEPS_PROMO_TYPE LastTypePromo.
        /// </summary>
        [DispId(1610810135)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgSalesPromotionTable([In()] short NumPromotion, [In()] enumEPS_PROMO_TYPE TypePromotion, [In()] short CodTastiera, [In(), MarshalAs(UnmanagedType.BStr)] string BarCode, [In(), MarshalAs(UnmanagedType.BStr)] string DescrPromo, [In(), MarshalAs(UnmanagedType.Currency)] decimal Price, [In()] short NRep, [In()] short CodPLU, [In(), MarshalAs(UnmanagedType.BStr)] string DummyBytes);

        [DispId(1610810136)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadPLUTable([In()] short CodPLU);

        [DispId(1610810137)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDirectPLUKey([In()] short NKey);

        [DispId(1610810138)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadPS2Key([In()] short PS2Key);

        [DispId(1610810139)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opResetTotItemAmountPLU([In()] short CodPLU);

        [DispId(1610810140)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadSalesPromotionTable([In()] short NumPromotion);

        /// <summary>
        /// enumEPS_PROMO_TYPE comes first here, and NumPromotion second, the reverse of
        /// opProgSalesPromotionTable's order.
        /// </summary>
        [DispId(1610810141)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opResetSalesPromotionTableAmount([In()] enumEPS_PROMO_TYPE TypePromotion, [In()] short NumPromotion);

        [DispId(1610810142)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadSalesPromotionTableAmount([In()] enumEPS_PROMO_TYPE TypePromotion, [In()] short NumPromotion);

        [DispId(1610810143)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotItemAmountPLU([In()] short CodPLU);

        /// <summary>
        /// Returns a 32-bit int, not a short. SocketClose returns int too, and INVALID_SOCKET is a
        /// getter-only int.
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
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027770)]
            get;
        }

        [DispId(1745027769)]
        string LastDescPLU
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027769)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027768)]
        decimal LastPrice1PLU
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027768)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027767)]
        decimal LastPrice2PLU
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027767)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027766)]
        decimal LastPrice3PLU
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027766)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027765)]
        short LastNRepPLU
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027765)]
            get;
        }

        [DispId(1745027764)]
        string LastBarcodePLU
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027764)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027763)]
        short LastNKey
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027763)]
            get;
        }

        /// <summary>
        /// Typed as enumSubRim, not the enumTipoStampaVisSubTotale that opStampaVisSubtotale takes.
        /// </summary>
        [DispId(1745027762)]
        enumSubRim LastTipoRichiestaSubTotal
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027762)]
            get;
        }

        [DispId(1745027761)]
        decimal LastSubRim
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027761)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// A double, while LastTotAmountPLU next to it is Currency.
        /// </summary>
        [DispId(1745027760)]
        double LastTotItemPLU
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027760)]
            get;
        }

        [DispId(1745027759)]
        decimal LastTotAmountPLU
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027759)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027758)]
        short LastNumPromo
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027758)]
            get;
        }

        [DispId(1745027757)]
        enumEPS_PROMO_TYPE LastTypePromo
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027757)]
            get;
        }

        [DispId(1745027756)]
        short LastCodKeyPromo
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027756)]
            get;
        }

        [DispId(1745027755)]
        string LastBarcodePromo
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027755)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027754)]
        string LastDescPromo
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027754)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027753)]
        decimal LastPricePromo
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027753)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027752)]
        short LastNRepPromo
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027752)]
            get;
        }

        [DispId(1745027751)]
        short LastCodPLUPromo
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027751)]
            get;
        }

        /// <summary>
        /// A read/write enum, passed as its underlying integer.
        /// </summary>
        [DispId(1745027750)]
        enumEPS_COMM_MODALITY COMM_Modality
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027750)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027750)]
            [param: In()]
            set;
        }

        /// <summary>
        /// A read/write BSTR. The text is passed as given, with no parsing on the managed side.
        /// </summary>
        [DispId(1745027749)]
        string RemotePrinterIPAddress
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027749)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027749)]
            [param: In()]
            [param: MarshalAsAttribute(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// A read/write signed short, so it holds -32768 to 32767; for example,
        /// unchecked((short)50000) is -15536.
        /// </summary>
        [DispId(1745027748)]
        short RemotePrinterTCPPortNumber
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027748)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027748)]
            [param: In()]
            set;
        }

        [DispId(1745027747)]
        short LastPS2Key
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027747)]
            get;
        }

        [DispId(1745027746)]
        short LastPS2Fun
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027746)]
            get;
        }

        /// <summary>
        /// LastTotOp1, LastTotImp1, LastTotOp2 and LastTotImp2 alternate between short and
        /// Currency.
        /// </summary>
        [DispId(1745027745)]
        short LastTotOp1
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027745)]
            get;
        }

        [DispId(1745027744)]
        decimal LastTotImp1
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027744)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027743)]
        short LastTotOp2
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027743)]
            get;
        }

        [DispId(1745027742)]
        decimal LastTotImp2
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027742)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// handleSocket is an [In, Out] ref int. The caller must pass a variable, and it may hold a
        /// different value after the call, while the bool result comes back as VARIANT_BOOL.
        /// </summary>
        [DispId(1610810233)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool SocketIsOpen([In(), Out()] ref int handleSocket);

        /// <summary>
        /// A read/write short, like the other timeout properties.
        /// </summary>
        [DispId(1745027962)]
        short TCPConnTimeOut
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027962)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745027962)]
            [param: In()]
            set;
        }

        [DispId(1610810322)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioNoteDiCredito([In()] enumEPS_PERIODO Periodo);

        /// <summary>
        /// MatricolaFiscale is passed through unchanged as a BSTR.
        /// </summary>
        [DispId(1610810414)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgMatricolaFiscale([In()] short CodOpr, [In(), MarshalAs(UnmanagedType.BStr)] string MatricolaFiscale);

        [DispId(1610810415)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opResetPrinter([In()] short CodOpr);

        /// <summary>
        /// Takes no argument. LastGranTotaleNoteDiCredito is the Currency getter of related name.
        /// </summary>
        [DispId(1610810416)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadGranTotaleNdc();

        [DispId(1610810417)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTestPrinter([In()] short CodOpr);

        [DispId(1745028052)]
        string ExtendedLicenseProgramming
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028052)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028052)]
            [param: In()]
            [param: MarshalAsAttribute(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745028051)]
        decimal LastGranTotaleNoteDiCredito
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028051)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// Importo is Currency with no default. LastImportoContanteDesc reads a Currency value of
        /// matching name.
        /// </summary>
        [DispId(1610810510)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgContanteConDescPredefinito([In()] short NContante, [In(), MarshalAs(UnmanagedType.Currency)] decimal Importo);

        [DispId(1610810511)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadContanteConDescrizionePredefinito([In()] short NContante);

        [DispId(1745028146)]
        decimal LastImportoContanteDesc
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028146)]
            [return: MarshalAsAttribute(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// Read from the component on each access rather than held as a managed constant, so every
        /// comparison against it costs a call.
        /// </summary>
        [DispId(1745028240)]
        int INVALID_SOCKET
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028240)]
            get;
        }

        /// <summary>
        /// Three shorts in day, month, year order. LastDatePeriodicalCheck returns a DateTime
        /// marshaled from an OLE DATE.
        /// </summary>
        [DispId(1610810607)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgDatePeriodicalCheck([In()] short Giorno, [In()] short Mese, [In()] short Anno);

        [DispId(1610810608)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDatePeriodicalCheck();

        /// <summary>
        /// Same as opZDGFEDate, but with an enumTipologiaScontrinoDGFE inserted right after CodOpr.
        /// Calls written for the older method do not fit this one.
        /// </summary>
        [DispId(1610810609)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZDGFEDate2([In()] short CodOpr, [In()] enumTipologiaScontrinoDGFE TipologiaScontrino, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2);

        /// <summary>
        /// Same as opReadDGFEDate, with the enumTipologiaScontrinoDGFE inserted after CodOpr and
        /// FirstRead last.
        /// </summary>
        [DispId(1610810610)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDGFEDate2([In()] short CodOpr, [In()] enumTipologiaScontrinoDGFE TipologiaScontrino, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2, [In()] bool FirstRead);

        [DispId(1745028241)]
        System.DateTime LastDatePeriodicalCheck
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028241)]
            get;
        }

        /// <summary>
        /// InitAddress is a BSTR and BytesToRead a short. LastMemoryDumpType,
        /// LastMemoryDumpHexInitAddressToRead, LastMemoryDumpBytesToRead and LastMemoryDump match
        /// these in name and type.
        /// </summary>
        [DispId(1610810744)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opMemoryDump([In()] enum_EPS_MEMORY_DUMP MemoryType, [In(), MarshalAs(UnmanagedType.BStr)] string InitAddress, [In()] short BytesToRead);

        [DispId(1610810745)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opChiudiScontrinoFiscale([In()] short CodOpr);

        /// <summary>
        /// TotalAmount is Currency and InvoiceType a short. opPrintTotalAmountFiscalDocument and
        /// opEndFiscalDocument use the same OperatorCode-first layout with a trailing Spare.
        /// </summary>
        [DispId(1610810746)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opBeginFiscalDocument([In()] short OperatorCode, [In(), MarshalAs(UnmanagedType.Currency)] decimal TotalAmount, [In()] short InvoiceType, [In(), MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1610810747)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opPrintTotalAmountFiscalDocument([In()] short OperatorCode, [In(), MarshalAs(UnmanagedType.BStr)] string Spare);

        /// <summary>
        /// Confirmed travels as VARIANT_BOOL.
        /// </summary>
        [DispId(1610810748)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opEndFiscalDocument([In()] short OperatorCode, [In()] bool Confirmed, [In(), MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1610810749)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetInvoiceParameters([In()] short InvoiceNumber, [In()] short TotalNumberOfLines, [In()] short TotalNumberOfHeaderLines, [In()] bool PrintHeader, [In(), MarshalAs(UnmanagedType.BStr)] string TaxExemptionDescription);

        /// <summary>
        /// The last bool, DefaultPrintInvoiceOrFiscalDoc, matches
        /// LastFiscalDocDefaultPrintFiscalDoc. The others match LastFiscalDocNumber,
        /// LastFiscalDocNumberOfLines, LastFiscalDocNumberOfHeaderLines and
        /// LastFiscalDocPrintHeader.
        /// </summary>
        [DispId(1610810750)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetFiscalDocParameters([In()] short FiscalDocumentNumber, [In()] short TotalNumberOfLines, [In()] short TotalNumberOfHeaderLines, [In()] bool PrintHeader, [In()] bool DefaultPrintInvoiceOrFiscalDoc);

        /// <summary>
        /// Eight parameters, with two Currency amounts split by the short VatIndex and two trailing
        /// Spare BSTRs.
        /// </summary>
        [DispId(1610810751)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetInvoiceManagement([In()] short OperatorCode, [In()] short InvoiceType, [In()] short OperationType, [In(), MarshalAs(UnmanagedType.Currency)] decimal OperationAmount, [In()] short VatIndex, [In(), MarshalAs(UnmanagedType.Currency)] decimal VatAmount, [In(), MarshalAs(UnmanagedType.BStr)] string Spare1, [In(), MarshalAs(UnmanagedType.BStr)] string Spare2);

        /// <summary>
        /// Seventeen parameters, thirteen of them consecutive Currency values, so a misplaced
        /// argument still compiles. The first pair is named Amount1 while pairs two to six use
        /// GrosAmount, which matters only to callers using named arguments.
        /// </summary>
        [DispId(1610810752)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short FiscalDocumentRecord([In()] short OperatorCode, [In()] short InvoiceType, [In(), MarshalAs(UnmanagedType.Currency)] decimal Amount1, [In(), MarshalAs(UnmanagedType.Currency)] decimal VatAmount1, [In(), MarshalAs(UnmanagedType.Currency)] decimal GrosAmount2, [In(), MarshalAs(UnmanagedType.Currency)] decimal VatAmount2, [In(), MarshalAs(UnmanagedType.Currency)] decimal GrosAmount3, [In(), MarshalAs(UnmanagedType.Currency)] decimal VatAmount3, [In(), MarshalAs(UnmanagedType.Currency)] decimal GrosAmount4, [In(), MarshalAs(UnmanagedType.Currency)] decimal VatAmount4, [In(), MarshalAs(UnmanagedType.Currency)] decimal GrosAmount5, [In(), MarshalAs(UnmanagedType.Currency)] decimal VatAmount5, [In(), MarshalAs(UnmanagedType.Currency)] decimal GrosAmount6, [In(), MarshalAs(UnmanagedType.Currency)] decimal VatAmount6, [In(), MarshalAs(UnmanagedType.Currency)] decimal AdjustmentAmount, [In()] short AdjustmentType, [In(), MarshalAs(UnmanagedType.BStr)] string Spare);

        /// <summary>
        /// TrailerLineNumber is a short, and LastTrailerLineNumber and LastTrailerLineDescription
        /// match this pair.
        /// </summary>
        [DispId(1610810753)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetInvoiceTrailerLine([In()] short TrailerLineNumber, [In(), MarshalAs(UnmanagedType.BStr)] string TrailerLineDescription);

        [DispId(1610810754)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetInvoiceTrailerLine([In()] short TrailerLineNumber);

        /// <summary>
        /// ResetCounter defaults to false, compiled into the caller as VARIANT_BOOL 0.
        /// LastMaintenanceCounterReset, LastMaintenanceCounterType and LastMaintenanceCounterValue
        /// carry matching names.
        /// </summary>
        [DispId(1610810755)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadMaintenanceCounter([In()] enum_EPS_MAINTENANCE_COUNTER CounterType, [In()] bool ResetCounter = false);

        [DispId(1610810756)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetInvoiceParameters();

        [DispId(1610810757)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetFiscalDocParameters();

        /// <summary>
        /// Same short-plus-int shape as opFattura.
        /// </summary>
        [DispId(1610810758)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintInvoice([In()] short CodOpr, [In()] int InvoiceNumber);

        [DispId(1610810759)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintFiscalDocument([In()] short CodOpr, [In()] int FiscalDocumentNumber);

        [DispId(1610810760)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short BeginFiscalReceipt([In()] short OperatorCode);

        [DispId(1610810761)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short CloseFiscalReceipt([In()] short OperatorCode);

        /// <summary>
        /// Single-short signature, the same as opVoidTot's.
        /// </summary>
        [DispId(1610810762)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecVoid([In()] short OperatorCode);

        /// <summary>
        /// Same types and order as opRepartoLight, with the float Quantity before Description.
        /// </summary>
        [DispId(1610810763)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecItem([In()] short OperatorCode, [In()] float Quantity, [In(), MarshalAs(UnmanagedType.BStr)] string Description, [In(), MarshalAs(UnmanagedType.Currency)] decimal Price, [In()] short DepartmentCode, [In()] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// Description comes before Quantity here, the reverse of PrintRecItem, and TextAlignment
        /// is an enumEPS_ALIGNLIGHT.
        /// </summary>
        [DispId(1610810764)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecRefund([In()] short OperatorCode, [In(), MarshalAs(UnmanagedType.BStr)] string Description, [In()] float Quantity, [In(), MarshalAs(UnmanagedType.Currency)] decimal Price, [In()] short DepartmentCode, [In()] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// Same parameter list as PrintRecRefund; only the method and its DispId distinguish them.
        /// </summary>
        [DispId(1610810765)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecVoidItem([In()] short OperatorCode, [In(), MarshalAs(UnmanagedType.BStr)] string Description, [In()] float Quantity, [In(), MarshalAs(UnmanagedType.Currency)] decimal Price, [In()] short DepartmentCode, [In()] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// TypeLibFunc FHidden hides this member in type-library browsers. PrintRecAdjustment near
        /// the end has the same parameter list under its own DispId, and this slot has to stay
        /// because vtable positions depend on it.
        /// </summary>
        [DispId(1610810766)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        short PrintRecAjustment([In()] short OperatorCode, [In(), MarshalAs(UnmanagedType.BStr)] string Description, [In(), MarshalAs(UnmanagedType.Currency)] decimal Amount, [In()] short TypeMinus, [In()] short DepartmentCode, [In()] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// Same order as opPaymentLight, except that the last parameter is an enumEPS_ALIGNLIGHT
        /// rather than a short.
        /// </summary>
        [DispId(1610810767)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecTotal([In()] short OperatorCode, [In(), MarshalAs(UnmanagedType.BStr)] string Description, [In(), MarshalAs(UnmanagedType.Currency)] decimal Amount, [In()] enumPAYMENT_TYPE TypePayment, [In()] short Index, [In()] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// Same shape as opStampaVisSubtotale.
        /// </summary>
        [DispId(1610810768)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecSubtotal([In()] short OperatorCode, [In()] enumTipoStampaVisSubTotale TypePrint, [In(), MarshalAs(UnmanagedType.BStr)] string SpareWord);

        /// <summary>
        /// Same six-parameter shape as opAddRowDesc, including the optional Extra supplied through
        /// DefaultParameterValue.
        /// </summary>
        [DispId(1610810769)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecText([In()] short OperatorCode, [In()] short RowType, [In()] short RowIndex, [In()] short RowFont, [In(), MarshalAs(UnmanagedType.BStr)] string RowText, [In(), Optional(), MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] string Extra);

        [DispId(1610810770)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetFiscalReceiptNumber([In()] short OperatorCode);

        /// <summary>
        /// Single-short signature, like opIniSNoFisc.
        /// </summary>
        [DispId(1610810771)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short BeginNoFiscalReceipt([In()] short OperatorCode);

        [DispId(1610810772)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecNormal([In()] short OperatorCode, [In()] short Font, [In(), MarshalAs(UnmanagedType.BStr)] string Text);

        /// <summary>
        /// Returns a VARIANT as object, like opEndSNoFisc, so callers have to check the runtime
        /// type of the result.
        /// </summary>
        [DispId(1610810773)]
        [return: MarshalAsAttribute(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        object EndNoFiscalReceipt([In()] short OperatorCode);

        [DispId(1610810774)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintBarcode([In()] short OperatorCode, [In()] short Position, [In()] short Width, [In()] short Lenght, [In()] short HRI, [In()] short HRIF, [In(), MarshalAs(UnmanagedType.BStr)] string Extra1, [In(), MarshalAs(UnmanagedType.BStr)] string Extra2, [In()] short BarcodeType, [In(), MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610810775)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrinterStatus([In()] short OperatorCode);

        [DispId(1610810776)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrinterReset([In()] short OperatorCode);

        /// <summary>
        /// Same shape as opMsgVisoreCortesia, with DisplayType and CursorPosition defaulting to 0
        /// in the caller.
        /// </summary>
        [DispId(1610810777)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short DisplayText([In()] short OperatorCode, [In(), MarshalAs(UnmanagedType.BStr)] string Text, [In()] short DisplayType = 0, [In()] short CursorPosition = 0);

        [DispId(1610810778)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short EJStatus([In()] short OperatorCode);

        /// <summary>
        /// Two enums, enumTipologiaRichiestaDGFE and enumTipologiaScontrinoDGFE, come before a
        /// two-date range and the VARIANT_BOOL FirstRead.
        /// </summary>
        [DispId(1610810779)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short Get_PrintEJData([In()] short OperatorCode, [In()] enumTipologiaRichiestaDGFE OperationType, [In()] enumTipologiaScontrinoDGFE ReceiptType, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2, [In()] bool FirstRead);

        [DispId(1610810780)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short EJFormat([In()] short OperatorCode);

        [DispId(1610810781)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short OpenDrawer([In()] short OperatorCode);

        [DispId(1610810782)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short DisableKeyboard([In()] short OperatorCode);

        [DispId(1610810783)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short EnableKeyboard([In()] short OperatorCode);

        /// <summary>
        /// Number defaults to 0, which is compiled into callers. GetHistoricData shares this
        /// signature.
        /// </summary>
        [DispId(1610810784)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetDailyData([In()] short Index, [In()] short Number = 0);

        [DispId(1610810785)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetHistoricData([In()] short Index, [In()] short Number = 0);

        [DispId(1610810786)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short ReadGranTotal();

        /// <summary>
        /// Single-short signature, like opZTotFinGior.
        /// </summary>
        [DispId(1610810787)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintZReport([In()] short OperatorCode);

        [DispId(1610810788)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintZReport_FinancialData([In()] short OperatorCode);

        /// <summary>
        /// Same shape as opZFNumPro.
        /// </summary>
        [DispId(1610810789)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintFMReportByNumber([In()] short OperatorCode, [In()] short N1, [In()] short N2);

        /// <summary>
        /// Same seven-parameter shape as opZFDate.
        /// </summary>
        [DispId(1610810790)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintFMReportByDate([In()] short OperatorCode, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2);

        /// <summary>
        /// Same shape as opZSommaSFDate.
        /// </summary>
        [DispId(1610810791)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintFMReportSummingByDate([In()] short OperatorCode, [In()] short DD1, [In()] short MM1, [In()] short YYYY1, [In()] short DD2, [In()] short MM2, [In()] short YYYY2);

        [DispId(1610810792)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintFMReportAll([In()] short OperatorCode);

        [DispId(1610810793)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetHeaderLine([In()] short RowIndex, [In(), MarshalAs(UnmanagedType.BStr)] string RowText);

        [DispId(1610810794)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetHeaderLine([In()] short RowIndex);

        /// <summary>
        /// SerialNumber and PrinterModel are BSTRs passed through unchanged.
        /// </summary>
        [DispId(1610810795)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetFiscalManufacturingSerialNumber([In()] short OperatorCode, [In(), MarshalAs(UnmanagedType.BStr)] string SerialNumber, [In(), MarshalAs(UnmanagedType.BStr)] string PrinterModel);

        [DispId(1610810796)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetFiscalManufacturingSerialNumber([In()] short OperatorCode);

        /// <summary>
        /// Four BSTRs follow OperatorCode. LastFSN and LastAREAID are getter-only BSTRs of related
        /// names.
        /// </summary>
        [DispId(1610810797)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetFiscalSerialNumber([In()] short OperatorCode, [In(), MarshalAs(UnmanagedType.BStr)] string FiscalSerialNumber, [In(), MarshalAs(UnmanagedType.BStr)] string PrinterModel, [In(), MarshalAs(UnmanagedType.BStr)] string AreaID, [In(), MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1610810798)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetFiscalSerialNumber([In()] short OperatorCode);

        /// <summary>
        /// Takes an enum_EPS_REPORT, three shorts, a Spare BSTR and a VARIANT_BOOL FirstRead.
        /// </summary>
        [DispId(1610810799)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short Get_PrintReport([In()] short OperatorCode, [In()] enum_EPS_REPORT OperationType, [In()] short ReportType, [In()] short DataIndex, [In(), MarshalAs(UnmanagedType.BStr)] string Spare, [In()] bool FirstRead);

        /// <summary>
        /// Thirteen parameters: an enum_EPS_FM_REPORT, two mode shorts, a start and end date as six
        /// shorts, a Z-report range as two shorts, and the FirstRead flag.
        /// </summary>
        [DispId(1610810800)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short Get_PrintFMReport([In()] short OperatorCode, [In()] enum_EPS_FM_REPORT OperationType, [In()] short ReportAmountType, [In()] short AccessDataMode, [In()] short DDStart, [In()] short MMStart, [In()] short YYYYStart, [In()] short DDEnd, [In()] short MMEnd, [In()] short YYYYEnd, [In()] short ZRepStart, [In()] short ZRepEnd, [In()] bool FirstRead);

        /// <summary>
        /// Twenty-one parameters: nineteen shorts, one enum_EPS_DGFE_REPORT and the FirstRead bool.
        /// Dates, Z-report, ticket and time ranges each run start then end, so adjacent shorts can
        /// be swapped without a compile error.
        /// </summary>
        [DispId(1610810801)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short Get_PrintEJReport([In()] short OperatorCode, [In()] enum_EPS_DGFE_REPORT OperationType, [In()] short DocumentType, [In()] short AccessDataMode, [In()] short DDStart, [In()] short MMStart, [In()] short YYYYStart, [In()] short DDEnd, [In()] short MMEnd, [In()] short YYYYEnd, [In()] short ZRepStart, [In()] short ZRepEnd, [In()] short TicketStart, [In()] short TicketEnd, [In()] short TimeHHStart, [In()] short TimeMMStart, [In()] short TimeSSStart, [In()] short TimeHHEnd, [In()] short TimeMMEnd, [In()] short TimeSSEnd, [In()] bool FirstRead);

        /// <summary>
        /// Same five shorts as opProgDataOra, in day, month, year, hour, minute order.
        /// </summary>
        [DispId(1610810802)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetDate([In()] short dd, [In()] short MM, [In()] short YYYY, [In()] short HHour, [In()] short MMinute);

        /// <summary>
        /// Takes no argument. The date and time getters such as LastGG and LastTimeStamp are the
        /// properties of related name.
        /// </summary>
        [DispId(1610810803)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetDate();

        /// <summary>
        /// Same type sequence as opProgReparto.
        /// </summary>
        [DispId(1610810804)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetDepartment([In()] short DepartmentCode, [In(), MarshalAs(UnmanagedType.BStr)] string Description, [In(), MarshalAs(UnmanagedType.Currency)] decimal Price1, [In(), MarshalAs(UnmanagedType.Currency)] decimal Price2, [In(), MarshalAs(UnmanagedType.Currency)] decimal Price3, [In()] short SingleItem, [In()] short VatCode, [In(), MarshalAs(UnmanagedType.Currency)] decimal PriceLimit, [In()] short PrintoutGroup, [In()] short GoodsTypologyCollection, [In(), MarshalAs(UnmanagedType.BStr)] string MeasureUnit);

        [DispId(1610810805)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetDepartment([In()] short DepartmentCode);

        /// <summary>
        /// Same type sequence as opProgPLUTable.
        /// </summary>
        [DispId(1610810806)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetPLU([In()] short PLUCode, [In(), MarshalAs(UnmanagedType.BStr)] string Description, [In(), MarshalAs(UnmanagedType.Currency)] decimal Price1, [In(), MarshalAs(UnmanagedType.Currency)] decimal Price2, [In(), MarshalAs(UnmanagedType.Currency)] decimal Price3, [In()] short Department, [In(), MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610810807)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetPLU([In()] short PLUCode);

        /// <summary>
        /// Same short-plus-float shape as opProgTassa, so VatValue gets the same single-precision
        /// rounding.
        /// </summary>
        [DispId(1610810808)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetVatTable([In()] short VatCode, [In()] float VatValue);

        [DispId(1610810809)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetVatTable([In()] short VatCode);

        /// <summary>
        /// Same shape as opProgFlag.
        /// </summary>
        [DispId(1610810810)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetFlags([In()] short FlagIdx, [In()] short FlagValue);

        [DispId(1610810811)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetFlags([In()] short FlagIdx);

        /// <summary>
        /// The name is spelled SetConfigurazion, and callers must use it exactly. It has the same
        /// shape as opProgConf.
        /// </summary>
        [DispId(1610810812)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetConfigurazion([In()] short ConfIdx, [In()] short ConfValue);

        [DispId(1610810813)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetConfigurazion([In()] short ConfIdx);

        /// <summary>
        /// HeaderRowIndex and HeaderRowFont are shorts. GetHeaderFont takes the index alone.
        /// </summary>
        [DispId(1610810814)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetHeaderFont([In()] short HeaderRowIndex, [In()] short HeaderRowFont);

        [DispId(1610810815)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetHeaderFont([In()] short HeaderRowIndex);

        /// <summary>
        /// Ends with enum_EPS_DISPLAY_ALIGNMENT, a different enum type from the enumEPS_ALIGNLIGHT
        /// used by PrintRecItem and PrintRecAdjustment. Alignment values cannot be passed between
        /// the two without a cast.
        /// </summary>
        [DispId(1610810816)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecAdjustmentVoid([In()] short OperatorCode, [In(), MarshalAs(UnmanagedType.BStr)] string Description, [In(), MarshalAs(UnmanagedType.Currency)] decimal Amount, [In()] short AdjustmentVoidType, [In()] short DepartmentCode, [In()] enum_EPS_DISPLAY_ALIGNMENT Alignment);

        /// <summary>
        /// Same layout as PrintRecTotal, but with enum_EPS_DISPLAY_ALIGNMENT in the last slot.
        /// </summary>
        [DispId(1610810817)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecTotalVoid([In()] short OperatorCode, [In(), MarshalAs(UnmanagedType.BStr)] string Description, [In(), MarshalAs(UnmanagedType.Currency)] decimal Amount, [In()] enumPAYMENT_TYPE PaymentType, [In()] short PaymentIndex, [In()] enum_EPS_DISPLAY_ALIGNMENT Alignment);

        /// <summary>
        /// A getter-only bool that matches the name of opReadMaintenanceCounter's ResetCounter
        /// argument.
        /// </summary>
        [DispId(1745028365)]
        bool LastMaintenanceCounterReset
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028365)]
            get;
        }

        [DispId(1745028364)]
        enum_EPS_MAINTENANCE_COUNTER LastMaintenanceCounterType
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028364)]
            get;
        }

        /// <summary>
        /// An int, so counter values can exceed the short range.
        /// </summary>
        [DispId(1745028363)]
        int LastMaintenanceCounterValue
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028363)]
            get;
        }

        [DispId(1745028362)]
        enum_EPS_MEMORY_DUMP LastMemoryDumpType
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028362)]
            get;
        }

        [DispId(1745028361)]
        string LastMemoryDumpHexInitAddressToRead
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028361)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745028360)]
        short LastMemoryDumpBytesToRead
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028360)]
            get;
        }

        /// <summary>
        /// A getter-only BSTR, copied into a new managed string per read.
        /// </summary>
        [DispId(1745028359)]
        string LastMemoryDump
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028359)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Getter-only shorts and bools matching SetFiscalDocParameters' parameters.
        /// </summary>
        [DispId(1745028358)]
        short LastFiscalDocNumber
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028358)]
            get;
        }

        [DispId(1745028357)]
        short LastFiscalDocNumberOfLines
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028357)]
            get;
        }

        [DispId(1745028356)]
        short LastFiscalDocNumberOfHeaderLines
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028356)]
            get;
        }

        [DispId(1745028355)]
        bool LastFiscalDocPrintHeader
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028355)]
            get;
        }

        [DispId(1745028354)]
        bool LastFiscalDocDefaultPrintFiscalDoc
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028354)]
            get;
        }

        [DispId(1745028353)]
        short LastTrailerLineNumber
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028353)]
            get;
        }

        [DispId(1745028352)]
        string LastTrailerLineDescription
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028352)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastFSN, LastAPPROVAL and LastAREAID are getter-only BSTRs.
        /// </summary>
        [DispId(1745028351)]
        string LastFSN
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028351)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745028350)]
        string LastAPPROVAL
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028350)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745028349)]
        string LastAREAID
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028349)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Adds seconds to the LastGG through LastMin set of shorts.
        /// </summary>
        [DispId(1745028348)]
        short LastSec
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028348)]
            get;
        }

        /// <summary>
        /// LastZReportNumber and LastTicketNumber are shorts, so they cannot show values above
        /// 32767.
        /// </summary>
        [DispId(1745028347)]
        short LastZReportNumber
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028347)]
            get;
        }

        [DispId(1745028346)]
        short LastTicketNumber
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028346)]
            get;
        }

        [DispId(1745028345)]
        short LastDocType
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028345)]
            get;
        }

        [DispId(1745028344)]
        short LastRowFont
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028344)]
            get;
        }

        [DispId(1745028343)]
        short LastOperationType
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028343)]
            get;
        }

        [DispId(1745028342)]
        short LastEJRowNumber
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028342)]
            get;
        }

        /// <summary>
        /// A DateTime marshaled from an OLE DATE, like LastDate.
        /// </summary>
        [DispId(1745028341)]
        System.DateTime LastTimeStamp
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028341)]
            get;
        }

        /// <summary>
        /// LastFMData and LastReportData are getter-only BSTRs.
        /// </summary>
        [DispId(1745028340)]
        string LastFMData
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028340)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745028339)]
        string LastReportData
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028339)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// A read/write bool sent as VARIANT_BOOL.
        /// </summary>
        [DispId(1745028546)]
        bool OEMStringConversion
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028546)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028546)]
            [param: In()]
            set;
        }

        /// <summary>
        /// Same parameter list as the hidden PrintRecAjustment, but under a different DispId and
        /// visible in type-library browsers.
        /// </summary>
        [DispId(1610810929)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecAdjustment([In()] short OperatorCode, [In(), MarshalAs(UnmanagedType.BStr)] string Description, [In(), MarshalAs(UnmanagedType.Currency)] decimal Amount, [In()] short TypeMinus, [In()] short DepartmentCode, [In()] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// CurrencyCode is a short. LastForeignCurrencyCode, LastForeignCurrencyDescription and
        /// LastForeignCurrencyChangeRate are the getters of matching names.
        /// </summary>
        [DispId(1610810930)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetForeignCurrency([In()] short CurrencyCode);

        /// <summary>
        /// CurrencyChangeRate is a double, as in opProgValuta, and a Spare BSTR is added at the
        /// end.
        /// </summary>
        [DispId(1610810931)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetForeignCurrency([In()] short CurrencyCode, [In(), MarshalAs(UnmanagedType.BStr)] string CurrencyDescription, [In()] double CurrencyChangeRate, [In(), MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1745028549)]
        short LastForeignCurrencyCode
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028549)]
            get;
        }

        [DispId(1745028548)]
        string LastForeignCurrencyDescription
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028548)]
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// A double, the last member declared. Any new member added below it takes a new vtable
        /// slot after this one.
        /// </summary>
        [DispId(1745028547)]
        double LastForeignCurrencyChangeRate
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(1745028547)]
            get;
        }
    }
}
