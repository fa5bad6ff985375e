/*
 * Gives .NET code a typed, early-bound view of an external COM object. Every member is a
 * declaration only, and each call crosses into the component through the runtime's COM interop
 * marshaller, which converts decimal to OLE CURRENCY, string to BSTR, bool to VARIANT_BOOL and
 * DateTime to OLE DATE in either direction. Most operations take 16-bit codes, amounts and text
 * and hand back one 16-bit result. A large block of get-only properties exposes values the
 * component holds between calls, and a few read-write properties plus the Port and Socket methods
 * configure its link. Nothing here keeps state, checks arguments or enforces a call order; all of
 * that lives in the component.
 */
namespace MelreRa
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// TypeLibType 16 is TypeLibTypeFlags.FHidden, so the interface is marked hidden in the type
    /// library. ComImport with this Guid makes a cast from a runtime-callable wrapper issue
    /// QueryInterface for exactly this IID; if the Guid changes, the cast fails with
    /// InvalidCastException. With no InterfaceType attribute the interface is treated as dual.
    /// Early-bound calls go through vtable slots numbered by declaration order after the seven
    /// IUnknown and IDispatch slots, so the first method below sits in slot 7. Reordering,
    /// inserting or removing any member shifts every later slot.
    /// </summary>
    [TypeLibType(((short)(16)))]
    [Guid("C2F81D86-CBBA-4AA8-943E-92101F8B346F")]
    [ComImport()]
    public interface MivolixFPControl___v9
    {
        
        /// <summary>
        /// Takes a 16-bit level and a 32-bit code (I4, so values up to 2147483647 pass unchanged).
        /// The component's text comes back as a BSTR, which the marshaller copies into a managed
        /// string and then frees. The DispIds from here down to PortIsOpen rise by one per method.
        /// Each must equal the component's own DISPID or late-bound IDispatch calls reach the wrong
        /// member; early-bound calls depend only on position.
        /// </summary>
        [DispId(1610809462)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetLastErrorDescription([In()] [MarshalAs(UnmanagedType.I2)] short ErrorLevel, [In()] [MarshalAs(UnmanagedType.I4)] int ErrorCode);
        
        /// <summary>
        /// The short is the component's retval, not the HRESULT. None of these methods carries
        /// PreserveSig, so a failing HRESULT never shows up in the returned value; interop turns it
        /// into an exception (COMException or a mapped type) thrown from the call. CodOpr is
        /// marshaled as I2 here and in every other member that takes it, so it ranges from -32768
        /// to 32767.
        /// </summary>
        [DispId(1610809463)]
        short opApriCassetto([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        /// <summary>
        /// TipoCarta is an enum with no MarshalAs, so it crosses as its underlying integer value.
        /// C# lets any integer be cast to an enum type, so an undefined value passes through this
        /// layer unchecked, and only the component sees and judges the number.
        /// </summary>
        [DispId(1610809464)]
        short opAlzoCarta([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] enumEPS_PAPER TipoCarta);
        
        /// <summary>
        /// Currency marshaling turns the decimal into an OLE CURRENCY, a 64-bit integer scaled by
        /// 10,000, so at most four decimal places survive. For example, 12.3456m arrives as the
        /// integer 123456. The representable range is roughly plus or minus 922 trillion, far
        /// narrower than decimal's own range.
        /// </summary>
        [DispId(1610809465)]
        short opAssegno([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);
        
        [DispId(1610809466)]
        short opAttivazioneEuro([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        [DispId(1610809467)]
        short opBloccoTastiera([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        /// <summary>
        /// Importo is optional with default 0m. C# bakes that constant into each call site at
        /// compile time, so when the caller omits it the component still receives an explicit
        /// CURRENCY zero, never a missing argument. Changing the default here only affects callers
        /// after they are recompiled.
        /// </summary>
        [DispId(1610809468)]
        short opContante([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Importo = 0m);
        
        /// <summary>
        /// Only the trailing ImportoValuta can be left out. NValuta is required and picks a slot by
        /// 16-bit number, and the amount defaults to 0m in the same compile-time way as
        /// opContante's.
        /// </summary>
        [DispId(1610809469)]
        short opContanteVal([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NValuta, [In()] [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0m);
        
        [DispId(1610809470)]
        short opCorr([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        [DispId(1610809471)]
        short opCredCC([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NCartaCC);
        
        /// <summary>
        /// DescRiga is a BSTR. A null string crosses as a null BSTR pointer, while a zero-length
        /// string crosses as an allocated BSTR of length zero, so the two stay distinguishable on
        /// the component's side.
        /// </summary>
        [DispId(1610809472)]
        short opDatiSNoFisc([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short Font, [In()] [MarshalAs(UnmanagedType.BStr)] string DescRiga);
        
        [DispId(1610809473)]
        short opDescAgg([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string Descr);
        
        /// <summary>
        /// Unlike the neighbouring ops, the result is marshaled as UnmanagedType.Struct, that is a
        /// VARIANT, and surfaces as object. Its runtime type depends on what the component puts in
        /// the VARIANT (VT_EMPTY becomes null, VT_I2 a short, VT_BSTR a string and so on). Callers
        /// must test the type before casting, or an InvalidCastException follows.
        /// </summary>
        [DispId(1610809474)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object opEndSNoFisc([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        /// <summary>
        /// Has the same one-argument shape as opApriCassetto. Its name pairs it with opEndSNoFisc,
        /// but nothing in the interface links or orders the two calls.
        /// </summary>
        [DispId(1610809475)]
        short opIniSNoFisc([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        /// <summary>
        /// NumVisore and Cursore both default to 0. Defaults fill only the trailing parameters
        /// after the last one supplied, so setting Cursore alone needs a named argument (Cursore:
        /// 3) or an explicit NumVisore in front of it.
        /// </summary>
        [DispId(1610809476)]
        short opMsgVisoreCortesia([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string Descr, [In()] [MarshalAs(UnmanagedType.I2)] short NumVisore = 0, [In()] [MarshalAs(UnmanagedType.I2)] short Cursore = 0);
        
        /// <summary>
        /// Most opProg* setters, this one included, start with the item number instead of CodOpr.
        /// Code that copies a call pattern from the transaction ops above must drop that first
        /// argument.
        /// </summary>
        [DispId(1610809477)]
        short opProgConf([In()] [MarshalAs(UnmanagedType.I2)] short NumConf, [In()] [MarshalAs(UnmanagedType.I2)] short Conf);
        
        [DispId(1610809478)]
        short opProgCredCC([In()] [MarshalAs(UnmanagedType.I2)] short NCartaCC, [In()] [MarshalAs(UnmanagedType.BStr)] string DescCartaCC);
        
        /// <summary>
        /// Day, month, year, hour and minute travel as five separate 16-bit parts. A four-digit
        /// year fits easily because I2 tops out at 32767. Nothing on this side checks that the
        /// parts form a valid calendar date or time; they are marshaled exactly as given.
        /// </summary>
        [DispId(1610809479)]
        short opProgDataOra([In()] [MarshalAs(UnmanagedType.I2)] short Giorno, [In()] [MarshalAs(UnmanagedType.I2)] short Mese, [In()] [MarshalAs(UnmanagedType.I2)] short Anno, [In()] [MarshalAs(UnmanagedType.I2)] short Ore, [In()] [MarshalAs(UnmanagedType.I2)] short Minuti);
        
        [DispId(1610809480)]
        short opProgFlag([In()] [MarshalAs(UnmanagedType.I2)] short NumFlag, [In()] [MarshalAs(UnmanagedType.I2)] short Flag);
        
        /// <summary>
        /// PerOpr is R4, a 32-bit float with about seven significant digits, and most decimal
        /// fractions are only approximated. For example, 0.1 is actually sent as 0.100000001490116.
        /// DescOpr and CodOprSegr sit between the two numeric arguments, so the order matters.
        /// </summary>
        [DispId(1610809481)]
        short opProgOpr([In()] [MarshalAs(UnmanagedType.I2)] short NumeroOperatore, [In()] [MarshalAs(UnmanagedType.BStr)] string DescOpr, [In()] [MarshalAs(UnmanagedType.I2)] short CodOprSegr, [In()] [MarshalAs(UnmanagedType.R4)] float PerOpr);
        
        /// <summary>
        /// Takes eleven positional arguments with no defaults: three prices and a limit as
        /// CURRENCY, codes as I2 and two BSTRs. Several shorts and decimals sit side by side, so
        /// swapping two of the same type still compiles. Named arguments are the only call-site
        /// guard against that.
        /// </summary>
        [DispId(1610809482)]
        short opProgReparto([In()] [MarshalAs(UnmanagedType.I2)] short NReparto, [In()] [MarshalAs(UnmanagedType.BStr)] string DescReparto, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo1, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo2, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo3, [In()] [MarshalAs(UnmanagedType.I2)] short Item, [In()] [MarshalAs(UnmanagedType.I2)] short NTassaRep, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Limite, [In()] [MarshalAs(UnmanagedType.I2)] short GruppoStampa, [In()] [MarshalAs(UnmanagedType.I2)] short SuperGruppoMerceologico, [In()] [MarshalAs(UnmanagedType.BStr)] string UMFattura);
        
        [DispId(1610809483)]
        short opProgRigaInt([In()] [MarshalAs(UnmanagedType.I2)] short NRigaInt, [In()] [MarshalAs(UnmanagedType.BStr)] string DescInt);
        
        /// <summary>
        /// Aliquota is R4. Whole numbers up to 16,777,216 are exact in a float, while a value with
        /// a fractional part such as 0.22 is stored as the nearest binary approximation.
        /// </summary>
        [DispId(1610809484)]
        short opProgTassa([In()] [MarshalAs(UnmanagedType.I2)] short NTassa, [In()] [MarshalAs(UnmanagedType.R4)] float Aliquota);
        
        [DispId(1610809485)]
        short opProgTicket([In()] [MarshalAs(UnmanagedType.I2)] short NTipoTicket, [In()] [MarshalAs(UnmanagedType.BStr)] string DescTicket, [In()] [MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);
        
        /// <summary>
        /// ValoreValuta is R8, a double, unlike the CURRENCY amounts elsewhere. It can carry more
        /// than four decimal places (1.234567 keeps all six digits), but as binary floating point
        /// it does not round-trip every decimal exactly.
        /// </summary>
        [DispId(1610809486)]
        short opProgValuta([In()] [MarshalAs(UnmanagedType.I2)] short NValuta, [In()] [MarshalAs(UnmanagedType.BStr)] string DescValuta, [In()] [MarshalAs(UnmanagedType.R8)] double ValoreValuta);
        
        [DispId(1610809487)]
        short opProgTipoRigaInt([In()] [MarshalAs(UnmanagedType.I2)] short NumRiga, [In()] [MarshalAs(UnmanagedType.I2)] short TipoStampa);
        
        /// <summary>
        /// Each opRead* method from here to opReadTipoRigaInt takes only a selector and returns a
        /// 16-bit result, with no out or ref parameter. Any data read therefore has to come back
        /// through some other member, such as the get-only properties below.
        /// </summary>
        [DispId(1610809488)]
        short opReadConf([In()] [MarshalAs(UnmanagedType.I2)] short NumConf);
        
        [DispId(1610809489)]
        short opReadCredCC([In()] [MarshalAs(UnmanagedType.I2)] short NCartaCC);
        
        [DispId(1610809490)]
        short opReadDataOra();
        
        [DispId(1610809491)]
        short opReadFlag([In()] [MarshalAs(UnmanagedType.I2)] short NumFlag);
        
        [DispId(1610809492)]
        short opReadMatrFisc([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        [DispId(1610809493)]
        short opReadOpr([In()] [MarshalAs(UnmanagedType.I2)] short NumeroOperatore);
        
        [DispId(1610809494)]
        short opReadReparto([In()] [MarshalAs(UnmanagedType.I2)] short NReparto);
        
        [DispId(1610809495)]
        short opReadTassa([In()] [MarshalAs(UnmanagedType.I2)] short NTassa);
        
        [DispId(1610809496)]
        short opReadTicket([In()] [MarshalAs(UnmanagedType.I2)] short NTipoTicket);
        
        [DispId(1610809497)]
        short opReadValuta([In()] [MarshalAs(UnmanagedType.I2)] short NValuta);
        
        [DispId(1610809498)]
        short opReadTipoRigaInt([In()] [MarshalAs(UnmanagedType.I2)] short NumRiga);
        
        /// <summary>
        /// The last two parameters are optional: TipoPrezzo defaults to 1 and CodProd to a fixed
        /// string of zero digits. Both are compiled into the call site, so the component receives
        /// the same values whether they were omitted or passed explicitly.
        /// </summary>
        [DispId(1610809499)]
        short opReparto([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] [MarshalAs(UnmanagedType.I2)] short Rep, [In()] [MarshalAs(UnmanagedType.I2)] short TipoPrezzo = 1, [In()] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        
        /// <summary>
        /// PercReparto is R4. The Plus and Minus variants share one signature, so calling the wrong
        /// one compiles without complaint; only the method name, and so the DispId and slot,
        /// differs.
        /// </summary>
        [DispId(1610809500)]
        short opRepartoPercPlus([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.R4)] float PercReparto);
        
        [DispId(1610809501)]
        short opRepartoPercMinus([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.R4)] float PercReparto);
        
        /// <summary>
        /// The quantity Qta is a 16-bit integer placed before Prezzo, so it holds only whole
        /// numbers from -32768 to 32767. The QDec variant below takes a float QtaDec in the same
        /// position for fractional quantities.
        /// </summary>
        [DispId(1610809502)]
        short opRepartoQInt([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] [MarshalAs(UnmanagedType.I2)] short Qta, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] [MarshalAs(UnmanagedType.I2)] short Rep, [In()] [MarshalAs(UnmanagedType.I2)] short TipoPrezzo = 1, [In()] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        
        /// <summary>
        /// A float QtaDec keeps about seven significant digits. 1.5 is exact, but 0.333 is sent as
        /// 0.333000004291534. TipoPrezzo and CodProd default exactly as in opReparto.
        /// </summary>
        [DispId(1610809503)]
        short opRepartoQDec([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] [MarshalAs(UnmanagedType.R4)] float QtaDec, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] [MarshalAs(UnmanagedType.I2)] short Rep, [In()] [MarshalAs(UnmanagedType.I2)] short TipoPrezzo = 1, [In()] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        
        /// <summary>
        /// Has the same parameter list and defaults as opReparto; only the DispId and vtable
        /// position differ. If the two declarations are swapped, early-bound calls meant for one
        /// reach the other with no type error.
        /// </summary>
        [DispId(1610809504)]
        short opRepartoStorno([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] [MarshalAs(UnmanagedType.I2)] short Rep, [In()] [MarshalAs(UnmanagedType.I2)] short TipoPrezzo = 1, [In()] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        
        /// <summary>
        /// Same argument order as opRepartoQDec (DescProd, then the float QtaDec, then Prezzo), so
        /// a call can move between the two by changing only the method name.
        /// </summary>
        [DispId(1610809505)]
        short opRepartoStornoQDec([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] [MarshalAs(UnmanagedType.R4)] float QtaDec, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] [MarshalAs(UnmanagedType.I2)] short Rep, [In()] [MarshalAs(UnmanagedType.I2)] short TipoPrezzo = 1, [In()] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        
        /// <summary>
        /// Mirrors opRepartoQInt, with a 16-bit integer Qta before the price and the same two
        /// trailing defaults.
        /// </summary>
        [DispId(1610809506)]
        short opRepartoStornoQInt([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] [MarshalAs(UnmanagedType.I2)] short Qta, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] [MarshalAs(UnmanagedType.I2)] short Rep, [In()] [MarshalAs(UnmanagedType.I2)] short TipoPrezzo = 1, [In()] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        
        /// <summary>
        /// Has the same shape as opReparto and opRepartoStorno, so the compiler cannot tell these
        /// three calls apart by their arguments.
        /// </summary>
        [DispId(1610809507)]
        short opRepartoReso([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] [MarshalAs(UnmanagedType.I2)] short Rep, [In()] [MarshalAs(UnmanagedType.I2)] short TipoPrezzo = 1, [In()] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        
        [DispId(1610809508)]
        short opRepartoResoQInt([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] [MarshalAs(UnmanagedType.I2)] short Qta, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] [MarshalAs(UnmanagedType.I2)] short Rep, [In()] [MarshalAs(UnmanagedType.I2)] short TipoPrezzo = 1, [In()] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        
        /// <summary>
        /// Unlike the other opReparto* methods, Rep is declared [In, Out] ref short. The caller
        /// must pass a variable (ref rep), not a literal. The marshaller copies the 16-bit value in
        /// and, after the call returns, copies whatever the component left there back into that
        /// variable, so the caller's department number can change.
        /// </summary>
        [DispId(1610809509)]
        short opRepartoResoQDec([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] [MarshalAs(UnmanagedType.R4)] float QtaDec, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] [MarshalAs(UnmanagedType.I2)] [Out()] ref short Rep, [In()] [MarshalAs(UnmanagedType.I2)] short TipoPrezzo = 1, [In()] [MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        
        [DispId(1610809510)]
        short opRiavvioStampaDaFineCarta([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        /// <summary>
        /// NRiga is a 16-bit line selector and DescRiga a BSTR. No length limit is applied on this
        /// side; the whole string is passed as given.
        /// </summary>
        [DispId(1610809511)]
        short opRigheAgg([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NRiga, [In()] [MarshalAs(UnmanagedType.BStr)] string DescRiga);
        
        [DispId(1610809512)]
        short opRistampaScontr([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        [DispId(1610809513)]
        short opSBloccoTastiera([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        [DispId(1610809514)]
        short opSubTot([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        /// <summary>
        /// Importo is CURRENCY, so the same four-decimal rule as opAssegno applies: 0.12345m cannot
        /// arrive with its fifth decimal place intact.
        /// </summary>
        [DispId(1610809515)]
        short opSubTotAbbuono([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Importo);
        
        /// <summary>
        /// The Plus and Minus subtotal variants share one signature (short, float), just like the
        /// department-level pair above.
        /// </summary>
        [DispId(1610809516)]
        short opSubTotPercPlus([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.R4)] float Perc);
        
        [DispId(1610809517)]
        short opSubTotPercMinus([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.R4)] float Perc);
        
        /// <summary>
        /// NTipoTicket selects by 16-bit number and ValoreTicket travels as CURRENCY; both are
        /// required.
        /// </summary>
        [DispId(1610809518)]
        short opTicket([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NTipoTicket, [In()] [MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);
        
        [DispId(1610809519)]
        short opVoidTot([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        /// <summary>
        /// The opXTot* and opZTot* methods use two shapes: CodOpr alone, or CodOpr plus a 16-bit
        /// selector. X and Z forms with the same suffix have identical signatures, so only the
        /// method name separates them at compile time, and an accidental swap still compiles.
        /// </summary>
        [DispId(1610809520)]
        short opXTotFinGior([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        [DispId(1610809521)]
        short opXTotFinPer([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        [DispId(1610809522)]
        short opXTotOprGior([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NumeroOperatore);
        
        [DispId(1610809523)]
        short opXTotOprPer([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NumeroOperatore);
        
        [DispId(1610809524)]
        short opXTotOreGior([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        [DispId(1610809525)]
        short opXTotOrePer([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        /// <summary>
        /// NumeroReparto is I2 like the operator selectors, so the same -32768 to 32767 range
        /// applies.
        /// </summary>
        [DispId(1610809526)]
        short opXTotRepGior([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NumeroReparto);
        
        [DispId(1610809527)]
        short opXTotRepPer([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NumeroReparto);
        
        [DispId(1610809528)]
        short opZChiusuraFisc([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        [DispId(1610809529)]
        short opZTotFinGior([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        [DispId(1610809530)]
        short opZTotOreGior([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        [DispId(1610809531)]
        short opZTotOprGior([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NumeroOperatore);
        
        [DispId(1610809532)]
        short opZTotFinPer([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        [DispId(1610809533)]
        short opZTotOrePer([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        [DispId(1610809534)]
        short opZTotOprPer([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NumeroOperatore);
        
        [DispId(1610809535)]
        short opZFiscMem([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        /// <summary>
        /// Returns nothing, so the only failure signal this call can give is an exception raised
        /// from a failing HRESULT.
        /// </summary>
        [DispId(1610809536)]
        void PortOpen();
        
        [DispId(1610809537)]
        void PortClose();
        
        /// <summary>
        /// The bool result is a VARIANT_BOOL converted by the marshaller: -1 comes back as true and
        /// 0 as false.
        /// </summary>
        [DispId(1610809538)]
        bool PortIsOpen();
        
        /// <summary>
        /// Read-write BSTR property. Both accessors reuse DispId 1745027139 because IDispatch tells
        /// get from put by invoke flag, not by id. For early binding, the getter and setter each
        /// take their own vtable slot in the order written, so swapping them or splitting the
        /// property into methods shifts every later slot.
        /// </summary>
        [DispId(1745027139)]
        string Settings
        {
            [DispId(1745027139)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027139)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// A 16-bit read-write value. The marshaller accepts anything from -32768 to 32767; any
        /// range check is left to the component.
        /// </summary>
        [DispId(1745027138)]
        short COMPort
        {
            [DispId(1745027138)]
            get;
            [DispId(1745027138)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.I2)]
            set;
        }
        
        /// <summary>
        /// Enum-typed property; the value crosses as its underlying integer in both directions, so
        /// an undefined number read back still casts to the enum without error.
        /// </summary>
        [DispId(1745027137)]
        enumEPS_EUROSETTINGS EuroSettings
        {
            [DispId(1745027137)]
            get;
            [DispId(1745027137)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// The get-only block from here to Revision exposes values that only the component can
        /// change. Their DispIds count down by one per property from this one, and the declaration
        /// order fixes the vtable slots just as for methods.
        /// </summary>
        [DispId(1745027136)]
        short LastEERR
        {
            [DispId(1745027136)]
            get;
        }
        
        [DispId(1745027135)]
        short LastOP
        {
            [DispId(1745027135)]
            get;
        }
        
        [DispId(1745027134)]
        short LastOPCode
        {
            [DispId(1745027134)]
            get;
        }
        
        /// <summary>
        /// Each read of a string getter is a COM call that returns a fresh BSTR, which is converted
        /// to a new managed string. Repeated reads in a loop cost a round trip each, so a local
        /// copy is cheaper.
        /// </summary>
        [DispId(1745027133)]
        string LastCodProd
        {
            [DispId(1745027133)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// R4 float read; whole numbers up to 16,777,216 come back exact, while fractional values
        /// are binary approximations.
        /// </summary>
        [DispId(1745027132)]
        float LastQta
        {
            [DispId(1745027132)]
            get;
        }
        
        [DispId(1745027131)]
        short LastTipoPre
        {
            [DispId(1745027131)]
            get;
        }
        
        /// <summary>
        /// A returned CURRENCY converts back to decimal with at most four decimal places, so the
        /// integer 123456 arrives as 12.3456m.
        /// </summary>
        [DispId(1745027130)]
        decimal LastPre
        {
            [DispId(1745027130)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027129)]
        decimal LastImp
        {
            [DispId(1745027129)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027128)]
        decimal LastImportoValuta
        {
            [DispId(1745027128)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027127)]
        short LastRep
        {
            [DispId(1745027127)]
            get;
        }
        
        /// <summary>
        /// Another CURRENCY getter; the scale of 10,000 applies on the way out just as on the way
        /// in.
        /// </summary>
        [DispId(1745027126)]
        decimal LastSubT
        {
            [DispId(1745027126)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027125)]
        float LastPerc
        {
            [DispId(1745027125)]
            get;
        }
        
        [DispId(1745027124)]
        decimal LastTotFisc
        {
            [DispId(1745027124)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027123)]
        decimal LastTotNFisc
        {
            [DispId(1745027123)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        /// <summary>
        /// LastGG, LastMM, LastAA, LastHH and LastMin are separate 16-bit getters. Each read is its
        /// own COM call, so the component could change state between two of them.
        /// </summary>
        [DispId(1745027122)]
        short LastGG
        {
            [DispId(1745027122)]
            get;
        }
        
        [DispId(1745027121)]
        short LastMM
        {
            [DispId(1745027121)]
            get;
        }
        
        [DispId(1745027120)]
        decimal LastNettoPrecedente
        {
            [DispId(1745027120)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027119)]
        short LastAA
        {
            [DispId(1745027119)]
            get;
        }
        
        [DispId(1745027118)]
        short LastHH
        {
            [DispId(1745027118)]
            get;
        }
        
        [DispId(1745027117)]
        short LastMin
        {
            [DispId(1745027117)]
            get;
        }
        
        /// <summary>
        /// Returned as an OLE DATE, a double counting days from the OLE epoch with the fractional
        /// part as time of day, which interop converts to DateTime. For example, a value of 0.5
        /// means noon on the epoch day.
        /// </summary>
        [DispId(1745027116)]
        System.DateTime LastDate
        {
            [DispId(1745027116)]
            get;
        }
        
        /// <summary>
        /// This is a 32-bit int, unlike most counters here, which are short. Its values can exceed
        /// 32767.
        /// </summary>
        [DispId(1745027115)]
        int LastNumSF
        {
            [DispId(1745027115)]
            get;
        }
        
        [DispId(1745027114)]
        int LastNumSNF
        {
            [DispId(1745027114)]
            get;
        }
        
        /// <summary>
        /// LastRim and LastRest are both CURRENCY getters with the four-decimal limit.
        /// </summary>
        [DispId(1745027113)]
        decimal LastRim
        {
            [DispId(1745027113)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027112)]
        decimal LastRest
        {
            [DispId(1745027112)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027111)]
        short LastCC
        {
            [DispId(1745027111)]
            get;
        }
        
        [DispId(1745027110)]
        short LastNumTick
        {
            [DispId(1745027110)]
            get;
        }
        
        [DispId(1745027109)]
        short LastNValuta
        {
            [DispId(1745027109)]
            get;
        }
        
        /// <summary>
        /// The subtotal getters here are CURRENCY, like the other amount getters.
        /// </summary>
        [DispId(1745027108)]
        decimal LastSubTotFisc
        {
            [DispId(1745027108)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027107)]
        decimal LastSubTotNFisc
        {
            [DispId(1745027107)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027106)]
        short LastNReparto
        {
            [DispId(1745027106)]
            get;
        }
        
        [DispId(1745027105)]
        string LastDescReparto
        {
            [DispId(1745027105)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745027104)]
        decimal LastPrezzo1
        {
            [DispId(1745027104)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027103)]
        decimal LastPrezzo2
        {
            [DispId(1745027103)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027102)]
        decimal LastPrezzo3
        {
            [DispId(1745027102)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027101)]
        short LastItem
        {
            [DispId(1745027101)]
            get;
        }
        
        /// <summary>
        /// A 16-bit index getter, typed the same way as the NTassaRep argument of opProgReparto.
        /// </summary>
        [DispId(1745027100)]
        short LastNTassaRep
        {
            [DispId(1745027100)]
            get;
        }
        
        [DispId(1745027099)]
        decimal LastLimite
        {
            [DispId(1745027099)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027098)]
        short LastGruppoStampa
        {
            [DispId(1745027098)]
            get;
        }
        
        [DispId(1745027097)]
        short LastSuperGruppoMerceologico
        {
            [DispId(1745027097)]
            get;
        }
        
        [DispId(1745027096)]
        string LastUMFattura
        {
            [DispId(1745027096)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745027095)]
        short LastNTassa
        {
            [DispId(1745027095)]
            get;
        }
        
        /// <summary>
        /// R4 float like opProgTassa's Aliquota, so the same approximation of fractional values
        /// applies.
        /// </summary>
        [DispId(1745027094)]
        float LastAliquota
        {
            [DispId(1745027094)]
            get;
        }
        
        [DispId(1745027093)]
        float LastPercReparto
        {
            [DispId(1745027093)]
            get;
        }
        
        [DispId(1745027092)]
        short LastNCartaCC
        {
            [DispId(1745027092)]
            get;
        }
        
        [DispId(1745027091)]
        string LastDescCartaCC
        {
            [DispId(1745027091)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745027090)]
        short LastNTipoTicket
        {
            [DispId(1745027090)]
            get;
        }
        
        [DispId(1745027089)]
        string LastDescTicket
        {
            [DispId(1745027089)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745027088)]
        decimal LastValoreTicket
        {
            [DispId(1745027088)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027087)]
        string LastDescValuta
        {
            [DispId(1745027087)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// This one is R8, a double, matching the double ValoreValuta of opProgValuta instead of
        /// the CURRENCY used for amounts.
        /// </summary>
        [DispId(1745027086)]
        double LastValoreValuta
        {
            [DispId(1745027086)]
            get;
        }
        
        [DispId(1745027085)]
        short LastNumeroOperatore
        {
            [DispId(1745027085)]
            get;
        }
        
        [DispId(1745027084)]
        string LastDescOpr
        {
            [DispId(1745027084)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745027083)]
        short LastCodOprSegr
        {
            [DispId(1745027083)]
            get;
        }
        
        [DispId(1745027082)]
        float LastPerOpr
        {
            [DispId(1745027082)]
            get;
        }
        
        [DispId(1745027081)]
        short LastNumFlag
        {
            [DispId(1745027081)]
            get;
        }
        
        [DispId(1745027080)]
        short LastFlag
        {
            [DispId(1745027080)]
            get;
        }
        
        [DispId(1745027079)]
        short LastNumConf
        {
            [DispId(1745027079)]
            get;
        }
        
        [DispId(1745027078)]
        short LastConf
        {
            [DispId(1745027078)]
            get;
        }
        
        [DispId(1745027077)]
        short LastNumRiga
        {
            [DispId(1745027077)]
            get;
        }
        
        [DispId(1745027076)]
        short LastTipoStampa
        {
            [DispId(1745027076)]
            get;
        }
        
        /// <summary>
        /// LastMatrFisc is a 32-bit int, while LastMatrFiscExtended further down is a string. Only
        /// the string form can hold non-digit characters.
        /// </summary>
        [DispId(1745027075)]
        int LastMatrFisc
        {
            [DispId(1745027075)]
            get;
        }
        
        /// <summary>
        /// Major, Minor and Revision are three independent 16-bit getters, each fetched by its own
        /// COM call.
        /// </summary>
        [DispId(1745027074)]
        short Major
        {
            [DispId(1745027074)]
            get;
        }
        
        [DispId(1745027073)]
        short Minor
        {
            [DispId(1745027073)]
            get;
        }
        
        [DispId(1745027072)]
        short Revision
        {
            [DispId(1745027072)]
            get;
        }
        
        /// <summary>
        /// This second block of methods resumes DispIds at 1610809595 after the property block, so
        /// they don't continue from PortIsOpen's 1610809538. The gap matters only to late binding;
        /// early binding uses position alone.
        /// </summary>
        [DispId(1610809595)]
        short opContanteEntrate([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Importo);
        
        [DispId(1610809596)]
        short opContanteUscite([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Importo);
        
        /// <summary>
        /// NContante selects an entry by 16-bit number and ImportoContante travels as CURRENCY.
        /// </summary>
        [DispId(1610809597)]
        short opContanteConDesc([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NContante, [In()] [MarshalAs(UnmanagedType.Currency)] decimal ImportoContante);
        
        [DispId(1610809598)]
        short opMsgPromo([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string DescrMsg);
        
        [DispId(1610809599)]
        short opProgContanteConDesc([In()] [MarshalAs(UnmanagedType.I2)] short NContante, [In()] [MarshalAs(UnmanagedType.BStr)] string DescContante);
        
        [DispId(1610809600)]
        short opRepartoAbbuono([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.Currency)] decimal ImportoAbbuono);
        
        /// <summary>
        /// A property placed between two method blocks. Its getter still takes a vtable slot right
        /// here, between opRepartoAbbuono and opScontrino, so it can't be moved into the property
        /// block above.
        /// </summary>
        [DispId(1745027267)]
        short LastNContanteDesc
        {
            [DispId(1745027267)]
            get;
        }
        
        [DispId(1610809681)]
        short opScontrino([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        /// <summary>
        /// Four of the methods that follow share this (short, decimal) shape: opContanteRecCredito,
        /// opAssegnoRecCredito, opAssegnoEntrate and opAssegnoUscite. Only the name picks the
        /// operation.
        /// </summary>
        [DispId(1610809682)]
        short opContanteRecCredito([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Importo);
        
        [DispId(1610809683)]
        short opAssegnoRecCredito([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);
        
        [DispId(1610809684)]
        short opAssegnoEntrate([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);
        
        [DispId(1610809685)]
        short opAssegnoUscite([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);
        
        /// <summary>
        /// The Val variants add a 16-bit NValuta before the CURRENCY amount. Only opAssegnoVal
        /// gives that amount a default of 0m.
        /// </summary>
        [DispId(1610809686)]
        short opAssegnoEntrateVal([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NValuta, [In()] [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);
        
        [DispId(1610809687)]
        short opAssegnoUsciteVal([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NValuta, [In()] [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);
        
        [DispId(1610809688)]
        short opAssegnoVal([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NValuta, [In()] [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0m);
        
        /// <summary>
        /// Numero is int with no MarshalAs. A C# int already marshals as a 32-bit I4, so leaving
        /// the attribute off changes nothing.
        /// </summary>
        [DispId(1610809689)]
        short opNonCalcola([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] int Numero);
        
        [DispId(1610809690)]
        short opContanteEntrateVal([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NValuta, [In()] [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);
        
        [DispId(1610809691)]
        short opContanteUsciteVal([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NValuta, [In()] [MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);
        
        /// <summary>
        /// PartitaIVA and CodiceFiscale in the next method are passed as BSTRs exactly as given; no
        /// format or length check happens on this side.
        /// </summary>
        [DispId(1610809692)]
        short opPartitaIVA([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string PartitaIVA);
        
        [DispId(1610809693)]
        short opCodFiscale([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string CodiceFiscale);
        
        /// <summary>
        /// StampaIntestazione is a bool with no MarshalAs. In a COM interface it marshals as
        /// VARIANT_BOOL, true as -1 and false as 0.
        /// </summary>
        [DispId(1610809694)]
        short opProgParFatt([In()] [MarshalAs(UnmanagedType.I2)] short NumFatt, [In()] [MarshalAs(UnmanagedType.I2)] short NumRigheTot, [In()] [MarshalAs(UnmanagedType.I2)] short NumRigheInTesta, [In()] bool StampaIntestazione, [In()] [MarshalAs(UnmanagedType.BStr)] string DescEsenzione);
        
        [DispId(1610809695)]
        short opReadParFatt();
        
        [DispId(1610809696)]
        short opReadContDesc([In()] [MarshalAs(UnmanagedType.I2)] short NContante);
        
        [DispId(1610809697)]
        short opXTotPLUGior([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short CodPLU);
        
        [DispId(1610809698)]
        short opXTotPLUPer([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short CodPLU);
        
        [DispId(1610809699)]
        short opZTotPLUGior([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short CodicePLU);
        
        [DispId(1610809700)]
        short opZTotPLUPer([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short CodicePLU);
        
        [DispId(1610809701)]
        short opZFNumPro([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short N1, [In()] [MarshalAs(UnmanagedType.I2)] short N2);
        
        [DispId(1610809702)]
        short opZFDate([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short DD1, [In()] [MarshalAs(UnmanagedType.I2)] short MM1, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY1, [In()] [MarshalAs(UnmanagedType.I2)] short DD2, [In()] [MarshalAs(UnmanagedType.I2)] short MM2, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY2);
        
        [DispId(1610809703)]
        short opZSommaSFDate([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short DD1, [In()] [MarshalAs(UnmanagedType.I2)] short MM1, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY1, [In()] [MarshalAs(UnmanagedType.I2)] short DD2, [In()] [MarshalAs(UnmanagedType.I2)] short MM2, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY2);
        
        /// <summary>
        /// The opReadTotaleFinanziario* family takes an enumEPS_PERIODO first, sometimes followed
        /// by a 16-bit selector. The enum crosses as its integer value, so any number cast to the
        /// enum type reaches the component unchecked.
        /// </summary>
        [DispId(1610809704)]
        short opReadTotaleFinanziarioReparto([In()] enumEPS_PERIODO Periodo, [In()] [MarshalAs(UnmanagedType.I2)] short NReparto);
        
        [DispId(1610809705)]
        short opReadTotaleFinanziarioResi([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809706)]
        short opReadTotaleFinanziarioStorni([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809707)]
        short opReadTotaleFinanziarioCorrezioni([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809708)]
        short opReadTotaleFinanziarioAnnulliScontrino([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809709)]
        short opReadTotaleFinanziarioScontiVal([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809710)]
        short opReadTotaleFinanziarioScontiPerc([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809711)]
        short opReadTotaleFinanziarioMaggiorazioniPerc([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809712)]
        short opReadTotaleFinanziarioRecCreditiContanti([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809713)]
        short opReadTotaleFinanziarioEntrateCont([In()] enumEPS_PERIODO Periodo, [In()] [MarshalAs(UnmanagedType.I2)] short NumeroValuta);
        
        [DispId(1610809714)]
        short opReadTotaleFinanziarioUsciteCont([In()] enumEPS_PERIODO Periodo, [In()] [MarshalAs(UnmanagedType.I2)] short NumeroValuta);
        
        [DispId(1610809715)]
        short opReadTotaleFinanziarioContantiVal([In()] enumEPS_PERIODO Periodo, [In()] [MarshalAs(UnmanagedType.I2)] short NumeroValuta);
        
        [DispId(1610809716)]
        short opReadTotaleFinanziarioContanti([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809717)]
        short opReadTotaleFinanziarioRecCreditiAssegni([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809718)]
        short opReadTotaleFinanziarioEntrateAssegni([In()] enumEPS_PERIODO Periodo, [In()] [MarshalAs(UnmanagedType.I2)] short NumeroValuta);
        
        [DispId(1610809719)]
        short opReadTotaleFinanziarioUsciteAssegni([In()] enumEPS_PERIODO Periodo, [In()] [MarshalAs(UnmanagedType.I2)] short NumeroValuta);
        
        [DispId(1610809720)]
        short opReadTotaleFinanziarioAssegni([In()] enumEPS_PERIODO Periodo, [In()] [MarshalAs(UnmanagedType.I2)] short NumeroValuta);
        
        [DispId(1610809721)]
        short opReadTotaleFinanziarioCredCC([In()] enumEPS_PERIODO Periodo, [In()] [MarshalAs(UnmanagedType.I2)] short NCartaCC);
        
        [DispId(1610809722)]
        short opReadTotaleFinanziarioTicket([In()] enumEPS_PERIODO Periodo, [In()] [MarshalAs(UnmanagedType.I2)] short NTicket);
        
        [DispId(1610809723)]
        short opReadTotaleFinanziarioTasse([In()] enumEPS_PERIODO Periodo, [In()] [MarshalAs(UnmanagedType.I2)] short NTassa);
        
        [DispId(1610809724)]
        short opReadTotaleFinanziarioApertureCassetto([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809725)]
        short opReadTotaleFinanziarioFatture([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809726)]
        short opReadTotaleFinanziarioRicevute([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809727)]
        short opReadTotaleFinanziarioScontriniFiscali([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809728)]
        short opReadTotaleFinanziarioScontriniMemoriaFiscale([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809729)]
        short opReadTotaleFinanziarioScontriniNonFiscali([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809730)]
        short opReadTotaleFinanziarioContantiConDesc([In()] enumEPS_PERIODO Periodo, [In()] [MarshalAs(UnmanagedType.I2)] short NContante);
        
        /// <summary>
        /// A string getter declared after the method block it sits behind; its slot position
        /// follows that block.
        /// </summary>
        [DispId(1745027342)]
        string LastDescContante
        {
            [DispId(1745027342)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745027341)]
        short LastNumFatt
        {
            [DispId(1745027341)]
            get;
        }
        
        [DispId(1745027340)]
        short LastNRigheFatt
        {
            [DispId(1745027340)]
            get;
        }
        
        [DispId(1745027339)]
        short LastNRigheBiancheFatt
        {
            [DispId(1745027339)]
            get;
        }
        
        [DispId(1745027338)]
        bool LastStampaIntestazione
        {
            [DispId(1745027338)]
            get;
        }
        
        [DispId(1745027337)]
        string LastDescEsenzione
        {
            [DispId(1745027337)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// LastNum is a 32-bit int. LastTotalePezziLetti and LastTotaleConteggiLetti below are ints
        /// too, while LastTotalePezziRepartoLetti is a double.
        /// </summary>
        [DispId(1745027336)]
        int LastNum
        {
            [DispId(1745027336)]
            get;
        }
        
        [DispId(1745027335)]
        short LastParametroDaLeggere
        {
            [DispId(1745027335)]
            get;
        }
        
        [DispId(1745027334)]
        short LastDatoLetto
        {
            [DispId(1745027334)]
            get;
        }
        
        [DispId(1745027333)]
        int LastTotalePezziLetti
        {
            [DispId(1745027333)]
            get;
        }
        
        /// <summary>
        /// CURRENCY getter; like the others it yields decimals with at most four fractional digits.
        /// </summary>
        [DispId(1745027332)]
        decimal LastTotaleImportiLetti
        {
            [DispId(1745027332)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027331)]
        int LastTotaleConteggiLetti
        {
            [DispId(1745027331)]
            get;
        }
        
        [DispId(1745027330)]
        decimal LastImponibileLetto
        {
            [DispId(1745027330)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027329)]
        double LastTotalePezziRepartoLetti
        {
            [DispId(1745027329)]
            get;
        }
        
        /// <summary>
        /// NumeroFattura is I4 here. SetInvoiceParameters' InvoiceNumber is only I2, so this call
        /// accepts numbers above 32767 that the 16-bit setter cannot carry.
        /// </summary>
        [DispId(1610809811)]
        short opFattura([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I4)] int NumeroFattura);
        
        [DispId(1610809812)]
        short opRicFiscale([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I4)] int NumeroRicevuta);
        
        [DispId(1610809813)]
        short opPromoAgg([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short NRigaPromo, [In()] [MarshalAs(UnmanagedType.BStr)] string DescPromo);
        
        [DispId(1610809814)]
        short opReadTotaleFinanziarioChiusureGiornaliere([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809815)]
        short opReadTotaleFinanziarioFiscaleGiornaliero([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809816)]
        short opReadTotaleFinanziarioMaggiorazioniVal([In()] enumEPS_PERIODO Periodo);
        
        [DispId(1610809817)]
        short opReadNumeroScontrino([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        /// <summary>
        /// TipoBarcode is a 16-bit code and BarCode a BSTR passed through as given.
        /// </summary>
        [DispId(1610809818)]
        short opPrintBarcode([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short TipoBarcode, [In()] [MarshalAs(UnmanagedType.BStr)] string BarCode);
        
        [DispId(1610809819)]
        short opRepartoValPlus([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.Currency)] decimal ValReparto);
        
        [DispId(1610809820)]
        short opSubTotValPlus([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.Currency)] decimal ValSubTotPlus);
        
        /// <summary>
        /// Qta comes before DescProd here, the reverse of opRepartoQDec, so moving a call between
        /// the two means reordering arguments. Because a float and a BSTR can't be swapped
        /// silently, the compiler catches that mistake.
        /// </summary>
        [DispId(1610809821)]
        short opRepartoLight([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.R4)] float Qta, [In()] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] [MarshalAs(UnmanagedType.I2)] short Rep, [In()] enumEPS_ALIGNLIGHT Allineamento);
        
        [DispId(1610809822)]
        short opReadStato([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        /// <summary>
        /// Takes only a file path string, with no CodOpr; the path is passed through as given and
        /// this side does not check that the file exists.
        /// </summary>
        [DispId(1610809823)]
        short opProgLogoGrafico([In()] [MarshalAs(UnmanagedType.BStr)] string FullFilePath);
        
        [DispId(1610809824)]
        short opZDGFENumPro([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short dd, [In()] [MarshalAs(UnmanagedType.I2)] short MM, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY, [In()] [MarshalAs(UnmanagedType.I2)] short N1, [In()] [MarshalAs(UnmanagedType.I2)] short N2);
        
        [DispId(1610809825)]
        short opZDGFEDate([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short DD1, [In()] [MarshalAs(UnmanagedType.I2)] short MM1, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY1, [In()] [MarshalAs(UnmanagedType.I2)] short DD2, [In()] [MarshalAs(UnmanagedType.I2)] short MM2, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY2);
        
        /// <summary>
        /// The lowercase dd and MM parameter names differ from the DD1 and MM1 style of the
        /// date-range methods. Named-argument calls must use each method's exact spelling or they
        /// won't compile.
        /// </summary>
        [DispId(1610809826)]
        short opReadDGFENumPro([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short dd, [In()] [MarshalAs(UnmanagedType.I2)] short MM, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY, [In()] [MarshalAs(UnmanagedType.I2)] short N1, [In()] [MarshalAs(UnmanagedType.I2)] short N2, [In()] bool FirstRead);
        
        [DispId(1610809827)]
        short opReadDGFEDate([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short DD1, [In()] [MarshalAs(UnmanagedType.I2)] short MM1, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY1, [In()] [MarshalAs(UnmanagedType.I2)] short DD2, [In()] [MarshalAs(UnmanagedType.I2)] short MM2, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY2, [In()] bool FirstRead);
        
        [DispId(1745027469)]
        string LastModel
        {
            [DispId(1745027469)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745027468)]
        string LastOEM
        {
            [DispId(1745027468)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745027467)]
        string LastMatrFiscExtended
        {
            [DispId(1745027467)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// A bool getter; VARIANT_BOOL -1 comes back as true and 0 as false.
        /// </summary>
        [DispId(1745027466)]
        bool LastTotAC
        {
            [DispId(1745027466)]
            get;
        }
        
        [DispId(1745027465)]
        string LastCPUsw
        {
            [DispId(1745027465)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745027464)]
        string LastMFsw
        {
            [DispId(1745027464)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745027463)]
        string LastState
        {
            [DispId(1745027463)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// LastNS and LastNR are 32-bit ints.
        /// </summary>
        [DispId(1745027462)]
        int LastNS
        {
            [DispId(1745027462)]
            get;
        }
        
        [DispId(1745027461)]
        int LastNR
        {
            [DispId(1745027461)]
            get;
        }
        
        [DispId(1745027460)]
        string LastDGFE
        {
            [DispId(1745027460)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Read-write bool; the value written is marshaled as VARIANT_BOOL.
        /// </summary>
        [DispId(1745027459)]
        bool Retry
        {
            [DispId(1745027459)]
            get;
            [DispId(1745027459)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// A get-only bool, so callers can read it but not set it through this interface.
        /// </summary>
        [DispId(1745027560)]
        bool OCXBusy
        {
            [DispId(1745027560)]
            get;
        }
        
        /// <summary>
        /// TimeoutOP and TimeoutACK are read-write 16-bit values. The declaration states no unit,
        /// and the marshaller limits them to 32767.
        /// </summary>
        [DispId(1745027559)]
        short TimeoutOP
        {
            [DispId(1745027559)]
            get;
            [DispId(1745027559)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.I2)]
            set;
        }
        
        [DispId(1745027558)]
        short TimeoutACK
        {
            [DispId(1745027558)]
            get;
            [DispId(1745027558)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.I2)]
            set;
        }
        
        [DispId(1745027557)]
        short LastTimeoutOP
        {
            [DispId(1745027557)]
            get;
        }
        
        [DispId(1745027556)]
        short LastTimeoutACK
        {
            [DispId(1745027556)]
            get;
        }
        
        [DispId(1610809917)]
        short opActivateESCPOSCommand([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I4)] int LenCommands, [In()] bool NotUsed, [In()] [MarshalAs(UnmanagedType.BStr)] string Extra);
        
        /// <summary>
        /// TypePayment is an enumPAYMENT_TYPE crossing as an integer. Index and SxDx are plain
        /// 16-bit codes, and Importo uses the four-decimal CURRENCY rule.
        /// </summary>
        [DispId(1610809918)]
        short opPaymentLight([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string DescPayment, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Importo, [In()] enumPAYMENT_TYPE TypePayment, [In()] [MarshalAs(UnmanagedType.I2)] short Index, [In()] [MarshalAs(UnmanagedType.I2)] short SxDx);
        
        [DispId(1610809919)]
        short opHeaderAggiuntivo([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string DescHeader);
        
        [DispId(1610809920)]
        short opReadGranTotale();
        
        /// <summary>
        /// Has the same (short, string, decimal, short, short, short) shape as later adjustment
        /// calls except for the last type. TypeMinus and Rep are easy to transpose because both are
        /// shorts.
        /// </summary>
        [DispId(1610809921)]
        short opValMinusLight([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string Desc, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Importo, [In()] [MarshalAs(UnmanagedType.I2)] short TypeMinus, [In()] [MarshalAs(UnmanagedType.I2)] short Rep, [In()] [MarshalAs(UnmanagedType.I2)] short SxDx);
        
        [DispId(1610809922)]
        short opRepartoStornoLight([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] [MarshalAs(UnmanagedType.R4)] float QtaDec, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] [MarshalAs(UnmanagedType.I2)] short Rep, [In()] [MarshalAs(UnmanagedType.I2)] short SxDx);
        
        [DispId(1610809923)]
        short opRepartoResoLight([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string DescProd, [In()] [MarshalAs(UnmanagedType.R4)] float QtaDec, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In()] [MarshalAs(UnmanagedType.I2)] short Rep, [In()] [MarshalAs(UnmanagedType.I2)] short SxDx);
        
        /// <summary>
        /// Nine 16-bit or string settings precede the barcode text. Position, Width, Lenght, HRI
        /// and HRIF are five adjacent shorts, so named arguments are the only guard against
        /// transposing them.
        /// </summary>
        [DispId(1610809924)]
        short opPrintBarcodeExtended([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short Position, [In()] [MarshalAs(UnmanagedType.I2)] short Width, [In()] [MarshalAs(UnmanagedType.I2)] short Lenght, [In()] [MarshalAs(UnmanagedType.I2)] short HRI, [In()] [MarshalAs(UnmanagedType.I2)] short HRIF, [In()] [MarshalAs(UnmanagedType.BStr)] string Extra1, [In()] [MarshalAs(UnmanagedType.BStr)] string Extra2, [In()] [MarshalAs(UnmanagedType.I2)] short TypeBarcode, [In()] [MarshalAs(UnmanagedType.BStr)] string BarCode);
        
        [DispId(1610809925)]
        short opReadDGFEState([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        [DispId(1610809926)]
        short opDGFEFormat([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        /// <summary>
        /// The six opT* methods share RandomNumber and Keyword as their first two 16-bit arguments.
        /// Nothing in this interface generates or stores that pair; any link between successive
        /// calls is kept by the caller and the component.
        /// </summary>
        [DispId(1610809927)]
        short opTActiveTicketMode([In()] [MarshalAs(UnmanagedType.I2)] short RandomNumber, [In()] [MarshalAs(UnmanagedType.I2)] short Keyword);
        
        [DispId(1610809928)]
        short opTOpenTicket([In()] [MarshalAs(UnmanagedType.I2)] short RandomNumber, [In()] [MarshalAs(UnmanagedType.I2)] short Keyword);
        
        [DispId(1610809929)]
        short opTPrintTicket([In()] [MarshalAs(UnmanagedType.I2)] short RandomNumber, [In()] [MarshalAs(UnmanagedType.I2)] short Keyword, [In()] [MarshalAs(UnmanagedType.I2)] short TypePrint, [In()] [MarshalAs(UnmanagedType.I2)] short FontRow, [In()] [MarshalAs(UnmanagedType.BStr)] string RowToPrint);
        
        [DispId(1610809930)]
        short opTCloseTicket([In()] [MarshalAs(UnmanagedType.I2)] short RandomNumber, [In()] [MarshalAs(UnmanagedType.I2)] short Keyword);
        
        [DispId(1610809931)]
        short opTCancelTicket([In()] [MarshalAs(UnmanagedType.I2)] short RandomNumber, [In()] [MarshalAs(UnmanagedType.I2)] short Keyword);
        
        [DispId(1610809932)]
        short opTDeactiveTicketMode([In()] [MarshalAs(UnmanagedType.I2)] short RandomNumber, [In()] [MarshalAs(UnmanagedType.I2)] short Keyword);
        
        /// <summary>
        /// ExtendedLicenseGraphic, ExtendedLicenseTicketing and ExtendedLicenseProgramming are
        /// read-write BSTR properties whose content is opaque on this side.
        /// </summary>
        [DispId(1745027568)]
        string ExtendedLicenseGraphic
        {
            [DispId(1745027568)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027568)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(1745027567)]
        string ExtendedLicenseTicketing
        {
            [DispId(1745027567)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027567)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// CURRENCY getter; LastGranTotaleNoteDiCredito further down has the same type.
        /// </summary>
        [DispId(1745027566)]
        decimal LastGranTotale
        {
            [DispId(1745027566)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        /// <summary>
        /// A 32-bit counter, wider than the 16-bit LastDGFE* getters that follow.
        /// </summary>
        [DispId(1745027565)]
        int LastNumAzzeramenti
        {
            [DispId(1745027565)]
            get;
        }
        
        [DispId(1745027564)]
        short LastDGFEState
        {
            [DispId(1745027564)]
            get;
        }
        
        [DispId(1745027563)]
        short LastDGFEUtil
        {
            [DispId(1745027563)]
            get;
        }
        
        [DispId(1745027562)]
        short LastDGFENum
        {
            [DispId(1745027562)]
            get;
        }
        
        [DispId(1745027561)]
        bool LastIsPaymentLightGlobal
        {
            [DispId(1745027561)]
            get;
        }
        
        /// <summary>
        /// Extra defaults to a string literal compiled into the call site, so omitting it sends
        /// exactly that literal. TipoRiga, NumRiga and PrintFont are three adjacent shorts that can
        /// be transposed without a compile error.
        /// </summary>
        [DispId(1610810011)]
        short opAddRowDesc([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I2)] short TipoRiga, [In()] [MarshalAs(UnmanagedType.I2)] short NumRiga, [In()] [MarshalAs(UnmanagedType.I2)] short PrintFont, [In()] [MarshalAs(UnmanagedType.BStr)] string RowDesc, [In()] [MarshalAs(UnmanagedType.BStr)] string Extra = "");
        
        [DispId(1610810012)]
        short opReadRigaInt([In()] [MarshalAs(UnmanagedType.I2)] short NRigaInt);
        
        /// <summary>
        /// Sends one BSTR and returns a 16-bit result; nothing here limits the length or content of
        /// the string.
        /// </summary>
        [DispId(1610810013)]
        short OutputStr([In()] [MarshalAs(UnmanagedType.BStr)] string OutputSt);
        
        [DispId(1745027661)]
        string LastDescrRigaIntestazione
        {
            [DispId(1745027661)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1610810130)]
        short opApriScontrinoFiscale([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        /// <summary>
        /// TipoRichiesta is enumTipoStampaVisSubTotale, crossing as its integer value, and
        /// SpareWord is a BSTR passed as given.
        /// </summary>
        [DispId(1610810131)]
        short opStampaVisSubtotale([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] enumTipoStampaVisSubTotale TipoRichiesta, [In()] [MarshalAs(UnmanagedType.BStr)] string SpareWord);
        
        /// <summary>
        /// Prices are three CURRENCY values in a row, followed by a 16-bit department and a barcode
        /// string.
        /// </summary>
        [DispId(1610810132)]
        short opProgPLUTable([In()] [MarshalAs(UnmanagedType.I2)] short CodPLU, [In()] [MarshalAs(UnmanagedType.BStr)] string DescPLU, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Price1, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Price2, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Price3, [In()] [MarshalAs(UnmanagedType.I2)] short NRep, [In()] [MarshalAs(UnmanagedType.BStr)] string BarCode);
        
        [DispId(1610810133)]
        short opProgDirectPLUKey([In()] [MarshalAs(UnmanagedType.I2)] short NKey, [In()] [MarshalAs(UnmanagedType.I2)] short CodPLU);
        
        [DispId(1610810134)]
        short opProgPS2Key([In()] [MarshalAs(UnmanagedType.I2)] short PS2Key, [In()] [MarshalAs(UnmanagedType.I2)] short PS2Function);
        
        /// <summary>
        /// Takes nine positional arguments, including an enum, three strings, a CURRENCY price and
        /// three shorts. Named arguments keep NRep and CodPLU from being swapped, since both are
        /// shorts.
        /// </summary>
        [DispId(1610810135)]
        short opProgSalesPromotionTable([In()] [MarshalAs(UnmanagedType.I2)] short NumPromotion, [In()] enumEPS_PROMO_TYPE TypePromotion, [In()] [MarshalAs(UnmanagedType.I2)] short CodTastiera, [In()] [MarshalAs(UnmanagedType.BStr)] string BarCode, [In()] [MarshalAs(UnmanagedType.BStr)] string DescrPromo, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Price, [In()] [MarshalAs(UnmanagedType.I2)] short NRep, [In()] [MarshalAs(UnmanagedType.I2)] short CodPLU, [In()] [MarshalAs(UnmanagedType.BStr)] string DummyBytes);
        
        [DispId(1610810136)]
        short opReadPLUTable([In()] [MarshalAs(UnmanagedType.I2)] short CodPLU);
        
        [DispId(1610810137)]
        short opReadDirectPLUKey([In()] [MarshalAs(UnmanagedType.I2)] short NKey);
        
        [DispId(1610810138)]
        short opReadPS2Key([In()] [MarshalAs(UnmanagedType.I2)] short PS2Key);
        
        [DispId(1610810139)]
        short opResetTotItemAmountPLU([In()] [MarshalAs(UnmanagedType.I2)] short CodPLU);
        
        [DispId(1610810140)]
        short opReadSalesPromotionTable([In()] [MarshalAs(UnmanagedType.I2)] short NumPromotion);
        
        [DispId(1610810141)]
        short opResetSalesPromotionTableAmount([In()] enumEPS_PROMO_TYPE TypePromotion, [In()] [MarshalAs(UnmanagedType.I2)] short NumPromotion);
        
        [DispId(1610810142)]
        short opReadSalesPromotionTableAmount([In()] enumEPS_PROMO_TYPE TypePromotion, [In()] [MarshalAs(UnmanagedType.I2)] short NumPromotion);
        
        [DispId(1610810143)]
        short opReadTotItemAmountPLU([In()] [MarshalAs(UnmanagedType.I2)] short CodPLU);
        
        /// <summary>
        /// SocketOpen and SocketClose return int (I4) rather than the short of the op methods.
        /// Narrowing their result to short drops the upper 16 bits; for example, 65536 becomes 0.
        /// </summary>
        [DispId(1610810144)]
        int SocketOpen();
        
        [DispId(1610810145)]
        int SocketClose();
        
        /// <summary>
        /// The PLU getters below mix types: codes as short, prices as CURRENCY, texts as BSTR.
        /// </summary>
        [DispId(1745027770)]
        short LastCodPLU
        {
            [DispId(1745027770)]
            get;
        }
        
        [DispId(1745027769)]
        string LastDescPLU
        {
            [DispId(1745027769)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745027768)]
        decimal LastPrice1PLU
        {
            [DispId(1745027768)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027767)]
        decimal LastPrice2PLU
        {
            [DispId(1745027767)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027766)]
        decimal LastPrice3PLU
        {
            [DispId(1745027766)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027765)]
        short LastNRepPLU
        {
            [DispId(1745027765)]
            get;
        }
        
        [DispId(1745027764)]
        string LastBarcodePLU
        {
            [DispId(1745027764)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745027763)]
        short LastNKey
        {
            [DispId(1745027763)]
            get;
        }
        
        /// <summary>
        /// Typed as enumSubRim; the integer from the component is cast without checks, so a value
        /// outside the enum's named members still comes through.
        /// </summary>
        [DispId(1745027762)]
        enumSubRim LastTipoRichiestaSubTotal
        {
            [DispId(1745027762)]
            get;
        }
        
        [DispId(1745027761)]
        decimal LastSubRim
        {
            [DispId(1745027761)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        /// <summary>
        /// LastTotItemPLU is a double while LastTotAmountPLU below is CURRENCY, so the two round
        /// differently.
        /// </summary>
        [DispId(1745027760)]
        double LastTotItemPLU
        {
            [DispId(1745027760)]
            get;
        }
        
        [DispId(1745027759)]
        decimal LastTotAmountPLU
        {
            [DispId(1745027759)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027758)]
        short LastNumPromo
        {
            [DispId(1745027758)]
            get;
        }
        
        /// <summary>
        /// Enum getter of the same enumEPS_PROMO_TYPE used as input to opProgSalesPromotionTable.
        /// </summary>
        [DispId(1745027757)]
        enumEPS_PROMO_TYPE LastTypePromo
        {
            [DispId(1745027757)]
            get;
        }
        
        [DispId(1745027756)]
        short LastCodKeyPromo
        {
            [DispId(1745027756)]
            get;
        }
        
        [DispId(1745027755)]
        string LastBarcodePromo
        {
            [DispId(1745027755)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745027754)]
        string LastDescPromo
        {
            [DispId(1745027754)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745027753)]
        decimal LastPricePromo
        {
            [DispId(1745027753)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027752)]
        short LastNRepPromo
        {
            [DispId(1745027752)]
            get;
        }
        
        [DispId(1745027751)]
        short LastCodPLUPromo
        {
            [DispId(1745027751)]
            get;
        }
        
        /// <summary>
        /// Read-write enum; the component receives and returns only the underlying integer.
        /// </summary>
        [DispId(1745027750)]
        enumEPS_COMM_MODALITY COMM_Modality
        {
            [DispId(1745027750)]
            get;
            [DispId(1745027750)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// A read-write BSTR; the address text is not parsed or validated on this side.
        /// </summary>
        [DispId(1745027749)]
        string RemotePrinterIPAddress
        {
            [DispId(1745027749)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745027749)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// The port is a signed 16-bit value, so only 0 to 32767 can be assigned directly. A port
        /// such as 50000 needs an unchecked cast, which yields -15536 and sends the same 16 bits.
        /// </summary>
        [DispId(1745027748)]
        short RemotePrinterTCPPortNumber
        {
            [DispId(1745027748)]
            get;
            [DispId(1745027748)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.I2)]
            set;
        }
        
        [DispId(1745027747)]
        short LastPS2Key
        {
            [DispId(1745027747)]
            get;
        }
        
        [DispId(1745027746)]
        short LastPS2Fun
        {
            [DispId(1745027746)]
            get;
        }
        
        /// <summary>
        /// LastTotOp1 and LastTotOp2 are shorts, while LastTotImp1 and LastTotImp2 are CURRENCY.
        /// </summary>
        [DispId(1745027745)]
        short LastTotOp1
        {
            [DispId(1745027745)]
            get;
        }
        
        [DispId(1745027744)]
        decimal LastTotImp1
        {
            [DispId(1745027744)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1745027743)]
        short LastTotOp2
        {
            [DispId(1745027743)]
            get;
        }
        
        [DispId(1745027742)]
        decimal LastTotImp2
        {
            [DispId(1745027742)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        /// <summary>
        /// The handle is passed by reference in both directions. The marshaller copies the int in
        /// and copies back whatever the component leaves, so the caller's variable may hold a new
        /// value after the call whatever the bool result.
        /// </summary>
        [DispId(1610810233)]
        bool SocketIsOpen([In()] [Out()] ref int handleSocket);
        
        /// <summary>
        /// A read-write 16-bit value with no unit given in the declaration.
        /// </summary>
        [DispId(1745027962)]
        short TCPConnTimeOut
        {
            [DispId(1745027962)]
            get;
            [DispId(1745027962)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.I2)]
            set;
        }
        
        [DispId(1610810322)]
        short opReadTotaleFinanziarioNoteDiCredito([In()] enumEPS_PERIODO Periodo);
        
        /// <summary>
        /// Unlike most opProg* setters, this one takes CodOpr first, followed by a BSTR.
        /// </summary>
        [DispId(1610810414)]
        short opProgMatricolaFiscale([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.BStr)] string MatricolaFiscale);
        
        [DispId(1610810415)]
        short opResetPrinter([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        [DispId(1610810416)]
        short opReadGranTotaleNdc();
        
        [DispId(1610810417)]
        short opTestPrinter([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        [DispId(1745028052)]
        string ExtendedLicenseProgramming
        {
            [DispId(1745028052)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(1745028052)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(1745028051)]
        decimal LastGranTotaleNoteDiCredito
        {
            [DispId(1745028051)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        [DispId(1610810510)]
        short opProgContanteConDescPredefinito([In()] [MarshalAs(UnmanagedType.I2)] short NContante, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Importo);
        
        [DispId(1610810511)]
        short opReadContanteConDescrizionePredefinito([In()] [MarshalAs(UnmanagedType.I2)] short NContante);
        
        [DispId(1745028146)]
        decimal LastImportoContanteDesc
        {
            [DispId(1745028146)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        
        /// <summary>
        /// A get-only int read from the component, not a constant defined here. Each comparison
        /// that uses it costs a COM call unless the value is stored in a local first.
        /// </summary>
        [DispId(1745028240)]
        int INVALID_SOCKET
        {
            [DispId(1745028240)]
            get;
        }
        
        /// <summary>
        /// Three 16-bit date parts, unchecked on this side, as with opProgDataOra.
        /// </summary>
        [DispId(1610810607)]
        short opProgDatePeriodicalCheck([In()] [MarshalAs(UnmanagedType.I2)] short Giorno, [In()] [MarshalAs(UnmanagedType.I2)] short Mese, [In()] [MarshalAs(UnmanagedType.I2)] short Anno);
        
        [DispId(1610810608)]
        short opReadDatePeriodicalCheck();
        
        /// <summary>
        /// The enumTipologiaScontrinoDGFE argument sits between CodOpr and the six date parts,
        /// which is the only difference from opZDGFEDate's list.
        /// </summary>
        [DispId(1610810609)]
        short opZDGFEDate2([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] enumTipologiaScontrinoDGFE TipologiaScontrino, [In()] [MarshalAs(UnmanagedType.I2)] short DD1, [In()] [MarshalAs(UnmanagedType.I2)] short MM1, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY1, [In()] [MarshalAs(UnmanagedType.I2)] short DD2, [In()] [MarshalAs(UnmanagedType.I2)] short MM2, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY2);
        
        [DispId(1610810610)]
        short opReadDGFEDate2([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] enumTipologiaScontrinoDGFE TipologiaScontrino, [In()] [MarshalAs(UnmanagedType.I2)] short DD1, [In()] [MarshalAs(UnmanagedType.I2)] short MM1, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY1, [In()] [MarshalAs(UnmanagedType.I2)] short DD2, [In()] [MarshalAs(UnmanagedType.I2)] short MM2, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY2, [In()] bool FirstRead);
        
        [DispId(1745028241)]
        System.DateTime LastDatePeriodicalCheck
        {
            [DispId(1745028241)]
            get;
        }
        
        /// <summary>
        /// The start address goes as a string while the byte count is a 16-bit value, capped at
        /// 32767.
        /// </summary>
        [DispId(1610810744)]
        short opMemoryDump([In()] enum_EPS_MEMORY_DUMP MemoryType, [In()] [MarshalAs(UnmanagedType.BStr)] string InitAddress, [In()] [MarshalAs(UnmanagedType.I2)] short BytesToRead);
        
        [DispId(1610810745)]
        short opChiudiScontrinoFiscale([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr);
        
        /// <summary>
        /// TotalAmount is CURRENCY, InvoiceType a 16-bit code and Spare a BSTR passed as given.
        /// </summary>
        [DispId(1610810746)]
        short opBeginFiscalDocument([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.Currency)] decimal TotalAmount, [In()] [MarshalAs(UnmanagedType.I2)] short InvoiceType, [In()] [MarshalAs(UnmanagedType.BStr)] string Spare);
        
        [DispId(1610810747)]
        short opPrintTotalAmountFiscalDocument([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.BStr)] string Spare);
        
        [DispId(1610810748)]
        short opEndFiscalDocument([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] bool Confirmed, [In()] [MarshalAs(UnmanagedType.BStr)] string Spare);
        
        /// <summary>
        /// Has the same five types in the same order as opProgParFatt (three shorts, a bool, a
        /// string), so argument lists carry over unchanged between the two.
        /// </summary>
        [DispId(1610810749)]
        short SetInvoiceParameters([In()] [MarshalAs(UnmanagedType.I2)] short InvoiceNumber, [In()] [MarshalAs(UnmanagedType.I2)] short TotalNumberOfLines, [In()] [MarshalAs(UnmanagedType.I2)] short TotalNumberOfHeaderLines, [In()] bool PrintHeader, [In()] [MarshalAs(UnmanagedType.BStr)] string TaxExemptionDescription);
        
        /// <summary>
        /// Ends in a second bool instead of a string, so a call written for SetInvoiceParameters
        /// does not compile here.
        /// </summary>
        [DispId(1610810750)]
        short SetFiscalDocParameters([In()] [MarshalAs(UnmanagedType.I2)] short FiscalDocumentNumber, [In()] [MarshalAs(UnmanagedType.I2)] short TotalNumberOfLines, [In()] [MarshalAs(UnmanagedType.I2)] short TotalNumberOfHeaderLines, [In()] bool PrintHeader, [In()] bool DefaultPrintInvoiceOrFiscalDoc);
        
        [DispId(1610810751)]
        short SetInvoiceManagement([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.I2)] short InvoiceType, [In()] [MarshalAs(UnmanagedType.I2)] short OperationType, [In()] [MarshalAs(UnmanagedType.Currency)] decimal OperationAmount, [In()] [MarshalAs(UnmanagedType.I2)] short VatIndex, [In()] [MarshalAs(UnmanagedType.Currency)] decimal VatAmount, [In()] [MarshalAs(UnmanagedType.BStr)] string Spare1, [In()] [MarshalAs(UnmanagedType.BStr)] string Spare2);
        
        /// <summary>
        /// Takes seventeen positional arguments, thirteen of them consecutive CURRENCY values from
        /// Amount1 through AdjustmentAmount. Any two can be transposed without a compile error, so
        /// named arguments are the practical safeguard.
        /// </summary>
        [DispId(1610810752)]
        short FiscalDocumentRecord([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.I2)] short InvoiceType, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Amount1, [In()] [MarshalAs(UnmanagedType.Currency)] decimal VatAmount1, [In()] [MarshalAs(UnmanagedType.Currency)] decimal GrosAmount2, [In()] [MarshalAs(UnmanagedType.Currency)] decimal VatAmount2, [In()] [MarshalAs(UnmanagedType.Currency)] decimal GrosAmount3, [In()] [MarshalAs(UnmanagedType.Currency)] decimal VatAmount3, [In()] [MarshalAs(UnmanagedType.Currency)] decimal GrosAmount4, [In()] [MarshalAs(UnmanagedType.Currency)] decimal VatAmount4, [In()] [MarshalAs(UnmanagedType.Currency)] decimal GrosAmount5, [In()] [MarshalAs(UnmanagedType.Currency)] decimal VatAmount5, [In()] [MarshalAs(UnmanagedType.Currency)] decimal GrosAmount6, [In()] [MarshalAs(UnmanagedType.Currency)] decimal VatAmount6, [In()] [MarshalAs(UnmanagedType.Currency)] decimal AdjustmentAmount, [In()] [MarshalAs(UnmanagedType.I2)] short AdjustmentType, [In()] [MarshalAs(UnmanagedType.BStr)] string Spare);
        
        [DispId(1610810753)]
        short SetInvoiceTrailerLine([In()] [MarshalAs(UnmanagedType.I2)] short TrailerLineNumber, [In()] [MarshalAs(UnmanagedType.BStr)] string TrailerLineDescription);
        
        [DispId(1610810754)]
        short GetInvoiceTrailerLine([In()] [MarshalAs(UnmanagedType.I2)] short TrailerLineNumber);
        
        /// <summary>
        /// ResetCounter defaults to false, compiled into the call site. Passing true sends
        /// VARIANT_BOOL -1.
        /// </summary>
        [DispId(1610810755)]
        short opReadMaintenanceCounter([In()] enum_EPS_MAINTENANCE_COUNTER CounterType, [In()] bool ResetCounter = false);
        
        [DispId(1610810756)]
        short GetInvoiceParameters();
        
        [DispId(1610810757)]
        short GetFiscalDocParameters();
        
        [DispId(1610810758)]
        short PrintInvoice([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I4)] int InvoiceNumber);
        
        [DispId(1610810759)]
        short PrintFiscalDocument([In()] [MarshalAs(UnmanagedType.I2)] short CodOpr, [In()] [MarshalAs(UnmanagedType.I4)] int FiscalDocumentNumber);
        
        /// <summary>
        /// From here, English-named methods repeat many shapes of the op* methods above but with
        /// their own DispIds and vtable slots, so the two families cannot be mixed by position.
        /// </summary>
        [DispId(1610810760)]
        short BeginFiscalReceipt([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        [DispId(1610810761)]
        short CloseFiscalReceipt([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        [DispId(1610810762)]
        short PrintRecVoid([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        /// <summary>
        /// Uses the same types in the same order as opRepartoLight (short, float, string, decimal,
        /// short, enumEPS_ALIGNLIGHT).
        /// </summary>
        [DispId(1610810763)]
        short PrintRecItem([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.R4)] float Quantity, [In()] [MarshalAs(UnmanagedType.BStr)] string Description, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Price, [In()] [MarshalAs(UnmanagedType.I2)] short DepartmentCode, [In()] enumEPS_ALIGNLIGHT TextAlignment);
        
        /// <summary>
        /// Description comes before Quantity here, the reverse of PrintRecItem. Moving a call
        /// between them means reordering arguments, which the compiler enforces because a float and
        /// a string can't be swapped.
        /// </summary>
        [DispId(1610810764)]
        short PrintRecRefund([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.BStr)] string Description, [In()] [MarshalAs(UnmanagedType.R4)] float Quantity, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Price, [In()] [MarshalAs(UnmanagedType.I2)] short DepartmentCode, [In()] enumEPS_ALIGNLIGHT TextAlignment);
        
        [DispId(1610810765)]
        short PrintRecVoidItem([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.BStr)] string Description, [In()] [MarshalAs(UnmanagedType.R4)] float Quantity, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Price, [In()] [MarshalAs(UnmanagedType.I2)] short DepartmentCode, [In()] enumEPS_ALIGNLIGHT TextAlignment);
        
        /// <summary>
        /// TypeLibFunc 64 is TypeLibFuncFlags.FHidden, which hides the member from type-library
        /// browsers. The method still occupies its vtable slot, so it must stay declared here for
        /// every later member to keep its position. PrintRecAdjustment further down has the same
        /// parameter list under another DispId.
        /// </summary>
        [TypeLibFunc(((short)(64)))]
        [DispId(1610810766)]
        short PrintRecAjustment([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.BStr)] string Description, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Amount, [In()] [MarshalAs(UnmanagedType.I2)] short TypeMinus, [In()] [MarshalAs(UnmanagedType.I2)] short DepartmentCode, [In()] enumEPS_ALIGNLIGHT TextAlignment);
        
        [DispId(1610810767)]
        short PrintRecTotal([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.BStr)] string Description, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Amount, [In()] enumPAYMENT_TYPE TypePayment, [In()] [MarshalAs(UnmanagedType.I2)] short Index, [In()] enumEPS_ALIGNLIGHT TextAlignment);
        
        [DispId(1610810768)]
        short PrintRecSubtotal([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] enumTipoStampaVisSubTotale TypePrint, [In()] [MarshalAs(UnmanagedType.BStr)] string SpareWord);
        
        [DispId(1610810769)]
        short PrintRecText([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.I2)] short RowType, [In()] [MarshalAs(UnmanagedType.I2)] short RowIndex, [In()] [MarshalAs(UnmanagedType.I2)] short RowFont, [In()] [MarshalAs(UnmanagedType.BStr)] string RowText, [In()] [MarshalAs(UnmanagedType.BStr)] string Extra = "");
        
        [DispId(1610810770)]
        short GetFiscalReceiptNumber([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        [DispId(1610810771)]
        short BeginNoFiscalReceipt([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        [DispId(1610810772)]
        short PrintRecNormal([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.I2)] short Font, [In()] [MarshalAs(UnmanagedType.BStr)] string Text);
        
        /// <summary>
        /// Returns a VARIANT as object, like opEndSNoFisc, so the caller must check its runtime
        /// type before use.
        /// </summary>
        [DispId(1610810773)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object EndNoFiscalReceipt([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        [DispId(1610810774)]
        short PrintBarcode([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.I2)] short Position, [In()] [MarshalAs(UnmanagedType.I2)] short Width, [In()] [MarshalAs(UnmanagedType.I2)] short Lenght, [In()] [MarshalAs(UnmanagedType.I2)] short HRI, [In()] [MarshalAs(UnmanagedType.I2)] short HRIF, [In()] [MarshalAs(UnmanagedType.BStr)] string Extra1, [In()] [MarshalAs(UnmanagedType.BStr)] string Extra2, [In()] [MarshalAs(UnmanagedType.I2)] short BarcodeType, [In()] [MarshalAs(UnmanagedType.BStr)] string BarCode);
        
        [DispId(1610810775)]
        short PrinterStatus([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        [DispId(1610810776)]
        short PrinterReset([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        /// <summary>
        /// DisplayType and CursorPosition default to 0. Setting CursorPosition alone needs a named
        /// argument.
        /// </summary>
        [DispId(1610810777)]
        short DisplayText([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.BStr)] string Text, [In()] [MarshalAs(UnmanagedType.I2)] short DisplayType = 0, [In()] [MarshalAs(UnmanagedType.I2)] short CursorPosition = 0);
        
        [DispId(1610810778)]
        short EJStatus([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        /// <summary>
        /// Two enums come before the six date parts and the trailing FirstRead bool; both enums
        /// cross as integers.
        /// </summary>
        [DispId(1610810779)]
        short Get_PrintEJData([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] enumTipologiaRichiestaDGFE OperationType, [In()] enumTipologiaScontrinoDGFE ReceiptType, [In()] [MarshalAs(UnmanagedType.I2)] short DD1, [In()] [MarshalAs(UnmanagedType.I2)] short MM1, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY1, [In()] [MarshalAs(UnmanagedType.I2)] short DD2, [In()] [MarshalAs(UnmanagedType.I2)] short MM2, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY2, [In()] bool FirstRead);
        
        [DispId(1610810780)]
        short EJFormat([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        [DispId(1610810781)]
        short OpenDrawer([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        [DispId(1610810782)]
        short DisableKeyboard([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        [DispId(1610810783)]
        short EnableKeyboard([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        /// <summary>
        /// Number defaults to 0 as a compiled constant; GetHistoricData below has the same shape.
        /// </summary>
        [DispId(1610810784)]
        short GetDailyData([In()] [MarshalAs(UnmanagedType.I2)] short Index, [In()] [MarshalAs(UnmanagedType.I2)] short Number = 0);
        
        [DispId(1610810785)]
        short GetHistoricData([In()] [MarshalAs(UnmanagedType.I2)] short Index, [In()] [MarshalAs(UnmanagedType.I2)] short Number = 0);
        
        [DispId(1610810786)]
        short ReadGranTotal();
        
        [DispId(1610810787)]
        short PrintZReport([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        [DispId(1610810788)]
        short PrintZReport_FinancialData([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        /// <summary>
        /// N1 and N2 are 16-bit bounds, so values above 32767 cannot be expressed.
        /// </summary>
        [DispId(1610810789)]
        short PrintFMReportByNumber([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.I2)] short N1, [In()] [MarshalAs(UnmanagedType.I2)] short N2);
        
        [DispId(1610810790)]
        short PrintFMReportByDate([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.I2)] short DD1, [In()] [MarshalAs(UnmanagedType.I2)] short MM1, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY1, [In()] [MarshalAs(UnmanagedType.I2)] short DD2, [In()] [MarshalAs(UnmanagedType.I2)] short MM2, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY2);
        
        [DispId(1610810791)]
        short PrintFMReportSummingByDate([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.I2)] short DD1, [In()] [MarshalAs(UnmanagedType.I2)] short MM1, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY1, [In()] [MarshalAs(UnmanagedType.I2)] short DD2, [In()] [MarshalAs(UnmanagedType.I2)] short MM2, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY2);
        
        [DispId(1610810792)]
        short PrintFMReportAll([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        [DispId(1610810793)]
        short SetHeaderLine([In()] [MarshalAs(UnmanagedType.I2)] short RowIndex, [In()] [MarshalAs(UnmanagedType.BStr)] string RowText);
        
        [DispId(1610810794)]
        short GetHeaderLine([In()] [MarshalAs(UnmanagedType.I2)] short RowIndex);
        
        [DispId(1610810795)]
        short SetFiscalManufacturingSerialNumber([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.BStr)] string SerialNumber, [In()] [MarshalAs(UnmanagedType.BStr)] string PrinterModel);
        
        [DispId(1610810796)]
        short GetFiscalManufacturingSerialNumber([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        [DispId(1610810797)]
        short SetFiscalSerialNumber([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.BStr)] string FiscalSerialNumber, [In()] [MarshalAs(UnmanagedType.BStr)] string PrinterModel, [In()] [MarshalAs(UnmanagedType.BStr)] string AreaID, [In()] [MarshalAs(UnmanagedType.BStr)] string Spare);
        
        [DispId(1610810798)]
        short GetFiscalSerialNumber([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode);
        
        [DispId(1610810799)]
        short Get_PrintReport([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] enum_EPS_REPORT OperationType, [In()] [MarshalAs(UnmanagedType.I2)] short ReportType, [In()] [MarshalAs(UnmanagedType.I2)] short DataIndex, [In()] [MarshalAs(UnmanagedType.BStr)] string Spare, [In()] bool FirstRead);
        
        [DispId(1610810800)]
        short Get_PrintFMReport([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] enum_EPS_FM_REPORT OperationType, [In()] [MarshalAs(UnmanagedType.I2)] short ReportAmountType, [In()] [MarshalAs(UnmanagedType.I2)] short AccessDataMode, [In()] [MarshalAs(UnmanagedType.I2)] short DDStart, [In()] [MarshalAs(UnmanagedType.I2)] short MMStart, [In()] [MarshalAs(UnmanagedType.I2)] short YYYYStart, [In()] [MarshalAs(UnmanagedType.I2)] short DDEnd, [In()] [MarshalAs(UnmanagedType.I2)] short MMEnd, [In()] [MarshalAs(UnmanagedType.I2)] short YYYYEnd, [In()] [MarshalAs(UnmanagedType.I2)] short ZRepStart, [In()] [MarshalAs(UnmanagedType.I2)] short ZRepEnd, [In()] bool FirstRead);
        
        /// <summary>
        /// Takes twenty-one arguments: an enum, nineteen 16-bit values and a final bool. Date,
        /// report, ticket and time bounds sit in adjacent shorts, so named arguments are the only
        /// reliable guard against misordering.
        /// </summary>
        [DispId(1610810801)]
        short Get_PrintEJReport([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] enum_EPS_DGFE_REPORT OperationType, [In()] [MarshalAs(UnmanagedType.I2)] short DocumentType, [In()] [MarshalAs(UnmanagedType.I2)] short AccessDataMode, [In()] [MarshalAs(UnmanagedType.I2)] short DDStart, [In()] [MarshalAs(UnmanagedType.I2)] short MMStart, [In()] [MarshalAs(UnmanagedType.I2)] short YYYYStart, [In()] [MarshalAs(UnmanagedType.I2)] short DDEnd, [In()] [MarshalAs(UnmanagedType.I2)] short MMEnd, [In()] [MarshalAs(UnmanagedType.I2)] short YYYYEnd, [In()] [MarshalAs(UnmanagedType.I2)] short ZRepStart, [In()] [MarshalAs(UnmanagedType.I2)] short ZRepEnd, [In()] [MarshalAs(UnmanagedType.I2)] short TicketStart, [In()] [MarshalAs(UnmanagedType.I2)] short TicketEnd, [In()] [MarshalAs(UnmanagedType.I2)] short TimeHHStart, [In()] [MarshalAs(UnmanagedType.I2)] short TimeMMStart, [In()] [MarshalAs(UnmanagedType.I2)] short TimeSSStart, [In()] [MarshalAs(UnmanagedType.I2)] short TimeHHEnd, [In()] [MarshalAs(UnmanagedType.I2)] short TimeMMEnd, [In()] [MarshalAs(UnmanagedType.I2)] short TimeSSEnd, [In()] bool FirstRead);
        
        /// <summary>
        /// HHour and MMinute follow the date parts; all five are 16-bit and unchecked on this side.
        /// </summary>
        [DispId(1610810802)]
        short SetDate([In()] [MarshalAs(UnmanagedType.I2)] short dd, [In()] [MarshalAs(UnmanagedType.I2)] short MM, [In()] [MarshalAs(UnmanagedType.I2)] short YYYY, [In()] [MarshalAs(UnmanagedType.I2)] short HHour, [In()] [MarshalAs(UnmanagedType.I2)] short MMinute);
        
        [DispId(1610810803)]
        short GetDate();
        
        /// <summary>
        /// Has the same eleven types in the same order as opProgReparto, so an opProgReparto
        /// argument list fits here unchanged.
        /// </summary>
        [DispId(1610810804)]
        short SetDepartment([In()] [MarshalAs(UnmanagedType.I2)] short DepartmentCode, [In()] [MarshalAs(UnmanagedType.BStr)] string Description, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Price1, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Price2, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Price3, [In()] [MarshalAs(UnmanagedType.I2)] short SingleItem, [In()] [MarshalAs(UnmanagedType.I2)] short VatCode, [In()] [MarshalAs(UnmanagedType.Currency)] decimal PriceLimit, [In()] [MarshalAs(UnmanagedType.I2)] short PrintoutGroup, [In()] [MarshalAs(UnmanagedType.I2)] short GoodsTypologyCollection, [In()] [MarshalAs(UnmanagedType.BStr)] string MeasureUnit);
        
        [DispId(1610810805)]
        short GetDepartment([In()] [MarshalAs(UnmanagedType.I2)] short DepartmentCode);
        
        /// <summary>
        /// Has the same seven types in the same order as opProgPLUTable.
        /// </summary>
        [DispId(1610810806)]
        short SetPLU([In()] [MarshalAs(UnmanagedType.I2)] short PLUCode, [In()] [MarshalAs(UnmanagedType.BStr)] string Description, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Price1, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Price2, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Price3, [In()] [MarshalAs(UnmanagedType.I2)] short Department, [In()] [MarshalAs(UnmanagedType.BStr)] string BarCode);
        
        [DispId(1610810807)]
        short GetPLU([In()] [MarshalAs(UnmanagedType.I2)] short PLUCode);
        
        /// <summary>
        /// VatValue is R4, like opProgTassa's Aliquota.
        /// </summary>
        [DispId(1610810808)]
        short SetVatTable([In()] [MarshalAs(UnmanagedType.I2)] short VatCode, [In()] [MarshalAs(UnmanagedType.R4)] float VatValue);
        
        [DispId(1610810809)]
        short GetVatTable([In()] [MarshalAs(UnmanagedType.I2)] short VatCode);
        
        [DispId(1610810810)]
        short SetFlags([In()] [MarshalAs(UnmanagedType.I2)] short FlagIdx, [In()] [MarshalAs(UnmanagedType.I2)] short FlagValue);
        
        [DispId(1610810811)]
        short GetFlags([In()] [MarshalAs(UnmanagedType.I2)] short FlagIdx);
        
        /// <summary>
        /// Same (short, short) shape as opProgConf; the method name stands as declared.
        /// </summary>
        [DispId(1610810812)]
        short SetConfigurazion([In()] [MarshalAs(UnmanagedType.I2)] short ConfIdx, [In()] [MarshalAs(UnmanagedType.I2)] short ConfValue);
        
        [DispId(1610810813)]
        short GetConfigurazion([In()] [MarshalAs(UnmanagedType.I2)] short ConfIdx);
        
        [DispId(1610810814)]
        short SetHeaderFont([In()] [MarshalAs(UnmanagedType.I2)] short HeaderRowIndex, [In()] [MarshalAs(UnmanagedType.I2)] short HeaderRowFont);
        
        [DispId(1610810815)]
        short GetHeaderFont([In()] [MarshalAs(UnmanagedType.I2)] short HeaderRowIndex);
        
        /// <summary>
        /// Alignment here is enum_EPS_DISPLAY_ALIGNMENT, not enumEPS_ALIGNLIGHT as in PrintRecItem.
        /// Passing a value from one to the other needs a cast, and only its integer crosses.
        /// </summary>
        [DispId(1610810816)]
        short PrintRecAdjustmentVoid([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.BStr)] string Description, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Amount, [In()] [MarshalAs(UnmanagedType.I2)] short AdjustmentVoidType, [In()] [MarshalAs(UnmanagedType.I2)] short DepartmentCode, [In()] enum_EPS_DISPLAY_ALIGNMENT Alignment);
        
        [DispId(1610810817)]
        short PrintRecTotalVoid([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.BStr)] string Description, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Amount, [In()] enumPAYMENT_TYPE PaymentType, [In()] [MarshalAs(UnmanagedType.I2)] short PaymentIndex, [In()] enum_EPS_DISPLAY_ALIGNMENT Alignment);
        
        /// <summary>
        /// A VARIANT_BOOL getter; LastMaintenanceCounterType and LastMaintenanceCounterValue follow
        /// as an enum and an int.
        /// </summary>
        [DispId(1745028365)]
        bool LastMaintenanceCounterReset
        {
            [DispId(1745028365)]
            get;
        }
        
        [DispId(1745028364)]
        enum_EPS_MAINTENANCE_COUNTER LastMaintenanceCounterType
        {
            [DispId(1745028364)]
            get;
        }
        
        [DispId(1745028363)]
        int LastMaintenanceCounterValue
        {
            [DispId(1745028363)]
            get;
        }
        
        [DispId(1745028362)]
        enum_EPS_MEMORY_DUMP LastMemoryDumpType
        {
            [DispId(1745028362)]
            get;
        }
        
        /// <summary>
        /// The address read back is a string, matching the string InitAddress given to
        /// opMemoryDump.
        /// </summary>
        [DispId(1745028361)]
        string LastMemoryDumpHexInitAddressToRead
        {
            [DispId(1745028361)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745028360)]
        short LastMemoryDumpBytesToRead
        {
            [DispId(1745028360)]
            get;
        }
        
        /// <summary>
        /// The dump comes back as a single BSTR; this side does not split or parse it.
        /// </summary>
        [DispId(1745028359)]
        string LastMemoryDump
        {
            [DispId(1745028359)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745028358)]
        short LastFiscalDocNumber
        {
            [DispId(1745028358)]
            get;
        }
        
        [DispId(1745028357)]
        short LastFiscalDocNumberOfLines
        {
            [DispId(1745028357)]
            get;
        }
        
        [DispId(1745028356)]
        short LastFiscalDocNumberOfHeaderLines
        {
            [DispId(1745028356)]
            get;
        }
        
        /// <summary>
        /// LastFiscalDocPrintHeader and LastFiscalDocDefaultPrintFiscalDoc are VARIANT_BOOL
        /// getters.
        /// </summary>
        [DispId(1745028355)]
        bool LastFiscalDocPrintHeader
        {
            [DispId(1745028355)]
            get;
        }
        
        [DispId(1745028354)]
        bool LastFiscalDocDefaultPrintFiscalDoc
        {
            [DispId(1745028354)]
            get;
        }
        
        [DispId(1745028353)]
        short LastTrailerLineNumber
        {
            [DispId(1745028353)]
            get;
        }
        
        [DispId(1745028352)]
        string LastTrailerLineDescription
        {
            [DispId(1745028352)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// LastFSN, LastAPPROVAL and LastAREAID are BSTR getters, each read by its own COM call.
        /// </summary>
        [DispId(1745028351)]
        string LastFSN
        {
            [DispId(1745028351)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745028350)]
        string LastAPPROVAL
        {
            [DispId(1745028350)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745028349)]
        string LastAREAID
        {
            [DispId(1745028349)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// LastSec adds seconds as a separate short; each part is a separate call, as with the
        /// other time getters.
        /// </summary>
        [DispId(1745028348)]
        short LastSec
        {
            [DispId(1745028348)]
            get;
        }
        
        [DispId(1745028347)]
        short LastZReportNumber
        {
            [DispId(1745028347)]
            get;
        }
        
        [DispId(1745028346)]
        short LastTicketNumber
        {
            [DispId(1745028346)]
            get;
        }
        
        [DispId(1745028345)]
        short LastDocType
        {
            [DispId(1745028345)]
            get;
        }
        
        [DispId(1745028344)]
        short LastRowFont
        {
            [DispId(1745028344)]
            get;
        }
        
        [DispId(1745028343)]
        short LastOperationType
        {
            [DispId(1745028343)]
            get;
        }
        
        [DispId(1745028342)]
        short LastEJRowNumber
        {
            [DispId(1745028342)]
            get;
        }
        
        /// <summary>
        /// An OLE DATE converted to DateTime, like LastDate.
        /// </summary>
        [DispId(1745028341)]
        System.DateTime LastTimeStamp
        {
            [DispId(1745028341)]
            get;
        }
        
        /// <summary>
        /// LastFMData and LastReportData are BSTR getters returned whole.
        /// </summary>
        [DispId(1745028340)]
        string LastFMData
        {
            [DispId(1745028340)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1745028339)]
        string LastReportData
        {
            [DispId(1745028339)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Read-write VARIANT_BOOL property.
        /// </summary>
        [DispId(1745028546)]
        bool OEMStringConversion
        {
            [DispId(1745028546)]
            get;
            [DispId(1745028546)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Has the same parameter list as the hidden PrintRecAjustment above but its own DispId and
        /// slot, so the two are separate calls to the component.
        /// </summary>
        [DispId(1610810929)]
        short PrintRecAdjustment([In()] [MarshalAs(UnmanagedType.I2)] short OperatorCode, [In()] [MarshalAs(UnmanagedType.BStr)] string Description, [In()] [MarshalAs(UnmanagedType.Currency)] decimal Amount, [In()] [MarshalAs(UnmanagedType.I2)] short TypeMinus, [In()] [MarshalAs(UnmanagedType.I2)] short DepartmentCode, [In()] enumEPS_ALIGNLIGHT TextAlignment);
        
        [DispId(1610810930)]
        short GetForeignCurrency([In()] [MarshalAs(UnmanagedType.I2)] short CurrencyCode);
        
        /// <summary>
        /// CurrencyChangeRate is R8, a double, like opProgValuta's ValoreValuta, followed by a
        /// Spare BSTR.
        /// </summary>
        [DispId(1610810931)]
        short SetForeignCurrency([In()] [MarshalAs(UnmanagedType.I2)] short CurrencyCode, [In()] [MarshalAs(UnmanagedType.BStr)] string CurrencyDescription, [In()] [MarshalAs(UnmanagedType.R8)] double CurrencyChangeRate, [In()] [MarshalAs(UnmanagedType.BStr)] string Spare);
        
        [DispId(1745028549)]
        short LastForeignCurrencyCode
        {
            [DispId(1745028549)]
            get;
        }
        
        [DispId(1745028548)]
        string LastForeignCurrencyDescription
        {
            [DispId(1745028548)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// A double getter matching the R8 rate passed to SetForeignCurrency.
        /// </summary>
        [DispId(1745028547)]
        double LastForeignCurrencyChangeRate
        {
            [DispId(1745028547)]
            get;
        }
    }
}
