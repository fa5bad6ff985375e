/*
 * Declares, for .NET COM interop, the contract of an external COM object identified by a fixed
 * GUID. No member has a body: the runtime forwards each call across the COM boundary, turning
 * strings into BSTR, decimals into CURRENCY, bools into VARIANT_BOOL and DateTime into OLE DATE.
 * Most operations take short codes and return a short. A few methods return a VARIANT, string,
 * bool or int, or take a ref parameter; otherwise further data can only come back through the long
 * run of get-only properties, each read being a separate call into the object. Read/write
 * properties configure it, and other members open and close a port or socket. The declaration
 * enforces no call order, but it does fix the member sequence, which is the object's vtable
 * layout.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MelreRa
{
    /// <summary>
    /// ComImport with this Guid means the runtime supplies no implementation. Casting a COM object
    /// to this interface sends a QueryInterface for that identifier, and the cast throws
    /// InvalidCastException if the object does not answer. With no InterfaceType attribute the
    /// interface is treated as dual: each member maps to a vtable slot taken in declaration order
    /// and to the DispId written on it. Reordering, inserting or deleting a member shifts every
    /// later slot and sends calls to the wrong native function. The FHidden type-library flag only
    /// hides the interface from browsers and does not change how calls go.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [Guid("49A89040-880E-4EE6-8729-FC9F575FB068")]
    public interface MivolixFPControl___v7
    {
        /// <summary>
        /// The int ErrorCode is wider than the short results most members return, so a short widens
        /// into it without a cast. The returned BSTR is copied into a managed string and freed by
        /// the marshaller; a null BSTR comes back as null. Both parameters are [In], so nothing is
        /// written back to the caller.
        /// </summary>
        [DispId(0x60030076)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        string GetLastErrorDescription([In] short ErrorLevel, [In] int ErrorCode);
        /// <summary>
        /// There is no PreserveSig attribute, so the runtime checks the native HRESULT itself. A
        /// failing HRESULT is thrown as an exception, typically COMException, and the short seen
        /// here is the native out/retval value. Callers of this and the many members shaped like it
        /// therefore have two channels to handle: the exception for a failed call and the returned
        /// short for whatever the object reports.
        /// </summary>
        [DispId(0x60030077)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opApriCassetto([In] short CodOpr);
        /// <summary>
        /// enumEPS_PAPER crosses the boundary as its underlying integer. C# does not range-check
        /// enums, so a value cast from any integer, for example (enumEPS_PAPER)99, compiles and is
        /// passed through unchanged to the COM side.
        /// </summary>
        [DispId(0x60030078)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAlzoCarta([In] short CodOpr, [In] enumEPS_PAPER TipoCarta);
        /// <summary>
        /// MarshalAs Currency turns the decimal into a COM CURRENCY, a 64-bit integer scaled by
        /// 10,000, so only four fractional digits survive: 12.34567m arrives as 12.3457. A decimal
        /// beyond about ±922,337,203,685,477.5807 cannot be converted, and the call fails with an
        /// exception before reaching the object.
        /// </summary>
        [DispId(0x60030079)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegno([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);
        /// <summary>
        /// A single [In] short is the whole input; the only data that comes back is the short
        /// result, or an exception on a failing HRESULT.
        /// </summary>
        [DispId(0x6003007A)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAttivazioneEuro([In] short CodOpr);
        /// <summary>
        /// The attributes here are listed in a different order than on the neighbouring members.
        /// Attribute order carries no meaning, so the DispId and the vtable position, which follows
        /// declaration order, are unaffected.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003007B)]
        short opBloccoTastiera([In] short CodOpr);
        /// <summary>
        /// Importo is optional with default 0.0000m. C# writes optional defaults into each caller
        /// at compile time, so changing the default here has no effect on already compiled callers
        /// until they are rebuilt.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003007C)]
        short opContante([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal Importo = 0.0000m);
        /// <summary>
        /// Only the trailing amount is optional; NValuta must always be given. For example,
        /// opContanteVal(op, 2) sends a CURRENCY of zero for ImportoValuta.
        /// </summary>
        [DispId(0x6003007D)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteVal([In] short CodOpr, [In] short NValuta, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0.0000m);
        /// <summary>
        /// The signature matches opApriCassetto: one [In] short in, one short out, and no other
        /// result channel.
        /// </summary>
        [DispId(0x6003007E)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opCorr([In] short CodOpr);
        /// <summary>
        /// Both parameters are short, so swapping CodOpr and NCartaCC still compiles. Only the
        /// argument order decides which value the object receives in which position.
        /// </summary>
        [DispId(0x6003007F)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opCredCC([In] short CodOpr, [In] short NCartaCC);
        /// <summary>
        /// DescRiga goes out as a BSTR that the marshaller allocates for the call and frees
        /// afterwards; a null string is passed as a null BSTR. Font is a plain short and is not
        /// checked on the managed side.
        /// </summary>
        [DispId(0x60030080)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opDatiSNoFisc([In] short CodOpr, [In] short Font, [In][MarshalAs(UnmanagedType.BStr)] string DescRiga);
        /// <summary>
        /// Because Descr is [In], any change the COM side makes to its BSTR copy is discarded and
        /// never reaches the caller's string.
        /// </summary>
        [DispId(0x60030081)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opDescAgg([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string Descr);
        /// <summary>
        /// UnmanagedType.Struct on an object return means a VARIANT. The runtime turns it into a
        /// boxed managed value: a VT_I2 becomes a boxed short, a VT_BSTR a string, and VT_EMPTY
        /// null. Callers must test the runtime type before casting instead of assuming a short.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x60030082)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        object opEndSNoFisc([In] short CodOpr);
        /// <summary>
        /// Unlike opEndSNoFisc, this returns a plain short rather than a VARIANT, so its result can
        /// be compared directly without unboxing.
        /// </summary>
        [DispId(0x60030083)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opIniSNoFisc([In] short CodOpr);
        /// <summary>
        /// NumVisore and Cursore are both optional with default 0. A named argument can skip the
        /// first: opMsgVisoreCortesia(op, text, Cursore: 5) sends NumVisore 0 and Cursore 5.
        /// </summary>
        [DispId(0x60030084)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opMsgVisoreCortesia([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string Descr, [In] short NumVisore = 0, [In] short Cursore = 0);
        /// <summary>
        /// Unlike the op members above, this takes no CodOpr. Its two shorts have the same type, so
        /// the compiler cannot catch them being passed in the wrong order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030085)]
        short opProgConf([In] short NumConf, [In] short Conf);
        /// <summary>
        /// NCartaCC is the same short index that opCredCC and opReadCredCC take; DescCartaCC is
        /// sent as a BSTR.
        /// </summary>
        [DispId(0x60030086)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgCredCC([In] short NCartaCC, [In][MarshalAs(UnmanagedType.BStr)] string DescCartaCC);
        /// <summary>
        /// The five components are separate shorts, and nothing on the managed side checks that
        /// they form a valid moment. A DateTime must be split by the caller, e.g. (short)dt.Day,
        /// (short)dt.Month, (short)dt.Year. A four-digit year fits because short reaches 32767.
        /// </summary>
        [DispId(0x60030087)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgDataOra([In] short Giorno, [In] short Mese, [In] short Anno, [In] short Ore, [In] short Minuti);
        /// <summary>
        /// Two shorts with no CodOpr, shaped like opProgConf; the argument order alone separates
        /// NumFlag from Flag.
        /// </summary>
        [DispId(0x60030088)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgFlag([In] short NumFlag, [In] short Flag);
        /// <summary>
        /// PerOpr is a 32-bit float, so most decimal fractions are approximated: 12.5f is exact,
        /// but 0.1f widens to 0.100000001490116. CodOprSegr sits between the string and the float,
        /// so a short and a float are not interchangeable here even though both are numeric.
        /// </summary>
        [DispId(0x60030089)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgOpr([In] short NumeroOperatore, [In][MarshalAs(UnmanagedType.BStr)] string DescOpr, [In] short CodOprSegr, [In] float PerOpr);
        /// <summary>
        /// Eleven positional parameters: a short, a BSTR, three CURRENCY prices, two shorts, a
        /// CURRENCY Limite, two shorts and a BSTR. Each decimal is converted separately, and one
        /// out-of-range value fails the whole call. Named arguments avoid silently swapping
        /// neighbouring values of the same type. SetDepartment further down has exactly the same
        /// type sequence.
        /// </summary>
        [DispId(0x6003008A)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgReparto([In] short NReparto, [In][MarshalAs(UnmanagedType.BStr)] string DescReparto, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo1, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo2, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo3, [In] short Item, [In] short NTassaRep, [In][MarshalAs(UnmanagedType.Currency)] decimal Limite, [In] short GruppoStampa, [In] short SuperGruppoMerceologico, [In][MarshalAs(UnmanagedType.BStr)] string UMFattura);
        /// <summary>
        /// NRigaInt is a short index and DescInt a BSTR. The matching read, opReadRigaInt, takes
        /// only the index.
        /// </summary>
        [DispId(0x6003008B)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgRigaInt([In] short NRigaInt, [In][MarshalAs(UnmanagedType.BStr)] string DescInt);
        /// <summary>
        /// Aliquota is a float: 4.5f is exact, but 10.1f widens to 10.1000003814697, so a value
        /// read back through LastAliquota may not compare equal to the decimal literal that was
        /// meant.
        /// </summary>
        [DispId(0x6003008C)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgTassa([In] short NTassa, [In] float Aliquota);
        /// <summary>
        /// ValoreTicket is CURRENCY, limited to four decimal places. opTicket later takes the same
        /// NTipoTicket and ValoreTicket, without the description.
        /// </summary>
        [DispId(0x6003008D)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgTicket([In] short NTipoTicket, [In][MarshalAs(UnmanagedType.BStr)] string DescTicket, [In][MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);
        /// <summary>
        /// ValoreValuta is a double, about 15–16 significant digits, unlike the float used for the
        /// percentage and rate parameters elsewhere. It is passed by value with no rounding to four
        /// places.
        /// </summary>
        [DispId(0x6003008E)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgValuta([In] short NValuta, [In][MarshalAs(UnmanagedType.BStr)] string DescValuta, [In] double ValoreValuta);
        /// <summary>
        /// Two [In] shorts, NumRiga and TipoStampa, the same types exposed later by LastNumRiga and
        /// LastTipoStampa.
        /// </summary>
        [DispId(0x6003008F)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgTipoRigaInt([In] short NumRiga, [In] short TipoStampa);
        /// <summary>
        /// The read members in this run take one short index and return one short, with no out
        /// parameters. Whatever they retrieve therefore cannot come back through this signature,
        /// and has to be obtained through a separate member such as the get-only properties further
        /// down.
        /// </summary>
        [DispId(0x60030090)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadConf([In] short NumConf);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030091)]
        short opReadCredCC([In] short NCartaCC);
        /// <summary>
        /// Takes no parameters at all, so the call carries no input from the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030092)]
        short opReadDataOra();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030093)]
        short opReadFlag([In] short NumFlag);
        /// <summary>
        /// Takes CodOpr rather than an index, unlike the other read members around it.
        /// LastMatrFisc, further down, is an int rather than a short.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030094)]
        short opReadMatrFisc([In] short CodOpr);
        [DispId(0x60030095)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadOpr([In] short NumeroOperatore);
        [DispId(0x60030096)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadReparto([In] short NReparto);
        [DispId(0x60030097)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTassa([In] short NTassa);
        [DispId(0x60030098)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTicket([In] short NTipoTicket);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030099)]
        short opReadValuta([In] short NValuta);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003009A)]
        short opReadTipoRigaInt([In] short NumRiga);
        /// <summary>
        /// TipoPrezzo defaults to 1 and CodProd to a fixed forty-character literal. Both defaults
        /// are written into each caller at compile time. A caller that sets CodProd must also give
        /// TipoPrezzo positionally, or use a named argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003009B)]
        short opReparto([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// The same (short, float) shape as opRepartoPercMinus below; only the vtable slot and
        /// DispId tell them apart, so calling the wrong one compiles without complaint.
        /// </summary>
        [DispId(0x6003009C)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoPercPlus([In] short CodOpr, [In] float PercReparto);
        /// <summary>
        /// Paired in shape with opRepartoPercPlus; PercReparto is a float with the same precision
        /// limits described for Aliquota.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003009D)]
        short opRepartoPercMinus([In] short CodOpr, [In] float PercReparto);
        /// <summary>
        /// Qta is a short, so whole quantities are limited to -32768..32767, and it comes before
        /// Prezzo. The QDec variant below uses a float in the same position.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003009E)]
        short opRepartoQInt([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// QtaDec is a float: 1.5f is exact, but 0.333f is not, so the quantity the object receives
        /// may differ slightly from the literal written.
        /// </summary>
        [DispId(0x6003009F)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoQDec([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// Same parameter list and defaults as opReparto; only the slot and DispId differ, so the
        /// two calls cannot be told apart by their arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300A0)]
        short opRepartoStorno([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// Identical in shape to opRepartoQDec, float quantity included.
        /// </summary>
        [DispId(0x600300A1)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoStornoQDec([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// Identical in shape to opRepartoQInt, short quantity included.
        /// </summary>
        [DispId(0x600300A2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoStornoQInt([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// Again the opReparto shape, with the same optional TipoPrezzo and CodProd.
        /// </summary>
        [DispId(0x600300A3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoReso([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// The QInt shape once more: a short Qta before the CURRENCY Prezzo.
        /// </summary>
        [DispId(0x600300A4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoResoQInt([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// Unlike its siblings, Rep is [In][Out] ref. The caller must pass an assignable short
        /// variable, and whatever the COM side leaves in it is copied back after the call, so the
        /// caller's variable can change.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300A5)]
        short opRepartoResoQDec([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In][Out] ref short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");
        /// <summary>
        /// Single CodOpr in, short out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300A6)]
        short opRiavvioStampaDaFineCarta([In] short CodOpr);
        /// <summary>
        /// NRiga and DescRiga travel together. NRiga is a short with no managed range check, and
        /// DescRiga goes out as a BSTR.
        /// </summary>
        [DispId(0x600300A7)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRigheAgg([In] short CodOpr, [In] short NRiga, [In][MarshalAs(UnmanagedType.BStr)] string DescRiga);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300A8)]
        short opRistampaScontr([In] short CodOpr);
        /// <summary>
        /// Same shape as opBloccoTastiera: one short in, one short out.
        /// </summary>
        [DispId(0x600300A9)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSBloccoTastiera([In] short CodOpr);
        /// <summary>
        /// Only CodOpr is passed; any total has to be read through another member, since nothing
        /// else comes back through this signature.
        /// </summary>
        [DispId(0x600300AA)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSubTot([In] short CodOpr);
        /// <summary>
        /// Importo is CURRENCY, so an amount such as 1.23456m is cut down to four fractional
        /// digits, 1.2346, during conversion.
        /// </summary>
        [DispId(0x600300AB)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSubTotAbbuono([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal Importo);
        /// <summary>
        /// Same (short, float) shape as opSubTotPercMinus and the reparto percentage pair.
        /// </summary>
        [DispId(0x600300AC)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSubTotPercPlus([In] short CodOpr, [In] float Perc);
        /// <summary>
        /// Perc is a float; 10.0f and 2.5f are exact, but values like 7.3f are approximations.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300AD)]
        short opSubTotPercMinus([In] short CodOpr, [In] float Perc);
        /// <summary>
        /// Takes the same NTipoTicket short and CURRENCY ValoreTicket that opProgTicket takes, but
        /// with a leading CodOpr and no description.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300AE)]
        short opTicket([In] short CodOpr, [In] short NTipoTicket, [In][MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);
        /// <summary>
        /// One short in, one short out, with no other result channel.
        /// </summary>
        [DispId(0x600300AF)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opVoidTot([In] short CodOpr);
        /// <summary>
        /// The opX… and opZ… members that follow are mostly single-CodOpr calls. Some add a second
        /// short such as NumeroOperatore or NumeroReparto; in those, both parameters are short, so
        /// their order is not compiler-checked.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300B0)]
        short opXTotFinGior([In] short CodOpr);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300B1)]
        short opXTotFinPer([In] short CodOpr);
        /// <summary>
        /// NumeroOperatore is the same short that opProgOpr and opReadOpr take as their first
        /// parameter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300B2)]
        short opXTotOprGior([In] short CodOpr, [In] short NumeroOperatore);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300B3)]
        short opXTotOprPer([In] short CodOpr, [In] short NumeroOperatore);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300B4)]
        short opXTotOreGior([In] short CodOpr);
        [DispId(0x600300B5)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotOrePer([In] short CodOpr);
        /// <summary>
        /// NumeroReparto is a short placed after CodOpr; swapping the two compiles silently.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300B6)]
        short opXTotRepGior([In] short CodOpr, [In] short NumeroReparto);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300B7)]
        short opXTotRepPer([In] short CodOpr, [In] short NumeroReparto);
        /// <summary>
        /// One short in, one short out, and no return channel beyond that short.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300B8)]
        short opZChiusuraFisc([In] short CodOpr);
        [DispId(0x600300B9)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotFinGior([In] short CodOpr);
        [DispId(0x600300BA)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotOreGior([In] short CodOpr);
        [DispId(0x600300BB)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotOprGior([In] short CodOpr, [In] short NumeroOperatore);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300BC)]
        short opZTotFinPer([In] short CodOpr);
        [DispId(0x600300BD)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotOrePer([In] short CodOpr);
        [DispId(0x600300BE)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotOprPer([In] short CodOpr, [In] short NumeroOperatore);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300BF)]
        short opZFiscMem([In] short CodOpr);
        /// <summary>
        /// The void return means the only failure signal is an exception raised from a failing
        /// HRESULT; there is no status value to inspect.
        /// </summary>
        [DispId(0x600300C0)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void PortOpen();
        /// <summary>
        /// Also void, so success is shown only by the absence of an exception.
        /// </summary>
        [DispId(0x600300C1)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void PortClose();
        /// <summary>
        /// The bool result is marshalled as VARIANT_BOOL: the native -1 becomes true and 0 becomes
        /// false.
        /// </summary>
        [DispId(0x600300C2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool PortIsOpen();
        /// <summary>
        /// A read/write property takes two vtable slots, getter first and then setter, in the order
        /// the accessors are declared. Both carry the same DispId, because IDispatch tells property
        /// get and put apart by invoke flags, not by id. The string crosses as a BSTR in both
        /// directions.
        /// </summary>
        [DispId(0x68030043)]
        string Settings
        {
            [DispId(0x68030043)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            // The setter's value is [In] BSTR; a null string is passed as a null BSTR.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: MarshalAs(UnmanagedType.BStr)]
            [param: In]
            [DispId(0x68030043)]
            set;
        }
        /// <summary>
        /// A short property with getter and setter, so it fills two slots. Values above 32767
        /// cannot be expressed.
        /// </summary>
        [DispId(0x68030042)]
        short COMPort
        {
            [DispId(0x68030042)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [param: In]
            [DispId(0x68030042)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            set;
        }
        /// <summary>
        /// An enum-typed property; any integer cast to enumEPS_EUROSETTINGS is accepted by the
        /// compiler and sent unchanged.
        /// </summary>
        [DispId(0x68030041)]
        enumEPS_EUROSETTINGS EuroSettings
        {
            [DispId(0x68030041)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [param: In]
            [DispId(0x68030041)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            set;
        }
        /// <summary>
        /// The get-only properties from here on take one vtable slot each, since no setter is
        /// declared. Adding a setter would insert a slot and shift every later member. Each read is
        /// its own call into the object, so values read one after another can come from different
        /// moments if other calls run in between.
        /// </summary>
        [DispId(0x68030040)]
        short LastEERR
        {
            [DispId(0x68030040)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6803003F)]
        short LastOP
        {
            [DispId(0x6803003F)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6803003E)]
        short LastOPCode
        {
            [DispId(0x6803003E)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// The returned BSTR is converted to a managed string and freed by the marshaller; a null
        /// BSTR yields null rather than an empty string.
        /// </summary>
        [DispId(0x6803003D)]
        string LastCodProd
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x6803003D)]
            get;
        }
        /// <summary>
        /// A float, so a quantity such as 0.1 reads back as 0.100000001490116 when widened to
        /// double.
        /// </summary>
        [DispId(0x6803003C)]
        float LastQta
        {
            [DispId(0x6803003C)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6803003B)]
        short LastTipoPre
        {
            [DispId(0x6803003B)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// Currency getters return a decimal with at most four fractional digits, e.g. a stored
        /// 12.3456 arrives as 12.3456m.
        /// </summary>
        [DispId(0x6803003A)]
        decimal LastPre
        {
            [DispId(0x6803003A)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        [DispId(0x68030039)]
        decimal LastImp
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030039)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        [DispId(0x68030038)]
        decimal LastImportoValuta
        {
            [DispId(0x68030038)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        /// <summary>
        /// A short, the same type as the Rep parameter of the reparto operations.
        /// </summary>
        [DispId(0x68030037)]
        short LastRep
        {
            [DispId(0x68030037)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030036)]
        decimal LastSubT
        {
            [DispId(0x68030036)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        [DispId(0x68030035)]
        float LastPerc
        {
            [DispId(0x68030035)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030034)]
        decimal LastTotFisc
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030034)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        [DispId(0x68030033)]
        decimal LastTotNFisc
        {
            [DispId(0x68030033)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        /// <summary>
        /// LastGG, LastMM, LastAA, LastHH and LastMin are separate shorts, while LastDate below is
        /// a single DateTime. The two forms are separate property calls, not one snapshot.
        /// </summary>
        [DispId(0x68030032)]
        short LastGG
        {
            [DispId(0x68030032)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030031)]
        short LastMM
        {
            [DispId(0x68030031)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030030)]
        decimal LastNettoPrecedente
        {
            [DispId(0x68030030)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        [DispId(0x6803002F)]
        short LastAA
        {
            [DispId(0x6803002F)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6803002E)]
        short LastHH
        {
            [DispId(0x6803002E)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6803002D)]
        short LastMin
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x6803002D)]
            get;
        }
        /// <summary>
        /// DateTime travels as an OLE Automation DATE, a double counting whole days with the
        /// fraction as time of day, converted as DateTime.FromOADate does, so a fractional part of
        /// 0.5 is midday.
        /// </summary>
        [DispId(0x6803002C)]
        DateTime LastDate
        {
            [DispId(0x6803002C)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// An int rather than a short, so values beyond 32767 can be reported here.
        /// </summary>
        [DispId(0x6803002B)]
        int LastNumSF
        {
            [DispId(0x6803002B)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// Also an int, matching LastNumSF in width.
        /// </summary>
        [DispId(0x6803002A)]
        int LastNumSNF
        {
            [DispId(0x6803002A)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030029)]
        decimal LastRim
        {
            [DispId(0x68030029)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        [DispId(0x68030028)]
        decimal LastRest
        {
            [DispId(0x68030028)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        [DispId(0x68030027)]
        short LastCC
        {
            [DispId(0x68030027)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030026)]
        short LastNumTick
        {
            [DispId(0x68030026)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030025)]
        short LastNValuta
        {
            [DispId(0x68030025)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030024)]
        decimal LastSubTotFisc
        {
            [return: MarshalAs(UnmanagedType.Currency)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030024)]
            get;
        }
        [DispId(0x68030023)]
        decimal LastSubTotNFisc
        {
            [DispId(0x68030023)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        /// <summary>
        /// LastNReparto through LastUMFattura have the same types, in the same order, as the eleven
        /// parameters of opProgReparto: short, string, three decimals, two shorts, a decimal, two
        /// shorts and a string.
        /// </summary>
        [DispId(0x68030022)]
        short LastNReparto
        {
            [DispId(0x68030022)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030021)]
        string LastDescReparto
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030021)]
            get;
        }
        /// <summary>
        /// The three price getters are CURRENCY values, so they never carry more than four
        /// fractional digits.
        /// </summary>
        [DispId(0x68030020)]
        decimal LastPrezzo1
        {
            [return: MarshalAs(UnmanagedType.Currency)]
            [DispId(0x68030020)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6803001F)]
        decimal LastPrezzo2
        {
            [return: MarshalAs(UnmanagedType.Currency)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x6803001F)]
            get;
        }
        [DispId(0x6803001E)]
        decimal LastPrezzo3
        {
            [DispId(0x6803001E)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        [DispId(0x6803001D)]
        short LastItem
        {
            [DispId(0x6803001D)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6803001C)]
        short LastNTassaRep
        {
            [DispId(0x6803001C)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6803001B)]
        decimal LastLimite
        {
            [DispId(0x6803001B)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        [DispId(0x6803001A)]
        short LastGruppoStampa
        {
            [DispId(0x6803001A)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030019)]
        short LastSuperGruppoMerceologico
        {
            [DispId(0x68030019)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// A BSTR getter; a null BSTR reads as null.
        /// </summary>
        [DispId(0x68030018)]
        string LastUMFattura
        {
            [DispId(0x68030018)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// LastNTassa and LastAliquota have the short and float types of opProgTassa's parameters.
        /// </summary>
        [DispId(0x68030017)]
        short LastNTassa
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030017)]
            get;
        }
        /// <summary>
        /// Being a float, a rate set as 10.1f reads back as 10.1000003814697 once widened, not as
        /// 10.1.
        /// </summary>
        [DispId(0x68030016)]
        float LastAliquota
        {
            [DispId(0x68030016)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030015)]
        float LastPercReparto
        {
            [DispId(0x68030015)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// LastNCartaCC and LastDescCartaCC have the short and string types of opProgCredCC's
        /// parameters.
        /// </summary>
        [DispId(0x68030014)]
        short LastNCartaCC
        {
            [DispId(0x68030014)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030013)]
        string LastDescCartaCC
        {
            [DispId(0x68030013)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        /// <summary>
        /// LastNTipoTicket, LastDescTicket and LastValoreTicket have the types of opProgTicket's
        /// three parameters: short, string, CURRENCY.
        /// </summary>
        [DispId(0x68030012)]
        short LastNTipoTicket
        {
            [DispId(0x68030012)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030011)]
        string LastDescTicket
        {
            [DispId(0x68030011)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(0x68030010)]
        decimal LastValoreTicket
        {
            [return: MarshalAs(UnmanagedType.Currency)]
            [DispId(0x68030010)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// LastDescValuta and LastValoreValuta have the string and double types of opProgValuta's
        /// parameters; the double keeps precision that a float would lose.
        /// </summary>
        [DispId(0x6803000F)]
        string LastDescValuta
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(0x6803000F)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6803000E)]
        double LastValoreValuta
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x6803000E)]
            get;
        }
        /// <summary>
        /// LastNumeroOperatore, LastDescOpr, LastCodOprSegr and LastPerOpr have the types of
        /// opProgOpr's four parameters in order: short, string, short, float.
        /// </summary>
        [DispId(0x6803000D)]
        short LastNumeroOperatore
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x6803000D)]
            get;
        }
        [DispId(0x6803000C)]
        string LastDescOpr
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x6803000C)]
            get;
        }
        [DispId(0x6803000B)]
        short LastCodOprSegr
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x6803000B)]
            get;
        }
        [DispId(0x6803000A)]
        float LastPerOpr
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x6803000A)]
            get;
        }
        /// <summary>
        /// LastNumFlag and LastFlag are the two shorts that opProgFlag takes.
        /// </summary>
        [DispId(0x68030009)]
        short LastNumFlag
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030009)]
            get;
        }
        [DispId(0x68030008)]
        short LastFlag
        {
            [DispId(0x68030008)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// LastNumConf and LastConf have the two short types of opProgConf.
        /// </summary>
        [DispId(0x68030007)]
        short LastNumConf
        {
            [DispId(0x68030007)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030006)]
        short LastConf
        {
            [DispId(0x68030006)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// LastNumRiga and LastTipoStampa are the two shorts of opProgTipoRigaInt.
        /// </summary>
        [DispId(0x68030005)]
        short LastNumRiga
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030005)]
            get;
        }
        [DispId(0x68030004)]
        short LastTipoStampa
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030004)]
            get;
        }
        /// <summary>
        /// An int, wider than the short CodOpr that opReadMatrFisc takes.
        /// </summary>
        [DispId(0x68030003)]
        int LastMatrFisc
        {
            [DispId(0x68030003)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// Major, Minor and Revision are three get-only shorts, read one call at a time.
        /// </summary>
        [DispId(0x68030002)]
        short Major
        {
            [DispId(0x68030002)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030001)]
        short Minor
        {
            [DispId(0x68030001)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030000)]
        short Revision
        {
            [DispId(0x68030000)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// The members from here on carry DispIds outside the run used above. Vtable slots come
        /// from declaration order, not from these ids, so their place at the end of the list is
        /// what keeps earlier slots stable.
        /// </summary>
        [DispId(0x600300FB)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteEntrate([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal Importo);
        /// <summary>
        /// Same (short, CURRENCY) shape as opContanteEntrate; the compiler cannot tell a call meant
        /// for one from a call meant for the other.
        /// </summary>
        [DispId(0x600300FC)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteUscite([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal Importo);
        /// <summary>
        /// NContante and ImportoContante follow CodOpr; the amount is CURRENCY with four decimal
        /// places.
        /// </summary>
        [DispId(0x600300FD)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteConDesc([In] short CodOpr, [In] short NContante, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoContante);
        /// <summary>
        /// DescrMsg goes out as an [In] BSTR; changes on the COM side are not copied back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600300FE)]
        short opMsgPromo([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescrMsg);
        /// <summary>
        /// No CodOpr. NContante is the same short index that opContanteConDesc and opReadContDesc
        /// take.
        /// </summary>
        [DispId(0x600300FF)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgContanteConDesc([In] short NContante, [In][MarshalAs(UnmanagedType.BStr)] string DescContante);
        [DispId(0x60030100)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoAbbuono([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoAbbuono);
        /// <summary>
        /// A property declared between methods is fine, because slots follow declaration order
        /// whatever kind of member sits there.
        /// </summary>
        [DispId(0x680300C3)]
        short LastNContanteDesc
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680300C3)]
            get;
        }
        /// <summary>
        /// One short in, one short out.
        /// </summary>
        [DispId(0x60030151)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opScontrino([In] short CodOpr);
        /// <summary>
        /// Same (short, CURRENCY) shape as opContanteEntrate and opContanteUscite.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030152)]
        short opContanteRecCredito([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal Importo);
        [DispId(0x60030153)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoRecCredito([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);
        /// <summary>
        /// opAssegnoEntrate and opAssegnoUscite share the (short, CURRENCY) shape with the cash
        /// variants above.
        /// </summary>
        [DispId(0x60030154)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoEntrate([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);
        [DispId(0x60030155)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoUscite([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);
        /// <summary>
        /// The Val variants add a short NValuta between CodOpr and the amount; passing the amount's
        /// integer part there by mistake will not compile, because decimal does not convert
        /// implicitly to short.
        /// </summary>
        [DispId(0x60030156)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoEntrateVal([In] short CodOpr, [In] short NValuta, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);
        [DispId(0x60030157)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoUsciteVal([In] short CodOpr, [In] short NValuta, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);
        /// <summary>
        /// Like opContanteVal, the CURRENCY amount is optional with default 0.0000m, and NValuta is
        /// required.
        /// </summary>
        [DispId(0x60030158)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opAssegnoVal([In] short CodOpr, [In] short NValuta, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0.0000m);
        /// <summary>
        /// Numero is an int, so values above 32767 are accepted here, unlike most index parameters
        /// in this interface.
        /// </summary>
        [DispId(0x60030159)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opNonCalcola([In] short CodOpr, [In] int Numero);
        [DispId(0x6003015A)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteEntrateVal([In] short CodOpr, [In] short NValuta, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);
        [DispId(0x6003015B)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opContanteUsciteVal([In] short CodOpr, [In] short NValuta, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);
        /// <summary>
        /// PartitaIVA is a plain BSTR; nothing on the managed side checks its length or format.
        /// </summary>
        [DispId(0x6003015C)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opPartitaIVA([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string PartitaIVA);
        /// <summary>
        /// CodiceFiscale is likewise sent as an unchecked BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003015D)]
        short opCodFiscale([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string CodiceFiscale);
        /// <summary>
        /// StampaIntestazione is marshalled as VARIANT_BOOL. LastNumFatt, LastNRigheFatt,
        /// LastNRigheBiancheFatt, LastStampaIntestazione and LastDescEsenzione further down have
        /// the same five types in the same order.
        /// </summary>
        [DispId(0x6003015E)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgParFatt([In] short NumFatt, [In] short NumRigheTot, [In] short NumRigheInTesta, [In] bool StampaIntestazione, [In][MarshalAs(UnmanagedType.BStr)] string DescEsenzione);
        /// <summary>
        /// No parameters; the only result through this signature is the short.
        /// </summary>
        [DispId(0x6003015F)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadParFatt();
        [DispId(0x60030160)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadContDesc([In] short NContante);
        /// <summary>
        /// The parameter is named CodPLU here and CodicePLU in the opZTotPLU members. Names do not
        /// affect COM binding, but callers that use named arguments must spell each method's own
        /// name.
        /// </summary>
        [DispId(0x60030161)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotPLUGior([In] short CodOpr, [In] short CodPLU);
        [DispId(0x60030162)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opXTotPLUPer([In] short CodOpr, [In] short CodPLU);
        [DispId(0x60030163)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotPLUGior([In] short CodOpr, [In] short CodicePLU);
        [DispId(0x60030164)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZTotPLUPer([In] short CodOpr, [In] short CodicePLU);
        /// <summary>
        /// N1 and N2 are two shorts after CodOpr; all three share a type, so argument order is not
        /// compiler-checked.
        /// </summary>
        [DispId(0x60030165)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZFNumPro([In] short CodOpr, [In] short N1, [In] short N2);
        /// <summary>
        /// Seven shorts in a row. Nothing on the managed side validates them; named arguments are
        /// the only protection against transposed values.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030166)]
        short opZFDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);
        /// <summary>
        /// Same seven-short shape as opZFDate.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030167)]
        short opZSommaSFDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);
        /// <summary>
        /// The opReadTotaleFinanziario… members take an enumEPS_PERIODO first and, in some cases, a
        /// short index. Each returns only a short, so figures have to be read through separate
        /// properties.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030168)]
        short opReadTotaleFinanziarioReparto([In] enumEPS_PERIODO Periodo, [In] short NReparto);
        [DispId(0x60030169)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioResi([In] enumEPS_PERIODO Periodo);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003016A)]
        short opReadTotaleFinanziarioStorni([In] enumEPS_PERIODO Periodo);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003016B)]
        short opReadTotaleFinanziarioCorrezioni([In] enumEPS_PERIODO Periodo);
        [DispId(0x6003016C)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioAnnulliScontrino([In] enumEPS_PERIODO Periodo);
        [DispId(0x6003016D)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontiVal([In] enumEPS_PERIODO Periodo);
        [DispId(0x6003016E)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontiPerc([In] enumEPS_PERIODO Periodo);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003016F)]
        short opReadTotaleFinanziarioMaggiorazioniPerc([In] enumEPS_PERIODO Periodo);
        [DispId(0x60030170)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioRecCreditiContanti([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// NumeroValuta is the second argument here, after the enum period; the same pattern
        /// applies to the other currency-indexed totals.
        /// </summary>
        [DispId(0x60030171)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioEntrateCont([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        [DispId(0x60030172)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioUsciteCont([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030173)]
        short opReadTotaleFinanziarioContantiVal([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        [DispId(0x60030174)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioContanti([In] enumEPS_PERIODO Periodo);
        [DispId(0x60030175)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioRecCreditiAssegni([In] enumEPS_PERIODO Periodo);
        [DispId(0x60030176)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioEntrateAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        [DispId(0x60030177)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioUsciteAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        [DispId(0x60030178)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030179)]
        short opReadTotaleFinanziarioCredCC([In] enumEPS_PERIODO Periodo, [In] short NCartaCC);
        [DispId(0x6003017A)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioTicket([In] enumEPS_PERIODO Periodo, [In] short NTicket);
        [DispId(0x6003017B)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioTasse([In] enumEPS_PERIODO Periodo, [In] short NTassa);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003017C)]
        short opReadTotaleFinanziarioApertureCassetto([In] enumEPS_PERIODO Periodo);
        [DispId(0x6003017D)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioFatture([In] enumEPS_PERIODO Periodo);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003017E)]
        short opReadTotaleFinanziarioRicevute([In] enumEPS_PERIODO Periodo);
        [DispId(0x6003017F)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioScontriniFiscali([In] enumEPS_PERIODO Periodo);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030180)]
        short opReadTotaleFinanziarioScontriniMemoriaFiscale([In] enumEPS_PERIODO Periodo);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030181)]
        short opReadTotaleFinanziarioScontriniNonFiscali([In] enumEPS_PERIODO Periodo);
        [DispId(0x60030182)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioContantiConDesc([In] enumEPS_PERIODO Periodo, [In] short NContante);
        /// <summary>
        /// A BSTR getter for the description side of the contante-with-description members; null
        /// comes back as null.
        /// </summary>
        [DispId(0x6803010E)]
        string LastDescContante
        {
            [DispId(0x6803010E)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        /// <summary>
        /// This and the next four properties mirror opProgParFatt's parameter types: three shorts,
        /// a bool and a string.
        /// </summary>
        [DispId(0x6803010D)]
        short LastNumFatt
        {
            [DispId(0x6803010D)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6803010C)]
        short LastNRigheFatt
        {
            [DispId(0x6803010C)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6803010B)]
        short LastNRigheBiancheFatt
        {
            [DispId(0x6803010B)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6803010A)]
        bool LastStampaIntestazione
        {
            [DispId(0x6803010A)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030109)]
        string LastDescEsenzione
        {
            [DispId(0x68030109)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        /// <summary>
        /// An int, so it can hold counts beyond the short range.
        /// </summary>
        [DispId(0x68030108)]
        int LastNum
        {
            [DispId(0x68030108)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030107)]
        short LastParametroDaLeggere
        {
            [DispId(0x68030107)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030106)]
        short LastDatoLetto
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030106)]
            get;
        }
        /// <summary>
        /// The counts here are int, while LastTotalePezziRepartoLetti below is a double; amounts
        /// are CURRENCY decimals. Mixing them in arithmetic needs explicit conversions.
        /// </summary>
        [DispId(0x68030105)]
        int LastTotalePezziLetti
        {
            [DispId(0x68030105)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030104)]
        decimal LastTotaleImportiLetti
        {
            [DispId(0x68030104)]
            [return: MarshalAs(UnmanagedType.Currency)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030103)]
        int LastTotaleConteggiLetti
        {
            [DispId(0x68030103)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030102)]
        decimal LastImponibileLetto
        {
            [DispId(0x68030102)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        /// <summary>
        /// A double, unlike the int LastTotalePezziLetti, so fractional piece counts can appear
        /// here.
        /// </summary>
        [DispId(0x68030101)]
        double LastTotalePezziRepartoLetti
        {
            [DispId(0x68030101)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// NumeroFattura is an int, not a short.
        /// </summary>
        [DispId(0x600301D3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opFattura([In] short CodOpr, [In] int NumeroFattura);
        /// <summary>
        /// NumeroRicevuta is an int as well.
        /// </summary>
        [DispId(0x600301D4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRicFiscale([In] short CodOpr, [In] int NumeroRicevuta);
        /// <summary>
        /// NRigaPromo is a short and DescPromo a BSTR, the same shape as opRigheAgg.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600301D5)]
        short opPromoAgg([In] short CodOpr, [In] short NRigaPromo, [In][MarshalAs(UnmanagedType.BStr)] string DescPromo);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600301D6)]
        short opReadTotaleFinanziarioChiusureGiornaliere([In] enumEPS_PERIODO Periodo);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600301D7)]
        short opReadTotaleFinanziarioFiscaleGiornaliero([In] enumEPS_PERIODO Periodo);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600301D8)]
        short opReadTotaleFinanziarioMaggiorazioniVal([In] enumEPS_PERIODO Periodo);
        [DispId(0x600301D9)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadNumeroScontrino([In] short CodOpr);
        /// <summary>
        /// TipoBarcode is a short with no managed check; BarCode goes as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600301DA)]
        short opPrintBarcode([In] short CodOpr, [In] short TipoBarcode, [In][MarshalAs(UnmanagedType.BStr)] string BarCode);
        /// <summary>
        /// ValReparto is CURRENCY.
        /// </summary>
        [DispId(0x600301DB)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoValPlus([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal ValReparto);
        /// <summary>
        /// ValSubTotPlus is CURRENCY, so it is converted and range-checked before the call like
        /// every Currency parameter.
        /// </summary>
        [DispId(0x600301DC)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opSubTotValPlus([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal ValSubTotPlus);
        /// <summary>
        /// Qta, a float, comes before DescProd, while opRepartoQDec puts the description first. The
        /// types differ, so swapping them is a compile error rather than a silent mix-up.
        /// PrintRecItem further down has the same type sequence.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600301DD)]
        short opRepartoLight([In] short CodOpr, [In] float Qta, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] enumEPS_ALIGNLIGHT Allineamento);
        /// <summary>
        /// One short in, one short out.
        /// </summary>
        [DispId(0x600301DE)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadStato([In] short CodOpr);
        /// <summary>
        /// The full path is sent as a BSTR; the managed side does not check that the file exists.
        /// </summary>
        [DispId(0x600301DF)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgLogoGrafico([In][MarshalAs(UnmanagedType.BStr)] string FullFilePath);
        /// <summary>
        /// Six shorts after CodOpr, including dd and MM written in different case from the other
        /// date members. Parameter names do not affect the COM call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600301E0)]
        short opZDGFENumPro([In] short CodOpr, [In] short dd, [In] short MM, [In] short YYYY, [In] short N1, [In] short N2);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600301E1)]
        short opZDGFEDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);
        /// <summary>
        /// FirstRead is a VARIANT_BOOL at the end of six shorts.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600301E2)]
        short opReadDGFENumPro([In] short CodOpr, [In] short dd, [In] short MM, [In] short YYYY, [In] short N1, [In] short N2, [In] bool FirstRead);
        /// <summary>
        /// Same as opZDGFEDate plus a trailing bool FirstRead.
        /// </summary>
        [DispId(0x600301E3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDGFEDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);
        /// <summary>
        /// A BSTR getter; null comes back as null.
        /// </summary>
        [DispId(0x6803018D)]
        string LastModel
        {
            [DispId(0x6803018D)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(0x6803018C)]
        string LastOEM
        {
            [DispId(0x6803018C)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(0x6803018B)]
        string LastMatrFiscExtended
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(0x6803018B)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// bool getters are marshalled from VARIANT_BOOL, -1 to true and 0 to false.
        /// </summary>
        [DispId(0x6803018A)]
        bool LastTotAC
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x6803018A)]
            get;
        }
        [DispId(0x68030189)]
        string LastCPUsw
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(0x68030189)]
            get;
        }
        [DispId(0x68030188)]
        string LastMFsw
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(0x68030188)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030187)]
        string LastState
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(0x68030187)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// LastNS and LastNR are ints.
        /// </summary>
        [DispId(0x68030186)]
        int LastNS
        {
            [DispId(0x68030186)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030185)]
        int LastNR
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030185)]
            get;
        }
        [DispId(0x68030184)]
        string LastDGFE
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030184)]
            get;
        }
        /// <summary>
        /// A read/write bool, two slots, the same DispId on both accessors.
        /// </summary>
        [DispId(0x68030183)]
        bool Retry
        {
            [DispId(0x68030183)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [param: In]
            [DispId(0x68030183)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            set;
        }
        /// <summary>
        /// Get-only bool; its value is read afresh on each access, with nothing cached on the
        /// managed side.
        /// </summary>
        [DispId(0x680301E8)]
        bool OCXBusy
        {
            [DispId(0x680301E8)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// A short read/write property; the largest settable value is 32767.
        /// </summary>
        [DispId(0x680301E7)]
        short TimeoutOP
        {
            [DispId(0x680301E7)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [param: In]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680301E7)]
            set;
        }
        /// <summary>
        /// Same shape as TimeoutOP: a read/write short.
        /// </summary>
        [DispId(0x680301E6)]
        short TimeoutACK
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680301E6)]
            get;
            [param: In]
            [DispId(0x680301E6)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            set;
        }
        /// <summary>
        /// LastTimeoutOP and LastTimeoutACK are get-only shorts of the same type as the read/write
        /// timeout properties.
        /// </summary>
        [DispId(0x680301E5)]
        short LastTimeoutOP
        {
            [DispId(0x680301E5)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680301E4)]
        short LastTimeoutACK
        {
            [DispId(0x680301E4)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// LenCommands is an int, NotUsed a VARIANT_BOOL and Extra a BSTR. The managed side does
        /// not relate LenCommands to Extra's length.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003023D)]
        short opActivateESCPOSCommand([In] short CodOpr, [In] int LenCommands, [In] bool NotUsed, [In][MarshalAs(UnmanagedType.BStr)] string Extra);
        /// <summary>
        /// The trailing SxDx is a plain short, whereas PrintRecTotal, with otherwise the same
        /// types, ends with an enumEPS_ALIGNLIGHT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003023E)]
        short opPaymentLight([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescPayment, [In][MarshalAs(UnmanagedType.Currency)] decimal Importo, [In] enumPAYMENT_TYPE TypePayment, [In] short Index, [In] short SxDx);
        [DispId(0x6003023F)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opHeaderAggiuntivo([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescHeader);
        /// <summary>
        /// No parameters; only the short comes back.
        /// </summary>
        [DispId(0x60030240)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadGranTotale();
        /// <summary>
        /// TypeMinus, Rep and SxDx are three shorts in a row after the CURRENCY Importo, so their
        /// order is not compiler-checked.
        /// </summary>
        [DispId(0x60030241)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opValMinusLight([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string Desc, [In][MarshalAs(UnmanagedType.Currency)] decimal Importo, [In] short TypeMinus, [In] short Rep, [In] short SxDx);
        /// <summary>
        /// A float QtaDec and a CURRENCY Prezzo, then two shorts.
        /// </summary>
        [DispId(0x60030242)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoStornoLight([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short SxDx);
        /// <summary>
        /// Same shape as opRepartoStornoLight.
        /// </summary>
        [DispId(0x60030243)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opRepartoResoLight([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short SxDx);
        /// <summary>
        /// Ten parameters. The last uses the combined attribute form [MarshalAs(...), In], which
        /// means the same as separate brackets. PrintBarcode further down has the same parameter
        /// types.
        /// </summary>
        [DispId(0x60030244)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opPrintBarcodeExtended([In] short CodOpr, [In] short Position, [In] short Width, [In] short Lenght, [In] short HRI, [In] short HRIF, [In][MarshalAs(UnmanagedType.BStr)] string Extra1, [In][MarshalAs(UnmanagedType.BStr)] string Extra2, [In] short TypeBarcode, [MarshalAs(UnmanagedType.BStr), In] string BarCode);
        /// <summary>
        /// One short in, one short out.
        /// </summary>
        [DispId(0x60030245)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDGFEState([In] short CodOpr);
        [DispId(0x60030246)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opDGFEFormat([In] short CodOpr);
        /// <summary>
        /// The six opT… members begin with the same two shorts, RandomNumber and Keyword. Swapping
        /// them compiles silently.
        /// </summary>
        [DispId(0x60030247)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTActiveTicketMode([In] short RandomNumber, [In] short Keyword);
        [DispId(0x60030248)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTOpenTicket([In] short RandomNumber, [In] short Keyword);
        /// <summary>
        /// TypePrint and FontRow are shorts, and RowToPrint is a BSTR.
        /// </summary>
        [DispId(0x60030249)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTPrintTicket([In] short RandomNumber, [In] short Keyword, [In] short TypePrint, [In] short FontRow, [In][MarshalAs(UnmanagedType.BStr)] string RowToPrint);
        [DispId(0x6003024A)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTCloseTicket([In] short RandomNumber, [In] short Keyword);
        [DispId(0x6003024B)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opTCancelTicket([In] short RandomNumber, [In] short Keyword);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003024C)]
        short opTDeactiveTicketMode([In] short RandomNumber, [In] short Keyword);
        /// <summary>
        /// A read/write BSTR property; the setter's string is copied into a BSTR for the call, and
        /// the getter's result is converted back and freed.
        /// </summary>
        [DispId(0x680301F0)]
        string ExtendedLicenseGraphic
        {
            [DispId(0x680301F0)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(0x680301F0)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        /// <summary>
        /// Same accessor layout as ExtendedLicenseGraphic.
        /// </summary>
        [DispId(0x680301EF)]
        string ExtendedLicenseTicketing
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680301EF)]
            get;
            [DispId(0x680301EF)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        /// <summary>
        /// CURRENCY getter, so at most four fractional digits.
        /// </summary>
        [DispId(0x680301EE)]
        decimal LastGranTotale
        {
            [DispId(0x680301EE)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        /// <summary>
        /// An int count.
        /// </summary>
        [DispId(0x680301ED)]
        int LastNumAzzeramenti
        {
            [DispId(0x680301ED)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// LastDGFEState, LastDGFEUtil and LastDGFENum are get-only shorts.
        /// </summary>
        [DispId(0x680301EC)]
        short LastDGFEState
        {
            [DispId(0x680301EC)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680301EB)]
        short LastDGFEUtil
        {
            [DispId(0x680301EB)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680301EA)]
        short LastDGFENum
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680301EA)]
            get;
        }
        /// <summary>
        /// A bool getter marshalled from VARIANT_BOOL.
        /// </summary>
        [DispId(0x680301E9)]
        bool LastIsPaymentLightGlobal
        {
            [DispId(0x680301E9)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// The trailing Extra is optional, and its default is written into callers at compile time.
        /// PrintRecText further down has the same parameter list and default.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003029B)]
        short opAddRowDesc([In] short CodOpr, [In] short TipoRiga, [In] short NumRiga, [In] short PrintFont, [In][MarshalAs(UnmanagedType.BStr)] string RowDesc, [In][MarshalAs(UnmanagedType.BStr)] string Extra = "");
        /// <summary>
        /// Takes the same short index as opProgRigaInt.
        /// </summary>
        [DispId(0x6003029C)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadRigaInt([In] short NRigaInt);
        /// <summary>
        /// OutputSt is an [In] BSTR and the result a short.
        /// </summary>
        [DispId(0x6003029D)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short OutputStr([In][MarshalAs(UnmanagedType.BStr)] string OutputSt);
        [DispId(0x6803024D)]
        string LastDescrRigaIntestazione
        {
            [DispId(0x6803024D)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        /// <summary>
        /// One short in, one short out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030312)]
        short opApriScontrinoFiscale([In] short CodOpr);
        /// <summary>
        /// The parameter enum is enumTipoStampaVisSubTotale, while LastTipoRichiestaSubTotal is
        /// typed enumSubRim, so comparing them needs a cast.
        /// </summary>
        [DispId(0x60030313)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opStampaVisSubtotale([In] short CodOpr, [In] enumTipoStampaVisSubTotale TipoRichiesta, [In][MarshalAs(UnmanagedType.BStr)] string SpareWord);
        /// <summary>
        /// Seven parameters: a short, a BSTR, three CURRENCY prices, a short and a BSTR. LastCodPLU
        /// through LastBarcodePLU have the same seven types in order. SetPLU has the same
        /// signature.
        /// </summary>
        [DispId(0x60030314)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgPLUTable([In] short CodPLU, [In][MarshalAs(UnmanagedType.BStr)] string DescPLU, [In][MarshalAs(UnmanagedType.Currency)] decimal Price1, [In][MarshalAs(UnmanagedType.Currency)] decimal Price2, [In][MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short NRep, [In][MarshalAs(UnmanagedType.BStr)] string BarCode);
        /// <summary>
        /// NKey and CodPLU are both short; only argument order keeps them apart.
        /// </summary>
        [DispId(0x60030315)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgDirectPLUKey([In] short NKey, [In] short CodPLU);
        /// <summary>
        /// PS2Key and PS2Function are two shorts; LastPS2Key and LastPS2Fun are their get-only
        /// types.
        /// </summary>
        [DispId(0x60030316)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgPS2Key([In] short PS2Key, [In] short PS2Function);
        /// <summary>
        /// The first eight parameters have the types of LastNumPromo through LastCodPLUPromo, in
        /// order. The trailing DummyBytes BSTR has no matching property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030317)]
        short opProgSalesPromotionTable([In] short NumPromotion, [In] enumEPS_PROMO_TYPE TypePromotion, [In] short CodTastiera, [In][MarshalAs(UnmanagedType.BStr)] string BarCode, [In][MarshalAs(UnmanagedType.BStr)] string DescrPromo, [In][MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short NRep, [In] short CodPLU, [In][MarshalAs(UnmanagedType.BStr)] string DummyBytes);
        [DispId(0x60030318)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadPLUTable([In] short CodPLU);
        [DispId(0x60030319)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDirectPLUKey([In] short NKey);
        [DispId(0x6003031A)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadPS2Key([In] short PS2Key);
        /// <summary>
        /// Takes a single short CodPLU.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003031B)]
        short opResetTotItemAmountPLU([In] short CodPLU);
        [DispId(0x6003031C)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadSalesPromotionTable([In] short NumPromotion);
        /// <summary>
        /// Takes the enum first and the short second, the reverse of opProgSalesPromotionTable,
        /// which starts with the short NumPromotion.
        /// </summary>
        [DispId(0x6003031D)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opResetSalesPromotionTableAmount([In] enumEPS_PROMO_TYPE TypePromotion, [In] short NumPromotion);
        /// <summary>
        /// Same parameter order as opResetSalesPromotionTableAmount.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003031E)]
        short opReadSalesPromotionTableAmount([In] enumEPS_PROMO_TYPE TypePromotion, [In] short NumPromotion);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003031F)]
        short opReadTotItemAmountPLU([In] short CodPLU);
        /// <summary>
        /// Returns an int, not a short, so its result does not mix with the short status values
        /// without an explicit conversion.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030320)]
        int SocketOpen();
        /// <summary>
        /// Also returns an int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030321)]
        int SocketClose();
        /// <summary>
        /// A short, the same type as the CodPLU parameters.
        /// </summary>
        [DispId(0x680302BA)]
        short LastCodPLU
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680302BA)]
            get;
        }
        [DispId(0x680302B9)]
        string LastDescPLU
        {
            [DispId(0x680302B9)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(0x680302B8)]
        decimal LastPrice1PLU
        {
            [DispId(0x680302B8)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        [DispId(0x680302B7)]
        decimal LastPrice2PLU
        {
            [DispId(0x680302B7)]
            [return: MarshalAs(UnmanagedType.Currency)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680302B6)]
        decimal LastPrice3PLU
        {
            [return: MarshalAs(UnmanagedType.Currency)]
            [DispId(0x680302B6)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680302B5)]
        short LastNRepPLU
        {
            [DispId(0x680302B5)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680302B4)]
        string LastBarcodePLU
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(0x680302B4)]
            get;
        }
        [DispId(0x680302B3)]
        short LastNKey
        {
            [DispId(0x680302B3)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// Typed enumSubRim, unlike the enumTipoStampaVisSubTotale taken by opStampaVisSubtotale.
        /// </summary>
        [DispId(0x680302B2)]
        enumSubRim LastTipoRichiestaSubTotal
        {
            [DispId(0x680302B2)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680302B1)]
        decimal LastSubRim
        {
            [return: MarshalAs(UnmanagedType.Currency)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680302B1)]
            get;
        }
        /// <summary>
        /// A double, unlike the CURRENCY LastTotAmountPLU that follows.
        /// </summary>
        [DispId(0x680302B0)]
        double LastTotItemPLU
        {
            [DispId(0x680302B0)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680302AF)]
        decimal LastTotAmountPLU
        {
            [DispId(0x680302AF)]
            [return: MarshalAs(UnmanagedType.Currency)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680302AE)]
        short LastNumPromo
        {
            [DispId(0x680302AE)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// An enumEPS_PROMO_TYPE getter; the integer from the COM side is cast to the enum without
        /// a check, so it may hold a value no named member covers.
        /// </summary>
        [DispId(0x680302AD)]
        enumEPS_PROMO_TYPE LastTypePromo
        {
            [DispId(0x680302AD)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680302AC)]
        short LastCodKeyPromo
        {
            [DispId(0x680302AC)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680302AB)]
        string LastBarcodePromo
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680302AB)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(0x680302AA)]
        string LastDescPromo
        {
            [DispId(0x680302AA)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680302A9)]
        decimal LastPricePromo
        {
            [DispId(0x680302A9)]
            [return: MarshalAs(UnmanagedType.Currency)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680302A8)]
        short LastNRepPromo
        {
            [DispId(0x680302A8)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680302A7)]
        short LastCodPLUPromo
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680302A7)]
            get;
        }
        /// <summary>
        /// A read/write enum property taking two slots.
        /// </summary>
        [DispId(0x680302A6)]
        enumEPS_COMM_MODALITY COMM_Modality
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680302A6)]
            get;
            [param: In]
            [DispId(0x680302A6)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            set;
        }
        /// <summary>
        /// The address is sent and returned as BSTR; the managed side does not parse or validate
        /// it.
        /// </summary>
        [DispId(0x680302A5)]
        string RemotePrinterIPAddress
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(0x680302A5)]
            get;
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(0x680302A5)]
            [param: In]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            set;
        }
        /// <summary>
        /// A short, so it tops out at 32767; a port above that has to be given as its wrapped
        /// value, e.g. unchecked((short)50000) is -15536.
        /// </summary>
        [DispId(0x680302A4)]
        short RemotePrinterTCPPortNumber
        {
            [DispId(0x680302A4)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            [DispId(0x680302A4)]
            set;
        }
        [DispId(0x680302A3)]
        short LastPS2Key
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680302A3)]
            get;
        }
        [DispId(0x680302A2)]
        short LastPS2Fun
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680302A2)]
            get;
        }
        /// <summary>
        /// LastTotOp1/LastTotImp1 and LastTotOp2/LastTotImp2 pair a short with a CURRENCY decimal.
        /// </summary>
        [DispId(0x680302A1)]
        short LastTotOp1
        {
            [DispId(0x680302A1)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680302A0)]
        decimal LastTotImp1
        {
            [DispId(0x680302A0)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        [DispId(0x6803029F)]
        short LastTotOp2
        {
            [DispId(0x6803029F)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6803029E)]
        decimal LastTotImp2
        {
            [DispId(0x6803029E)]
            [return: MarshalAs(UnmanagedType.Currency)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// handleSocket is [In][Out] ref int, so the caller passes a variable whose value the COM
        /// side may change; the bool result comes from VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030379)]
        bool SocketIsOpen([In][Out] ref int handleSocket);
        /// <summary>
        /// A read/write short property with two slots.
        /// </summary>
        [DispId(0x6803037A)]
        short TCPConnTimeOut
        {
            [DispId(0x6803037A)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            [DispId(0x6803037A)]
            set;
        }
        /// <summary>
        /// Takes the same enumEPS_PERIODO as the other financial-total reads.
        /// </summary>
        [DispId(0x600303D2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadTotaleFinanziarioNoteDiCredito([In] enumEPS_PERIODO Periodo);
        /// <summary>
        /// MatricolaFiscale is sent as an unchecked BSTR.
        /// </summary>
        [DispId(0x6003042E)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgMatricolaFiscale([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string MatricolaFiscale);
        /// <summary>
        /// One short in, one short out.
        /// </summary>
        [DispId(0x6003042F)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opResetPrinter([In] short CodOpr);
        /// <summary>
        /// No parameters; only the short result returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030430)]
        short opReadGranTotaleNdc();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030431)]
        short opTestPrinter([In] short CodOpr);
        /// <summary>
        /// Read/write BSTR with the same accessor layout as the other extended-license properties.
        /// </summary>
        [DispId(0x680303D4)]
        string ExtendedLicenseProgramming
        {
            [DispId(0x680303D4)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            [DispId(0x680303D4)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            set;
        }
        /// <summary>
        /// CURRENCY getter.
        /// </summary>
        [DispId(0x680303D3)]
        decimal LastGranTotaleNoteDiCredito
        {
            [DispId(0x680303D3)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        /// <summary>
        /// NContante plus a CURRENCY Importo, with no CodOpr.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003048E)]
        short opProgContanteConDescPredefinito([In] short NContante, [In][MarshalAs(UnmanagedType.Currency)] decimal Importo);
        /// <summary>
        /// Takes the same NContante short; LastImportoContanteDesc is a CURRENCY getter with the
        /// amount's type.
        /// </summary>
        [DispId(0x6003048F)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadContanteConDescrizionePredefinito([In] short NContante);
        [DispId(0x68030432)]
        decimal LastImportoContanteDesc
        {
            [DispId(0x68030432)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Currency)]
            get;
        }
        /// <summary>
        /// An int getter of the same type that SocketOpen returns and SocketIsOpen takes by ref, so
        /// the values compare directly without conversion.
        /// </summary>
        [DispId(0x68030490)]
        int INVALID_SOCKET
        {
            [DispId(0x68030490)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// Three shorts with no managed validation of the combination.
        /// </summary>
        [DispId(0x600304EF)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opProgDatePeriodicalCheck([In] short Giorno, [In] short Mese, [In] short Anno);
        /// <summary>
        /// No parameters. LastDatePeriodicalCheck is a DateTime, while the setter above takes three
        /// separate shorts.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600304F0)]
        short opReadDatePeriodicalCheck();
        /// <summary>
        /// Adds an enumTipologiaScontrinoDGFE between CodOpr and the six date shorts, compared with
        /// opZDGFEDate.
        /// </summary>
        [DispId(0x600304F1)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opZDGFEDate2([In] short CodOpr, [In] enumTipologiaScontrinoDGFE TipologiaScontrino, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);
        /// <summary>
        /// Same as opZDGFEDate2 plus a trailing bool FirstRead.
        /// </summary>
        [DispId(0x600304F2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadDGFEDate2([In] short CodOpr, [In] enumTipologiaScontrinoDGFE TipologiaScontrino, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);
        [DispId(0x68030491)]
        DateTime LastDatePeriodicalCheck
        {
            [DispId(0x68030491)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// InitAddress is a BSTR and BytesToRead a short. LastMemoryDumpType,
        /// LastMemoryDumpHexInitAddressToRead, LastMemoryDumpBytesToRead and LastMemoryDump have
        /// these types, with the dump itself as a string.
        /// </summary>
        [DispId(0x60030578)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opMemoryDump([In] enum_EPS_MEMORY_DUMP MemoryType, [In][MarshalAs(UnmanagedType.BStr)] string InitAddress, [In] short BytesToRead);
        /// <summary>
        /// One short in, one short out.
        /// </summary>
        [DispId(0x60030579)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opChiudiScontrinoFiscale([In] short CodOpr);
        /// <summary>
        /// Parameters are named OperatorCode rather than CodOpr; names do not affect the COM call,
        /// only named-argument callers. TotalAmount is CURRENCY.
        /// </summary>
        [DispId(0x6003057A)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opBeginFiscalDocument([In] short OperatorCode, [In][MarshalAs(UnmanagedType.Currency)] decimal TotalAmount, [In] short InvoiceType, [In][MarshalAs(UnmanagedType.BStr)] string Spare);
        [DispId(0x6003057B)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opPrintTotalAmountFiscalDocument([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Spare);
        /// <summary>
        /// Confirmed is a VARIANT_BOOL between the short and the trailing BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003057C)]
        short opEndFiscalDocument([In] short OperatorCode, [In] bool Confirmed, [In][MarshalAs(UnmanagedType.BStr)] string Spare);
        /// <summary>
        /// Same type sequence as opProgParFatt: three shorts, a bool and a string.
        /// </summary>
        [DispId(0x6003057D)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetInvoiceParameters([In] short InvoiceNumber, [In] short TotalNumberOfLines, [In] short TotalNumberOfHeaderLines, [In] bool PrintHeader, [In][MarshalAs(UnmanagedType.BStr)] string TaxExemptionDescription);
        /// <summary>
        /// Like SetInvoiceParameters but ending with a second bool instead of a string.
        /// LastFiscalDocNumber through LastFiscalDocDefaultPrintFiscalDoc have these five types in
        /// order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003057E)]
        short SetFiscalDocParameters([In] short FiscalDocumentNumber, [In] short TotalNumberOfLines, [In] short TotalNumberOfHeaderLines, [In] bool PrintHeader, [In] bool DefaultPrintInvoiceOrFiscalDoc);
        /// <summary>
        /// Two CURRENCY values are separated by the short VatIndex, followed by two BSTRs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003057F)]
        short SetInvoiceManagement([In] short OperatorCode, [In] short InvoiceType, [In] short OperationType, [In][MarshalAs(UnmanagedType.Currency)] decimal OperationAmount, [In] short VatIndex, [In][MarshalAs(UnmanagedType.Currency)] decimal VatAmount, [In][MarshalAs(UnmanagedType.BStr)] string Spare1, [In][MarshalAs(UnmanagedType.BStr)] string Spare2);
        /// <summary>
        /// Seventeen parameters: two shorts, then thirteen CURRENCY values in a row, then a short
        /// and a BSTR. Any two neighbouring amounts can be transposed without a compile error, so
        /// named arguments are the safe form. Each decimal is converted on its own, and one
        /// out-of-range value fails the whole call before dispatch.
        /// </summary>
        [DispId(0x60030580)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short FiscalDocumentRecord([In] short OperatorCode, [In] short InvoiceType, [In][MarshalAs(UnmanagedType.Currency)] decimal Amount1, [In][MarshalAs(UnmanagedType.Currency)] decimal VatAmount1, [In][MarshalAs(UnmanagedType.Currency)] decimal GrosAmount2, [In][MarshalAs(UnmanagedType.Currency)] decimal VatAmount2, [In][MarshalAs(UnmanagedType.Currency)] decimal GrosAmount3, [In][MarshalAs(UnmanagedType.Currency)] decimal VatAmount3, [In][MarshalAs(UnmanagedType.Currency)] decimal GrosAmount4, [In][MarshalAs(UnmanagedType.Currency)] decimal VatAmount4, [In][MarshalAs(UnmanagedType.Currency)] decimal GrosAmount5, [In][MarshalAs(UnmanagedType.Currency)] decimal VatAmount5, [In][MarshalAs(UnmanagedType.Currency)] decimal GrosAmount6, [In][MarshalAs(UnmanagedType.Currency)] decimal VatAmount6, [In][MarshalAs(UnmanagedType.Currency)] decimal AdjustmentAmount, [In] short AdjustmentType, [In][MarshalAs(UnmanagedType.BStr)] string Spare);
        /// <summary>
        /// TrailerLineNumber and TrailerLineDescription have the types of LastTrailerLineNumber and
        /// LastTrailerLineDescription.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030581)]
        short SetInvoiceTrailerLine([In] short TrailerLineNumber, [In][MarshalAs(UnmanagedType.BStr)] string TrailerLineDescription);
        /// <summary>
        /// Takes only the short line number.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030582)]
        short GetInvoiceTrailerLine([In] short TrailerLineNumber);
        /// <summary>
        /// ResetCounter is optional with default false, baked into callers at compile time.
        /// LastMaintenanceCounterReset, Type and Value are the get-only properties of the matching
        /// types.
        /// </summary>
        [DispId(0x60030583)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short opReadMaintenanceCounter([In] enum_EPS_MAINTENANCE_COUNTER CounterType, [In] bool ResetCounter = false);
        /// <summary>
        /// No parameters; only the short returns.
        /// </summary>
        [DispId(0x60030584)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetInvoiceParameters();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030585)]
        short GetFiscalDocParameters();
        /// <summary>
        /// The number is an int, like opFattura's.
        /// </summary>
        [DispId(0x60030586)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintInvoice([In] short CodOpr, [In] int InvoiceNumber);
        [DispId(0x60030587)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintFiscalDocument([In] short CodOpr, [In] int FiscalDocumentNumber);
        /// <summary>
        /// One short in, one short out.
        /// </summary>
        [DispId(0x60030588)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short BeginFiscalReceipt([In] short OperatorCode);
        [DispId(0x60030589)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short CloseFiscalReceipt([In] short OperatorCode);
        [DispId(0x6003058A)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecVoid([In] short OperatorCode);
        /// <summary>
        /// Quantity, a float, comes before Description here, while PrintRecRefund and
        /// PrintRecVoidItem put Description first. The differing types turn a swap into a compile
        /// error. The type sequence matches opRepartoLight.
        /// </summary>
        [DispId(0x6003058B)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecItem([In] short OperatorCode, [In] float Quantity, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In][MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);
        /// <summary>
        /// Description first, then the float Quantity.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003058C)]
        short PrintRecRefund([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In] float Quantity, [In][MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);
        /// <summary>
        /// Same shape as PrintRecRefund.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003058D)]
        short PrintRecVoidItem([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In] float Quantity, [In][MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);
        /// <summary>
        /// TypeLibFunc FHidden only hides the method from type-library browsers. It still has its
        /// own vtable slot and DispId, so it must stay in place even though PrintRecAdjustment
        /// further down has the same parameter list.
        /// </summary>
        [DispId(0x6003058E)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        short PrintRecAjustment([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In][MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short TypeMinus, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);
        /// <summary>
        /// Same types as opPaymentLight except the last, an enumEPS_ALIGNLIGHT instead of a short.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003058F)]
        short PrintRecTotal([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In][MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] enumPAYMENT_TYPE TypePayment, [In] short Index, [In] enumEPS_ALIGNLIGHT TextAlignment);
        /// <summary>
        /// Same parameter types as opStampaVisSubtotale.
        /// </summary>
        [DispId(0x60030590)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecSubtotal([In] short OperatorCode, [In] enumTipoStampaVisSubTotale TypePrint, [In][MarshalAs(UnmanagedType.BStr)] string SpareWord);
        /// <summary>
        /// Same parameters and optional Extra as opAddRowDesc.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030591)]
        short PrintRecText([In] short OperatorCode, [In] short RowType, [In] short RowIndex, [In] short RowFont, [In][MarshalAs(UnmanagedType.BStr)] string RowText, [In][MarshalAs(UnmanagedType.BStr)] string Extra = "");
        [DispId(0x60030592)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetFiscalReceiptNumber([In] short OperatorCode);
        /// <summary>
        /// One short in, one short out.
        /// </summary>
        [DispId(0x60030593)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short BeginNoFiscalReceipt([In] short OperatorCode);
        /// <summary>
        /// Font is a short and Text a BSTR, the shape of opDatiSNoFisc.
        /// </summary>
        [DispId(0x60030594)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecNormal([In] short OperatorCode, [In] short Font, [In][MarshalAs(UnmanagedType.BStr)] string Text);
        /// <summary>
        /// Returns a VARIANT like opEndSNoFisc, so the boxed result's runtime type has to be
        /// checked before use.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x60030595)]
        object EndNoFiscalReceipt([In] short OperatorCode);
        /// <summary>
        /// Same parameter types as opPrintBarcodeExtended.
        /// </summary>
        [DispId(0x60030596)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintBarcode([In] short OperatorCode, [In] short Position, [In] short Width, [In] short Lenght, [In] short HRI, [In] short HRIF, [In][MarshalAs(UnmanagedType.BStr)] string Extra1, [In][MarshalAs(UnmanagedType.BStr)] string Extra2, [In] short BarcodeType, [MarshalAs(UnmanagedType.BStr), In] string BarCode);
        /// <summary>
        /// One short in, one short out.
        /// </summary>
        [DispId(0x60030597)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrinterStatus([In] short OperatorCode);
        [DispId(0x60030598)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrinterReset([In] short OperatorCode);
        /// <summary>
        /// Same shape as opMsgVisoreCortesia, with both trailing shorts optional and defaulting to
        /// 0.
        /// </summary>
        [DispId(0x60030599)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short DisplayText([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Text, [In] short DisplayType = 0, [In] short CursorPosition = 0);
        [DispId(0x6003059A)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short EJStatus([In] short OperatorCode);
        /// <summary>
        /// Two enums after OperatorCode, then six date shorts and a trailing bool.
        /// </summary>
        [DispId(0x6003059B)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short Get_PrintEJData([In] short OperatorCode, [In] enumTipologiaRichiestaDGFE OperationType, [In] enumTipologiaScontrinoDGFE ReceiptType, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);
        [DispId(0x6003059C)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short EJFormat([In] short OperatorCode);
        [DispId(0x6003059D)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short OpenDrawer([In] short OperatorCode);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x6003059E)]
        short DisableKeyboard([In] short OperatorCode);
        [DispId(0x6003059F)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short EnableKeyboard([In] short OperatorCode);
        /// <summary>
        /// Number is optional with default 0; Index is required.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600305A0)]
        short GetDailyData([In] short Index, [In] short Number = 0);
        /// <summary>
        /// Same shape and default as GetDailyData.
        /// </summary>
        [DispId(0x600305A1)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetHistoricData([In] short Index, [In] short Number = 0);
        /// <summary>
        /// No parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600305A2)]
        short ReadGranTotal();
        [DispId(0x600305A3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintZReport([In] short OperatorCode);
        [DispId(0x600305A4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintZReport_FinancialData([In] short OperatorCode);
        /// <summary>
        /// Same (short, short, short) shape as opZFNumPro.
        /// </summary>
        [DispId(0x600305A5)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintFMReportByNumber([In] short OperatorCode, [In] short N1, [In] short N2);
        /// <summary>
        /// Same seven shorts as opZFDate.
        /// </summary>
        [DispId(0x600305A6)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintFMReportByDate([In] short OperatorCode, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);
        /// <summary>
        /// Same seven shorts as opZSommaSFDate.
        /// </summary>
        [DispId(0x600305A7)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintFMReportSummingByDate([In] short OperatorCode, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600305A8)]
        short PrintFMReportAll([In] short OperatorCode);
        /// <summary>
        /// RowIndex is a short and RowText a BSTR.
        /// </summary>
        [DispId(0x600305A9)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetHeaderLine([In] short RowIndex, [In][MarshalAs(UnmanagedType.BStr)] string RowText);
        [DispId(0x600305AA)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetHeaderLine([In] short RowIndex);
        /// <summary>
        /// Two BSTRs after OperatorCode, sent unchecked.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600305AB)]
        short SetFiscalManufacturingSerialNumber([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string SerialNumber, [In][MarshalAs(UnmanagedType.BStr)] string PrinterModel);
        [DispId(0x600305AC)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetFiscalManufacturingSerialNumber([In] short OperatorCode);
        /// <summary>
        /// Four BSTRs after OperatorCode; the managed side applies no format or length checks to
        /// any of them.
        /// </summary>
        [DispId(0x600305AD)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetFiscalSerialNumber([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string FiscalSerialNumber, [In][MarshalAs(UnmanagedType.BStr)] string PrinterModel, [In][MarshalAs(UnmanagedType.BStr)] string AreaID, [In][MarshalAs(UnmanagedType.BStr)] string Spare);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600305AE)]
        short GetFiscalSerialNumber([In] short OperatorCode);
        /// <summary>
        /// Takes an enum_EPS_REPORT, two shorts, a BSTR and a trailing bool.
        /// </summary>
        [DispId(0x600305AF)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short Get_PrintReport([In] short OperatorCode, [In] enum_EPS_REPORT OperationType, [In] short ReportType, [In] short DataIndex, [In][MarshalAs(UnmanagedType.BStr)] string Spare, [In] bool FirstRead);
        /// <summary>
        /// Thirteen parameters, eleven of them shorts, with an enum second and a bool last; named
        /// arguments protect the date and range values from transposition.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600305B0)]
        short Get_PrintFMReport([In] short OperatorCode, [In] enum_EPS_FM_REPORT OperationType, [In] short ReportAmountType, [In] short AccessDataMode, [In] short DDStart, [In] short MMStart, [In] short YYYYStart, [In] short DDEnd, [In] short MMEnd, [In] short YYYYEnd, [In] short ZRepStart, [In] short ZRepEnd, [In] bool FirstRead);
        /// <summary>
        /// Twenty-one parameters: nineteen shorts, one enum and a final bool. With so many shorts
        /// in a row, a shifted argument compiles without warning, so named arguments are the
        /// practical safeguard.
        /// </summary>
        [DispId(0x600305B1)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short Get_PrintEJReport([In] short OperatorCode, [In] enum_EPS_DGFE_REPORT OperationType, [In] short DocumentType, [In] short AccessDataMode, [In] short DDStart, [In] short MMStart, [In] short YYYYStart, [In] short DDEnd, [In] short MMEnd, [In] short YYYYEnd, [In] short ZRepStart, [In] short ZRepEnd, [In] short TicketStart, [In] short TicketEnd, [In] short TimeHHStart, [In] short TimeMMStart, [In] short TimeSSStart, [In] short TimeHHEnd, [In] short TimeMMEnd, [In] short TimeSSEnd, [In] bool FirstRead);
        /// <summary>
        /// Same five-short shape as opProgDataOra.
        /// </summary>
        [DispId(0x600305B2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetDate([In] short dd, [In] short MM, [In] short YYYY, [In] short HHour, [In] short MMinute);
        /// <summary>
        /// No parameters; only the short returns.
        /// </summary>
        [DispId(0x600305B3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetDate();
        /// <summary>
        /// Same eleven-parameter type sequence as opProgReparto.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600305B4)]
        short SetDepartment([In] short DepartmentCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In][MarshalAs(UnmanagedType.Currency)] decimal Price1, [In][MarshalAs(UnmanagedType.Currency)] decimal Price2, [In][MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short SingleItem, [In] short VatCode, [In][MarshalAs(UnmanagedType.Currency)] decimal PriceLimit, [In] short PrintoutGroup, [In] short GoodsTypologyCollection, [In][MarshalAs(UnmanagedType.BStr)] string MeasureUnit);
        [DispId(0x600305B5)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetDepartment([In] short DepartmentCode);
        /// <summary>
        /// Same seven-parameter type sequence as opProgPLUTable.
        /// </summary>
        [DispId(0x600305B6)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetPLU([In] short PLUCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In][MarshalAs(UnmanagedType.Currency)] decimal Price1, [In][MarshalAs(UnmanagedType.Currency)] decimal Price2, [In][MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short Department, [In][MarshalAs(UnmanagedType.BStr)] string BarCode);
        [DispId(0x600305B7)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetPLU([In] short PLUCode);
        /// <summary>
        /// Same (short, float) shape as opProgTassa.
        /// </summary>
        [DispId(0x600305B8)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetVatTable([In] short VatCode, [In] float VatValue);
        [DispId(0x600305B9)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetVatTable([In] short VatCode);
        /// <summary>
        /// Same two-short shape as opProgFlag.
        /// </summary>
        [DispId(0x600305BA)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetFlags([In] short FlagIdx, [In] short FlagValue);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600305BB)]
        short GetFlags([In] short FlagIdx);
        /// <summary>
        /// Same two-short shape as opProgConf.
        /// </summary>
        [DispId(0x600305BC)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short SetConfigurazion([In] short ConfIdx, [In] short ConfValue);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600305BD)]
        short GetConfigurazion([In] short ConfIdx);
        /// <summary>
        /// Two shorts, HeaderRowIndex and HeaderRowFont; order alone separates them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600305BE)]
        short SetHeaderFont([In] short HeaderRowIndex, [In] short HeaderRowFont);
        [DispId(0x600305BF)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short GetHeaderFont([In] short HeaderRowIndex);
        /// <summary>
        /// The last parameter is enum_EPS_DISPLAY_ALIGNMENT, a different type from the
        /// enumEPS_ALIGNLIGHT used by the other PrintRec members, so values do not pass between
        /// them without a cast.
        /// </summary>
        [DispId(0x600305C0)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        short PrintRecAdjustmentVoid([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In][MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short AdjustmentVoidType, [In] short DepartmentCode, [In] enum_EPS_DISPLAY_ALIGNMENT Alignment);
        /// <summary>
        /// Also ends with enum_EPS_DISPLAY_ALIGNMENT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x600305C1)]
        short PrintRecTotalVoid([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In][MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] enumPAYMENT_TYPE PaymentType, [In] short PaymentIndex, [In] enum_EPS_DISPLAY_ALIGNMENT Alignment);
        [DispId(0x6803050D)]
        bool LastMaintenanceCounterReset
        {
            [DispId(0x6803050D)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6803050C)]
        enum_EPS_MAINTENANCE_COUNTER LastMaintenanceCounterType
        {
            [DispId(0x6803050C)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6803050B)]
        int LastMaintenanceCounterValue
        {
            [DispId(0x6803050B)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x6803050A)]
        enum_EPS_MEMORY_DUMP LastMemoryDumpType
        {
            [DispId(0x6803050A)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// A BSTR getter; its type matches the InitAddress string passed to opMemoryDump.
        /// </summary>
        [DispId(0x68030509)]
        string LastMemoryDumpHexInitAddressToRead
        {
            [DispId(0x68030509)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(0x68030508)]
        short LastMemoryDumpBytesToRead
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030508)]
            get;
        }
        [DispId(0x68030507)]
        string LastMemoryDump
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(0x68030507)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030506)]
        short LastFiscalDocNumber
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030506)]
            get;
        }
        [DispId(0x68030505)]
        short LastFiscalDocNumberOfLines
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030505)]
            get;
        }
        [DispId(0x68030504)]
        short LastFiscalDocNumberOfHeaderLines
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030504)]
            get;
        }
        [DispId(0x68030503)]
        bool LastFiscalDocPrintHeader
        {
            [DispId(0x68030503)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x68030502)]
        bool LastFiscalDocDefaultPrintFiscalDoc
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030502)]
            get;
        }
        [DispId(0x68030501)]
        short LastTrailerLineNumber
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x68030501)]
            get;
        }
        [DispId(0x68030500)]
        string LastTrailerLineDescription
        {
            [DispId(0x68030500)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680304FF)]
        string LastFSN
        {
            [DispId(0x680304FF)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(0x680304FE)]
        string LastAPPROVAL
        {
            [DispId(0x680304FE)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(0x680304FD)]
        string LastAREAID
        {
            [DispId(0x680304FD)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        /// <summary>
        /// A short, read separately from the other time-part properties.
        /// </summary>
        [DispId(0x680304FC)]
        short LastSec
        {
            [DispId(0x680304FC)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680304FB)]
        short LastZReportNumber
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680304FB)]
            get;
        }
        [DispId(0x680304FA)]
        short LastTicketNumber
        {
            [DispId(0x680304FA)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680304F9)]
        short LastDocType
        {
            [DispId(0x680304F9)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680304F8)]
        short LastRowFont
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680304F8)]
            get;
        }
        [DispId(0x680304F7)]
        short LastOperationType
        {
            [DispId(0x680304F7)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680304F6)]
        short LastEJRowNumber
        {
            [DispId(0x680304F6)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// A DateTime converted from an OLE Automation DATE.
        /// </summary>
        [DispId(0x680304F5)]
        DateTime LastTimeStamp
        {
            [DispId(0x680304F5)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
        [DispId(0x680304F4)]
        string LastFMData
        {
            [DispId(0x680304F4)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        [DispId(0x680304F3)]
        string LastReportData
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680304F3)]
            get;
        }
        /// <summary>
        /// A read/write bool, two slots, marshalled as VARIANT_BOOL.
        /// </summary>
        [DispId(0x680305C2)]
        bool OEMStringConversion
        {
            [DispId(0x680305C2)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
            [param: In]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680305C2)]
            set;
        }
        /// <summary>
        /// Same parameter list as the hidden PrintRecAjustment but with its own DispId and slot;
        /// both must stay.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030631)]
        short PrintRecAdjustment([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In][MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short TypeMinus, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);
        /// <summary>
        /// Takes only the short CurrencyCode.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030632)]
        short GetForeignCurrency([In] short CurrencyCode);
        /// <summary>
        /// Same first three types as opProgValuta, plus a trailing BSTR Spare.
        /// LastForeignCurrencyCode, Description and ChangeRate have the first three types.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x60030633)]
        short SetForeignCurrency([In] short CurrencyCode, [In][MarshalAs(UnmanagedType.BStr)] string CurrencyDescription, [In] double CurrencyChangeRate, [In][MarshalAs(UnmanagedType.BStr)] string Spare);
        [DispId(0x680305C5)]
        short LastForeignCurrencyCode
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680305C5)]
            get;
        }
        [DispId(0x680305C4)]
        string LastForeignCurrencyDescription
        {
            [DispId(0x680305C4)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        /// <summary>
        /// A double, so the rate keeps the precision of the double passed to SetForeignCurrency.
        /// </summary>
        [DispId(0x680305C3)]
        double LastForeignCurrencyChangeRate
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [DispId(0x680305C3)]
            get;
        }
    }
}
