/*
 * Declares a COM interface, imported by GUID, whose members have no managed bodies: the runtime's
 * COM interop layer turns each call into a call on an external component object and converts the
 * arguments on the way. Strings travel as BSTRs, decimal amounts as OLE CURRENCY, bool as
 * VARIANT_BOOL and DateTime as OLE DATE, and most members return a 16-bit result. Read-write
 * properties hold port, socket, timeout and behaviour settings, and paired open, close and is-open
 * members manage a port and a socket. Command methods, most of them led by an operator code, take
 * item, payment, table, report and range arguments. Parameterless read-only Last… properties can
 * only report state that the component keeps between calls. The interface is dual by default, so
 * its declaration order must match the component's vtable and each DispId must match its dispatch
 * table.
 */
namespace MelreRa
{
	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.CompilerServices;

	/// <summary>
	/// Fiscal Printer' methods
	/// Use this to take advantage of all the Fiscal Printer Driver functionalities
	/// </summary>
	[Guid("F26952F4-FDAE-491D-AD38-33CD8B7576A7")]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface EpsonFPControl___v0
	{
		/// <summary>
		/// Because no member sets PreserveSig, a failing HRESULT from this or any other member is
		/// raised as a COMException, and the declared return value is the component's out-retval.
		/// The short results returned elsewhere are therefore never HRESULTs. ErrorLevel is a
		/// short, while ErrorCode is an int, so codes past 32767, such as 70000, can be passed here
		/// without a cast.
		/// </summary>
		[DispId(0x60030076)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetLastErrorDescription([In] short ErrorLevel, [In] int ErrorCode);

		/// <summary>
		/// Like most commands, it takes the operator code as a short. C# never narrows int to short
		/// implicitly, so a caller holding an int must cast. An unchecked cast of 40000 wraps and
		/// arrives as -25536, because only the low 16 bits are kept.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030077)]
		short opApriCassetto([In] short CodOpr);

		/// <summary>
		/// The paper selector is an enum and is marshaled as its underlying integer. Any integer
		/// cast to enumEPS_PAPER compiles and passes through unchanged, so a value the enum does
		/// not define still reaches the component.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030078)]
		short opAlzoCarta([In] short CodOpr, [In] enumEPS_PAPER TipoCarta);

		/// <summary>
		/// ImportoAssegno is sent as an OLE CURRENCY, a 64-bit integer scaled by 10,000. For
		/// example, 12.3456m becomes 123456, and a fifth decimal place cannot be kept. Values
		/// beyond roughly ±922 trillion cannot be converted, so the call fails during marshaling
		/// before the component sees it.
		/// </summary>
		[DispId(0x60030079)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opAssegno([In] short CodOpr, [MarshalAs(UnmanagedType.Currency), In] decimal ImportoAssegno);

		/// <summary>
		/// Takes only the operator code and has no out parameter. Anything beyond the short result
		/// has to be read from the component's properties, or explained with
		/// GetLastErrorDescription.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003007A)]
		short opAttivazioneEuro([In] short CodOpr);

		/// <summary>
		/// Shares its single-short shape with opSBloccoTastiera, DisableKeyboard and
		/// EnableKeyboard. The compiler cannot tell these apart by signature, only by name, so the
		/// choice of member alone decides which DispId and vtable slot is used.
		/// </summary>
		[DispId(0x6003007B)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opBloccoTastiera([In] short CodOpr);

		/// <summary>
		/// C# optional defaults are compiled into each call site. Omitting Importo therefore sends
		/// a CURRENCY of zero, and editing this default affects a caller only after that caller is
		/// recompiled.
		/// </summary>
		[DispId(0x6003007C)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opContante([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo = 0.0000m);

		/// <summary>
		/// NValuta is the same short index taken by opProgValuta, opReadValuta and the …Val payment
		/// members. When ImportoValuta is omitted, a zero CURRENCY is baked into the call, just as
		/// in opContante.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003007D)]
		short opContanteVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0.0000m);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003007E)]
		short opCorr([In] short CodOpr);

		/// <summary>
		/// NCartaCC is the same short index used by opProgCredCC, opReadCredCC and
		/// opReadTotaleFinanziarioCredCC, and LastNCartaCC has the same name and type.
		/// </summary>
		[DispId(0x6003007F)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opCredCC([In] short CodOpr, [In] short NCartaCC);

		/// <summary>
		/// DescRiga is marshaled as a BSTR, and a null string reference is passed as a null BSTR
		/// rather than an empty one. Font is a plain short that nothing on this side range-checks.
		/// </summary>
		[DispId(0x60030080)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opDatiSNoFisc([In] short CodOpr, [In] short Font, [In, MarshalAs(UnmanagedType.BStr)] string DescRiga);

		[DispId(0x60030081)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opDescAgg([In] short CodOpr, [MarshalAs(UnmanagedType.BStr), In] string Descr);

		/// <summary>
		/// Unlike the neighbouring commands, it returns a VARIANT (UnmanagedType.Struct). The
		/// marshaler unwraps the VARIANT into a boxed managed value whose type depends on its
		/// variant type, for instance a boxed short for VT_I2. Callers should test the runtime type
		/// before casting, because a direct unboxing cast to the wrong type throws
		/// InvalidCastException. EndNoFiscalReceipt returns the same way.
		/// </summary>
		[DispId(0x60030082)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object opEndSNoFisc([In] short CodOpr);

		/// <summary>
		/// Has the same one-short shape as most commands. Of the members named …SNoFisc, only
		/// opEndSNoFisc departs from the short return type.
		/// </summary>
		[DispId(0x60030083)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opIniSNoFisc([In] short CodOpr);

		/// <summary>
		/// NumVisore and Cursore both default to zero at the call site, so a caller may pass just
		/// the operator code and text. DisplayText has the identical parameter list and defaults
		/// under a different DispId.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030084)]
		short opMsgVisoreCortesia([In] short CodOpr, [MarshalAs(UnmanagedType.BStr), In] string Descr, [In] short NumVisore = 0, [In] short Cursore = 0);

		/// <summary>
		/// Takes no operator code: both the index and the value are shorts. opReadConf takes the
		/// same index, and LastNumConf and LastConf are shorts named after these two parameters.
		/// </summary>
		[DispId(0x60030085)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opProgConf([In] short NumConf, [In] short Conf);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030086)]
		short opProgCredCC([In] short NCartaCC, [MarshalAs(UnmanagedType.BStr), In] string DescCartaCC);

		/// <summary>
		/// The date and time are five separate shorts, and nothing on the managed side checks that
		/// they form a valid moment. A day of 31 with a month of 2, or a minute of 75, is marshaled
		/// as given, and only the component can reject it through a COMException or its result.
		/// </summary>
		[DispId(0x60030087)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opProgDataOra([In] short Giorno, [In] short Mese, [In] short Anno, [In] short Ore, [In] short Minuti);

		[DispId(0x60030088)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opProgFlag([In] short NumFlag, [In] short Flag);

		/// <summary>
		/// PerOpr is a 32-bit float and carries about seven significant digits. A caller passing
		/// 0.1 sends the nearest float, about 0.100000001, so LastPerOpr may not compare equal to a
		/// double literal afterwards.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030089)]
		short opProgOpr([In] short NumeroOperatore, [MarshalAs(UnmanagedType.BStr), In] string DescOpr, [In] short CodOprSegr, [In] float PerOpr);

		/// <summary>
		/// All eleven arguments are positional at the COM level. Prezzo1, Prezzo2, Prezzo3 and
		/// Limite are all decimal, so swapping two of them compiles silently; named C# arguments
		/// make the mapping explicit. SetDepartment has the same types in the same order, and the
		/// Last… properties from LastNReparto to LastUMFattura are named after these parameters.
		/// </summary>
		[DispId(0x6003008A)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opProgReparto([In] short NReparto, [MarshalAs(UnmanagedType.BStr), In] string DescReparto, [MarshalAs(UnmanagedType.Currency), In] decimal Prezzo1, [MarshalAs(UnmanagedType.Currency), In] decimal Prezzo2, [MarshalAs(UnmanagedType.Currency), In] decimal Prezzo3, [In] short Item, [In] short NTassaRep, [MarshalAs(UnmanagedType.Currency), In] decimal Limite, [In] short GruppoStampa, [In] short SuperGruppoMerceologico, [In, MarshalAs(UnmanagedType.BStr)] string UMFattura);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003008B)]
		short opProgRigaInt([In] short NRigaInt, [MarshalAs(UnmanagedType.BStr), In] string DescInt);

		/// <summary>
		/// Aliquota is a float, so rates with a finite binary fraction arrive exactly, while others
		/// arrive rounded. For example, 22.5 is exact, but 22.1 becomes about 22.1000004.
		/// LastAliquota is also a float, so a value read back matches the float that was sent, not
		/// the decimal text.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003008C)]
		short opProgTassa([In] short NTassa, [In] float Aliquota);

		/// <summary>
		/// ValoreTicket is converted to CURRENCY, so it keeps four decimal places. The NTipoTicket
		/// index is shared with opTicket, opReadTicket and the Last… ticket properties.
		/// </summary>
		[DispId(0x6003008D)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opProgTicket([In] short NTipoTicket, [MarshalAs(UnmanagedType.BStr), In] string DescTicket, [MarshalAs(UnmanagedType.Currency), In] decimal ValoreTicket);

		/// <summary>
		/// ValoreValuta is a double, not a float, so about fifteen significant digits survive.
		/// SetForeignCurrency takes the same short, string and double triple, with an extra Spare
		/// string at the end.
		/// </summary>
		[DispId(0x6003008E)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opProgValuta([In] short NValuta, [MarshalAs(UnmanagedType.BStr), In] string DescValuta, [In] double ValoreValuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003008F)]
		short opProgTipoRigaInt([In] short NumRiga, [In] short TipoStampa);

		/// <summary>
		/// None of the read members has an out parameter. Whatever they fetch can only be obtained
		/// afterwards from the parameterless Last… properties, most of which are named after the
		/// corresponding programming parameters.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030090)]
		short opReadConf([In] short NumConf);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030091)]
		short opReadCredCC([In] short NCartaCC);

		/// <summary>
		/// Takes no arguments at all. LastGG, LastMM, LastAA, LastHH and LastMin are separate
		/// shorts, while LastDate returns a DateTime converted from an OLE DATE.
		/// </summary>
		[DispId(0x60030092)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadDataOra();

		[DispId(0x60030093)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadFlag([In] short NumFlag);

		/// <summary>
		/// Unlike the other read members, this one takes an operator code. Two related properties
		/// exist: LastMatrFisc is an int, while LastMatrFiscExtended is a string.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030094)]
		short opReadMatrFisc([In] short CodOpr);

		[DispId(0x60030095)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadOpr([In] short NumeroOperatore);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030096)]
		short opReadReparto([In] short NReparto);

		[DispId(0x60030097)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTassa([In] short NTassa);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030098)]
		short opReadTicket([In] short NTipoTicket);

		[DispId(0x60030099)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadValuta([In] short NValuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003009A)]
		short opReadTipoRigaInt([In] short NumRiga);

		/// <summary>
		/// TipoPrezzo defaults to 1, and CodProd defaults to a string of zero digits. Both values
		/// are written into the caller's compiled code, so a call that omits them still sends them
		/// explicitly.
		/// </summary>
		[DispId(0x6003009B)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReparto([In] short CodOpr, [MarshalAs(UnmanagedType.BStr), In] string DescProd, [MarshalAs(UnmanagedType.Currency), In] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [MarshalAs(UnmanagedType.BStr), In] string CodProd = "0000000000000000000000000000000000000000");

		/// <summary>
		/// PercReparto is a float, so the same precision limits as opProgTassa apply. Its Minus
		/// twin has an identical signature, and only the member name chosen decides which DispId
		/// runs.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003009C)]
		short opRepartoPercPlus([In] short CodOpr, [In] float PercReparto);

		[DispId(0x6003009D)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opRepartoPercMinus([In] short CodOpr, [In] float PercReparto);

		/// <summary>
		/// Qta is a short, so quantities above 32767 cannot be expressed here. opRepartoQDec takes
		/// a float for the same position instead.
		/// </summary>
		[DispId(0x6003009E)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opRepartoQInt([In] short CodOpr, [MarshalAs(UnmanagedType.BStr), In] string DescProd, [In] short Qta, [MarshalAs(UnmanagedType.Currency), In] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [MarshalAs(UnmanagedType.BStr), In] string CodProd = "0000000000000000000000000000000000000000");

		/// <summary>
		/// QtaDec is a float, so 1.5 and 0.25 arrive exactly, while 0.3 arrives as about
		/// 0.300000012. Prezzo comes after the quantity here, whereas opReparto has no quantity at
		/// all.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003009F)]
		short opRepartoQDec([In] short CodOpr, [MarshalAs(UnmanagedType.BStr), In] string DescProd, [In] float QtaDec, [MarshalAs(UnmanagedType.Currency), In] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [MarshalAs(UnmanagedType.BStr), In] string CodProd = "0000000000000000000000000000000000000000");

		/// <summary>
		/// Has the same parameter list and defaults as opReparto. A call to the wrong one compiles
		/// and runs, so the member name is the only safeguard.
		/// </summary>
		[DispId(0x600300A0)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opRepartoStorno([In] short CodOpr, [MarshalAs(UnmanagedType.BStr), In] string DescProd, [MarshalAs(UnmanagedType.Currency), In] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [MarshalAs(UnmanagedType.BStr), In] string CodProd = "0000000000000000000000000000000000000000");

		/// <summary>
		/// Mirrors opRepartoQDec argument for argument, with the same float quantity and the same
		/// baked-in defaults.
		/// </summary>
		[DispId(0x600300A1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opRepartoStornoQDec([In] short CodOpr, [MarshalAs(UnmanagedType.BStr), In] string DescProd, [In] float QtaDec, [MarshalAs(UnmanagedType.Currency), In] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		/// <summary>
		/// Mirrors opRepartoQInt, so quantities are again limited to the short range.
		/// </summary>
		[DispId(0x600300A2)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opRepartoStornoQInt([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		/// <summary>
		/// Same shape as opReparto and opRepartoStorno. The three differ only by DispId and vtable
		/// position.
		/// </summary>
		[DispId(0x600300A3)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opRepartoReso([In] short CodOpr, [MarshalAs(UnmanagedType.BStr), In] string DescProd, [MarshalAs(UnmanagedType.Currency), In] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [MarshalAs(UnmanagedType.BStr), In] string CodProd = "0000000000000000000000000000000000000000");

		/// <summary>
		/// Same shape as opRepartoQInt.
		/// </summary>
		[DispId(0x600300A4)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opRepartoResoQInt([In] short CodOpr, [MarshalAs(UnmanagedType.BStr), In] string DescProd, [In] short Qta, [MarshalAs(UnmanagedType.Currency), In] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [MarshalAs(UnmanagedType.BStr), In] string CodProd = "0000000000000000000000000000000000000000");

		/// <summary>
		/// Unlike its siblings, Rep is declared In and Out by reference. Callers must pass an
		/// assignable short variable with ref, and the value the component writes back replaces it
		/// after the call.
		/// </summary>
		[DispId(0x600300A5)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opRepartoResoQDec([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In, Out] ref short Rep, [In] short TipoPrezzo = 1, [In, MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600300A6)]
		short opRiavvioStampaDaFineCarta([In] short CodOpr);

		/// <summary>
		/// NRiga is a short index, and DescRiga is sent as a BSTR. Nothing here limits the text
		/// length, so any length rule belongs to the component.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600300A7)]
		short opRigheAgg([In] short CodOpr, [In] short NRiga, [MarshalAs(UnmanagedType.BStr), In] string DescRiga);

		[DispId(0x600300A8)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opRistampaScontr([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600300A9)]
		short opSBloccoTastiera([In] short CodOpr);

		[DispId(0x600300AA)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opSubTot([In] short CodOpr);

		/// <summary>
		/// Importo goes through CURRENCY conversion, keeping four decimals, as with the other
		/// amount parameters.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600300AB)]
		short opSubTotAbbuono([In] short CodOpr, [MarshalAs(UnmanagedType.Currency), In] decimal Importo);

		/// <summary>
		/// Perc is a float. Its Minus twin below has an identical signature.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600300AC)]
		short opSubTotPercPlus([In] short CodOpr, [In] float Perc);

		[DispId(0x600300AD)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opSubTotPercMinus([In] short CodOpr, [In] float Perc);

		/// <summary>
		/// The short NTipoTicket comes before the CURRENCY value. Passing these two in the wrong
		/// order does not compile, because decimal does not convert implicitly to short.
		/// </summary>
		[DispId(0x600300AE)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opTicket([In] short CodOpr, [In] short NTipoTicket, [MarshalAs(UnmanagedType.Currency), In] decimal ValoreTicket);

		[DispId(0x600300AF)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opVoidTot([In] short CodOpr);

		/// <summary>
		/// The X… and Z… report members come in …Gior and …Per pairs with identical signatures.
		/// Calling the wrong member of a pair compiles and runs, so only the member name decides
		/// which report is requested.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600300B0)]
		short opXTotFinGior([In] short CodOpr);

		[DispId(0x600300B1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opXTotFinPer([In] short CodOpr);

		/// <summary>
		/// NumeroOperatore is a second short after the operator code. Both are plain shorts, so
		/// swapping them compiles.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600300B2)]
		short opXTotOprGior([In] short CodOpr, [In] short NumeroOperatore);

		[DispId(0x600300B3)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opXTotOprPer([In] short CodOpr, [In] short NumeroOperatore);

		[DispId(0x600300B4)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opXTotOreGior([In] short CodOpr);

		[DispId(0x600300B5)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opXTotOrePer([In] short CodOpr);

		/// <summary>
		/// NumeroReparto selects a department index in the same short form as the Rep arguments of
		/// the sale commands.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600300B6)]
		short opXTotRepGior([In] short CodOpr, [In] short NumeroReparto);

		[DispId(0x600300B7)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opXTotRepPer([In] short CodOpr, [In] short NumeroReparto);

		/// <summary>
		/// Takes only the operator code, like the other single-argument report commands.
		/// </summary>
		[DispId(0x600300B8)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opZChiusuraFisc([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600300B9)]
		short opZTotFinGior([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600300BA)]
		short opZTotOreGior([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600300BB)]
		short opZTotOprGior([In] short CodOpr, [In] short NumeroOperatore);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600300BC)]
		short opZTotFinPer([In] short CodOpr);

		[DispId(0x600300BD)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opZTotOrePer([In] short CodOpr);

		/// <summary>
		/// The Z operator pair mirrors the X operator pair exactly: two shorts, with the second
		/// being NumeroOperatore.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600300BE)]
		short opZTotOprPer([In] short CodOpr, [In] short NumeroOperatore);

		[DispId(0x600300BF)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opZFiscMem([In] short CodOpr);

		/// <summary>
		/// Declared void, so a failure can only surface as a COMException from a failing HRESULT.
		/// Otherwise the port state can be checked afterwards through PortIsOpen.
		/// </summary>
		[DispId(0x600300C0)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		void PortOpen();

		/// <summary>
		/// Also void. Closing twice or closing an unopened port is handled, or reported, only by
		/// the component.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600300C1)]
		void PortClose();

		/// <summary>
		/// The bool travels as a VARIANT_BOOL, where true is -1 and false is 0. The interop layer
		/// maps any nonzero value to true.
		/// </summary>
		[DispId(0x600300C2)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		bool PortIsOpen();

		/// <summary>
		/// The property and both of its accessors carry the same DispId. Through IDispatch, get and
		/// set are told apart by the invoke flags, not by separate ids, so the three attributes
		/// must stay identical.
		/// </summary>
		[DispId(0x68030043)]
		string Settings
		{
			[DispId(0x68030043)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			// The value is sent as a BSTR. Assigning null passes a null BSTR, which the component
			// may treat differently from an empty string.
			[DispId(0x68030043)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// A read-write short holding a port number. The setter marshals the value straight through
		/// with no range check on this side.
		/// </summary>
		[DispId(0x68030042)]
		short COMPort
		{
			[DispId(0x68030042)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
			[DispId(0x68030042)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// A read-write enum. As with every enum here, values outside the declared members can be
		/// assigned after a cast and reach the component unchanged.
		/// </summary>
		[DispId(0x68030041)]
		enumEPS_EUROSETTINGS EuroSettings
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(0x68030041)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(0x68030041)]
			[param: In]
			set;
		}

		/// <summary>
		/// Only a getter is declared, so assigning to this property is a compile error. Like every
		/// Last… property, it can only change inside the component.
		/// </summary>
		[DispId(0x68030040)]
		short LastEERR { [DispId(0x68030040)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x6803003F)]
		short LastOP { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x6803003F)] get; }

		[DispId(0x6803003E)]
		short LastOPCode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x6803003E)] get; }

		/// <summary>
		/// Returns a BSTR converted to a managed string. Its type matches the CodProd parameter of
		/// the sale commands.
		/// </summary>
		[DispId(0x6803003D)]
		string LastCodProd { [DispId(0x6803003D)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// A float holds every short exactly, because its 24-bit significand covers 32767.
		/// Quantities sent through the short Qta parameters can therefore read back here without
		/// rounding, while fractional ones keep float precision.
		/// </summary>
		[DispId(0x6803003C)]
		float LastQta { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x6803003C)] get; }

		[DispId(0x6803003B)]
		short LastTipoPre { [DispId(0x6803003B)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// Converted from CURRENCY, so the result never has more than four decimal places. For
		/// example, a raw 123456 reads as 12.3456m.
		/// </summary>
		[DispId(0x6803003A)]
		decimal LastPre { [DispId(0x6803003A)] [return: MarshalAs(UnmanagedType.Currency)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030039)]
		decimal LastImp { [DispId(0x68030039)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }

		[DispId(0x68030038)]
		decimal LastImportoValuta { [DispId(0x68030038)] [return: MarshalAs(UnmanagedType.Currency)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030037)]
		short LastRep { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030037)] get; }

		/// <summary>
		/// A CURRENCY-based decimal like LastPre. Subtotals read here have at most four decimals.
		/// </summary>
		[DispId(0x68030036)]
		decimal LastSubT { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] [DispId(0x68030036)] get; }

		/// <summary>
		/// A float, matching the Perc parameters of the percentage commands.
		/// </summary>
		[DispId(0x68030035)]
		float LastPerc { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030035)] get; }

		[DispId(0x68030034)]
		decimal LastTotFisc { [DispId(0x68030034)] [return: MarshalAs(UnmanagedType.Currency)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030033)]
		decimal LastTotNFisc { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] [DispId(0x68030033)] get; }

		/// <summary>
		/// A short. LastGG, LastMM, LastAA, LastHH and LastMin are separate properties with no
		/// single atomic read, so combining them assumes nothing changed between the five getter
		/// calls.
		/// </summary>
		[DispId(0x68030032)]
		short LastGG { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030032)] get; }

		[DispId(0x68030031)]
		short LastMM { [DispId(0x68030031)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030030)]
		decimal LastNettoPrecedente { [DispId(0x68030030)] [return: MarshalAs(UnmanagedType.Currency)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x6803002F)]
		short LastAA { [DispId(0x6803002F)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x6803002E)]
		short LastHH { [DispId(0x6803002E)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x6803002D)]
		short LastMin { [DispId(0x6803002D)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// Converted from an OLE Automation DATE, a double whose whole part counts days and whose
		/// fraction is the time of day. For example, .5 means noon. DateTime values obtained this
		/// way have Kind Unspecified.
		/// </summary>
		[DispId(0x6803002C)]
		DateTime LastDate { [DispId(0x6803002C)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// An int rather than a short, so counts above 32767 are representable here, unlike most
		/// counters on this interface.
		/// </summary>
		[DispId(0x6803002B)]
		int LastNumSF { [DispId(0x6803002B)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x6803002A)]
		int LastNumSNF { [DispId(0x6803002A)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// CURRENCY-based decimal, with at most four decimal places.
		/// </summary>
		[DispId(0x68030029)]
		decimal LastRim { [DispId(0x68030029)] [return: MarshalAs(UnmanagedType.Currency)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030028)]
		decimal LastRest { [DispId(0x68030028)] [return: MarshalAs(UnmanagedType.Currency)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// A short that matches the NCartaCC index type.
		/// </summary>
		[DispId(0x68030027)]
		short LastCC { [DispId(0x68030027)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030026)]
		short LastNumTick { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030026)] get; }

		[DispId(0x68030025)]
		short LastNValuta { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030025)] get; }

		/// <summary>
		/// This and LastSubTotNFisc are both CURRENCY-based decimals, read independently of
		/// LastSubT.
		/// </summary>
		[DispId(0x68030024)]
		decimal LastSubTotFisc { [DispId(0x68030024)] [return: MarshalAs(UnmanagedType.Currency)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030023)]
		decimal LastSubTotNFisc { [return: MarshalAs(UnmanagedType.Currency)] [DispId(0x68030023)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// This and the following properties up to LastUMFattura have the names and types of
		/// opProgReparto's parameters: shorts for indexes and flags, decimals for prices and limit,
		/// and strings for the descriptions.
		/// </summary>
		[DispId(0x68030022)]
		short LastNReparto { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030022)] get; }

		[DispId(0x68030021)]
		string LastDescReparto { [DispId(0x68030021)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// LastPrezzo1, LastPrezzo2 and LastPrezzo3 are each read with a separate getter call, each
		/// converted from CURRENCY.
		/// </summary>
		[DispId(0x68030020)]
		decimal LastPrezzo1 { [DispId(0x68030020)] [return: MarshalAs(UnmanagedType.Currency)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x6803001F)]
		decimal LastPrezzo2 { [DispId(0x6803001F)] [return: MarshalAs(UnmanagedType.Currency)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x6803001E)]
		decimal LastPrezzo3 { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] [DispId(0x6803001E)] get; }

		[DispId(0x6803001D)]
		short LastItem { [DispId(0x6803001D)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x6803001C)]
		short LastNTassaRep { [DispId(0x6803001C)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x6803001B)]
		decimal LastLimite { [DispId(0x6803001B)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }

		[DispId(0x6803001A)]
		short LastGruppoStampa { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x6803001A)] get; }

		[DispId(0x68030019)]
		short LastSuperGruppoMerceologico { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030019)] get; }

		/// <summary>
		/// Returns a BSTR, matching the UMFattura string of opProgReparto and the MeasureUnit
		/// string of SetDepartment.
		/// </summary>
		[DispId(0x68030018)]
		string LastUMFattura { [DispId(0x68030018)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030017)]
		short LastNTassa { [DispId(0x68030017)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// A float, matching the Aliquota parameter of opProgTassa and the VatValue of SetVatTable.
		/// </summary>
		[DispId(0x68030016)]
		float LastAliquota { [DispId(0x68030016)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030015)]
		float LastPercReparto { [DispId(0x68030015)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// With LastDescCartaCC, this has the short and string shape of opProgCredCC.
		/// </summary>
		[DispId(0x68030014)]
		short LastNCartaCC { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030014)] get; }

		[DispId(0x68030013)]
		string LastDescCartaCC { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x68030013)] get; }

		/// <summary>
		/// This, LastDescTicket and LastValoreTicket have the short, string and CURRENCY-decimal
		/// types of opProgTicket.
		/// </summary>
		[DispId(0x68030012)]
		short LastNTipoTicket { [DispId(0x68030012)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030011)]
		string LastDescTicket { [DispId(0x68030011)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030010)]
		decimal LastValoreTicket { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030010)] [return: MarshalAs(UnmanagedType.Currency)] get; }

		[DispId(0x6803000F)]
		string LastDescValuta { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x6803000F)] [return: MarshalAs(UnmanagedType.BStr)] get; }

		/// <summary>
		/// A double, matching opProgValuta's ValoreValuta, so no float rounding is introduced on
		/// read.
		/// </summary>
		[DispId(0x6803000E)]
		double LastValoreValuta { [DispId(0x6803000E)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// This and the next three properties have the types of opProgOpr's parameters: short,
		/// string, short and float.
		/// </summary>
		[DispId(0x6803000D)]
		short LastNumeroOperatore { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x6803000D)] get; }

		[DispId(0x6803000C)]
		string LastDescOpr { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x6803000C)] [return: MarshalAs(UnmanagedType.BStr)] get; }

		[DispId(0x6803000B)]
		short LastCodOprSegr { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x6803000B)] get; }

		[DispId(0x6803000A)]
		float LastPerOpr { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x6803000A)] get; }

		/// <summary>
		/// With LastFlag, a short pair named like the two parameters of opProgFlag.
		/// </summary>
		[DispId(0x68030009)]
		short LastNumFlag { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030009)] get; }

		[DispId(0x68030008)]
		short LastFlag { [DispId(0x68030008)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030007)]
		short LastNumConf { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030007)] get; }

		[DispId(0x68030006)]
		short LastConf { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030006)] get; }

		/// <summary>
		/// With LastTipoStampa, a short pair named like the parameters of opProgTipoRigaInt.
		/// </summary>
		[DispId(0x68030005)]
		short LastNumRiga { [DispId(0x68030005)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030004)]
		short LastTipoStampa { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030004)] get; }

		/// <summary>
		/// An int, while LastMatrFiscExtended carries a string form. Which one is populated is
		/// decided by the component.
		/// </summary>
		[DispId(0x68030003)]
		int LastMatrFisc { [DispId(0x68030003)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// Major, Minor and Revision are separate shorts. Comparing them as a triple must be
		/// numeric, part by part: 1.10.0 is higher than 1.9.5 because 10 &gt; 9, even though the
		/// text "1.10" sorts before "1.9".
		/// </summary>
		[DispId(0x68030002)]
		short Major { [DispId(0x68030002)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030001)]
		short Minor { [DispId(0x68030001)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030000)]
		short Revision { [DispId(0x68030000)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// Unlike opContante, Importo has no default here, so every caller must supply an amount.
		/// </summary>
		[DispId(0x600300FB)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opContanteEntrate([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);

		[DispId(0x600300FC)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opContanteUscite([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);

		/// <summary>
		/// NContante is the short index shared with opProgContanteConDesc, opReadContDesc,
		/// opReadContanteConDescrizionePredefinito and opReadTotaleFinanziarioContantiConDesc.
		/// </summary>
		[DispId(0x600300FD)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opContanteConDesc([In] short CodOpr, [In] short NContante, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoContante);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600300FE)]
		short opMsgPromo([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescrMsg);

		/// <summary>
		/// Takes no operator code: just the index and a BSTR description.
		/// </summary>
		[DispId(0x600300FF)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opProgContanteConDesc([In] short NContante, [In, MarshalAs(UnmanagedType.BStr)] string DescContante);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030100)]
		short opRepartoAbbuono([In] short CodOpr, [MarshalAs(UnmanagedType.Currency), In] decimal ImportoAbbuono);

		/// <summary>
		/// A property declared between methods. A dual interface's vtable follows declaration order
		/// regardless of member kind, with each accessor taking a slot at this position, so
		/// properties cannot be regrouped either.
		/// </summary>
		[DispId(0x680300C3)]
		short LastNContanteDesc { [DispId(0x680300C3)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x60030151)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opScontrino([In] short CodOpr);

		/// <summary>
		/// This and opAssegnoRecCredito take an operator code and a CURRENCY amount with no
		/// default.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030152)]
		short opContanteRecCredito([In] short CodOpr, [MarshalAs(UnmanagedType.Currency), In] decimal Importo);

		[DispId(0x60030153)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opAssegnoRecCredito([In] short CodOpr, [MarshalAs(UnmanagedType.Currency), In] decimal ImportoAssegno);

		/// <summary>
		/// The …Entrate and …Uscite members come in twins with identical signatures, so only the
		/// name chosen decides which one runs.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030154)]
		short opAssegnoEntrate([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030155)]
		short opAssegnoUscite([In] short CodOpr, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

		/// <summary>
		/// The …Val variants insert the short NValuta between the operator code and the amount.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030156)]
		short opAssegnoEntrateVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030157)]
		short opAssegnoUsciteVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

		/// <summary>
		/// The amount defaults to zero at the call site, like opContanteVal.
		/// </summary>
		[DispId(0x60030158)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opAssegnoVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0.0000m);

		/// <summary>
		/// Numero is an int, so values beyond the short range are accepted here.
		/// </summary>
		[DispId(0x60030159)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opNonCalcola([In] short CodOpr, [In] int Numero);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003015A)]
		short opContanteEntrateVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

		[DispId(0x6003015B)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opContanteUsciteVal([In] short CodOpr, [In] short NValuta, [In, MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

		/// <summary>
		/// The string is sent as a BSTR exactly as given. Length or checksum rules are not enforced
		/// by this declaration.
		/// </summary>
		[DispId(0x6003015C)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opPartitaIVA([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string PartitaIVA);

		[DispId(0x6003015D)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opCodFiscale([In] short CodOpr, [MarshalAs(UnmanagedType.BStr), In] string CodiceFiscale);

		/// <summary>
		/// StampaIntestazione is sent as a VARIANT_BOOL. SetInvoiceParameters has the same short,
		/// short, short, bool, string shape, and LastNumFatt through LastDescEsenzione have
		/// matching types.
		/// </summary>
		[DispId(0x6003015E)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opProgParFatt([In] short NumFatt, [In] short NumRigheTot, [In] short NumRigheInTesta, [In] bool StampaIntestazione, [MarshalAs(UnmanagedType.BStr), In] string DescEsenzione);

		/// <summary>
		/// Takes no arguments. Results are reported through the Last… invoice-parameter properties.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003015F)]
		short opReadParFatt();

		[DispId(0x60030160)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadContDesc([In] short NContante);

		/// <summary>
		/// CodPLU is a short. The Z counterparts use the parameter name CodicePLU, but COM binds by
		/// position, so the name difference has no effect on the call.
		/// </summary>
		[DispId(0x60030161)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opXTotPLUGior([In] short CodOpr, [In] short CodPLU);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030162)]
		short opXTotPLUPer([In] short CodOpr, [In] short CodPLU);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030163)]
		short opZTotPLUGior([In] short CodOpr, [In] short CodicePLU);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030164)]
		short opZTotPLUPer([In] short CodOpr, [In] short CodicePLU);

		/// <summary>
		/// N1 and N2 are shorts, so numbers above 32767 cannot be addressed. PrintFMReportByNumber
		/// has the same shape.
		/// </summary>
		[DispId(0x60030165)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opZFNumPro([In] short CodOpr, [In] short N1, [In] short N2);

		/// <summary>
		/// Seven shorts in the order day, month and year for each end of the range. All are shorts,
		/// so passing year before day compiles and is sent as given.
		/// </summary>
		[DispId(0x60030166)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opZFDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

		/// <summary>
		/// Same seven-short shape as opZFDate and PrintFMReportSummingByDate.
		/// </summary>
		[DispId(0x60030167)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opZSommaSFDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

		/// <summary>
		/// The opReadTotaleFinanziario… family takes an enumEPS_PERIODO first. Some members add a
		/// short selector, such as a department, currency, card, ticket, tax or cash index. None
		/// has an out parameter.
		/// </summary>
		[DispId(0x60030168)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTotaleFinanziarioReparto([In] enumEPS_PERIODO Periodo, [In] short NReparto);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030169)]
		short opReadTotaleFinanziarioResi([In] enumEPS_PERIODO Periodo);

		[DispId(0x6003016A)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTotaleFinanziarioStorni([In] enumEPS_PERIODO Periodo);

		[DispId(0x6003016B)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTotaleFinanziarioCorrezioni([In] enumEPS_PERIODO Periodo);

		[DispId(0x6003016C)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTotaleFinanziarioAnnulliScontrino([In] enumEPS_PERIODO Periodo);

		[DispId(0x6003016D)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTotaleFinanziarioScontiVal([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003016E)]
		short opReadTotaleFinanziarioScontiPerc([In] enumEPS_PERIODO Periodo);

		[DispId(0x6003016F)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTotaleFinanziarioMaggiorazioniPerc([In] enumEPS_PERIODO Periodo);

		[DispId(0x60030170)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTotaleFinanziarioRecCreditiContanti([In] enumEPS_PERIODO Periodo);

		/// <summary>
		/// NumeroValuta is a second short after the period. The Entrate, Uscite and ContantiVal
		/// members here share this exact shape.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030171)]
		short opReadTotaleFinanziarioEntrateCont([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030172)]
		short opReadTotaleFinanziarioUsciteCont([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

		[DispId(0x60030173)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTotaleFinanziarioContantiVal([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030174)]
		short opReadTotaleFinanziarioContanti([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030175)]
		short opReadTotaleFinanziarioRecCreditiAssegni([In] enumEPS_PERIODO Periodo);

		[DispId(0x60030176)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTotaleFinanziarioEntrateAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

		[DispId(0x60030177)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTotaleFinanziarioUsciteAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030178)]
		short opReadTotaleFinanziarioAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

		/// <summary>
		/// NCartaCC is the same card index used by opCredCC.
		/// </summary>
		[DispId(0x60030179)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTotaleFinanziarioCredCC([In] enumEPS_PERIODO Periodo, [In] short NCartaCC);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003017A)]
		short opReadTotaleFinanziarioTicket([In] enumEPS_PERIODO Periodo, [In] short NTicket);

		/// <summary>
		/// NTassa is the tax index used by opProgTassa and opReadTassa.
		/// </summary>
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

		[DispId(0x60030181)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTotaleFinanziarioScontriniNonFiscali([In] enumEPS_PERIODO Periodo);

		/// <summary>
		/// NContante is the same index used by opContanteConDesc.
		/// </summary>
		[DispId(0x60030182)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTotaleFinanziarioContantiConDesc([In] enumEPS_PERIODO Periodo, [In] short NContante);

		/// <summary>
		/// Returns a BSTR, paired in name with the NContante index family.
		/// </summary>
		[DispId(0x6803010E)]
		string LastDescContante { [DispId(0x6803010E)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x6803010D)]
		short LastNumFatt { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x6803010D)] get; }

		[DispId(0x6803010C)]
		short LastNRigheFatt { [DispId(0x6803010C)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x6803010B)]
		short LastNRigheBiancheFatt { [DispId(0x6803010B)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x6803010A)]
		bool LastStampaIntestazione { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x6803010A)] get; }

		[DispId(0x68030109)]
		string LastDescEsenzione { [DispId(0x68030109)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// An int, so values above 32767 are representable.
		/// </summary>
		[DispId(0x68030108)]
		int LastNum { [DispId(0x68030108)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030107)]
		short LastParametroDaLeggere { [DispId(0x68030107)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030106)]
		short LastDatoLetto { [DispId(0x68030106)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// Counts are ints, amounts are CURRENCY-based decimals, and LastTotalePezziRepartoLetti is
		/// a double. Each needs its own type when read.
		/// </summary>
		[DispId(0x68030105)]
		int LastTotalePezziLetti { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030105)] get; }

		[DispId(0x68030104)]
		decimal LastTotaleImportiLetti { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] [DispId(0x68030104)] get; }

		[DispId(0x68030103)]
		int LastTotaleConteggiLetti { [DispId(0x68030103)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030102)]
		decimal LastImponibileLetto { [return: MarshalAs(UnmanagedType.Currency)] [DispId(0x68030102)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// A double, unlike the int LastTotalePezziLetti, so fractional piece totals can be
		/// represented.
		/// </summary>
		[DispId(0x68030101)]
		double LastTotalePezziRepartoLetti { [DispId(0x68030101)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// NumeroFattura is an int, wider than the short index used by opProgParFatt. PrintInvoice
		/// has the same operator-code-and-int shape.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600301D3)]
		short opFattura([In] short CodOpr, [In] int NumeroFattura);

		/// <summary>
		/// Same shape as opFattura, with an int number.
		/// </summary>
		[DispId(0x600301D4)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opRicFiscale([In] short CodOpr, [In] int NumeroRicevuta);

		/// <summary>
		/// NRigaPromo is a short index, and DescPromo is sent as a BSTR.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600301D5)]
		short opPromoAgg([In] short CodOpr, [In] short NRigaPromo, [MarshalAs(UnmanagedType.BStr), In] string DescPromo);

		[DispId(0x600301D6)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTotaleFinanziarioChiusureGiornaliere([In] enumEPS_PERIODO Periodo);

		[DispId(0x600301D7)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTotaleFinanziarioFiscaleGiornaliero([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600301D8)]
		short opReadTotaleFinanziarioMaggiorazioniVal([In] enumEPS_PERIODO Periodo);

		/// <summary>
		/// Same single-short shape as GetFiscalReceiptNumber.
		/// </summary>
		[DispId(0x600301D9)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadNumeroScontrino([In] short CodOpr);

		/// <summary>
		/// TipoBarcode is a plain short and BarCode a BSTR. opPrintBarcodeExtended and PrintBarcode
		/// take many more layout arguments.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600301DA)]
		short opPrintBarcode([In] short CodOpr, [In] short TipoBarcode, [MarshalAs(UnmanagedType.BStr), In] string BarCode);

		[DispId(0x600301DB)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opRepartoValPlus([In] short CodOpr, [MarshalAs(UnmanagedType.Currency), In] decimal ValReparto);

		[DispId(0x600301DC)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opSubTotValPlus([In] short CodOpr, [MarshalAs(UnmanagedType.Currency), In] decimal ValSubTotPlus);

		/// <summary>
		/// The float Qta comes before DescProd here, which is the reverse of opRepartoQDec.
		/// PrintRecItem uses this same order. The last argument is enumEPS_ALIGNLIGHT.
		/// </summary>
		[DispId(0x600301DD)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opRepartoLight([In] short CodOpr, [In] float Qta, [MarshalAs(UnmanagedType.BStr), In] string DescProd, [MarshalAs(UnmanagedType.Currency), In] decimal Prezzo, [In] short Rep, [In] enumEPS_ALIGNLIGHT Allineamento);

		[DispId(0x600301DE)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadStato([In] short CodOpr);

		/// <summary>
		/// Takes no operator code. The path is handed over unchanged as a BSTR, so any check that
		/// the file exists has to be done by the caller or the component.
		/// </summary>
		[DispId(0x600301DF)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opProgLogoGrafico([MarshalAs(UnmanagedType.BStr), In] string FullFilePath);

		/// <summary>
		/// A date of three shorts followed by two short numbers, all unchecked on this side.
		/// </summary>
		[DispId(0x600301E0)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opZDGFENumPro([In] short CodOpr, [In] short dd, [In] short MM, [In] short YYYY, [In] short N1, [In] short N2);

		[DispId(0x600301E1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opZDGFEDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

		/// <summary>
		/// Adds a FirstRead bool after the arguments of opZDGFENumPro. The same trailing flag ends
		/// opReadDGFEDate, opReadDGFEDate2, Get_PrintEJData and the Get_Print… report members.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600301E2)]
		short opReadDGFENumPro([In] short CodOpr, [In] short dd, [In] short MM, [In] short YYYY, [In] short N1, [In] short N2, [In] bool FirstRead);

		/// <summary>
		/// Seven date shorts plus FirstRead, sent as a VARIANT_BOOL.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600301E3)]
		short opReadDGFEDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);

		[DispId(0x6803018D)]
		string LastModel { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x6803018D)] get; }

		[DispId(0x6803018C)]
		string LastOEM { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x6803018C)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x6803018B)]
		string LastMatrFiscExtended { [DispId(0x6803018B)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// A bool converted from VARIANT_BOOL, where any nonzero value reads as true.
		/// </summary>
		[DispId(0x6803018A)]
		bool LastTotAC { [DispId(0x6803018A)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030189)]
		string LastCPUsw { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x68030189)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030188)]
		string LastMFsw { [DispId(0x68030188)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }

		[DispId(0x68030187)]
		string LastState { [DispId(0x68030187)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// LastNS and LastNR are ints, unlike most counters here.
		/// </summary>
		[DispId(0x68030186)]
		int LastNS { [DispId(0x68030186)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030185)]
		int LastNR { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030185)] get; }

		[DispId(0x68030184)]
		string LastDGFE { [DispId(0x68030184)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }

		/// <summary>
		/// A read-write bool. Assigning it sends a VARIANT_BOOL.
		/// </summary>
		[DispId(0x68030183)]
		bool Retry
		{
			[DispId(0x68030183)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
			[DispId(0x68030183)]
			[param: In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;
		}

		/// <summary>
		/// Only a getter, so this flag can be polled but not cleared from managed code.
		/// </summary>
		[DispId(0x680301E8)]
		bool OCXBusy { [DispId(0x680301E8)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// TimeoutOP and TimeoutACK are read-write shorts with a maximum of 32767. LastTimeoutOP
		/// and LastTimeoutACK are separate read-only properties.
		/// </summary>
		[DispId(0x680301E7)]
		short TimeoutOP
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(0x680301E7)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[param: In]
			[DispId(0x680301E7)]
			set;
		}

		[DispId(0x680301E6)]
		short TimeoutACK
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(0x680301E6)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[param: In]
			[DispId(0x680301E6)]
			set;
		}

		[DispId(0x680301E5)]
		short LastTimeoutOP { [DispId(0x680301E5)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680301E4)]
		short LastTimeoutACK { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x680301E4)] get; }

		/// <summary>
		/// LenCommands is an int. The bool named NotUsed still occupies a parameter slot and must
		/// be supplied in every call.
		/// </summary>
		[DispId(0x6003023D)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opActivateESCPOSCommand([In] short CodOpr, [In] int LenCommands, [In] bool NotUsed, [In, MarshalAs(UnmanagedType.BStr)] string Extra);

		/// <summary>
		/// Same order as PrintRecTotal, except that its last argument is the short SxDx rather than
		/// an enumEPS_ALIGNLIGHT.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003023E)]
		short opPaymentLight([In] short CodOpr, [MarshalAs(UnmanagedType.BStr), In] string DescPayment, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo, [In] enumPAYMENT_TYPE TypePayment, [In] short Index, [In] short SxDx);

		[DispId(0x6003023F)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opHeaderAggiuntivo([In] short CodOpr, [MarshalAs(UnmanagedType.BStr), In] string DescHeader);

		/// <summary>
		/// Takes no arguments. LastGranTotale is a CURRENCY-based decimal, and LastNumAzzeramenti
		/// is an int. ReadGranTotal has the same empty shape.
		/// </summary>
		[DispId(0x60030240)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadGranTotale();

		/// <summary>
		/// Amount, TypeMinus and Rep follow the description. The final short SxDx is where
		/// PrintRecAdjustment takes an enum instead.
		/// </summary>
		[DispId(0x60030241)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opValMinusLight([In] short CodOpr, [MarshalAs(UnmanagedType.BStr), In] string Desc, [MarshalAs(UnmanagedType.Currency), In] decimal Importo, [In] short TypeMinus, [In] short Rep, [In] short SxDx);

		/// <summary>
		/// DescProd precedes QtaDec here, as in PrintRecRefund and PrintRecVoidItem, but unlike
		/// opRepartoLight and PrintRecItem.
		/// </summary>
		[DispId(0x60030242)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opRepartoStornoLight([In] short CodOpr, [MarshalAs(UnmanagedType.BStr), In] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short SxDx);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030243)]
		short opRepartoResoLight([In] short CodOpr, [In, MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In, MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short SxDx);

		/// <summary>
		/// Takes ten positional arguments: six shorts, two spare strings, a type short and the
		/// barcode text. PrintBarcode has the identical list, including the parameter named Lenght.
		/// </summary>
		[DispId(0x60030244)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opPrintBarcodeExtended([In] short CodOpr, [In] short Position, [In] short Width, [In] short Lenght, [In] short HRI, [In] short HRIF, [MarshalAs(UnmanagedType.BStr), In] string Extra1, [MarshalAs(UnmanagedType.BStr), In] string Extra2, [In] short TypeBarcode, [MarshalAs(UnmanagedType.BStr), In] string BarCode);

		[DispId(0x60030245)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadDGFEState([In] short CodOpr);

		/// <summary>
		/// Same one-short shape as EJFormat.
		/// </summary>
		[DispId(0x60030246)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opDGFEFormat([In] short CodOpr);

		/// <summary>
		/// The opT… members all begin with the shorts RandomNumber and Keyword. Only opTPrintTicket
		/// adds print type, font and row text.
		/// </summary>
		[DispId(0x60030247)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opTActiveTicketMode([In] short RandomNumber, [In] short Keyword);

		[DispId(0x60030248)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opTOpenTicket([In] short RandomNumber, [In] short Keyword);

		/// <summary>
		/// TypePrint and FontRow are unchecked shorts, and RowToPrint is sent as a BSTR.
		/// </summary>
		[DispId(0x60030249)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opTPrintTicket([In] short RandomNumber, [In] short Keyword, [In] short TypePrint, [In] short FontRow, [In, MarshalAs(UnmanagedType.BStr)] string RowToPrint);

		[DispId(0x6003024A)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opTCloseTicket([In] short RandomNumber, [In] short Keyword);

		[DispId(0x6003024B)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opTCancelTicket([In] short RandomNumber, [In] short Keyword);

		[DispId(0x6003024C)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opTDeactiveTicketMode([In] short RandomNumber, [In] short Keyword);

		/// <summary>
		/// A read-write string property. Its getter and setter share the DispId, and its value is
		/// never interpreted on this side.
		/// </summary>
		[DispId(0x680301F0)]
		string ExtendedLicenseGraphic
		{
			[DispId(0x680301F0)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(0x680301F0)]
			set;
		}

		[DispId(0x680301EF)]
		string ExtendedLicenseTicketing
		{
			[return: MarshalAs(UnmanagedType.BStr)]
			[DispId(0x680301EF)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			[DispId(0x680301EF)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;
		}

		[DispId(0x680301EE)]
		decimal LastGranTotale { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] [DispId(0x680301EE)] get; }

		[DispId(0x680301ED)]
		int LastNumAzzeramenti { [DispId(0x680301ED)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680301EC)]
		short LastDGFEState { [DispId(0x680301EC)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680301EB)]
		short LastDGFEUtil { [DispId(0x680301EB)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680301EA)]
		short LastDGFENum { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x680301EA)] get; }

		[DispId(0x680301E9)]
		bool LastIsPaymentLightGlobal { [DispId(0x680301E9)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// Extra defaults to an empty string at the call site. PrintRecText has the same parameter
		/// list and default.
		/// </summary>
		[DispId(0x6003029B)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opAddRowDesc([In] short CodOpr, [In] short TipoRiga, [In] short NumRiga, [In] short PrintFont, [MarshalAs(UnmanagedType.BStr), In] string RowDesc, [MarshalAs(UnmanagedType.BStr), In] string Extra = "");

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003029C)]
		short opReadRigaInt([In] short NRigaInt);

		/// <summary>
		/// Takes no operator code. The string goes to the component unchanged, and the short result
		/// is its only answer.
		/// </summary>
		[DispId(0x6003029D)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short OutputStr([MarshalAs(UnmanagedType.BStr), In] string OutputSt);

		[DispId(0x6803024D)]
		string LastDescrRigaIntestazione { [DispId(0x6803024D)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x60030312)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opApriScontrinoFiscale([In] short CodOpr);

		/// <summary>
		/// The request kind is an enumTipoStampaVisSubTotale. LastTipoRichiestaSubTotal, whose name
		/// echoes this parameter, is typed as the different enum enumSubRim, so comparing them
		/// needs an explicit cast.
		/// </summary>
		[DispId(0x60030313)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opStampaVisSubtotale([In] short CodOpr, [In] enumTipoStampaVisSubTotale TipoRichiesta, [MarshalAs(UnmanagedType.BStr), In] string SpareWord);

		/// <summary>
		/// SetPLU has the same types in the same order. The Last… PLU properties from LastCodPLU to
		/// LastBarcodePLU are named after these parameters.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030314)]
		short opProgPLUTable([In] short CodPLU, [MarshalAs(UnmanagedType.BStr), In] string DescPLU, [MarshalAs(UnmanagedType.Currency), In] decimal Price1, [MarshalAs(UnmanagedType.Currency), In] decimal Price2, [MarshalAs(UnmanagedType.Currency), In] decimal Price3, [In] short NRep, [MarshalAs(UnmanagedType.BStr), In] string BarCode);

		[DispId(0x60030315)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opProgDirectPLUKey([In] short NKey, [In] short CodPLU);

		/// <summary>
		/// LastPS2Key and LastPS2Fun are the short properties named after this pair.
		/// </summary>
		[DispId(0x60030316)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opProgPS2Key([In] short PS2Key, [In] short PS2Function);

		/// <summary>
		/// Takes nine positional arguments: strings for the barcode and description, a CURRENCY
		/// price, shorts for the department and PLU, and a DummyBytes string that must still be
		/// passed. The LastNumPromo through LastCodPLUPromo properties are named after them.
		/// </summary>
		[DispId(0x60030317)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opProgSalesPromotionTable([In] short NumPromotion, [In] enumEPS_PROMO_TYPE TypePromotion, [In] short CodTastiera, [In, MarshalAs(UnmanagedType.BStr)] string BarCode, [In, MarshalAs(UnmanagedType.BStr)] string DescrPromo, [In, MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short NRep, [In] short CodPLU, [In, MarshalAs(UnmanagedType.BStr)] string DummyBytes);

		[DispId(0x60030318)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadPLUTable([In] short CodPLU);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030319)]
		short opReadDirectPLUKey([In] short NKey);

		[DispId(0x6003031A)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadPS2Key([In] short PS2Key);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003031B)]
		short opResetTotItemAmountPLU([In] short CodPLU);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003031C)]
		short opReadSalesPromotionTable([In] short NumPromotion);

		/// <summary>
		/// enumEPS_PROMO_TYPE comes before the promotion number here, the reverse of
		/// opProgSalesPromotionTable's order.
		/// </summary>
		[DispId(0x6003031D)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opResetSalesPromotionTableAmount([In] enumEPS_PROMO_TYPE TypePromotion, [In] short NumPromotion);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003031E)]
		short opReadSalesPromotionTableAmount([In] enumEPS_PROMO_TYPE TypePromotion, [In] short NumPromotion);

		[DispId(0x6003031F)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadTotItemAmountPLU([In] short CodPLU);

		/// <summary>
		/// Returns an int, not a short, as does SocketClose. INVALID_SOCKET exposes a value of the
		/// same int type read from the component.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030320)]
		int SocketOpen();

		[DispId(0x60030321)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		int SocketClose();

		[DispId(0x680302BA)]
		short LastCodPLU { [DispId(0x680302BA)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680302B9)]
		string LastDescPLU { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x680302B9)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680302B8)]
		decimal LastPrice1PLU { [return: MarshalAs(UnmanagedType.Currency)] [DispId(0x680302B8)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680302B7)]
		decimal LastPrice2PLU { [DispId(0x680302B7)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }

		[DispId(0x680302B6)]
		decimal LastPrice3PLU { [DispId(0x680302B6)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }

		[DispId(0x680302B5)]
		short LastNRepPLU { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x680302B5)] get; }

		[DispId(0x680302B4)]
		string LastBarcodePLU { [DispId(0x680302B4)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }

		[DispId(0x680302B3)]
		short LastNKey { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x680302B3)] get; }

		[DispId(0x680302B2)]
		enumSubRim LastTipoRichiestaSubTotal { [DispId(0x680302B2)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680302B1)]
		decimal LastSubRim { [return: MarshalAs(UnmanagedType.Currency)] [DispId(0x680302B1)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680302B0)]
		double LastTotItemPLU { [DispId(0x680302B0)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680302AF)]
		decimal LastTotAmountPLU { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x680302AF)] [return: MarshalAs(UnmanagedType.Currency)] get; }

		[DispId(0x680302AE)]
		short LastNumPromo { [DispId(0x680302AE)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680302AD)]
		enumEPS_PROMO_TYPE LastTypePromo { [DispId(0x680302AD)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680302AC)]
		short LastCodKeyPromo { [DispId(0x680302AC)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680302AB)]
		string LastBarcodePromo { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x680302AB)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680302AA)]
		string LastDescPromo { [DispId(0x680302AA)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }

		[DispId(0x680302A9)]
		decimal LastPricePromo { [DispId(0x680302A9)] [return: MarshalAs(UnmanagedType.Currency)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680302A8)]
		short LastNRepPromo { [DispId(0x680302A8)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680302A7)]
		short LastCodPLUPromo { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x680302A7)] get; }

		/// <summary>
		/// A read-write enum. Like the other properties, it is marshaled as its underlying integer.
		/// </summary>
		[DispId(0x680302A6)]
		enumEPS_COMM_MODALITY COMM_Modality
		{
			[DispId(0x680302A6)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
			[param: In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(0x680302A6)]
			set;
		}

		/// <summary>
		/// A read-write BSTR. The text is not parsed or validated on this side.
		/// </summary>
		[DispId(0x680302A5)]
		string RemotePrinterIPAddress
		{
			[DispId(0x680302A5)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[param: MarshalAs(UnmanagedType.BStr)]
			[param: In]
			[DispId(0x680302A5)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;
		}

		/// <summary>
		/// A signed short, so from C# it holds -32768 to 32767. An unchecked cast of 50000 gives
		/// -15536, and those same 16 bits reach the component.
		/// </summary>
		[DispId(0x680302A4)]
		short RemotePrinterTCPPortNumber
		{
			[DispId(0x680302A4)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
			[param: In]
			[DispId(0x680302A4)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;
		}

		[DispId(0x680302A3)]
		short LastPS2Key { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x680302A3)] get; }

		[DispId(0x680302A2)]
		short LastPS2Fun { [DispId(0x680302A2)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// LastTotOp1 and LastTotOp2 are shorts, while LastTotImp1 and LastTotImp2 are
		/// CURRENCY-based decimals.
		/// </summary>
		[DispId(0x680302A1)]
		short LastTotOp1 { [DispId(0x680302A1)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680302A0)]
		decimal LastTotImp1 { [DispId(0x680302A0)] [return: MarshalAs(UnmanagedType.Currency)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x6803029F)]
		short LastTotOp2 { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x6803029F)] get; }

		[DispId(0x6803029E)]
		decimal LastTotImp2 { [DispId(0x6803029E)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }

		/// <summary>
		/// handleSocket is passed by reference In and Out, so a variable is required, and the
		/// component may overwrite it. The bool result comes back as a VARIANT_BOOL.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030379)]
		bool SocketIsOpen([In, Out] ref int handleSocket);

		[DispId(0x6803037A)]
		short TCPConnTimeOut
		{
			[DispId(0x6803037A)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;
			[param: In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(0x6803037A)]
			set;
		}

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600303D2)]
		short opReadTotaleFinanziarioNoteDiCredito([In] enumEPS_PERIODO Periodo);

		/// <summary>
		/// SetFiscalSerialNumber takes a serial string too, but adds model, area and spare strings.
		/// </summary>
		[DispId(0x6003042E)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opProgMatricolaFiscale([In] short CodOpr, [MarshalAs(UnmanagedType.BStr), In] string MatricolaFiscale);

		/// <summary>
		/// Same one-short shape as PrinterReset.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003042F)]
		short opResetPrinter([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030430)]
		short opReadGranTotaleNdc();

		[DispId(0x60030431)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opTestPrinter([In] short CodOpr);

		[DispId(0x680303D4)]
		string ExtendedLicenseProgramming
		{
			[DispId(0x680303D4)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[param: MarshalAs(UnmanagedType.BStr)]
			[param: In]
			[DispId(0x680303D4)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;
		}

		[DispId(0x680303D3)]
		decimal LastGranTotaleNoteDiCredito { [return: MarshalAs(UnmanagedType.Currency)] [DispId(0x680303D3)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// Takes no operator code: the short index and a CURRENCY amount. LastImportoContanteDesc
		/// is the matching decimal property.
		/// </summary>
		[DispId(0x6003048E)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opProgContanteConDescPredefinito([In] short NContante, [In, MarshalAs(UnmanagedType.Currency)] decimal Importo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003048F)]
		short opReadContanteConDescrizionePredefinito([In] short NContante);

		[DispId(0x68030432)]
		decimal LastImportoContanteDesc { [DispId(0x68030432)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Currency)] get; }

		[DispId(0x68030490)]
		int INVALID_SOCKET { [DispId(0x68030490)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// Three unchecked shorts. LastDatePeriodicalCheck returns a DateTime converted from an OLE
		/// DATE.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600304EF)]
		short opProgDatePeriodicalCheck([In] short Giorno, [In] short Mese, [In] short Anno);

		[DispId(0x600304F0)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadDatePeriodicalCheck();

		/// <summary>
		/// Inserts an enumTipologiaScontrinoDGFE as the second argument. Compared with opZDGFEDate,
		/// every date argument therefore shifts one position to the right.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600304F1)]
		short opZDGFEDate2([In] short CodOpr, [In] enumTipologiaScontrinoDGFE TipologiaScontrino, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600304F2)]
		short opReadDGFEDate2([In] short CodOpr, [In] enumTipologiaScontrinoDGFE TipologiaScontrino, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);

		[DispId(0x68030491)]
		DateTime LastDatePeriodicalCheck { [DispId(0x68030491)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// InitAddress is sent as a string and BytesToRead as a short. The LastMemoryDump…
		/// properties carry the same types back as separate reads.
		/// </summary>
		[DispId(0x60030578)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opMemoryDump([In] enum_EPS_MEMORY_DUMP MemoryType, [In, MarshalAs(UnmanagedType.BStr)] string InitAddress, [In] short BytesToRead);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030579)]
		short opChiudiScontrinoFiscale([In] short CodOpr);

		/// <summary>
		/// TotalAmount passes through CURRENCY, keeping four decimals. InvoiceType is a plain
		/// short, and the Spare string must still be supplied.
		/// </summary>
		[DispId(0x6003057A)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opBeginFiscalDocument([In] short OperatorCode, [In, MarshalAs(UnmanagedType.Currency)] decimal TotalAmount, [In] short InvoiceType, [In, MarshalAs(UnmanagedType.BStr)] string Spare);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003057B)]
		short opPrintTotalAmountFiscalDocument([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Spare);

		/// <summary>
		/// Confirmed is sent as a VARIANT_BOOL, followed by a spare string.
		/// </summary>
		[DispId(0x6003057C)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opEndFiscalDocument([In] short OperatorCode, [In] bool Confirmed, [In, MarshalAs(UnmanagedType.BStr)] string Spare);

		/// <summary>
		/// Same shape as opProgParFatt, under its own DispId.
		/// </summary>
		[DispId(0x6003057D)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short SetInvoiceParameters([In] short InvoiceNumber, [In] short TotalNumberOfLines, [In] short TotalNumberOfHeaderLines, [In] bool PrintHeader, [In, MarshalAs(UnmanagedType.BStr)] string TaxExemptionDescription);

		/// <summary>
		/// Both flags are VARIANT_BOOLs. The LastFiscalDoc… properties have matching shorts and
		/// bools.
		/// </summary>
		[DispId(0x6003057E)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short SetFiscalDocParameters([In] short FiscalDocumentNumber, [In] short TotalNumberOfLines, [In] short TotalNumberOfHeaderLines, [In] bool PrintHeader, [In] bool DefaultPrintInvoiceOrFiscalDoc);

		/// <summary>
		/// OperationAmount and VatAmount are both decimals, separated by the short VatIndex.
		/// Putting an amount in the index position does not compile, but swapping the two amounts
		/// does.
		/// </summary>
		[DispId(0x6003057F)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short SetInvoiceManagement([In] short OperatorCode, [In] short InvoiceType, [In] short OperationType, [MarshalAs(UnmanagedType.Currency), In] decimal OperationAmount, [In] short VatIndex, [MarshalAs(UnmanagedType.Currency), In] decimal VatAmount, [In, MarshalAs(UnmanagedType.BStr)] string Spare1, [In, MarshalAs(UnmanagedType.BStr)] string Spare2);

		/// <summary>
		/// Thirteen CURRENCY amounts in a row are easy to misplace, because the compiler accepts
		/// any permutation. Named C# arguments such as VatAmount3: x fix each value to its slot.
		/// AdjustmentType and Spare follow the amounts.
		/// </summary>
		[DispId(0x60030580)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short FiscalDocumentRecord([In] short OperatorCode, [In] short InvoiceType, [In, MarshalAs(UnmanagedType.Currency)] decimal Amount1, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount1, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount2, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount2, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount3, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount3, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount4, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount4, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount5, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount5, [In, MarshalAs(UnmanagedType.Currency)] decimal GrosAmount6, [In, MarshalAs(UnmanagedType.Currency)] decimal VatAmount6, [In, MarshalAs(UnmanagedType.Currency)] decimal AdjustmentAmount, [In] short AdjustmentType, [In, MarshalAs(UnmanagedType.BStr)] string Spare);

		/// <summary>
		/// TrailerLineNumber is a short. GetInvoiceTrailerLine takes the same index, and
		/// LastTrailerLineNumber and LastTrailerLineDescription have matching types.
		/// </summary>
		[DispId(0x60030581)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short SetInvoiceTrailerLine([In] short TrailerLineNumber, [In, MarshalAs(UnmanagedType.BStr)] string TrailerLineDescription);

		[DispId(0x60030582)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short GetInvoiceTrailerLine([In] short TrailerLineNumber);

		/// <summary>
		/// ResetCounter defaults to false at the call site. LastMaintenanceCounterReset, Type and
		/// Value are named after this call's inputs.
		/// </summary>
		[DispId(0x60030583)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short opReadMaintenanceCounter([In] enum_EPS_MAINTENANCE_COUNTER CounterType, [In] bool ResetCounter = false);

		[DispId(0x60030584)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short GetInvoiceParameters();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030585)]
		short GetFiscalDocParameters();

		/// <summary>
		/// InvoiceNumber is an int, as in opFattura.
		/// </summary>
		[DispId(0x60030586)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short PrintInvoice([In] short CodOpr, [In] int InvoiceNumber);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030587)]
		short PrintFiscalDocument([In] short CodOpr, [In] int FiscalDocumentNumber);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030588)]
		short BeginFiscalReceipt([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030589)]
		short CloseFiscalReceipt([In] short OperatorCode);

		[DispId(0x6003058A)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short PrintRecVoid([In] short OperatorCode);

		/// <summary>
		/// Quantity comes before Description here, but after it in PrintRecRefund and
		/// PrintRecVoidItem. Float and string do not convert into each other, so a swap fails to
		/// compile.
		/// </summary>
		[DispId(0x6003058B)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short PrintRecItem([In] short OperatorCode, [In] float Quantity, [MarshalAs(UnmanagedType.BStr), In] string Description, [MarshalAs(UnmanagedType.Currency), In] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

		[DispId(0x6003058C)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short PrintRecRefund([In] short OperatorCode, [MarshalAs(UnmanagedType.BStr), In] string Description, [In] float Quantity, [MarshalAs(UnmanagedType.Currency), In] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003058D)]
		short PrintRecVoidItem([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In] float Quantity, [In, MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

		/// <summary>
		/// FHidden only keeps this method out of type-library browsers. It still occupies its
		/// vtable slot and must stay where it is declared. PrintRecAdjustment later declares the
		/// same parameter list under a different DispId.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003058E)]
		[TypeLibFunc(TypeLibFuncFlags.FHidden)]
		short PrintRecAjustment([In] short OperatorCode, [MarshalAs(UnmanagedType.BStr), In] string Description, [MarshalAs(UnmanagedType.Currency), In] decimal Amount, [In] short TypeMinus, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

		/// <summary>
		/// PaymentType is enumPAYMENT_TYPE, and Index is a short selector, the same pair that
		/// opPaymentLight takes.
		/// </summary>
		[DispId(0x6003058F)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short PrintRecTotal([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [MarshalAs(UnmanagedType.Currency), In] decimal Amount, [In] enumPAYMENT_TYPE TypePayment, [In] short Index, [In] enumEPS_ALIGNLIGHT TextAlignment);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030590)]
		short PrintRecSubtotal([In] short OperatorCode, [In] enumTipoStampaVisSubTotale TypePrint, [MarshalAs(UnmanagedType.BStr), In] string SpareWord);

		/// <summary>
		/// Extra defaults to an empty string, baked in at the call site.
		/// </summary>
		[DispId(0x60030591)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short PrintRecText([In] short OperatorCode, [In] short RowType, [In] short RowIndex, [In] short RowFont, [In, MarshalAs(UnmanagedType.BStr)] string RowText, [MarshalAs(UnmanagedType.BStr), In] string Extra = "");

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030592)]
		short GetFiscalReceiptNumber([In] short OperatorCode);

		[DispId(0x60030593)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short BeginNoFiscalReceipt([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030594)]
		short PrintRecNormal([In] short OperatorCode, [In] short Font, [MarshalAs(UnmanagedType.BStr), In] string Text);

		/// <summary>
		/// Returns a VARIANT like opEndSNoFisc, so the unboxed managed type depends on what the
		/// component supplies.
		/// </summary>
		[DispId(0x60030595)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object EndNoFiscalReceipt([In] short OperatorCode);

		[DispId(0x60030596)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short PrintBarcode([In] short OperatorCode, [In] short Position, [In] short Width, [In] short Lenght, [In] short HRI, [In] short HRIF, [MarshalAs(UnmanagedType.BStr), In] string Extra1, [MarshalAs(UnmanagedType.BStr), In] string Extra2, [In] short BarcodeType, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);

		[DispId(0x60030597)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short PrinterStatus([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030598)]
		short PrinterReset([In] short OperatorCode);

		/// <summary>
		/// Both trailing shorts default to zero, exactly as in opMsgVisoreCortesia.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x60030599)]
		short DisplayText([In] short OperatorCode, [MarshalAs(UnmanagedType.BStr), In] string Text, [In] short DisplayType = 0, [In] short CursorPosition = 0);

		[DispId(0x6003059A)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short EJStatus([In] short OperatorCode);

		/// <summary>
		/// Two enums, seven date shorts and a FirstRead flag. OperationType and ReceiptType are
		/// different enum types, so they cannot be swapped without casts.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003059B)]
		short Get_PrintEJData([In] short OperatorCode, [In] enumTipologiaRichiestaDGFE OperationType, [In] enumTipologiaScontrinoDGFE ReceiptType, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x6003059C)]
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
		/// Number defaults to zero at the call site. GetHistoricData has the same signature.
		/// </summary>
		[DispId(0x600305A0)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short GetDailyData([In] short Index, [In] short Number = 0);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600305A1)]
		short GetHistoricData([In] short Index, [In] short Number = 0);

		[DispId(0x600305A2)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short ReadGranTotal();

		[DispId(0x600305A3)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short PrintZReport([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600305A4)]
		short PrintZReport_FinancialData([In] short OperatorCode);

		[DispId(0x600305A5)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short PrintFMReportByNumber([In] short OperatorCode, [In] short N1, [In] short N2);

		/// <summary>
		/// Seven shorts in the order day, month, year, twice, matching opZFDate.
		/// </summary>
		[DispId(0x600305A6)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short PrintFMReportByDate([In] short OperatorCode, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

		[DispId(0x600305A7)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short PrintFMReportSummingByDate([In] short OperatorCode, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

		[DispId(0x600305A8)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short PrintFMReportAll([In] short OperatorCode);

		/// <summary>
		/// RowIndex is a short and RowText a BSTR. GetHeaderLine takes the same index.
		/// </summary>
		[DispId(0x600305A9)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short SetHeaderLine([In] short RowIndex, [In, MarshalAs(UnmanagedType.BStr)] string RowText);

		[DispId(0x600305AA)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short GetHeaderLine([In] short RowIndex);

		[DispId(0x600305AB)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short SetFiscalManufacturingSerialNumber([In] short OperatorCode, [MarshalAs(UnmanagedType.BStr), In] string SerialNumber, [In, MarshalAs(UnmanagedType.BStr)] string PrinterModel);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600305AC)]
		short GetFiscalManufacturingSerialNumber([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600305AD)]
		short SetFiscalSerialNumber([In] short OperatorCode, [MarshalAs(UnmanagedType.BStr), In] string FiscalSerialNumber, [MarshalAs(UnmanagedType.BStr), In] string PrinterModel, [In, MarshalAs(UnmanagedType.BStr)] string AreaID, [MarshalAs(UnmanagedType.BStr), In] string Spare);

		[DispId(0x600305AE)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short GetFiscalSerialNumber([In] short OperatorCode);

		[DispId(0x600305AF)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short Get_PrintReport([In] short OperatorCode, [In] enum_EPS_REPORT OperationType, [In] short ReportType, [In] short DataIndex, [MarshalAs(UnmanagedType.BStr), In] string Spare, [In] bool FirstRead);

		/// <summary>
		/// Carries both a date range and a Z-report number range as shorts, plus the AccessDataMode
		/// short and the FirstRead flag, for thirteen arguments in all.
		/// </summary>
		[DispId(0x600305B0)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short Get_PrintFMReport([In] short OperatorCode, [In] enum_EPS_FM_REPORT OperationType, [In] short ReportAmountType, [In] short AccessDataMode, [In] short DDStart, [In] short MMStart, [In] short YYYYStart, [In] short DDEnd, [In] short MMEnd, [In] short YYYYEnd, [In] short ZRepStart, [In] short ZRepEnd, [In] bool FirstRead);

		/// <summary>
		/// Takes twenty-one positional arguments: date, Z-report, ticket and time ranges as shorts,
		/// then FirstRead. Every range bound is a plain short, so the compiler cannot catch a
		/// misplaced value.
		/// </summary>
		[DispId(0x600305B1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short Get_PrintEJReport([In] short OperatorCode, [In] enum_EPS_DGFE_REPORT OperationType, [In] short DocumentType, [In] short AccessDataMode, [In] short DDStart, [In] short MMStart, [In] short YYYYStart, [In] short DDEnd, [In] short MMEnd, [In] short YYYYEnd, [In] short ZRepStart, [In] short ZRepEnd, [In] short TicketStart, [In] short TicketEnd, [In] short TimeHHStart, [In] short TimeMMStart, [In] short TimeSSStart, [In] short TimeHHEnd, [In] short TimeMMEnd, [In] short TimeSSEnd, [In] bool FirstRead);

		/// <summary>
		/// Five unchecked shorts in the order day, month, year, hour and minute.
		/// </summary>
		[DispId(0x600305B2)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short SetDate([In] short dd, [In] short MM, [In] short YYYY, [In] short HHour, [In] short MMinute);

		[DispId(0x600305B3)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short GetDate();

		/// <summary>
		/// Same eleven-argument layout as opProgReparto.
		/// </summary>
		[DispId(0x600305B4)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short SetDepartment([In] short DepartmentCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [In, MarshalAs(UnmanagedType.Currency)] decimal Price1, [In, MarshalAs(UnmanagedType.Currency)] decimal Price2, [In, MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short SingleItem, [In] short VatCode, [In, MarshalAs(UnmanagedType.Currency)] decimal PriceLimit, [In] short PrintoutGroup, [In] short GoodsTypologyCollection, [MarshalAs(UnmanagedType.BStr), In] string MeasureUnit);

		[DispId(0x600305B5)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short GetDepartment([In] short DepartmentCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600305B6)]
		short SetPLU([In] short PLUCode, [MarshalAs(UnmanagedType.BStr), In] string Description, [MarshalAs(UnmanagedType.Currency), In] decimal Price1, [MarshalAs(UnmanagedType.Currency), In] decimal Price2, [MarshalAs(UnmanagedType.Currency), In] decimal Price3, [In] short Department, [In, MarshalAs(UnmanagedType.BStr)] string BarCode);

		[DispId(0x600305B7)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short GetPLU([In] short PLUCode);

		/// <summary>
		/// VatValue is a float, as in opProgTassa.
		/// </summary>
		[DispId(0x600305B8)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short SetVatTable([In] short VatCode, [In] float VatValue);

		[DispId(0x600305B9)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short GetVatTable([In] short VatCode);

		[DispId(0x600305BA)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short SetFlags([In] short FlagIdx, [In] short FlagValue);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600305BB)]
		short GetFlags([In] short FlagIdx);

		/// <summary>
		/// Index and value are shorts, matching the pair taken by opProgConf.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600305BC)]
		short SetConfigurazion([In] short ConfIdx, [In] short ConfValue);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600305BD)]
		short GetConfigurazion([In] short ConfIdx);

		[DispId(0x600305BE)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short SetHeaderFont([In] short HeaderRowIndex, [In] short HeaderRowFont);

		[DispId(0x600305BF)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short GetHeaderFont([In] short HeaderRowIndex);

		/// <summary>
		/// The last argument is enum_EPS_DISPLAY_ALIGNMENT, not the enumEPS_ALIGNLIGHT used by
		/// PrintRecAdjustment. The two enums are distinct types and need a cast to convert.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600305C0)]
		short PrintRecAdjustmentVoid([In] short OperatorCode, [MarshalAs(UnmanagedType.BStr), In] string Description, [MarshalAs(UnmanagedType.Currency), In] decimal Amount, [In] short AdjustmentVoidType, [In] short DepartmentCode, [In] enum_EPS_DISPLAY_ALIGNMENT Alignment);

		/// <summary>
		/// Uses enum_EPS_DISPLAY_ALIGNMENT as well, unlike PrintRecTotal.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(0x600305C1)]
		short PrintRecTotalVoid([In] short OperatorCode, [MarshalAs(UnmanagedType.BStr), In] string Description, [MarshalAs(UnmanagedType.Currency), In] decimal Amount, [In] enumPAYMENT_TYPE PaymentType, [In] short PaymentIndex, [In] enum_EPS_DISPLAY_ALIGNMENT Alignment);

		[DispId(0x6803050D)]
		bool LastMaintenanceCounterReset { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x6803050D)] get; }

		[DispId(0x6803050C)]
		enum_EPS_MAINTENANCE_COUNTER LastMaintenanceCounterType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x6803050C)] get; }

		/// <summary>
		/// An int. LastMaintenanceCounterType returns the enum that opReadMaintenanceCounter takes.
		/// </summary>
		[DispId(0x6803050B)]
		int LastMaintenanceCounterValue { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x6803050B)] get; }

		[DispId(0x6803050A)]
		enum_EPS_MEMORY_DUMP LastMemoryDumpType { [DispId(0x6803050A)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030509)]
		string LastMemoryDumpHexInitAddressToRead { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x68030509)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030508)]
		short LastMemoryDumpBytesToRead { [DispId(0x68030508)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// Returns a BSTR. The component decides how the dumped bytes are rendered as text.
		/// </summary>
		[DispId(0x68030507)]
		string LastMemoryDump { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x68030507)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030506)]
		short LastFiscalDocNumber { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030506)] get; }

		[DispId(0x68030505)]
		short LastFiscalDocNumberOfLines { [DispId(0x68030505)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030504)]
		short LastFiscalDocNumberOfHeaderLines { [DispId(0x68030504)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030503)]
		bool LastFiscalDocPrintHeader { [DispId(0x68030503)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030502)]
		bool LastFiscalDocDefaultPrintFiscalDoc { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x68030502)] get; }

		[DispId(0x68030501)]
		short LastTrailerLineNumber { [DispId(0x68030501)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x68030500)]
		string LastTrailerLineDescription { [DispId(0x68030500)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680304FF)]
		string LastFSN { [DispId(0x680304FF)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }

		[DispId(0x680304FE)]
		string LastAPPROVAL { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x680304FE)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680304FD)]
		string LastAREAID { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x680304FD)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680304FC)]
		short LastSec { [DispId(0x680304FC)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680304FB)]
		short LastZReportNumber { [DispId(0x680304FB)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680304FA)]
		short LastTicketNumber { [DispId(0x680304FA)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680304F9)]
		short LastDocType { [DispId(0x680304F9)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680304F8)]
		short LastRowFont { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x680304F8)] get; }

		[DispId(0x680304F7)]
		short LastOperationType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x680304F7)] get; }

		[DispId(0x680304F6)]
		short LastEJRowNumber { [DispId(0x680304F6)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// A DateTime converted from an OLE DATE, with Kind Unspecified.
		/// </summary>
		[DispId(0x680304F5)]
		DateTime LastTimeStamp { [DispId(0x680304F5)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680304F4)]
		string LastFMData { [DispId(0x680304F4)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680304F3)]
		string LastReportData { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x680304F3)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		/// <summary>
		/// A read-write bool sent as a VARIANT_BOOL.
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
		/// Same parameters as the hidden PrintRecAjustment, but it is visible in the type library
		/// and has its own DispId and vtable slot.
		/// </summary>
		[DispId(0x60030631)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short PrintRecAdjustment([In] short OperatorCode, [In, MarshalAs(UnmanagedType.BStr)] string Description, [MarshalAs(UnmanagedType.Currency), In] decimal Amount, [In] short TypeMinus, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

		[DispId(0x60030632)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short GetForeignCurrency([In] short CurrencyCode);

		/// <summary>
		/// CurrencyChangeRate is a double. LastForeignCurrencyCode, Description and ChangeRate have
		/// the types of the first three arguments.
		/// </summary>
		[DispId(0x60030633)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		short SetForeignCurrency([In] short CurrencyCode, [MarshalAs(UnmanagedType.BStr), In] string CurrencyDescription, [In] double CurrencyChangeRate, [MarshalAs(UnmanagedType.BStr), In] string Spare);

		[DispId(0x680305C5)]
		short LastForeignCurrencyCode { [DispId(0x680305C5)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

		[DispId(0x680305C4)]
		string LastForeignCurrencyDescription { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [DispId(0x680305C4)] get; }

		[DispId(0x680305C3)]
		double LastForeignCurrencyChangeRate { [DispId(0x680305C3)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
	}
}
