/*
 * Declares the managed view of a hidden COM interface, identified by its GUID, through which the
 * program drives an unmanaged component; no member has a managed body, so every call goes through
 * the runtime-callable wrapper into the COM object. Most operations take 16-bit codes, BSTR text
 * and CURRENCY amounts and return a short, and the object keeps its own state between calls. That
 * state is set through settable properties such as COMPort, Settings, COMM_Modality and
 * RemotePrinterIPAddress, and read back through the many parameterless read-only getters whose
 * names start with Last. Many of those getters mirror, in type and order, the parameters of a
 * matching opProg*, Set* or op* method, and later members repeat the parameter lists of earlier
 * Italian-named ones. Declaration order fixes each member's vtable slot, so members cannot be
 * reordered, inserted or removed without misrouting every later call.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MelreRa
{
	/// <summary>
	/// ComImport tells the runtime that the interface is defined by the COM component itself, so
	/// casting a COM object to it makes the runtime call QueryInterface with this GUID, and a GUID
	/// that does not match the component's interface ID makes the cast throw InvalidCastException.
	/// No InterfaceType attribute is given, so the default dual layout applies: early-bound calls
	/// use vtable slots after the IDispatch methods, in declaration order, while the DispIds serve
	/// late-bound IDispatch callers. The FHidden flag only hides the type in type-library browsers
	/// and does not change how calls are made.
	/// </summary>
	[ComImport]
	[Guid("1E8442BB-A808-4D1F-8A8D-A3AF4343008A")]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface MivolixFPControl___v16
	{
		/// <summary>
		/// Each member carries InternalCall with MethodCodeType.Runtime, so it has no managed body
		/// and the runtime supplies the stub that marshals arguments into the COM slot. There is no
		/// PreserveSig, so a failing HRESULT from the component is thrown as a COMException, and
		/// the declared return type is the [out, retval] parameter. Here that retval is a BSTR that
		/// becomes a managed string, and a null BSTR comes back as null. ErrorLevel is 16-bit while
		/// ErrorCode is 32-bit, so a code above 32767 can be passed only in the second argument.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809462)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetLastErrorDescription([In] short ErrorLevel, [In] int ErrorCode);

		/// <summary>
		/// This starts a long run of methods whose first parameter is a short CodOpr and whose
		/// result is a short. That short is a retval written by the component and is separate from
		/// the HRESULT. A caller therefore has two failure channels: a COMException for a failing
		/// HRESULT, and whatever value the short carries, which the interop layer never checks or
		/// turns into an exception.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809463)]
		short opApriCassetto([In] short CodOpr);

		/// <summary>
		/// enumEPS_PAPER crosses the boundary as its underlying integer. The marshaller maps no
		/// names, so the numeric value of each enum member must agree with what the component
		/// expects. Renumbering that enum or inserting members into it changes what is sent here
		/// without any compile error.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809464)]
		short opAlzoCarta([In] short CodOpr, [In] enumEPS_PAPER TipoCarta);

		/// <summary>
		/// MarshalAs Currency turns the decimal into a COM CURRENCY, a 64-bit integer scaled by
		/// 10,000. Only four decimal places survive, and the magnitude is limited to about 922
		/// trillion. For example, 12.5m travels as the integer 125000, while a decimal beyond that
		/// range cannot be converted and fails in the marshaller before the component is reached.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809465)]
		short opAssegno([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809466)]
		short opAttivazioneEuro([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809467)]
		short opBloccoTastiera([In] short CodOpr);

		/// <summary>
		/// The default Importo of 0.0000m is written into each caller at compile time, so a call
		/// that leaves it out sends zero. Changing the default here changes only callers that are
		/// rebuilt. The four-place scale of the literal matches CURRENCY's fixed four decimals, so
		/// no precision is lost in the conversion.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809468)]
		short opContante([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal Importo = 0.0000m);

		/// <summary>
		/// NValuta is a short, the same type as the first argument of opProgValuta and the
		/// LastNValuta getter. The amount default behaves like opContante's: a compile-time zero
		/// that is converted to CURRENCY before the call. Since the value arguments are positional,
		/// NValuta and CodOpr are both shorts, and swapping them compiles without complaint.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809469)]
		short opContanteVal([In] short CodOpr, [In] short NValuta, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0.0000m);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809470)]
		short opCorr([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809471)]
		short opCredCC([In] short CodOpr, [In] short NCartaCC);

		/// <summary>
		/// Has the same parameter list as PrintRecNormal: two shorts and one BSTR. A managed null
		/// string reaches the component as a null BSTR pointer, while String.Empty reaches it as a
		/// zero-length BSTR, and the component can tell the two apart.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809472)]
		short opDatiSNoFisc([In] short CodOpr, [In] short Font, [In][MarshalAs(UnmanagedType.BStr)] string DescRiga);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809473)]
		short opDescAgg([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string Descr);

		/// <summary>
		/// [return: MarshalAs(UnmanagedType.Struct)] on an object return means the retval is a
		/// VARIANT. The managed type of the result depends on the VARIANT tag the component sets,
		/// and VT_EMPTY arrives as null, so a caller must test the result before casting it.
		/// EndNoFiscalReceipt has the same shape.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809474)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object opEndSNoFisc([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809475)]
		short opIniSNoFisc([In] short CodOpr);

		/// <summary>
		/// Has the same parameter list and the same two zero defaults as DisplayText. Both defaults
		/// are applied by the compiler at the call site, so callers that omit NumVisore and Cursore
		/// always send 0 and 0, whatever the component would otherwise choose.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809476)]
		short opMsgVisoreCortesia([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string Descr, [In] short NumVisore = 0, [In] short Cursore = 0);

		/// <summary>
		/// A pair of shorts, the same list as opProgFlag, SetFlags and SetConfigurazion. The
		/// read-side methods opReadConf and GetConfigurazion take only the first short, and the
		/// parameterless getters LastNumConf and LastConf are two shorts in the same order as these
		/// arguments.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809477)]
		short opProgConf([In] short NumConf, [In] short Conf);

		/// <summary>
		/// The arguments (short, BSTR) line up in type with the getters LastNCartaCC and
		/// LastDescCartaCC, and opReadCredCC takes only the short. The same short type is used by
		/// opCredCC's second argument and by opReadTotaleFinanziarioCredCC, so one index variable
		/// can serve all of them.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809478)]
		short opProgCredCC([In] short NCartaCC, [In][MarshalAs(UnmanagedType.BStr)] string DescCartaCC);

		/// <summary>
		/// Takes five separate shorts, the same list as SetDate, so no DateTime is marshalled. A
		/// caller holding a DateTime d passes d.Day, d.Month, d.Year, d.Hour and d.Minute in that
		/// order. Seconds are not part of the call, and each of these fields fits easily in a
		/// short.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809479)]
		short opProgDataOra([In] short Giorno, [In] short Mese, [In] short Anno, [In] short Ore, [In] short Minuti);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809480)]
		short opProgFlag([In] short NumFlag, [In] short Flag);

		/// <summary>
		/// PerOpr is a 32-bit float with about seven significant digits, so a value such as 0.1
		/// arrives as the nearest single (0.100000001…) and not exactly 0.1. The four parameters
		/// match, in type and order, the getters LastNumeroOperatore, LastDescOpr, LastCodOprSegr
		/// and LastPerOpr.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809481)]
		short opProgOpr([In] short NumeroOperatore, [In][MarshalAs(UnmanagedType.BStr)] string DescOpr, [In] short CodOprSegr, [In] float PerOpr);

		/// <summary>
		/// Has the same eleven-parameter list as SetDepartment, and the getters LastNReparto
		/// through LastUMFattura repeat that list in type and order. COM passes arguments by
		/// position, so swapping two of the three CURRENCY prices or any two of the shorts compiles
		/// and quietly sends the wrong values. Named arguments in the caller avoid that, because
		/// the compiler reorders them.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809482)]
		short opProgReparto([In] short NReparto, [In][MarshalAs(UnmanagedType.BStr)] string DescReparto, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo1, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo2, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo3, [In] short Item, [In] short NTassaRep, [In][MarshalAs(UnmanagedType.Currency)] decimal Limite, [In] short GruppoStampa, [In] short SuperGruppoMerceologico, [In][MarshalAs(UnmanagedType.BStr)] string UMFattura);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809483)]
		short opProgRigaInt([In] short NRigaInt, [In][MarshalAs(UnmanagedType.BStr)] string DescInt);

		/// <summary>
		/// Aliquota is a 32-bit float, as is SetVatTable's VatValue in the same (short, float)
		/// list. Values such as 22.0f or 4.5f are exact in binary, but 10.1f arrives as 10.1000004
		/// and any rounding in the component starts from that.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809484)]
		short opProgTassa([In] short NTassa, [In] float Aliquota);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809485)]
		short opProgTicket([In] short NTipoTicket, [In][MarshalAs(UnmanagedType.BStr)] string DescTicket, [In][MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);

		/// <summary>
		/// ValoreValuta is a 64-bit double, so it carries about fifteen significant digits, more
		/// than the float used by the percentage parameters. SetForeignCurrency has the same first
		/// three parameters followed by an extra BSTR, and LastValoreValuta and
		/// LastForeignCurrencyChangeRate are both doubles.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809486)]
		short opProgValuta([In] short NValuta, [In][MarshalAs(UnmanagedType.BStr)] string DescValuta, [In] double ValoreValuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809487)]
		short opProgTipoRigaInt([In] short NumRiga, [In] short TipoStampa);

		/// <summary>
		/// None of the opRead* methods has an out parameter, and their only result is the short.
		/// Any data they fetch can therefore reach the caller only through the object's own
		/// members, such as the parameterless Last* getters that mirror the matching opProg*
		/// arguments. A caller has to query those members on the same object instance after the
		/// call.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809488)]
		short opReadConf([In] short NumConf);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809489)]
		short opReadCredCC([In] short NCartaCC);

		/// <summary>
		/// Takes no arguments at all, so the only inputs it can use are state already held by the
		/// object, and its only direct output is the short result.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809490)]
		short opReadDataOra();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809491)]
		short opReadFlag([In] short NumFlag);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809492)]
		short opReadMatrFisc([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809493)]
		short opReadOpr([In] short NumeroOperatore);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809494)]
		short opReadReparto([In] short NReparto);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809495)]
		short opReadTassa([In] short NTassa);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809496)]
		short opReadTicket([In] short NTipoTicket);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809497)]
		short opReadValuta([In] short NValuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809498)]
		short opReadTipoRigaInt([In] short NumRiga);

		/// <summary>
		/// TipoPrezzo defaults to 1 and CodProd defaults to a fixed string of zero digits. Both are
		/// inserted at compile time, so a caller that omits CodProd sends that string and not null.
		/// The same two trailing defaults are repeated, word for word, on each of the opReparto*
		/// variants that follow, up to opRepartoResoQDec.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809499)]
		short opReparto([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		/// <summary>
		/// The percentage is a 32-bit float, like the one in opRepartoPercMinus. The pair differs
		/// only in name and DispId, so calling the wrong one compiles and runs with the same
		/// argument.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809500)]
		short opRepartoPercPlus([In] short CodOpr, [In] float PercReparto);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809501)]
		short opRepartoPercMinus([In] short CodOpr, [In] float PercReparto);

		/// <summary>
		/// The integer-quantity variant takes Qta as a short, so whole quantities from -32768 to
		/// 32767 fit. Fractional quantities need the QDec siblings, which take a float. In this
		/// variant the quantity sits between the description and the price.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809502)]
		short opRepartoQInt([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		/// <summary>
		/// QtaDec is a float, so 0.75f is exact but 1.2f arrives as 1.20000005, and any product the
		/// component forms with Prezzo starts from that value. Prezzo itself is still CURRENCY with
		/// four decimals, so only the quantity carries binary rounding.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809503)]
		short opRepartoQDec([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		/// <summary>
		/// Has the same parameter list and defaults as opReparto, and differs only in name and
		/// DispId, so picking the wrong one of these look-alike methods is not caught at compile
		/// time.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809504)]
		short opRepartoStorno([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809505)]
		short opRepartoStornoQDec([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809506)]
		short opRepartoStornoQInt([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809507)]
		short opRepartoReso([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809508)]
		short opRepartoResoQInt([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In] short Qta, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		/// <summary>
		/// Unlike every sibling, Rep is declared [In][Out] ref short. A caller must pass a variable
		/// rather than a literal, and that variable may hold a different value after the call,
		/// because the marshaller copies back whatever the component leaves there. Optional
		/// parameters after a ref parameter are legal, so TipoPrezzo and CodProd still default.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809509)]
		short opRepartoResoQDec([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In][Out] ref short Rep, [In] short TipoPrezzo = 1, [In][MarshalAs(UnmanagedType.BStr)] string CodProd = "0000000000000000000000000000000000000000");

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809510)]
		short opRiavvioStampaDaFineCarta([In] short CodOpr);

		/// <summary>
		/// NRiga is a short index passed next to the BSTR line text. A null DescRiga reaches the
		/// component as a null BSTR and not as an empty line.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809511)]
		short opRigheAgg([In] short CodOpr, [In] short NRiga, [In][MarshalAs(UnmanagedType.BStr)] string DescRiga);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809512)]
		short opRistampaScontr([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809513)]
		short opSBloccoTastiera([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809514)]
		short opSubTot([In] short CodOpr);

		/// <summary>
		/// Importo is converted to CURRENCY, so 0.005m survives as 50 ten-thousandths while
		/// 0.00005m cannot be represented in four decimal places.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809515)]
		short opSubTotAbbuono([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal Importo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809516)]
		short opSubTotPercPlus([In] short CodOpr, [In] float Perc);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809517)]
		short opSubTotPercMinus([In] short CodOpr, [In] float Perc);

		/// <summary>
		/// The (short, CURRENCY) pair after CodOpr has the same types as opProgTicket's first and
		/// third parameters and as the getters LastNTipoTicket and LastValoreTicket, so a ticket
		/// type number read back from LastNTipoTicket can be passed straight in here.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809518)]
		short opTicket([In] short CodOpr, [In] short NTipoTicket, [In][MarshalAs(UnmanagedType.Currency)] decimal ValoreTicket);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809519)]
		short opVoidTot([In] short CodOpr);

		/// <summary>
		/// Starts a run of opXTot* and opZTot* methods that come in pairs whose names differ only
		/// by the ending Gior or Per, with identical parameter lists. Nothing in the signatures
		/// tells the pairs apart, so a wrong choice is caught neither by the compiler nor by the
		/// marshaller.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809520)]
		short opXTotFinGior([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809521)]
		short opXTotFinPer([In] short CodOpr);

		/// <summary>
		/// The second short has the same type as opProgOpr's first argument and as
		/// LastNumeroOperatore, and it comes after CodOpr, so the two shorts can be swapped
		/// unnoticed.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809522)]
		short opXTotOprGior([In] short CodOpr, [In] short NumeroOperatore);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809523)]
		short opXTotOprPer([In] short CodOpr, [In] short NumeroOperatore);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809524)]
		short opXTotOreGior([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809525)]
		short opXTotOrePer([In] short CodOpr);

		/// <summary>
		/// NumeroReparto is a short, the same type used for department numbers in opProgReparto and
		/// LastNReparto.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809526)]
		short opXTotRepGior([In] short CodOpr, [In] short NumeroReparto);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809527)]
		short opXTotRepPer([In] short CodOpr, [In] short NumeroReparto);

		/// <summary>
		/// Takes only CodOpr; like every op* method it returns a short retval, and any HRESULT
		/// failure is thrown before that value can be read.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809528)]
		short opZChiusuraFisc([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809529)]
		short opZTotFinGior([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809530)]
		short opZTotOreGior([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809531)]
		short opZTotOprGior([In] short CodOpr, [In] short NumeroOperatore);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809532)]
		short opZTotFinPer([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809533)]
		short opZTotOrePer([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809534)]
		short opZTotOprPer([In] short CodOpr, [In] short NumeroOperatore);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809535)]
		short opZFiscMem([In] short CodOpr);

		/// <summary>
		/// Returns void and takes nothing, so it can work only from configuration the object
		/// already holds. Its only failure channel is a failing HRESULT, which the runtime throws
		/// as a COMException.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809536)]
		void PortOpen();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809537)]
		void PortClose();

		/// <summary>
		/// The bool return is marshalled as a VARIANT_BOOL by default on COM interfaces, so the
		/// component's -1 becomes true and 0 becomes false.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809538)]
		bool PortIsOpen();

		/// <summary>
		/// Each property with both accessors takes two consecutive vtable slots, the getter first
		/// and then the setter, in the order declared. Both accessors repeat the property's DispId
		/// because IDispatch tells get from set by invoke kind and not by ID. From here the
		/// property DispIds count downward, separately from the method DispIds.
		/// </summary>
		[DispId(1745027139)]
		string Settings {
			// The getter returns a BSTR, so a null BSTR from the component arrives as a null
			// string and callers cannot assume a non-null value.
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027139)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027139)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// COMPort is a 16-bit short, read and written on the object; its value becomes part of the
		/// state that the argument-free PortOpen call can draw on.
		/// </summary>
		[DispId(1745027138)]
		short COMPort {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027138)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027138)]
			[param: In]
			set;
		}

		/// <summary>
		/// The enum is passed as its underlying integer in both directions, so a value the
		/// component returns that has no named member still arrives as a valid enum value with no
		/// name.
		/// </summary>
		[DispId(1745027137)]
		enumEPS_EUROSETTINGS EuroSettings {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027137)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027137)]
			[param: In]
			set;
		}

		/// <summary>
		/// Begins a long run of read-only getters, each taking exactly one vtable slot and having
		/// no setter. Each one takes no arguments, so whatever it reports is state the COM object
		/// holds between calls.
		/// </summary>
		[DispId(1745027136)]
		short LastEERR {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027136)]
			get;
		}

		[DispId(1745027135)]
		short LastOP {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027135)]
			get;
		}

		[DispId(1745027134)]
		short LastOPCode {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027134)]
			get;
		}

		/// <summary>
		/// Returned as a BSTR; compare it with the CodProd argument of the opReparto* methods,
		/// which is also a BSTR.
		/// </summary>
		[DispId(1745027133)]
		string LastCodProd {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027133)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// A float, matching the float QtaDec of the decimal-quantity methods and not the short Qta
		/// of the integer ones.
		/// </summary>
		[DispId(1745027132)]
		float LastQta {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027132)]
			get;
		}

		[DispId(1745027131)]
		short LastTipoPre {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027131)]
			get;
		}

		/// <summary>
		/// The getter's retval is CURRENCY, so the decimal it yields never has more than four
		/// decimal places; for example, a stored 125000 reads back as 12.5m.
		/// </summary>
		[DispId(1745027130)]
		decimal LastPre {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027130)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027129)]
		decimal LastImp {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027129)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027128)]
		decimal LastImportoValuta {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027128)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027127)]
		short LastRep {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027127)]
			get;
		}

		[DispId(1745027126)]
		decimal LastSubT {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027126)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027125)]
		float LastPerc {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027125)]
			get;
		}

		[DispId(1745027124)]
		decimal LastTotFisc {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027124)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027123)]
		decimal LastTotNFisc {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027123)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027122)]
		short LastGG {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027122)]
			get;
		}

		[DispId(1745027121)]
		short LastMM {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027121)]
			get;
		}

		[DispId(1745027120)]
		decimal LastNettoPrecedente {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027120)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027119)]
		short LastAA {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027119)]
			get;
		}

		[DispId(1745027118)]
		short LastHH {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027118)]
			get;
		}

		[DispId(1745027117)]
		short LastMin {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027117)]
			get;
		}

		/// <summary>
		/// A COM DATE, an OLE Automation double counting days with the time of day as the fraction,
		/// is converted to DateTime on return. A fraction of 0.5 therefore reads back as noon of
		/// that day.
		/// </summary>
		[DispId(1745027116)]
		DateTime LastDate {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027116)]
			get;
		}

		/// <summary>
		/// Returned as a 32-bit int, unlike most counters on this interface, which are shorts, so
		/// values above 32767 come back intact.
		/// </summary>
		[DispId(1745027115)]
		int LastNumSF {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027115)]
			get;
		}

		[DispId(1745027114)]
		int LastNumSNF {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027114)]
			get;
		}

		[DispId(1745027113)]
		decimal LastRim {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027113)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027112)]
		decimal LastRest {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027112)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027111)]
		short LastCC {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027111)]
			get;
		}

		[DispId(1745027110)]
		short LastNumTick {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027110)]
			get;
		}

		[DispId(1745027109)]
		short LastNValuta {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027109)]
			get;
		}

		[DispId(1745027108)]
		decimal LastSubTotFisc {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027108)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027107)]
		decimal LastSubTotNFisc {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027107)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027106)]
		short LastNReparto {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027106)]
			get;
		}

		[DispId(1745027105)]
		string LastDescReparto {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027105)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027104)]
		decimal LastPrezzo1 {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027104)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027103)]
		decimal LastPrezzo2 {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027103)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027102)]
		decimal LastPrezzo3 {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027102)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027101)]
		short LastItem {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027101)]
			get;
		}

		[DispId(1745027100)]
		short LastNTassaRep {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027100)]
			get;
		}

		[DispId(1745027099)]
		decimal LastLimite {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027099)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027098)]
		short LastGruppoStampa {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027098)]
			get;
		}

		[DispId(1745027097)]
		short LastSuperGruppoMerceologico {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027097)]
			get;
		}

		[DispId(1745027096)]
		string LastUMFattura {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027096)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027095)]
		short LastNTassa {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027095)]
			get;
		}

		[DispId(1745027094)]
		float LastAliquota {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027094)]
			get;
		}

		[DispId(1745027093)]
		float LastPercReparto {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027093)]
			get;
		}

		[DispId(1745027092)]
		short LastNCartaCC {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027092)]
			get;
		}

		[DispId(1745027091)]
		string LastDescCartaCC {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027091)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027090)]
		short LastNTipoTicket {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027090)]
			get;
		}

		[DispId(1745027089)]
		string LastDescTicket {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027089)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027088)]
		decimal LastValoreTicket {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027088)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027087)]
		string LastDescValuta {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027087)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// A double, matching the double ValoreValuta argument of opProgValuta, so a value written
		/// there can read back without float narrowing.
		/// </summary>
		[DispId(1745027086)]
		double LastValoreValuta {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027086)]
			get;
		}

		[DispId(1745027085)]
		short LastNumeroOperatore {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027085)]
			get;
		}

		[DispId(1745027084)]
		string LastDescOpr {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027084)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027083)]
		short LastCodOprSegr {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027083)]
			get;
		}

		[DispId(1745027082)]
		float LastPerOpr {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027082)]
			get;
		}

		[DispId(1745027081)]
		short LastNumFlag {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027081)]
			get;
		}

		[DispId(1745027080)]
		short LastFlag {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027080)]
			get;
		}

		[DispId(1745027079)]
		short LastNumConf {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027079)]
			get;
		}

		[DispId(1745027078)]
		short LastConf {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027078)]
			get;
		}

		[DispId(1745027077)]
		short LastNumRiga {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027077)]
			get;
		}

		[DispId(1745027076)]
		short LastTipoStampa {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027076)]
			get;
		}

		/// <summary>
		/// A 32-bit int; LastMatrFiscExtended further down returns a BSTR, so the two getters can
		/// carry different representations.
		/// </summary>
		[DispId(1745027075)]
		int LastMatrFisc {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027075)]
			get;
		}

		/// <summary>
		/// Major, Minor and Revision are three read-only shorts, so each part ranges up to 32767
		/// and they are read as three separate COM calls.
		/// </summary>
		[DispId(1745027074)]
		short Major {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027074)]
			get;
		}

		[DispId(1745027073)]
		short Minor {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027073)]
			get;
		}

		[DispId(1745027072)]
		short Revision {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027072)]
			get;
		}

		/// <summary>
		/// The method DispIds jump here from the run above, but the vtable slot still follows
		/// declaration order. Late-bound callers rely on the DispId and early-bound ones on the
		/// position, so both must match the component for each member.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809595)]
		short opContanteEntrate([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal Importo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809596)]
		short opContanteUscite([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal Importo);

		/// <summary>
		/// NContante is a short, the same type as the first argument of opProgContanteConDesc,
		/// opReadContDesc and opProgContanteConDescPredefinito, and as LastNContanteDesc.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809597)]
		short opContanteConDesc([In] short CodOpr, [In] short NContante, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoContante);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809598)]
		short opMsgPromo([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescrMsg);

		/// <summary>
		/// The (short, BSTR) pair matches the getters LastNContanteDesc and LastDescContante in
		/// type.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809599)]
		short opProgContanteConDesc([In] short NContante, [In][MarshalAs(UnmanagedType.BStr)] string DescContante);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809600)]
		short opRepartoAbbuono([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoAbbuono);

		[DispId(1745027267)]
		short LastNContanteDesc {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027267)]
			get;
		}

		/// <summary>
		/// Takes only CodOpr; like the other single-argument op* methods, its result is only the
		/// short retval.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809681)]
		short opScontrino([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809682)]
		short opContanteRecCredito([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal Importo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809683)]
		short opAssegnoRecCredito([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809684)]
		short opAssegnoEntrate([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809685)]
		short opAssegnoUscite([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoAssegno);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809686)]
		short opAssegnoEntrateVal([In] short CodOpr, [In] short NValuta, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809687)]
		short opAssegnoUsciteVal([In] short CodOpr, [In] short NValuta, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809688)]
		short opAssegnoVal([In] short CodOpr, [In] short NValuta, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta = 0.0000m);

		/// <summary>
		/// Numero is a 32-bit int here, wider than the short indexes most methods use.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809689)]
		short opNonCalcola([In] short CodOpr, [In] int Numero);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809690)]
		short opContanteEntrateVal([In] short CodOpr, [In] short NValuta, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809691)]
		short opContanteUsciteVal([In] short CodOpr, [In] short NValuta, [In][MarshalAs(UnmanagedType.Currency)] decimal ImportoValuta);

		/// <summary>
		/// The BSTR is passed as given; no length or format is checked in managed code before the
		/// call, so any checking happens in the component.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809692)]
		short opPartitaIVA([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string PartitaIVA);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809693)]
		short opCodFiscale([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string CodiceFiscale);

		/// <summary>
		/// The bool is marshalled as a VARIANT_BOOL, so true is sent as -1. The list (short, short,
		/// short, bool, BSTR) is the same as SetInvoiceParameters and matches, in order, the
		/// getters LastNumFatt, LastNRigheFatt, LastNRigheBiancheFatt, LastStampaIntestazione and
		/// LastDescEsenzione.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809694)]
		short opProgParFatt([In] short NumFatt, [In] short NumRigheTot, [In] short NumRigheInTesta, [In] bool StampaIntestazione, [In][MarshalAs(UnmanagedType.BStr)] string DescEsenzione);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809695)]
		short opReadParFatt();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809696)]
		short opReadContDesc([In] short NContante);

		/// <summary>
		/// CodPLU is a short, the same type as the PLU codes in opProgPLUTable, opReadPLUTable and
		/// LastCodPLU.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809697)]
		short opXTotPLUGior([In] short CodOpr, [In] short CodPLU);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809698)]
		short opXTotPLUPer([In] short CodOpr, [In] short CodPLU);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809699)]
		short opZTotPLUGior([In] short CodOpr, [In] short CodicePLU);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809700)]
		short opZTotPLUPer([In] short CodOpr, [In] short CodicePLU);

		/// <summary>
		/// Has the same list as PrintFMReportByNumber: CodOpr and then two shorts, so each bound
		/// ranges up to 32767.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809701)]
		short opZFNumPro([In] short CodOpr, [In] short N1, [In] short N2);

		/// <summary>
		/// Takes two day, month and year triples as six separate shorts, the same list as
		/// PrintFMReportByDate and PrintFMReportSummingByDate. Nothing in the signature checks that
		/// a triple forms a real date, so validation, if any, happens in the component.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809702)]
		short opZFDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809703)]
		short opZSommaSFDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

		/// <summary>
		/// Starts a run of opReadTotaleFinanziario* methods. Each takes the enumEPS_PERIODO value
		/// first, and some take a second short index. Like the other read methods they return only
		/// a short, so the totals themselves have to be read from the object's getters afterwards.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809704)]
		short opReadTotaleFinanziarioReparto([In] enumEPS_PERIODO Periodo, [In] short NReparto);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809705)]
		short opReadTotaleFinanziarioResi([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809706)]
		short opReadTotaleFinanziarioStorni([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809707)]
		short opReadTotaleFinanziarioCorrezioni([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809708)]
		short opReadTotaleFinanziarioAnnulliScontrino([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809709)]
		short opReadTotaleFinanziarioScontiVal([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809710)]
		short opReadTotaleFinanziarioScontiPerc([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809711)]
		short opReadTotaleFinanziarioMaggiorazioniPerc([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809712)]
		short opReadTotaleFinanziarioRecCreditiContanti([In] enumEPS_PERIODO Periodo);

		/// <summary>
		/// NumeroValuta is a short, the same type as the NValuta used elsewhere, so the currency
		/// index space is shared across these methods.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809713)]
		short opReadTotaleFinanziarioEntrateCont([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809714)]
		short opReadTotaleFinanziarioUsciteCont([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809715)]
		short opReadTotaleFinanziarioContantiVal([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809716)]
		short opReadTotaleFinanziarioContanti([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809717)]
		short opReadTotaleFinanziarioRecCreditiAssegni([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809718)]
		short opReadTotaleFinanziarioEntrateAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809719)]
		short opReadTotaleFinanziarioUsciteAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809720)]
		short opReadTotaleFinanziarioAssegni([In] enumEPS_PERIODO Periodo, [In] short NumeroValuta);

		/// <summary>
		/// The second short has the same type as opCredCC's NCartaCC and LastNCartaCC.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809721)]
		short opReadTotaleFinanziarioCredCC([In] enumEPS_PERIODO Periodo, [In] short NCartaCC);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809722)]
		short opReadTotaleFinanziarioTicket([In] enumEPS_PERIODO Periodo, [In] short NTicket);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809723)]
		short opReadTotaleFinanziarioTasse([In] enumEPS_PERIODO Periodo, [In] short NTassa);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809724)]
		short opReadTotaleFinanziarioApertureCassetto([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809725)]
		short opReadTotaleFinanziarioFatture([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809726)]
		short opReadTotaleFinanziarioRicevute([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809727)]
		short opReadTotaleFinanziarioScontriniFiscali([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809728)]
		short opReadTotaleFinanziarioScontriniMemoriaFiscale([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809729)]
		short opReadTotaleFinanziarioScontriniNonFiscali([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809730)]
		short opReadTotaleFinanziarioContantiConDesc([In] enumEPS_PERIODO Periodo, [In] short NContante);

		/// <summary>
		/// Read-only BSTR that pairs in type with opProgContanteConDesc's description.
		/// </summary>
		[DispId(1745027342)]
		string LastDescContante {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027342)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027341)]
		short LastNumFatt {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027341)]
			get;
		}

		[DispId(1745027340)]
		short LastNRigheFatt {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027340)]
			get;
		}

		[DispId(1745027339)]
		short LastNRigheBiancheFatt {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027339)]
			get;
		}

		[DispId(1745027338)]
		bool LastStampaIntestazione {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027338)]
			get;
		}

		[DispId(1745027337)]
		string LastDescEsenzione {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027337)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// A 32-bit int, so counts beyond the short range used by most getters come back intact.
		/// </summary>
		[DispId(1745027336)]
		int LastNum {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027336)]
			get;
		}

		[DispId(1745027335)]
		short LastParametroDaLeggere {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027335)]
			get;
		}

		[DispId(1745027334)]
		short LastDatoLetto {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027334)]
			get;
		}

		/// <summary>
		/// An int, while LastTotalePezziRepartoLetti further down is a double, so the two counts of
		/// the same kind of quantity arrive with different types and ranges.
		/// </summary>
		[DispId(1745027333)]
		int LastTotalePezziLetti {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027333)]
			get;
		}

		/// <summary>
		/// CURRENCY retval, so the amount has at most four decimal places and a range of about 922
		/// trillion.
		/// </summary>
		[DispId(1745027332)]
		decimal LastTotaleImportiLetti {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027332)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027331)]
		int LastTotaleConteggiLetti {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027331)]
			get;
		}

		[DispId(1745027330)]
		decimal LastImponibileLetto {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027330)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027329)]
		double LastTotalePezziRepartoLetti {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027329)]
			get;
		}

		/// <summary>
		/// NumeroFattura is an int, whereas opProgParFatt takes its number as a short, so only this
		/// method can receive values above 32767.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809811)]
		short opFattura([In] short CodOpr, [In] int NumeroFattura);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809812)]
		short opRicFiscale([In] short CodOpr, [In] int NumeroRicevuta);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809813)]
		short opPromoAgg([In] short CodOpr, [In] short NRigaPromo, [In][MarshalAs(UnmanagedType.BStr)] string DescPromo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809814)]
		short opReadTotaleFinanziarioChiusureGiornaliere([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809815)]
		short opReadTotaleFinanziarioFiscaleGiornaliero([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809816)]
		short opReadTotaleFinanziarioMaggiorazioniVal([In] enumEPS_PERIODO Periodo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809817)]
		short opReadNumeroScontrino([In] short CodOpr);

		/// <summary>
		/// TipoBarcode is a bare short; the data travels as a BSTR, with null passed as a null
		/// BSTR.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809818)]
		short opPrintBarcode([In] short CodOpr, [In] short TipoBarcode, [In][MarshalAs(UnmanagedType.BStr)] string BarCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809819)]
		short opRepartoValPlus([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal ValReparto);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809820)]
		short opSubTotValPlus([In] short CodOpr, [In][MarshalAs(UnmanagedType.Currency)] decimal ValSubTotPlus);

		/// <summary>
		/// Has the same list as PrintRecItem. The float quantity comes before the description here,
		/// whereas the opReparto* variants put the description first; the types differ, so swapping
		/// them is a compile error rather than a silent mix-up.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809821)]
		short opRepartoLight([In] short CodOpr, [In] float Qta, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] enumEPS_ALIGNLIGHT Allineamento);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809822)]
		short opReadStato([In] short CodOpr);

		/// <summary>
		/// The path travels as a plain BSTR and is used by the component, so it names a file as the
		/// component sees it; managed code does not check that it exists.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809823)]
		short opProgLogoGrafico([In][MarshalAs(UnmanagedType.BStr)] string FullFilePath);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809824)]
		short opZDGFENumPro([In] short CodOpr, [In] short dd, [In] short MM, [In] short YYYY, [In] short N1, [In] short N2);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809825)]
		short opZDGFEDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

		/// <summary>
		/// FirstRead is marshalled as a VARIANT_BOOL. The other arguments mix one date triple with
		/// two shorts, all positional, so their order must be kept exactly.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809826)]
		short opReadDGFENumPro([In] short CodOpr, [In] short dd, [In] short MM, [In] short YYYY, [In] short N1, [In] short N2, [In] bool FirstRead);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809827)]
		short opReadDGFEDate([In] short CodOpr, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);

		/// <summary>
		/// Starts a run of BSTR getters. Each may return null when the component hands back a null
		/// BSTR.
		/// </summary>
		[DispId(1745027469)]
		string LastModel {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027469)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027468)]
		string LastOEM {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027468)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027467)]
		string LastMatrFiscExtended {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027467)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027466)]
		bool LastTotAC {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027466)]
			get;
		}

		[DispId(1745027465)]
		string LastCPUsw {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027465)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027464)]
		string LastMFsw {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027464)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027463)]
		string LastState {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027463)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027462)]
		int LastNS {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027462)]
			get;
		}

		[DispId(1745027461)]
		int LastNR {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027461)]
			get;
		}

		[DispId(1745027460)]
		string LastDGFE {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027460)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// Retry is a bool property with both accessors, marshalled as a VARIANT_BOOL in each
		/// direction, and takes two vtable slots.
		/// </summary>
		[DispId(1745027459)]
		bool Retry {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027459)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027459)]
			[param: In]
			set;
		}

		/// <summary>
		/// Read-only bool with no setter, so callers can only observe it, never clear it.
		/// </summary>
		[DispId(1745027560)]
		bool OCXBusy {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027560)]
			get;
		}

		/// <summary>
		/// TimeoutOP and TimeoutACK are settable shorts, capped at 32767 whatever unit the
		/// component applies, and each has a read-only Last counterpart of the same type.
		/// </summary>
		[DispId(1745027559)]
		short TimeoutOP {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027559)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027559)]
			[param: In]
			set;
		}

		[DispId(1745027558)]
		short TimeoutACK {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027558)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027558)]
			[param: In]
			set;
		}

		[DispId(1745027557)]
		short LastTimeoutOP {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027557)]
			get;
		}

		[DispId(1745027556)]
		short LastTimeoutACK {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027556)]
			get;
		}

		/// <summary>
		/// LenCommands is an int passed next to the BSTR Extra, which carries its own length;
		/// nothing in managed code ties the int to the string's length.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809917)]
		short opActivateESCPOSCommand([In] short CodOpr, [In] int LenCommands, [In] bool NotUsed, [In][MarshalAs(UnmanagedType.BStr)] string Extra);

		/// <summary>
		/// Passes enumPAYMENT_TYPE as its underlying integer and ends with two shorts, Index and
		/// SxDx. PrintRecTotal has the same first five parameters but ends with enumEPS_ALIGNLIGHT
		/// instead of a short.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809918)]
		short opPaymentLight([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescPayment, [In][MarshalAs(UnmanagedType.Currency)] decimal Importo, [In] enumPAYMENT_TYPE TypePayment, [In] short Index, [In] short SxDx);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809919)]
		short opHeaderAggiuntivo([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescHeader);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809920)]
		short opReadGranTotale();

		/// <summary>
		/// Shares its first five parameters with PrintRecAdjustment, but ends with a short SxDx
		/// where PrintRecAdjustment takes enumEPS_ALIGNLIGHT.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809921)]
		short opValMinusLight([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string Desc, [In][MarshalAs(UnmanagedType.Currency)] decimal Importo, [In] short TypeMinus, [In] short Rep, [In] short SxDx);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809922)]
		short opRepartoStornoLight([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short SxDx);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809923)]
		short opRepartoResoLight([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string DescProd, [In] float QtaDec, [In][MarshalAs(UnmanagedType.Currency)] decimal Prezzo, [In] short Rep, [In] short SxDx);

		/// <summary>
		/// Has the same ten-parameter list as PrintBarcode, including five shorts in a row after
		/// CodOpr, so arguments placed by position can swap without any compile error.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809924)]
		short opPrintBarcodeExtended([In] short CodOpr, [In] short Position, [In] short Width, [In] short Lenght, [In] short HRI, [In] short HRIF, [In][MarshalAs(UnmanagedType.BStr)] string Extra1, [In][MarshalAs(UnmanagedType.BStr)] string Extra2, [In] short TypeBarcode, [In][MarshalAs(UnmanagedType.BStr)] string BarCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809925)]
		short opReadDGFEState([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809926)]
		short opDGFEFormat([In] short CodOpr);

		/// <summary>
		/// Each opT* method starts with the same two shorts, RandomNumber and Keyword, and several
		/// take nothing else, so the pair is passed unchanged on each call in this group.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809927)]
		short opTActiveTicketMode([In] short RandomNumber, [In] short Keyword);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809928)]
		short opTOpenTicket([In] short RandomNumber, [In] short Keyword);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809929)]
		short opTPrintTicket([In] short RandomNumber, [In] short Keyword, [In] short TypePrint, [In] short FontRow, [In][MarshalAs(UnmanagedType.BStr)] string RowToPrint);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809930)]
		short opTCloseTicket([In] short RandomNumber, [In] short Keyword);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809931)]
		short opTCancelTicket([In] short RandomNumber, [In] short Keyword);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610809932)]
		short opTDeactiveTicketMode([In] short RandomNumber, [In] short Keyword);

		/// <summary>
		/// A settable BSTR property that occupies two slots, getter then setter; its value is held
		/// by the COM object and is not kept in managed code.
		/// </summary>
		[DispId(1745027568)]
		string ExtendedLicenseGraphic {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027568)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027568)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1745027567)]
		string ExtendedLicenseTicketing {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027567)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027567)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// CURRENCY retval, so the decimal returned has at most four decimal places.
		/// </summary>
		[DispId(1745027566)]
		decimal LastGranTotale {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027566)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027565)]
		int LastNumAzzeramenti {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027565)]
			get;
		}

		/// <summary>
		/// LastDGFEState, LastDGFEUtil and LastDGFENum are plain shorts; LastDGFE, declared
		/// earlier, is a BSTR.
		/// </summary>
		[DispId(1745027564)]
		short LastDGFEState {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027564)]
			get;
		}

		[DispId(1745027563)]
		short LastDGFEUtil {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027563)]
			get;
		}

		[DispId(1745027562)]
		short LastDGFENum {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027562)]
			get;
		}

		[DispId(1745027561)]
		bool LastIsPaymentLightGlobal {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027561)]
			get;
		}

		/// <summary>
		/// Has the same parameter list as PrintRecText, including the default for Extra that the
		/// compiler inserts at each call site when the argument is left out.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810011)]
		short opAddRowDesc([In] short CodOpr, [In] short TipoRiga, [In] short NumRiga, [In] short PrintFont, [In][MarshalAs(UnmanagedType.BStr)] string RowDesc, [In][MarshalAs(UnmanagedType.BStr)] string Extra = "");

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810012)]
		short opReadRigaInt([In] short NRigaInt);

		/// <summary>
		/// The only method here with no operator code that sends a bare BSTR; like the others, the
		/// component's status comes back only as the short.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810013)]
		short OutputStr([In][MarshalAs(UnmanagedType.BStr)] string OutputSt);

		[DispId(1745027661)]
		string LastDescrRigaIntestazione {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027661)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810130)]
		short opApriScontrinoFiscale([In] short CodOpr);

		/// <summary>
		/// Takes enumTipoStampaVisSubTotale, the same enum as PrintRecSubtotal, while the getter
		/// LastTipoRichiestaSubTotal returns a different type, enumSubRim, so the two values cannot
		/// be compared without a cast.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810131)]
		short opStampaVisSubtotale([In] short CodOpr, [In] enumTipoStampaVisSubTotale TipoRichiesta, [In][MarshalAs(UnmanagedType.BStr)] string SpareWord);

		/// <summary>
		/// Has the same list as SetPLU, and the getters LastCodPLU, LastDescPLU, LastPrice1PLU,
		/// LastPrice2PLU, LastPrice3PLU, LastNRepPLU and LastBarcodePLU mirror it in type and
		/// order.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810132)]
		short opProgPLUTable([In] short CodPLU, [In][MarshalAs(UnmanagedType.BStr)] string DescPLU, [In][MarshalAs(UnmanagedType.Currency)] decimal Price1, [In][MarshalAs(UnmanagedType.Currency)] decimal Price2, [In][MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short NRep, [In][MarshalAs(UnmanagedType.BStr)] string BarCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810133)]
		short opProgDirectPLUKey([In] short NKey, [In] short CodPLU);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810134)]
		short opProgPS2Key([In] short PS2Key, [In] short PS2Function);

		/// <summary>
		/// The first eight parameters match, in type and order, the getters from LastNumPromo to
		/// LastCodPLUPromo. The final BSTR has no getter counterpart among them.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810135)]
		short opProgSalesPromotionTable([In] short NumPromotion, [In] enumEPS_PROMO_TYPE TypePromotion, [In] short CodTastiera, [In][MarshalAs(UnmanagedType.BStr)] string BarCode, [In][MarshalAs(UnmanagedType.BStr)] string DescrPromo, [In][MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short NRep, [In] short CodPLU, [In][MarshalAs(UnmanagedType.BStr)] string DummyBytes);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810136)]
		short opReadPLUTable([In] short CodPLU);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810137)]
		short opReadDirectPLUKey([In] short NKey);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810138)]
		short opReadPS2Key([In] short PS2Key);

		/// <summary>
		/// Takes only a PLU code. opReadTotItemAmountPLU, with the same signature, is the read-side
		/// member whose values can be read back through LastTotItemPLU and LastTotAmountPLU.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810139)]
		short opResetTotItemAmountPLU([In] short CodPLU);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810140)]
		short opReadSalesPromotionTable([In] short NumPromotion);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810141)]
		short opResetSalesPromotionTableAmount([In] enumEPS_PROMO_TYPE TypePromotion, [In] short NumPromotion);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810142)]
		short opReadSalesPromotionTableAmount([In] enumEPS_PROMO_TYPE TypePromotion, [In] short NumPromotion);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810143)]
		short opReadTotItemAmountPLU([In] short CodPLU);

		/// <summary>
		/// Returns an int, not the short most op* methods use. SocketIsOpen takes an int by
		/// reference and INVALID_SOCKET is an int getter, so int is the type these socket members
		/// share.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810144)]
		int SocketOpen();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810145)]
		int SocketClose();

		[DispId(1745027770)]
		short LastCodPLU {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027770)]
			get;
		}

		[DispId(1745027769)]
		string LastDescPLU {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027769)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027768)]
		decimal LastPrice1PLU {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027768)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027767)]
		decimal LastPrice2PLU {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027767)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027766)]
		decimal LastPrice3PLU {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027766)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027765)]
		short LastNRepPLU {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027765)]
			get;
		}

		[DispId(1745027764)]
		string LastBarcodePLU {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027764)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027763)]
		short LastNKey {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027763)]
			get;
		}

		/// <summary>
		/// Returns enumSubRim, whose underlying integer is what the component sends back.
		/// </summary>
		[DispId(1745027762)]
		enumSubRim LastTipoRichiestaSubTotal {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027762)]
			get;
		}

		[DispId(1745027761)]
		decimal LastSubRim {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027761)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		/// <summary>
		/// A double, while its partner LastTotAmountPLU is CURRENCY, so counts may carry binary
		/// fractions while amounts keep fixed four-decimal precision.
		/// </summary>
		[DispId(1745027760)]
		double LastTotItemPLU {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027760)]
			get;
		}

		[DispId(1745027759)]
		decimal LastTotAmountPLU {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027759)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027758)]
		short LastNumPromo {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027758)]
			get;
		}

		[DispId(1745027757)]
		enumEPS_PROMO_TYPE LastTypePromo {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027757)]
			get;
		}

		[DispId(1745027756)]
		short LastCodKeyPromo {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027756)]
			get;
		}

		[DispId(1745027755)]
		string LastBarcodePromo {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027755)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027754)]
		string LastDescPromo {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027754)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745027753)]
		decimal LastPricePromo {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027753)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027752)]
		short LastNRepPromo {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027752)]
			get;
		}

		[DispId(1745027751)]
		short LastCodPLUPromo {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027751)]
			get;
		}

		/// <summary>
		/// COMM_Modality is a settable enum. Together with RemotePrinterIPAddress,
		/// RemotePrinterTCPPortNumber and TCPConnTimeOut, it is state held by the object, which the
		/// argument-free socket calls can draw on.
		/// </summary>
		[DispId(1745027750)]
		enumEPS_COMM_MODALITY COMM_Modality {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027750)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027750)]
			[param: In]
			set;
		}

		[DispId(1745027749)]
		string RemotePrinterIPAddress {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027749)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027749)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// A short holds -32768 to 32767, so port numbers up to 32767, such as 9100, pass as their
		/// positive value, while a higher port number cannot be represented as a positive short.
		/// </summary>
		[DispId(1745027748)]
		short RemotePrinterTCPPortNumber {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027748)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027748)]
			[param: In]
			set;
		}

		[DispId(1745027747)]
		short LastPS2Key {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027747)]
			get;
		}

		[DispId(1745027746)]
		short LastPS2Fun {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027746)]
			get;
		}

		/// <summary>
		/// LastTotOp1 with LastTotImp1, and LastTotOp2 with LastTotImp2, each pair a short count
		/// and a CURRENCY amount.
		/// </summary>
		[DispId(1745027745)]
		short LastTotOp1 {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027745)]
			get;
		}

		[DispId(1745027744)]
		decimal LastTotImp1 {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027744)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		[DispId(1745027743)]
		short LastTotOp2 {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027743)]
			get;
		}

		[DispId(1745027742)]
		decimal LastTotImp2 {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027742)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		/// <summary>
		/// handleSocket is [In][Out] by reference, so the caller passes a variable and the
		/// marshaller writes back whatever value the component leaves in it; the bool result is a
		/// VARIANT_BOOL.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810233)]
		bool SocketIsOpen([In][Out] ref int handleSocket);

		[DispId(1745027962)]
		short TCPConnTimeOut {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027962)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745027962)]
			[param: In]
			set;
		}

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810322)]
		short opReadTotaleFinanziarioNoteDiCredito([In] enumEPS_PERIODO Periodo);

		/// <summary>
		/// The BSTR is passed without any managed-side length or format check.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810414)]
		short opProgMatricolaFiscale([In] short CodOpr, [In][MarshalAs(UnmanagedType.BStr)] string MatricolaFiscale);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810415)]
		short opResetPrinter([In] short CodOpr);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810416)]
		short opReadGranTotaleNdc();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810417)]
		short opTestPrinter([In] short CodOpr);

		/// <summary>
		/// Another settable BSTR held by the component, with getter and setter in two consecutive
		/// slots.
		/// </summary>
		[DispId(1745028052)]
		string ExtendedLicenseProgramming {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028052)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028052)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(1745028051)]
		decimal LastGranTotaleNoteDiCredito {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028051)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		/// <summary>
		/// Pairs a short index with a CURRENCY amount. LastImportoContanteDesc returns the same
		/// CURRENCY type and opReadContanteConDescrizionePredefinito takes the same index.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810510)]
		short opProgContanteConDescPredefinito([In] short NContante, [In][MarshalAs(UnmanagedType.Currency)] decimal Importo);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810511)]
		short opReadContanteConDescrizionePredefinito([In] short NContante);

		[DispId(1745028146)]
		decimal LastImportoContanteDesc {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028146)]
			[return: MarshalAs(UnmanagedType.Currency)]
			get;
		}

		/// <summary>
		/// A read-only int getter. Reading it is a COM call like any other, so its value comes from
		/// the component at run time and is not a compile-time constant.
		/// </summary>
		[DispId(1745028240)]
		int INVALID_SOCKET {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028240)]
			get;
		}

		/// <summary>
		/// Takes three separate shorts, while the getter LastDatePeriodicalCheck returns a DateTime
		/// converted from a COM DATE, so input and output use different representations of the same
		/// kind of value.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810607)]
		short opProgDatePeriodicalCheck([In] short Giorno, [In] short Mese, [In] short Anno);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810608)]
		short opReadDatePeriodicalCheck();

		/// <summary>
		/// Adds an enumTipologiaScontrinoDGFE argument before the two date triples that opZDGFEDate
		/// takes. opReadDGFEDate2 repeats that list and adds the FirstRead flag.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810609)]
		short opZDGFEDate2([In] short CodOpr, [In] enumTipologiaScontrinoDGFE TipologiaScontrino, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810610)]
		short opReadDGFEDate2([In] short CodOpr, [In] enumTipologiaScontrinoDGFE TipologiaScontrino, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);

		[DispId(1745028241)]
		DateTime LastDatePeriodicalCheck {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028241)]
			get;
		}

		/// <summary>
		/// InitAddress travels as a BSTR and BytesToRead as a short. The getters
		/// LastMemoryDumpType, LastMemoryDumpHexInitAddressToRead and LastMemoryDumpBytesToRead
		/// mirror these three parameters in type.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810744)]
		short opMemoryDump([In] enum_EPS_MEMORY_DUMP MemoryType, [In][MarshalAs(UnmanagedType.BStr)] string InitAddress, [In] short BytesToRead);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810745)]
		short opChiudiScontrinoFiscale([In] short CodOpr);

		/// <summary>
		/// TotalAmount is converted to CURRENCY before the call, and Spare is a BSTR passed as
		/// given, null included.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810746)]
		short opBeginFiscalDocument([In] short OperatorCode, [In][MarshalAs(UnmanagedType.Currency)] decimal TotalAmount, [In] short InvoiceType, [In][MarshalAs(UnmanagedType.BStr)] string Spare);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810747)]
		short opPrintTotalAmountFiscalDocument([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Spare);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810748)]
		short opEndFiscalDocument([In] short OperatorCode, [In] bool Confirmed, [In][MarshalAs(UnmanagedType.BStr)] string Spare);

		/// <summary>
		/// Has the same list as opProgParFatt: three shorts, a VARIANT_BOOL and a BSTR.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810749)]
		short SetInvoiceParameters([In] short InvoiceNumber, [In] short TotalNumberOfLines, [In] short TotalNumberOfHeaderLines, [In] bool PrintHeader, [In][MarshalAs(UnmanagedType.BStr)] string TaxExemptionDescription);

		/// <summary>
		/// Three shorts and two VARIANT_BOOLs, mirrored in order by the getters from
		/// LastFiscalDocNumber to LastFiscalDocDefaultPrintFiscalDoc.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810750)]
		short SetFiscalDocParameters([In] short FiscalDocumentNumber, [In] short TotalNumberOfLines, [In] short TotalNumberOfHeaderLines, [In] bool PrintHeader, [In] bool DefaultPrintInvoiceOrFiscalDoc);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810751)]
		short SetInvoiceManagement([In] short OperatorCode, [In] short InvoiceType, [In] short OperationType, [In][MarshalAs(UnmanagedType.Currency)] decimal OperationAmount, [In] short VatIndex, [In][MarshalAs(UnmanagedType.Currency)] decimal VatAmount, [In][MarshalAs(UnmanagedType.BStr)] string Spare1, [In][MarshalAs(UnmanagedType.BStr)] string Spare2);

		/// <summary>
		/// Takes seventeen arguments, fourteen of them CURRENCY values in a row, so any two amounts
		/// can be swapped by position without a compile error. Named arguments in the caller let
		/// the compiler place each one. Each amount keeps only four decimals.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810752)]
		short FiscalDocumentRecord([In] short OperatorCode, [In] short InvoiceType, [In][MarshalAs(UnmanagedType.Currency)] decimal Amount1, [In][MarshalAs(UnmanagedType.Currency)] decimal VatAmount1, [In][MarshalAs(UnmanagedType.Currency)] decimal GrosAmount2, [In][MarshalAs(UnmanagedType.Currency)] decimal VatAmount2, [In][MarshalAs(UnmanagedType.Currency)] decimal GrosAmount3, [In][MarshalAs(UnmanagedType.Currency)] decimal VatAmount3, [In][MarshalAs(UnmanagedType.Currency)] decimal GrosAmount4, [In][MarshalAs(UnmanagedType.Currency)] decimal VatAmount4, [In][MarshalAs(UnmanagedType.Currency)] decimal GrosAmount5, [In][MarshalAs(UnmanagedType.Currency)] decimal VatAmount5, [In][MarshalAs(UnmanagedType.Currency)] decimal GrosAmount6, [In][MarshalAs(UnmanagedType.Currency)] decimal VatAmount6, [In][MarshalAs(UnmanagedType.Currency)] decimal AdjustmentAmount, [In] short AdjustmentType, [In][MarshalAs(UnmanagedType.BStr)] string Spare);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810753)]
		short SetInvoiceTrailerLine([In] short TrailerLineNumber, [In][MarshalAs(UnmanagedType.BStr)] string TrailerLineDescription);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810754)]
		short GetInvoiceTrailerLine([In] short TrailerLineNumber);

		/// <summary>
		/// ResetCounter defaults to false, inserted at compile time and sent as a VARIANT_BOOL
		/// zero. The getters LastMaintenanceCounterType, LastMaintenanceCounterReset and
		/// LastMaintenanceCounterValue echo the type, the flag and an int value.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810755)]
		short opReadMaintenanceCounter([In] enum_EPS_MAINTENANCE_COUNTER CounterType, [In] bool ResetCounter = false);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810756)]
		short GetInvoiceParameters();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810757)]
		short GetFiscalDocParameters();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810758)]
		short PrintInvoice([In] short CodOpr, [In] int InvoiceNumber);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810759)]
		short PrintFiscalDocument([In] short CodOpr, [In] int FiscalDocumentNumber);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810760)]
		short BeginFiscalReceipt([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810761)]
		short CloseFiscalReceipt([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810762)]
		short PrintRecVoid([In] short OperatorCode);

		/// <summary>
		/// Quantity comes before Description here, while PrintRecRefund and PrintRecVoidItem put
		/// Description first. The float and string types differ, so a mix-up fails to compile.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810763)]
		short PrintRecItem([In] short OperatorCode, [In] float Quantity, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In][MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810764)]
		short PrintRecRefund([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In] float Quantity, [In][MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810765)]
		short PrintRecVoidItem([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In] float Quantity, [In][MarshalAs(UnmanagedType.Currency)] decimal Price, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

		/// <summary>
		/// Marked hidden in the type library by TypeLibFunc FHidden, which affects browsing only.
		/// PrintRecAdjustment, declared later with the same parameter list, is a separate member
		/// with its own DispId and vtable slot.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810766)]
		[TypeLibFunc(TypeLibFuncFlags.FHidden)]
		short PrintRecAjustment([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In][MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short TypeMinus, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810767)]
		short PrintRecTotal([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In][MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] enumPAYMENT_TYPE TypePayment, [In] short Index, [In] enumEPS_ALIGNLIGHT TextAlignment);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810768)]
		short PrintRecSubtotal([In] short OperatorCode, [In] enumTipoStampaVisSubTotale TypePrint, [In][MarshalAs(UnmanagedType.BStr)] string SpareWord);

		/// <summary>
		/// The default for Extra is inserted at compile time, as in opAddRowDesc, which has the
		/// same list.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810769)]
		short PrintRecText([In] short OperatorCode, [In] short RowType, [In] short RowIndex, [In] short RowFont, [In][MarshalAs(UnmanagedType.BStr)] string RowText, [In][MarshalAs(UnmanagedType.BStr)] string Extra = "");

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810770)]
		short GetFiscalReceiptNumber([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810771)]
		short BeginNoFiscalReceipt([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810772)]
		short PrintRecNormal([In] short OperatorCode, [In] short Font, [In][MarshalAs(UnmanagedType.BStr)] string Text);

		/// <summary>
		/// Returns a VARIANT as an object, as opEndSNoFisc does, so callers must check for null and
		/// the runtime type before casting.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810773)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object EndNoFiscalReceipt([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810774)]
		short PrintBarcode([In] short OperatorCode, [In] short Position, [In] short Width, [In] short Lenght, [In] short HRI, [In] short HRIF, [In][MarshalAs(UnmanagedType.BStr)] string Extra1, [In][MarshalAs(UnmanagedType.BStr)] string Extra2, [In] short BarcodeType, [In][MarshalAs(UnmanagedType.BStr)] string BarCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810775)]
		short PrinterStatus([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810776)]
		short PrinterReset([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810777)]
		short DisplayText([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Text, [In] short DisplayType = 0, [In] short CursorPosition = 0);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810778)]
		short EJStatus([In] short OperatorCode);

		/// <summary>
		/// Takes ten arguments, two enums followed by two date triples and a VARIANT_BOOL, all
		/// positional.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810779)]
		short Get_PrintEJData([In] short OperatorCode, [In] enumTipologiaRichiestaDGFE OperationType, [In] enumTipologiaScontrinoDGFE ReceiptType, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2, [In] bool FirstRead);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810780)]
		short EJFormat([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810781)]
		short OpenDrawer([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810782)]
		short DisableKeyboard([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810783)]
		short EnableKeyboard([In] short OperatorCode);

		/// <summary>
		/// Number defaults to 0 at compile time; GetHistoricData has the same shape and default.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810784)]
		short GetDailyData([In] short Index, [In] short Number = 0);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810785)]
		short GetHistoricData([In] short Index, [In] short Number = 0);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810786)]
		short ReadGranTotal();

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810787)]
		short PrintZReport([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810788)]
		short PrintZReport_FinancialData([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810789)]
		short PrintFMReportByNumber([In] short OperatorCode, [In] short N1, [In] short N2);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810790)]
		short PrintFMReportByDate([In] short OperatorCode, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810791)]
		short PrintFMReportSummingByDate([In] short OperatorCode, [In] short DD1, [In] short MM1, [In] short YYYY1, [In] short DD2, [In] short MM2, [In] short YYYY2);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810792)]
		short PrintFMReportAll([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810793)]
		short SetHeaderLine([In] short RowIndex, [In][MarshalAs(UnmanagedType.BStr)] string RowText);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810794)]
		short GetHeaderLine([In] short RowIndex);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810795)]
		short SetFiscalManufacturingSerialNumber([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string SerialNumber, [In][MarshalAs(UnmanagedType.BStr)] string PrinterModel);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810796)]
		short GetFiscalManufacturingSerialNumber([In] short OperatorCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810797)]
		short SetFiscalSerialNumber([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string FiscalSerialNumber, [In][MarshalAs(UnmanagedType.BStr)] string PrinterModel, [In][MarshalAs(UnmanagedType.BStr)] string AreaID, [In][MarshalAs(UnmanagedType.BStr)] string Spare);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810798)]
		short GetFiscalSerialNumber([In] short OperatorCode);

		/// <summary>
		/// enum_EPS_REPORT crosses the boundary as its underlying integer. ReportType and DataIndex
		/// are plain shorts next to it, positional like the rest.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810799)]
		short Get_PrintReport([In] short OperatorCode, [In] enum_EPS_REPORT OperationType, [In] short ReportType, [In] short DataIndex, [In][MarshalAs(UnmanagedType.BStr)] string Spare, [In] bool FirstRead);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810800)]
		short Get_PrintFMReport([In] short OperatorCode, [In] enum_EPS_FM_REPORT OperationType, [In] short ReportAmountType, [In] short AccessDataMode, [In] short DDStart, [In] short MMStart, [In] short YYYYStart, [In] short DDEnd, [In] short MMEnd, [In] short YYYYEnd, [In] short ZRepStart, [In] short ZRepEnd, [In] bool FirstRead);

		/// <summary>
		/// Takes twenty-one arguments, mostly shorts in adjacent groups of date and time parts, so
		/// only their order tells them apart; the final VARIANT_BOOL behaves like the other
		/// FirstRead flags.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810801)]
		short Get_PrintEJReport([In] short OperatorCode, [In] enum_EPS_DGFE_REPORT OperationType, [In] short DocumentType, [In] short AccessDataMode, [In] short DDStart, [In] short MMStart, [In] short YYYYStart, [In] short DDEnd, [In] short MMEnd, [In] short YYYYEnd, [In] short ZRepStart, [In] short ZRepEnd, [In] short TicketStart, [In] short TicketEnd, [In] short TimeHHStart, [In] short TimeMMStart, [In] short TimeSSStart, [In] short TimeHHEnd, [In] short TimeMMEnd, [In] short TimeSSEnd, [In] bool FirstRead);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810802)]
		short SetDate([In] short dd, [In] short MM, [In] short YYYY, [In] short HHour, [In] short MMinute);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810803)]
		short GetDate();

		/// <summary>
		/// Has the same list as opProgReparto, with English parameter names.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810804)]
		short SetDepartment([In] short DepartmentCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In][MarshalAs(UnmanagedType.Currency)] decimal Price1, [In][MarshalAs(UnmanagedType.Currency)] decimal Price2, [In][MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short SingleItem, [In] short VatCode, [In][MarshalAs(UnmanagedType.Currency)] decimal PriceLimit, [In] short PrintoutGroup, [In] short GoodsTypologyCollection, [In][MarshalAs(UnmanagedType.BStr)] string MeasureUnit);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810805)]
		short GetDepartment([In] short DepartmentCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810806)]
		short SetPLU([In] short PLUCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In][MarshalAs(UnmanagedType.Currency)] decimal Price1, [In][MarshalAs(UnmanagedType.Currency)] decimal Price2, [In][MarshalAs(UnmanagedType.Currency)] decimal Price3, [In] short Department, [In][MarshalAs(UnmanagedType.BStr)] string BarCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810807)]
		short GetPLU([In] short PLUCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810808)]
		short SetVatTable([In] short VatCode, [In] float VatValue);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810809)]
		short GetVatTable([In] short VatCode);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810810)]
		short SetFlags([In] short FlagIdx, [In] short FlagValue);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810811)]
		short GetFlags([In] short FlagIdx);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810812)]
		short SetConfigurazion([In] short ConfIdx, [In] short ConfValue);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810813)]
		short GetConfigurazion([In] short ConfIdx);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810814)]
		short SetHeaderFont([In] short HeaderRowIndex, [In] short HeaderRowFont);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810815)]
		short GetHeaderFont([In] short HeaderRowIndex);

		/// <summary>
		/// Ends with enum_EPS_DISPLAY_ALIGNMENT, a different enum from the enumEPS_ALIGNLIGHT that
		/// PrintRecAdjustment uses, so alignment values are not interchangeable without a cast.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810816)]
		short PrintRecAdjustmentVoid([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In][MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short AdjustmentVoidType, [In] short DepartmentCode, [In] enum_EPS_DISPLAY_ALIGNMENT Alignment);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810817)]
		short PrintRecTotalVoid([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In][MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] enumPAYMENT_TYPE PaymentType, [In] short PaymentIndex, [In] enum_EPS_DISPLAY_ALIGNMENT Alignment);

		/// <summary>
		/// A read-only VARIANT_BOOL echoing the kind of flag passed to opReadMaintenanceCounter.
		/// </summary>
		[DispId(1745028365)]
		bool LastMaintenanceCounterReset {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028365)]
			get;
		}

		[DispId(1745028364)]
		enum_EPS_MAINTENANCE_COUNTER LastMaintenanceCounterType {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028364)]
			get;
		}

		[DispId(1745028363)]
		int LastMaintenanceCounterValue {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028363)]
			get;
		}

		[DispId(1745028362)]
		enum_EPS_MEMORY_DUMP LastMemoryDumpType {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028362)]
			get;
		}

		[DispId(1745028361)]
		string LastMemoryDumpHexInitAddressToRead {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028361)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745028360)]
		short LastMemoryDumpBytesToRead {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028360)]
			get;
		}

		/// <summary>
		/// Returned as a BSTR, so the dump arrives as text and not as a byte array.
		/// </summary>
		[DispId(1745028359)]
		string LastMemoryDump {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028359)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745028358)]
		short LastFiscalDocNumber {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028358)]
			get;
		}

		[DispId(1745028357)]
		short LastFiscalDocNumberOfLines {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028357)]
			get;
		}

		[DispId(1745028356)]
		short LastFiscalDocNumberOfHeaderLines {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028356)]
			get;
		}

		[DispId(1745028355)]
		bool LastFiscalDocPrintHeader {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028355)]
			get;
		}

		[DispId(1745028354)]
		bool LastFiscalDocDefaultPrintFiscalDoc {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028354)]
			get;
		}

		/// <summary>
		/// LastTrailerLineNumber and LastTrailerLineDescription mirror SetInvoiceTrailerLine's
		/// (short, BSTR) list; GetInvoiceTrailerLine takes only the short.
		/// </summary>
		[DispId(1745028353)]
		short LastTrailerLineNumber {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028353)]
			get;
		}

		[DispId(1745028352)]
		string LastTrailerLineDescription {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028352)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// LastFSN, LastAPPROVAL and LastAREAID are BSTR getters; SetFiscalSerialNumber takes four
		/// BSTRs after the operator code.
		/// </summary>
		[DispId(1745028351)]
		string LastFSN {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028351)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745028350)]
		string LastAPPROVAL {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028350)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745028349)]
		string LastAREAID {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028349)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745028348)]
		short LastSec {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028348)]
			get;
		}

		[DispId(1745028347)]
		short LastZReportNumber {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028347)]
			get;
		}

		[DispId(1745028346)]
		short LastTicketNumber {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028346)]
			get;
		}

		[DispId(1745028345)]
		short LastDocType {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028345)]
			get;
		}

		[DispId(1745028344)]
		short LastRowFont {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028344)]
			get;
		}

		[DispId(1745028343)]
		short LastOperationType {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028343)]
			get;
		}

		[DispId(1745028342)]
		short LastEJRowNumber {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028342)]
			get;
		}

		/// <summary>
		/// A COM DATE converted to DateTime, like LastDate, so its fractional day becomes the time
		/// of day.
		/// </summary>
		[DispId(1745028341)]
		DateTime LastTimeStamp {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028341)]
			get;
		}

		[DispId(1745028340)]
		string LastFMData {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028340)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		[DispId(1745028339)]
		string LastReportData {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028339)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// A settable VARIANT_BOOL held by the object. It takes two vtable slots, and its effect
		/// lies in the component, not in the marshaller, which always sends strings as Unicode
		/// BSTRs.
		/// </summary>
		[DispId(1745028546)]
		bool OEMStringConversion {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028546)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028546)]
			[param: In]
			set;
		}

		/// <summary>
		/// Has the same parameter list as the hidden PrintRecAjustment but a different DispId and
		/// slot, so each name reaches a different entry in the component.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810929)]
		short PrintRecAdjustment([In] short OperatorCode, [In][MarshalAs(UnmanagedType.BStr)] string Description, [In][MarshalAs(UnmanagedType.Currency)] decimal Amount, [In] short TypeMinus, [In] short DepartmentCode, [In] enumEPS_ALIGNLIGHT TextAlignment);

		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810930)]
		short GetForeignCurrency([In] short CurrencyCode);

		/// <summary>
		/// The change rate is a double and Spare is a BSTR. The getters LastForeignCurrencyCode,
		/// LastForeignCurrencyDescription and LastForeignCurrencyChangeRate mirror the first three
		/// parameters in type.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
		[DispId(1610810931)]
		short SetForeignCurrency([In] short CurrencyCode, [In][MarshalAs(UnmanagedType.BStr)] string CurrencyDescription, [In] double CurrencyChangeRate, [In][MarshalAs(UnmanagedType.BStr)] string Spare);

		[DispId(1745028549)]
		short LastForeignCurrencyCode {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028549)]
			get;
		}

		[DispId(1745028548)]
		string LastForeignCurrencyDescription {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028548)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// A double, so a rate written through SetForeignCurrency can read back without float
		/// narrowing.
		/// </summary>
		[DispId(1745028547)]
		double LastForeignCurrencyChangeRate {
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[DispId(1745028547)]
			get;
		}
	}
}
