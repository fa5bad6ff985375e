/*
 * Binds a COM dual interface, by its IID, so managed code can call a component's operations
 * through a runtime callable wrapper. Each call marshals its arguments by the attributes shown:
 * strings as BSTR, decimals as OLE CY, bools as VARIANT_BOOL, DateTime as DATE, enums as their
 * underlying integer. The call then goes to the vtable slot given by the member's place in the
 * declaration order. Nearly every method returns a short taken from the native retval, and a
 * failing HRESULT is thrown as an exception instead of being returned. The Last-prefixed read-only
 * properties have types that match the parameters of the Prog, Set and read methods they sit
 * beside, and a few read-write properties carry port, socket and timeout settings. No call order
 * is enforced on the managed side, so any sequencing is up to the component.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MelreRa
{
    /// <summary>
    /// The Guid is the interface IID. Casting a COM object to this type makes the runtime call
    /// QueryInterface with it, so a mismatch makes every cast fail with InvalidCastException. No
    /// InterfaceType attribute is given, so the interface is dual, and early-bound calls use vtable
    /// slots numbered in declaration order after the IUnknown and IDispatch methods. Inserting,
    /// removing or reordering any member or accessor shifts every later slot and routes calls to
    /// the wrong native function.
    /// </summary>
    [Guid("F271EBDE-E862-4F64-818D-9AC4B60992F3")]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComImport]
    public interface EpsonFPControl___v13
    {
        /// <summary>
        /// ErrorLevel and ErrorCode go in by value and are left unchanged. The BSTR result is
        /// turned into a managed string and freed by the marshaller. No member here sets
        /// PreserveSig, so a failing HRESULT from this or any other call surfaces as an exception,
        /// and a string is returned only when the call succeeds.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809462)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetLastErrorDescription([In] short ErrorLevel, [In] int ErrorCode);

        /// <summary>
        /// This is the first of many members whose only input is CodOpr, a short passed by value.
        /// Values must lie between -32768 and 32767, and an int variable needs an explicit cast in
        /// C#. The short result is the native retval, not the HRESULT, and its meaning is defined
        /// by the component, not by this declaration.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809463)]
        short opApriCassetto([In] short CodOpr);

        /// <summary>
        /// The enumEPS_PAPER argument crosses as its underlying integer. Any value cast to the
        /// enum, including one that matches no named member, reaches the component unchanged, and
        /// nothing on the managed side rejects it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809464)]
        short opAlzoCarta([In] short CodOpr, [In] enumEPS_PAPER TipoCarta);

        /// <summary>
        /// UnmanagedType.Currency sends the decimal as an OLE CY, a 64-bit integer scaled by
        /// 10,000, so 25.50m travels as 255000. Only four fractional digits fit in that form, and
        /// an amount outside the CY range of about ±922 trillion cannot be converted, so the call
        /// fails before it reaches the component.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809465)]
        short opAssegno([In] short CodOpr, [In] [MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

        /// <summary>
        /// This is another CodOpr-only method. Its shape matches opApriCassetto, opBloccoTastiera
        /// and others nearby, so moving one of these declarations still compiles but sends callers
        /// to a different native function.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809466)]
        short opAttivazioneEuro([In] short CodOpr);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809467)]
        short opBloccoTastiera([In] short CodOpr);

        /// <summary>
        /// Importo is optional. Its 0.0000m default is copied into each call site at compile time,
        /// so editing the default here has no effect on existing callers until they are rebuilt.
        /// Leaving it out sends a CY of zero, exactly as if 0m had been written.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809468)]
        short opContante([In] short CodOpr, [In] [MarshalAs(UnmanagedType.Currency)] decimal Importo = 0.0000m);

        /// <summary>
        /// NValuta has the same name and type as the first parameter of opProgValuta and
        /// opReadValuta, and ImportoValuta is optional in the same compile-time way as opContante's
        /// amount. Because NValuta and CodOpr are both shorts, swapping them compiles without
        /// warning.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809469)]
        short opContanteVal([In] short CodOpr, [In] short NValuta, [In] [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0.0000m);

        /// <summary>
        /// This is a plain CodOpr-only call with a short result. Any outcome beyond that short
        /// reaches the caller only through the read-only properties declared later.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809470)]
        short opCorr([In] short CodOpr);

        /// <summary>
        /// NCartaCC uses the same name and type as the index in opProgCredCC and opReadCredCC. Both
        /// arguments are shorts, so their order cannot be checked by the compiler.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809471)]
        short opCredCC([In] short CodOpr, [In] short NCartaCC);

        /// <summary>
        /// Font is a plain short with no enum behind it, so its valid values are known only to the
        /// component. DescRiga is marshalled as a BSTR that lasts only for the call, and a null
        /// string arrives as a null BSTR, not an empty one.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809472)]
        short opDatiSNoFisc([In] short CodOpr, [In] short Font, [In] [MarshalAs(UnmanagedType.BStr)] string DescRiga);

        /// <summary>
        /// Descr crosses as an [In] BSTR, so changes the component might make to the buffer are
        /// never copied back into the managed string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809473)]
        short opDescAgg([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string Descr);

        /// <summary>
        /// Unlike its neighbours, this returns a VARIANT, which is marshalled to a boxed object
        /// whose runtime type depends on what the component stores. An empty VARIANT comes back as
        /// null, so callers should test the type before unboxing instead of casting straight to
        /// short.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(1610809474)]
        object opEndSNoFisc([In] short CodOpr);

        /// <summary>
        /// opIniSNoFisc, opDatiSNoFisc and opEndSNoFisc share the SNoFisc suffix and the CodOpr
        /// argument. The interface does not pair them or check their order, so any rule about which
        /// must come first is held by the component.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809475)]
        short opIniSNoFisc([In] short CodOpr);

        /// <summary>
        /// NumVisore and Cursore both default to 0 at the call site, so a call with only CodOpr and
        /// Descr sends zeros for both. Named arguments let a caller set Cursore while leaving
        /// NumVisore at its default.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809476)]
        short opMsgVisoreCortesia([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string Descr, [In] short NumVisore = 0, [In] short Cursore = 0);

        /// <summary>
        /// Writes a NumConf/Conf pair of shorts. opReadConf takes only the index, and the short
        /// properties LastNumConf and LastConf match these two arguments in type and order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809477)]
        short opProgConf([In] short NumConf, [In] short Conf);

        /// <summary>
        /// The card index is a short and the description a BSTR. LastNCartaCC and LastDescCartaCC
        /// have the same two types, in the same order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809478)]
        short opProgCredCC([In] short NCartaCC, [In] [MarshalAs(UnmanagedType.BStr)] string DescCartaCC);

        /// <summary>
        /// The date and time go as five separate shorts, not a DateTime, so nothing is validated on
        /// the managed side: Giorno 31 with Mese 2 passes through untouched. The year form is
        /// whatever the caller supplies. There is no seconds argument, although a LastSec property
        /// exists further down.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809479)]
        short opProgDataOra([In] short Giorno, [In] short Mese, [In] short Anno, [In] short Ore, [In] short Minuti);

        /// <summary>
        /// Same index-and-value shape as opProgConf, with LastNumFlag and LastFlag as the matching
        /// short properties. Because the shapes are identical, confusing the two methods still
        /// compiles.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809480)]
        short opProgFlag([In] short NumFlag, [In] short Flag);

        /// <summary>
        /// PerOpr is a float. 12.5 is exact in binary, but 0.1 is sent as the nearest single,
        /// slightly above 0.1. LastPerOpr is also a float, so the value read back is no more
        /// precise than the value sent.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809481)]
        short opProgOpr([In] short NumeroOperatore, [In] [MarshalAs(UnmanagedType.BStr)] string DescOpr, [In] short CodOprSegr, [In] float PerOpr);

        /// <summary>
        /// These eleven arguments match, in order and type, the properties LastNReparto,
        /// LastDescReparto, LastPrezzo1 to LastPrezzo3, LastItem, LastNTassaRep, LastLimite,
        /// LastGruppoStampa, LastSuperGruppoMerceologico and LastUMFattura. Three adjacent CY
        /// prices and later shorts can be transposed without a compile error, so named arguments
        /// are safer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809482)]
        short opProgReparto([In] short NReparto, [In] [MarshalAs(UnmanagedType.BStr)] string DescReparto, [In] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo1, [In] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo2, [In] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo3, [In] short Item, [In] short NTassaRep, [In] [MarshalAs(UnmanagedType.Currency)] decimal Limite, [In] short GruppoStampa, [In] short SuperGruppoMerceologico, [In] [MarshalAs(UnmanagedType.BStr)] string UMFattura);

        /// <summary>
        /// Takes a line index and the text for that line. opReadRigaInt, declared much later, takes
        /// the same index type, and LastDescrRigaIntestazione is the string property near it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809483)]
        short opProgRigaInt([In] short NRigaInt, [In] [MarshalAs(UnmanagedType.BStr)] string DescInt);

        /// <summary>
        /// Aliquota is a float, so a rate of 22 or 4.5 is exact but 0.1-step values such as 7.3 are
        /// not. LastAliquota reads back as a float, the same type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809484)]
        short opProgTassa([In] short NTassa, [In] float Aliquota);

        /// <summary>
        /// The ticket index, description and CY value match LastNTipoTicket, LastDescTicket and
        /// LastValoreTicket in type and order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809485)]
        short opProgTicket([In] short NTipoTicket, [In] [MarshalAs(UnmanagedType.BStr)] string DescTicket, [In] [MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);

        /// <summary>
        /// ValoreValuta is a double, unlike the float percentages and CY amounts elsewhere, so a
        /// rate such as 1936.27 keeps about fifteen significant digits. LastValoreValuta and
        /// LastDescValuta read back with the same types.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809486)]
        short opProgValuta([In] short NValuta, [In] [MarshalAs(UnmanagedType.BStr)] string DescValuta, [In] double ValoreValuta);

        /// <summary>
        /// Both arguments are shorts. LastNumRiga and LastTipoStampa are the matching short
        /// properties, and opReadTipoRigaInt takes only the line number.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809487)]
        short opProgTipoRigaInt([In] short NumRiga, [In] short TipoStampa);

        /// <summary>
        /// Read methods like this take only the index and declare no out parameters. Their only
        /// return is a short, so any further data a read produces can reach the caller only through
        /// the read-only properties declared later.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809488)]
        short opReadConf([In] short NumConf);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809489)]
        short opReadCredCC([In] short NCartaCC);

        /// <summary>
        /// This takes no arguments at all. The short properties LastGG, LastMM, LastAA, LastHH and
        /// LastMin match opProgDataOra's five shorts one for one, and LastDate gives a DateTime
        /// view.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809490)]
        short opReadDataOra();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809491)]
        short opReadFlag([In] short NumFlag);

        /// <summary>
        /// It takes CodOpr, unlike the other read methods, which take a table index. LastMatrFisc
        /// is an int and LastMatrFiscExtended a string, so code using the int form cannot hold
        /// non-numeric characters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809492)]
        short opReadMatrFisc([In] short CodOpr);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809493)]
        short opReadOpr([In] short NumeroOperatore);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809494)]
        short opReadReparto([In] short NReparto);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809495)]
        short opReadTassa([In] short NTassa);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809496)]
        short opReadTicket([In] short NTipoTicket);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809497)]
        short opReadValuta([In] short NValuta);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809498)]
        short opReadTipoRigaInt([In] short NumRiga);

        /// <summary>
        /// TipoPrezzo defaults to 1 and CodProd to the string of zeros shown, and both defaults are
        /// copied into callers at compile time. Every opReparto variant below ends with the same
        /// two optionals. To pass a custom CodProd while keeping the default price type, a caller
        /// must use a named argument or write the 1 out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809499)]
        short opReparto([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// Takes a float percentage and no department or amount. LastPercReparto returns a float,
        /// so a value such as 10.5 goes and comes back exactly, while 0.1-step values do not.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809500)]
        short opRepartoPercPlus([In] short CodOpr, [In] float PercReparto);

        /// <summary>
        /// Has the same signature as opRepartoPercPlus, one slot later. Swapping the two
        /// declarations would still compile and turn increases into decreases, which is why
        /// declaration order must be left alone.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809501)]
        short opRepartoPercMinus([In] short CodOpr, [In] float PercReparto);

        /// <summary>
        /// Qta is a whole-number short, while opRepartoQDec takes QtaDec as a float. Three units go
        /// through this form exactly, 0.75 needs the float form, and any quantity above 32767 can
        /// only be carried by the float form.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809502)]
        short opRepartoQInt([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// A float has a 24-bit mantissa, so whole quantities are exact up to 16,777,216. A weight
        /// such as 1.234 arrives as the nearest representable single, not exactly 1.234.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809503)]
        short opRepartoQDec([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// Takes the same arguments as opReparto, in the same order, including both trailing
        /// optionals. Only the slot differs, so choosing the wrong method compiles cleanly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809504)]
        short opRepartoStorno([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// Same shape as opRepartoQDec: a float quantity between the description and the CY price,
        /// followed by a by-value department short.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809505)]
        short opRepartoStornoQDec([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// The short-quantity counterpart of opRepartoStornoQDec, with the same whole-unit limit of
        /// 32767 as opRepartoQInt.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809506)]
        short opRepartoStornoQInt([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// Same parameter list as opReparto and opRepartoStorno: description, CY price, department,
        /// then the two optionals.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809507)]
        short opRepartoReso([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// Uses the short quantity form, so a fractional amount must go through opRepartoResoQDec
        /// instead.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809508)]
        short opRepartoResoQInt([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        /// <summary>
        /// Rep is passed by reference here, unlike the other opReparto forms. The caller must
        /// supply a variable, not a literal, and after the call that variable holds whatever value
        /// the component left in it. Reusing the same variable for the next line carries that value
        /// forward.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809509)]
        short opRepartoResoQDec([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In][Out] ref short Rep, [In] short TipoPrezzo = 1, [In] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809510)]
        short opRiavvioStampaDaFineCarta([In] short CodOpr);

        /// <summary>
        /// NRiga selects which extra line the text goes to. Both it and CodOpr are shorts, so their
        /// positions cannot be told apart by the compiler.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809511)]
        short opRigheAgg([In] short CodOpr, [In] short NRiga, [In] [MarshalAs(UnmanagedType.BStr)] string DescRiga);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809512)]
        short opRistampaScontr([In] short CodOpr);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809513)]
        short opSBloccoTastiera([In] short CodOpr);

        /// <summary>
        /// opSubTot takes only CodOpr. LastSubT, LastSubTotFisc and LastSubTotNFisc are the CY
        /// properties named after subtotals, each returned as a decimal with at most four
        /// fractional digits.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809514)]
        short opSubTot([In] short CodOpr);

        /// <summary>
        /// Importo is a CY amount, so an amount of 2.5m goes over as 25000.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809515)]
        short opSubTotAbbuono([In] short CodOpr, [In] [MarshalAs(UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// The percentage is a float, like the department percentages, and opSubTotPercMinus just
        /// below has the same signature. Only the slot decides which of the two runs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809516)]
        short opSubTotPercPlus([In] short CodOpr, [In] float Perc);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809517)]
        short opSubTotPercMinus([In] short CodOpr, [In] float Perc);

        /// <summary>
        /// NTipoTicket is the same index that opProgTicket programs. ValoreTicket is passed again
        /// as CY on each call, so the interface itself does not tie the amount to the programmed
        /// value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809518)]
        short opTicket([In] short CodOpr, [In] short NTipoTicket, [In] [MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809519)]
        short opVoidTot([In] short CodOpr);

        /// <summary>
        /// The X and Z report calls come in Gior/Per pairs with identical signatures. Only the
        /// method chosen, and so its vtable slot, tells them apart, so exchanging two declarations
        /// of the same shape compiles cleanly but calls the other native function.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809520)]
        short opXTotFinGior([In] short CodOpr);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809521)]
        short opXTotFinPer([In] short CodOpr);

        /// <summary>
        /// The operator number is a second short after CodOpr. Both are shorts, so reversing them
        /// compiles and sends the operator number as CodOpr.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809522)]
        short opXTotOprGior([In] short CodOpr, [In] short NumeroOperatore);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809523)]
        short opXTotOprPer([In] short CodOpr, [In] short NumeroOperatore);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809524)]
        short opXTotOreGior([In] short CodOpr);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809525)]
        short opXTotOrePer([In] short CodOpr);

        /// <summary>
        /// NumeroReparto takes the same kind of department index as the Rep argument of the sale
        /// methods, passed here by value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809526)]
        short opXTotRepGior([In] short CodOpr, [In] short NumeroReparto);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809527)]
        short opXTotRepPer([In] short CodOpr, [In] short NumeroReparto);

        /// <summary>
        /// Has a single CodOpr argument, the same shape as many neighbours. Confusing it with the
        /// X-prefixed calls cannot be caught by the type system.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809528)]
        short opZChiusuraFisc([In] short CodOpr);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809529)]
        short opZTotFinGior([In] short CodOpr);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809530)]
        short opZTotOreGior([In] short CodOpr);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809531)]
        short opZTotOprGior([In] short CodOpr, [In] short NumeroOperatore);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809532)]
        short opZTotFinPer([In] short CodOpr);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809533)]
        short opZTotOrePer([In] short CodOpr);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809534)]
        short opZTotOprPer([In] short CodOpr, [In] short NumeroOperatore);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809535)]
        short opZFiscMem([In] short CodOpr);

        /// <summary>
        /// PortOpen and PortClose return void, so there is no retval. They report failure only
        /// through the HRESULT, which the runtime throws as an exception, so a try/catch around
        /// them is the only way to see an open or close fail.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809536)]
        void PortOpen();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809537)]
        void PortClose();

        /// <summary>
        /// The bool result is marshalled from a VARIANT_BOOL. The runtime maps any non-zero native
        /// value to true, and the native true is -1, not 1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809538)]
        bool PortIsOpen();

        /// <summary>
        /// Settings and COMPort are read-write properties, and each accessor takes its own vtable
        /// slot, get first as declared. Each accessor repeats the property's DispId because a
        /// late-bound IDispatch call uses one id with a property-get or property-put flag.
        /// </summary>
        [DispId(1745027139)]
        string Settings
        {
            [DispId(1745027139)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027139)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// COMPort is a short, so reading and writing it are two separate slots and two separate
        /// cross-boundary calls, even for a read-modify-write such as COMPort++.
        /// </summary>
        [DispId(1745027138)]
        short COMPort
        {
            [DispId(1745027138)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1745027138)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }

        /// <summary>
        /// EuroSettings is typed as an enum, so any integer cast to enumEPS_EUROSETTINGS is
        /// accepted by the setter unchecked.
        /// </summary>
        [DispId(1745027137)]
        enumEPS_EUROSETTINGS EuroSettings
        {
            [DispId(1745027137)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1745027137)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }

        /// <summary>
        /// From here on most properties are get-only, each taking one vtable slot. Every read is a
        /// full call into the component, so reading one inside a loop pays the marshalling cost
        /// each time.
        /// </summary>
        [DispId(1745027136)]
        short LastEERR
        {
            [DispId(1745027136)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027135)]
        short LastOP
        {
            [DispId(1745027135)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027134)]
        short LastOPCode
        {
            [DispId(1745027134)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// The product-code string is returned as a new managed string on each read, and the BSTR
        /// is freed by the marshaller.
        /// </summary>
        [DispId(1745027133)]
        string LastCodProd
        {
            [DispId(1745027133)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastQta is a float, so a quantity of 0.3 comes back as the nearest single, slightly
        /// above 0.3. Comparisons should allow for that.
        /// </summary>
        [DispId(1745027132)]
        float LastQta
        {
            [DispId(1745027132)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027131)]
        short LastTipoPre
        {
            [DispId(1745027131)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// A currency getter returns a CY converted back to decimal, so values never have more than
        /// four fractional digits: a CY of 199900 reads as 19.99.
        /// </summary>
        [DispId(1745027130)]
        decimal LastPre
        {
            [DispId(1745027130)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// Like LastPre, this is a CY read back as decimal. Equality checks against amounts
        /// computed with more decimal places will fail unless those amounts are first rounded to
        /// four places.
        /// </summary>
        [DispId(1745027129)]
        decimal LastImp
        {
            [DispId(1745027129)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027128)]
        decimal LastImportoValuta
        {
            [DispId(1745027128)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027127)]
        short LastRep
        {
            [DispId(1745027127)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027126)]
        decimal LastSubT
        {
            [DispId(1745027126)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027125)]
        float LastPerc
        {
            [DispId(1745027125)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027124)]
        decimal LastTotFisc
        {
            [DispId(1745027124)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027123)]
        decimal LastTotNFisc
        {
            [DispId(1745027123)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// LastGG, LastMM, LastAA, LastHH and LastMin are separate shorts. Building a DateTime from
        /// them requires all five reads, and a component value outside the calendar range would
        /// throw in the DateTime constructor.
        /// </summary>
        [DispId(1745027122)]
        short LastGG
        {
            [DispId(1745027122)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027121)]
        short LastMM
        {
            [DispId(1745027121)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027120)]
        decimal LastNettoPrecedente
        {
            [DispId(1745027120)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027119)]
        short LastAA
        {
            [DispId(1745027119)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027118)]
        short LastHH
        {
            [DispId(1745027118)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027117)]
        short LastMin
        {
            [DispId(1745027117)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// A DateTime property comes across as an OLE DATE, a double in which whole days count from
        /// a fixed epoch and the fraction is the time of day, so adding 0.5 means noon of the same
        /// day.
        /// </summary>
        [DispId(1745027116)]
        DateTime LastDate
        {
            [DispId(1745027116)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// LastNumSF and LastNumSNF are ints, wider than the short counters elsewhere, so they hold
        /// values above 32767.
        /// </summary>
        [DispId(1745027115)]
        int LastNumSF
        {
            [DispId(1745027115)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027114)]
        int LastNumSNF
        {
            [DispId(1745027114)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// LastRim and LastRest are both CY. They come back as decimals that can be added without
        /// floating-point rounding.
        /// </summary>
        [DispId(1745027113)]
        decimal LastRim
        {
            [DispId(1745027113)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027112)]
        decimal LastRest
        {
            [DispId(1745027112)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027111)]
        short LastCC
        {
            [DispId(1745027111)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027110)]
        short LastNumTick
        {
            [DispId(1745027110)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027109)]
        short LastNValuta
        {
            [DispId(1745027109)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027108)]
        decimal LastSubTotFisc
        {
            [DispId(1745027108)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027107)]
        decimal LastSubTotNFisc
        {
            [DispId(1745027107)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027106)]
        short LastNReparto
        {
            [DispId(1745027106)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027105)]
        string LastDescReparto
        {
            [DispId(1745027105)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastPrezzo1, LastPrezzo2 and LastPrezzo3 follow the order of opProgReparto's Prezzo1,
        /// Prezzo2 and Prezzo3.
        /// </summary>
        [DispId(1745027104)]
        decimal LastPrezzo1
        {
            [DispId(1745027104)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027103)]
        decimal LastPrezzo2
        {
            [DispId(1745027103)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027102)]
        decimal LastPrezzo3
        {
            [DispId(1745027102)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027101)]
        short LastItem
        {
            [DispId(1745027101)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027100)]
        short LastNTassaRep
        {
            [DispId(1745027100)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027099)]
        decimal LastLimite
        {
            [DispId(1745027099)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027098)]
        short LastGruppoStampa
        {
            [DispId(1745027098)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027097)]
        short LastSuperGruppoMerceologico
        {
            [DispId(1745027097)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027096)]
        string LastUMFattura
        {
            [DispId(1745027096)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027095)]
        short LastNTassa
        {
            [DispId(1745027095)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Returns a float, matching opProgTassa's Aliquota. A rate sent as 22 reads back as
        /// exactly 22.
        /// </summary>
        [DispId(1745027094)]
        float LastAliquota
        {
            [DispId(1745027094)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027093)]
        float LastPercReparto
        {
            [DispId(1745027093)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027092)]
        short LastNCartaCC
        {
            [DispId(1745027092)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027091)]
        string LastDescCartaCC
        {
            [DispId(1745027091)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027090)]
        short LastNTipoTicket
        {
            [DispId(1745027090)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027089)]
        string LastDescTicket
        {
            [DispId(1745027089)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027088)]
        decimal LastValoreTicket
        {
            [DispId(1745027088)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027087)]
        string LastDescValuta
        {
            [DispId(1745027087)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Returns a double, the same type as opProgValuta's ValoreValuta, so a rate read and
        /// written again loses nothing to narrowing.
        /// </summary>
        [DispId(1745027086)]
        double LastValoreValuta
        {
            [DispId(1745027086)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027085)]
        short LastNumeroOperatore
        {
            [DispId(1745027085)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027084)]
        string LastDescOpr
        {
            [DispId(1745027084)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027083)]
        short LastCodOprSegr
        {
            [DispId(1745027083)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027082)]
        float LastPerOpr
        {
            [DispId(1745027082)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027081)]
        short LastNumFlag
        {
            [DispId(1745027081)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027080)]
        short LastFlag
        {
            [DispId(1745027080)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027079)]
        short LastNumConf
        {
            [DispId(1745027079)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027078)]
        short LastConf
        {
            [DispId(1745027078)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027077)]
        short LastNumRiga
        {
            [DispId(1745027077)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027076)]
        short LastTipoStampa
        {
            [DispId(1745027076)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027075)]
        int LastMatrFisc
        {
            [DispId(1745027075)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Major, Minor and Revision are three separate getters, so reading all three takes three
        /// calls. Ordered as a triple, they compare Major first, so (2, 10, 0) sorts above (2, 9,
        /// 5).
        /// </summary>
        [DispId(1745027074)]
        short Major
        {
            [DispId(1745027074)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027073)]
        short Minor
        {
            [DispId(1745027073)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027072)]
        short Revision
        {
            [DispId(1745027072)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// The members from here on have DispIds that jump past the earlier run. DispIds matter
        /// only for late-bound access, while the vtable position still comes from declaration
        /// order, so both the number and the place of each member must stay as they are.
        /// </summary>
        [DispId(1610809595)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opContanteEntrate([In] short CodOpr, [In] [MarshalAs(UnmanagedType.Currency)] decimal Importo);

        [DispId(1610809596)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opContanteUscite([In] short CodOpr, [In] [MarshalAs(UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// NContante is the index that opProgContanteConDesc and opReadContDesc also take, and the
        /// amount is CY. LastNContanteDesc is the matching short property.
        /// </summary>
        [DispId(1610809597)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opContanteConDesc([In] short CodOpr, [In] short NContante, [In] [MarshalAs(UnmanagedType.Currency)] decimal ImportoContante);

        [DispId(1610809598)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opMsgPromo([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string DescrMsg);

        [DispId(1610809599)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opProgContanteConDesc([In] short NContante, [In] [MarshalAs(UnmanagedType.BStr)] string DescContante);

        [DispId(1610809600)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoAbbuono([In] short CodOpr, [In] [MarshalAs(UnmanagedType.Currency)] decimal ImportoAbbuono);

        [DispId(1745027267)]
        short LastNContanteDesc
        {
            [DispId(1745027267)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// opScontrino takes only CodOpr and returns a short, like the many CodOpr-only methods
        /// before it.
        /// </summary>
        [DispId(1610809681)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opScontrino([In] short CodOpr);

        [DispId(1610809682)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opContanteRecCredito([In] short CodOpr, [In] [MarshalAs(UnmanagedType.Currency)] decimal Importo);

        /// <summary>
        /// The Assegno variants take CY amounts like the Contante ones. The Val forms add a short
        /// NValuta before the amount, in the same order as opContanteVal.
        /// </summary>
        [DispId(1610809683)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opAssegnoRecCredito([In] short CodOpr, [In] [MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

        [DispId(1610809684)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opAssegnoEntrate([In] short CodOpr, [In] [MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

        [DispId(1610809685)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opAssegnoUscite([In] short CodOpr, [In] [MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

        [DispId(1610809686)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opAssegnoEntrateVal([In] short CodOpr, [In] short NValuta, [In] [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

        [DispId(1610809687)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opAssegnoUsciteVal([In] short CodOpr, [In] short NValuta, [In] [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

        /// <summary>
        /// ImportoValuta is optional with the same compile-time default as opContanteVal.
        /// </summary>
        [DispId(1610809688)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opAssegnoVal([In] short CodOpr, [In] short NValuta, [In] [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0.0000m);

        /// <summary>
        /// Numero is an int, one of the few wide numeric arguments among the op methods, so it
        /// accepts values above 32767 without a cast.
        /// </summary>
        [DispId(1610809689)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opNonCalcola([In] short CodOpr, [In] int Numero);

        [DispId(1610809690)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opContanteEntrateVal([In] short CodOpr, [In] short NValuta, [In] [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

        [DispId(1610809691)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opContanteUsciteVal([In] short CodOpr, [In] short NValuta, [In] [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

        /// <summary>
        /// The VAT number crosses as a BSTR of whatever characters the caller passes. Nothing on
        /// the managed side checks its length or format.
        /// </summary>
        [DispId(1610809692)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opPartitaIVA([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string PartitaIVA);

        /// <summary>
        /// Like opPartitaIVA, this takes the code as a BSTR without any managed-side validation.
        /// </summary>
        [DispId(1610809693)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opCodFiscale([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string CodiceFiscale);

        /// <summary>
        /// The five arguments (short, short, short, bool, string) match LastNumFatt,
        /// LastNRigheFatt, LastNRigheBiancheFatt, LastStampaIntestazione and LastDescEsenzione.
        /// StampaIntestazione travels as a VARIANT_BOOL. NumFatt is a short while opFattura takes
        /// an int, so invoice numbers above 32767 can reach only the latter.
        /// </summary>
        [DispId(1610809694)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opProgParFatt([In] short NumFatt, [In] short NumRigheTot, [In] short NumRigheInTesta, [In] bool StampaIntestazione, [In] [MarshalAs(UnmanagedType.BStr)] string DescEsenzione);

        /// <summary>
        /// Takes no arguments, so the values it concerns are not identified by any index and come
        /// back only through the invoice-parameter properties.
        /// </summary>
        [DispId(1610809695)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadParFatt();

        /// <summary>
        /// Reads by the same NContante index that opProgContanteConDesc writes.
        /// </summary>
        [DispId(1610809696)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadContDesc([In] short NContante);

        /// <summary>
        /// PLU codes are shorts here and in opProgPLUTable. X and Z variants come in Gior/Per pairs
        /// with identical shapes, as with the other reports.
        /// </summary>
        [DispId(1610809697)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opXTotPLUGior([In] short CodOpr, [In] short CodPLU);

        [DispId(1610809698)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opXTotPLUPer([In] short CodOpr, [In] short CodPLU);

        [DispId(1610809699)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opZTotPLUGior([In] short CodOpr, [In] short CodicePLU);

        [DispId(1610809700)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opZTotPLUPer([In] short CodOpr, [In] short CodicePLU);

        /// <summary>
        /// N1 and N2 are shorts that bound the range, so a range end above 32767 cannot be
        /// expressed through this method.
        /// </summary>
        [DispId(1610809701)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opZFNumPro([In] short CodOpr, [In] short N1, [In] short N2);

        /// <summary>
        /// Each end of the range is three shorts in day, month, year order. Swapping a day and a
        /// month compiles silently because all six are shorts, so 3 March sent as MM1, DD1 becomes
        /// an unrelated date.
        /// </summary>
        [DispId(1610809702)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opZFDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

        /// <summary>
        /// Has the same parameter list as opZFDate. Only the slot separates them, so the two
        /// declarations must not change places.
        /// </summary>
        [DispId(1610809703)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opZSommaSFDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

        /// <summary>
        /// The TotaleFinanziario read family starts here. Each takes an enumEPS_PERIODO passed as
        /// its underlying integer, plus an index for the variants that need one.
        /// </summary>
        [DispId(1610809704)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioReparto([In] enumEPS_PERIODO Periodo, [In] short NReparto);

        [DispId(1610809705)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioResi([In] enumEPS_PERIODO Periodo);

        [DispId(1610809706)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioStorni([In] enumEPS_PERIODO Periodo);

        [DispId(1610809707)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioCorrezioni([In] enumEPS_PERIODO Periodo);

        [DispId(1610809708)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioAnnulliScontrino([In] enumEPS_PERIODO Periodo);

        [DispId(1610809709)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioScontiVal([In] enumEPS_PERIODO Periodo);

        [DispId(1610809710)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioScontiPerc([In] enumEPS_PERIODO Periodo);

        [DispId(1610809711)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioMaggiorazioniPerc([In] enumEPS_PERIODO Periodo);

        [DispId(1610809712)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioRecCreditiContanti([In] enumEPS_PERIODO Periodo);

        /// <summary>
        /// This variant adds NumeroValuta. The interface exposes no count of programmed currencies,
        /// so the caller must already know which indexes are valid.
        /// </summary>
        [DispId(1610809713)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioEntrateCont([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

        [DispId(1610809714)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioUsciteCont([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

        [DispId(1610809715)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioContantiVal([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

        [DispId(1610809716)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioContanti([In] enumEPS_PERIODO Periodo);

        [DispId(1610809717)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioRecCreditiAssegni([In] enumEPS_PERIODO Periodo);

        [DispId(1610809718)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioEntrateAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

        [DispId(1610809719)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioUsciteAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

        [DispId(1610809720)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

        [DispId(1610809721)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioCredCC([In] enumEPS_PERIODO Periodo, [In] short NCartaCC);

        /// <summary>
        /// NTicket is named differently from the NTipoTicket used elsewhere but has the same short
        /// type.
        /// </summary>
        [DispId(1610809722)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioTicket([In] enumEPS_PERIODO Periodo, [In] short NTicket);

        [DispId(1610809723)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioTasse([In] enumEPS_PERIODO Periodo, [In] short NTassa);

        [DispId(1610809724)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioApertureCassetto([In] enumEPS_PERIODO Periodo);

        [DispId(1610809725)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioFatture([In] enumEPS_PERIODO Periodo);

        [DispId(1610809726)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioRicevute([In] enumEPS_PERIODO Periodo);

        [DispId(1610809727)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioScontriniFiscali([In] enumEPS_PERIODO Periodo);

        [DispId(1610809728)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioScontriniMemoriaFiscale([In] enumEPS_PERIODO Periodo);

        [DispId(1610809729)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioScontriniNonFiscali([In] enumEPS_PERIODO Periodo);

        /// <summary>
        /// NContante here is the same index used by opContanteConDesc and opReadContDesc.
        /// </summary>
        [DispId(1610809730)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioContantiConDesc([In] enumEPS_PERIODO Periodo, [In] short NContante);

        /// <summary>
        /// LastDescContante is a BSTR read that allocates a fresh managed string on every access.
        /// </summary>
        [DispId(1745027342)]
        string LastDescContante
        {
            [DispId(1745027342)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027341)]
        short LastNumFatt
        {
            [DispId(1745027341)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027340)]
        short LastNRigheFatt
        {
            [DispId(1745027340)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027339)]
        short LastNRigheBiancheFatt
        {
            [DispId(1745027339)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027338)]
        bool LastStampaIntestazione
        {
            [DispId(1745027338)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027337)]
        string LastDescEsenzione
        {
            [DispId(1745027337)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastNum is an int, so values above 32767 are representable, unlike the short-typed
        /// counters.
        /// </summary>
        [DispId(1745027336)]
        int LastNum
        {
            [DispId(1745027336)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027335)]
        short LastParametroDaLeggere
        {
            [DispId(1745027335)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027334)]
        short LastDatoLetto
        {
            [DispId(1745027334)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// LastTotalePezziLetti is an int while LastTotalePezziRepartoLetti further down is a
        /// double. Code that sums them needs a conversion, and the double can hold fractional
        /// counts.
        /// </summary>
        [DispId(1745027333)]
        int LastTotalePezziLetti
        {
            [DispId(1745027333)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// A CY total read back as decimal with at most four fractional digits.
        /// </summary>
        [DispId(1745027332)]
        decimal LastTotaleImportiLetti
        {
            [DispId(1745027332)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027331)]
        int LastTotaleConteggiLetti
        {
            [DispId(1745027331)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027330)]
        decimal LastImponibileLetto
        {
            [DispId(1745027330)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027329)]
        double LastTotalePezziRepartoLetti
        {
            [DispId(1745027329)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// NumeroFattura is an int, wider than the short NumFatt accepted by opProgParFatt.
        /// </summary>
        [DispId(1610809811)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opFattura([In] short CodOpr, [In] int NumeroFattura);

        /// <summary>
        /// NumeroRicevuta is likewise an int.
        /// </summary>
        [DispId(1610809812)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opRicFiscale([In] short CodOpr, [In] int NumeroRicevuta);

        /// <summary>
        /// NRigaPromo picks the promotional line and DescPromo is its BSTR text. Both leading
        /// arguments are shorts, so swapping them is not caught.
        /// </summary>
        [DispId(1610809813)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opPromoAgg([In] short CodOpr, [In] short NRigaPromo, [In] [MarshalAs(UnmanagedType.BStr)] string DescPromo);

        [DispId(1610809814)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioChiusureGiornaliere([In] enumEPS_PERIODO Periodo);

        [DispId(1610809815)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioFiscaleGiornaliero([In] enumEPS_PERIODO Periodo);

        [DispId(1610809816)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioMaggiorazioniVal([In] enumEPS_PERIODO Periodo);

        [DispId(1610809817)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadNumeroScontrino([In] short CodOpr);

        /// <summary>
        /// TipoBarcode is a bare short with no enum, and BarCode is sent as a BSTR unchanged. Any
        /// limit on characters or length is applied by the component, not here.
        /// </summary>
        [DispId(1610809818)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opPrintBarcode([In] short CodOpr, [In] short TipoBarcode, [In] [MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610809819)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoValPlus([In] short CodOpr, [In] [MarshalAs(UnmanagedType.Currency)] decimal ValReparto);

        [DispId(1610809820)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opSubTotValPlus([In] short CodOpr, [In] [MarshalAs(UnmanagedType.Currency)] decimal ValSubTotPlus);

        /// <summary>
        /// Unlike opRepartoQDec, Qta comes before DescProd here. The float and string types differ,
        /// so a call written for the other order fails to compile instead of misbehaving.
        /// Allineamento is an enumEPS_ALIGNLIGHT.
        /// </summary>
        [DispId(1610809821)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoLight([In] short CodOpr, [In] float Qta, [In] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] enumEPS_ALIGNLIGHT Allineamento);

        [DispId(1610809822)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadStato([In] short CodOpr);

        /// <summary>
        /// The path is sent as a BSTR. The managed side does not check that the file exists, so a
        /// missing file shows up only in the short result or as an exception.
        /// </summary>
        [DispId(1610809823)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opProgLogoGrafico([In] [MarshalAs(UnmanagedType.BStr)] string FullFilePath);

        /// <summary>
        /// dd, MM and YYYY come before the N1/N2 range. All five are shorts, so argument position
        /// is the only guard.
        /// </summary>
        [DispId(1610809824)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opZDGFENumPro([In] short CodOpr, [In] short dd, [In] short MM, [In] short YYYY, [In] short N1, [In] short N2);

        [DispId(1610809825)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opZDGFEDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

        /// <summary>
        /// Adds a trailing FirstRead bool to opZDGFENumPro's shape. It is marshalled as a
        /// VARIANT_BOOL, and the date-based reads below end with the same flag.
        /// </summary>
        [DispId(1610809826)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadDGFENumPro([In] short CodOpr, [In] short dd, [In] short MM, [In] short YYYY, [In] short N1, [In] short N2, [In] bool FirstRead);

        [DispId(1610809827)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadDGFEDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);

        /// <summary>
        /// LastModel, LastOEM, LastMatrFiscExtended, LastCPUsw, LastMFsw, LastState and LastDGFE
        /// are all BSTR getters, each returning a new string per read.
        /// </summary>
        [DispId(1745027469)]
        string LastModel
        {
            [DispId(1745027469)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027468)]
        string LastOEM
        {
            [DispId(1745027468)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027467)]
        string LastMatrFiscExtended
        {
            [DispId(1745027467)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastTotAC is a bool, marshalled from a VARIANT_BOOL in which any non-zero native value
        /// reads as true.
        /// </summary>
        [DispId(1745027466)]
        bool LastTotAC
        {
            [DispId(1745027466)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027465)]
        string LastCPUsw
        {
            [DispId(1745027465)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027464)]
        string LastMFsw
        {
            [DispId(1745027464)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027463)]
        string LastState
        {
            [DispId(1745027463)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027462)]
        int LastNS
        {
            [DispId(1745027462)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027461)]
        int LastNR
        {
            [DispId(1745027461)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027460)]
        string LastDGFE
        {
            [DispId(1745027460)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Retry is a read-write bool with a get slot followed by a set slot.
        /// </summary>
        [DispId(1745027459)]
        bool Retry
        {
            [DispId(1745027459)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1745027459)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }

        /// <summary>
        /// OCXBusy has only a getter, so managed code can observe it but not change it.
        /// </summary>
        [DispId(1745027560)]
        bool OCXBusy
        {
            [DispId(1745027560)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// TimeoutOP and TimeoutACK are read-write shorts, and LastTimeoutOP and LastTimeoutACK are
        /// their read-only counterparts. No unit appears in these declarations, and the short type
        /// caps each value at 32767.
        /// </summary>
        [DispId(1745027559)]
        short TimeoutOP
        {
            [DispId(1745027559)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1745027559)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }

        [DispId(1745027558)]
        short TimeoutACK
        {
            [DispId(1745027558)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1745027558)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }

        [DispId(1745027557)]
        short LastTimeoutOP
        {
            [DispId(1745027557)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027556)]
        short LastTimeoutACK
        {
            [DispId(1745027556)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// LenCommands is passed separately from Extra, so the marshaller neither derives it from
        /// nor checks it against the string's length. Keeping the two consistent is the caller's
        /// job.
        /// </summary>
        [DispId(1610809917)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opActivateESCPOSCommand([In] short CodOpr, [In] int LenCommands, [In] bool NotUsed, [In] [MarshalAs(UnmanagedType.BStr)] string Extra);

        /// <summary>
        /// TypePayment is an enumPAYMENT_TYPE, and Index and SxDx are bare shorts.
        /// LastIsPaymentLightGlobal further down is the only bool property with a matching name.
        /// </summary>
        [DispId(1610809918)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opPaymentLight([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string DescPayment, [In] [MarshalAs(UnmanagedType.Currency)] decimal Importo, [In] enumPAYMENT_TYPE TypePayment, [In] short Index, [In] short SxDx);

        [DispId(1610809919)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opHeaderAggiuntivo([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string DescHeader);

        [DispId(1610809920)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadGranTotale();

        /// <summary>
        /// TypeMinus and Rep are both shorts between the amount and SxDx, so their order must be
        /// kept by hand.
        /// </summary>
        [DispId(1610809921)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opValMinusLight([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string Desc, [In] [MarshalAs(UnmanagedType.Currency)] decimal Importo, [In] short TypeMinus, [In] short Rep, [In] short SxDx);

        /// <summary>
        /// opRepartoStornoLight and opRepartoResoLight put DescProd before QtaDec, the reverse of
        /// opRepartoLight's Qta-then-DescProd order, and end with a short SxDx instead of an enum.
        /// </summary>
        [DispId(1610809922)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoStornoLight([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short SxDx);

        [DispId(1610809923)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoResoLight([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short SxDx);

        /// <summary>
        /// This takes ten arguments, six of them adjacent shorts. Position, Width, Lenght, HRI and
        /// HRIF can be shuffled without a compile error, so named arguments are safer. PrintBarcode
        /// later has the same list, with BarcodeType in place of TypeBarcode.
        /// </summary>
        [DispId(1610809924)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opPrintBarcodeExtended([In] short CodOpr, [In] short Position, [In] short Width, [In] short Lenght, [In] short HRI, [In] short HRIF, [In] [MarshalAs(UnmanagedType.BStr)] string Extra1, [In] [MarshalAs(UnmanagedType.BStr)] string Extra2, [In] short TypeBarcode, [In] [MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610809925)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadDGFEState([In] short CodOpr);

        [DispId(1610809926)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opDGFEFormat([In] short CodOpr);

        /// <summary>
        /// Each opT method takes the same RandomNumber and Keyword pair of shorts. The interface
        /// keeps no state between them, so the caller must pass the same pair on every call of a
        /// sequence.
        /// </summary>
        [DispId(1610809927)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opTActiveTicketMode([In] short RandomNumber, [In] short Keyword);

        [DispId(1610809928)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opTOpenTicket([In] short RandomNumber, [In] short Keyword);

        /// <summary>
        /// Adds TypePrint, FontRow and the row text after the shared pair.
        /// </summary>
        [DispId(1610809929)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opTPrintTicket([In] short RandomNumber, [In] short Keyword, [In] short TypePrint, [In] short FontRow, [In] [MarshalAs(UnmanagedType.BStr)] string RowToPrint);

        [DispId(1610809930)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opTCloseTicket([In] short RandomNumber, [In] short Keyword);

        [DispId(1610809931)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opTCancelTicket([In] short RandomNumber, [In] short Keyword);

        [DispId(1610809932)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opTDeactiveTicketMode([In] short RandomNumber, [In] short Keyword);

        /// <summary>
        /// ExtendedLicenseGraphic, ExtendedLicenseTicketing and later ExtendedLicenseProgramming
        /// are read-write BSTR properties with separate get and set slots.
        /// </summary>
        [DispId(1745027568)]
        string ExtendedLicenseGraphic
        {
            [DispId(1745027568)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027568)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1745027567)]
        string ExtendedLicenseTicketing
        {
            [DispId(1745027567)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027567)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// LastGranTotale is a CY read back as decimal.
        /// </summary>
        [DispId(1745027566)]
        decimal LastGranTotale
        {
            [DispId(1745027566)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// LastNumAzzeramenti is an int while the neighbouring DGFE properties are shorts.
        /// </summary>
        [DispId(1745027565)]
        int LastNumAzzeramenti
        {
            [DispId(1745027565)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027564)]
        short LastDGFEState
        {
            [DispId(1745027564)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027563)]
        short LastDGFEUtil
        {
            [DispId(1745027563)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027562)]
        short LastDGFENum
        {
            [DispId(1745027562)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027561)]
        bool LastIsPaymentLightGlobal
        {
            [DispId(1745027561)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Extra is optional, and its default is copied into callers at compile time like the other
        /// defaults. PrintRecText later has the same parameter list.
        /// </summary>
        [DispId(1610810011)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opAddRowDesc([In] short CodOpr, [In] short TipoRiga, [In] short NumRiga, [In] short PrintFont, [In] [MarshalAs(UnmanagedType.BStr)] string RowDesc, [In] [MarshalAs(UnmanagedType.BStr)] string Extra = "");

        [DispId(1610810012)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadRigaInt([In] short NRigaInt);

        /// <summary>
        /// Takes one BSTR and returns a short.
        /// </summary>
        [DispId(1610810013)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short OutputStr([In] [MarshalAs(UnmanagedType.BStr)] string OutputSt);

        [DispId(1745027661)]
        string LastDescrRigaIntestazione
        {
            [DispId(1745027661)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1610810130)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opApriScontrinoFiscale([In] short CodOpr);

        /// <summary>
        /// TipoRichiesta is an enumTipoStampaVisSubTotale, while LastTipoRichiestaSubTotal returns
        /// an enumSubRim. Comparing the two needs an explicit cast between the enum types.
        /// </summary>
        [DispId(1610810131)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opStampaVisSubtotale([In] short CodOpr, [In] enumTipoStampaVisSubTotale TipoRichiesta, [In] [MarshalAs(UnmanagedType.BStr)] string SpareWord);

        /// <summary>
        /// The arguments (short, string, three CY prices, short, string) match LastCodPLU,
        /// LastDescPLU, LastPrice1PLU to LastPrice3PLU, LastNRepPLU and LastBarcodePLU in type and
        /// order.
        /// </summary>
        [DispId(1610810132)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opProgPLUTable([In] short CodPLU, [In] [MarshalAs(UnmanagedType.BStr)] string DescPLU, [In] [MarshalAs(UnmanagedType.Currency)] decimal Price1, [In] [MarshalAs(UnmanagedType.Currency)] decimal Price2, [In] [MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short NRep, [In] [MarshalAs(UnmanagedType.BStr)] string BarCode);

        /// <summary>
        /// NKey and CodPLU are both shorts. LastNKey and LastCodPLU are the properties with
        /// matching names.
        /// </summary>
        [DispId(1610810133)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opProgDirectPLUKey([In] short NKey, [In] short CodPLU);

        /// <summary>
        /// LastPS2Key and LastPS2Fun match the two shorts here.
        /// </summary>
        [DispId(1610810134)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opProgPS2Key([In] short PS2Key, [In] short PS2Function);

        /// <summary>
        /// The first eight arguments match LastNumPromo, LastTypePromo, LastCodKeyPromo,
        /// LastBarcodePromo, LastDescPromo, LastPricePromo, LastNRepPromo and LastCodPLUPromo in
        /// type and order. DummyBytes has no property counterpart.
        /// </summary>
        [DispId(1610810135)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opProgSalesPromotionTable([In] short NumPromotion, [In] enumEPS_PROMO_TYPE TypePromotion, [In] short CodTastiera, [In] [MarshalAs(UnmanagedType.BStr)] string BarCode, [In] [MarshalAs(UnmanagedType.BStr)] string DescrPromo, [In] [MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short NRep, [In] short CodPLU, [In] [MarshalAs(UnmanagedType.BStr)] string DummyBytes);

        [DispId(1610810136)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadPLUTable([In] short CodPLU);

        [DispId(1610810137)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadDirectPLUKey([In] short NKey);

        [DispId(1610810138)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadPS2Key([In] short PS2Key);

        /// <summary>
        /// opResetTotItemAmountPLU and opReadTotItemAmountPLU take the same CodPLU. LastTotItemPLU
        /// is a double and LastTotAmountPLU a CY decimal, so item counts can be fractional while
        /// amounts keep four decimal places.
        /// </summary>
        [DispId(1610810139)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opResetTotItemAmountPLU([In] short CodPLU);

        [DispId(1610810140)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadSalesPromotionTable([In] short NumPromotion);

        /// <summary>
        /// Reset and read of promotion amounts both take TypePromotion before NumPromotion, the
        /// reverse of the order in opProgSalesPromotionTable.
        /// </summary>
        [DispId(1610810141)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opResetSalesPromotionTableAmount([In] enumEPS_PROMO_TYPE TypePromotion, [In] short NumPromotion);

        [DispId(1610810142)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadSalesPromotionTableAmount([In] enumEPS_PROMO_TYPE TypePromotion, [In] short NumPromotion);

        [DispId(1610810143)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotItemAmountPLU([In] short CodPLU);

        /// <summary>
        /// SocketOpen and SocketClose return an int instead of the short used by the op methods.
        /// Code that stores every result in a short needs a cast here, and that cast can truncate.
        /// </summary>
        [DispId(1610810144)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int SocketOpen();

        [DispId(1610810145)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int SocketClose();

        [DispId(1745027770)]
        short LastCodPLU
        {
            [DispId(1745027770)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027769)]
        string LastDescPLU
        {
            [DispId(1745027769)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027768)]
        decimal LastPrice1PLU
        {
            [DispId(1745027768)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027767)]
        decimal LastPrice2PLU
        {
            [DispId(1745027767)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027766)]
        decimal LastPrice3PLU
        {
            [DispId(1745027766)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027765)]
        short LastNRepPLU
        {
            [DispId(1745027765)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027764)]
        string LastBarcodePLU
        {
            [DispId(1745027764)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027763)]
        short LastNKey
        {
            [DispId(1745027763)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027762)]
        enumSubRim LastTipoRichiestaSubTotal
        {
            [DispId(1745027762)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027761)]
        decimal LastSubRim
        {
            [DispId(1745027761)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027760)]
        double LastTotItemPLU
        {
            [DispId(1745027760)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027759)]
        decimal LastTotAmountPLU
        {
            [DispId(1745027759)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027758)]
        short LastNumPromo
        {
            [DispId(1745027758)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027757)]
        enumEPS_PROMO_TYPE LastTypePromo
        {
            [DispId(1745027757)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027756)]
        short LastCodKeyPromo
        {
            [DispId(1745027756)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027755)]
        string LastBarcodePromo
        {
            [DispId(1745027755)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027754)]
        string LastDescPromo
        {
            [DispId(1745027754)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745027753)]
        decimal LastPricePromo
        {
            [DispId(1745027753)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027752)]
        short LastNRepPromo
        {
            [DispId(1745027752)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027751)]
        short LastCodPLUPromo
        {
            [DispId(1745027751)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// COMM_Modality, RemotePrinterIPAddress and RemotePrinterTCPPortNumber are read-write
        /// properties, each with get and set slots in declaration order.
        /// </summary>
        [DispId(1745027750)]
        enumEPS_COMM_MODALITY COMM_Modality
        {
            [DispId(1745027750)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1745027750)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }

        [DispId(1745027749)]
        string RemotePrinterIPAddress
        {
            [DispId(1745027749)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027749)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// The port is a signed short. A port above 32767, such as 50000, can only be written as
        /// unchecked((short)50000), which is -15536, and whether that is read as unsigned is not
        /// visible here.
        /// </summary>
        [DispId(1745027748)]
        short RemotePrinterTCPPortNumber
        {
            [DispId(1745027748)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1745027748)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }

        [DispId(1745027747)]
        short LastPS2Key
        {
            [DispId(1745027747)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027746)]
        short LastPS2Fun
        {
            [DispId(1745027746)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// LastTotOp1 and LastTotOp2 are shorts, each paired with a CY amount, LastTotImp1 and
        /// LastTotImp2.
        /// </summary>
        [DispId(1745027745)]
        short LastTotOp1
        {
            [DispId(1745027745)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027744)]
        decimal LastTotImp1
        {
            [DispId(1745027744)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745027743)]
        short LastTotOp2
        {
            [DispId(1745027743)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745027742)]
        decimal LastTotImp2
        {
            [DispId(1745027742)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// handleSocket is passed by reference, so the caller must supply an int variable, and
        /// after the call it holds whatever the component left in it. INVALID_SOCKET is exposed as
        /// a property, so comparisons can read it instead of a literal.
        /// </summary>
        [DispId(1610810233)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool SocketIsOpen([In][Out] ref int handleSocket);

        /// <summary>
        /// TCPConnTimeOut is a read-write short with no unit stated.
        /// </summary>
        [DispId(1745027962)]
        short TCPConnTimeOut
        {
            [DispId(1745027962)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1745027962)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }

        [DispId(1610810322)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioNoteDiCredito([In] enumEPS_PERIODO Periodo);

        /// <summary>
        /// The serial text goes as a BSTR, with no managed-side check of length or characters.
        /// </summary>
        [DispId(1610810414)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opProgMatricolaFiscale([In] short CodOpr, [In] [MarshalAs(UnmanagedType.BStr)] string MatricolaFiscale);

        [DispId(1610810415)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opResetPrinter([In] short CodOpr);

        [DispId(1610810416)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadGranTotaleNdc();

        [DispId(1610810417)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opTestPrinter([In] short CodOpr);

        [DispId(1745028052)]
        string ExtendedLicenseProgramming
        {
            [DispId(1745028052)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745028052)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// A CY total returned as decimal, like LastGranTotale.
        /// </summary>
        [DispId(1745028051)]
        decimal LastGranTotaleNoteDiCredito
        {
            [DispId(1745028051)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        /// <summary>
        /// Programs a CY amount for an NContante index. opReadContanteConDescrizionePredefinito
        /// takes the same index, and LastImportoContanteDesc is the matching decimal.
        /// </summary>
        [DispId(1610810510)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opProgContanteConDescPredefinito([In] short NContante, [In] [MarshalAs(UnmanagedType.Currency)] decimal Importo);

        [DispId(1610810511)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadContanteConDescrizionePredefinito([In] short NContante);

        [DispId(1745028146)]
        decimal LastImportoContanteDesc
        {
            [DispId(1745028146)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }

        [DispId(1745028240)]
        int INVALID_SOCKET
        {
            [DispId(1745028240)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// The date goes in as three shorts, but LastDatePeriodicalCheck comes back as a DateTime,
        /// so writing and reading use different representations.
        /// </summary>
        [DispId(1610810607)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opProgDatePeriodicalCheck([In] short Giorno, [In] short Mese, [In] short Anno);

        [DispId(1610810608)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadDatePeriodicalCheck();

        /// <summary>
        /// Inserts an enumTipologiaScontrinoDGFE after CodOpr in opZDGFEDate's parameter list.
        /// opReadDGFEDate2 does the same to opReadDGFEDate.
        /// </summary>
        [DispId(1610810609)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opZDGFEDate2([In] short CodOpr, [In] enumTipologiaScontrinoDGFE TipologiaScontrino, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

        [DispId(1610810610)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadDGFEDate2([In] short CodOpr, [In] enumTipologiaScontrinoDGFE TipologiaScontrino, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);

        [DispId(1745028241)]
        DateTime LastDatePeriodicalCheck
        {
            [DispId(1745028241)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// InitAddress is a string, not a number, so no range check happens in managed code, and
        /// BytesToRead is a short. LastMemoryDumpType, LastMemoryDumpHexInitAddressToRead,
        /// LastMemoryDumpBytesToRead and LastMemoryDump match these inputs plus the result text.
        /// </summary>
        [DispId(1610810744)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opMemoryDump([In] enum_EPS_MEMORY_DUMP MemoryType, [In] [MarshalAs(UnmanagedType.BStr)] string InitAddress, [In] short BytesToRead);

        [DispId(1610810745)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opChiudiScontrinoFiscale([In] short CodOpr);

        /// <summary>
        /// TotalAmount is CY, and InvoiceType is a bare short. Spare is a BSTR that, like the other
        /// Spare arguments, is passed through unchanged.
        /// </summary>
        [DispId(1610810746)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opBeginFiscalDocument([In] short OperatorCode, [In] [MarshalAs(UnmanagedType.Currency)] decimal TotalAmount, [In] short InvoiceType, [In] [MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1610810747)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opPrintTotalAmountFiscalDocument([In] short OperatorCode, [In] [MarshalAs(UnmanagedType.BStr)] string Spare);

        /// <summary>
        /// Confirmed is marshalled as a VARIANT_BOOL.
        /// </summary>
        [DispId(1610810748)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opEndFiscalDocument([In] short OperatorCode, [In] bool Confirmed, [In] [MarshalAs(UnmanagedType.BStr)] string Spare);

        /// <summary>
        /// Has the same five types as opProgParFatt (short, short, short, bool, string), but in its
        /// own slot.
        /// </summary>
        [DispId(1610810749)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short SetInvoiceParameters([In] short InvoiceNumber, [In] short TotalNumberOfLines, [In] short TotalNumberOfHeaderLines, [In] bool PrintHeader, [In] [MarshalAs(UnmanagedType.BStr)] string TaxExemptionDescription);

        /// <summary>
        /// The five arguments match LastFiscalDocNumber, LastFiscalDocNumberOfLines,
        /// LastFiscalDocNumberOfHeaderLines, LastFiscalDocPrintHeader and
        /// LastFiscalDocDefaultPrintFiscalDoc. Two bools now close the list, so passing them in
        /// reverse order compiles silently.
        /// </summary>
        [DispId(1610810750)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short SetFiscalDocParameters([In] short FiscalDocumentNumber, [In] short TotalNumberOfLines, [In] short TotalNumberOfHeaderLines, [In] bool PrintHeader, [In] bool DefaultPrintInvoiceOrFiscalDoc);

        /// <summary>
        /// OperationAmount and VatAmount are CY, with the short VatIndex between them. A swap of
        /// the two amounts would not compile only because a short separates them.
        /// </summary>
        [DispId(1610810751)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short SetInvoiceManagement([In] short OperatorCode, [In] short InvoiceType, [In] short OperationType, [In] [MarshalAs(UnmanagedType.Currency)] decimal OperationAmount, [In] short VatIndex, [In] [MarshalAs(UnmanagedType.Currency)] decimal VatAmount, [In] [MarshalAs(UnmanagedType.BStr)] string Spare1, [In] [MarshalAs(UnmanagedType.BStr)] string Spare2);

        /// <summary>
        /// The twelve CY values from Amount1 to VatAmount6 form six amount/VAT pairs, and
        /// AdjustmentAmount makes thirteen decimals in a row. Any positional slip goes unnoticed by
        /// the compiler, so named arguments are the practical guard.
        /// </summary>
        [DispId(1610810752)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short FiscalDocumentRecord([In] short OperatorCode, [In] short InvoiceType, [In] [MarshalAs(UnmanagedType.Currency)] decimal Amount1, [In] [MarshalAs(UnmanagedType.Currency)] decimal VatAmount1, [In] [MarshalAs(UnmanagedType.Currency)] decimal GrosAmount2, [In] [MarshalAs(UnmanagedType.Currency)] decimal VatAmount2, [In] [MarshalAs(UnmanagedType.Currency)] decimal GrosAmount3, [In] [MarshalAs(UnmanagedType.Currency)] decimal VatAmount3, [In] [MarshalAs(UnmanagedType.Currency)] decimal GrosAmount4, [In] [MarshalAs(UnmanagedType.Currency)] decimal VatAmount4, [In] [MarshalAs(UnmanagedType.Currency)] decimal GrosAmount5, [In] [MarshalAs(UnmanagedType.Currency)] decimal VatAmount5, [In] [MarshalAs(UnmanagedType.Currency)] decimal GrosAmount6, [In] [MarshalAs(UnmanagedType.Currency)] decimal VatAmount6, [In] [MarshalAs(UnmanagedType.Currency)] decimal AdjustmentAmount, [In] short AdjustmentType, [In] [MarshalAs(UnmanagedType.BStr)] string Spare);

        /// <summary>
        /// The trailer line index is a short. GetInvoiceTrailerLine takes the same index, and
        /// LastTrailerLineNumber and LastTrailerLineDescription match these two arguments.
        /// </summary>
        [DispId(1610810753)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short SetInvoiceTrailerLine([In] short TrailerLineNumber, [In] [MarshalAs(UnmanagedType.BStr)] string TrailerLineDescription);

        [DispId(1610810754)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetInvoiceTrailerLine([In] short TrailerLineNumber);

        /// <summary>
        /// ResetCounter defaults to false, copied into callers at compile time.
        /// LastMaintenanceCounterType, LastMaintenanceCounterValue (an int) and
        /// LastMaintenanceCounterReset match the inputs and result.
        /// </summary>
        [DispId(1610810755)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short opReadMaintenanceCounter([In] enum_EPS_MAINTENANCE_COUNTER CounterType, [In] bool ResetCounter = false);

        [DispId(1610810756)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetInvoiceParameters();

        [DispId(1610810757)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetFiscalDocParameters();

        /// <summary>
        /// PrintInvoice and PrintFiscalDocument take the document number as an int, wider than the
        /// short numbers in SetInvoiceParameters and SetFiscalDocParameters.
        /// </summary>
        [DispId(1610810758)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintInvoice([In] short CodOpr, [In] int InvoiceNumber);

        [DispId(1610810759)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintFiscalDocument([In] short CodOpr, [In] int FiscalDocumentNumber);

        /// <summary>
        /// The English-named methods from here on have their own slots, even where a signature
        /// matches an earlier member, such as OpenDrawer and opApriCassetto. Switching a caller
        /// from one to the other therefore invokes a different native entry point.
        /// </summary>
        [DispId(1610810760)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short BeginFiscalReceipt([In] short OperatorCode);

        [DispId(1610810761)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short CloseFiscalReceipt([In] short OperatorCode);

        [DispId(1610810762)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecVoid([In] short OperatorCode);

        /// <summary>
        /// Quantity comes before Description here, as in opRepartoLight, while PrintRecRefund and
        /// PrintRecVoidItem put Description first. The float and string types differ, so a mix-up
        /// fails to compile.
        /// </summary>
        [DispId(1610810763)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecItem([In] short OperatorCode, [In] float Quantity, [In] [MarshalAs(UnmanagedType.BStr)] string Description, [In] [MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

        [DispId(1610810764)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecRefund([In] short OperatorCode, [In] [MarshalAs(UnmanagedType.BStr)] string Description, [In] float Quantity, [In] [MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

        [DispId(1610810765)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecVoidItem([In] short OperatorCode, [In] [MarshalAs(UnmanagedType.BStr)] string Description, [In] float Quantity, [In] [MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// TypeLibFunc FHidden only hides the method from type-library browsing. It stays callable
        /// with its own slot, separate from PrintRecAdjustment, which is declared later with the
        /// same parameter list.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(1610810766)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecAjustment([In] short OperatorCode, [In] [MarshalAs(UnmanagedType.BStr)] string Description, [In] [MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short TypeMinus, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// TypePayment is an enumPAYMENT_TYPE and Index a short, in the same relative order as
        /// opPaymentLight. The last argument is an enumEPS_ALIGNLIGHT instead of a short.
        /// </summary>
        [DispId(1610810767)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecTotal([In] short OperatorCode, [In] [MarshalAs(UnmanagedType.BStr)] string Description, [In] [MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] enumPAYMENT_TYPE TypePayment, [In] short Index, [In] enumEPS_ALIGNLIGHT TextAlignment);

        [DispId(1610810768)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecSubtotal([In] short OperatorCode, [In] enumTipoStampaVisSubTotale TypePrint, [In] [MarshalAs(UnmanagedType.BStr)] string SpareWord);

        [DispId(1610810769)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecText([In] short OperatorCode, [In] short RowType, [In] short RowIndex, [In] short RowFont, [In] [MarshalAs(UnmanagedType.BStr)] string RowText, [In] [MarshalAs(UnmanagedType.BStr)] string Extra = "");

        [DispId(1610810770)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetFiscalReceiptNumber([In] short OperatorCode);

        [DispId(1610810771)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short BeginNoFiscalReceipt([In] short OperatorCode);

        [DispId(1610810772)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecNormal([In] short OperatorCode, [In] short Font, [In] [MarshalAs(UnmanagedType.BStr)] string Text);

        /// <summary>
        /// Returns a VARIANT like opEndSNoFisc, so the result must be type-tested. An empty VARIANT
        /// arrives as null.
        /// </summary>
        [DispId(1610810773)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object EndNoFiscalReceipt([In] short OperatorCode);

        [DispId(1610810774)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintBarcode([In] short OperatorCode, [In] short Position, [In] short Width, [In] short Lenght, [In] short HRI, [In] short HRIF, [In] [MarshalAs(UnmanagedType.BStr)] string Extra1, [In] [MarshalAs(UnmanagedType.BStr)] string Extra2, [In] short BarcodeType, [In] [MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610810775)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrinterStatus([In] short OperatorCode);

        [DispId(1610810776)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrinterReset([In] short OperatorCode);

        /// <summary>
        /// Same shape and defaults as opMsgVisoreCortesia, with DisplayType and CursorPosition both
        /// defaulting to 0 at the call site.
        /// </summary>
        [DispId(1610810777)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short DisplayText([In] short OperatorCode, [In] [MarshalAs(UnmanagedType.BStr)] string Text, [In] short DisplayType = 0, [In] short CursorPosition = 0);

        [DispId(1610810778)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short EJStatus([In] short OperatorCode);

        /// <summary>
        /// Takes two enums, two three-short dates and FirstRead. The six date shorts are in day,
        /// month, year order and cannot be checked by type.
        /// </summary>
        [DispId(1610810779)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short Get_PrintEJData([In] short OperatorCode, [In] enumTipologiaRichiestaDGFE OperationType, [In] enumTipologiaScontrinoDGFE ReceiptType, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);

        [DispId(1610810780)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short EJFormat([In] short OperatorCode);

        [DispId(1610810781)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short OpenDrawer([In] short OperatorCode);

        [DispId(1610810782)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short DisableKeyboard([In] short OperatorCode);

        [DispId(1610810783)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short EnableKeyboard([In] short OperatorCode);

        /// <summary>
        /// Number is optional with a default of 0. GetHistoricData has the same shape in the next
        /// slot.
        /// </summary>
        [DispId(1610810784)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetDailyData([In] short Index, [In] short Number = 0);

        [DispId(1610810785)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetHistoricData([In] short Index, [In] short Number = 0);

        [DispId(1610810786)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short ReadGranTotal();

        [DispId(1610810787)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintZReport([In] short OperatorCode);

        [DispId(1610810788)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintZReport_FinancialData([In] short OperatorCode);

        /// <summary>
        /// N1 and N2 are shorts, as in opZFNumPro, so neither bound can exceed 32767.
        /// </summary>
        [DispId(1610810789)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintFMReportByNumber([In] short OperatorCode, [In] short N1, [In] short N2);

        [DispId(1610810790)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintFMReportByDate([In] short OperatorCode, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

        [DispId(1610810791)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintFMReportSummingByDate([In] short OperatorCode, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

        [DispId(1610810792)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintFMReportAll([In] short OperatorCode);

        [DispId(1610810793)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short SetHeaderLine([In] short RowIndex, [In] [MarshalAs(UnmanagedType.BStr)] string RowText);

        [DispId(1610810794)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetHeaderLine([In] short RowIndex);

        [DispId(1610810795)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short SetFiscalManufacturingSerialNumber([In] short OperatorCode, [In] [MarshalAs(UnmanagedType.BStr)] string SerialNumber, [In] [MarshalAs(UnmanagedType.BStr)] string PrinterModel);

        [DispId(1610810796)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetFiscalManufacturingSerialNumber([In] short OperatorCode);

        [DispId(1610810797)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short SetFiscalSerialNumber([In] short OperatorCode, [In] [MarshalAs(UnmanagedType.BStr)] string FiscalSerialNumber, [In] [MarshalAs(UnmanagedType.BStr)] string PrinterModel, [In] [MarshalAs(UnmanagedType.BStr)] string AreaID, [In] [MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1610810798)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetFiscalSerialNumber([In] short OperatorCode);

        [DispId(1610810799)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short Get_PrintReport([In] short OperatorCode, [In] enum_EPS_REPORT OperationType, [In] short ReportType, [In] short DataIndex, [In] [MarshalAs(UnmanagedType.BStr)] string Spare, [In] bool FirstRead);

        /// <summary>
        /// Carries both a date range and a ZRep range, plus AccessDataMode. All thirteen are shorts
        /// except the enum and the final bool, so named arguments are the only guard against
        /// misplacement.
        /// </summary>
        [DispId(1610810800)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short Get_PrintFMReport([In] short OperatorCode, [In] enum_EPS_FM_REPORT OperationType, [In] short ReportAmountType, [In] short AccessDataMode, [In] short DDStart, [In] short MMStart, [In] short YYYYStart, [In] short DDEnd, [In] short MMEnd, [In] short YYYYEnd, [In] short ZRepStart, [In] short ZRepEnd, [In] bool FirstRead);

        /// <summary>
        /// This has twenty-one arguments: two date triples, three numeric ranges, two
        /// hour-minute-second triples and FirstRead. Nineteen are consecutive shorts, so a single
        /// shifted argument moves every later value into the wrong field without any compile error.
        /// </summary>
        [DispId(1610810801)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short Get_PrintEJReport([In] short OperatorCode, [In] enum_EPS_DGFE_REPORT OperationType, [In] short DocumentType, [In] short AccessDataMode, [In] short DDStart, [In] short MMStart, [In] short YYYYStart, [In] short DDEnd, [In] short MMEnd, [In] short YYYYEnd, [In] short ZRepStart, [In] short ZRepEnd, [In] short TicketStart, [In] short TicketEnd, [In] short TimeHHStart, [In] short TimeMMStart, [In] short TimeSSStart, [In] short TimeHHEnd, [In] short TimeMMEnd, [In] short TimeSSEnd, [In] bool FirstRead);

        /// <summary>
        /// SetDate has no seconds argument, although LastSec exists among the read-only properties.
        /// GetDate takes no arguments at all.
        /// </summary>
        [DispId(1610810802)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short SetDate([In] short dd, [In] short MM, [In] short YYYY, [In] short HHour, [In] short MMinute);

        [DispId(1610810803)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetDate();

        /// <summary>
        /// Has the same eleven types in the same order as opProgReparto, with English names.
        /// </summary>
        [DispId(1610810804)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short SetDepartment([In] short DepartmentCode, [In] [MarshalAs(UnmanagedType.BStr)] string Description, [In] [MarshalAs(UnmanagedType.Currency)] decimal Price1, [In] [MarshalAs(UnmanagedType.Currency)] decimal Price2, [In] [MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short SingleItem, [In] short VatCode, [In] [MarshalAs(UnmanagedType.Currency)] decimal PriceLimit, [In] short PrintoutGroup, [In] short GoodsTypologyCollection, [In] [MarshalAs(UnmanagedType.BStr)] string MeasureUnit);

        [DispId(1610810805)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetDepartment([In] short DepartmentCode);

        /// <summary>
        /// Has the same seven types in the same order as opProgPLUTable.
        /// </summary>
        [DispId(1610810806)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short SetPLU([In] short PLUCode, [In] [MarshalAs(UnmanagedType.BStr)] string Description, [In] [MarshalAs(UnmanagedType.Currency)] decimal Price1, [In] [MarshalAs(UnmanagedType.Currency)] decimal Price2, [In] [MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short Department, [In] [MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610810807)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetPLU([In] short PLUCode);

        /// <summary>
        /// VatValue is a float, like opProgTassa's Aliquota, so the same precision limits apply.
        /// </summary>
        [DispId(1610810808)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short SetVatTable([In] short VatCode, [In] float VatValue);

        [DispId(1610810809)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetVatTable([In] short VatCode);

        /// <summary>
        /// SetFlags/GetFlags and SetConfigurazion/GetConfigurazion follow the index-and-value shape
        /// of opProgFlag and opProgConf.
        /// </summary>
        [DispId(1610810810)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short SetFlags([In] short FlagIdx, [In] short FlagValue);

        [DispId(1610810811)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetFlags([In] short FlagIdx);

        [DispId(1610810812)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short SetConfigurazion([In] short ConfIdx, [In] short ConfValue);

        [DispId(1610810813)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetConfigurazion([In] short ConfIdx);

        /// <summary>
        /// SetHeaderFont takes a row index and a font, both shorts, and GetHeaderFont takes only
        /// the index.
        /// </summary>
        [DispId(1610810814)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short SetHeaderFont([In] short HeaderRowIndex, [In] short HeaderRowFont);

        [DispId(1610810815)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetHeaderFont([In] short HeaderRowIndex);

        /// <summary>
        /// The alignment here is an enum_EPS_DISPLAY_ALIGNMENT, not the enumEPS_ALIGNLIGHT used by
        /// PrintRecItem and its siblings, so passing a value from one enum needs an explicit cast.
        /// </summary>
        [DispId(1610810816)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecAdjustmentVoid([In] short OperatorCode, [In] [MarshalAs(UnmanagedType.BStr)] string Description, [In] [MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short AdjustmentVoidType, [In] short DepartmentCode, [In] enum_EPS_DISPLAY_ALIGNMENT Alignment);

        /// <summary>
        /// Mirrors PrintRecTotal's order of description, CY amount, payment enum and index, but
        /// ends with the display-alignment enum instead of enumEPS_ALIGNLIGHT.
        /// </summary>
        [DispId(1610810817)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecTotalVoid([In] short OperatorCode, [In] [MarshalAs(UnmanagedType.BStr)] string Description, [In] [MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] enumPAYMENT_TYPE PaymentType, [In] short PaymentIndex, [In] enum_EPS_DISPLAY_ALIGNMENT Alignment);

        /// <summary>
        /// A bool read from a VARIANT_BOOL, matching opReadMaintenanceCounter's ResetCounter.
        /// </summary>
        [DispId(1745028365)]
        bool LastMaintenanceCounterReset
        {
            [DispId(1745028365)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028364)]
        enum_EPS_MAINTENANCE_COUNTER LastMaintenanceCounterType
        {
            [DispId(1745028364)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028363)]
        int LastMaintenanceCounterValue
        {
            [DispId(1745028363)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028362)]
        enum_EPS_MEMORY_DUMP LastMemoryDumpType
        {
            [DispId(1745028362)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028361)]
        string LastMemoryDumpHexInitAddressToRead
        {
            [DispId(1745028361)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745028360)]
        short LastMemoryDumpBytesToRead
        {
            [DispId(1745028360)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// LastMemoryDump is a string, not a byte array, so any binary data reaches managed code
        /// only in whatever text form the component produces.
        /// </summary>
        [DispId(1745028359)]
        string LastMemoryDump
        {
            [DispId(1745028359)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745028358)]
        short LastFiscalDocNumber
        {
            [DispId(1745028358)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028357)]
        short LastFiscalDocNumberOfLines
        {
            [DispId(1745028357)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028356)]
        short LastFiscalDocNumberOfHeaderLines
        {
            [DispId(1745028356)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028355)]
        bool LastFiscalDocPrintHeader
        {
            [DispId(1745028355)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028354)]
        bool LastFiscalDocDefaultPrintFiscalDoc
        {
            [DispId(1745028354)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028353)]
        short LastTrailerLineNumber
        {
            [DispId(1745028353)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028352)]
        string LastTrailerLineDescription
        {
            [DispId(1745028352)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastFSN, LastAPPROVAL and LastAREAID are BSTR getters.
        /// </summary>
        [DispId(1745028351)]
        string LastFSN
        {
            [DispId(1745028351)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745028350)]
        string LastAPPROVAL
        {
            [DispId(1745028350)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745028349)]
        string LastAREAID
        {
            [DispId(1745028349)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// LastSec, LastZReportNumber, LastTicketNumber, LastDocType, LastRowFont,
        /// LastOperationType and LastEJRowNumber are all shorts, so none can hold values above
        /// 32767.
        /// </summary>
        [DispId(1745028348)]
        short LastSec
        {
            [DispId(1745028348)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028347)]
        short LastZReportNumber
        {
            [DispId(1745028347)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028346)]
        short LastTicketNumber
        {
            [DispId(1745028346)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028345)]
        short LastDocType
        {
            [DispId(1745028345)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028344)]
        short LastRowFont
        {
            [DispId(1745028344)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028343)]
        short LastOperationType
        {
            [DispId(1745028343)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028342)]
        short LastEJRowNumber
        {
            [DispId(1745028342)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Marshalled from an OLE DATE, like LastDate.
        /// </summary>
        [DispId(1745028341)]
        DateTime LastTimeStamp
        {
            [DispId(1745028341)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// LastFMData and LastReportData are BSTR getters.
        /// </summary>
        [DispId(1745028340)]
        string LastFMData
        {
            [DispId(1745028340)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1745028339)]
        string LastReportData
        {
            [DispId(1745028339)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// OEMStringConversion is a read-write bool with separate get and set slots.
        /// </summary>
        [DispId(1745028546)]
        bool OEMStringConversion
        {
            [DispId(1745028546)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(1745028546)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }

        /// <summary>
        /// Has the same parameter list as the hidden PrintRecAjustment but sits in a later slot, so
        /// the two are distinct entry points and neither can be reordered.
        /// </summary>
        [DispId(1610810929)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecAdjustment([In] short OperatorCode, [In] [MarshalAs(UnmanagedType.BStr)] string Description, [In] [MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short TypeMinus, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

        [DispId(1610810930)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short GetForeignCurrency([In] short CurrencyCode);

        /// <summary>
        /// CurrencyChangeRate is a double, like opProgValuta's ValoreValuta.
        /// LastForeignCurrencyCode, LastForeignCurrencyDescription and
        /// LastForeignCurrencyChangeRate match the first three arguments, and Spare has no
        /// counterpart.
        /// </summary>
        [DispId(1610810931)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        short SetForeignCurrency([In] short CurrencyCode, [In] [MarshalAs(UnmanagedType.BStr)] string CurrencyDescription, [In] double CurrencyChangeRate, [In] [MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1745028549)]
        short LastForeignCurrencyCode
        {
            [DispId(1745028549)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(1745028548)]
        string LastForeignCurrencyDescription
        {
            [DispId(1745028548)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Returns a double, so a rate written through SetForeignCurrency is not narrowed on the
        /// way back.
        /// </summary>
        [DispId(1745028547)]
        double LastForeignCurrencyChangeRate
        {
            [DispId(1745028547)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
    }
}
