/*
 * Binds managed code to a COM automation object that runs a receipt printer with fiscal functions:
 * sales lines, payments, reports and device programming. Nothing here has a managed body. The
 * runtime's COM interop turns each call into a call on the component, so member order, dispatch
 * ids and marshaling attributes must match the component's type library. Most commands take an
 * operator code and return a short status. Read commands return only that status, so the records
 * they fetch can reach the caller only through the get-only Last properties. PortOpen and
 * SocketOpen take no arguments, so the port or host they reach is set beforehand through
 * properties such as COMPort, Settings, RemotePrinterIPAddress and RemotePrinterTCPPortNumber.
 */
namespace MelreRa
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid makes the interface an interface identity the runtime asks for with
    /// QueryInterface when a COM object is cast to it. A cast fails with InvalidCastException if
    /// the object does not expose it. TypeLibType 0x10 is the TypeLibTypeFlags.FHidden flag. With
    /// no InterfaceType attribute the interface is treated as dual, so early-bound calls go through
    /// vtable slots in declaration order, property accessors included. Inserting, removing or
    /// reordering a member shifts every later slot and sends calls to the wrong function. New
    /// members belong only at the end, each with the component's dispatch id.
    /// </summary>
    [Guid("CAB46B2F-3335-4C3E-A2DF-1A1C892F91A3"), TypeLibType((short) 0x10), ComImport]
    public interface EpsonFPControl___v11
    {
        /// <summary>
        /// Turns a level and a code into text; it is the only method here that returns a string.
        /// ErrorCode is an int while every status in the interface is a short, so a returned status
        /// passes in without a cast because short widens to int implicitly. The signature does not
        /// tie the pair to any particular call, so the caller supplies both values. The BSTR result
        /// is copied into a managed string, and the runtime frees the native copy.
        /// </summary>
        [DispId(1610809462), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetLastErrorDescription([In] short ErrorLevel, [In] int ErrorCode);
        /// <summary>
        /// One of the many commands whose only input is the operator code. For these the returned
        /// short is the only direct outcome of the call. A caller that discards it can learn what
        /// happened only from the Last properties, such as LastOP and LastOPCode, whose meaning is
        /// not fixed by the signatures.
        /// </summary>
        [DispId(1610809463), MethodImpl(MethodImplOptions.InternalCall)]
        short opApriCassetto([In] short CodOpr);
        /// <summary>
        /// TipoCarta crosses as the numeric value of the enum member. The component receives
        /// whatever integer the enum declares, so that enum's values must line up with the
        /// component's own enumeration, or the command gets a different paper selection than the
        /// name suggests.
        /// </summary>
        [DispId(1610809464), MethodImpl(MethodImplOptions.InternalCall)]
        short opAlzoCarta([In] short CodOpr, [In] enumEPS_PAPER TipoCarta);
        /// <summary>
        /// MarshalAs Currency sends the decimal as an OLE CURRENCY, a 64-bit integer scaled by
        /// 10,000. For example, 12.5 travels as 125000. Only four decimal places fit, so 1.23456
        /// cannot pass unchanged. Values beyond about plus or minus 922 trillion cannot be
        /// represented at all, and conversion fails before the component is reached.
        /// </summary>
        [DispId(1610809465), MethodImpl(MethodImplOptions.InternalCall)]
        short opAssegno([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);
        [DispId(1610809466), MethodImpl(MethodImplOptions.InternalCall)]
        short opAttivazioneEuro([In] short CodOpr);
        [DispId(1610809467), MethodImpl(MethodImplOptions.InternalCall)]
        short opBloccoTastiera([In] short CodOpr);
        /// <summary>
        /// The default Importo of 0 is written into each caller's compiled code, not resolved at
        /// run time. opContante(1) therefore sends an amount of 0 exactly as opContante(1, 0) does.
        /// Changing the default here affects a calling assembly only after it is recompiled.
        /// </summary>
        [DispId(1610809468), MethodImpl(MethodImplOptions.InternalCall)]
        short opContante([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo = 0);
        /// <summary>
        /// NValuta selects a currency slot by number, the same parameter name used by opProgValuta
        /// and opReadValuta. ImportoValuta defaults to 0 at the call site, and the amount travels
        /// as four-decimal CURRENCY like the other money arguments.
        /// </summary>
        [DispId(1610809469), MethodImpl(MethodImplOptions.InternalCall)]
        short opContanteVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0);
        [DispId(1610809470), MethodImpl(MethodImplOptions.InternalCall)]
        short opCorr([In] short CodOpr);
        [DispId(1610809471), MethodImpl(MethodImplOptions.InternalCall)]
        short opCredCC([In] short CodOpr, [In] short NCartaCC);
        [DispId(1610809472), MethodImpl(MethodImplOptions.InternalCall)]
        short opDatiSNoFisc([In] short CodOpr, [In] short Font, [In, MarshalAs(UnmanagedType.BStr)] string DescRiga);
        [DispId(1610809473), MethodImpl(MethodImplOptions.InternalCall)]
        short opDescAgg([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string Descr);
        /// <summary>
        /// Unlike its neighbours, this returns a VARIANT (MarshalAs Struct), surfaced as object.
        /// The runtime boxes whatever type the component places in it. Casting the result straight
        /// to short throws InvalidCastException unless the boxed value really is an Int16, so
        /// callers must check the runtime type, or use Convert, before unboxing.
        /// </summary>
        [DispId(1610809474), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object opEndSNoFisc([In] short CodOpr);
        [DispId(1610809475), MethodImpl(MethodImplOptions.InternalCall)]
        short opIniSNoFisc([In] short CodOpr);
        /// <summary>
        /// NumVisore and Cursore default to 0 at the call site, so a caller can pass just the
        /// operator code and the text. DisplayText repeats this exact shape, defaults included.
        /// </summary>
        [DispId(1610809476), MethodImpl(MethodImplOptions.InternalCall)]
        short opMsgVisoreCortesia([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string Descr, [In] short NumVisore = 0, [In] short Cursore = 0);
        /// <summary>
        /// Writes one numbered configuration value; opReadConf takes the same number back. Both are
        /// plain shorts, limited to -32768..32767. A value such as 40000 only fits through an
        /// unchecked cast, which turns it into -25536.
        /// </summary>
        [DispId(1610809477), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgConf([In] short NumConf, [In] short Conf);
        [DispId(1610809478), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgCredCC([In] short NCartaCC, [In, MarshalAs(UnmanagedType.BStr)] string DescCartaCC);
        /// <summary>
        /// Date and time go in as five separate shorts with no seconds and no validation visible
        /// here, so an impossible day or month reaches the component unchanged. SetDate has the
        /// same shape. LastGG, LastMM, LastAA, LastHH and LastMin are shorts matching these fields.
        /// </summary>
        [DispId(1610809479), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgDataOra([In] short Giorno, [In] short Mese, [In] short Anno, [In] short Ore, [In] short Minuti);
        [DispId(1610809480), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgFlag([In] short NumFlag, [In] short Flag);
        /// <summary>
        /// PerOpr is a single-precision float, unlike money, which travels as CURRENCY. A value
        /// like 0.3 is stored as about 0.30000001, so any later comparison against LastPerOpr
        /// should allow for that tolerance.
        /// </summary>
        [DispId(1610809481), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgOpr([In] short NumeroOperatore, [In, MarshalAs(UnmanagedType.BStr)] string DescOpr, [In] short CodOprSegr, [In] float PerOpr);
        /// <summary>
        /// Eleven positional parameters: three CURRENCY prices, a CURRENCY limit, several short
        /// codes and two BSTR texts. Adjacent Prezzo arguments share a type, so swapping two of
        /// them compiles silently; named arguments guard against this. SetDepartment takes the same
        /// sequence under English names. The matching Last properties, LastNReparto through
        /// LastUMFattura, use the same types.
        /// </summary>
        [DispId(1610809482), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgReparto([In] short NReparto, [In, MarshalAs(UnmanagedType.BStr)] string DescReparto, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo1, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo2, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo3, [In] short Item, [In] short NTassaRep, [In, MarshalAs(UnmanagedType.Currency)] decimal Limite, [In] short GruppoStampa, [In] short SuperGruppoMerceologico, [In, MarshalAs(UnmanagedType.BStr)] string UMFattura);
        [DispId(1610809483), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgRigaInt([In] short NRigaInt, [In, MarshalAs(UnmanagedType.BStr)] string DescInt);
        /// <summary>
        /// The rate is a float. Values with few binary digits, such as 4.5 or 22, are exact, while
        /// 0.3 becomes about 0.30000001. LastAliquota returns a float, so a value written here and
        /// read back can be compared reliably only within float precision.
        /// </summary>
        [DispId(1610809484), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgTassa([In] short NTassa, [In] float Aliquota);
        [DispId(1610809485), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgTicket([In] short NTipoTicket, [In, MarshalAs(UnmanagedType.BStr)] string DescTicket, [In, MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);
        /// <summary>
        /// The exchange value is a double, not CURRENCY, so it is not cut to four decimal places
        /// the way money amounts are. LastValoreValuta and SetForeignCurrency's CurrencyChangeRate
        /// are doubles as well, keeping write and read-back at the same precision.
        /// </summary>
        [DispId(1610809486), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgValuta([In] short NValuta, [In, MarshalAs(UnmanagedType.BStr)] string DescValuta, [In] double ValoreValuta);
        [DispId(1610809487), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgTipoRigaInt([In] short NumRiga, [In] short TipoStampa);
        /// <summary>
        /// From here to opReadTipoRigaInt, each read takes only the slot number and returns a
        /// short. No parameter is marked Out and there is no ref, so the record cannot come back
        /// through this call's signature; the get-only Last properties are the only members shaped
        /// to carry it. A caller therefore reads them after this call, before another command can
        /// replace their contents.
        /// </summary>
        [DispId(1610809488), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadConf([In] short NumConf);
        [DispId(1610809489), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadCredCC([In] short NCartaCC);
        [DispId(1610809490), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadDataOra();
        [DispId(1610809491), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadFlag([In] short NumFlag);
        [DispId(1610809492), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadMatrFisc([In] short CodOpr);
        [DispId(1610809493), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadOpr([In] short NumeroOperatore);
        [DispId(1610809494), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadReparto([In] short NReparto);
        [DispId(1610809495), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTassa([In] short NTassa);
        [DispId(1610809496), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTicket([In] short NTipoTicket);
        [DispId(1610809497), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadValuta([In] short NValuta);
        [DispId(1610809498), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTipoRigaInt([In] short NumRiga);
        /// <summary>
        /// TipoPrezzo defaults to 1, and CodProd to a run of '0' characters. Both values are
        /// inserted by the compiler at each call site, so the component sees them as if the caller
        /// had typed them. The same two defaults recur on every opReparto variant that follows, so
        /// a caller omitting them gets the same values across the family.
        /// </summary>
        [DispId(1610809499), MethodImpl(MethodImplOptions.InternalCall)]
        short opReparto([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// The percentage is a float and the method carries no amount or department number, unlike
        /// opReparto. Whatever it applies to is decided by the component, not by anything in the
        /// call.
        /// </summary>
        [DispId(1610809500), MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoPercPlus([In] short CodOpr, [In] float PercReparto);
        [DispId(1610809501), MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoPercMinus([In] short CodOpr, [In] float PercReparto);
        /// <summary>
        /// Qta is a short, so whole quantities run from -32768 to 32767. Fractional amounts need
        /// opRepartoQDec, whose float QtaDec holds 2.5 exactly but stores 0.3 as about 0.30000001.
        /// </summary>
        [DispId(1610809502), MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoQInt([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// QtaDec is a float carrying about seven significant digits. A quantity such as 1234.567
        /// is near that limit, and larger values with decimals lose their last digits before they
        /// reach the component.
        /// </summary>
        [DispId(1610809503), MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoQDec([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// Same parameters and defaults as opReparto. Only the method, and so the dispatch id and
        /// vtable slot, distinguishes this operation from a sale, so nothing in the types prevents
        /// calling the wrong one.
        /// </summary>
        [DispId(1610809504), MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoStorno([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        [DispId(1610809505), MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoStornoQDec([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        [DispId(1610809506), MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoStornoQInt([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        [DispId(1610809507), MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoReso([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        [DispId(1610809508), MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoResoQInt([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// Alone in the opReparto family, Rep is passed by reference ([In, Out] ref short). The
        /// caller must supply a variable, not a literal. After the call that variable holds
        /// whatever the component left in it, so code that reuses the department number afterwards
        /// should not assume it is unchanged.
        /// </summary>
        [DispId(1610809509), MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoResoQDec([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In, Out] ref short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        [DispId(1610809510), MethodImpl(MethodImplOptions.InternalCall)]
        short opRiavvioStampaDaFineCarta([In] short CodOpr);
        /// <summary>
        /// NRiga selects which extra line DescRiga fills; opPromoAgg repeats the same
        /// number-then-text shape under NRigaPromo.
        /// </summary>
        [DispId(1610809511), MethodImpl(MethodImplOptions.InternalCall)]
        short opRigheAgg([In] short CodOpr, [In] short NRiga, [In, MarshalAs(UnmanagedType.BStr)] string DescRiga);
        [DispId(1610809512), MethodImpl(MethodImplOptions.InternalCall)]
        short opRistampaScontr([In] short CodOpr);
        [DispId(1610809513), MethodImpl(MethodImplOptions.InternalCall)]
        short opSBloccoTastiera([In] short CodOpr);
        [DispId(1610809514), MethodImpl(MethodImplOptions.InternalCall)]
        short opSubTot([In] short CodOpr);
        /// <summary>
        /// The discount amount travels as four-decimal CURRENCY. Whether it must be positive is not
        /// enforced by the signature, so the sign a caller passes reaches the component as given.
        /// </summary>
        [DispId(1610809515), MethodImpl(MethodImplOptions.InternalCall)]
        short opSubTotAbbuono([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);
        [DispId(1610809516), MethodImpl(MethodImplOptions.InternalCall)]
        short opSubTotPercPlus([In] short CodOpr, [In] float Perc);
        [DispId(1610809517), MethodImpl(MethodImplOptions.InternalCall)]
        short opSubTotPercMinus([In] short CodOpr, [In] float Perc);
        /// <summary>
        /// NTipoTicket is the slot set by opProgTicket and read by opReadTicket. ValoreTicket is
        /// supplied again here as CURRENCY, so the amount sent need not equal the one programmed
        /// for that slot.
        /// </summary>
        [DispId(1610809518), MethodImpl(MethodImplOptions.InternalCall)]
        short opTicket([In] short CodOpr, [In] short NTipoTicket, [In, MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);
        [DispId(1610809519), MethodImpl(MethodImplOptions.InternalCall)]
        short opVoidTot([In] short CodOpr);
        /// <summary>
        /// The X totals come in pairs, Gior and Per. Within each pair the two methods have
        /// identical parameters, an operator code and sometimes an operator or department number,
        /// so the compiler cannot tell them apart and the choice rests on the method name alone.
        /// </summary>
        [DispId(1610809520), MethodImpl(MethodImplOptions.InternalCall)]
        short opXTotFinGior([In] short CodOpr);
        [DispId(1610809521), MethodImpl(MethodImplOptions.InternalCall)]
        short opXTotFinPer([In] short CodOpr);
        [DispId(1610809522), MethodImpl(MethodImplOptions.InternalCall)]
        short opXTotOprGior([In] short CodOpr, [In] short NumeroOperatore);
        [DispId(1610809523), MethodImpl(MethodImplOptions.InternalCall)]
        short opXTotOprPer([In] short CodOpr, [In] short NumeroOperatore);
        [DispId(1610809524), MethodImpl(MethodImplOptions.InternalCall)]
        short opXTotOreGior([In] short CodOpr);
        [DispId(1610809525), MethodImpl(MethodImplOptions.InternalCall)]
        short opXTotOrePer([In] short CodOpr);
        [DispId(1610809526), MethodImpl(MethodImplOptions.InternalCall)]
        short opXTotRepGior([In] short CodOpr, [In] short NumeroReparto);
        [DispId(1610809527), MethodImpl(MethodImplOptions.InternalCall)]
        short opXTotRepPer([In] short CodOpr, [In] short NumeroReparto);
        /// <summary>
        /// Z commands start here. The types are the same as for the X family, a short operator code
        /// plus optional number, so exchanging an X call for a Z call compiles without complaint.
        /// Only the dispatch target changes.
        /// </summary>
        [DispId(1610809528), MethodImpl(MethodImplOptions.InternalCall)]
        short opZChiusuraFisc([In] short CodOpr);
        [DispId(1610809529), MethodImpl(MethodImplOptions.InternalCall)]
        short opZTotFinGior([In] short CodOpr);
        [DispId(1610809530), MethodImpl(MethodImplOptions.InternalCall)]
        short opZTotOreGior([In] short CodOpr);
        [DispId(1610809531), MethodImpl(MethodImplOptions.InternalCall)]
        short opZTotOprGior([In] short CodOpr, [In] short NumeroOperatore);
        [DispId(1610809532), MethodImpl(MethodImplOptions.InternalCall)]
        short opZTotFinPer([In] short CodOpr);
        [DispId(1610809533), MethodImpl(MethodImplOptions.InternalCall)]
        short opZTotOrePer([In] short CodOpr);
        [DispId(1610809534), MethodImpl(MethodImplOptions.InternalCall)]
        short opZTotOprPer([In] short CodOpr, [In] short NumeroOperatore);
        [DispId(1610809535), MethodImpl(MethodImplOptions.InternalCall)]
        short opZFiscMem([In] short CodOpr);
        /// <summary>
        /// Takes no arguments and returns nothing. Which port opens depends entirely on state
        /// already set on the object, such as COMPort and Settings. Failure can only surface as an
        /// exception from the interop layer or through later status, since there is no return
        /// value.
        /// </summary>
        [DispId(1610809536), MethodImpl(MethodImplOptions.InternalCall)]
        void PortOpen();
        [DispId(1610809537), MethodImpl(MethodImplOptions.InternalCall)]
        void PortClose();
        /// <summary>
        /// The result is a bool, which the runtime marshals from a COM VARIANT_BOOL by default; any
        /// nonzero value reads as true.
        /// </summary>
        [DispId(1610809538), MethodImpl(MethodImplOptions.InternalCall)]
        bool PortIsOpen();

        /// <summary>
        /// Read-write BSTR. Assigning replaces the component's copy, and reading returns a fresh
        /// managed string, so modifying the returned string does not change the setting.
        /// </summary>
        [DispId(1745027139)]
        string Settings { [DispId(1745027139), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(1745027139), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// The port number is a short, covering -32768..32767. Nothing here constrains it further,
        /// so an unusable number is rejected, if at all, by the component.
        /// </summary>
        [DispId(1745027138)]
        short COMPort { [DispId(1745027138), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1745027138), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// An enum-typed read-write property; it crosses as the enum's numeric value, the same way
        /// enum parameters do.
        /// </summary>
        [DispId(1745027137)]
        enumEPS_EUROSETTINGS EuroSettings { [DispId(1745027137), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1745027137), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Get-only status values with no setter: the component writes them and managed code can
        /// only read them. LastEERR, LastOP and LastOPCode are all shorts, the same width as the
        /// status returned by the commands.
        /// </summary>
        [DispId(1745027136)]
        short LastEERR { [DispId(1745027136), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027135)]
        short LastOP { [DispId(1745027135), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027134)]
        short LastOPCode { [DispId(1745027134), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027133)]
        string LastCodProd { [DispId(1745027133), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// LastQta is a float, unlike the short Qta of the integer-quantity methods, so a whole
        /// quantity read back here carries float precision, not an exact integer.
        /// </summary>
        [DispId(1745027132)]
        float LastQta { [DispId(1745027132), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027131)]
        short LastTipoPre { [DispId(1745027131), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Money read-backs are declared with return MarshalAs Currency, so a CURRENCY integer of
        /// 125000 arrives as the decimal 12.5, always with at most four decimal places.
        /// </summary>
        [DispId(1745027130)]
        decimal LastPre { [DispId(1745027130), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027129)]
        decimal LastImp { [DispId(1745027129), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027128)]
        decimal LastImportoValuta { [DispId(1745027128), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027127)]
        short LastRep { [DispId(1745027127), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027126)]
        decimal LastSubT { [DispId(1745027126), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027125)]
        float LastPerc { [DispId(1745027125), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027124)]
        decimal LastTotFisc { [DispId(1745027124), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027123)]
        decimal LastTotNFisc { [DispId(1745027123), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027122)]
        short LastGG { [DispId(1745027122), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027121)]
        short LastMM { [DispId(1745027121), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027120)]
        decimal LastNettoPrecedente { [DispId(1745027120), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027119)]
        short LastAA { [DispId(1745027119), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027118)]
        short LastHH { [DispId(1745027118), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027117)]
        short LastMin { [DispId(1745027117), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// DateTime over COM maps from the automation DATE type, a double whose fractional part is
        /// the time of day. A value read back here can carry a time component even when only a day
        /// was meant.
        /// </summary>
        [DispId(1745027116)]
        DateTime LastDate { [DispId(1745027116), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Receipt counters are ints (LastNumSF, LastNumSNF), while many counters elsewhere are
        /// shorts. A count above 32767 fits here but would wrap if copied into a short variable
        /// without a checked cast.
        /// </summary>
        [DispId(1745027115)]
        int LastNumSF { [DispId(1745027115), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027114)]
        int LastNumSNF { [DispId(1745027114), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027113)]
        decimal LastRim { [DispId(1745027113), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027112)]
        decimal LastRest { [DispId(1745027112), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027111)]
        short LastCC { [DispId(1745027111), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027110)]
        short LastNumTick { [DispId(1745027110), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027109)]
        short LastNValuta { [DispId(1745027109), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027108)]
        decimal LastSubTotFisc { [DispId(1745027108), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027107)]
        decimal LastSubTotNFisc { [DispId(1745027107), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027106)]
        short LastNReparto { [DispId(1745027106), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027105)]
        string LastDescReparto { [DispId(1745027105), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027104)]
        decimal LastPrezzo1 { [DispId(1745027104), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027103)]
        decimal LastPrezzo2 { [DispId(1745027103), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027102)]
        decimal LastPrezzo3 { [DispId(1745027102), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027101)]
        short LastItem { [DispId(1745027101), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027100)]
        short LastNTassaRep { [DispId(1745027100), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027099)]
        decimal LastLimite { [DispId(1745027099), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027098)]
        short LastGruppoStampa { [DispId(1745027098), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027097)]
        short LastSuperGruppoMerceologico { [DispId(1745027097), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027096)]
        string LastUMFattura { [DispId(1745027096), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027095)]
        short LastNTassa { [DispId(1745027095), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027094)]
        float LastAliquota { [DispId(1745027094), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027093)]
        float LastPercReparto { [DispId(1745027093), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027092)]
        short LastNCartaCC { [DispId(1745027092), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027091)]
        string LastDescCartaCC { [DispId(1745027091), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027090)]
        short LastNTipoTicket { [DispId(1745027090), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027089)]
        string LastDescTicket { [DispId(1745027089), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027088)]
        decimal LastValoreTicket { [DispId(1745027088), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027087)]
        string LastDescValuta { [DispId(1745027087), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// A double, matching opProgValuta's ValoreValuta, so the exchange value keeps its full
        /// precision, not CURRENCY's four decimal places.
        /// </summary>
        [DispId(1745027086)]
        double LastValoreValuta { [DispId(1745027086), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027085)]
        short LastNumeroOperatore { [DispId(1745027085), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027084)]
        string LastDescOpr { [DispId(1745027084), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027083)]
        short LastCodOprSegr { [DispId(1745027083), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027082)]
        float LastPerOpr { [DispId(1745027082), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027081)]
        short LastNumFlag { [DispId(1745027081), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027080)]
        short LastFlag { [DispId(1745027080), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027079)]
        short LastNumConf { [DispId(1745027079), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027078)]
        short LastConf { [DispId(1745027078), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027077)]
        short LastNumRiga { [DispId(1745027077), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027076)]
        short LastTipoStampa { [DispId(1745027076), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// LastMatrFisc is an int, while LastMatrFiscExtended is a string. Code that needs the
        /// complete identifier should not rely on the int form alone to hold it.
        /// </summary>
        [DispId(1745027075)]
        int LastMatrFisc { [DispId(1745027075), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Major, Minor and Revision are three get-only shorts. Comparing versions needs all three,
        /// in that order; comparing Minor alone gives the wrong answer when Major differs.
        /// </summary>
        [DispId(1745027074)]
        short Major { [DispId(1745027074), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027073)]
        short Minor { [DispId(1745027073), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027072)]
        short Revision { [DispId(1745027072), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Cash in and cash out take an operator code and a CURRENCY amount each, with no
        /// department or description, so the amount alone decides what is recorded.
        /// </summary>
        [DispId(1610809595), MethodImpl(MethodImplOptions.InternalCall)]
        short opContanteEntrate([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);
        [DispId(1610809596), MethodImpl(MethodImplOptions.InternalCall)]
        short opContanteUscite([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);
        /// <summary>
        /// NContante selects a slot whose description is set through opProgContanteConDesc and
        /// whose default amount is set through opProgContanteConDescPredefinito. All three take the
        /// same short number.
        /// </summary>
        [DispId(1610809597), MethodImpl(MethodImplOptions.InternalCall)]
        short opContanteConDesc([In] short CodOpr, [In] short NContante, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoContante);
        [DispId(1610809598), MethodImpl(MethodImplOptions.InternalCall)]
        short opMsgPromo([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescrMsg);
        [DispId(1610809599), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgContanteConDesc([In] short NContante, [In, MarshalAs(UnmanagedType.BStr)] string DescContante);
        [DispId(1610809600), MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoAbbuono([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAbbuono);

        [DispId(1745027267)]
        short LastNContanteDesc { [DispId(1745027267), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Only an operator code goes in. Any receipt number that results can reach the caller only
        /// through properties such as LastNumSF or LastNS, not from this call.
        /// </summary>
        [DispId(1610809681), MethodImpl(MethodImplOptions.InternalCall)]
        short opScontrino([In] short CodOpr);
        [DispId(1610809682), MethodImpl(MethodImplOptions.InternalCall)]
        short opContanteRecCredito([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);
        [DispId(1610809683), MethodImpl(MethodImplOptions.InternalCall)]
        short opAssegnoRecCredito([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);
        [DispId(1610809684), MethodImpl(MethodImplOptions.InternalCall)]
        short opAssegnoEntrate([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);
        [DispId(1610809685), MethodImpl(MethodImplOptions.InternalCall)]
        short opAssegnoUscite([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);
        [DispId(1610809686), MethodImpl(MethodImplOptions.InternalCall)]
        short opAssegnoEntrateVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);
        [DispId(1610809687), MethodImpl(MethodImplOptions.InternalCall)]
        short opAssegnoUsciteVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);
        [DispId(1610809688), MethodImpl(MethodImplOptions.InternalCall)]
        short opAssegnoVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0);
        /// <summary>
        /// Numero is an int where most numbers in this interface are shorts, so values above 32767
        /// pass without a cast.
        /// </summary>
        [DispId(1610809689), MethodImpl(MethodImplOptions.InternalCall)]
        short opNonCalcola([In] short CodOpr, [In] int Numero);
        [DispId(1610809690), MethodImpl(MethodImplOptions.InternalCall)]
        short opContanteEntrateVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);
        [DispId(1610809691), MethodImpl(MethodImplOptions.InternalCall)]
        short opContanteUsciteVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);
        /// <summary>
        /// The identifier travels as free text; no length or format is enforced on the managed
        /// side, so checks, if any, happen in the component.
        /// </summary>
        [DispId(1610809692), MethodImpl(MethodImplOptions.InternalCall)]
        short opPartitaIVA([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string PartitaIVA);
        [DispId(1610809693), MethodImpl(MethodImplOptions.InternalCall)]
        short opCodFiscale([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string CodiceFiscale);
        /// <summary>
        /// StampaIntestazione marshals as VARIANT_BOOL. The other four values mirror
        /// SetInvoiceParameters, which has the same five-parameter shape. Results come back through
        /// LastNumFatt, LastNRigheFatt, LastNRigheBiancheFatt, LastStampaIntestazione and
        /// LastDescEsenzione, whose types match.
        /// </summary>
        [DispId(1610809694), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgParFatt([In] short NumFatt, [In] short NumRigheTot, [In] short NumRigheInTesta, [In] bool StampaIntestazione, [In, MarshalAs(UnmanagedType.BStr)] string DescEsenzione);
        [DispId(1610809695), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadParFatt();
        [DispId(1610809696), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadContDesc([In] short NContante);
        /// <summary>
        /// The PLU totals repeat the X/Z pattern with a short PLU code. opXTotPLUGior names it
        /// CodPLU and opZTotPLUGior names it CodicePLU, so named arguments in calling code must use
        /// the name of the specific method.
        /// </summary>
        [DispId(1610809697), MethodImpl(MethodImplOptions.InternalCall)]
        short opXTotPLUGior([In] short CodOpr, [In] short CodPLU);
        [DispId(1610809698), MethodImpl(MethodImplOptions.InternalCall)]
        short opXTotPLUPer([In] short CodOpr, [In] short CodPLU);
        [DispId(1610809699), MethodImpl(MethodImplOptions.InternalCall)]
        short opZTotPLUGior([In] short CodOpr, [In] short CodicePLU);
        [DispId(1610809700), MethodImpl(MethodImplOptions.InternalCall)]
        short opZTotPLUPer([In] short CodOpr, [In] short CodicePLU);
        /// <summary>
        /// N1 and N2 bound a numbered range as shorts. The signature places no order on them, so
        /// whether N1 must not exceed N2 is left to the component.
        /// </summary>
        [DispId(1610809701), MethodImpl(MethodImplOptions.InternalCall)]
        short opZFNumPro([In] short CodOpr, [In] short N1, [In] short N2);
        /// <summary>
        /// The range goes in as six shorts, day, month and four-digit year for the start, then the
        /// same for the end. Nothing checks that the start precedes the end, so the component
        /// receives whatever order the caller passes.
        /// </summary>
        [DispId(1610809702), MethodImpl(MethodImplOptions.InternalCall)]
        short opZFDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);
        [DispId(1610809703), MethodImpl(MethodImplOptions.InternalCall)]
        short opZSommaSFDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);
        /// <summary>
        /// The totals reads all take a period enum and sometimes a number, returning only a short.
        /// The amounts fetched can surface only through read-back properties such as
        /// LastTotalePezziLetti, LastTotaleImportiLetti, LastTotaleConteggiLetti and
        /// LastImponibileLetto.
        /// </summary>
        [DispId(1610809704), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioReparto([In] enumEPS_PERIODO Periodo, [In] short NReparto);
        [DispId(1610809705), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioResi([In] enumEPS_PERIODO Periodo);
        [DispId(1610809706), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioStorni([In] enumEPS_PERIODO Periodo);
        [DispId(1610809707), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioCorrezioni([In] enumEPS_PERIODO Periodo);
        [DispId(1610809708), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioAnnulliScontrino([In] enumEPS_PERIODO Periodo);
        [DispId(1610809709), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioScontiVal([In] enumEPS_PERIODO Periodo);
        [DispId(1610809710), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioScontiPerc([In] enumEPS_PERIODO Periodo);
        [DispId(1610809711), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioMaggiorazioniPerc([In] enumEPS_PERIODO Periodo);
        [DispId(1610809712), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioRecCreditiContanti([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// NumeroValuta makes the entries, exits and cash-in-currency totals per currency slot. It
        /// is the same short slot number used by NValuta elsewhere.
        /// </summary>
        [DispId(1610809713), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioEntrateCont([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        [DispId(1610809714), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioUsciteCont([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        [DispId(1610809715), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioContantiVal([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        [DispId(1610809716), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioContanti([In] enumEPS_PERIODO Periodo);
        [DispId(1610809717), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioRecCreditiAssegni([In] enumEPS_PERIODO Periodo);
        [DispId(1610809718), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioEntrateAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        [DispId(1610809719), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioUsciteAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        [DispId(1610809720), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        [DispId(1610809721), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioCredCC([In] enumEPS_PERIODO Periodo, [In] short NCartaCC);
        [DispId(1610809722), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioTicket([In] enumEPS_PERIODO Periodo, [In] short NTicket);
        [DispId(1610809723), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioTasse([In] enumEPS_PERIODO Periodo, [In] short NTassa);
        [DispId(1610809724), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioApertureCassetto([In] enumEPS_PERIODO Periodo);
        [DispId(1610809725), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioFatture([In] enumEPS_PERIODO Periodo);
        [DispId(1610809726), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioRicevute([In] enumEPS_PERIODO Periodo);
        [DispId(1610809727), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioScontriniFiscali([In] enumEPS_PERIODO Periodo);
        [DispId(1610809728), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioScontriniMemoriaFiscale([In] enumEPS_PERIODO Periodo);
        [DispId(1610809729), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioScontriniNonFiscali([In] enumEPS_PERIODO Periodo);
        [DispId(1610809730), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioContantiConDesc([In] enumEPS_PERIODO Periodo, [In] short NContante);

        [DispId(1745027342)]
        string LastDescContante { [DispId(1745027342), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027341)]
        short LastNumFatt { [DispId(1745027341), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027340)]
        short LastNRigheFatt { [DispId(1745027340), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027339)]
        short LastNRigheBiancheFatt { [DispId(1745027339), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027338)]
        bool LastStampaIntestazione { [DispId(1745027338), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027337)]
        string LastDescEsenzione { [DispId(1745027337), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// LastNum is an int, wider than the short counters around it.
        /// </summary>
        [DispId(1745027336)]
        int LastNum { [DispId(1745027336), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027335)]
        short LastParametroDaLeggere { [DispId(1745027335), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// LastDatoLetto is a short beside LastParametroDaLeggere. Values that need more range come
        /// back through the int and CURRENCY properties that follow.
        /// </summary>
        [DispId(1745027334)]
        short LastDatoLetto { [DispId(1745027334), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027333)]
        int LastTotalePezziLetti { [DispId(1745027333), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027332)]
        decimal LastTotaleImportiLetti { [DispId(1745027332), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027331)]
        int LastTotaleConteggiLetti { [DispId(1745027331), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027330)]
        decimal LastImponibileLetto { [DispId(1745027330), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        /// <summary>
        /// A double, unlike the int LastTotalePezziLetti, so a per-department piece total can carry
        /// a fractional part left by float quantities.
        /// </summary>
        [DispId(1745027329)]
        double LastTotalePezziRepartoLetti { [DispId(1745027329), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// NumeroFattura is an int, as is the ricevuta number in opRicFiscale. SetInvoiceParameters
        /// and opProgParFatt take their document number as a short, so numbers above 32767 fit here
        /// but not there.
        /// </summary>
        [DispId(1610809811), MethodImpl(MethodImplOptions.InternalCall)]
        short opFattura([In] short CodOpr, [In] int NumeroFattura);
        [DispId(1610809812), MethodImpl(MethodImplOptions.InternalCall)]
        short opRicFiscale([In] short CodOpr, [In] int NumeroRicevuta);
        [DispId(1610809813), MethodImpl(MethodImplOptions.InternalCall)]
        short opPromoAgg([In] short CodOpr, [In] short NRigaPromo, [In, MarshalAs(UnmanagedType.BStr)] string DescPromo);
        [DispId(1610809814), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioChiusureGiornaliere([In] enumEPS_PERIODO Periodo);
        [DispId(1610809815), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioFiscaleGiornaliero([In] enumEPS_PERIODO Periodo);
        [DispId(1610809816), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioMaggiorazioniVal([In] enumEPS_PERIODO Periodo);
        [DispId(1610809817), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadNumeroScontrino([In] short CodOpr);
        /// <summary>
        /// TipoBarcode is a plain short with no enum, so the meaning of each code lives in the
        /// component. opPrintBarcodeExtended and PrintBarcode take the richer ten-argument form.
        /// </summary>
        [DispId(1610809818), MethodImpl(MethodImplOptions.InternalCall)]
        short opPrintBarcode([In] short CodOpr, [In] short TipoBarcode, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);
        [DispId(1610809819), MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoValPlus([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ValReparto);
        [DispId(1610809820), MethodImpl(MethodImplOptions.InternalCall)]
        short opSubTotValPlus([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ValSubTotPlus);
        /// <summary>
        /// Quantity comes before description here, unlike opReparto, where description comes first.
        /// PrintRecItem takes exactly this order and these types, including the enumEPS_ALIGNLIGHT
        /// alignment.
        /// </summary>
        [DispId(1610809821), MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoLight([In] short CodOpr, [In] float Qta, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] enumEPS_ALIGNLIGHT Allineamento);
        [DispId(1610809822), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadStato([In] short CodOpr);
        /// <summary>
        /// Takes only a path string. Whether it is resolved relative to the caller or the component
        /// is not determined by this declaration, so a full path is the form the parameter name
        /// asks for.
        /// </summary>
        [DispId(1610809823), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgLogoGrafico([In, MarshalAs(UnmanagedType.BStr)] string FullFilePath);
        /// <summary>
        /// Combines a day, month and year with a numbered range N1..N2, all shorts. The lower-case
        /// dd and MM here differ from the DD1/MM1 naming of the date-range methods, which matters
        /// only to callers using named arguments.
        /// </summary>
        [DispId(1610809824), MethodImpl(MethodImplOptions.InternalCall)]
        short opZDGFENumPro([In] short CodOpr, [In] short dd, [In] short MM, [In] short YYYY, [In] short N1, [In] short N2);
        [DispId(1610809825), MethodImpl(MethodImplOptions.InternalCall)]
        short opZDGFEDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);
        /// <summary>
        /// FirstRead marshals as VARIANT_BOOL and separates an opening call from the calls after
        /// it. A short status is the only direct return, so each call can hand back data only
        /// through properties such as LastDGFE.
        /// </summary>
        [DispId(1610809826), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadDGFENumPro([In] short CodOpr, [In] short dd, [In] short MM, [In] short YYYY, [In] short N1, [In] short N2, [In] bool FirstRead);
        [DispId(1610809827), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadDGFEDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);

        [DispId(1745027469)]
        string LastModel { [DispId(1745027469), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027468)]
        string LastOEM { [DispId(1745027468), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027467)]
        string LastMatrFiscExtended { [DispId(1745027467), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027466)]
        bool LastTotAC { [DispId(1745027466), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027465)]
        string LastCPUsw { [DispId(1745027465), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027464)]
        string LastMFsw { [DispId(1745027464), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027463)]
        string LastState { [DispId(1745027463), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027462)]
        int LastNS { [DispId(1745027462), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027461)]
        int LastNR { [DispId(1745027461), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027460)]
        string LastDGFE { [DispId(1745027460), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// A read-write bool, marshaled as VARIANT_BOOL, set from managed code and consulted by the
        /// component.
        /// </summary>
        [DispId(1745027459)]
        bool Retry { [DispId(1745027459), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1745027459), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Get-only: the component reports whether it is busy. Because it is read through the same
        /// object, a caller can check it before issuing the next command.
        /// </summary>
        [DispId(1745027560)]
        bool OCXBusy { [DispId(1745027560), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// TimeoutOP and TimeoutACK are read-write shorts, so each is capped at 32767 in whatever
        /// unit the component uses. LastTimeoutOP and LastTimeoutACK are get-only counterparts of
        /// the same width.
        /// </summary>
        [DispId(1745027559)]
        short TimeoutOP { [DispId(1745027559), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1745027559), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(1745027558)]
        short TimeoutACK { [DispId(1745027558), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1745027558), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(1745027557)]
        short LastTimeoutOP { [DispId(1745027557), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027556)]
        short LastTimeoutACK { [DispId(1745027556), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// LenCommands is an int length passed alongside the Extra BSTR. The interop layer does not
        /// compare the two, so keeping them consistent is up to the caller.
        /// </summary>
        [DispId(1610809917), MethodImpl(MethodImplOptions.InternalCall)]
        short opActivateESCPOSCommand([In] short CodOpr, [In] int LenCommands, [In] bool NotUsed, [In, MarshalAs(UnmanagedType.BStr)] string Extra);
        /// <summary>
        /// TypePayment is an enum and Index a short slot number, such as a card or ticket slot. The
        /// final SxDx is a plain short, whereas PrintRecTotal, which has otherwise the same
        /// parameters, takes an enumEPS_ALIGNLIGHT there.
        /// </summary>
        [DispId(1610809918), MethodImpl(MethodImplOptions.InternalCall)]
        short opPaymentLight([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescPayment, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo, [In] enumPAYMENT_TYPE TypePayment, [In] short Index, [In] short SxDx);
        [DispId(1610809919), MethodImpl(MethodImplOptions.InternalCall)]
        short opHeaderAggiuntivo([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescHeader);
        [DispId(1610809920), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadGranTotale();
        /// <summary>
        /// TypeMinus is a short choosing the kind of reduction. The last parameter is the short
        /// SxDx, where PrintRecAdjustment takes an enumEPS_ALIGNLIGHT in the same position.
        /// </summary>
        [DispId(1610809921), MethodImpl(MethodImplOptions.InternalCall)]
        short opValMinusLight([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string Desc, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo, [In] short TypeMinus, [In] short Rep, [In] short SxDx);
        /// <summary>
        /// The storno and reso Light variants take the same six arguments as each other:
        /// description, float quantity, CURRENCY price, department and short SxDx. PrintRecVoidItem
        /// and PrintRecRefund match them except for an enum in the last position.
        /// </summary>
        [DispId(1610809922), MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoStornoLight([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short SxDx);
        [DispId(1610809923), MethodImpl(MethodImplOptions.InternalCall)]
        short opRepartoResoLight([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short SxDx);
        /// <summary>
        /// Ten parameters: position, width and length, two HRI values, two spare BSTRs, type and
        /// data. PrintBarcode repeats this exact list, keeping the Lenght spelling, so named
        /// arguments port between them unchanged.
        /// </summary>
        [DispId(1610809924), MethodImpl(MethodImplOptions.InternalCall)]
        short opPrintBarcodeExtended([In] short CodOpr, [In] short Position, [In] short Width, [In] short Lenght, [In] short HRI, [In] short HRIF, [In, MarshalAs(UnmanagedType.BStr)] string Extra1, [In, MarshalAs(UnmanagedType.BStr)] string Extra2, [In] short TypeBarcode, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);
        [DispId(1610809925), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadDGFEState([In] short CodOpr);
        [DispId(1610809926), MethodImpl(MethodImplOptions.InternalCall)]
        short opDGFEFormat([In] short CodOpr);
        /// <summary>
        /// The six opT methods each start with the same RandomNumber and Keyword pair of shorts.
        /// Callers working through a sequence of these have to pass the same pair to each call they
        /// want treated together.
        /// </summary>
        [DispId(1610809927), MethodImpl(MethodImplOptions.InternalCall)]
        short opTActiveTicketMode([In] short RandomNumber, [In] short Keyword);
        [DispId(1610809928), MethodImpl(MethodImplOptions.InternalCall)]
        short opTOpenTicket([In] short RandomNumber, [In] short Keyword);
        /// <summary>
        /// TypePrint and FontRow are shorts placed before the text. Both precede RowToPrint, so a
        /// caller passing positional arguments must keep that order.
        /// </summary>
        [DispId(1610809929), MethodImpl(MethodImplOptions.InternalCall)]
        short opTPrintTicket([In] short RandomNumber, [In] short Keyword, [In] short TypePrint, [In] short FontRow, [In, MarshalAs(UnmanagedType.BStr)] string RowToPrint);
        [DispId(1610809930), MethodImpl(MethodImplOptions.InternalCall)]
        short opTCloseTicket([In] short RandomNumber, [In] short Keyword);
        [DispId(1610809931), MethodImpl(MethodImplOptions.InternalCall)]
        short opTCancelTicket([In] short RandomNumber, [In] short Keyword);
        [DispId(1610809932), MethodImpl(MethodImplOptions.InternalCall)]
        short opTDeactiveTicketMode([In] short RandomNumber, [In] short Keyword);

        /// <summary>
        /// Read-write BSTR values handed to the component. Reading returns a managed copy, so
        /// changing that copy has no effect until it is assigned back.
        /// </summary>
        [DispId(1745027568)]
        string ExtendedLicenseGraphic { [DispId(1745027568), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(1745027568), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(1745027567)]
        string ExtendedLicenseTicketing { [DispId(1745027567), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(1745027567), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// The grand total and its reset count come back as CURRENCY and int respectively, filled
        /// for the caller after opReadGranTotale or ReadGranTotal.
        /// </summary>
        [DispId(1745027566)]
        decimal LastGranTotale { [DispId(1745027566), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027565)]
        int LastNumAzzeramenti { [DispId(1745027565), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027564)]
        short LastDGFEState { [DispId(1745027564), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027563)]
        short LastDGFEUtil { [DispId(1745027563), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027562)]
        short LastDGFENum { [DispId(1745027562), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027561)]
        bool LastIsPaymentLightGlobal { [DispId(1745027561), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Extra defaults to an empty string at the call site. PrintRecText repeats this shape,
        /// default included, so both can be called with five arguments.
        /// </summary>
        [DispId(1610810011), MethodImpl(MethodImplOptions.InternalCall)]
        short opAddRowDesc([In] short CodOpr, [In] short TipoRiga, [In] short NumRiga, [In] short PrintFont, [In, MarshalAs(UnmanagedType.BStr)] string RowDesc, [In, MarshalAs(UnmanagedType.BStr)] string Extra = "");
        [DispId(1610810012), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadRigaInt([In] short NRigaInt);
        /// <summary>
        /// A single BSTR in and a short status out. The string reaches the component as given,
        /// apart from the conversion OEMStringConversion may control, which this declaration does
        /// not show.
        /// </summary>
        [DispId(1610810013), MethodImpl(MethodImplOptions.InternalCall)]
        short OutputStr([In, MarshalAs(UnmanagedType.BStr)] string OutputSt);

        [DispId(1745027661)]
        string LastDescrRigaIntestazione { [DispId(1745027661), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1610810130), MethodImpl(MethodImplOptions.InternalCall)]
        short opApriScontrinoFiscale([In] short CodOpr);
        /// <summary>
        /// SpareWord has to be supplied even when unused, because it has no default. The read-back
        /// property LastTipoRichiestaSubTotal is of type enumSubRim, a different enum from the
        /// enumTipoStampaVisSubTotale passed here, so values cannot be compared without a cast.
        /// </summary>
        [DispId(1610810131), MethodImpl(MethodImplOptions.InternalCall)]
        short opStampaVisSubtotale([In] short CodOpr, [In] enumTipoStampaVisSubTotale TipoRichiesta, [In, MarshalAs(UnmanagedType.BStr)] string SpareWord);
        /// <summary>
        /// SetPLU takes the same seven values under English names. The three CURRENCY prices sit
        /// side by side, so a positional swap between them compiles unnoticed.
        /// </summary>
        [DispId(1610810132), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgPLUTable([In] short CodPLU, [In, MarshalAs(UnmanagedType.BStr)] string DescPLU, [In, MarshalAs(UnmanagedType.Currency)] decimal Price1, [In, MarshalAs(UnmanagedType.Currency)] decimal Price2, [In, MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short NRep, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);
        [DispId(1610810133), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgDirectPLUKey([In] short NKey, [In] short CodPLU);
        [DispId(1610810134), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgPS2Key([In] short PS2Key, [In] short PS2Function);
        /// <summary>
        /// Nine parameters, with the promotion number first and the type enum second.
        /// opResetSalesPromotionTableAmount and opReadSalesPromotionTableAmount take type first and
        /// number second. Because the constant 0 converts implicitly to any enum, a literal 0
        /// compiles in either position.
        /// </summary>
        [DispId(1610810135), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgSalesPromotionTable([In] short NumPromotion, [In] enumEPS_PROMO_TYPE TypePromotion, [In] short CodTastiera, [In, MarshalAs(UnmanagedType.BStr)] string BarCode, [In, MarshalAs(UnmanagedType.BStr)] string DescrPromo, [In, MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short NRep, [In] short CodPLU, [In, MarshalAs(UnmanagedType.BStr)] string DummyBytes);
        [DispId(1610810136), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadPLUTable([In] short CodPLU);
        [DispId(1610810137), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadDirectPLUKey([In] short NKey);
        [DispId(1610810138), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadPS2Key([In] short PS2Key);
        [DispId(1610810139), MethodImpl(MethodImplOptions.InternalCall)]
        short opResetTotItemAmountPLU([In] short CodPLU);
        [DispId(1610810140), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadSalesPromotionTable([In] short NumPromotion);
        [DispId(1610810141), MethodImpl(MethodImplOptions.InternalCall)]
        short opResetSalesPromotionTableAmount([In] enumEPS_PROMO_TYPE TypePromotion, [In] short NumPromotion);
        [DispId(1610810142), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadSalesPromotionTableAmount([In] enumEPS_PROMO_TYPE TypePromotion, [In] short NumPromotion);
        [DispId(1610810143), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotItemAmountPLU([In] short CodPLU);
        /// <summary>
        /// SocketOpen and SocketClose take nothing and return an int, not a short status, so their
        /// results do not share the scale of the op commands. INVALID_SOCKET is exposed as an int
        /// property for comparison.
        /// </summary>
        [DispId(1610810144), MethodImpl(MethodImplOptions.InternalCall)]
        int SocketOpen();
        [DispId(1610810145), MethodImpl(MethodImplOptions.InternalCall)]
        int SocketClose();

        [DispId(1745027770)]
        short LastCodPLU { [DispId(1745027770), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027769)]
        string LastDescPLU { [DispId(1745027769), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027768)]
        decimal LastPrice1PLU { [DispId(1745027768), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027767)]
        decimal LastPrice2PLU { [DispId(1745027767), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027766)]
        decimal LastPrice3PLU { [DispId(1745027766), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027765)]
        short LastNRepPLU { [DispId(1745027765), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027764)]
        string LastBarcodePLU { [DispId(1745027764), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027763)]
        short LastNKey { [DispId(1745027763), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Typed as enumSubRim, which differs from the enum opStampaVisSubtotale and
        /// PrintRecSubtotal accept.
        /// </summary>
        [DispId(1745027762)]
        enumSubRim LastTipoRichiestaSubTotal { [DispId(1745027762), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027761)]
        decimal LastSubRim { [DispId(1745027761), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        /// <summary>
        /// Item counts for a PLU are a double, while amounts are CURRENCY, so fractional quantities
        /// summed by the component keep their fraction when read back.
        /// </summary>
        [DispId(1745027760)]
        double LastTotItemPLU { [DispId(1745027760), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027759)]
        decimal LastTotAmountPLU { [DispId(1745027759), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027758)]
        short LastNumPromo { [DispId(1745027758), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027757)]
        enumEPS_PROMO_TYPE LastTypePromo { [DispId(1745027757), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027756)]
        short LastCodKeyPromo { [DispId(1745027756), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027755)]
        string LastBarcodePromo { [DispId(1745027755), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027754)]
        string LastDescPromo { [DispId(1745027754), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745027753)]
        decimal LastPricePromo { [DispId(1745027753), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027752)]
        short LastNRepPromo { [DispId(1745027752), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027751)]
        short LastCodPLUPromo { [DispId(1745027751), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// An enum-typed read-write property. Together with RemotePrinterIPAddress,
        /// RemotePrinterTCPPortNumber and TCPConnTimeOut it is the only visible way to describe the
        /// network target, since SocketOpen takes no arguments.
        /// </summary>
        [DispId(1745027750)]
        enumEPS_COMM_MODALITY COMM_Modality { [DispId(1745027750), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1745027750), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(1745027749)]
        string RemotePrinterIPAddress { [DispId(1745027749), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(1745027749), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// The TCP port is a short, so ports above 32767 must be cast unchecked. Port 50000, for
        /// instance, is passed as -15536, which has the same 16-bit pattern.
        /// </summary>
        [DispId(1745027748)]
        short RemotePrinterTCPPortNumber { [DispId(1745027748), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1745027748), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(1745027747)]
        short LastPS2Key { [DispId(1745027747), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027746)]
        short LastPS2Fun { [DispId(1745027746), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027745)]
        short LastTotOp1 { [DispId(1745027745), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027744)]
        decimal LastTotImp1 { [DispId(1745027744), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745027743)]
        short LastTotOp2 { [DispId(1745027743), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745027742)]
        decimal LastTotImp2 { [DispId(1745027742), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        /// <summary>
        /// handleSocket is passed by reference, so the caller supplies an int variable whose value
        /// may be replaced when the call returns. The bool result marshals as VARIANT_BOOL.
        /// </summary>
        [DispId(1610810233), MethodImpl(MethodImplOptions.InternalCall)]
        bool SocketIsOpen([In, Out] ref int handleSocket);

        [DispId(1745027962)]
        short TCPConnTimeOut { [DispId(1745027962), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1745027962), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(1610810322), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadTotaleFinanziarioNoteDiCredito([In] enumEPS_PERIODO Periodo);
        [DispId(1610810414), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgMatricolaFiscale([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string MatricolaFiscale);
        [DispId(1610810415), MethodImpl(MethodImplOptions.InternalCall)]
        short opResetPrinter([In] short CodOpr);
        /// <summary>
        /// Takes no arguments. The value it fetches surfaces through LastGranTotaleNoteDiCredito, a
        /// CURRENCY read-back, not through the short return.
        /// </summary>
        [DispId(1610810416), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadGranTotaleNdc();
        [DispId(1610810417), MethodImpl(MethodImplOptions.InternalCall)]
        short opTestPrinter([In] short CodOpr);

        [DispId(1745028052)]
        string ExtendedLicenseProgramming { [DispId(1745028052), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(1745028052), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(1745028051)]
        decimal LastGranTotaleNoteDiCredito { [DispId(1745028051), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        /// <summary>
        /// Pairs a cash slot with a CURRENCY amount. opReadContanteConDescrizionePredefinito takes
        /// the same slot number, and LastImportoContanteDesc exposes the amount with the same
        /// four-decimal precision.
        /// </summary>
        [DispId(1610810510), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgContanteConDescPredefinito([In] short NContante, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);
        [DispId(1610810511), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadContanteConDescrizionePredefinito([In] short NContante);

        [DispId(1745028146)]
        decimal LastImportoContanteDesc { [DispId(1745028146), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Currency)] get; }

        [DispId(1745028240)]
        int INVALID_SOCKET { [DispId(1745028240), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1610810607), MethodImpl(MethodImplOptions.InternalCall)]
        short opProgDatePeriodicalCheck([In] short Giorno, [In] short Mese, [In] short Anno);
        [DispId(1610810608), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadDatePeriodicalCheck();
        /// <summary>
        /// Same as opZDGFEDate, but with a receipt-type enum inserted right after the operator
        /// code. Moving a call between the two forms shifts every later argument by one position.
        /// </summary>
        [DispId(1610810609), MethodImpl(MethodImplOptions.InternalCall)]
        short opZDGFEDate2([In] short CodOpr, [In] enumTipologiaScontrinoDGFE TipologiaScontrino, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);
        [DispId(1610810610), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadDGFEDate2([In] short CodOpr, [In] enumTipologiaScontrinoDGFE TipologiaScontrino, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);

        /// <summary>
        /// A DateTime mapped from the automation DATE type. The value set through
        /// opProgDatePeriodicalCheck took only day, month and year, so any time fraction here comes
        /// from the component.
        /// </summary>
        [DispId(1745028241)]
        DateTime LastDatePeriodicalCheck { [DispId(1745028241), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// The start address goes in as a string and the byte count as a short, so at most 32767
        /// bytes can be requested in one call. The matching read-backs are LastMemoryDumpType,
        /// LastMemoryDumpHexInitAddressToRead, LastMemoryDumpBytesToRead and LastMemoryDump.
        /// </summary>
        [DispId(1610810744), MethodImpl(MethodImplOptions.InternalCall)]
        short opMemoryDump([In] enum_EPS_MEMORY_DUMP MemoryType, [In, MarshalAs(UnmanagedType.BStr)] string InitAddress, [In] short BytesToRead);

        [DispId(1610810745), MethodImpl(MethodImplOptions.InternalCall)]
        short opChiudiScontrinoFiscale([In] short CodOpr);

        /// <summary>
        /// Opens a document with a CURRENCY total and a short type. Each of the three document
        /// calls carries a Spare BSTR with no default, so callers must always pass one.
        /// </summary>
        [DispId(1610810746), MethodImpl(MethodImplOptions.InternalCall)]
        short opBeginFiscalDocument([In] short OperatorCode, [In, MarshalAs(UnmanagedType.Currency)] decimal TotalAmount, [In] short InvoiceType, [In, MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1610810747), MethodImpl(MethodImplOptions.InternalCall)]
        short opPrintTotalAmountFiscalDocument([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Spare);

        /// <summary>
        /// Confirmed marshals as VARIANT_BOOL, letting the same call end the document either way.
        /// </summary>
        [DispId(1610810748), MethodImpl(MethodImplOptions.InternalCall)]
        short opEndFiscalDocument([In] short OperatorCode, [In] bool Confirmed, [In, MarshalAs(UnmanagedType.BStr)] string Spare);

        /// <summary>
        /// InvoiceNumber is a short here, but PrintInvoice takes an int. Invoice numbers from 32768
        /// upward can therefore be printed but not set through this call without wrapping.
        /// </summary>
        [DispId(1610810749), MethodImpl(MethodImplOptions.InternalCall)]
        short SetInvoiceParameters([In] short InvoiceNumber, [In] short TotalNumberOfLines, [In] short TotalNumberOfHeaderLines, [In] bool PrintHeader, [In, MarshalAs(UnmanagedType.BStr)] string TaxExemptionDescription);

        [DispId(1610810750), MethodImpl(MethodImplOptions.InternalCall)]
        short SetFiscalDocParameters([In] short FiscalDocumentNumber, [In] short TotalNumberOfLines, [In] short TotalNumberOfHeaderLines, [In] bool PrintHeader, [In] bool DefaultPrintInvoiceOrFiscalDoc);

        /// <summary>
        /// Alternates short codes with CURRENCY amounts: an operation amount, then a VAT index,
        /// then a VAT amount. Neighbouring amounts are easy to swap positionally. The two Spare
        /// BSTRs have no defaults.
        /// </summary>
        [DispId(1610810751), MethodImpl(MethodImplOptions.InternalCall)]
        short SetInvoiceManagement([In] short OperatorCode, [In] short InvoiceType, [In] short OperationType, [In, MarshalAs(UnmanagedType.Currency)] decimal OperationAmount, [In] short VatIndex, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount, [In, MarshalAs(UnmanagedType.BStr)] string Spare1, [In, MarshalAs(UnmanagedType.BStr)] string Spare2);

        /// <summary>
        /// Seventeen parameters: operator and invoice type, six gross-and-VAT CURRENCY pairs, an
        /// adjustment amount and type, and a Spare string. The first pair is named Amount1 and the
        /// rest GrosAmountN, so named arguments must use those exact names. Twelve consecutive
        /// decimals make positional mistakes likely; naming each argument is the dependable way to
        /// keep pairs aligned.
        /// </summary>
        [DispId(1610810752), MethodImpl(MethodImplOptions.InternalCall)]
        short FiscalDocumentRecord([In] short OperatorCode, [In] short InvoiceType, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount1, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount1, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount2, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount2, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount3, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount3, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount4, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount4, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount5, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount5, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount6, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount6, [In, MarshalAs(UnmanagedType.Currency)] decimal AdjustmentAmount, [In] short AdjustmentType, [In, MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1610810753), MethodImpl(MethodImplOptions.InternalCall)]
        short SetInvoiceTrailerLine([In] short TrailerLineNumber, [In, MarshalAs(UnmanagedType.BStr)] string TrailerLineDescription);

        [DispId(1610810754), MethodImpl(MethodImplOptions.InternalCall)]
        short GetInvoiceTrailerLine([In] short TrailerLineNumber);

        /// <summary>
        /// ResetCounter defaults to false at the call site, so omitting it reads without asking for
        /// a reset. The outcome surfaces through LastMaintenanceCounterType,
        /// LastMaintenanceCounterValue and LastMaintenanceCounterReset.
        /// </summary>
        [DispId(1610810755), MethodImpl(MethodImplOptions.InternalCall)]
        short opReadMaintenanceCounter([In] enum_EPS_MAINTENANCE_COUNTER CounterType, [In] bool ResetCounter = false);

        [DispId(1610810756), MethodImpl(MethodImplOptions.InternalCall)]
        short GetInvoiceParameters();

        [DispId(1610810757), MethodImpl(MethodImplOptions.InternalCall)]
        short GetFiscalDocParameters();

        [DispId(1610810758), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintInvoice([In] short CodOpr, [In] int InvoiceNumber);

        [DispId(1610810759), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintFiscalDocument([In] short CodOpr, [In] int FiscalDocumentNumber);

        /// <summary>
        /// The English-named receipt calls that follow take an operator code like the op commands.
        /// Several match an op method's parameter list exactly, for example BeginFiscalReceipt with
        /// opApriScontrinoFiscale and CloseFiscalReceipt with opChiudiScontrinoFiscale.
        /// </summary>
        [DispId(1610810760), MethodImpl(MethodImplOptions.InternalCall)]
        short BeginFiscalReceipt([In] short OperatorCode);

        [DispId(1610810761), MethodImpl(MethodImplOptions.InternalCall)]
        short CloseFiscalReceipt([In] short OperatorCode);

        [DispId(1610810762), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecVoid([In] short OperatorCode);

        /// <summary>
        /// Quantity is a float, so 0.3 travels as about 0.30000001 while the price travels as exact
        /// four-decimal CURRENCY. TextAlignment uses enumEPS_ALIGNLIGHT, the same type as
        /// opRepartoLight.
        /// </summary>
        [DispId(1610810763), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecItem([In] short OperatorCode, [In] float Quantity, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

        [DispId(1610810764), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecRefund([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In] float Quantity, [In, MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

        [DispId(1610810765), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecVoidItem([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In] float Quantity, [In, MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// Carries TypeLibFunc 0x40, the TypeLibFuncFlags.FHidden flag, which hides it from
        /// type-library browsers. PrintRecAdjustment declares the identical parameter list under
        /// its own dispatch id and slot.
        /// </summary>
        [DispId(1610810766), TypeLibFunc((short) 0x40), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecAjustment([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short TypeMinus, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// Index is a short slot chosen alongside the payment enum, and the amount is CURRENCY.
        /// This is the same list opPaymentLight takes, except for the enum in place of SxDx.
        /// </summary>
        [DispId(1610810767), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecTotal([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] enumPAYMENT_TYPE TypePayment, [In] short Index, [In] enumEPS_ALIGNLIGHT TextAlignment);

        /// <summary>
        /// SpareWord has no default, so it must be passed even when empty.
        /// </summary>
        [DispId(1610810768), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecSubtotal([In] short OperatorCode, [In] enumTipoStampaVisSubTotale TypePrint, [In, MarshalAs(UnmanagedType.BStr)] string SpareWord);

        [DispId(1610810769), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecText([In] short OperatorCode, [In] short RowType, [In] short RowIndex, [In] short RowFont, [In, MarshalAs(UnmanagedType.BStr)] string RowText, [In, MarshalAs(UnmanagedType.BStr)] string Extra = "");

        [DispId(1610810770), MethodImpl(MethodImplOptions.InternalCall)]
        short GetFiscalReceiptNumber([In] short OperatorCode);

        [DispId(1610810771), MethodImpl(MethodImplOptions.InternalCall)]
        short BeginNoFiscalReceipt([In] short OperatorCode);

        [DispId(1610810772), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecNormal([In] short OperatorCode, [In] short Font, [In, MarshalAs(UnmanagedType.BStr)] string Text);

        /// <summary>
        /// Returns a boxed VARIANT like opEndSNoFisc. Callers need to check the runtime type before
        /// unboxing, since casting to the wrong value type throws.
        /// </summary>
        [DispId(1610810773), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object EndNoFiscalReceipt([In] short OperatorCode);

        [DispId(1610810774), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintBarcode([In] short OperatorCode, [In] short Position, [In] short Width, [In] short Lenght, [In] short HRI, [In] short HRIF, [In, MarshalAs(UnmanagedType.BStr)] string Extra1, [In, MarshalAs(UnmanagedType.BStr)] string Extra2, [In] short BarcodeType, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610810775), MethodImpl(MethodImplOptions.InternalCall)]
        short PrinterStatus([In] short OperatorCode);

        [DispId(1610810776), MethodImpl(MethodImplOptions.InternalCall)]
        short PrinterReset([In] short OperatorCode);

        /// <summary>
        /// DisplayType and CursorPosition default to 0 at the call site, mirroring
        /// opMsgVisoreCortesia.
        /// </summary>
        [DispId(1610810777), MethodImpl(MethodImplOptions.InternalCall)]
        short DisplayText([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Text, [In] short DisplayType = 0, [In] short CursorPosition = 0);

        [DispId(1610810778), MethodImpl(MethodImplOptions.InternalCall)]
        short EJStatus([In] short OperatorCode);

        /// <summary>
        /// A request enum and a receipt-type enum precede the six-short date range, and FirstRead
        /// closes the list as a VARIANT_BOOL. The order of the two enums matters, since they are
        /// distinct types and cannot be swapped silently.
        /// </summary>
        [DispId(1610810779), MethodImpl(MethodImplOptions.InternalCall)]
        short Get_PrintEJData([In] short OperatorCode, [In] enumTipologiaRichiestaDGFE OperationType, [In] enumTipologiaScontrinoDGFE ReceiptType, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);

        [DispId(1610810780), MethodImpl(MethodImplOptions.InternalCall)]
        short EJFormat([In] short OperatorCode);

        [DispId(1610810781), MethodImpl(MethodImplOptions.InternalCall)]
        short OpenDrawer([In] short OperatorCode);

        [DispId(1610810782), MethodImpl(MethodImplOptions.InternalCall)]
        short DisableKeyboard([In] short OperatorCode);

        [DispId(1610810783), MethodImpl(MethodImplOptions.InternalCall)]
        short EnableKeyboard([In] short OperatorCode);

        /// <summary>
        /// Number defaults to 0 at the call site, so GetDailyData(i) and GetDailyData(i, 0) send
        /// the same request. GetHistoricData follows the same pattern.
        /// </summary>
        [DispId(1610810784), MethodImpl(MethodImplOptions.InternalCall)]
        short GetDailyData([In] short Index, [In] short Number = 0);

        [DispId(1610810785), MethodImpl(MethodImplOptions.InternalCall)]
        short GetHistoricData([In] short Index, [In] short Number = 0);

        [DispId(1610810786), MethodImpl(MethodImplOptions.InternalCall)]
        short ReadGranTotal();

        [DispId(1610810787), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintZReport([In] short OperatorCode);

        [DispId(1610810788), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintZReport_FinancialData([In] short OperatorCode);

        /// <summary>
        /// The fiscal-memory report calls mirror opZFNumPro, opZFDate and opZSommaSFDate, with
        /// identical short parameters under English names.
        /// </summary>
        [DispId(1610810789), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintFMReportByNumber([In] short OperatorCode, [In] short N1, [In] short N2);

        [DispId(1610810790), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintFMReportByDate([In] short OperatorCode, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

        [DispId(1610810791), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintFMReportSummingByDate([In] short OperatorCode, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

        [DispId(1610810792), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintFMReportAll([In] short OperatorCode);

        [DispId(1610810793), MethodImpl(MethodImplOptions.InternalCall)]
        short SetHeaderLine([In] short RowIndex, [In, MarshalAs(UnmanagedType.BStr)] string RowText);

        [DispId(1610810794), MethodImpl(MethodImplOptions.InternalCall)]
        short GetHeaderLine([In] short RowIndex);

        [DispId(1610810795), MethodImpl(MethodImplOptions.InternalCall)]
        short SetFiscalManufacturingSerialNumber([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string SerialNumber, [In, MarshalAs(UnmanagedType.BStr)] string PrinterModel);

        [DispId(1610810796), MethodImpl(MethodImplOptions.InternalCall)]
        short GetFiscalManufacturingSerialNumber([In] short OperatorCode);

        [DispId(1610810797), MethodImpl(MethodImplOptions.InternalCall)]
        short SetFiscalSerialNumber([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string FiscalSerialNumber, [In, MarshalAs(UnmanagedType.BStr)] string PrinterModel, [In, MarshalAs(UnmanagedType.BStr)] string AreaID, [In, MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1610810798), MethodImpl(MethodImplOptions.InternalCall)]
        short GetFiscalSerialNumber([In] short OperatorCode);

        /// <summary>
        /// ReportType and DataIndex are plain shorts beside the OperationType enum, and FirstRead
        /// again marks the opening call of a sequence.
        /// </summary>
        [DispId(1610810799), MethodImpl(MethodImplOptions.InternalCall)]
        short Get_PrintReport([In] short OperatorCode, [In] enum_EPS_REPORT OperationType, [In] short ReportType, [In] short DataIndex, [In, MarshalAs(UnmanagedType.BStr)] string Spare, [In] bool FirstRead);

        /// <summary>
        /// Thirteen parameters: two enum or short selectors, an access mode, a date range as six
        /// shorts, a numbered range as two shorts, and FirstRead. The shorts alone give no hint
        /// which of the two ranges the component uses; AccessDataMode sits ahead of both.
        /// </summary>
        [DispId(1610810800), MethodImpl(MethodImplOptions.InternalCall)]
        short Get_PrintFMReport([In] short OperatorCode, [In] enum_EPS_FM_REPORT OperationType, [In] short ReportAmountType, [In] short AccessDataMode, [In] short DDStart, [In] short MMStart, [In] short YYYYStart, [In] short DDEnd, [In] short MMEnd, [In] short YYYYEnd, [In] short ZRepStart, [In] short ZRepEnd, [In] bool FirstRead);

        /// <summary>
        /// Twenty-one parameters, covering a date range, a Z-report range, a ticket range and start
        /// and end times as hour, minute and second shorts. All these shorts are adjacent, so only
        /// named arguments reliably keep each value in its slot.
        /// </summary>
        [DispId(1610810801), MethodImpl(MethodImplOptions.InternalCall)]
        short Get_PrintEJReport([In] short OperatorCode, [In] enum_EPS_DGFE_REPORT OperationType, [In] short DocumentType, [In] short AccessDataMode, [In] short DDStart, [In] short MMStart, [In] short YYYYStart, [In] short DDEnd, [In] short MMEnd, [In] short YYYYEnd, [In] short ZRepStart, [In] short ZRepEnd, [In] short TicketStart, [In] short TicketEnd, [In] short TimeHHStart, [In] short TimeMMStart, [In] short TimeSSStart, [In] short TimeHHEnd, [In] short TimeMMEnd, [In] short TimeSSEnd, [In] bool FirstRead);

        /// <summary>
        /// The same five-short shape as opProgDataOra, with no seconds, although a LastSec property
        /// exists for read-backs.
        /// </summary>
        [DispId(1610810802), MethodImpl(MethodImplOptions.InternalCall)]
        short SetDate([In] short dd, [In] short MM, [In] short YYYY, [In] short HHour, [In] short MMinute);

        [DispId(1610810803), MethodImpl(MethodImplOptions.InternalCall)]
        short GetDate();

        /// <summary>
        /// Mirrors opProgReparto argument for argument. SingleItem and GoodsTypologyCollection sit
        /// where Item and SuperGruppoMerceologico do there.
        /// </summary>
        [DispId(1610810804), MethodImpl(MethodImplOptions.InternalCall)]
        short SetDepartment([In] short DepartmentCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Price1, [In, MarshalAs(UnmanagedType.Currency)] decimal Price2, [In, MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short SingleItem, [In] short VatCode, [In, MarshalAs(UnmanagedType.Currency)] decimal PriceLimit, [In] short PrintoutGroup, [In] short GoodsTypologyCollection, [In, MarshalAs(UnmanagedType.BStr)] string MeasureUnit);

        [DispId(1610810805), MethodImpl(MethodImplOptions.InternalCall)]
        short GetDepartment([In] short DepartmentCode);

        [DispId(1610810806), MethodImpl(MethodImplOptions.InternalCall)]
        short SetPLU([In] short PLUCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Price1, [In, MarshalAs(UnmanagedType.Currency)] decimal Price2, [In, MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short Department, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);

        [DispId(1610810807), MethodImpl(MethodImplOptions.InternalCall)]
        short GetPLU([In] short PLUCode);

        /// <summary>
        /// The rate is a float like opProgTassa's Aliquota, so write and read-back share float
        /// precision.
        /// </summary>
        [DispId(1610810808), MethodImpl(MethodImplOptions.InternalCall)]
        short SetVatTable([In] short VatCode, [In] float VatValue);

        [DispId(1610810809), MethodImpl(MethodImplOptions.InternalCall)]
        short GetVatTable([In] short VatCode);

        [DispId(1610810810), MethodImpl(MethodImplOptions.InternalCall)]
        short SetFlags([In] short FlagIdx, [In] short FlagValue);

        [DispId(1610810811), MethodImpl(MethodImplOptions.InternalCall)]
        short GetFlags([In] short FlagIdx);

        /// <summary>
        /// SetConfigurazion and GetConfigurazion keep that spelling. Callers must match it exactly,
        /// because the name binds to this member's slot.
        /// </summary>
        [DispId(1610810812), MethodImpl(MethodImplOptions.InternalCall)]
        short SetConfigurazion([In] short ConfIdx, [In] short ConfValue);

        [DispId(1610810813), MethodImpl(MethodImplOptions.InternalCall)]
        short GetConfigurazion([In] short ConfIdx);

        [DispId(1610810814), MethodImpl(MethodImplOptions.InternalCall)]
        short SetHeaderFont([In] short HeaderRowIndex, [In] short HeaderRowFont);

        [DispId(1610810815), MethodImpl(MethodImplOptions.InternalCall)]
        short GetHeaderFont([In] short HeaderRowIndex);

        /// <summary>
        /// Alignment here is enum_EPS_DISPLAY_ALIGNMENT, a different type from the
        /// enumEPS_ALIGNLIGHT used by PrintRecAdjustment, so an alignment value cannot move between
        /// these calls without a cast.
        /// </summary>
        [DispId(1610810816), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecAdjustmentVoid([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short AdjustmentVoidType, [In] short DepartmentCode, [In] enum_EPS_DISPLAY_ALIGNMENT Alignment);

        /// <summary>
        /// Uses the same payment enum and index as PrintRecTotal, but alignment is
        /// enum_EPS_DISPLAY_ALIGNMENT, not enumEPS_ALIGNLIGHT.
        /// </summary>
        [DispId(1610810817), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecTotalVoid([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] enumPAYMENT_TYPE PaymentType, [In] short PaymentIndex, [In] enum_EPS_DISPLAY_ALIGNMENT Alignment);

        [DispId(1745028365)]
        bool LastMaintenanceCounterReset { [DispId(1745028365), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028364)]
        enum_EPS_MAINTENANCE_COUNTER LastMaintenanceCounterType { [DispId(1745028364), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028363)]
        int LastMaintenanceCounterValue { [DispId(1745028363), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028362)]
        enum_EPS_MEMORY_DUMP LastMemoryDumpType { [DispId(1745028362), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028361)]
        string LastMemoryDumpHexInitAddressToRead { [DispId(1745028361), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745028360)]
        short LastMemoryDumpBytesToRead { [DispId(1745028360), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// The dump comes back as a string. Its length relative to LastMemoryDumpBytesToRead is not
        /// fixed by this declaration.
        /// </summary>
        [DispId(1745028359)]
        string LastMemoryDump { [DispId(1745028359), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745028358)]
        short LastFiscalDocNumber { [DispId(1745028358), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028357)]
        short LastFiscalDocNumberOfLines { [DispId(1745028357), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028356)]
        short LastFiscalDocNumberOfHeaderLines { [DispId(1745028356), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028355)]
        bool LastFiscalDocPrintHeader { [DispId(1745028355), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028354)]
        bool LastFiscalDocDefaultPrintFiscalDoc { [DispId(1745028354), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028353)]
        short LastTrailerLineNumber { [DispId(1745028353), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028352)]
        string LastTrailerLineDescription { [DispId(1745028352), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// LastFSN, LastAPPROVAL and LastAREAID are get-only strings. Their counterparts go in
        /// through SetFiscalSerialNumber's BSTR parameters.
        /// </summary>
        [DispId(1745028351)]
        string LastFSN { [DispId(1745028351), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745028350)]
        string LastAPPROVAL { [DispId(1745028350), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745028349)]
        string LastAREAID { [DispId(1745028349), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// A seconds field although neither SetDate nor opProgDataOra accepts seconds, so any value
        /// here comes from the component.
        /// </summary>
        [DispId(1745028348)]
        short LastSec { [DispId(1745028348), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028347)]
        short LastZReportNumber { [DispId(1745028347), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028346)]
        short LastTicketNumber { [DispId(1745028346), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028345)]
        short LastDocType { [DispId(1745028345), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028344)]
        short LastRowFont { [DispId(1745028344), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028343)]
        short LastOperationType { [DispId(1745028343), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028342)]
        short LastEJRowNumber { [DispId(1745028342), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// A DateTime from the automation DATE type, carrying both day and time of day in one
        /// double.
        /// </summary>
        [DispId(1745028341)]
        DateTime LastTimeStamp { [DispId(1745028341), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028340)]
        string LastFMData { [DispId(1745028340), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1745028339)]
        string LastReportData { [DispId(1745028339), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// A read-write bool marshaled as VARIANT_BOOL. Setting it changes state on the component
        /// object that later string calls share.
        /// </summary>
        [DispId(1745028546)]
        bool OEMStringConversion { [DispId(1745028546), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1745028546), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(1610810929), MethodImpl(MethodImplOptions.InternalCall)]
        short PrintRecAdjustment([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short TypeMinus, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

        [DispId(1610810930), MethodImpl(MethodImplOptions.InternalCall)]
        short GetForeignCurrency([In] short CurrencyCode);

        /// <summary>
        /// Adds a Spare BSTR to the shape of opProgValuta. The change rate stays a double, matching
        /// LastForeignCurrencyChangeRate.
        /// </summary>
        [DispId(1610810931), MethodImpl(MethodImplOptions.InternalCall)]
        short SetForeignCurrency([In] short CurrencyCode, [In, MarshalAs(UnmanagedType.BStr)] string CurrencyDescription, [In] double CurrencyChangeRate, [In, MarshalAs(UnmanagedType.BStr)] string Spare);

        [DispId(1745028549)]
        short LastForeignCurrencyCode { [DispId(1745028549), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(1745028548)]
        string LastForeignCurrencyDescription { [DispId(1745028548), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// A double, so rates keep more precision than the four decimal places CURRENCY gives money
        /// amounts.
        /// </summary>
        [DispId(1745028547)]
        double LastForeignCurrencyChangeRate { [DispId(1745028547), MethodImpl(MethodImplOptions.InternalCall)] get; }
    }
}
